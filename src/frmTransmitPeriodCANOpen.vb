''' <summary>
''' Eight rows of CANopen frames handed to the adapter's tx watchdogs at Start. A row is in use when
''' its Periods box is not empty. Rows are kept in frmMain.TransmitPriodCANOpen_closedWin_Value
''' between openings; the Update button of a Manual row raises SentTxWatchdogValue.
''' </summary>
Partial Public Class frmTransmitPeriodCANOpen
    Inherits frmTransmitPeriodProtocol

    Private cmbObjType(7) As ComboBox
    Private txtNodeID(7) As TextBox
    Private txtCOBID(7) As TextBox

    ''' <summary>
    ''' The COB-ID base of each object type, by its index in cmbObjType (the order and indexes of
    ''' frmTransmitOnceCANOpen, plus SYNC): the COB-ID is the base plus the node ID. -1 marks
    ''' TPDOx, RPDOx and SYNC, whose COB-ID is typed in.
    ''' </summary>
    Private Shared ReadOnly COBIDBase() As Integer = {0, &H100, &H80, &H180, &H280, &H380, &H480, -1, &H200, &H300, &H400, &H500, -1, &H580, &H600, -1}

    ''' <summary>NMT, TIME Stamp and SYNC carry no node ID; their Node-ID box holds 0.</summary>
    Private Shared Function hasNodeID(ByVal type As Integer) As Boolean
        Return type <> 0 AndAlso type <> 1 AndAlso type <> 15
    End Function

    ''' <summary>
    ''' Makes the identifier cells and builds the rows. Columns: 0 object type, 1 node ID, 2 COB-ID,
    ''' 3 DLC, 4 mode, 5 start position, 6 byte count, 7 to 14 data bytes, 15 period, 16 sync, 17
    ''' Update button.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
        MyBase.New(IDusedHex, DataUsedHex, "Error in CAN ID and Data Input")
        InitializeComponent()
        For i As Integer = 0 To 7
            cmbObjType(i) = NewList(i, "NMT", "TIME Stamp", "Emergency", "TPDO1", "TPDO2", "TPDO3", "TPDO4", "TPDOx",
                                    "RPDO1", "RPDO2", "RPDO3", "RPDO4", "RPDOx", "TSDO", "RSDO", "SYNC")
            ' Set before the handlers are attached, so it raises no event.
            cmbObjType(i).SelectedIndex = 0
            txtNodeID(i) = New TextBox With {.Name = i}
            txtCOBID(i) = New TextBox With {.Name = i}
            AddHandler cmbObjType(i).SelectedIndexChanged, AddressOf ObjType_SelectedIndexChanged
            AddHandler txtNodeID(i).TextChanged, AddressOf NodeID_TextChanged
            AddHandler txtNodeID(i).Leave, AddressOf NodeID_Leave
        Next
        Dim widths() As Single = {75, 50, 60, 40, 73, 50, 50, 0, 0, 0, 0, 0, 0, 0, 0, 70, 40, 54}
        BuildRows(widths, {"Object Type", "Node-ID", "COB-ID", "DLC", "Value Mode", "Start Position", "Byte QTY",
                           "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "Periods(ms)", "Sync", "Command"})
    End Sub

    Protected Overrides Function IdentifierCells(ByVal row As Integer) As Control()
        Return New Control() {cmbObjType(row), txtNodeID(row), txtCOBID(row)}
    End Function

    Protected Overrides Function StoredRows() As Array
        Return frmMain.TransmitPriodCANOpen_closedWin_Value
    End Function

    ''' <summary>
    ''' An empty, unparseable or out-of-range node ID or COB-ID is stored as -1; the COB-ID is shown
    ''' again only for the types whose COB-ID is typed in.
    ''' </summary>
    Protected Overrides Sub SaveIdentifier(ByVal row As Integer)
        Dim value As UInt32
        With frmMain.TransmitPriodCANOpen_closedWin_Value(row)
            .ObjIDtype_index = cmbObjType(row).SelectedIndex
            .Node_ID = If(TryNumber(txtNodeID(row).Text, IDUseHex, 255, value), CShort(value), -1S)
            .SpecialCOBID = COBIDBase(cmbObjType(row).SelectedIndex) < 0
            .COBID = If(TryNumber(txtCOBID(row).Text, IDUseHex, 2047, value), CShort(value), -1S)
        End With
    End Sub

    Protected Overrides Sub ShowIdentifier(ByVal row As Integer)
        With frmMain.TransmitPriodCANOpen_closedWin_Value(row)
            ' The node ID comes before the object type, which builds the COB-ID from it.
            txtNodeID(row).Text = If(.Node_ID = -1, "", ShowNumber(.Node_ID, IDUseHex, "X2"))
            cmbObjType(row).SelectedIndex = .ObjIDtype_index
            ' Called directly too, as the index may be the one New set, which raises no event.
            ObjType_SelectedIndexChanged(cmbObjType(row), EventArgs.Empty)
            If .SpecialCOBID Then txtCOBID(row).Text = If(.COBID = -1, "", ShowNumber(.COBID, IDUseHex, "X"))
        End With
    End Sub

    ''' <summary>
    ''' A type with a fixed COB-ID locks the COB-ID box and shows base plus node; TPDOx, RPDOx and
    ''' SYNC open it for entry. Types without a node ID lock the Node-ID box at 0.
    ''' </summary>
    Private Sub ObjType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        EnableIdentifier(row)
        If Not hasNodeID(cmbObjType(row).SelectedIndex) Then txtNodeID(row).Text = "0"
        showCOBID(row)
    End Sub

    ''' <summary>Opens the Node-ID and COB-ID boxes that the row's object type takes, while stopped.</summary>
    Private Sub EnableIdentifier(ByVal row As Integer)
        Dim type As Integer = cmbObjType(row).SelectedIndex
        txtNodeID(row).Enabled = hasNodeID(type) AndAlso Not RUNing
        txtCOBID(row).Enabled = COBIDBase(type) < 0 AndAlso Not RUNing
    End Sub

    Private Sub NodeID_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        showCOBID(sender.name)
    End Sub

    Private Sub NodeID_Leave(ByVal sender As Object, ByVal e As EventArgs)
        checkNodeID(sender.name)
    End Sub

    ''' <summary>Shows base plus node in the COB-ID box of a fixed type, or nothing while the node is invalid.</summary>
    Private Sub showCOBID(ByVal row As Integer)
        Dim node As UInt32
        Dim base As Integer = COBIDBase(cmbObjType(row).SelectedIndex)
        If base < 0 Then Exit Sub
        If TryNumber(txtNodeID(row).Text, IDUseHex, 127, node) Then
            txtCOBID(row).Text = ShowNumber(base + node, IDUseHex, "X")
        Else
            txtCOBID(row).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' While running, the Update buttons are enabled and the row settings locked; the data boxes of
    ''' Manual rows stay editable for Update. Stopped, the Node-ID and COB-ID boxes open as the
    ''' object type allows.
    ''' </summary>
    Public Overrides Sub setSendButtonState(ByVal RunningParameter As Boolean)
        MyBase.setSendButtonState(RunningParameter)
        For row As Integer = 0 To 7
            EnableIdentifier(row)
        Next
    End Sub
End Class
