Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables Define"
    Dim PortSelectError As Boolean = False
    ''' <summary>
    ''' Each protocol has a pair of trace windows built from one form class: the parameterless
    ''' constructor gives the fixed window and passing True gives the rolling one.
    ''' OpenAllToolWindowsToolStripMenuItem_Click replaces either instance with a new one once it
    ''' has been disposed.
    ''' </summary>
    Dim fixedwinNoProtocol As New frmFixedTraceNoProtocol '非协议固定Trace设备
    Dim RollingwinNoProtocol As New frmFixedTraceNoProtocol(True) '非协议滚动Trace窗口
    Dim LastTimeStamp4Noprotocol As UInt32 = 0 '上一时间点，用于非协议设备Trace显示的时候，计算相邻两个报文的时间差

    Dim fixedwinJ1939 As New frmFixedTraceJ1939 'J1939协议固定Trace窗口
    Dim RollingwinJ1939 As New frmFixedTraceJ1939(True) 'J1939协议滚动Trace窗口
    Dim LastTimeStamp4J1939 As UInt32 = 0 '上一时间点，用于J1939协议Trace显示的时候，计算相邻两个报文的时间差

    Dim fixedwinCANOpen As New frmFixedTraceCANOpen 'CANOpen协议固定Trace窗口
    Dim RollingwinCANOpen As New frmFixedTraceCANOpen(True) 'CANOpen协议滚动Trace窗口
    Dim LastTimeStamp4CANOpen As UInt32 = 0 '上一时间点，用于CANOpen协议Trace显示的时候，计算相邻两个报文的时间差

    ''' <summary>
    ''' Both flags are passed negated to the trace and transmit windows, so those windows receive
    ''' True for hexadecimal. The matching menu item text always names the format the user would
    ''' switch to, for example "CAN id in DECIMAL" while IDs are shown in hex.
    ''' </summary>
    Dim ID_DisplayInDecimal As Boolean = False '显示CAN ID 时，是显示HEX（False）还是DEC（True）
    Dim Data_DisplayInDecimal As Boolean = False '显示CAN Data 时，是显示HEX（False）还是DEC（True）

    ''' <summary>
    ''' The setup menus configured at the end of form load are enabled exactly when this flag is
    ''' False.
    ''' </summary>
    Dim CANEnabled As Boolean = False 'CAN 是否能提供服务
    Dim TerminationON As Boolean = False 'CAN Bus 是否启用终端
    ''' <summary>
    ''' Default rate used when no configuration file is read. It also meets the rule enforced by
    ''' CANBaudRateToolStripMenuItem_Click, because 3000000 Mod 250000 is 0.
    ''' </summary>
    Dim CANBaudRate As UInt32 = 250000
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Form Load"
    '========================================
    '加载主对话框
    '
    '========================================
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim vcd As VariableConfigDate '将用于配置文件
        Dim objtemp As Object
        Dim defaultConfigFile As System.IO.FileStream
        ' Reads default.cfg as a fixed sequence of serialized objects: one VariableConfigDate,
        ' then six transmit arrays (periodic and once for no protocol, J1939 and CANOpen). Any
        ' exception jumps to the Catch block, for example a missing file, a truncated stream or a
        ' first object of another type. Settings already applied before the failure keep their
        ' loaded values, while the Catch block writes defaults into the transmit arrays and the
        ' capture state.
        Try
            defaultConfigFile = New System.IO.FileStream("default.cfg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            ' The binder is attached before the first Deserialize call, so it resolves the types
            ' of every object read from this stream.
            formatter.Binder = New ConfigFileBinder()
            '反序列化vcd
            vcd = CType(formatter.Deserialize(defaultConfigFile), VariableConfigDate)
            ' The ID flag is applied before the Select because each protocol case chooses its
            ' ID-format menu wording from it.
            ID_DisplayInDecimal = vcd.ID_DisplayInDecimal
            Protocol = vcd.Protocol
            ' Protocol decides which of the three protocol menu items is checked and sets the
            ' status label text. A stored value matching none of the three cases leaves those
            ' items and the label as they were.
            Select Case Protocol
                Case Protocols.NoProtocol
                    NoProtocolToolStripMenuItem.Checked = True
                    J1939ToolStripMenuItem.Checked = False
                    CANOpenToolStripMenuItem.Checked = False
                    ToolStripStatusProtocol.Text = "CAN BUS    "
                    If ID_DisplayInDecimal = False Then
                        CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
                    Else
                        CANIdInDECIMALToolStripMenuItem.Text = "CAN id in HEX"
                    End If
                Case Protocols.J1939
                    NoProtocolToolStripMenuItem.Checked = False
                    J1939ToolStripMenuItem.Checked = True
                    CANOpenToolStripMenuItem.Checked = False
                    ToolStripStatusProtocol.Text = "J1939"
                    If ID_DisplayInDecimal = False Then
                        CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in DECIMAL"
                    Else
                        CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in HEX"
                    End If
                Case Protocols.CANOpen
                    NoProtocolToolStripMenuItem.Checked = False
                    J1939ToolStripMenuItem.Checked = False
                    CANOpenToolStripMenuItem.Checked = True
                    ToolStripStatusProtocol.Text = "CANOpen"
                    If ID_DisplayInDecimal = False Then
                        CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in DECIMAL"
                    Else
                        CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in HEX"
                    End If
            End Select
            Data_DisplayInDecimal = vcd.Data_DisplayInDecimal
            ' The data-format menu text is the opposite of the current state, so True (decimal)
            ' shows "CAN Data in HEX" as the available switch.
            If Data_DisplayInDecimal = True Then
                CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in HEX"
            Else
                CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in DECIMAL"
            End If
            ' The terminator status text is written again after SetupControls, which runs on both
            ' the success and the failure path.
            TerminationON = vcd.TerminationON
            If TerminationON Then
                ToolStripStatusTerminator.Text = "Terminator Resistor ON"
            Else
                ToolStripStatusTerminator.Text = "Terminator Resistor OFF"
            End If
            ' The loaded rate is taken as it is and is not run through the range and divisibility
            ' checks of the baud rate menu.
            CANBaudRate = vcd.CANBaudRate
            ToolStripStatusBaudRate.Text = "   CAN Baud Rate:" & CANBaudRate & " bps  "
            ComPortNumber = vcd.ComPortNumber
            ToolStripStatusCOM_name.Text = ComPortNumber
            ' The log file name and enable flag are only copied here; nothing on screen reflects
            ' them during load.
            LogFile = vcd.LogFile
            EnableLogFile = vcd.EnableLogFile

            ' -1 is the no-capture sentinel. Capture_CANID_old starts equal to Capture_CANID on
            ' both branches, and Capture_Mask is copied whether or not capture is active.
            Capture_CANID = vcd.captureCANID
            If Capture_CANID = -1 Then
                CaptureCANIDToolStripMenuItem.Checked = False
                Capture_CANID_old = -1
            Else
                CaptureCANIDToolStripMenuItem.Checked = True
                Capture_CANID_old = Capture_CANID
            End If
            Capture_Mask = vcd.captureMask

            'Transmit窗口
            '非协议周期发送Transmit窗口
            objtemp = formatter.Deserialize(defaultConfigFile)
            ' GetType() compares exact runtime types. If Deserialize returns Nothing, calling
            ' GetType() throws and control goes to the Catch block.
            If objtemp.GetType() Is GetType(TransmitPriodNoProtocol()) Then
                TransmitPriodNoProtocol_closedWin_Value = CType(objtemp, TransmitPriodNoProtocol())
            End If
            '非协议单次发送Transmit窗口
            objtemp = formatter.Deserialize(defaultConfigFile)
            If objtemp.GetType() Is GetType(TransmitOnceNoProtocol()) Then
                TransmitOnceNoProtocol_closedWin_Value = CType(objtemp, TransmitOnceNoProtocol())
            End If
            '周期发送 J1939 transmitwin 
            objtemp = formatter.Deserialize(defaultConfigFile)
            If objtemp.GetType() Is GetType(TransmitPriodJ1939()) Then
                TransmitPriodJ1939_closedWin_Value = CType(objtemp, TransmitPriodJ1939())
            End If
            '单次发送J1939 transmit win
            objtemp = formatter.Deserialize(defaultConfigFile)
            If objtemp.GetType() Is GetType(TransmitOnceJ1939()) Then
                TransmitOnceJ1939_closedWin_Value = CType(objtemp, TransmitOnceJ1939())
            End If
            '周期发送 Transmit窗口
            objtemp = formatter.Deserialize(defaultConfigFile)
            If objtemp.GetType() Is GetType(TransmitPriodCANOpen()) Then
                TransmitPriodCANOpen_closedWin_Value = CType(objtemp, TransmitPriodCANOpen())
            End If
            '单次发送Transmit窗口
            objtemp = formatter.Deserialize(defaultConfigFile)
            If objtemp.GetType() Is GetType(TransmitOnceCANOpen()) Then
                TransmitOnceCANOpen_closedWin_Value = CType(objtemp, TransmitOnceCANOpen())
            End If

            '关闭配置文件
            defaultConfigFile.Close()
        Catch ioe As Exception
            ' The Catch block can run before the stream was opened. The IsNot Nothing test skips
            ' Close when the FileStream constructor itself threw.
            If defaultConfigFile IsNot Nothing Then defaultConfigFile.Close()
#Region "打开或读取失败，即文件不存在或已损坏，可以认为时第一次运行，直接给客户设置默认值"
            ' Fills slots 0 through 7 of the three periodic transmit arrays, so each array must
            ' have at least eight elements. The *_index fields hold list positions, not raw
            ' values.
            For i As Int32 = 0 To 7 '遍历所有定时发送的CANID
#Region "非协议 Transmit"
                '程序自动定义发送的CAN ID 时，将cbid设置为-1，这样就不会有冲突，这里设置为-1
                TransmitPriodNoProtocol_closedWin_Value(i).CANID = -1
                '程序自动定义发送的报文长度DLC时，将dlc设置为默认值“8”
                TransmitPriodNoProtocol_closedWin_Value(i).dlc_index = 7
                '程序自动定义发送的报文长度DLC时，将startPos设置为默认值0
                TransmitPriodNoProtocol_closedWin_Value(i).startPos_index = 0
                '程序自动定义发送的报文长度DLC时，将ByteQty设置为默认值0（0表示自适应）
                TransmitPriodNoProtocol_closedWin_Value(i).ByteQty_index = 0
                '程序自动定义发送的配比发送模式时，将所有模式全部设置为不发送
                TransmitPriodNoProtocol_closedWin_Value(i).mode_index = 0
                '用于同步发送的选择标志位，默认是false
                TransmitPriodNoProtocol_closedWin_Value(i).Sync = False
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitPriodNoProtocol_closedWin_Value(i).D1 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D2 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D3 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D4 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D5 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D6 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D7 = -1
                TransmitPriodNoProtocol_closedWin_Value(i).D8 = -1
                ' Periods is the only field reset to an empty string rather than to a number.
                TransmitPriodNoProtocol_closedWin_Value(i).Periods = ""
#End Region
#Region "J1939 transmit"
                '程序自动定义发送的PGN时，将PGN设置为-1，这样就不会有冲突，这里设置为-1
                TransmitPriodJ1939_closedWin_Value(i).PGN = -1
                '程序自动定义发送的优先级时，将Pri设置默认值“6”
                TransmitPriodJ1939_closedWin_Value(i).Pri_index = 5
                '程序自动定义发送的Res时，将Res设置为-1，表示不使用J1939的这个字段
                TransmitPriodJ1939_closedWin_Value(i).Res = -1
                '程序自动定义发送的PGN中的Page时，将Page设置为-1
                TransmitPriodJ1939_closedWin_Value(i).Page = -1
                '程序自动定义发送的PGN中的PS时，将PS设置为-1
                TransmitPriodJ1939_closedWin_Value(i).PS = -1
                '程序自动定义发送的PGN中的SA时，将Sa设置为-1
                TransmitPriodJ1939_closedWin_Value(i).SA = -1
                '程序自动定义发送的报文长度DLC时，将dlc设置为默认的7
                TransmitPriodJ1939_closedWin_Value(i).dlc_index = 7
                '程序自动定义发送的报文长度DLC时，将startPos设置为默认值0
                TransmitPriodJ1939_closedWin_Value(i).startPos_index = 0
                '程序自动定义发送的报文长度DLC时，将ByteQty设置为默认值0（0表示自适应）
                TransmitPriodJ1939_closedWin_Value(i).ByteQty_index = 0
                '程序自动定义发送的配比发送模式时，将所有模式全部设置为不发送
                TransmitPriodJ1939_closedWin_Value(i).mode_index = 0
                '用于同步发送的选择标志位，默认是false
                TransmitPriodJ1939_closedWin_Value(i).Sync = False
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitPriodJ1939_closedWin_Value(i).D1 = -1
                TransmitPriodJ1939_closedWin_Value(i).D2 = -1
                TransmitPriodJ1939_closedWin_Value(i).D3 = -1
                TransmitPriodJ1939_closedWin_Value(i).D4 = -1
                TransmitPriodJ1939_closedWin_Value(i).D5 = -1
                TransmitPriodJ1939_closedWin_Value(i).D6 = -1
                TransmitPriodJ1939_closedWin_Value(i).D7 = -1
                TransmitPriodJ1939_closedWin_Value(i).D8 = -1
                TransmitPriodJ1939_closedWin_Value(i).Periods = ""
#End Region
#Region "CANOpen Transmit"
                ' CANOpen periodic slots get no -1 ID sentinel. Instead, slot i gets
                ' ObjIDtype_index 1 and Node_ID i + 1, so the eight slots default to nodes 1
                ' through 8.
                TransmitPriodCANOpen_closedWin_Value(i).ObjIDtype_index = 1
                TransmitPriodCANOpen_closedWin_Value(i).Node_ID = i + 1
                '程序自动定义发送的报文长度DLC时，将dlc设置为默认的7
                TransmitPriodCANOpen_closedWin_Value(i).dlc_index = 7
                '程序自动定义发送的报文长度DLC时，将startPos设置为默认值0
                TransmitPriodCANOpen_closedWin_Value(i).startPos_index = 0
                '程序自动定义发送的报文长度DLC时，将ByteQty设置为默认值0（0表示自适应）
                TransmitPriodCANOpen_closedWin_Value(i).ByteQty_index = 0
                '程序自动定义发送的配比发送模式时，将所有模式全部设置为不发送
                TransmitPriodCANOpen_closedWin_Value(i).mode_index = 0
                '用于同步发送的选择标记模式
                TransmitPriodCANOpen_closedWin_Value(i).Sync = False
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitPriodCANOpen_closedWin_Value(i).D1 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D2 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D3 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D4 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D5 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D6 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D7 = -1
                TransmitPriodCANOpen_closedWin_Value(i).D8 = -1
                TransmitPriodCANOpen_closedWin_Value(i).Periods = ""
                TransmitPriodCANOpen_closedWin_Value(i).SpecialCOBID = False
#End Region
            Next

            ' Fills slots 0 through 9 of the three once-transmit arrays, so these arrays need at
            ' least ten elements. Here the no-protocol once slots get dlc_index 8, whereas the
            ' periodic no-protocol slots got 7.
            For i As Int32 = 0 To 9 '遍历所有单次发送的CANID
#Region "非协议 Transmit"
                '程序自动定义发送的CAN ID 时，将cbid设置为-1，这样就不会有冲突，这里设置为-1
                TransmitOnceNoProtocol_closedWin_Value(i).CANID = -1
                '程序自动定义发送的报文长度DLC时，将dlc设置为默认值“8”
                TransmitOnceNoProtocol_closedWin_Value(i).dlc_index = 8
                '程序自动定义发送报文的类型时，将RTR设置为False
                TransmitOnceNoProtocol_closedWin_Value(i).RTR = False
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitOnceNoProtocol_closedWin_Value(i).D1 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D2 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D3 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D4 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D5 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D6 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D7 = -1
                TransmitOnceNoProtocol_closedWin_Value(i).D8 = -1

#End Region
#Region "J1939 transmit"
                '程序自动定义发送的PGN时，将PGN设置为-1，这样就不会有冲突，这里设置为-1
                TransmitOnceJ1939_closedWin_Value(i).PGN = -1
                '程序自动定义发送的优先级时，将Pri设置默认值“6”
                TransmitOnceJ1939_closedWin_Value(i).Pri_index = 5
                '程序自动定义发送的Res时，将Res设置为-1，表示不使用J1939的这个字段
                TransmitOnceJ1939_closedWin_Value(i).Res = -1
                '程序自动定义发送的PGN中的Page时，将Page设置为-1
                TransmitOnceJ1939_closedWin_Value(i).Page = -1
                '程序自动定义发送的PGN中的PS时，将PS设置为-1
                TransmitOnceJ1939_closedWin_Value(i).PS = -1
                '程序自动定义发送的PGN中的SA时，将Sa设置为-1
                TransmitOnceJ1939_closedWin_Value(i).SA = -1
                '程序自动定义发送的报文长度DLC时，将dlc设置为默认的7
                TransmitOnceJ1939_closedWin_Value(i).dlc_index = 7
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitOnceJ1939_closedWin_Value(i).D1 = -1
                TransmitOnceJ1939_closedWin_Value(i).D2 = -1
                TransmitOnceJ1939_closedWin_Value(i).D3 = -1
                TransmitOnceJ1939_closedWin_Value(i).D4 = -1
                TransmitOnceJ1939_closedWin_Value(i).D5 = -1
                TransmitOnceJ1939_closedWin_Value(i).D6 = -1
                TransmitOnceJ1939_closedWin_Value(i).D7 = -1
                TransmitOnceJ1939_closedWin_Value(i).D8 = -1
#End Region
#Region "CANOpen transmit可以设置的最大值999"
                '程序自动定义发送的CAN ID 时，将cbid设置为-1，这样就不会有冲突，这里设置为-1
                TransmitOnceCANOpen_closedWin_Value(i).COBID = -1
                '是否使用特殊COBID的选择标记
                TransmitOnceCANOpen_closedWin_Value(i).SpecialCOBID = False
                '选择了设备节点
                TransmitOnceCANOpen_closedWin_Value(i).Node_ID = i + 1
                '程序自动定义发送的报文内容D1-D8时，将所有数据全部设置为-1，这样就不在需要展示和发送
                TransmitOnceCANOpen_closedWin_Value(i).D1 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D2 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D3 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D4 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D5 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D6 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D7 = -1
                TransmitOnceCANOpen_closedWin_Value(i).D8 = -1
                '程序自动定义发送报文的类型时，将RTR设置为False
                TransmitOnceCANOpen_closedWin_Value(i).RTR = False

                ' The D1-D8 reset above runs first so the per-slot cases can override it. Slots 0
                ' and 1 share ObjIDtype_index 0 and end with dlc_index 2, D1 = 1 or 2 and D2 = 0,
                ' while D3-D8 stay -1. Slots 2 to 9 each get their own type index and keep all
                ' data at -1. Node_ID i + 1 numbers the ten slots as nodes 1 through 10.
                Select Case i
                    Case 0
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 0 'Constant 200
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 2
                        TransmitOnceCANOpen_closedWin_Value(i).D1 = 1
                        TransmitOnceCANOpen_closedWin_Value(i).D2 = 0
                    Case 1
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 0 'Constant 300
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 2
                        TransmitOnceCANOpen_closedWin_Value(i).D1 = 2
                        TransmitOnceCANOpen_closedWin_Value(i).D2 = 0
                    Case 2
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 1 'Constant 400
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 6
                    Case 3
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 13 'SDO req
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 4
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 14 'SDO ack
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 5
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 3 'Txpdo1
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 6
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 4 'Rxpdo1
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 7
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 5 'Txpdo2
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 8
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 6 'Rxpdo2
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                    Case 9
                        TransmitOnceCANOpen_closedWin_Value(i).ObjIDtype_index = 8 'Heart beat
                        TransmitOnceCANOpen_closedWin_Value(i).dlc_index = 8
                End Select
#End Region
            Next

            ' These capture resets run only on the failure path. Capture_Mask is not touched here
            ' and keeps whatever value it already had.
            Capture_CANID = -1    '定义捕获某个CAN ID的信息变量，-1表示不需要捕获
            Capture_CANID_old = -1
            CaptureCANIDToolStripMenuItem.Checked = False
#End Region
            ' Jumps to the label right after End Try, the same point the success path reaches by
            ' falling through.
            GoTo SetupControls
        End Try
' Shared setup for both paths. It reads the fields as they are now, whether they came from
' default.cfg or from their declared initial values.
SetupControls:
        '将部分repair中涉及的菜单禁用
        OpenTransmitFileToolStripMenuItem.Enabled = (Not CANEnabled)
        ' Each of these menu items is enabled exactly when CANEnabled is False.
        ProtocolSetupToolStripMenuItem.Enabled = (Not CANEnabled)
        HaToolStripMenuItem.Enabled = (Not CANEnabled)
        OpenLogFileToolStripMenuItem.Enabled = (Not CANEnabled)
        LogFileSetupToolStripMenuItem.Enabled = (Not CANEnabled)

        '将终端电阻状态显示在控件上
        BusTerminationToolStripMenuItem.Checked = TerminationON
        ' BusTerminationToolStripMenuItem_Click copies Checked back into TerminationON. Setting
        ' Checked from TerminationON here keeps the menu item and the flag in agreement from the
        ' start.
        If TerminationON Then
            ToolStripStatusTerminator.Text = "Terminator Resistor ON"
        Else
            ToolStripStatusTerminator.Text = "Terminator Resistor OFF"
        End If

        'CAN Bus BaudRate 显示到状态条上
        ToolStripStatusBaudRate.Text = "   CAN Baud Rate:" & CANBaudRate & " bps  "
        '清空Bus OFF标志位
        ToolStripStatusBusOFF.Text = "        "

        OpenSoftwareFirstEnter = True

        ' The format arguments are the negated display flags, so True means hexadecimal. Only the
        ' fixed windows are updated here; the rolling windows get updateHexDecFormat4Rolling when
        ' the open-all handler shows them.
        fixedwinNoProtocol.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
        fixedwinJ1939.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
        fixedwinCANOpen.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)

        ' All six transmit windows are created here but not shown. The close-all and open-all
        ' handlers call IsDisposed on them, so these instances must exist before either handler
        ' runs. The open-all handler later shows the windows of the current protocol and recreates
        ' any that has been disposed.
        transmitWinOnce = New frmTransmitOnceNoProtocol(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
        transmitWinPeriod = New frmTransmitPeriodNoProtocol(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)

        transmitWinOnceJ1939 = New frmTransmitOnceJ1939(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
        transmitWinPeriodJ1939 = New frmTransmitPeriodJ1939(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)

        transmitWinOnceCANOpen = New frmTransmitOnceCANOpen(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
        transmitWinPeriodCANOpen = New frmTransmitPeriodCANOpen(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
    End Sub
#End Region

#Region "ToolWindow选择"
    ''' <summary>
    ''' Closes only the trace and transmit windows of the active Protocol; windows of the other two
    ''' protocols stay open. The IsDisposed test skips forms already closed, since a modeless form
    ''' is disposed when it closes.
    ''' </summary>
    Private Sub CloseAllToolWindowsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CloseAllToolWindowsToolStripMenuItem.Click
        Select Case Protocol
            Case Protocols.NoProtocol
                If fixedwinNoProtocol.IsDisposed = False Then fixedwinNoProtocol.Close()
                If RollingwinNoProtocol.IsDisposed = False Then RollingwinNoProtocol.Close()

                If transmitWinPeriod.IsDisposed = False Then transmitWinPeriod.Close()
                If transmitWinOnce.IsDisposed = False Then transmitWinOnce.Close()
            Case Protocols.J1939
                If fixedwinJ1939.IsDisposed = False Then fixedwinJ1939.Close()
                If RollingwinJ1939.IsDisposed = False Then RollingwinJ1939.Close()

                If transmitWinPeriodJ1939.IsDisposed = False Then transmitWinPeriodJ1939.Close()
                If transmitWinOnceJ1939.IsDisposed = False Then transmitWinOnceJ1939.Close()

            Case Protocols.CANOpen
                If fixedwinCANOpen.IsDisposed = False Then fixedwinCANOpen.Close()
                If RollingwinCANOpen.IsDisposed = False Then RollingwinCANOpen.Close()

                If transmitWinPeriodCANOpen.IsDisposed = False Then transmitWinPeriodCANOpen.Close()
                If transmitWinOnceCANOpen.IsDisposed = False Then transmitWinOnceCANOpen.Close()

        End Select
    End Sub
    ''' <summary>
    ''' For the active Protocol, shows its fixed trace, rolling trace, periodic transmit and once
    ''' transmit windows as MDI children of this form. A new instance is created only for a window
    ''' that has been disposed. The hex/decimal format is applied to the trace windows on every
    ''' call, so the current display flags always reach them when they are shown.
    ''' </summary>
    Private Sub OpenAllToolWindowsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenAllToolWindowsToolStripMenuItem.Click
        Select Case Protocol
            Case Protocols.NoProtocol
                ' A new fixed window starts empty, so the shared buffers are reset with it. The
                ' row index goes back to 0, and the data array becomes 15 by 1 (upper bounds 14
                ' and 0). The CAN ID order array becomes 2 by 1, and both highlight flag arrays
                ' become a single False element. The order and highlight arrays are shared by all
                ' three protocols, and whichever fixed window is recreated resets them.
                If fixedwinNoProtocol.IsDisposed Then
                    fixedwinNoProtocol = New frmFixedTraceNoProtocol()
                    index4MyFixedTraceDataNoProtocol = 0
                    MyFixedTraceDataNoProtocol = New UInt32(14, 0) {}
                    MyAllFixedTraceDataCANID_order = New UInt32(1, 0) {}
                    YellowColorCurrent_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin(0) = False
                    YellowColorCurrent_FixedWin(0) = False
                End If
                fixedwinNoProtocol.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                fixedwinNoProtocol.MdiParent = Me
                fixedwinNoProtocol.Show()

                ' Recreating the rolling window resets no buffers; it only builds a new instance
                ' with the True flag.
                If RollingwinNoProtocol.IsDisposed Then
                    RollingwinNoProtocol = New frmFixedTraceNoProtocol(True)
                End If
                RollingwinNoProtocol.updateHexDecFormat4Rolling(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                RollingwinNoProtocol.MdiParent = Me
                RollingwinNoProtocol.Show()

                ' A recreated transmit window gets the current display flags through its
                ' constructor. A still-open one is shown as it is, with no format update.
                If transmitWinPeriod.IsDisposed Then transmitWinPeriod = New frmTransmitPeriodNoProtocol(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinPeriod.MdiParent = Me
                transmitWinPeriod.Show()
                If transmitWinOnce.IsDisposed Then transmitWinOnce = New frmTransmitOnceNoProtocol(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinOnce.MdiParent = Me
                transmitWinOnce.Show()
            Case Protocols.J1939
                If fixedwinJ1939.IsDisposed Then
                    fixedwinJ1939 = New frmFixedTraceJ1939()
                    index4MyFixedTraceDataJ1939 = 0
                    ' J1939 keeps its own data array, reset here to upper bounds 19 and 0, that is
                    ' 20 rows by 1 column.
                    MyFixedTraceDataJ1939 = New UInt32(19, 0) {}
                    MyAllFixedTraceDataCANID_order = New UInt32(1, 0) {}
                    YellowColorCurrent_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin(0) = False
                    YellowColorCurrent_FixedWin(0) = False
                End If
                fixedwinJ1939.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                fixedwinJ1939.MdiParent = Me
                fixedwinJ1939.Show()

                If RollingwinJ1939.IsDisposed Then
                    RollingwinJ1939 = New frmFixedTraceJ1939(True)
                End If
                RollingwinJ1939.updateHexDecFormat4Rolling(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                RollingwinJ1939.MdiParent = Me
                RollingwinJ1939.Show()

                If transmitWinPeriodJ1939.IsDisposed Then transmitWinPeriodJ1939 = New frmTransmitPeriodJ1939(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinPeriodJ1939.MdiParent = Me
                transmitWinPeriodJ1939.Show()
                If transmitWinOnceJ1939.IsDisposed Then transmitWinOnceJ1939 = New frmTransmitOnceJ1939(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinOnceJ1939.MdiParent = Me
                transmitWinOnceJ1939.Show()

            Case Protocols.CANOpen
                If fixedwinCANOpen.IsDisposed Then
                    fixedwinCANOpen = New frmFixedTraceCANOpen()
                    index4MyFixedTraceDataCANOpen = 0
                    ' The CANOpen data array is reset to upper bounds 17 and 0, that is 18 rows by
                    ' 1 column.
                    MyFixedTraceDataCANOpen = New UInt32(17, 0) {}
                    MyAllFixedTraceDataCANID_order = New UInt32(1, 0) {}
                    YellowColorCurrent_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin = New Boolean(0) {}
                    YellowColorWillBe_FixedWin(0) = False
                    YellowColorCurrent_FixedWin(0) = False
                End If
                fixedwinCANOpen.updateHexDecFormat(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                fixedwinCANOpen.MdiParent = Me
                fixedwinCANOpen.Show()

                If RollingwinCANOpen.IsDisposed Then
                    RollingwinCANOpen = New frmFixedTraceCANOpen(True)
                End If
                RollingwinCANOpen.updateHexDecFormat4Rolling(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal, True)
                RollingwinCANOpen.MdiParent = Me
                RollingwinCANOpen.Show()

                If transmitWinPeriodCANOpen.IsDisposed Then transmitWinPeriodCANOpen = New frmTransmitPeriodCANOpen(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinPeriodCANOpen.MdiParent = Me
                transmitWinPeriodCANOpen.Show()
                If transmitWinOnceCANOpen.IsDisposed Then transmitWinOnceCANOpen = New frmTransmitOnceCANOpen(Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                transmitWinOnceCANOpen.MdiParent = Me
                transmitWinOnceCANOpen.Show()

        End Select
    End Sub


#End Region

#Region "Bus Termination 设置"
    '======================================
    ' 切换Bus终端电阻的状态
    '======================================
    Private Sub BusTerminationToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BusTerminationToolStripMenuItem.Click
        ' Copies the menu item's Checked state after the click into TerminationON and the status
        ' bar text. The handler itself never changes Checked.
        If BusTerminationToolStripMenuItem.Checked Then
            TerminationON = True
            ToolStripStatusTerminator.Text = "Terminator Resistor ON"
        Else
            TerminationON = False
            ToolStripStatusTerminator.Text = "Terminator Resistor OFF"
        End If
    End Sub
#End Region

#Region "CAN BUS 通信参数设置"
    '======================================
    ' 配置CAN通信中的时间参数
    '======================================
    Private Sub CANBaudRateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CANBaudRateToolStripMenuItem.Click
        ' The current CANBaudRate is offered as the default text. An empty or all-blank answer
        ' leaves the rate unchanged, and InputBox also returns an empty string on Cancel.
        Dim BaudRate_Str As String = InputBox("Please set CAN Bus Baud rate in Decimal Digital Number, you can use suffix K or M ", "CAN Bus Baud Rate", CANBaudRate)
        Dim NewBaudRate As UInt32
        BaudRate_Str = Trim(BaudRate_Str)
        If BaudRate_Str = "" Then
            '不予理睬
            Exit Sub
        ElseIf BaudRate_Str.Chars(BaudRate_Str.Length - 1) = "k"c Or BaudRate_Str.Chars(BaudRate_Str.Length - 1) = "K"c Then
            '带有K字符
            BaudRate_Str = BaudRate_Str.Substring(0, BaudRate_Str.Length - 1)
            ' With a K suffix the number may have a fraction. For example, "125k" becomes 125 *
            ' 1000 = 125000, and "33.3k" becomes 33300 after rounding.
            Dim tmp As Single
            Try
                tmp = CSng(BaudRate_Str)
            Catch ex As Exception
                MsgBox("CAN bus Baud Rate must be decimal digital number", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
                Exit Sub
            End Try
            tmp = 1000 * tmp
            ' Adding 0.5 before Fix rounds to the nearest integer. A negative or too large product
            ' leaves NewBaudRate at 0, which then fails the range check below with the range
            ' message rather than the number message.
            If tmp >= 0 AndAlso tmp < UInt32.MaxValue Then NewBaudRate = CUInt(Fix(tmp + 0.5))
        ElseIf BaudRate_Str.Chars(BaudRate_Str.Length - 1) = "M"c Or BaudRate_Str.Chars(BaudRate_Str.Length - 1) = "m"c Then
            '带有M字符
            BaudRate_Str = BaudRate_Str.Substring(0, BaudRate_Str.Length - 1)
            Dim tmp As Single
            Try
                tmp = CSng(BaudRate_Str)
            Catch ex As Exception
                MsgBox("CAN bus Baud Rate must be decimal digital number", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
                Exit Sub
            End Try
            ' For example, "1M" gives 1000000 and "0.5m" gives 500000.
            tmp = 1000000 * tmp
            If tmp >= 0 AndAlso tmp < UInt32.MaxValue Then NewBaudRate = CUInt(Fix(tmp + 0.5))
        Else
            '不带K或者M
            Try
                ' Without a suffix the text is converted directly. Text that is not a number, or a
                ' negative value that cannot fit UInt32, throws and shows the error message.
                NewBaudRate = CUInt(BaudRate_Str)
            Catch ex As Exception
                MsgBox("CAN bus Baud Rate must be decimal digital number", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
                Exit Sub
            End Try
        End If

        ' Accepted rates lie in [25000, 1000000] and must divide a constant that depends on the
        ' range. Below 50000 the constant is 1500000: 25000 passes (60) while 40000 fails (37.5).
        ' From 50000 up it is 3000000: 125000 (24), 250000 (12), 500000 (6) and 1000000 (3) pass,
        ' while 800000 (3.75) fails. Only a passing value is stored and shown in the status bar;
        ' on any rejection CANBaudRate keeps its old value.
        If NewBaudRate >= 25000 AndAlso NewBaudRate <= 1000000 Then
            If NewBaudRate < 50000 Then
                If 1500000 Mod NewBaudRate <> 0 Then
                    MsgBox("1500000/BaudRate must be integer when Baudrate<50K", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
                    Return
                End If
            Else
                If 3000000 Mod NewBaudRate <> 0 Then
                    MsgBox("3000000/BaudRate must be integer when Baudrate>=50K", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
                    Return
                End If
            End If
            CANBaudRate = NewBaudRate
            ToolStripStatusBaudRate.Text = "   CAN Baud Rate:" & CANBaudRate & " bps  "
        Else
            MsgBox("CAN bus Baud Rate must be in the range [25k, 1M] ", MsgBoxStyle.Critical, "CAN BUS Baud Rate Setting Error")
        End If
    End Sub
#End Region

#Region "RS232/USB端口控制"
    '======================================
    ' 执行USB端口配置
    '======================================
    Private Sub USBCOMPortNumberToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles USBCOMPortNumberToolStripMenuItem.Click
        Dim myUSBCOMportConfig As New DiaCOMport
        ' The status label is refreshed from ComPortNumber only when the dialog returns OK. On any
        ' other result the label keeps its current text.
        If (myUSBCOMportConfig.ShowDialog = DialogResult.OK) Then
            ToolStripStatusCOM_name.Text = ComPortNumber
        End If
    End Sub
#End Region

#Region "设置Log file"
    Private Sub LogFileSetupToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LogFileSetupToolStripMenuItem.Click
        Dim myLogFileSetup As New DiaLogFileName
        ' The return value of ShowDialog is ignored, so this handler does nothing further after
        ' the dialog closes, whatever the user chose.
        myLogFileSetup.ShowDialog()
    End Sub
#End Region

#Region "About"
    '=====================================
    '打开关于对话框
    '
    '=========================================
    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frm1 As New AboutBox1
        ' Shown modally, so input to this form is blocked until the About box is closed.
        frm1.ShowDialog()
    End Sub
#End Region

#Region "Exit Setup"
    '=====================================
    '退出程序
    '
    '=========================================
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closing the main form goes through its normal closing events rather than ending the
        ' process directly, so any FormClosing handlers still run.
        Me.Close()
    End Sub
#End Region

End Class
