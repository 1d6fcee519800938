''' <summary>
''' Builds a ten-row grid for composing single CAN frames by hand, and raises SentTransmitDataPacket
''' when a row's Send button is clicked. The constructor creates each row's ID box, DLC list, RTR
''' box, eight data boxes and Send button, and gives every control its row number as its Name so
''' that shared handlers can find their row. The DLC and RTR handlers keep the visible boxes and the
''' RTR flag consistent, and verifyRowHEXDecimal colours bad fields yellow before Send_Click parses
''' the row. FormClosed saves every row into frmMain.TransmitOnceNoProtocol_closedWin_Value, using
''' -1 for an empty or invalid field, and Load writes the rows back in the current base.
''' </summary>
Public Class frmTransmitOnceNoProtocol
    ''' <summary>
    ''' One ID box per row, for rows 0 to 9. A trailing x or X marks the ID as extended. In hex mode
    ''' the text may also start with 0x, because Convert's base-16 parsing accepts that prefix, and
    ''' Load and setHEXDecimal both write it.
    ''' </summary>
    Dim txtCANID(9) As TextBox
    ''' <summary>
    ''' txtData1 to txtData8 hold data bytes 1 to 8 of each row and sit in grid columns 3 to 10.
    ''' Only the first DLC boxes of a row are visible, but every box is saved on close and converted
    ''' by setHEXDecimal.
    ''' </summary>
    Dim txtData1(9) As TextBox
    Dim txtData2(9) As TextBox
    Dim txtData3(9) As TextBox
    Dim txtData4(9) As TextBox
    Dim txtData5(9) As TextBox
    Dim txtData6(9) As TextBox
    Dim txtData7(9) As TextBox
    Dim txtData8(9) As TextBox
    ''' <summary>
    ''' DLC list for each row, with the items 0 to 8 added in order, so SelectedIndex is the byte
    ''' count itself. Send_Click copies it straight into the DLC byte.
    ''' </summary>
    Dim cmbDLC(9) As ComboBox
    ''' <summary>
    ''' Send button for each row. The constructor enables it from RUNing, which starts False, so
    ''' every button starts disabled until setSendButtonState(True) is called.
    ''' </summary>
    Dim Command(9) As Button
    ''' <summary>
    ''' RTR flag for each row. Checking it forces that row's DLC to 0, and picking any DLC above 0
    ''' unchecks it, so a checked RTR always comes with an empty payload.
    ''' </summary>
    Dim chkRTR(9) As CheckBox
    Dim IDUseHex As Boolean = True  'value true to use Hex, value false to use Decimal
    Dim DataUseHex As Boolean = True  'value true to use Hex, value false to use Decimal
    Dim RUNing As Boolean = False  'value True when the main window open the CAN channel for communication
    ''' <summary>
    ''' Raised only by Send_Click, after the row passes verification. CANID has bit 30 added for
    ''' extended IDs, DLC is 0 to 8, Data always has 8 elements with zeros past the DLC, and RTR
    ''' mirrors the row's check box.
    ''' </summary>
    Public Event SentTransmitDataPacket(ByVal CANID As UInt32, ByVal DLC As Byte, ByVal Data() As Byte, ByVal RTR As Boolean)

    ''' <summary>
    ''' Runs on every close and parses all ten rows into the array on frmMain, so that Load can
    ''' restore them the next time the form is opened. Each field is stored on its own: a bad ID
    ''' does not stop the data bytes from being saved, and a bad byte does not stop the next byte.
    ''' Hidden data boxes are saved as well, whatever the DLC.
    ''' </summary>
    Private Sub frmTransmitOnceNoProtocol_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim index As Integer
        Dim MSGvar_S As String
        Dim MSGvar_Sx As String
        Dim MSGvar As UInt32
        For index = 0 To 9
            ' Trim removes surrounding spaces, so the suffix test below looks at the last real
            ' character and an all-space box counts as empty.
            MSGvar_S = Trim(txtCANID(index).Text)
            ' An empty ID is stored as -1 with extend False, which Load turns back into an empty
            ' box.
            If (MSGvar_S.Length = 0) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = False
            ElseIf (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
                MSGvar_Sx = MSGvar_S.Substring(0, MSGvar_S.Length - 1)
                ' A box holding only x keeps its extended flag with CANID -1, so Load restores it
                ' as the single letter x.
                If (MSGvar_Sx.Length = 0) Then
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = True
                Else
                    Try
                        If (IDUseHex = True) Then
                            ' The base-16 parse accepts an optional 0x prefix. For example, 0x1ABx
                            ' becomes 0x1AB and is stored as 427 with extend True.
                            MSGvar = Convert.ToUInt32(MSGvar_Sx, 16)
                        Else
                            MSGvar = Convert.ToUInt32(MSGvar_Sx)
                        End If
                        ' 536870911 is 0x1FFFFFFF, the largest 29-bit value. Anything above it, or
                        ' any text that fails to parse, is stored as -1 but still keeps extend
                        ' True.
                        If (MSGvar > 536870911) Then
                            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = True
                        Else
                            ' The cast cannot overflow, because the check above keeps the value at
                            ' or below 536870911, well inside the Integer range.
                            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = CType(MSGvar, Integer)
                            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = True
                        End If
                    Catch expt As Exception
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = True
                    End Try
                End If
            Else 'std
                ' A standard ID is the whole trimmed text, parsed in the base chosen by IDUseHex,
                ' and any parse failure or overflow falls to the catch below.
                Try
                    If (IDUseHex = True) Then
                        MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                    Else
                        MSGvar = Convert.ToUInt32(MSGvar_S)
                    End If
                    ' 2047 is 0x7FF, the largest 11-bit value. For example, 0x800 is stored as -1,
                    ' and 0x7FF is stored as 2047 with extend False.
                    If (MSGvar > 2047) Then
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = False
                    Else
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = CType(MSGvar, Integer)
                        frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = False
                    End If
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend = False
                End Try
            End If
            ' The DLC is saved as the list index, which equals the byte count. Load puts it back
            ' before restoring RTR.
            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).dlc_index = cmbDLC(index).SelectedIndex
            frmMain.TransmitOnceNoProtocol_closedWin_Value(index).RTR = chkRTR(index).Checked
            If (DataUseHex = True) Then
                ' Each byte uses the same pattern: parse in the current data base, store -1 on
                ' failure or on a value above 255, and otherwise store the value.
                Try
                    MSGvar = Convert.ToUInt32(txtData1(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1 = -1
                    ' The jump skips the range check below. That check would otherwise test
                    ' MSGvar, which still holds the value from the earlier ID or byte parse.
                    GoTo verify_data2
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData1(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1 = -1
                    GoTo verify_data2
                End Try
            End If
            ' A byte above 255 is stored as -1. For example, in hex mode 1FF parses to 511 and is
            ' stored as -1, while 0xFF is stored as 255.
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1 = MSGvar
            End If
' Byte 2 is checked whatever happened to byte 1, so one bad box never blanks the other saved
' bytes.
verify_data2:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData2(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2 = -1
                    GoTo verify_data3
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData2(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2 = -1
                    GoTo verify_data3
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2 = MSGvar
            End If
verify_data3:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData3(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3 = -1
                    GoTo verify_data4
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData3(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3 = -1
                    GoTo verify_data4
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3 = MSGvar
            End If
verify_data4:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData4(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4 = -1
                    GoTo verify_data5
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData4(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4 = -1
                    GoTo verify_data5
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4 = MSGvar
            End If
verify_data5:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData5(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5 = -1
                    GoTo verify_data6
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData5(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5 = -1
                    GoTo verify_data6
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5 = MSGvar
            End If
verify_data6:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData6(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6 = -1
                    GoTo verify_data7
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData6(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6 = -1
                    GoTo verify_data7
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6 = MSGvar
            End If
verify_data7:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData7(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7 = -1
                    GoTo verify_data8
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData7(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7 = -1
                    GoTo verify_data8
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7 = MSGvar
            End If
verify_data8:
            If (DataUseHex = True) Then
                Try
                    MSGvar = Convert.ToUInt32(txtData8(index).Text, 16)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8 = -1
                    GoTo goOnNextCase
                End Try
            Else
                Try
                    MSGvar = Convert.ToUInt32(txtData8(index).Text)
                Catch expt As Exception
                    frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8 = -1
                    GoTo goOnNextCase
                End Try
            End If
            If (MSGvar > 255) Then
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8 = -1
            Else
                frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8 = MSGvar
            End If
' A failed eighth byte jumps here, which ends this row and moves on to the next index.
goOnNextCase:
        Next
    End Sub


    ''' <summary>
    ''' Restores the rows saved by FormClosed. It runs after the constructor, so IDUseHex and
    ''' DataUseHex already hold the caller's choice, and saved numbers are written in that base even
    ''' if the form was closed in the other one.
    ''' </summary>
    Private Sub frmTransmitOnceNoProtocol_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Every ID box gets the same hint about the x suffix for extended IDs.
        ToolTip1.SetToolTip(txtCANID(0), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(1), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(2), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(3), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(4), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(5), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(6), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(7), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(8), "Extend ID by using suffix x")
        ToolTip1.SetToolTip(txtCANID(9), "Extend ID by using suffix x")
        Dim index As Integer
        For index = 0 To 9
            ' The -1 marker left by FormClosed becomes an empty box. For an extended ID the x is
            ' still added below, which gives the single letter x.
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID = -1) Then
                txtCANID(index).Text = ""
            Else
                If IDUseHex Then
                    ' IDs are written unpadded. For example, 427 becomes 0x1AB in hex mode, and
                    ' 427 in decimal mode.
                    txtCANID(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID).ToString("X")
                Else
                    txtCANID(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).CANID)
                End If
            End If
            ' The suffix is added in both bases, so 427 with extend True becomes 0x1ABx or 427x,
            ' and both forms parse back to the same value.
            If frmMain.TransmitOnceNoProtocol_closedWin_Value(index).extend Then
                txtCANID(index).Text = txtCANID(index).Text + "x"
            End If

            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1 = -1) Then
                txtData1(index).Text = ""
            Else
                If DataUseHex Then
                    ' Data bytes are padded to two hex digits. For example, 10 becomes 0x0A and
                    ' 255 becomes 0xFF; in decimal mode they stay 10 and 255.
                    txtData1(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1).ToString("X2")
                Else
                    txtData1(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D1)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2 = -1) Then
                txtData2(index).Text = ""
            Else
                If DataUseHex Then
                    txtData2(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2).ToString("X2")
                Else
                    txtData2(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D2)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3 = -1) Then
                txtData3(index).Text = ""
            Else
                If DataUseHex Then
                    txtData3(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3).ToString("X2")
                Else
                    txtData3(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D3)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4 = -1) Then
                txtData4(index).Text = ""
            Else
                If DataUseHex Then
                    txtData4(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4).ToString("X2")
                Else
                    txtData4(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D4)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5 = -1) Then
                txtData5(index).Text = ""
            Else
                If DataUseHex Then
                    txtData5(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5).ToString("X2")
                Else
                    txtData5(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D5)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6 = -1) Then
                txtData6(index).Text = ""
            Else
                If DataUseHex Then
                    txtData6(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6).ToString("X2")
                Else
                    txtData6(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D6)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7 = -1) Then
                txtData7(index).Text = ""
            Else
                If DataUseHex Then
                    txtData7(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7).ToString("X2")
                Else
                    txtData7(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D7)
                End If
            End If
            If (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8 = -1) Then
                txtData8(index).Text = ""
            Else
                If DataUseHex Then
                    txtData8(index).Text = "0x" + (frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8).ToString("X2")
                Else
                    txtData8(index).Text = Convert.ToString(frmMain.TransmitOnceNoProtocol_closedWin_Value(index).D8)
                End If
            End If
            ' Setting the DLC fires CmbDLC_SelectedIndexChanged, which shows the right boxes and
            ' unchecks RTR when the DLC is above 0. It fires only when the index actually changes
            ' from the constructor's 8.
            cmbDLC(index).SelectedIndex = frmMain.TransmitOnceNoProtocol_closedWin_Value(index).dlc_index
            ' RTR is restored after the DLC. If it is checked, RTR_CheckedChanged forces the DLC
            ' to 0 and the data boxes are hidden, so the row ends up matching the state it was
            ' saved in.
            chkRTR(index).Checked = frmMain.TransmitOnceNoProtocol_closedWin_Value(index).RTR
        Next

    End Sub


    ''' <summary>
    ''' Takes the ID and data bases from the caller and builds all ten rows in code.
    ''' InitializeComponent has to run first, because the loop adds controls to tloData, which this
    ''' method does not create.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
        InitializeComponent()
        ' These flags must be set before Load runs, because Load formats the restored values with
        ' them.
        IDUseHex = IDusedHex
        DataUseHex = DataUsedHex
        Me.Text = "Transmit Once with CAN BUS"
        Dim index As Integer
        ' Each pass builds one row. Every control in the row gets the same Name, the row number as
        ' text, which the shared handlers and Send_Click convert back into an index.
        For index = 0 To 9
            ' Create the new control.  
            txtCANID(index) = New TextBox()

            ' Set the Name property.  
            txtCANID(index).Name = CStr(index)

            ' Add an event handler so the sub is raised when
            ' the content of the text box changes.
            AddHandler txtCANID(index).TextChanged, AddressOf Me.txtID_TextChanged

            ' Initialize the other Text fields.
            txtData1(index) = New TextBox()
            txtData2(index) = New TextBox()
            txtData3(index) = New TextBox()
            txtData4(index) = New TextBox()
            txtData5(index) = New TextBox()
            txtData6(index) = New TextBox()
            txtData7(index) = New TextBox()
            txtData8(index) = New TextBox()

            ' Add the new controls to the TableLayoutPanel.
            tloData.Controls.Add(txtCANID(index), 0, index)
            tloData.Controls.Add(txtData1(index), 3, index)
            tloData.Controls.Add(txtData2(index), 4, index)
            tloData.Controls.Add(txtData3(index), 5, index)
            tloData.Controls.Add(txtData4(index), 6, index)
            tloData.Controls.Add(txtData5(index), 7, index)
            tloData.Controls.Add(txtData6(index), 8, index)
            tloData.Controls.Add(txtData7(index), 9, index)
            tloData.Controls.Add(txtData8(index), 10, index)

            Command(index) = New Button()
            Command(index).Text = "Send"
            Command(index).Name = CStr(index)
            Command(index).Dock = DockStyle.Fill
            tloData.Controls.Add(Command(index), 11, index)
            AddHandler Command(index).Click, AddressOf Me.Send_Click
            ' Buttons start in the RUNing state, which is False here. Only setSendButtonState
            ' changes them afterwards.
            Command(index).Enabled = RUNing

            cmbDLC(index) = New ComboBox
            cmbDLC(index).DropDownStyle = ComboBoxStyle.DropDownList
            cmbDLC(index).Items.Clear()
            Dim i As Integer
            ' The items 0 to 8 are added in order, so each item's index equals its value.
            ' Send_Click and FormClosed both rely on that.
            For i = 0 To 8
                cmbDLC(index).Items.Add(i)
            Next
            cmbDLC(index).Name = CStr(index)
            ' The index is set before the handler is attached, so no handler runs here. All data
            ' boxes stay visible by default, which already matches a DLC of 8.
            cmbDLC(index).SelectedIndex = 8
            tloData.Controls.Add(cmbDLC(index), 1, index)
            AddHandler cmbDLC(index).SelectedIndexChanged, AddressOf Me.CmbDLC_SelectedIndexChanged

            chkRTR(index) = New CheckBox()
            chkRTR(index).Checked = False
            chkRTR(index).Name = CStr(index)
            ' Unchecked is the starting state, and the handler only acts when a box becomes
            ' checked, so attaching it after that state is set has no effect.
            AddHandler chkRTR(index).CheckedChanged, AddressOf Me.RTR_CheckedChanged
            tloData.Controls.Add(chkRTR(index), 2, index)

        Next

    End Sub
    ''' <summary>
    ''' Keeps RTR frames free of data. Checking RTR sets the row's DLC to 0, and the DLC handler
    ''' then hides all eight data boxes. Unchecking RTR does nothing, so the DLC stays at 0 until
    ''' the user picks another value.
    ''' </summary>
    Private Sub RTR_CheckedChanged(sender As Object, e As EventArgs)
        Dim index As Integer
        ' sender is late-bound here. Its Name holds the row number set by the constructor, for
        ' example 3.
        index = Convert.ToInt32(sender.name)
        If (sender.checked = True) Then
            cmbDLC(index).SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Checks one row in the given bases, colours each bad field yellow and each good parsed field
    ''' with the window colour, and returns True only if nothing was wrong. An ID that fails to
    ''' parse or is out of range returns False at once, leaving the data boxes uncoloured. An empty
    ''' ID is flagged but checking goes on, so the data boxes are coloured in the same pass.
    ''' </summary>
    Private Function verifyRowHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean, ByVal row As Integer) As Boolean
        Dim MSGvar_S As String
        Dim MSGvar_Sx As String
        Dim MSGvar As UInt32
        ' This becomes True on any failure that does not return at once. The function returns its
        ' negation at the end.
        Dim foundWrongFormat As Boolean = False
        If (CANIDUseHexParameter = True) Then
            MSGvar_S = Trim(txtCANID(row).Text)
            ' An empty ID does not return here, so the data checks below still run and colour
            ' their boxes before the final False.
            If (MSGvar_S.Length = 0) Then
                Me.txtCANID(row).BackColor = Color.Yellow
                foundWrongFormat = True
            ElseIf (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
                MSGvar_Sx = MSGvar_S.Substring(0, MSGvar_S.Length - 1)
                ' An ID of just x has no digits and is rejected straight away.
                If (MSGvar_Sx.Length = 0) Then
                    Me.txtCANID(row).BackColor = Color.Yellow
                    Return False
                Else
                    Try
                        ' In the hex branch the digits before x go through the base-16 parse, so
                        ' both 1ABx and 0x1ABx pass. A decimal text such as 427x passes too, but
                        ' it is read as 0x427.
                        MSGvar = Convert.ToUInt32(MSGvar_Sx, 16)
                        If (MSGvar > 536870911) Then
                            Me.txtCANID(row).BackColor = Color.Yellow
                            foundWrongFormat = True
                            Return False
                        Else
                            ' A valid ID clears any yellow left over from an earlier failed check.
                            Me.txtCANID(row).BackColor = SystemColors.Window
                        End If
                    Catch ex As Exception
                        Me.txtCANID(row).BackColor = Color.Yellow
                        foundWrongFormat = True
                        Return False
                    End Try
                End If
            Else 'std
                Try
                    MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                    If (MSGvar > 2047) Then
                        Me.txtCANID(row).BackColor = Color.Yellow
                        foundWrongFormat = True
                        Return False
                    Else
                        Me.txtCANID(row).BackColor = SystemColors.Window
                    End If
                Catch ex As Exception
                    Me.txtCANID(row).BackColor = Color.Yellow
                    foundWrongFormat = True
                    Return False
                End Try
            End If
        Else
            ' In decimal mode, text with a 0x prefix fails to parse and is flagged. The ID text
            ' must therefore match the current base, which setHEXDecimal keeps up to date when the
            ' base changes.
            MSGvar_S = Trim(txtCANID(row).Text)
            If (MSGvar_S.Length = 0) Then
                Me.txtCANID(row).BackColor = Color.Yellow
                foundWrongFormat = True
            ElseIf (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
                MSGvar_Sx = MSGvar_S.Substring(0, MSGvar_S.Length - 1)
                If (MSGvar_Sx.Length = 0) Then
                    Me.txtCANID(row).BackColor = Color.Yellow
                    Return False
                Else
                    Try
                        MSGvar = Convert.ToUInt32(MSGvar_Sx)
                        If (MSGvar > 536870911) Then
                            Me.txtCANID(row).BackColor = Color.Yellow
                            foundWrongFormat = True
                            Return False
                        Else
                            Me.txtCANID(row).BackColor = SystemColors.Window
                        End If
                    Catch ex As Exception
                        Me.txtCANID(row).BackColor = Color.Yellow
                        foundWrongFormat = True
                        Return False
                    End Try
                End If
            Else 'std
                Try
                    MSGvar = Convert.ToUInt32(MSGvar_S)
                    If (MSGvar > 2047) Then
                        Me.txtCANID(row).BackColor = Color.Yellow
                        foundWrongFormat = True
                        Return False
                    Else
                        Me.txtCANID(row).BackColor = SystemColors.Window
                    End If
                Catch ex As Exception
                    Me.txtCANID(row).BackColor = Color.Yellow
                    foundWrongFormat = True
                    Return False
                End Try
            End If
        End If
        If (DataUseHexParameter = True) Then
            Dim index As Integer
            ' The loop runs over all ten rows but only does work when index equals row, so only
            ' the requested row is checked.
            For index = 0 To 9
                If (index = row) Then
                    ' A hidden box ends the whole check. Because the DLC handler hides every box
                    ' past the DLC, this is where checking stops, at the DLC's length.
                    If (txtData1(index).Visible = False) Then Exit For
                    MSGvar_S = Trim(txtData1(index).Text)
                    If (MSGvar_S.Length = 0) Then
                        ' An empty box is an error only when the DLC needs that byte. For byte 1
                        ' that means a DLC of 1 or more, so an index above 0.
                        If (cmbDLC(index).SelectedIndex > 0) Then
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End If
                    Else
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData1(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                ' The jump ends this row's checks at the label before Next. Later
                                ' bytes are left unchecked, and their colours stay as they were.
                                GoTo goOnCheckData
                            Else
                                Me.txtData1(index).BackColor = SystemColors.Window
                            End If
                        Catch ex As Exception
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                            GoTo goOnCheckData
                        End Try

                        ' Each later byte is nested inside the previous byte's valid branch, so it
                        ' is checked only if every earlier byte was non-empty and valid. For
                        ' example, with DLC 3, an empty byte 2 is flagged and byte 3 is not looked
                        ' at.
                        If (txtData2(index).Visible = False) Then Exit For
                        MSGvar_S = Trim(txtData2(index).Text)
                        If (MSGvar_S.Length = 0) Then
                            If (cmbDLC(index).SelectedIndex > 1) Then
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            End If
                        Else
                            Try
                                MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                If (MSGvar > 255) Then
                                    Me.txtData2(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData
                                Else
                                    Me.txtData2(index).BackColor = SystemColors.Window
                                End If
                            Catch ex As Exception
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData
                            End Try

                            If (txtData3(index).Visible = False) Then Exit For
                            MSGvar_S = Trim(txtData3(index).Text)
                            If (MSGvar_S.Length = 0) Then
                                If (cmbDLC(index).SelectedIndex > 2) Then
                                    Me.txtData3(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                End If
                            Else
                                Try
                                    MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                    If (MSGvar > 255) Then
                                        Me.txtData3(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData
                                    Else
                                        Me.txtData3(index).BackColor = SystemColors.Window
                                    End If
                                Catch ex As Exception
                                    Me.txtData3(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData
                                End Try

                                If (txtData4(index).Visible = False) Then Exit For
                                MSGvar_S = Trim(txtData4(index).Text)
                                If (MSGvar_S.Length = 0) Then
                                    If (cmbDLC(index).SelectedIndex > 3) Then
                                        Me.txtData4(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                    End If
                                Else
                                    Try
                                        MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                        If (MSGvar > 255) Then
                                            Me.txtData4(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                            GoTo goOnCheckData
                                        Else
                                            Me.txtData4(index).BackColor = SystemColors.Window
                                        End If
                                    Catch ex As Exception
                                        Me.txtData4(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData
                                    End Try

                                    If (txtData5(index).Visible = False) Then Exit For
                                    MSGvar_S = Trim(txtData5(index).Text)
                                    If (MSGvar_S.Length = 0) Then
                                        If (cmbDLC(index).SelectedIndex > 4) Then
                                            Me.txtData5(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                        End If
                                    Else
                                        Try
                                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                            If (MSGvar > 255) Then
                                                Me.txtData5(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                                GoTo goOnCheckData
                                            Else
                                                Me.txtData5(index).BackColor = SystemColors.Window
                                            End If
                                        Catch ex As Exception
                                            Me.txtData5(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                            GoTo goOnCheckData
                                        End Try

                                        If (txtData6(index).Visible = False) Then Exit For
                                        MSGvar_S = Trim(txtData6(index).Text)
                                        If (MSGvar_S.Length = 0) Then
                                            If (cmbDLC(index).SelectedIndex > 5) Then
                                                Me.txtData6(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                            End If
                                        Else
                                            Try
                                                MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                                If (MSGvar > 255) Then
                                                    Me.txtData6(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                    GoTo goOnCheckData
                                                Else
                                                    Me.txtData6(index).BackColor = SystemColors.Window
                                                End If
                                            Catch ex As Exception
                                                Me.txtData6(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                                GoTo goOnCheckData
                                            End Try

                                            If (txtData7(index).Visible = False) Then Exit For
                                            MSGvar_S = Trim(txtData7(index).Text)
                                            If (MSGvar_S.Length = 0) Then
                                                If (cmbDLC(index).SelectedIndex > 6) Then
                                                    Me.txtData7(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                End If
                                            Else
                                                Try
                                                    MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                                    If (MSGvar > 255) Then
                                                        Me.txtData7(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                        GoTo goOnCheckData
                                                    Else
                                                        Me.txtData7(index).BackColor = SystemColors.Window
                                                    End If
                                                Catch ex As Exception
                                                    Me.txtData7(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                    GoTo goOnCheckData
                                                End Try

                                                If (txtData8(index).Visible = False) Then Exit For
                                                MSGvar_S = Trim(txtData8(index).Text)
                                                If (MSGvar_S.Length = 0) Then
                                                    ' Byte 8 is needed only at DLC 8, the top index.
                                                    If (cmbDLC(index).SelectedIndex > 7) Then
                                                        Me.txtData8(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                    End If
                                                Else
                                                    Try
                                                        MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                                        If (MSGvar > 255) Then
                                                            Me.txtData8(index).BackColor = Color.Yellow
                                                            foundWrongFormat = True
                                                            GoTo goOnCheckData
                                                        Else
                                                            Me.txtData8(index).BackColor = SystemColors.Window
                                                        End If
                                                    Catch ex As Exception
                                                        Me.txtData8(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                        GoTo goOnCheckData
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
' The jumps above land here, which finishes the current index; no later index matches row.
goOnCheckData:
            Next
        Else
            Dim index As Integer
            For index = 0 To 9
                If (index = row) Then
                    If (txtData1(index).Visible = False) Then Exit For
                    MSGvar_S = Trim(txtData1(index).Text)
                    If (MSGvar_S.Length = 0) Then
                        If (cmbDLC(index).SelectedIndex > 0) Then
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End If
                    Else
                        Try
                            ' The decimal branch repeats the hex checks, but parses without a
                            ' base, so any text with a 0x prefix or a hex letter is flagged.
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData1(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData1
                            Else
                                Me.txtData1(index).BackColor = SystemColors.Window
                            End If
                        Catch ex As Exception
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                            GoTo goOnCheckData1
                        End Try

                        If (txtData2(index).Visible = False) Then Exit For
                        MSGvar_S = Trim(txtData2(index).Text)
                        If (MSGvar_S.Length = 0) Then
                            If (cmbDLC(index).SelectedIndex > 1) Then
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            End If
                        Else
                            Try
                                MSGvar = Convert.ToUInt32(MSGvar_S)
                                If (MSGvar > 255) Then
                                    Me.txtData2(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData1
                                Else
                                    Me.txtData2(index).BackColor = SystemColors.Window
                                End If
                            Catch ex As Exception
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData1
                            End Try

                            If (txtData3(index).Visible = False) Then Exit For
                            MSGvar_S = Trim(txtData3(index).Text)
                            If (MSGvar_S.Length = 0) Then
                                If (cmbDLC(index).SelectedIndex > 2) Then
                                    Me.txtData3(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                End If
                            Else
                                Try
                                    MSGvar = Convert.ToUInt32(MSGvar_S)
                                    If (MSGvar > 255) Then
                                        Me.txtData3(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData1
                                    Else
                                        Me.txtData3(index).BackColor = SystemColors.Window
                                    End If
                                Catch ex As Exception
                                    Me.txtData3(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData1
                                End Try

                                If (txtData4(index).Visible = False) Then Exit For
                                MSGvar_S = Trim(txtData4(index).Text)
                                If (MSGvar_S.Length = 0) Then
                                    If (cmbDLC(index).SelectedIndex > 3) Then
                                        Me.txtData4(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                    End If
                                Else
                                    Try
                                        MSGvar = Convert.ToUInt32(MSGvar_S)
                                        If (MSGvar > 255) Then
                                            Me.txtData4(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                            GoTo goOnCheckData1
                                        Else
                                            Me.txtData4(index).BackColor = SystemColors.Window
                                        End If
                                    Catch ex As Exception
                                        Me.txtData4(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData1
                                    End Try

                                    If (txtData5(index).Visible = False) Then Exit For
                                    MSGvar_S = Trim(txtData5(index).Text)
                                    If (MSGvar_S.Length = 0) Then
                                        If (cmbDLC(index).SelectedIndex > 4) Then
                                            Me.txtData5(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                        End If
                                    Else
                                        Try
                                            MSGvar = Convert.ToUInt32(MSGvar_S)
                                            If (MSGvar > 255) Then
                                                Me.txtData5(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                                GoTo goOnCheckData1
                                            Else
                                                Me.txtData5(index).BackColor = SystemColors.Window
                                            End If
                                        Catch ex As Exception
                                            Me.txtData5(index).BackColor = Color.Yellow
                                            foundWrongFormat = True
                                            GoTo goOnCheckData1
                                        End Try

                                        If (txtData6(index).Visible = False) Then Exit For
                                        MSGvar_S = Trim(txtData6(index).Text)
                                        If (MSGvar_S.Length = 0) Then
                                            If (cmbDLC(index).SelectedIndex > 5) Then
                                                Me.txtData6(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                            End If
                                        Else
                                            Try
                                                MSGvar = Convert.ToUInt32(MSGvar_S)
                                                If (MSGvar > 255) Then
                                                    Me.txtData6(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                    GoTo goOnCheckData1
                                                Else
                                                    Me.txtData6(index).BackColor = SystemColors.Window
                                                End If
                                            Catch ex As Exception
                                                Me.txtData6(index).BackColor = Color.Yellow
                                                foundWrongFormat = True
                                                GoTo goOnCheckData1
                                            End Try

                                            If (txtData7(index).Visible = False) Then Exit For
                                            MSGvar_S = Trim(txtData7(index).Text)
                                            If (MSGvar_S.Length = 0) Then
                                                If (cmbDLC(index).SelectedIndex > 6) Then
                                                    Me.txtData7(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                End If
                                            Else
                                                Try
                                                    MSGvar = Convert.ToUInt32(MSGvar_S)
                                                    If (MSGvar > 255) Then
                                                        Me.txtData7(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                        GoTo goOnCheckData1
                                                    Else
                                                        Me.txtData7(index).BackColor = SystemColors.Window
                                                    End If
                                                Catch ex As Exception
                                                    Me.txtData7(index).BackColor = Color.Yellow
                                                    foundWrongFormat = True
                                                    GoTo goOnCheckData1
                                                End Try

                                                If (txtData8(index).Visible = False) Then Exit For
                                                MSGvar_S = Trim(txtData8(index).Text)
                                                If (MSGvar_S.Length = 0) Then
                                                    If (cmbDLC(index).SelectedIndex > 7) Then
                                                        Me.txtData8(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                    End If
                                                Else
                                                    Try
                                                        MSGvar = Convert.ToUInt32(MSGvar_S)
                                                        If (MSGvar > 255) Then
                                                            Me.txtData8(index).BackColor = Color.Yellow
                                                            foundWrongFormat = True
                                                            GoTo goOnCheckData1
                                                        Else
                                                            Me.txtData8(index).BackColor = SystemColors.Window
                                                        End If
                                                    Catch ex As Exception
                                                        Me.txtData8(index).BackColor = Color.Yellow
                                                        foundWrongFormat = True
                                                        GoTo goOnCheckData1
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
goOnCheckData1:
            Next
        End If
        ' The result is True only when no check set the flag. The early returns for ID errors have
        ' already returned False.
        Return Not foundWrongFormat
    End Function
    ''' <summary>
    ''' Rewrites the text of every box from the old base to the new one when the caller changes
    ''' either setting, then stores the new flags. Each box is parsed in the old base. If it is
    ''' valid it is rewritten, and if it is not it turns yellow and keeps its text. Empty boxes are
    ''' left alone, and IDs and data are handled as two separate passes.
    ''' </summary>
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        Dim MSGvar_S As String, MSGvar_Sx As String
        Dim MSGvar As UInt32
        Dim foundWrongFormat As Boolean = False
        Dim index As Integer
        ' Nothing changes for the IDs if their base is the same, so calling this with the current
        ' settings leaves the ID text untouched.
        If (IDUseHex <> CANIDUseHexParameter) Then
            If (CANIDUseHexParameter = True) Then
                For index = 0 To 9
                    MSGvar_S = Trim(txtCANID(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        ' As elsewhere, a trailing x or X marks an extended ID. A box holding only
                        ' x has no digits and is passed over without a flag.
                        If (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
                            MSGvar_Sx = MSGvar_S.Substring(0, MSGvar_S.Length - 1)
                            If (MSGvar_Sx.Length <> 0) Then
                                Try
                                    ' Going to hex, the old text is read as decimal. For example,
                                    ' 427x parses to 427 and becomes 0x1ABx.
                                    MSGvar = Convert.ToUInt32(MSGvar_Sx)
                                    If (MSGvar > 536870911) Then
                                        Me.txtCANID(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData3
                                    Else
                                        Me.txtCANID(index).BackColor = SystemColors.Window
                                        txtCANID(index).Text = "0x" + MSGvar.ToString("X") + "x"
                                    End If
                                Catch ex As Exception
                                    Me.txtCANID(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData3
                                End Try
                            End If
                        Else 'std
                            Try
                                ' A standard ID such as 2047 becomes 0x7FF. A value above 2047, or
                                ' text that is not decimal, is flagged and left as it is.
                                MSGvar = Convert.ToUInt32(MSGvar_S)
                                If (MSGvar > 2047) Then
                                    Me.txtCANID(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData3
                                Else
                                    Me.txtCANID(index).BackColor = SystemColors.Window
                                    txtCANID(index).Text = "0x" + MSGvar.ToString("X")
                                End If
                            Catch ex As Exception
                                Me.txtCANID(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData3
                            End Try
                        End If
                    End If
goOnCheckData3:
                Next
            Else
                For index = 0 To 9
                    ' Going to decimal, the old text is read as hex, with or without a 0x prefix.
                    MSGvar_S = Trim(txtCANID(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        If (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (MSGvar_S(MSGvar_S.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
                            MSGvar_Sx = MSGvar_S.Substring(0, MSGvar_S.Length - 1)
                            If (MSGvar_Sx.Length <> 0) Then
                                Try
                                    MSGvar = Convert.ToUInt32(MSGvar_Sx, 16)
                                    If (MSGvar > 536870911) Then
                                        Me.txtCANID(index).BackColor = Color.Yellow
                                        foundWrongFormat = True
                                        GoTo goOnCheckData4
                                    Else
                                        Me.txtCANID(index).BackColor = SystemColors.Window
                                        ' For example, 0x1ABx parses to 427 and becomes 427x. The
                                        ' limit is still 536870911 for extended IDs.
                                        txtCANID(index).Text = Convert.ToString(MSGvar) + "x"
                                    End If
                                Catch ex As Exception
                                    Me.txtCANID(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData4
                                End Try
                            End If
                        Else 'std
                            Try
                                MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                                If (MSGvar > 2047) Then
                                    Me.txtCANID(index).BackColor = Color.Yellow
                                    foundWrongFormat = True
                                    GoTo goOnCheckData4
                                Else
                                    Me.txtCANID(index).BackColor = SystemColors.Window
                                    ' For example, 0x7FF becomes 2047 and 0x800 is flagged. The
                                    ' flagged text stays in hex even after the mode switches.
                                    txtCANID(index).Text = Convert.ToString(MSGvar)
                                End If
                            Catch ex As Exception
                                Me.txtCANID(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData4
                            End Try
                        End If
                    End If
goOnCheckData4:
                Next
            End If
        End If

        ' The data pass works the same way and covers all ten rows and all eight bytes, visible or
        ' not.
        If (DataUseHex <> DataUseHexParameter) Then
            If (DataUseHexParameter = True) Then
                For index = 0 To 9
                    MSGvar_S = Trim(txtData1(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            ' Going to hex, each byte is read as decimal. For example, 200 becomes
                            ' 0xC8 and 10 becomes 0x0A, while 300 or 0x10 is flagged and left as
                            ' it is.
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData1(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData1(index).BackColor = SystemColors.Window
                                txtData1(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    ' Hidden and empty boxes are converted or passed over too. A failing box
                    ' keeps its text, and the bytes past it are still converted.
                    MSGvar_S = Trim(txtData2(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData2(index).BackColor = SystemColors.Window
                                txtData2(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData2(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData3(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData3(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData3(index).BackColor = SystemColors.Window
                                txtData3(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData3(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData4(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData4(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData4(index).BackColor = SystemColors.Window
                                txtData4(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData4(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData5(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData5(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData5(index).BackColor = SystemColors.Window
                                txtData5(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData5(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData6(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData6(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData6(index).BackColor = SystemColors.Window
                                txtData6(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData6(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData7(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData7(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData7(index).BackColor = SystemColors.Window
                                txtData7(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData7(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData8(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S)
                            If (MSGvar > 255) Then
                                Me.txtData8(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                ' After a failed eighth byte the jump goes to the end of this row,
                                ' which is also where the code would go anyway.
                                GoTo goOnCheckData5
                            Else
                                Me.txtData8(index).BackColor = SystemColors.Window
                                txtData8(index).Text = "0x" + MSGvar.ToString("X2")
                            End If
                        Catch ex As Exception
                            Me.txtData8(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                            GoTo goOnCheckData5
                        End Try
                    End If
goOnCheckData5:
                Next
            Else
                For index = 0 To 9
                    MSGvar_S = Trim(txtData1(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            ' Going to decimal, each byte is read as hex, with or without 0x. For
                            ' example, 0xC8 becomes 200, and FF becomes 255.
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData1(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData1(index).BackColor = SystemColors.Window
                                txtData1(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData1(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData2(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData2(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData2(index).BackColor = SystemColors.Window
                                txtData2(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData2(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData3(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData3(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData3(index).BackColor = SystemColors.Window
                                txtData3(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData3(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData4(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData4(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData4(index).BackColor = SystemColors.Window
                                txtData4(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData4(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData5(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData5(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData5(index).BackColor = SystemColors.Window
                                txtData5(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData5(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData6(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData6(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData6(index).BackColor = SystemColors.Window
                                txtData6(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData6(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData7(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData7(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                            Else
                                Me.txtData7(index).BackColor = SystemColors.Window
                                txtData7(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData7(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                        End Try
                    End If
                    MSGvar_S = Trim(txtData8(index).Text)
                    If (MSGvar_S.Length <> 0) Then
                        Try
                            MSGvar = Convert.ToUInt32(MSGvar_S, 16)
                            If (MSGvar > 255) Then
                                Me.txtData8(index).BackColor = Color.Yellow
                                foundWrongFormat = True
                                GoTo goOnCheckData6
                            Else
                                Me.txtData8(index).BackColor = SystemColors.Window
                                txtData8(index).Text = Convert.ToString(MSGvar)
                            End If
                        Catch ex As Exception
                            Me.txtData8(index).BackColor = Color.Yellow
                            foundWrongFormat = True
                            GoTo goOnCheckData6
                        End Try
                    End If
goOnCheckData6:
                Next
            End If
        End If
        ' One message covers every failure from both passes, shown after all boxes have been
        ' tried.
        If (foundWrongFormat = True) Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or CAN ID Input")
        End If
        ' The new bases are stored even when some boxes failed. Those boxes keep text in the old
        ' base, so verifyRowHEXDecimal will flag them on Send until they are corrected.
        IDUseHex = CANIDUseHexParameter
        DataUseHex = DataUseHexParameter
    End Sub
    Private Sub txtID_TextChanged(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Handles every row's Send button. It checks the row, parses the ID and the first DLC data
    ''' bytes in the current bases, and raises SentTransmitDataPacket. A failed check shows a
    ''' message and raises nothing.
    ''' </summary>
    Private Sub Send_Click(sender As Object, e As EventArgs)
        Dim index As Integer
        Dim CAN_ID As UInt32
        Dim cmd_ID As String
        Dim DLC As Byte
        ' Eight bytes, all starting at zero, so bytes past the DLC are sent as 0.
        Dim Data(7) As Byte
        Dim RTR As Boolean
        Dim MSGvar_Sx As String
        ' The button's Name holds its row number as text. Assigning it through late binding turns
        ' it into the Integer row index.
        index = sender.name
        ' After this check passes, the ID is non-empty and in range, and each byte up to the DLC
        ' parsed within 0 to 255 in the same base, so the conversions below do not throw.
        If (verifyRowHEXDecimal(IDUseHex, DataUseHex, index) = False) Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in Data or CAN ID Input")
            Return
        End If

        If (verifyRowHEXDecimal(IDUseHex, DataUseHex, index) = False) Then Return
        cmd_ID = Trim(txtCANID(index).Text)

        ' The suffix rule matches verifyRowHEXDecimal: x or X means extended, and the number is
        ' the text before it.
        If (cmd_ID(cmd_ID.Length - 1) = Microsoft.VisualBasic.ChrW(120)) OrElse (cmd_ID(cmd_ID.Length - 1) = Microsoft.VisualBasic.ChrW(88)) Then 'ex
            MSGvar_Sx = cmd_ID.Substring(0, cmd_ID.Length - 1)
            If (IDUseHex = True) Then
                CAN_ID = Convert.ToUInt32(MSGvar_Sx, 16)
            Else
                CAN_ID = Convert.ToUInt32(MSGvar_Sx)
            End If
            ' Extended IDs have bit 30 added. For example, 0x1ABx becomes 0x400001AB, and in
            ' decimal 100x becomes 1073741924.
            CAN_ID += &H40000000
        Else
            If (IDUseHex = True) Then
                CAN_ID = Convert.ToUInt32(cmd_ID, 16)
            Else
                CAN_ID = Convert.ToUInt32(cmd_ID)
            End If
        End If

        ' The list index is the byte count, from 0 to 8, so it fits the Byte directly.
        DLC = cmbDLC(index).SelectedIndex
        ' With RTR checked the DLC has been forced to 0, so no data bytes are read below.
        RTR = chkRTR(index).Checked()
        ' Bytes are read only up to the DLC. For example, DLC 3 with 0x11, 22 and 33 in hex gives
        ' Data = 11 22 33 00 00 00 00 00, and boxes 4 to 8 are ignored even if they hold text.
        If DataUseHex Then
            If (DLC > 0) Then
                ' Convert.ToByte in base 16 accepts the 0x prefix that Load and setHEXDecimal
                ' write.
                Data(0) = Convert.ToByte(Trim(txtData1(index).Text), 16)
            End If
            If (DLC > 1) Then
                Data(1) = Convert.ToByte(Trim(txtData2(index).Text), 16)
            End If
            If (DLC > 2) Then
                Data(2) = Convert.ToByte(Trim(txtData3(index).Text), 16)
            End If
            If (DLC > 3) Then
                Data(3) = Convert.ToByte(Trim(txtData4(index).Text), 16)
            End If
            If (DLC > 4) Then
                Data(4) = Convert.ToByte(Trim(txtData5(index).Text), 16)
            End If
            If (DLC > 5) Then
                Data(5) = Convert.ToByte(Trim(txtData6(index).Text), 16)
            End If
            If (DLC > 6) Then
                Data(6) = Convert.ToByte(Trim(txtData7(index).Text), 16)
            End If
            If (DLC > 7) Then
                Data(7) = Convert.ToByte(Trim(txtData8(index).Text), 16)
            End If
        Else
            ' In decimal mode each byte is read without a base, which matches what
            ' verifyRowHEXDecimal accepted for the same row.
            If (DLC > 0) Then
                Data(0) = Convert.ToByte(Trim(txtData1(index).Text))
            End If
            If (DLC > 1) Then
                Data(1) = Convert.ToByte(Trim(txtData2(index).Text))
            End If
            If (DLC > 2) Then
                Data(2) = Convert.ToByte(Trim(txtData3(index).Text))
            End If
            If (DLC > 3) Then
                Data(3) = Convert.ToByte(Trim(txtData4(index).Text))
            End If
            If (DLC > 4) Then
                Data(4) = Convert.ToByte(Trim(txtData5(index).Text))
            End If
            If (DLC > 5) Then
                Data(5) = Convert.ToByte(Trim(txtData6(index).Text))
            End If
            If (DLC > 6) Then
                Data(6) = Convert.ToByte(Trim(txtData7(index).Text))
            End If
            If (DLC > 7) Then
                Data(7) = Convert.ToByte(Trim(txtData8(index).Text))
            End If
        End If
        ' The ID, length, payload and RTR flag go to every subscriber. If there are none,
        ' RaiseEvent does nothing.
        RaiseEvent SentTransmitDataPacket(CAN_ID, DLC, Data, RTR)
    End Sub

    ''' <summary>
    ''' Matches the visible data boxes to the chosen DLC and unchecks RTR for any DLC above 0. That
    ''' keeps RTR and a non-empty payload from appearing in the same row.
    ''' </summary>
    Private Sub CmbDLC_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim index As Integer
        Dim selectedIndexDLC As Integer
        ' Both values come through late binding on sender. Name is the row number, and
        ' selectedindex is the new byte count.
        index = Convert.ToInt32(sender.name)
        selectedIndexDLC = Convert.ToInt32(sender.selectedindex)
        ' Shows the first N data boxes for DLC N and hides the rest. Hidden boxes keep their text,
        ' so choosing a larger DLC again brings the old bytes back. Verification stops at the
        ' first hidden box, so this visibility is what limits it to the DLC. Hex/decimal
        ' conversion covers the hidden boxes too, so they come back in the current base.
        Select Case selectedIndexDLC
            ' DLC 0 hides every box but leaves RTR alone, so the DLC of 0 forced by checking RTR
            ' keeps the box checked.
            Case 0
                txtData1(index).Visible = False
                txtData2(index).Visible = False
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
            Case 1
                txtData1(index).Visible = True
                txtData2(index).Visible = False
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                ' Unchecking RTR raises RTR_CheckedChanged, but that handler only acts on a check,
                ' so the DLC chosen here stays in place.
                chkRTR(index).Checked = False
            Case 2
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = False
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 3
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = False
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 4
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = False
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 5
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = False
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 6
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = False
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 7
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = False
                chkRTR(index).Checked = False
            Case 8
                txtData1(index).Visible = True
                txtData2(index).Visible = True
                txtData3(index).Visible = True
                txtData4(index).Visible = True
                txtData5(index).Visible = True
                txtData6(index).Visible = True
                txtData7(index).Visible = True
                txtData8(index).Visible = True
                chkRTR(index).Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Enables or disables all ten Send buttons together and remembers the state in RUNing, which
    ''' the constructor also uses for buttons it creates.
    ''' </summary>
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
        ' A call with the current state returns at once, so repeated calls leave the buttons
        ' alone.
        If (RunningParameter = RUNing) Then Return
        Dim index As Integer
        For index = 0 To 9
            Command(index).Enabled = RunningParameter
        Next
        RUNing = RunningParameter
    End Sub
End Class
