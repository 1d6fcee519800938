Partial Public Class frmTransmitPeriodJ1939
    Inherits frmTransmitPeriodProtocol

#Region "J1939 identifier"

    ''' <summary>
    ''' Below &HF000 in the low 16 bits (PF under 240) the PS byte is a destination address and not
    ''' part of the PGN, so such a PGN must end in &H00: &HEA00 passes, &HEA21 does not.
    ''' </summary>
    Private Function PDU1(ByVal PGN As UInt32) As Boolean
        Return (PGN And &HFFFFUI) < &HF000UI
    End Function

    ''' <summary>Res and Page take only the texts "0" and "1"; anything else gives -1.</summary>
    Private Function BitValue(ByVal box As TextBox) As SByte
        Select Case Trim(box.Text)
            Case "0"
                Return 0
            Case "1"
                Return 1
        End Select
        Return -1
    End Function

    ''' <summary>The Leave handlers' check: a failing box turns yellow and the message is shown.</summary>
    Private Function Complain(ByVal box As Control, ByVal ok As Boolean, ByVal message As String, ByVal title As String) As Boolean
        If Not Mark(box, ok) Then MsgBox(message, MsgBoxStyle.Critical, title)
        Return ok
    End Function

    ''' <summary>
    ''' A valid PGN fills PF (bits 8 to 15), Res (bit 17), Page (bit 16) and, from PF 240 on, PS
    ''' (the low byte). Example: &H1FEF1 gives PF &HFE, PS &HF1, Res 0 and Page 1.
    ''' </summary>
    Private Sub txtPGN_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim index As Integer = CInt(sender.name)
        Dim PGN As UInt32
        If Trim(txtPGN(index).Text) = "" Then Exit Sub
        If Not Complain(txtPGN(index), TryNumber(txtPGN(index).Text, IDUseHex, UInt32.MaxValue, PGN), "PGN must be hex or decimal number", "PGN input Error") Then Exit Sub
        If Not Complain(txtPGN(index), PGN <= &H3FFFFUI, "PGN cannot be greater than 262143 (0x3FFFF)", "PGN input Error") Then Exit Sub
        If Not Complain(txtPGN(index), Not (PDU1(PGN) AndAlso (PGN And &HFFUI) <> 0), "PGN % 256 must be 0 if 0xFFFF Bit-And PGN <61440", "PGN input Error") Then Exit Sub
        txtPF(index).Text = ShowNumber((PGN >> 8) And &HFFUI, IDUseHex, "X2")
        If Not PDU1(PGN) Then txtPS(index).Text = ShowNumber(PGN And &HFFUI, IDUseHex, "X2")
        txtRes(index).Text = (PGN >> 17) And 1UI
        txtPage(index).Text = (PGN >> 16) And 1UI
    End Sub

    ''' <summary>
    ''' A valid PF replaces bits 8 to 15 of the PGN; a valid PS replaces its low byte from PF 240
    ''' on. Both are ignored while the PGN is empty. An unparsable PGN counts as 0.
    ''' </summary>
    Private Sub txtPFPS_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim index As Integer = CInt(sender.name)
        Dim name As String = If(sender Is txtPF(index), "PF", "PS")
        Dim value, PGN As UInt32
        If Trim(txtPGN(index).Text) = "" Then Exit Sub
        If Not Complain(sender, TryNumber(sender.Text, IDUseHex, UInt32.MaxValue, value), name & " must be hex or decimal number", name & " input Error") Then Exit Sub
        If Not Complain(sender, value <= 255, name & " must be 0 to 255", name & " input Error") Then Exit Sub
        TryNumber(txtPGN(index).Text, IDUseHex, UInt32.MaxValue, PGN)
        If name = "PF" Then
            PGN = (PGN And &H300FFUI) + (value << 8)
        ElseIf Not PDU1(PGN) Then
            PGN = (PGN And &H3FF00UI) + value
        End If
        txtPGN(index).Text = ShowNumber(PGN, IDUseHex, "X")
    End Sub

    ''' <summary>
    ''' A valid Res (0 or 1, always decimal) sets bit 17 of the PGN, a valid Page bit 16. An empty or
    ''' unparsable PGN counts as 0, so Res 1 then gives &H20000.
    ''' </summary>
    Private Sub txtResPage_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim index As Integer = CInt(sender.name)
        Dim name As String = If(sender Is txtRes(index), "Res", "Page")
        Dim bit As Integer = If(name = "Res", 17, 16)
        Dim value, PGN As UInt32
        If Trim(sender.Text) = "" Then Exit Sub
        If Not Complain(sender, TryNumber(sender.Text, False, 1, value), name & " must be 0 or 1", name & " input Error") Then Exit Sub
        TryNumber(txtPGN(index).Text, IDUseHex, UInt32.MaxValue, PGN)
        PGN = (PGN And &H3FFFFUI And Not (1UI << bit)) + (value << bit)
        txtPGN(index).Text = ShowNumber(PGN, IDUseHex, "X")
    End Sub

    ''' <summary>
    ''' Checks a row's identifier: PGN (at most &H3FFFF, PDU1 rule), Res and Page, PF, PS and SA (0
    ''' to 255). Each field is coloured yellow or back to the window colour; the result is True
    ''' only when none failed.
    ''' </summary>
    Protected Overrides Function IdentifierValid(ByVal row As Integer) As Boolean
        Dim value As UInt32
        Dim valid As Boolean = Mark(txtPGN(row), TryNumber(txtPGN(row).Text, IDUseHex, &H3FFFFUI, value) AndAlso Not (PDU1(value) AndAlso (value And &HFFUI) <> 0))
        valid = Mark(txtRes(row), BitValue(txtRes(row)) >= 0) And valid
        valid = Mark(txtPage(row), BitValue(txtPage(row)) >= 0) And valid
        For Each box As TextBox In {txtPF(row), txtPS(row), txtSA(row)}
            valid = Mark(box, TryNumber(box.Text, IDUseHex, &HFFUI, value)) And valid
        Next
        Return valid
    End Function

    ''' <summary>
    ''' The row's 29-bit identifier with the &H40000000 extended-frame flag, built as
    ''' frmTransmitOnceJ1939's Send builds it: PGN, plus PS as destination address below PF 240,
    ''' the Page and Res bits, priority from bit 18, all shifted up a byte for SA. Example: PGN
    ''' &HFEF1, priority 6, SA 5 give &H58FEF105. The row must have passed CheckRow.
    ''' </summary>
    Protected Overrides Function RowID(ByVal row As Integer) As UInt32
        Dim ID As UInt32 = ToNumber(txtPGN(row).Text, IDUseHex)
        If PDU1(ID) Then ID += ToNumber(txtPS(row).Text, IDUseHex)
        If BitValue(txtPage(row)) = 1 Then ID = ID Or &H10000UI
        If BitValue(txtRes(row)) = 1 Then ID = ID Or &H20000UI
        ID += CUInt(cmbPri(row).SelectedIndex) << 18
        Return (ID << 8) + ToNumber(txtSA(row).Text, IDUseHex) + &H40000000UI
    End Function

    ''' <summary>
    ''' Rewrites PGN, PF, PS and SA, and the data bytes, when their format changes. A box that does
    ''' not parse keeps its text and turns yellow, and one message tells of all of them.
    ''' </summary>
    Public Sub setHEXDecimal(ByVal CANIDUseHexParameter As Boolean, ByVal DataUseHexParameter As Boolean)
        Dim invalidData As Boolean = False
        For row As Integer = 0 To 7
            If IDUseHex <> CANIDUseHexParameter Then
                invalidData = Not Reformat(txtPGN(row), CANIDUseHexParameter, &H3FFFFUI, "X") Or invalidData
                For Each box As TextBox In {txtPF(row), txtPS(row), txtSA(row)}
                    invalidData = Not Reformat(box, CANIDUseHexParameter, &HFFUI, "X2") Or invalidData
                Next
            End If
            If DataUseHex <> DataUseHexParameter Then
                For k As Integer = 0 To 7
                    invalidData = Not Reformat(txtData(row, k), DataUseHexParameter, &HFFUI, "X2") Or invalidData
                Next
            End If
        Next
        If invalidData Then
            MsgBox("some data format or values (in yellow color) are invalid", MsgBoxStyle.Critical, "Error in Data or PGN PF PS SA Page Res Input")
        End If
        IDUseHex = CANIDUseHexParameter
        DataUseHex = DataUseHexParameter
    End Sub

#End Region

End Class
