''' <summary>
''' Eight J1939 rows handed to the adapter's tx watchdogs at Start (see getConfig). The identifier
''' part (PGN, Priority, Res, Page, PF, PS, SA) behaves as in frmTransmitOnceJ1939, the periodic
''' part (frmTransmitPeriodProtocol) as in frmTransmitPeriodNoProtocol. Between openings the rows
''' are kept in frmMain.TransmitPriodJ1939_closedWin_Value as plain numbers, with -1 for empty or
''' invalid.
''' </summary>
Partial Public Class frmTransmitPeriodJ1939
    Inherits frmTransmitPeriodProtocol

    Private txtPGN(7) As TextBox
    Private cmbPri(7) As ComboBox
    Private txtRes(7) As TextBox
    Private txtPage(7) As TextBox
    Private txtPF(7) As TextBox
    Private txtPS(7) As TextBox
    Private txtSA(7) As TextBox

    ''' <summary>
    ''' Makes the identifier cells and builds the rows. Columns: 0 PGN, 1 Priority, 2 Res, 3 Page,
    ''' 4 PF, 5 PS, 6 SA, 7 DLC, 8 Value Mode, 9 Start Position, 10 Byte QTY, 11 to 18 D1 to D8,
    ''' 19 Periods, 20 Sync, 21 Update button.
    ''' </summary>
    Public Sub New(ByVal IDusedHex As Boolean, ByVal DataUsedHex As Boolean)
        MyBase.New(IDusedHex, DataUsedHex, "Error in PGN PF FS SA Res Page and Data Input")

        ' This call is required by the designer.
        InitializeComponent()

        For i As Integer = 0 To 7
            txtPGN(i) = New TextBox With {.Name = i}
            cmbPri(i) = NewList(i, 0, 1, 2, 3, 4, 5, 6, 7)
            ' Default priority 5.
            cmbPri(i).SelectedIndex = 5
            txtRes(i) = New TextBox With {.Name = i}
            txtPage(i) = New TextBox With {.Name = i}
            txtPF(i) = New TextBox With {.Name = i}
            txtPS(i) = New TextBox With {.Name = i}
            txtSA(i) = New TextBox
            AddHandler txtPGN(i).Leave, AddressOf txtPGN_Leave
            AddHandler txtRes(i).Leave, AddressOf txtResPage_Leave
            AddHandler txtPage(i).Leave, AddressOf txtResPage_Leave
            AddHandler txtPF(i).Leave, AddressOf txtPFPS_Leave
            AddHandler txtPS(i).Leave, AddressOf txtPFPS_Leave
        Next
        Dim widths() As Single = {62, 50, 30, 34, 40, 40, 40, 38, 86, 80, 60, 0, 0, 0, 0, 0, 0, 0, 0, 76, 34, 64}
        BuildRows(widths, {"PGN", "Priority", "Res", "Page", "PF", "PS", "SA", "DLC", "Value Mode", "Start Position", "Byte QTY",
                           "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "Periods(ms)", "Sync", "Command"})
    End Sub

    Protected Overrides Function IdentifierCells(ByVal row As Integer) As Control()
        Return New Control() {txtPGN(row), cmbPri(row), txtRes(row), txtPage(row), txtPF(row), txtPS(row), txtSA(row)}
    End Function

    Protected Overrides Function StoredRows() As Array
        Return frmMain.TransmitPriodJ1939_closedWin_Value
    End Function

    ''' <summary>PF is shown from the PGN; PS and SA only when a PGN is stored.</summary>
    Protected Overrides Sub ShowIdentifier(ByVal row As Integer)
        With frmMain.TransmitPriodJ1939_closedWin_Value(row)
            If .PGN <> -1 Then
                txtPGN(row).Text = ShowNumber(.PGN, IDUseHex, "X")
                txtPF(row).Text = ShowNumber((.PGN >> 8) And &HFF, IDUseHex, "X2")
                txtPS(row).Text = If(.PS = -1, "", ShowNumber(.PS, IDUseHex, "X2"))
                txtSA(row).Text = If(.SA = -1, "", ShowNumber(.SA, IDUseHex, "X2"))
            End If
            txtRes(row).Text = If(.Res = -1, "", CStr(.Res))
            txtPage(row).Text = If(.Page = -1, "", CStr(.Page))
            cmbPri(row).SelectedIndex = .Pri_index
        End With
    End Sub

    ''' <summary>
    ''' An empty or invalid field is saved as -1. Below PF 240 the PGN is saved without its low
    ''' byte, as frmTransmitOnceJ1939 does.
    ''' </summary>
    Protected Overrides Sub SaveIdentifier(ByVal row As Integer)
        Dim value As UInt32
        With frmMain.TransmitPriodJ1939_closedWin_Value(row)
            If Not TryNumber(txtPGN(row).Text, IDUseHex, &H3FFFF, value) Then
                .PGN = -1
            ElseIf PDU1(value) Then
                .PGN = value And &H3FF00UI
            Else
                .PGN = value
            End If
            .PS = If(TryNumber(txtPS(row).Text, IDUseHex, &HFF, value), CShort(value), -1S)
            .SA = If(TryNumber(txtSA(row).Text, IDUseHex, &HFF, value), CShort(value), -1S)
            .Res = BitValue(txtRes(row))
            .Page = BitValue(txtPage(row))
            .Pri_index = cmbPri(row).SelectedIndex
        End With
    End Sub

End Class
