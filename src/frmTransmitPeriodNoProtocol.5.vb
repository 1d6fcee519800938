' Partial form class whose shown part sets up one row of an eight-box data row from
' index-addressed control arrays. txtData1 through txtData8 hold the row's byte boxes, and
' cmbStartPos, cmbByteQTY, cmbMode and btnCMD belong to the same row through the same index.
' MakeGreyAndAutoCell reads the row's three combo selections and the form's RUNing flag. It then
' rewrites which boxes are enabled, what placeholder text they show, and whether the button is
' visible and usable. A row reflects its selections only as of the last call, so the method has to
' run again after any of those selections or RUNing changes.
Partial Public Class frmTransmitPeriodNoProtocol
    Inherits System.Windows.Forms.Form

#Region "Arrays"

#End Region

    ''' <summary>
    ''' Rebuilds the row at index from scratch in four steps. It hides the button and strips
    ''' placeholder text. It picks a run of adjacent boxes from the start position and byte
    ''' quantity, enabling the run and disabling the boxes around it. Finally it either fills the
    ''' run with Auto-I or Auto-D and locks it, or leaves the run editable and shows the button.
    ''' Because every step writes state, the result depends only on the current selections, not on
    ''' what an earlier call left behind, except where a combination has no branch below.
    ''' </summary>
    Private Sub MakeGreyAndAutoCell(ByVal index As Integer)
        'Little Script to make grey cells
        btnCMD(index).Visible = False

        ' Only the two placeholder strings are removed, so values the user typed survive. Clearing
        ' them before the run is chosen matters. Without it, a box auto-filled under old
        ' selections that now lies outside the new run, or whose row switched to manual mode,
        ' would keep showing a placeholder instead of being blank.
        If txtData1(index).Text = "Auto-I" OrElse txtData1(index).Text = "Auto-D" Then txtData1(index).Text = ""
        If txtData2(index).Text = "Auto-I" OrElse txtData2(index).Text = "Auto-D" Then txtData2(index).Text = ""
        If txtData3(index).Text = "Auto-I" OrElse txtData3(index).Text = "Auto-D" Then txtData3(index).Text = ""
        If txtData4(index).Text = "Auto-I" OrElse txtData4(index).Text = "Auto-D" Then txtData4(index).Text = ""
        If txtData5(index).Text = "Auto-I" OrElse txtData5(index).Text = "Auto-D" Then txtData5(index).Text = ""
        If txtData6(index).Text = "Auto-I" OrElse txtData6(index).Text = "Auto-D" Then txtData6(index).Text = ""
        If txtData7(index).Text = "Auto-I" OrElse txtData7(index).Text = "Auto-D" Then txtData7(index).Text = ""
        If txtData8(index).Text = "Auto-I" OrElse txtData8(index).Text = "Auto-D" Then txtData8(index).Text = ""

        ' Set apart from visibility: the button is usable only while RUNing is True, even when a
        ' manual-mode branch makes it visible.
        btnCMD(index).Enabled = RUNing

        ' Start index n makes box n+1 the first box of the run. Quantity indexes 0, 1, 2 and 3
        ' give runs of 1, 2, 4 and 8 boxes. For example, start 2 with quantity 1 gives boxes 3 and
        ' 4. With no start selected (index -1) or any index above 7, no case matches: the button
        ' stays hidden, placeholders are already cleared, and every box keeps its previous Enabled
        ' state.
        Select Case cmbStartPos(index).SelectedIndex
            ' Start at box 1: nothing lies before the run, so box 1 is enabled here and the
            ' quantity branches below settle boxes 2 to 8.
            Case 0
                txtData1(index).Enabled = True
                ' Run of one: box 1 alone, and boxes 2 to 8 are disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData2(index).Enabled = False
                    txtData3(index).Enabled = False
                    txtData4(index).Enabled = False
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    ' Mode 0 writes Auto-I into every box of the run and disables it, so the
                    ' placeholder cannot be typed over. Mode 1 does the same with Auto-D. Any
                    ' other mode index, including -1 for no selection, leaves the run editable and
                    ' shows the button. The same three-way split repeats in every branch below.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData1(index).Text = "Auto-I"
                        txtData1(index).Enabled = False

                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        ' Same locking as Auto-I, with the other placeholder.
                        txtData1(index).Text = "Auto-D"
                        txtData1(index).Enabled = False
                    Else
                        ' Manual mode: box 1 stays enabled from the Case line above, and the
                        ' button becomes visible.
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 1 and 2, with boxes 3 to 8 disabled.
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = False
                    txtData4(index).Enabled = False
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    ' Every box of the run gets its own placeholder, so both boxes are filled and
                    ' locked, not just the first.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData1(index).Text = "Auto-I"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData1(index).Text = "Auto-D"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If
                ElseIf cmbByteQTY(index).SelectedIndex = 2 Then
                    ' Run of four: boxes 1 to 4, with boxes 5 to 8 disabled.
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    ' All four boxes of the run are filled and locked, so none of them remains
                    ' editable in auto mode.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData1(index).Text = "Auto-I"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData1(index).Text = "Auto-D"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 3 Then
                    ' Run of eight: the whole row is the run, so nothing is disabled before the
                    ' mode check. This is the only start position with a branch for quantity index
                    ' 3, since a run of eight fits only from box 1.
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = True

                    ' Auto modes fill and lock all eight boxes, leaving no editable box in the
                    ' row.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData1(index).Text = "Auto-I"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False

                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False

                        txtData8(index).Text = "Auto-I"
                        txtData8(index).Enabled = False

                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData1(index).Text = "Auto-D"
                        txtData1(index).Enabled = False

                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False

                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False

                        txtData8(index).Text = "Auto-D"
                        txtData8(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If
                End If

            ' Start at box 2: box 1 lies before the run and is disabled. Seven boxes remain, so
            ' runs of 1, 2 and 4 are handled. Quantity index 3 has no branch and leaves boxes 2 to
            ' 8 as they were.
            Case 1
                txtData1(index).Enabled = False
                ' Run of one: box 2 alone, with boxes 3 to 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = False
                    txtData4(index).Enabled = False
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 2 and 3, with boxes 4 to 8 disabled.
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = False
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If
                ElseIf cmbByteQTY(index).SelectedIndex = 2 Then
                    ' Run of four: start index 1 plus a width of 4 covers boxes 2, 3, 4 and 5, and
                    ' boxes 6 to 8 are disabled.
                    txtData2(index).Enabled = True
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    ' The boxes are filled in the order 5, 2, 3, 4. The order has no effect
                    ' because each box is set on its own, and all four end up locked.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False

                        txtData2(index).Text = "Auto-I"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False

                        txtData2(index).Text = "Auto-D"
                        txtData2(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                End If

            ' Start at box 3: boxes 1 and 2 lie before the run and are disabled. Six boxes remain,
            ' so runs of 1, 2 and 4 are handled.
            Case 2
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False

                ' Run of one: box 3 alone, with boxes 4 to 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = False
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 3 and 4, with boxes 5 to 8 disabled.
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    ' Box 4 is filled before box 3. The order is irrelevant, since both end up
                    ' with the same placeholder and locked.
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 2 Then
                    ' Run of four: boxes 3 to 6, leaving boxes 7 and 8 disabled.
                    txtData3(index).Enabled = True
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData3(index).Text = "Auto-I"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False

                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData3(index).Text = "Auto-D"
                        txtData3(index).Enabled = False

                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                End If

            ' Start at box 4: boxes 1 to 3 are disabled. Five boxes remain, enough for a run of
            ' four that ends at box 7.
            Case 3
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False
                txtData3(index).Enabled = False

                ' Run of one: box 4 alone, with boxes 5 to 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = False
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 4 and 5, with boxes 6 to 8 disabled.
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False

                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False

                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 2 Then
                    ' Run of four: boxes 4 to 7, so only box 8 after the run is disabled.
                    txtData4(index).Enabled = True
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False

                        txtData4(index).Text = "Auto-I"
                        txtData4(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False

                        txtData4(index).Text = "Auto-D"
                        txtData4(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                End If

            ' Start at box 5: boxes 1 to 4 are disabled. Exactly four boxes remain, so a run of
            ' four is the widest that fits.
            Case 4
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False
                txtData3(index).Enabled = False
                txtData4(index).Enabled = False

                ' Run of one: box 5 alone, with boxes 6 to 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = False
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 5 and 6, with boxes 7 and 8 disabled.
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 2 Then
                    ' Run of four: boxes 5 to 8 reach the end of the row, so no box after the run
                    ' needs disabling.
                    txtData5(index).Enabled = True
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = True

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData5(index).Text = "Auto-I"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False

                        txtData8(index).Text = "Auto-I"
                        txtData8(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData5(index).Text = "Auto-D"
                        txtData5(index).Enabled = False

                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False

                        txtData8(index).Text = "Auto-D"
                        txtData8(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                End If

            ' Start at box 6: boxes 1 to 5 are disabled. Three boxes remain, so only runs of 1 and
            ' 2 are handled, since a run of four would need boxes 6 to 9. A higher quantity index
            ' leaves boxes 6 to 8 unchanged and the button hidden.
            Case 5
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False
                txtData3(index).Enabled = False
                txtData4(index).Enabled = False
                txtData5(index).Enabled = False

                ' Run of one: box 6 alone, with boxes 7 and 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = False
                    txtData8(index).Enabled = False
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 6 and 7, with box 8 disabled.
                    txtData6(index).Enabled = True
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = False

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData6(index).Text = "Auto-I"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData6(index).Text = "Auto-D"
                        txtData6(index).Enabled = False

                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                End If

            ' Start at box 7: boxes 1 to 6 are disabled. Two boxes remain, so only runs of 1 and 2
            ' are handled.
            Case 6
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False
                txtData3(index).Enabled = False
                txtData4(index).Enabled = False
                txtData5(index).Enabled = False
                txtData6(index).Enabled = False

                ' Run of one: box 7 alone, with box 8 disabled.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = False
                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If

                ElseIf cmbByteQTY(index).SelectedIndex = 1 Then
                    ' Run of two: boxes 7 and 8 end the row, so nothing after them is disabled.
                    txtData7(index).Enabled = True
                    txtData8(index).Enabled = True

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData8(index).Text = "Auto-I"
                        txtData8(index).Enabled = False

                        txtData7(index).Text = "Auto-I"
                        txtData7(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData8(index).Text = "Auto-D"
                        txtData8(index).Enabled = False

                        txtData7(index).Text = "Auto-D"
                        txtData7(index).Enabled = False
                    Else
                        btnCMD(index).Visible = True
                    End If
                End If

            ' Start at box 8: every earlier box is disabled, and only a run of one fits.
            Case 7
                txtData1(index).Enabled = False
                txtData2(index).Enabled = False
                txtData3(index).Enabled = False
                txtData4(index).Enabled = False
                txtData5(index).Enabled = False
                txtData6(index).Enabled = False
                txtData7(index).Enabled = False

                ' Only quantity index 0 is handled. Box 8 is the last box, so there is no box
                ' after it to disable.
                If cmbByteQTY(index).SelectedIndex = 0 Then
                    txtData8(index).Enabled = True

                    If cmbMode(index).SelectedIndex = 0 Then
                        txtData8(index).Text = "Auto-I"
                        txtData8(index).Enabled = False
                    ElseIf cmbMode(index).SelectedIndex = 1 Then
                        txtData8(index).Text = "Auto-D"
                        txtData8(index).Enabled = False
                    Else
                        ' Manual mode shows the button. Its Enabled state was already set from
                        ' RUNing near the top of the method.
                        btnCMD(index).Visible = True
                    End If
                End If


        End Select


    End Sub


End Class
