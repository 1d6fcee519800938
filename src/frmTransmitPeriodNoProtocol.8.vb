' Handles the Send button of one row in a transmit table. It checks the row's CAN ID and data
' inputs and its period box, then builds a number from a span of the row's eight data byte boxes.
' It raises SentTxWatchdogValue with that number and the row's position among rows that have a
' usable CAN ID. The row is chosen from the clicked control's Name, which must read as an integer
' row index. Start position and byte count come from the row's cmbStartPos and cmbByteQTY combo
' boxes. Byte boxes are combined little-endian, so the box at the start position is the least
' significant byte, and Option Strict Off is what lets sender.name be read late-bound and turned
' into an Integer.
Option Strict Off
Option Explicit On
Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form
#Region "Transmit Period"

    ''' <summary>
    ''' Each failed check shows a message box and returns before any event is raised. Otherwise the
    ''' event is raised at most once per click, and only for start and width combinations that the
    ''' Select Case lists. Those are the spans that stay within boxes 1 to 8, plus start 8, which
    ''' always reads one byte. The row's other controls are reached through per-row control arrays
    ''' indexed by j.
    ''' </summary>
    Private Sub Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' One-based start position taken from cmbStartPos, which picks the Case that runs.
        Dim i As Byte
        ' Counts rows 0 to j that have a usable CAN ID; after the final decrement it becomes row
        ' j's zero-based index among those rows.
        Dim cnt As Integer = 0
        ' Row index of the clicked button, used to index txtPeriod, txtData1 to txtData8,
        ' cmbStartPos, cmbByteQTY and txtCANID alike.
        Dim j As Integer
        ' Holds the parsed period so that the 5 to 65535 range can be checked.
        Dim CurrentPeriod As UInt16

        ' With Option Strict Off this reads Name late-bound and converts it to Integer, so a
        ' button named "3" selects row 3; a non-numeric name throws InvalidCastException here.
        j = sender.name

        ' The hex flags for ID and data are passed with the row index. A False result stops the
        ' send before the period is looked at, so period errors are only reported once the row
        ' data passes.
        If verifyRowHEXDecimal(IDUseHex, DataUseHex, j) = False Then
            MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in Data or CAN ID Input")
            Exit Sub
        End If

        Try
            ' Convert.ToUInt16 throws on empty or non-numeric text and on values outside 0 to
            ' 65535, which enforces the upper end of the stated range; "70000" or "-1" overflows
            ' and lands in the Catch.
            CurrentPeriod = Convert.ToUInt16(txtPeriod(j).Text)
        Catch ex As Exception
            ' The box stays yellow until a later click parses a period that passes both checks.
            txtPeriod(j).BackColor = Color.Yellow
            MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
            Exit Sub
        End Try

        ' Enforces the lower end of the range: "4" parses fine but is rejected here, while "5"
        ' passes.
        If CurrentPeriod < 5 Then
            txtPeriod(j).BackColor = Color.Yellow
            MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
            Exit Sub
        Else
            ' Clears a yellow mark left by an earlier failed attempt, so the colour reflects the
            ' latest check.
            txtPeriod(j).BackColor = System.Drawing.SystemColors.Window
        End If


        ' Combo index 0 means byte 1. With nothing selected SelectedIndex is -1, i becomes 0, no
        ' Case matches and nothing is sent.
        i = cmbStartPos(j).SelectedIndex + 1
        ' Combo index 0, 1, 2 and 3 become widths 1, 2, 4 and 8 through this line and the two
        ' below.
        Dim NoOfData As Byte = cmbByteQTY(j).SelectedIndex + 1
        ' The 4-to-8 test must come before the 3-to-4 test, or a 3 would become 4 and then 8. With
        ' no byte count selected the width stays 0, which Case 1 treats as 8.
        If NoOfData = 4 Then NoOfData = 8
        If NoOfData = 3 Then NoOfData = 4
        ' Built most significant byte first by repeated multiply-by-256, so eight bytes fill the
        ' 64 bits exactly. In hex mode each box is parsed in base 16, otherwise as decimal 0 to
        ' 255.
        Dim Send_value As ULong
        ' Each Case reads boxes upward from the start position, with the start box as the low
        ' byte. Combinations whose span would pass box 8 have no branch and raise nothing.
        Select Case i
            Case 1
                If NoOfData = 1 Then
                    If DataUseHex Then
                        ' A width of 1 at start 1 sends box 1 unchanged; hex "0A" and decimal "10"
                        ' both give 10.
                        Send_value = Convert.ToByte(Trim(txtData1(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData1(j).Text))
                    End If
                    ' Counts rows 0 to j, row j included, whose trimmed CAN ID is non-empty and is
                    ' not an x or X placeholder; the same loop is repeated in every branch.
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    ' Turns the count into a zero-based index. With rows 0 to 3 holding "", "100",
                    ' "x" and "200" and j = 3, the count is 2 and cnt is 1, so row 3 is the second
                    ' usable row.
                    cnt -= 1
                    ' Listeners receive the row's index among usable rows and the assembled value;
                    ' this event is the click's only output.
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData2(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData2(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 4 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                Else
                    ' Hex FF in box 8 with 00 elsewhere gives 0xFF00000000000000, the largest
                    ' shift needed, which still fits in ULong.
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData1(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 2 handles widths 1, 2 and 4, reaching box 5 at most. Width 8 would need box 9,
            ' so it falls through with no event.
            Case 2
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData2(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData2(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    ' This follows the same little-endian rule shifted by one box: box 3 is high
                    ' and box 2 is low.
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData3(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData3(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 4 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData2(j).Text))

                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 3 handles widths 1, 2 and 4, reaching box 6 at most; width 8 raises nothing.
            Case 3
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData3(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData3(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 4 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData3(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 4 handles widths 1, 2 and 4, reaching box 7 at most; width 8 raises nothing.
            Case 4
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData4(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 4 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData4(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 5 handles widths 1, 2 and 4. Width 4 uses boxes 5 to 8, the last four-byte
            ' span that fits, and width 8 raises nothing.
            Case 5
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData5(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 4 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData5(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 6 handles only widths 1 and 2. Width 4 would need boxes 6 to 9, so it raises
            ' nothing.
            Case 6
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData6(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData6(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 7 handles width 1 and width 2, which uses boxes 7 and 8; wider spans raise
            ' nothing.
            Case 7
                If NoOfData = 1 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData7(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                ElseIf NoOfData = 2 Then
                    If DataUseHex Then
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text), 16)
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text), 16)
                    Else
                        Send_value = Convert.ToByte(Trim(txtData8(j).Text))
                        Send_value = Send_value * 256 + Convert.ToByte(Trim(txtData7(j).Text))
                    End If
                    For t = 0 To j
                        If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                            cnt += 1
                        End If
                    Next
                    cnt -= 1
                    RaiseEvent SentTxWatchdogValue(cnt, Send_value)
                End If
            ' Start 8 has no width check: box 8 alone is read and sent whatever width is selected.
            Case 8
                If DataUseHex Then
                    Send_value = Convert.ToByte(Trim(txtData8(j).Text), 16)
                Else
                    Send_value = Convert.ToByte(Trim(txtData8(j).Text))
                End If
                For t = 0 To j
                    If Trim(txtCANID(t).Text) <> "" AndAlso Trim(txtCANID(t).Text) <> "x" AndAlso Trim(txtCANID(t).Text) <> "X" Then
                        cnt += 1
                    End If
                Next
                cnt -= 1
                RaiseEvent SentTxWatchdogValue(cnt, Send_value)
        End Select

    End Sub

#End Region

End Class
