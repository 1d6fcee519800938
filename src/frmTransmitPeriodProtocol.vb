''' <summary>
''' The periodic part that frmTransmitPeriodJ1939 and frmTransmitPeriodCANOpen share: eight rows
''' handed to the adapter's tx watchdogs at Start (see getConfig), each with its protocol's
''' identifier cells first, then DLC, Value Mode, Start Position, Byte QTY, D1 to D8, Periods, Sync
''' and the Update button, which behave as in frmTransmitPeriodNoProtocol. A protocol window makes
''' its identifier cells and tells which rows are in use, checks their identifiers and builds them.
''' </summary>
Partial Public MustInherit Class frmTransmitPeriodProtocol
    Inherits System.Windows.Forms.Form

    Private cmbDLC(7) As ComboBox
    Private cmbMode(7) As ComboBox
    Private cmbStartPos(7) As ComboBox
    Private cmbByteQTY(7) As ComboBox
    ''' <summary>txtData(row, k) is data byte k + 1 of a row.</summary>
    Protected txtData(7, 7) As TextBox
    Protected txtPeriod(7) As TextBox
    Private chkSync(7) As CheckBox
    Private btnCMD(7) As Button

    Protected IDUseHex As Boolean = True
    Protected DataUseHex As Boolean = True

    Protected RUNing As Boolean = False

    ''' <summary>The title of the message for a row whose identifier or data is invalid.</summary>
    Private ReadOnly RowErrorTitle As String

    Public Event SentTxWatchdogValue As frmTransmitPeriodNoProtocol.SentTxWatchdogValueEventHandler

    Protected Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean, ByVal errorTitle As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.IDUseHex = IDusedHex
        Me.DataUseHex = DataUsedHex
        RowErrorTitle = errorTitle
    End Sub

    ''' <summary>A row's identifier cells, in column order from column 0.</summary>
    Protected MustOverride Function IdentifierCells(ByVal row As Integer) As Control()

    ''' <summary>Whether a row is handed over at Start; the Update button counts these rows too.</summary>
    Protected MustOverride Function RowInUse(ByVal row As Integer) As Boolean

    ''' <summary>Checks a row's identifier, colouring each box yellow or back to the window colour.</summary>
    Protected MustOverride Function IdentifierValid(ByVal row As Integer) As Boolean

    ''' <summary>The identifier of a row that passed CheckRow, as the adapter takes it.</summary>
    Protected MustOverride Function RowID(ByVal row As Integer) As UInt32

    ''' <summary>The box that turns yellow when two rows have one identifier.</summary>
    Protected MustOverride Function IdentifierBox(ByVal row As Integer) As TextBox

    ''' <summary>
    ''' The window's table in frmMain that keeps the rows between openings, one entry per row. It is
    ''' asked for each time, as opening a transmit file replaces it.
    ''' </summary>
    Protected MustOverride Function StoredRows() As Array

    ''' <summary>Shows a row's identifier from its entry of StoredRows.</summary>
    Protected MustOverride Sub ShowIdentifier(ByVal row As Integer)

    ''' <summary>Saves a row's identifier into its entry of StoredRows.</summary>
    Protected MustOverride Sub SaveIdentifier(ByVal row As Integer)

    ''' <summary>
    ''' Builds the header and the eight rows once the protocol window has made its identifier cells:
    ''' widths and headers have one entry per column, and a width of 0 marks the eight data columns,
    ''' which share the rest of the width. Both panels get the same widths, so each header sits over
    ''' its column. Every control with a handler has its row number as Name, which the shared
    ''' handlers read back.
    ''' </summary>
    Protected Sub BuildRows(ByVal widths() As Single, ByVal headers() As String)
        TableLayoutPanel1.ColumnCount = widths.Length
        tloData.ColumnCount = widths.Length
        For c As Integer = 0 To widths.Length - 1
            For Each panel As TableLayoutPanel In {TableLayoutPanel1, tloData}
                panel.ColumnStyles.Add(If(widths(c) = 0, New ColumnStyle(SizeType.Percent, 12.5!), New ColumnStyle(SizeType.Absolute, widths(c))))
            Next
            TableLayoutPanel1.Controls.Add(New Label With {.Text = headers(c), .Dock = DockStyle.Fill}, c, 0)
        Next

        For i As Integer = 0 To 7
            tloData.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5!))
            cmbDLC(i) = NewList(i, 1, 2, 3, 4, 5, 6, 7, 8)
            cmbMode(i) = NewList(i, "Increment", "Decrement", "Manual")
            cmbStartPos(i) = NewList(i)
            cmbByteQTY(i) = NewList(i)
            Dim cells As New List(Of Control)(SettingCells(i))
            For k As Integer = 0 To 7
                txtData(i, k) = New TextBox
                cells.Add(txtData(i, k))
            Next
            txtPeriod(i) = New TextBox
            chkSync(i) = New CheckBox With {.Name = i}
            btnCMD(i) = New Button With {.Name = i, .Text = "Update", .Visible = False}
            cells.AddRange({txtPeriod(i), chkSync(i), btnCMD(i)})
            For c As Integer = 0 To cells.Count - 1
                tloData.Controls.Add(cells(c), c, i)
            Next

            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf cmbDLC_SelectedIndexChanged
            AddHandler cmbStartPos(i).SelectedIndexChanged, AddressOf StartPos_SelectedIndexChanged
            ' The byte-count box shares Mode_SelectedIndexChanged with cmbMode.
            AddHandler cmbMode(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler cmbByteQTY(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler chkSync(i).CheckedChanged, AddressOf Sync_CheckedChanged
            AddHandler btnCMD(i).Click, AddressOf Send_Click

            ' Defaults: Increment, DLC 8. The DLC is set last, after the handlers are attached, so
            ' it fills the start positions and byte counts and greys the cells.
            cmbMode(i).SelectedIndex = 0
            cmbDLC(i).SelectedIndex = 7
        Next
    End Sub

    Protected Function NewList(ByVal row As Integer, ByVal ParamArray items() As Object) As ComboBox
        Dim list As New ComboBox With {.Name = row, .DropDownStyle = ComboBoxStyle.DropDownList}
        list.Items.AddRange(items)
        Return list
    End Function

    ''' <summary>A row's identifier cells and periodic settings, in column order.</summary>
    Private Function SettingCells(ByVal row As Integer) As Control()
        Return IdentifierCells(row).Concat(New Control() {cmbDLC(row), cmbMode(row), cmbStartPos(row), cmbByteQTY(row)}).ToArray()
    End Function

    ''' <summary>
    ''' Fills the rows from the entries that FormClosed saved, in the formats this window was built
    ''' with: the identifier (ShowIdentifier) first, then the data bytes and periodic settings,
    ''' whose fields have the same names in every protocol's table. -1 is the empty marker.
    ''' </summary>
    Private Sub frmTransmitPeriodProtocol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        For row As Integer = 0 To 7
            ShowIdentifier(row)
            Dim stored As Object = StoredRows().GetValue(row)
            Dim bytes() As Int16 = {stored.D1, stored.D2, stored.D3, stored.D4, stored.D5, stored.D6, stored.D7, stored.D8}
            For k As Integer = 0 To 7
                txtData(row, k).Text = If(bytes(k) = -1, "", ShowNumber(bytes(k), DataUseHex, "X2"))
            Next
            ' The mode comes first: an Increment or Decrement left in place while the start moves
            ' would write its marker over the restored bytes.
            cmbMode(row).SelectedIndex = stored.mode_index
            cmbDLC(row).SelectedIndex = stored.dlc_index
            cmbStartPos(row).SelectedIndex = stored.startPos_index
            cmbByteQTY(row).SelectedIndex = stored.ByteQty_index
            ' Sync_CheckedChanged unchecks the other rows, so the last saved Sync row wins.
            chkSync(row).Checked = stored.Sync
            txtPeriod(row).Text = stored.Periods
            ' The data texts above may have replaced the Auto-I / Auto-D markers.
            MakeGreyAndAutoCell(row)
        Next
    End Sub

    ''' <summary>
    ''' Saves every row into StoredRows for the next Load: the identifier (SaveIdentifier), then the
    ''' data bytes, parsed in the current format (an empty or invalid one is saved as -1), and the
    ''' periodic settings.
    ''' </summary>
    Private Sub frmTransmitPeriodProtocol_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim value As UInt32
        For row As Integer = 0 To 7
            SaveIdentifier(row)
            Dim stored As Object = StoredRows().GetValue(row)
            Dim bytes(7) As Int16
            For k As Integer = 0 To 7
                bytes(k) = If(TryNumber(txtData(row, k).Text, DataUseHex, &HFF, value), CShort(value), -1S)
            Next
            stored.D1 = bytes(0) : stored.D2 = bytes(1) : stored.D3 = bytes(2) : stored.D4 = bytes(3)
            stored.D5 = bytes(4) : stored.D6 = bytes(5) : stored.D7 = bytes(6) : stored.D8 = bytes(7)
            stored.dlc_index = cmbDLC(row).SelectedIndex
            stored.mode_index = cmbMode(row).SelectedIndex
            stored.startPos_index = cmbStartPos(row).SelectedIndex
            stored.ByteQty_index = cmbByteQTY(row).SelectedIndex
            stored.Periods = txtPeriod(row).Text
            stored.Sync = chkSync(row).Checked
            StoredRows().SetValue(stored, row)
        Next
    End Sub

    ''' <summary>
    ''' Shows data boxes 1 to DLC and offers start positions 1 to DLC, keeping the earlier start
    ''' where it still fits.
    ''' </summary>
    Private Sub cmbDLC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim dlcIndex As Integer = cmbDLC(row).SelectedIndex
        Dim startPos As Integer = Math.Max(0, Math.Min(cmbStartPos(row).SelectedIndex, dlcIndex))
        For k As Integer = 0 To 7
            txtData(row, k).Visible = (k <= dlcIndex)
        Next
        cmbStartPos(row).Items.Clear()
        For t As Integer = 1 To dlcIndex + 1
            cmbStartPos(row).Items.Add(t)
        Next
        cmbStartPos(row).SelectedIndex = startPos
        ' The byte counts depend on the DLC too, even when the start index is unchanged.
        StartPos_SelectedIndexChanged(cmbStartPos(row), e)
    End Sub

    ''' <summary>
    ''' Offers the byte counts 1, 2, 4 and 8 that end within the DLC from the start position (list
    ''' index w is 2^w bytes), keeps the earlier count clamped to the last offered, and regreys.
    ''' </summary>
    Private Sub StartPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As Integer = sender.name
        Dim startPos As Integer = cmbStartPos(row).SelectedIndex
        ' Clearing the list in cmbDLC_SelectedIndexChanged passes through -1 on its way.
        If startPos < 0 Then Exit Sub
        Dim widthIndex As Integer = cmbByteQTY(row).SelectedIndex
        cmbByteQTY(row).Items.Clear()
        For w As Integer = 0 To 3
            If startPos + (1 << w) <= cmbDLC(row).SelectedIndex + 1 Then cmbByteQTY(row).Items.Add(1 << w)
        Next
        cmbByteQTY(row).SelectedIndex = Math.Max(0, Math.Min(widthIndex, cmbByteQTY(row).Items.Count - 1))
        MakeGreyAndAutoCell(row)
    End Sub

    Private Sub Mode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        MakeGreyAndAutoCell(sender.name)
    End Sub

    ''' <summary>
    ''' Only the data boxes of the value (start position, byte count) are editable, and only in
    ''' Manual mode, which also shows the Update button. In Increment and Decrement mode the
    ''' value's boxes show "Auto-I" or "Auto-D"; all other boxes are greyed.
    ''' </summary>
    Private Sub MakeGreyAndAutoCell(ByVal row As Integer)
        Dim first As Integer = cmbStartPos(row).SelectedIndex
        Dim mode As Integer = cmbMode(row).SelectedIndex
        If first < 0 OrElse cmbByteQTY(row).SelectedIndex < 0 Then Exit Sub
        Dim last As Integer = first + (1 << cmbByteQTY(row).SelectedIndex) - 1
        For k As Integer = 0 To 7
            ' Only the markers are cleared, so values the user typed survive.
            If txtData(row, k).Text = "Auto-I" OrElse txtData(row, k).Text = "Auto-D" Then txtData(row, k).Text = ""
            Dim inValue As Boolean = (k >= first AndAlso k <= last)
            txtData(row, k).Enabled = inValue AndAlso mode = 2
            If inValue AndAlso mode <> 2 Then txtData(row, k).Text = If(mode = 0, "Auto-I", "Auto-D")
        Next
        btnCMD(row).Visible = (mode = 2)
        btnCMD(row).Enabled = RUNing
    End Sub

    ''' <summary>Keeps at most one row with Sync checked.</summary>
    Private Sub Sync_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim row As Integer = sender.name
        If chkSync(row).Checked Then
            For i As Integer = 0 To 7
                If i <> row Then chkSync(i).Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' While running, the Update buttons work and the identifier and periodic settings are locked;
    ''' the data boxes stay as they are, so a Manual value can be changed and updated.
    ''' </summary>
    Public Overridable Sub setSendButtonState(ByVal RunningParameter As Boolean)
        For line As Integer = 0 To 7
            btnCMD(line).Enabled = RunningParameter
            For Each setting As Control In SettingCells(line).Concat(New Control() {txtPeriod(line), chkSync(line)})
                setting.Enabled = Not RunningParameter
            Next
        Next
        RUNing = RunningParameter
    End Sub

#Region "Numbers"

    ''' <summary>Hex (a leading 0x allowed) or decimal text as a number; throws when it is none.</summary>
    Protected Function ToNumber(ByVal text As String, ByVal hex As Boolean) As UInt32
        Return Convert.ToUInt32(Trim(text), If(hex, 16, 10))
    End Function

    ''' <summary>False when text is not a number or is above max.</summary>
    Protected Function TryNumber(ByVal text As String, ByVal hex As Boolean, ByVal max As UInt32, ByRef value As UInt32) As Boolean
        Try
            value = ToNumber(text, hex)
        Catch ex As Exception
            Return False
        End Try
        Return value <= max
    End Function

    Protected Function ShowNumber(ByVal value As UInt32, ByVal hex As Boolean, ByVal digits As String) As String
        Return If(hex, "0x" & value.ToString(digits), Convert.ToString(value))
    End Function

    ''' <summary>Colours a box yellow when ok is False, else back to the window colour; returns ok.</summary>
    Protected Function Mark(ByVal box As Control, ByVal ok As Boolean) As Boolean
        box.BackColor = If(ok, SystemColors.Window, Color.Yellow)
        Return ok
    End Function

    ''' <summary>
    ''' Rewrites one box's number in the other format (toHex, or else decimal). Empty boxes and the
    ''' Auto-I / Auto-D markers are left alone; a box that does not parse turns yellow.
    ''' </summary>
    Protected Function Reformat(ByVal box As TextBox, ByVal toHex As Boolean, ByVal max As UInt32, ByVal digits As String) As Boolean
        Dim value As UInt32
        If Trim(box.Text) = "" OrElse box.Text = "Auto-I" OrElse box.Text = "Auto-D" Then Return True
        If Not Mark(box, TryNumber(box.Text, Not toHex, max, value)) Then Return False
        box.Text = ShowNumber(value, toHex, digits)
        Return True
    End Function

#End Region

#Region "Transmit Period"

    ''' <summary>
    ''' Checks one row: its identifier (IdentifierValid) and every data box that is not greyed, then
    ''' its period, 5 to 65535 ms. Bad fields turn yellow and a message tells of the first fault.
    ''' </summary>
    Protected Overridable Function CheckRow(ByVal row As Integer) As Boolean
        Dim value As UInt32
        Dim valid As Boolean = IdentifierValid(row)
        For k As Integer = 0 To 7
            If txtData(row, k).Enabled Then valid = Mark(txtData(row, k), TryNumber(txtData(row, k).Text, DataUseHex, &HFFUI, value)) And valid
        Next
        If Not valid Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, RowErrorTitle)
            Return False
        End If
        If Mark(txtPeriod(row), TryNumber(txtPeriod(row).Text, False, 65535, value) AndAlso value >= 5) Then Return True
        MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
        Return False
    End Function

    ''' <summary>
    ''' The value of a Manual row: its bytes from the start position on, the first least
    ''' significant. Example: start 2 with 2 bytes, D2 = &H34 and D3 = &H12, gives &H1234. Other
    ''' modes give 0.
    ''' </summary>
    Private Function RowValue(ByVal row As Integer) As UInt64
        Dim value As UInt64 = 0
        Dim first As Integer = cmbStartPos(row).SelectedIndex
        If cmbMode(row).SelectedIndex <> 2 Then Return 0
        For k As Integer = first + (1 << cmbByteQTY(row).SelectedIndex) - 1 To first Step -1
            value = (value << 8) + ToNumber(txtData(row, k).Text, DataUseHex)
        Next
        Return value
    End Function

    ''' <summary>
    ''' Fills the arrays with one entry per row in use, packed in row order, so an entry's index is
    ''' its position among the rows in use. Returns False after a message when a row is invalid or
    ''' two rows have one identifier (the Sync flag &H20000000 aside).
    ''' </summary>
    Public Function getConfig(ByRef TXwatchDogQTY As Byte, ByRef ID() As UInt32, ByRef DLC() As Byte, ByRef Mode() As Byte,
                              ByRef StartNo() As Byte,
                              ByRef ByteQTY() As Byte,
                              ByRef WDValue() As UInt64, ByRef Periods() As UInt16) As Boolean
        Dim used As New List(Of Integer)
        For i As Integer = 0 To 7
            If RowInUse(i) Then
                If Not CheckRow(i) Then Return False
                used.Add(i)
            End If
        Next

        TXwatchDogQTY = used.Count
        ReDim ID(used.Count - 1), DLC(used.Count - 1), Mode(used.Count - 1), StartNo(used.Count - 1), ByteQTY(used.Count - 1), WDValue(used.Count - 1), Periods(used.Count - 1)
        For n As Integer = 0 To used.Count - 1
            Dim i As Integer = used(n)
            ID(n) = RowID(i) + If(chkSync(i).Checked, &H20000000UI, 0UI)
            DLC(n) = cmbDLC(i).SelectedIndex + 1
            ' Value Mode Increment, Decrement, Manual (index 0, 1, 2) is watchdog mode 1, 2, 0.
            Mode(n) = (cmbMode(i).SelectedIndex + 1) Mod 3
            StartNo(n) = cmbStartPos(i).SelectedIndex + 1
            ' Byte count list index 0 to 3 is 1, 2, 4 or 8 bytes.
            ByteQTY(n) = 1 << cmbByteQTY(i).SelectedIndex
            WDValue(n) = RowValue(i)
            Periods(n) = ToNumber(txtPeriod(i).Text, False)
        Next

        For n As Integer = 0 To used.Count - 2
            For m As Integer = n + 1 To used.Count - 1
                If (ID(n) And Not &H20000000UI) = (ID(m) And Not &H20000000UI) Then
                    Mark(IdentifierBox(used(n)), False)
                    Mark(IdentifierBox(used(m)), False)
                    MsgBox("CAN ID must be different!, Plaese check CAN ID in yellow color", MsgBoxStyle.Critical, "CAN ID Input error")
                    TXwatchDogQTY = 0
                    Return False
                End If
            Next
        Next
        RowsConfigured(used)
        Return True
    End Function

    ''' <summary>Called when getConfig succeeds, with the rows in use in row order.</summary>
    Protected Overridable Sub RowsConfigured(ByVal used As List(Of Integer))
    End Sub

    ''' <summary>
    ''' The Update button of a Manual row: after the row checks it raises SentTxWatchdogValue with
    ''' the row's position among the rows in use (its watchdog number) and its value.
    ''' </summary>
    Private Sub Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim row As Integer = CInt(sender.name)
        If Not CheckRow(row) Then Exit Sub
        RaiseEvent SentTxWatchdogValue(Enumerable.Range(0, row).Count(Function(t) RowInUse(t)), RowValue(row))
    End Sub

#End Region

End Class
