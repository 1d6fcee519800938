Partial Public Class frmTransmitPeriodJ1939
    Inherits System.Windows.Forms.Form

#Region "Transmit Period"

    ''' <summary>A row is in use when its PGN box is not empty.</summary>
    Private Function RowInUse(ByVal row As Integer) As Boolean
        Return Trim(txtPGN(row).Text) <> ""
    End Function

    ''' <summary>The period must be 5 to 65535 ms; otherwise the box turns yellow and a message shows.</summary>
    Private Function PeriodValid(ByVal row As Integer) As Boolean
        Dim period As UInt32
        If Mark(txtPeriod(row), TryNumber(txtPeriod(row).Text, False, 65535, period) AndAlso period >= 5) Then Return True
        MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
        Return False
    End Function

    ''' <summary>
    ''' The value of a Manual row: its bytes from the start position on, the first least
    ''' significant. Example: start 2 with 2 bytes, D2 = &H34 and D3 = &H12, gives &H1234.
    ''' </summary>
    Private Function RowValue(ByVal row As Integer) As UInt64
        Dim value As UInt64 = 0
        Dim first As Integer = cmbStartPos(row).SelectedIndex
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
                If Not verifyRowHEXDecimal(IDUseHex, DataUseHex, i) Then
                    MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in PGN PF FS SA Res Page and Data Input")
                    Return False
                End If
                If Not PeriodValid(i) Then Return False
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
            WDValue(n) = If(cmbMode(i).SelectedIndex = 2, RowValue(i), 0UL)
            Periods(n) = ToNumber(txtPeriod(i).Text, False)
        Next

        For n As Integer = 0 To used.Count - 2
            For m As Integer = n + 1 To used.Count - 1
                If (ID(n) And Not &H20000000UI) = (ID(m) And Not &H20000000UI) Then
                    Mark(txtPGN(used(n)), False)
                    Mark(txtPGN(used(m)), False)
                    MsgBox("CAN ID must be different!, Plaese check CAN ID in yellow color", MsgBoxStyle.Critical, "CAN ID Input error")
                    TXwatchDogQTY = 0
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' The Update button of a Manual row: after the row and period checks it raises
    ''' SentTxWatchdogValue with the row's position among the rows in use (its watchdog number)
    ''' and its value.
    ''' </summary>
    Private Sub Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim j As Integer = CInt(sender.name)
        If Not verifyRowHEXDecimal(IDUseHex, DataUseHex, j) Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in PGN PF FS SA Res Page and Data Input")
            Exit Sub
        End If
        If Not PeriodValid(j) Then Exit Sub
        RaiseEvent SentTxWatchdogValue(Enumerable.Range(0, j).Count(Function(t) RowInUse(t)), RowValue(j))
    End Sub

#End Region

End Class
