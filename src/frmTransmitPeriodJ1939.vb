''' <summary>
''' Eight J1939 rows handed to the adapter's tx watchdogs at Start (see getConfig). The identifier
''' part (PGN, Priority, Res, Page, PF, PS, SA) behaves as in frmTransmitOnceJ1939, the periodic
''' part (Value Mode, start position, byte count, period, Sync, Update) as in
''' frmTransmitPeriodNoProtocol. Between openings the rows are kept in
''' frmMain.TransmitPriodJ1939_closedWin_Value as plain numbers, with -1 for empty or invalid.
''' </summary>
Partial Public Class frmTransmitPeriodJ1939
    Inherits System.Windows.Forms.Form

    Private txtPGN(7) As TextBox
    Private cmbPri(7) As ComboBox
    Private txtRes(7) As TextBox
    Private txtPage(7) As TextBox
    Private txtPF(7) As TextBox
    Private txtPS(7) As TextBox
    Private txtSA(7) As TextBox
    Private cmbDLC(7) As ComboBox
    Private cmbMode(7) As ComboBox
    Private cmbStartPos(7) As ComboBox
    Private cmbByteQTY(7) As ComboBox
    ''' <summary>txtData(row, k) is data byte k + 1 of a row.</summary>
    Private txtData(7, 7) As TextBox
    Private txtPeriod(7) As TextBox
    Private chkSync(7) As CheckBox
    Private btnCMD(7) As Button

    Private IDUseHex As Boolean = True
    Private DataUseHex As Boolean = True

    Private RUNing As Boolean = False

    Public Event SentTxWatchdogValue As frmTransmitPeriodNoProtocol.SentTxWatchdogValueEventHandler

    ''' <summary>
    ''' Builds the header and the eight rows in code. Columns: 0 PGN, 1 Priority, 2 Res, 3 Page,
    ''' 4 PF, 5 PS, 6 SA, 7 DLC, 8 Value Mode, 9 Start Position, 10 Byte QTY, 11 to 18 D1 to D8,
    ''' 19 Periods, 20 Sync, 21 Update button. Every control with a handler has its row number as
    ''' Name, which the shared handlers read back.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        Me.IDUseHex = IDusedHex
        Me.DataUseHex = DataUsedHex

        ' Both panels get the same widths, so each header sits over its column. 0 marks the eight
        ' data columns, which share the rest of the width.
        Dim widths() As Single = {62, 50, 30, 34, 40, 40, 40, 38, 86, 80, 60, 0, 0, 0, 0, 0, 0, 0, 0, 76, 34, 64}
        Dim headers() As String = {"PGN", "Priority", "Res", "Page", "PF", "PS", "SA", "DLC", "Value Mode", "Start Position", "Byte QTY",
                                   "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "Periods(ms)", "Sync", "Command"}
        For c As Integer = 0 To 21
            For Each panel As TableLayoutPanel In {TableLayoutPanel1, tloData}
                panel.ColumnStyles.Add(If(widths(c) = 0, New ColumnStyle(SizeType.Percent, 12.5!), New ColumnStyle(SizeType.Absolute, widths(c))))
            Next
            TableLayoutPanel1.Controls.Add(New Label With {.Text = headers(c), .Dock = DockStyle.Fill}, c, 0)
        Next

        For i As Integer = 0 To 7
            tloData.RowStyles.Add(New RowStyle(SizeType.Percent, 12.5!))
            txtPGN(i) = New TextBox With {.Name = i}
            cmbPri(i) = NewList(i, 0, 1, 2, 3, 4, 5, 6, 7)
            txtRes(i) = New TextBox With {.Name = i}
            txtPage(i) = New TextBox With {.Name = i}
            txtPF(i) = New TextBox With {.Name = i}
            txtPS(i) = New TextBox With {.Name = i}
            txtSA(i) = New TextBox
            cmbDLC(i) = NewList(i, 1, 2, 3, 4, 5, 6, 7, 8)
            cmbMode(i) = NewList(i, "Increment", "Decrement", "Manual")
            cmbStartPos(i) = NewList(i)
            cmbByteQTY(i) = NewList(i)
            Dim settings() As Control = SettingCells(i)
            For c As Integer = 0 To settings.Length - 1
                tloData.Controls.Add(settings(c), c, i)
            Next
            For k As Integer = 0 To 7
                txtData(i, k) = New TextBox
                tloData.Controls.Add(txtData(i, k), 11 + k, i)
            Next
            txtPeriod(i) = New TextBox
            tloData.Controls.Add(txtPeriod(i), 19, i)
            chkSync(i) = New CheckBox With {.Name = i}
            tloData.Controls.Add(chkSync(i), 20, i)
            btnCMD(i) = New Button With {.Name = i, .Text = "Update", .Visible = False}
            tloData.Controls.Add(btnCMD(i), 21, i)

            AddHandler txtPGN(i).Leave, AddressOf txtPGN_Leave
            AddHandler txtRes(i).Leave, AddressOf txtResPage_Leave
            AddHandler txtPage(i).Leave, AddressOf txtResPage_Leave
            AddHandler txtPF(i).Leave, AddressOf txtPFPS_Leave
            AddHandler txtPS(i).Leave, AddressOf txtPFPS_Leave
            AddHandler cmbDLC(i).SelectedIndexChanged, AddressOf cmbDLC_SelectedIndexChanged
            AddHandler cmbStartPos(i).SelectedIndexChanged, AddressOf StartPos_SelectedIndexChanged
            AddHandler cmbMode(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler cmbByteQTY(i).SelectedIndexChanged, AddressOf Mode_SelectedIndexChanged
            AddHandler chkSync(i).CheckedChanged, AddressOf Sync_CheckedChanged
            AddHandler btnCMD(i).Click, AddressOf Send_Click

            ' Defaults: priority 5, Increment, DLC 8. The DLC is set last, after the handlers are
            ' attached, so it fills the start positions and byte counts and greys the cells.
            cmbPri(i).SelectedIndex = 5
            cmbMode(i).SelectedIndex = 0
            cmbDLC(i).SelectedIndex = 7
        Next
    End Sub

    Private Function NewList(ByVal row As Integer, ByVal ParamArray items() As Object) As ComboBox
        Dim list As New ComboBox With {.Name = row, .DropDownStyle = ComboBoxStyle.DropDownList}
        list.Items.AddRange(items)
        Return list
    End Function

    ''' <summary>A row's identifier and periodic settings, in column order 0 to 10.</summary>
    Private Function SettingCells(ByVal row As Integer) As Control()
        Return New Control() {txtPGN(row), cmbPri(row), txtRes(row), txtPage(row), txtPF(row), txtPS(row), txtSA(row),
                              cmbDLC(row), cmbMode(row), cmbStartPos(row), cmbByteQTY(row)}
    End Function

    ''' <summary>
    ''' Fills the rows from the values that FormClosed saved, in the formats this window was built
    ''' with. PF is shown from the PGN; PS and SA only when a PGN is stored.
    ''' </summary>
    Private Sub frmTransmitPeriodJ1939_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        For t As Integer = 0 To 7
            With frmMain.TransmitPriodJ1939_closedWin_Value(t)
                If .PGN <> -1 Then
                    txtPGN(t).Text = ShowNumber(.PGN, IDUseHex, "X")
                    txtPF(t).Text = ShowNumber((.PGN >> 8) And &HFF, IDUseHex, "X2")
                    txtPS(t).Text = If(.PS = -1, "", ShowNumber(.PS, IDUseHex, "X2"))
                    txtSA(t).Text = If(.SA = -1, "", ShowNumber(.SA, IDUseHex, "X2"))
                End If
                txtRes(t).Text = If(.Res = -1, "", CStr(.Res))
                txtPage(t).Text = If(.Page = -1, "", CStr(.Page))
                Dim stored() As Int16 = {.D1, .D2, .D3, .D4, .D5, .D6, .D7, .D8}
                For k As Integer = 0 To 7
                    txtData(t, k).Text = If(stored(k) = -1, "", ShowNumber(stored(k), DataUseHex, "X2"))
                Next
                cmbPri(t).SelectedIndex = .Pri_index
                cmbMode(t).SelectedIndex = .mode_index
                cmbDLC(t).SelectedIndex = .dlc_index
                cmbStartPos(t).SelectedIndex = .startPos_index
                cmbByteQTY(t).SelectedIndex = .ByteQty_index
                ' Sync_CheckedChanged unchecks the other rows, so the last saved Sync row wins.
                chkSync(t).Checked = .Sync
                txtPeriod(t).Text = .Periods
            End With
            ' The data texts above may have replaced the Auto-I / Auto-D markers.
            MakeGreyAndAutoCell(t)
        Next
    End Sub

    ''' <summary>
    ''' Saves every row into frmMain.TransmitPriodJ1939_closedWin_Value for the next Load. Fields
    ''' are parsed in the current formats; an empty or invalid one is saved as -1. Below PF 240 the
    ''' PGN is saved without its low byte, as frmTransmitOnceJ1939 does.
    ''' </summary>
    Private Sub frmTransmitPeriodJ1939_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim value As UInt32
        For k As Integer = 0 To 7
            Dim stored(7) As Int16
            For b As Integer = 0 To 7
                stored(b) = If(TryNumber(txtData(k, b).Text, DataUseHex, &HFF, value), CShort(value), -1S)
            Next
            With frmMain.TransmitPriodJ1939_closedWin_Value(k)
                If Not TryNumber(txtPGN(k).Text, IDUseHex, &H3FFFF, value) Then
                    .PGN = -1
                ElseIf PDU1(value) Then
                    .PGN = value And &H3FF00UI
                Else
                    .PGN = value
                End If
                .PS = If(TryNumber(txtPS(k).Text, IDUseHex, &HFF, value), CShort(value), -1S)
                .SA = If(TryNumber(txtSA(k).Text, IDUseHex, &HFF, value), CShort(value), -1S)
                .Res = BitValue(txtRes(k))
                .Page = BitValue(txtPage(k))
                .D1 = stored(0)
                .D2 = stored(1)
                .D3 = stored(2)
                .D4 = stored(3)
                .D5 = stored(4)
                .D6 = stored(5)
                .D7 = stored(6)
                .D8 = stored(7)
                .Pri_index = cmbPri(k).SelectedIndex
                .dlc_index = cmbDLC(k).SelectedIndex
                .mode_index = cmbMode(k).SelectedIndex
                .startPos_index = cmbStartPos(k).SelectedIndex
                .ByteQty_index = cmbByteQTY(k).SelectedIndex
                .Periods = txtPeriod(k).Text
                .Sync = chkSync(k).Checked
            End With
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
    Public Sub setSendButtonState(ByVal RunningParameter As Boolean)
        For line As Integer = 0 To 7
            btnCMD(line).Enabled = RunningParameter
            For Each setting As Control In SettingCells(line).Concat(New Control() {txtPeriod(line), chkSync(line)})
                setting.Enabled = Not RunningParameter
            Next
        Next
        RUNing = RunningParameter
    End Sub

End Class
