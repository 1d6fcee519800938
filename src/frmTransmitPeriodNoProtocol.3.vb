Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

    '################################################################################

    Private Sub StartPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' ByteQTY gets no value before the first Select, so it keeps the Integer default of 0 when
        ' the start index matches no case. The clamp chain below then matches none of its
        ' branches.
        Dim Index As Integer, MemoryByteQTY As Integer, ByteQTY As Integer

        ' The row number comes from the sender's Name, which is converted to Integer. So every
        ' start-position combo must be named with its row index in digits. Any other name fails
        ' here, before anything on the row has changed.
        Index = sender.name
        ' The previous width selection is read before Items.Clear below, because clearing the list
        ' resets SelectedIndex to -1. It can itself already be -1 when no width was ever chosen.
        MemoryByteQTY = cmbByteQTY(Index).SelectedIndex
        ' The DLC selection index is the frame length minus one. A width is offered only if start
        ' index + width <= DLC index + 1. Example: start index 2 with DLC index 5 (6 bytes) offers
        ' 1, 2 and 4, and the 4 bytes cover bytes 3 to 6. Width 1 is always offered, whatever the
        ' DLC. Widths are always added in the order 1, 2, 4, 8, so width list index 0 to 3 means
        ' 1, 2, 4, 8 bytes everywhere below. ByteQTY ends as the largest width offered.
        Select Case cmbStartPos(Index).SelectedIndex
            ' Start index 0 puts the value at the first data byte. The tests here use >= while the
            ' later cases use >, but both keep the same fit rule. Example: DLC index 3 (4 bytes)
            ' adds 1, 2 and 4 and fails the test for 8, so ByteQTY ends at 4.
            Case 0
                ' The list is cleared inside each case, not once before the Select. A start index
                ' outside 0 to 7, including -1, therefore leaves the old width list and its
                ' entries as they were.
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                ' With no DLC selected, its SelectedIndex is -1 and every threshold test in this
                ' case fails. The list then holds only width 1, and ByteQTY stays 1.
                If cmbDLC(Index).SelectedIndex >= 1 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                    If cmbDLC(Index).SelectedIndex >= 3 Then
                        cmbByteQTY(Index).Items.Add(4)
                        ByteQTY = 4
                        ' Eight bytes fit only from the first byte, and only when DLC index 7 (8
                        ' bytes) is selected.
                        If cmbDLC(Index).SelectedIndex >= 7 Then
                            ' Only this line produces a fourth width entry. When ByteQTY ends at
                            ' 8, every old width index is still in range and needs no clamping.
                            cmbByteQTY(Index).Items.Add(8)
                            ByteQTY = 8
                        End If
                    End If
                End If
            ' From the second byte, 2 bytes end at byte 3 and need DLC index 2 or more. Four bytes
            ' end at byte 5 and need DLC index 4 or more. Eight bytes never fit here, so the list
            ' holds at most three entries.
            Case 1
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                If cmbDLC(Index).SelectedIndex > 1 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                    If cmbDLC(Index).SelectedIndex > 3 Then
                        cmbByteQTY(Index).Items.Add(4)
                        ByteQTY = 4
                    End If
                End If
            ' From the third byte, 2 bytes need DLC index 3 and 4 bytes need DLC index 5. Example:
            ' DLC index 4 (5 bytes) gives 1 and 2 only, because 4 bytes from byte 3 would run to
            ' byte 6.
            Case 2
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                If cmbDLC(Index).SelectedIndex > 2 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                    If cmbDLC(Index).SelectedIndex > 4 Then
                        cmbByteQTY(Index).Items.Add(4)
                        ByteQTY = 4
                    End If
                End If
            ' From the fourth byte, 2 bytes need DLC index 4, and 4 bytes need DLC index 6, where
            ' they end at byte 7.
            Case 3
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                If cmbDLC(Index).SelectedIndex > 3 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                    If cmbDLC(Index).SelectedIndex > 5 Then
                        cmbByteQTY(Index).Items.Add(4)
                        ByteQTY = 4
                    End If
                End If
            ' From the fifth byte, 4 bytes fill bytes 5 to 8 exactly, so they need DLC index 7,
            ' the full eight-byte frame. Two bytes need DLC index 5 or more.
            Case 4
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                If cmbDLC(Index).SelectedIndex > 4 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                    If cmbDLC(Index).SelectedIndex > 6 Then
                        cmbByteQTY(Index).Items.Add(4)
                        ByteQTY = 4
                    End If
                End If
            ' From start index 5, a 4-byte value would end past byte 8, so at most 2 bytes are
            ' offered.
            Case 5
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                ' Two bytes from the sixth byte end at byte 7, so DLC index 6 or more is needed.
                ' Any shorter frame leaves width 1 alone.
                If cmbDLC(Index).SelectedIndex > 5 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                End If
            ' From the seventh byte, 2 bytes fill bytes 7 and 8, which needs DLC index 7. A DLC
            ' that ends at byte 7 or earlier leaves only width 1.
            Case 6
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
                If cmbDLC(Index).SelectedIndex > 6 Then
                    cmbByteQTY(Index).Items.Add(2)
                    ByteQTY = 2
                End If
            ' The last byte leaves room for a single byte only, so the width list holds one entry
            ' here.
            Case 7
                ' Unlike the other cases, no DLC test is made here at all. Even a full eight-byte
                ' frame gives only the one entry, and ByteQTY is 1.
                cmbByteQTY(Index).Items.Clear()
                cmbByteQTY(Index).Items.Add(1)
                ByteQTY = 1
        End Select
        ' The remembered width is clamped to the last entry of the rebuilt list, so the assignment
        ' below stays in range. Example: 4 bytes (index 2) was selected and the start moves to
        ' index 5 with an 8-byte DLC. Only 1 and 2 remain, so the selection drops to index 1 (2
        ' bytes).
        If ByteQTY = 1 Then
            ' A remembered -1 is left as it is, so a row with no width chosen stays unselected
            ' after the rebuild.
            If MemoryByteQTY >= 0 Then
                ' Any old index of 0 or more collapses to 0, the only entry. Example: 2 bytes
                ' (index 1) were selected and the start moves to index 7, so the width becomes
                ' index 0, 1 byte.
                MemoryByteQTY = 0
            End If
        ElseIf ByteQTY = 2 Then
            ' With two entries, an old index of 2 or 3 drops to 1, while 0, 1 and -1 pass through
            ' unchanged.
            If MemoryByteQTY >= 1 Then
                MemoryByteQTY = 1
            End If
        ElseIf ByteQTY = 4 Then
            ' With three entries, only an old index of 3 (8 bytes) needs clamping, and it becomes
            ' 2. When ByteQTY is 8 the list has four entries, so every old index from -1 to 3 is
            ' already valid, and the empty branch that follows leaves it alone.
            If MemoryByteQTY >= 2 Then
                MemoryByteQTY = 2
            End If
        ElseIf ByteQTY = 8 Then
        End If
        ' If no start position is selected, the list was not rebuilt and ByteQTY is still 0. In
        ' that case the old index is put back unchanged.
        cmbByteQTY(Index).SelectedIndex = MemoryByteQTY

        ' Markers left by an earlier start position or width are wiped first. Without this, a
        ' field that now lies outside the value would keep the text "Auto-I" or "Auto-D". Only
        ' these two exact strings are cleared, so data the user typed survives. Any change to the
        ' marker text has to be made both here and where the markers are written below.
        If txtData1(Index).Text = "Auto-I" OrElse txtData1(Index).Text = "Auto-D" Then
            ' A marker field is only emptied here, not disabled. Every field's Enabled state is
            ' settled per start position in the Select that follows.
            txtData1(Index).Text = ""
        End If
        If txtData2(Index).Text = "Auto-I" OrElse txtData2(Index).Text = "Auto-D" Then
            txtData2(Index).Text = ""
        End If
        If txtData3(Index).Text = "Auto-I" OrElse txtData3(Index).Text = "Auto-D" Then
            txtData3(Index).Text = ""
        End If
        If txtData4(Index).Text = "Auto-I" OrElse txtData4(Index).Text = "Auto-D" Then
            txtData4(Index).Text = ""
        End If
        If txtData5(Index).Text = "Auto-I" OrElse txtData5(Index).Text = "Auto-D" Then
            txtData5(Index).Text = ""
        End If
        If txtData6(Index).Text = "Auto-I" OrElse txtData6(Index).Text = "Auto-D" Then
            txtData6(Index).Text = ""
        End If
        If txtData7(Index).Text = "Auto-I" OrElse txtData7(Index).Text = "Auto-D" Then
            txtData7(Index).Text = ""
        End If
        ' Once all eight checks have run, no field on the row holds a marker. The Select below
        ' writes markers again only over the fields the value covers now.
        If txtData8(Index).Text = "Auto-I" OrElse txtData8(Index).Text = "Auto-D" Then
            txtData8(Index).Text = ""
        End If

        ' Every start case follows one layout. Fields before the start are disabled, and the
        ' fields the value covers are enabled. Fields after the value are disabled even when the
        ' DLC covers them. With mode index 0 the covered fields then get "Auto-I", and with mode
        ' index 1 they get "Auto-D"; in both cases they are disabled again. With any other mode
        ' they stay enabled for typed data.
        Select Case cmbStartPos(Index).SelectedIndex
            ' Start index n places the value's first byte in field n + 1. This case therefore
            ' begins at field 1, and no field lies before it.
            Case 0
                ' Field 1 is enabled before the width test, so it becomes editable even when no
                ' width is selected.
                txtData1(Index).Enabled = True
                ' Width index 0, 1, 2 and 3 covers 1, 2, 4 and 8 fields from the start. With no
                ' width selected (-1), none of these branches runs. Only the fields set before
                ' this test change, and the others keep their current Enabled state and text.
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    ' One byte covers field 1 only. The other seven are disabled but keep any text
                    ' the user typed, since only marker text was cleared earlier.
                    txtData2(Index).Enabled = False
                    txtData3(Index).Enabled = False
                    txtData4(Index).Enabled = False
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    ' The covered fields are enabled before the mode test, so switching away from
                    ' an automatic mode makes them editable again. Their marker text was already
                    ' cleared above.
                    If cmbMode(Index).SelectedIndex = 0 Then
                        ' Mode index 0 overwrites the covered field with the marker and locks it.
                        ' Any data typed there earlier is replaced.
                        txtData1(Index).Text = "Auto-I"
                        txtData1(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData1(Index).Text = "Auto-D"
                        txtData1(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    ' Two bytes cover fields 1 and 2, and fields 3 to 8 are disabled.
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = False
                    txtData4(Index).Enabled = False
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData1(Index).Text = "Auto-I"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData1(Index).Text = "Auto-D"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 2 Then
                    ' Four bytes cover fields 1 to 4. This branch is reached only when the DLC
                    ' index is 3 or more, because only then did the rebuild above offer 4 bytes
                    ' from start 0.
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData1(Index).Text = "Auto-I"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData1(Index).Text = "Auto-D"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 3 Then
                    ' Index 3 exists only at start 0, where the value spans all eight fields.
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = True
                    ' With mode index 0 or 1 at 8 bytes, all eight fields end up disabled and show
                    ' the marker, so the row has no editable data field left.
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData1(Index).Text = "Auto-I"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                        txtData8(Index).Text = "Auto-I"
                        txtData8(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData1(Index).Text = "Auto-D"
                        txtData1(Index).Enabled = False
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                        txtData8(Index).Text = "Auto-D"
                        txtData8(Index).Enabled = False
                    End If
                End If
            ' Start index 1 begins the value at field 2. Only width indices 0 to 2 can exist here,
            ' so there is no branch for index 3.
            Case 1
                ' Data field 1 lies before the start and is disabled here in every width branch.
                txtData1(Index).Enabled = False
                ' With no width selected, only field 1 changes in this case. Fields 2 to 8 keep
                ' their Enabled state from the previous layout.
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = False
                    txtData4(Index).Enabled = False
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    ' Two bytes cover fields 2 and 3, and fields 4 to 8 are disabled.
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = False
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    ' Example: start index 1, width index 1, mode index 0 leaves fields 2 and 3
                    ' showing Auto-I. Since field 1 and fields 4 to 8 are also disabled, every
                    ' field on the row is disabled.
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 2 Then
                    ' Four bytes from field 2 cover fields 2 to 5, and fields 6 to 8 are disabled.
                    txtData2(Index).Enabled = True
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        ' The order in which the covered fields are marked does not matter. Each
                        ' field's text and Enabled are set on their own, and the set is still the
                        ' unbroken run of fields from the start.
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                        txtData2(Index).Text = "Auto-I"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                        txtData2(Index).Text = "Auto-D"
                        txtData2(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                    End If
                End If
            ' Start index 2 begins the value at field 3. Fields 1 and 2 are disabled before the
            ' width is checked, so this happens even with no width selected.
            Case 2
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = False
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    ' Two bytes cover fields 3 and 4, and fields 5 to 8 are disabled.
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 2 Then
                    ' Four bytes cover fields 3 to 6. This branch is reachable only when the DLC
                    ' index is 5 or more, since the width list offered 4 bytes from start 2 only
                    ' then.
                    txtData3(Index).Enabled = True
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData3(Index).Text = "Auto-I"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData3(Index).Text = "Auto-D"
                        txtData3(Index).Enabled = False
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                    End If
                End If
            ' Start index 3 begins the value at field 4, so fields 1 to 3 are disabled whatever
            ' width is selected.
            Case 3
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                txtData3(Index).Enabled = False
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = False
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    ' Example: start index 3, width index 1 (2 bytes), mode index 1 takes the next
                    ' branch instead. Fields 4 and 5 show Auto-D and are disabled, and with fields
                    ' 1 to 3 and 6 to 8 already disabled, the whole row is locked.
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 2 Then
                    ' Four bytes cover fields 4 to 7, so only field 8 lies after the value and is
                    ' disabled.
                    txtData4(Index).Enabled = True
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                        txtData4(Index).Text = "Auto-I"
                        txtData4(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                        txtData4(Index).Text = "Auto-D"
                        txtData4(Index).Enabled = False
                    End If
                End If
            ' Start index 4 begins the value at field 5, so fields 1 to 4 are disabled first.
            Case 4
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                txtData3(Index).Enabled = False
                txtData4(Index).Enabled = False
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = False
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 2 Then
                    ' Four bytes fill fields 5 to 8. No field lies after the value, so none is
                    ' disabled for that reason.
                    txtData5(Index).Enabled = True
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = True
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData5(Index).Text = "Auto-I"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                        txtData8(Index).Text = "Auto-I"
                        txtData8(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData5(Index).Text = "Auto-D"
                        txtData5(Index).Enabled = False
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                        txtData8(Index).Text = "Auto-D"
                        txtData8(Index).Enabled = False
                    End If
                End If
            ' Start index 5 begins the value at field 6. Only widths 1 and 2 exist here, so the
            ' width test has just two branches.
            Case 5
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                txtData3(Index).Enabled = False
                txtData4(Index).Enabled = False
                txtData5(Index).Enabled = False
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = False
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    ' Two bytes cover fields 6 and 7, and field 8 is disabled.
                    txtData6(Index).Enabled = True
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData6(Index).Text = "Auto-I"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData6(Index).Text = "Auto-D"
                        txtData6(Index).Enabled = False
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                    End If
                End If
            ' Start index 6 begins the value at field 7, so fields 1 to 6 are disabled.
            Case 6
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                txtData3(Index).Enabled = False
                txtData4(Index).Enabled = False
                txtData5(Index).Enabled = False
                txtData6(Index).Enabled = False
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = False
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                    End If
                ElseIf cmbByteQTY(Index).SelectedIndex = 1 Then
                    ' Two bytes fill the last two fields, 7 and 8, leaving nothing after the
                    ' value.
                    txtData7(Index).Enabled = True
                    txtData8(Index).Enabled = True
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData8(Index).Text = "Auto-I"
                        txtData8(Index).Enabled = False
                        txtData7(Index).Text = "Auto-I"
                        txtData7(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData8(Index).Text = "Auto-D"
                        txtData8(Index).Enabled = False
                        txtData7(Index).Text = "Auto-D"
                        txtData7(Index).Enabled = False
                    End If
                End If
            ' Start index 7 puts the single byte in field 8, so fields 1 to 7 are disabled.
            Case 7
                txtData1(Index).Enabled = False
                txtData2(Index).Enabled = False
                txtData3(Index).Enabled = False
                txtData4(Index).Enabled = False
                txtData5(Index).Enabled = False
                txtData6(Index).Enabled = False
                txtData7(Index).Enabled = False
                ' Only width index 0 (or -1) can be selected here, since the list holds a single
                ' entry.
                If cmbByteQTY(Index).SelectedIndex = 0 Then
                    ' Field 8 is enabled here for the one-byte value. With mode index 0 or 1 it is
                    ' then disabled again and holds the marker.
                    txtData8(Index).Enabled = True
                    If cmbMode(Index).SelectedIndex = 0 Then
                        txtData8(Index).Text = "Auto-I"
                        txtData8(Index).Enabled = False
                    ElseIf cmbMode(Index).SelectedIndex = 1 Then
                        txtData8(Index).Text = "Auto-D"
                        txtData8(Index).Enabled = False
                    End If
                End If
        End Select
    End Sub

    '################################################################################

End Class
