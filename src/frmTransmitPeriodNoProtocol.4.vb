' Keeps the eight rows of a periodic-transmit form consistent and turns them into parallel
' configuration arrays. Each row's controls sit in arrays indexed 0 to 7, and the change handlers
' find their row by converting the sender's Name to that index, so every control wired to them
' must be named with its row number. Choosing a row's DLC shows exactly that many data boxes and
' rebuilds its start-position list, which later bounds the data bytes getConfig reads. getConfig
' validates every active row before packing any of them, then checks for duplicate IDs. A False
' result comes with TXwatchDogQTY untouched after a validation failure and zero after a duplicate
' ID.
Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reacts to a row's DLC choice, where SelectedIndex k means k+1 data bytes: data boxes 1 to
    ''' k+1 are shown and the rest hidden. The row's start-position list is rebuilt as 1 to k+1, so
    ''' a start position can never lie past the last shown byte.
    ''' </summary>
    Private Sub cmbDLC_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim Row As Integer
        Dim StartPos As Integer

        ' The sender's Name must be the row number as digits; it is converted to Integer
        ' late-bound, so any other name raises a cast error here.
        Row = sender.name
        ' Captured before the list is cleared below, because Items.Clear drops the selection; this
        ' saved index, clamped, is what gets restored afterwards.
        StartPos = cmbStartPos(Row).SelectedIndex

        Select Case sender.SelectedIndex
            Case 0
                ' One byte leaves only start position 1, so the list shrinks to that single item
                ' and it is selected whatever the earlier choice was.
                If cmbStartPos(Row).SelectedIndex > 0 Then
                    cmbStartPos(Row).SelectedIndex = 0
                End If
                txtData1(Row).Visible = True
                txtData2(Row).Visible = False
                txtData3(Row).Visible = False
                txtData4(Row).Visible = False
                txtData5(Row).Visible = False
                txtData6(Row).Visible = False
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False
                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).SelectedIndex = 0
            Case 1
                ' This clamp acts on the old item list before it is cleared; the value actually
                ' restored is the saved StartPos, clamped further down.
                If cmbStartPos(Row).SelectedIndex > 1 Then
                    cmbStartPos(Row).SelectedIndex = 1
                End If
                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = False
                txtData4(Row).Visible = False
                txtData5(Row).Visible = False
                txtData6(Row).Visible = False
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)

                ' Clamping keeps the restored index inside the new two-item list: a row that
                ' started at position 5 (index 4) now starts at position 2 (index 1). A saved
                ' StartPos of -1, from a list with nothing selected, passes through and leaves the
                ' new list unselected.
                If StartPos > 1 Then
                    StartPos = 1
                End If
                cmbStartPos(Row).SelectedIndex = StartPos

            Case 2
                If cmbStartPos(Row).SelectedIndex > 2 Then
                    cmbStartPos(Row).SelectedIndex = 2
                End If

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = False
                txtData5(Row).Visible = False
                txtData6(Row).Visible = False
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)

                If StartPos > 2 Then
                    StartPos = 2
                End If
                cmbStartPos(Row).SelectedIndex = StartPos

            Case 3
                If cmbStartPos(Row).SelectedIndex > 3 Then
                    cmbStartPos(Row).SelectedIndex = 3
                End If

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = True
                txtData5(Row).Visible = False
                txtData6(Row).Visible = False
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)
                cmbStartPos(Row).Items.Add(4)

                If StartPos > 3 Then
                    StartPos = 3
                End If
                cmbStartPos(Row).SelectedIndex = StartPos
            Case 4
                If cmbStartPos(Row).SelectedIndex > 4 Then
                    cmbStartPos(Row).SelectedIndex = 4
                End If

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = True
                txtData5(Row).Visible = True
                txtData6(Row).Visible = False
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)
                cmbStartPos(Row).Items.Add(4)
                cmbStartPos(Row).Items.Add(5)

                If StartPos > 4 Then
                    StartPos = 4
                End If
                cmbStartPos(Row).SelectedIndex = StartPos
            Case 5
                If cmbStartPos(Row).SelectedIndex > 5 Then
                    cmbStartPos(Row).SelectedIndex = 5
                End If

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = True
                txtData5(Row).Visible = True
                txtData6(Row).Visible = True
                txtData7(Row).Visible = False
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)
                cmbStartPos(Row).Items.Add(4)
                cmbStartPos(Row).Items.Add(5)
                cmbStartPos(Row).Items.Add(6)

                If StartPos > 5 Then
                    StartPos = 5
                End If
                cmbStartPos(Row).SelectedIndex = StartPos
            Case 6
                If cmbStartPos(Row).SelectedIndex > 6 Then
                    cmbStartPos(Row).SelectedIndex = 6
                End If

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = True
                txtData5(Row).Visible = True
                txtData6(Row).Visible = True
                txtData7(Row).Visible = True
                txtData8(Row).Visible = False

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)
                cmbStartPos(Row).Items.Add(4)
                cmbStartPos(Row).Items.Add(5)
                cmbStartPos(Row).Items.Add(6)
                cmbStartPos(Row).Items.Add(7)

                If StartPos > 6 Then
                    StartPos = 6
                End If
                cmbStartPos(Row).SelectedIndex = StartPos
            ' With eight bytes every data box is shown and all eight start positions exist, so any
            ' saved index from a list of at most eight items fits without clamping.
            Case 7

                txtData1(Row).Visible = True
                txtData2(Row).Visible = True
                txtData3(Row).Visible = True
                txtData4(Row).Visible = True
                txtData5(Row).Visible = True
                txtData6(Row).Visible = True
                txtData7(Row).Visible = True
                txtData8(Row).Visible = True

                cmbStartPos(Row).Items.Clear()
                cmbStartPos(Row).Items.Add(1)
                cmbStartPos(Row).Items.Add(2)
                cmbStartPos(Row).Items.Add(3)
                cmbStartPos(Row).Items.Add(4)
                cmbStartPos(Row).Items.Add(5)
                cmbStartPos(Row).Items.Add(6)
                cmbStartPos(Row).Items.Add(7)
                cmbStartPos(Row).Items.Add(8)
                cmbStartPos(Row).SelectedIndex = StartPos

        End Select

    End Sub

    ''' <summary>
    ''' Forwards the row number held in the sender's Name to MakeGreyAndAutoCell whenever a row's
    ''' mode selection changes.
    ''' </summary>
    Private Sub Mode_SelectedIndexChanged(sender As Object, e As EventArgs)
        MakeGreyAndAutoCell(sender.name)

    End Sub

    ''' <summary>
    ''' Validates all eight rows, then compacts the active ones into the ByRef arrays so that
    ''' element n of ID, DLC, Mode, StartNo, ByteQTY, WDValue and Periods all describe the same row,
    ''' with TXwatchDogQTY as their common length. Returns True on success, including when no row is
    ''' active, in which case the count is 0 and the arrays are left as the caller passed them.
    ''' </summary>
    Public Function getConfig(ByRef TXwatchDogQTY As Byte, ByRef ID() As UInt32, ByRef DLC() As Byte, ByRef Mode() As Byte,
                              ByRef StartNo() As Byte,
                              ByRef ByteQTY() As Byte,
                              ByRef WDValue() As UInt64, ByRef Periods() As UInt16) As Boolean

        Dim i, j As Integer

        Dim str As String
        Dim str1 As String

        Dim tempID As UInt32
        Dim usPeriod As UInt16
        ' Maps each packed index back to its form row so the duplicate check can colour the right
        ' ID boxes.
        Dim RowOf(7) As Integer


        ' First pass only validates; nothing is written to the output arrays until every active
        ' row has passed, so a failing row never leaves a half-filled result.
        For i = 0 To 7

            ' A row is active when its trimmed ID text is neither empty nor a bare x or X; the
            ' same test recurs in the second pass and the two must stay identical.
            If Trim(txtCANID(i).Text) <> "" And Trim(txtCANID(i).Text) <> "x" And Trim(txtCANID(i).Text) <> "X" Then

                If verifyRowHEXDecimal(IDUseHex, DataUseHex, i) = False Then
                    MsgBox("some data format or values (in yellow color) are invalid, Or some data are empty", MsgBoxStyle.Critical, "Error in CAN ID and Data Input")
                    Return False
                End If

                'Check Transmite cycle
                Try
                    ' Convert.ToUInt16 throws for empty, non-numeric or out-of-range text such as
                    ' 70000, and each of these is reported as an invalid period.
                    usPeriod = Convert.ToUInt16(txtPeriod(i).Text)
                Catch ex As Exception
                    txtPeriod(i).BackColor = Color.Yellow
                    MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
                    Return False
                End Try

                ' Only the lower bound needs a check, since UInt16 already caps the value at
                ' 65535; a valid entry also clears any yellow left by an earlier failed attempt.
                If usPeriod < 5 Then
                    txtPeriod(i).BackColor = Color.Yellow
                    MsgBox("Periods value (in yellow color) are invalid, it must be 5 to 65535", MsgBoxStyle.Critical, "Error in periods Data Input")
                    Return False
                Else
                    txtPeriod(i).BackColor = System.Drawing.SystemColors.Window
                End If
            End If
        Next

        ' Reset here rather than at entry, so a validation failure above returns with the caller's
        ' count untouched.
        TXwatchDogQTY = 0

        For i = 0 To 7

            If Trim(txtCANID(i).Text) <> "" And Trim(txtCANID(i).Text) <> "x" And Trim(txtCANID(i).Text) <> "X" Then
                TXwatchDogQTY = TXwatchDogQTY + 1
                RowOf(TXwatchDogQTY - 1) = i

                ' Each active row grows every output array by one with ReDim Preserve, which keeps
                ' earlier entries and zero-fills the new slot.
                ReDim Preserve ID(TXwatchDogQTY - 1)
                str = Trim(txtCANID(i).Text)

                ' A trailing x or X marks the ID: the suffix is stripped, the rest is parsed in
                ' hex or decimal per IDUseHex, and &H40000000 (bit 30) is added. For example, hex
                ' text 1ABx gives &H400001AB, while 1AB gives &H1AB.
                If str(str.Length - 1) = "x"c Or str(str.Length - 1) = "X"c Then
                    str1 = str.Substring(0, str.Length - 1)
                    If IDUseHex Then
                        tempID = Convert.ToUInt32(str1, 16)
                    Else
                        tempID = Convert.ToUInt32(str1)
                    End If

                    ID(TXwatchDogQTY - 1) = tempID + &H40000000UI
                Else
                    If IDUseHex Then
                        tempID = Convert.ToUInt32(str, 16)
                    Else
                        tempID = Convert.ToUInt32(str)
                    End If

                    ID(TXwatchDogQTY - 1) = tempID
                End If

                ' The sync checkbox adds &H20000000 (bit 29) on top, so hex 1ABx with sync checked
                ' becomes &H600001AB.
                If chkSync(i).Checked = True Then
                    ID(TXwatchDogQTY - 1) = ID(TXwatchDogQTY - 1) + &H20000000UI
                End If

                ReDim Preserve DLC(TXwatchDogQTY - 1)
                ' DLC index 0 to 7 is stored as the byte count 1 to 8.
                DLC(TXwatchDogQTY - 1) = cmbDLC(i).SelectedIndex + 1

                ReDim Preserve Mode(TXwatchDogQTY - 1)
                ' List order differs from the stored codes: index 0 stores 1, index 1 stores 2 and
                ' index 2 stores 0. Any other index leaves the zero from the ReDim.
                Select Case cmbMode(i).SelectedIndex
                    Case 0 'DO Nothing
                        Mode(TXwatchDogQTY - 1) = &H1
                    Case 1 ' Start Transmission
                        Mode(TXwatchDogQTY - 1) = &H2
                    Case 2 'Reset OutPut
                        Mode(TXwatchDogQTY - 1) = &H0
                End Select

                ReDim Preserve StartNo(TXwatchDogQTY - 1)
                ' Stored 1-based, so start position index 0 means the first data byte.
                StartNo(TXwatchDogQTY - 1) = cmbStartPos(i).SelectedIndex + 1

                ReDim Preserve ByteQTY(TXwatchDogQTY - 1)
                ' Byte-count indices 0 to 3 map to 1, 2, 4 and 8 bytes. The 4-to-8 test must run
                ' before the 3-to-4 test, or a 3 just turned into 4 would then also become 8.
                ByteQTY(TXwatchDogQTY - 1) = cmbByteQTY(i).SelectedIndex + 1
                If ByteQTY(TXwatchDogQTY - 1) = 4 Then
                    ByteQTY(TXwatchDogQTY - 1) = 8
                End If
                If ByteQTY(TXwatchDogQTY - 1) = 3 Then
                    ByteQTY(TXwatchDogQTY - 1) = 4
                End If


                ReDim Preserve WDValue(TXwatchDogQTY - 1)
                ' Only mode index 2, stored as code 0, carries a value; every other mode stores 0.
                If cmbMode(i).SelectedIndex <> 2 Then
                    WDValue(TXwatchDogQTY - 1) = 0
                Else
                    WDValue(TXwatchDogQTY - 1) = 0

                    ' Bytes are read from the highest position down to the start position, each
                    ' shifted in from the right, so the start byte ends least significant.
                    ' Example: start index 1, ByteQTY 2, data2 = 34 and data3 = 12 in hex give j =
                    ' 2 then 1 and the value &H1234. Positions past 7, as with start index 6 and 4
                    ' bytes, match no Case and add nothing.
                    For j = ByteQTY(TXwatchDogQTY - 1) - 1 + cmbStartPos(i).SelectedIndex To cmbStartPos(i).SelectedIndex Step -1
                        Select Case j
                            Case 0
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData1(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData1(i).Text))
                                End If

                            Case 1
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData2(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData2(i).Text))
                                End If
                            Case 2
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData3(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData3(i).Text))
                                End If
                            Case 3
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData4(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData4(i).Text))
                                End If
                            Case 4
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData5(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData5(i).Text))
                                End If
                            Case 5
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData6(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData6(i).Text))
                                End If
                            Case 6
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData7(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData7(i).Text))
                                End If

                            Case 7
                                If DataUseHex Then
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData8(i).Text), 16)
                                Else
                                    WDValue(TXwatchDogQTY - 1) = (WDValue(TXwatchDogQTY - 1) << 8) + Convert.ToByte(Trim(txtData8(i).Text))
                                End If
                        End Select
                    Next
                End If

                ReDim Preserve Periods(TXwatchDogQTY - 1)
                ' Parsed again from the text the first pass already checked, so the value lies
                ' within 5 to 65535 here.
                Periods(TXwatchDogQTY - 1) = Convert.ToUInt16(txtPeriod(i).Text)

            End If

        Next

        ' Compares the packed IDs pairwise after masking with &HFFFFFFFFDFFFFFFF, which clears
        ' only the sync bit 29. So &H100 and &H20000100 count as duplicates, whereas &H100 and
        ' &H40000100 differ through bit 30 and pass.
        If TXwatchDogQTY > 1 Then
            For i = 0 To TXwatchDogQTY - 2
                For j = i + 1 To TXwatchDogQTY - 1
                    If ((ID(i) And &HFFFFFFFFDFFFFFFFUL) = (ID(j) And &HFFFFFFFFDFFFFFFFUL)) Then
                        txtCANID(RowOf(i)).BackColor = Color.Yellow
                        txtCANID(RowOf(j)).BackColor = Color.Yellow
                        MsgBox("CAN ID must be different!, Plaese check CAN ID in yellow color", MsgBoxStyle.Critical, "CAN ID Input error")
                        ' On a duplicate the count is zeroed while the arrays keep their packed
                        ' rows, so the count and the array lengths then disagree.
                        TXwatchDogQTY = 0
                        Return False
                    End If
                Next
            Next
        End If

        Return True
    End Function

    Private Sub txtID_TextChanged(sender As Object, e As EventArgs)

    End Sub
End Class
