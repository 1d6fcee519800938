''' <summary>
''' Eight rows of CANopen frames handed to the adapter's tx watchdogs at Start. A row is in use when
''' its Periods box is not empty. Rows are kept in frmMain.TransmitPriodCANOpen_closedWin_Value
''' between openings; the Update button of a Manual row raises SentTxWatchdogValue.
''' </summary>
Partial Public Class frmTransmitPeriodCANOpen
    Inherits System.Windows.Forms.Form

    Private cmbObjType(7) As ComboBox
    Private txtNodeID(7) As TextBox
    Private txtCOBID(7) As TextBox
    Private cmbDLC(7) As ComboBox
    Private cmbMode(7) As ComboBox
    Private cmbStartPos(7) As ComboBox
    Private cmbByteQTY(7) As ComboBox
    ''' <summary>Indexed (row, byte): txtData(r, 0) is D1 of row r.</summary>
    Private txtData(7, 7) As TextBox
    Private txtPeriod(7) As TextBox
    Private chkSync(7) As CheckBox
    Private btnCMD(7) As Button

    Private IDUseHex As Boolean = True
    Private DataUseHex As Boolean = True

    Private RUNing As Boolean = False

    ''' <summary>
    ''' The COB-ID base of each object type, by its index in cmbObjType (the order and indexes of
    ''' frmTransmitOnceCANOpen, plus SYNC): the COB-ID is the base plus the node ID. -1 marks
    ''' TPDOx, RPDOx and SYNC, whose COB-ID is typed in.
    ''' </summary>
    Private Shared ReadOnly COBIDBase() As Integer = {0, &H100, &H80, &H180, &H280, &H380, &H480, -1, &H200, &H300, &H400, &H500, -1, &H580, &H600, -1}
    ''' <summary>Byte QTY list index 0 to 3 gives 1, 2, 4 or 8 bytes.</summary>
    Private Shared ReadOnly ByteWidths() As Integer = {1, 2, 4, 8}

    ''' <summary>NMT, TIME Stamp and SYNC carry no node ID; their Node-ID box holds 0.</summary>
    Private Shared Function hasNodeID(ByVal type As Integer) As Boolean
        Return type <> 0 AndAlso type <> 1 AndAlso type <> 15
    End Function

    ''' <summary>
    ''' Builds the rows in tloData by column: 0 object type, 1 node ID, 2 COB-ID, 3 DLC, 4 mode, 5
    ''' start position, 6 byte count, 7 to 14 data bytes, 15 period, 16 sync, 17 Update button.
    ''' Each control's Name is its row number, which the shared handlers read back.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
        InitializeComponent()
        Me.IDUseHex = IDusedHex
        Me.DataUseHex = DataUsedHex
        Dim headers() As String = {"Object Type", "Node-ID", "COB-ID", "DLC", "Value Mode", "Start Position", "Byte QTY",
                                   "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "Periods(ms)", "Sync", "Command"}
        For c As Integer = 0 To 17
            TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(tloData.ColumnStyles(c).SizeType, tloData.ColumnStyles(c).Width))
            TableLayoutPanel1.Controls.Add(New Label With {.Text = headers(c), .Dock = DockStyle.Fill}, c, 0)
        Next
        For i As Integer = 0 To 7
            cmbObjType(i) = newComboBox(i, 0, 0, "NMT", "TIME Stamp", "Emergency", "TPDO1", "TPDO2", "TPDO3", "TPDO4", "TPDOx",
                                        "RPDO1", "RPDO2", "RPDO3", "RPDO4", "RPDOx", "TSDO", "RSDO", "SYNC")
            txtNodeID(i) = newTextBox(i, 1)
            txtCOBID(i) = newTextBox(i, 2)
            ' Defaults are set before the handlers are attached, so they raise no events.
            cmbDLC(i) = newComboBox(i, 3, 7, 1, 2, 3, 4, 5, 6, 7, 8)
            cmbMode(i) = newComboBox(i, 4, 0, "Increment", "Decrement", "Manual")
            cmbStartPos(i) = newComboBox(i, 5, 0, 1, 2, 3, 4, 5, 6, 7, 8)
            cmbByteQTY(i) = newComboBox(i, 6, 0, 1, 2, 4, 8)
            For k As Integer = 0 To 7
                txtData(i, k) = newTextBox(i, 7 + k)
            Next
            txtPeriod(i) = newTextBox(i, 15)
            chkSync(i) = New CheckBox With {.Name = i}
            tloData.Controls.Add(chkSync(i), 16, i)
            btnCMD(i) = New Button With {.Name = i, .Text = "Update", .Visible = False}
            tloData.Controls.Add(btnCMD(i), 17, i)

            AddHandler cmbObjType(i).SelectedIndexChanged, AddressOf ObjType_SelectedIndexChanged
            AddHandler txtNodeID(i).TextChanged, AddressOf NodeID_TextChanged
            AddHandler txtNodeID(i).Leave, AddressOf NodeID_Leave
            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf cmbDLC_SelectedIndexChanged
            AddHandler cmbStartPos(i).SelectedIndexChanged, AddressOf StartPos_SelectedIndexChanged
            ' The byte-count box shares Mode_SelectedIndexChanged with cmbMode.
            AddHandler cmbMode(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler cmbByteQTY(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler chkSync(i).CheckedChanged, AddressOf Sync_CheckedChanged
            AddHandler btnCMD(i).Click, AddressOf Send_Click
            MakeGreyAndAutoCell(i)
        Next
    End Sub

    Private Function newTextBox(ByVal row As Integer, ByVal column As Integer) As TextBox
        Dim box As New TextBox With {.Name = row}
        tloData.Controls.Add(box, column, row)
        Return box
    End Function

    Private Function newComboBox(ByVal row As Integer, ByVal column As Integer, ByVal selected As Integer, ByVal ParamArray items() As Object) As ComboBox
        Dim box As New ComboBox With {.Name = row, .DropDownStyle = ComboBoxStyle.DropDownList}
        box.Items.AddRange(items)
        box.SelectedIndex = selected
        tloData.Controls.Add(box, column, row)
        Return box
    End Function

    ''' <summary>
    ''' Fills the rows from the values FormClosed saved. It runs after New, so the controls and the
    ''' hex flags already exist. -1 is the empty marker.
    ''' </summary>
    Private Sub frmTransmitPeriodCANOpen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        For row As Integer = 0 To 7
            With frmMain.TransmitPriodCANOpen_closedWin_Value(row)
                Dim bytes() As Int16 = {.D1, .D2, .D3, .D4, .D5, .D6, .D7, .D8}
                ' The node ID comes before the object type, which builds the COB-ID from it.
                txtNodeID(row).Text = If(.Node_ID = -1, "", showNumber(.Node_ID, IDUseHex, "X2"))
                cmbObjType(row).SelectedIndex = .ObjIDtype_index
                ' Called directly too, as the index may be the one New set, which raises no event.
                ObjType_SelectedIndexChanged(cmbObjType(row), e)
                If .SpecialCOBID Then txtCOBID(row).Text = If(.COBID = -1, "", showNumber(.COBID, IDUseHex, "X"))
                For k As Integer = 0 To 7
                    txtData(row, k).Text = If(bytes(k) = -1, "", showNumber(bytes(k), DataUseHex, "X2"))
                Next
                ' The mode comes first: an Increment or Decrement left in place while the start
                ' moves would write its marker over the restored bytes.
                cmbMode(row).SelectedIndex = .mode_index
                cmbDLC(row).SelectedIndex = .dlc_index
                cmbStartPos(row).SelectedIndex = .startPos_index
                cmbByteQTY(row).SelectedIndex = .ByteQty_index
                chkSync(row).Checked = .Sync
                txtPeriod(row).Text = .Periods
            End With
            MakeGreyAndAutoCell(row)
        Next
    End Sub

    ''' <summary>
    ''' Writes every row back into frmMain.TransmitPriodCANOpen_closedWin_Value. An empty,
    ''' unparseable or out-of-range node ID, COB-ID or data byte is stored as -1.
    ''' </summary>
    Private Sub frmTransmitPeriodCANOpen_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim value As UInt32
        For row As Integer = 0 To 7
            Dim bytes(7) As Int16
            For k As Integer = 0 To 7
                bytes(k) = If(parseNumber(txtData(row, k).Text, DataUseHex, 255, value), CShort(value), -1S)
            Next
            With frmMain.TransmitPriodCANOpen_closedWin_Value(row)
                .ObjIDtype_index = cmbObjType(row).SelectedIndex
                .Node_ID = If(parseNumber(txtNodeID(row).Text, IDUseHex, 255, value), CShort(value), -1S)
                .SpecialCOBID = COBIDBase(cmbObjType(row).SelectedIndex) < 0
                .COBID = If(parseNumber(txtCOBID(row).Text, IDUseHex, 2047, value), CShort(value), -1S)
                .dlc_index = cmbDLC(row).SelectedIndex
                .mode_index = cmbMode(row).SelectedIndex
                .startPos_index = cmbStartPos(row).SelectedIndex
                .ByteQty_index = cmbByteQTY(row).SelectedIndex
                .D1 = bytes(0) : .D2 = bytes(1) : .D3 = bytes(2) : .D4 = bytes(3)
                .D5 = bytes(4) : .D6 = bytes(5) : .D7 = bytes(6) : .D8 = bytes(7)
                .Periods = txtPeriod(row).Text
                .Sync = chkSync(row).Checked
            End With
        Next
    End Sub

    ''' <summary>
    ''' A type with a fixed COB-ID locks the COB-ID box and shows base plus node; TPDOx, RPDOx and
    ''' SYNC open it for entry. Types without a node ID lock the Node-ID box at 0.
    ''' </summary>
    Private Sub ObjType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim type As Integer = cmbObjType(row).SelectedIndex
        txtNodeID(row).Enabled = hasNodeID(type) AndAlso Not RUNing
        If Not hasNodeID(type) Then txtNodeID(row).Text = "0"
        txtCOBID(row).Enabled = COBIDBase(type) < 0 AndAlso Not RUNing
        showCOBID(row)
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
        If parseNumber(txtNodeID(row).Text, IDUseHex, 127, node) Then
            txtCOBID(row).Text = showNumber(base + node, IDUseHex, "X")
        Else
            txtCOBID(row).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' DLC list index 0 to 7 is a length of 1 to 8: that many data boxes are shown and the start
    ''' position list offers 1 up to the length, keeping the earlier start where it still fits.
    ''' </summary>
    Private Sub cmbDLC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim length As Integer = cmbDLC(row).SelectedIndex + 1
        Dim start As Integer = Math.Min(cmbStartPos(row).SelectedIndex, length - 1)
        For k As Integer = 0 To 7
            txtData(row, k).Visible = k < length
        Next
        cmbStartPos(row).Items.Clear()
        For k As Integer = 1 To length
            cmbStartPos(row).Items.Add(k)
        Next
        cmbStartPos(row).SelectedIndex = start
        ' The byte counts depend on the length too, even when the start index is unchanged.
        StartPos_SelectedIndexChanged(cmbStartPos(row), e)
    End Sub

    ''' <summary>
    ''' Offers the byte counts 1, 2, 4 and 8 that fit between the start position and the DLC (1
    ''' always), keeping the earlier choice clamped to the last one offered.
    ''' </summary>
    Private Sub StartPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim start As Integer = cmbStartPos(row).SelectedIndex
        Dim widthIndex As Integer = cmbByteQTY(row).SelectedIndex
        If start < 0 Then Exit Sub
        cmbByteQTY(row).Items.Clear()
        For w As Integer = 0 To 3
            If w = 0 OrElse start + ByteWidths(w) <= cmbDLC(row).SelectedIndex + 1 Then cmbByteQTY(row).Items.Add(ByteWidths(w))
        Next
        cmbByteQTY(row).SelectedIndex = Math.Min(widthIndex, cmbByteQTY(row).Items.Count - 1)
        MakeGreyAndAutoCell(row)
    End Sub

    Private Sub Mode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        MakeGreyAndAutoCell(sender.name)
    End Sub

    ''' <summary>
    ''' Rebuilds one row's data boxes from its start position, byte count and mode. Only the boxes
    ''' the value covers are editable, and only in Manual mode, which also shows the Update button;
    ''' Increment and Decrement fill them with "Auto-I" or "Auto-D". Every other box is disabled.
    ''' </summary>
    Private Sub MakeGreyAndAutoCell(ByVal row As Integer)
        Dim start As Integer = cmbStartPos(row).SelectedIndex
        Dim widthIndex As Integer = cmbByteQTY(row).SelectedIndex
        Dim mode As Integer = cmbMode(row).SelectedIndex
        btnCMD(row).Visible = False
        btnCMD(row).Enabled = RUNing
        If start < 0 OrElse widthIndex < 0 Then Exit Sub
        For k As Integer = 0 To 7
            Dim covered As Boolean = k >= start AndAlso k < start + ByteWidths(widthIndex)
            ' Only the markers are cleared, so values the user typed survive.
            If txtData(row, k).Text = "Auto-I" OrElse txtData(row, k).Text = "Auto-D" Then txtData(row, k).Text = ""
            txtData(row, k).Enabled = covered AndAlso mode = 2
            If covered AndAlso mode = 0 Then txtData(row, k).Text = "Auto-I"
            If covered AndAlso mode = 1 Then txtData(row, k).Text = "Auto-D"
        Next
        btnCMD(row).Visible = (mode = 2)
    End Sub

    ''' <summary>Keeps at most one row with Sync checked.</summary>
    Private Sub Sync_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        If chkSync(row).Checked Then
            For i As Integer = 0 To 7
                If i <> row Then chkSync(i).Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' While running, the Update buttons are enabled and the row settings locked; the data boxes of
    ''' Manual rows stay editable for Update.
    ''' </summary>
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
        RUNing = RunningParameter
        For row As Integer = 0 To 7
            Dim type As Integer = cmbObjType(row).SelectedIndex
            btnCMD(row).Enabled = RUNing
            For Each setting As Control In New Control() {cmbObjType(row), cmbDLC(row), cmbMode(row), cmbStartPos(row), cmbByteQTY(row), txtPeriod(row), chkSync(row)}
                setting.Enabled = Not RUNing
            Next
            txtNodeID(row).Enabled = hasNodeID(type) AndAlso Not RUNing
            txtCOBID(row).Enabled = COBIDBase(type) < 0 AndAlso Not RUNing
        Next
    End Sub
End Class
