' Keeps one table column per distinct CAN identifier, so repeated frames with the same ID update
' that column in place instead of adding rows. Two shared arrays work together:
' MyAllFixedTraceDataCANID_order holds the IDs in descending order in row 0 and, in row 1, the
' column of MyFixedTraceDataNoProtocol holding that ID's data. New IDs take the next free table
' column, named by index4MyFixedTraceDataNoProtocol, while the ID index is kept sorted by shifting
' entries; existing IDs are found by binary search. YellowColorWillBe_FixedWin and
' YellowColorCurrent_FixedWin are resized to the same upper bound as the table's columns.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Insert Data"

    ''' <summary>
    ''' Stores one received frame and returns the MyFixedTraceDataNoProtocol column it went into: a
    ''' fresh column for an unseen ID, or the existing column for a known one. Qty must equal the
    ''' number of entries now in MyAllFixedTraceDataCANID_order. The function never updates any
    ''' count of those entries; it only advances index4MyFixedTraceDataNoProtocol when a new column
    ''' is used. Every path leaves the Do loop through a Return.
    ''' </summary>
    Private Function InsertToOrderArray4Noprotocol(ByVal Qty As Integer, ByVal CANID As UInteger, _
                ByVal DLC As Byte, ByVal DataArray() As Byte, ByVal RTR As Boolean, _
                ByVal timestamp As UInteger) As Integer
        ' Search bounds over the sorted ID index, inclusive at both ends.
        Dim start_index As Integer = 0
        Dim end_index As Integer = Qty - 1
        Dim mid_index As Integer = 0

        ' An empty index restarts both tables: the ID goes to index position 0 and table column 0.
        If Qty = 0 Then
            ReDim Preserve MyAllFixedTraceDataCANID_order(0 To 1, 0 To 1)
            ' Column 0 is now used, so the next free column is 1.
            index4MyFixedTraceDataNoProtocol = 1
            MyAllFixedTraceDataCANID_order(0, 0) = CANID
            MyAllFixedTraceDataCANID_order(1, 0) = Qty
            ' The table is always sized one column past the last used one (here 0 To 1). That
            ' spare column is where the next new ID is written before the table is grown again.
            ReDim Preserve MyFixedTraceDataNoProtocol(0 To 14, 0 To Qty + 1)
            ReDim Preserve YellowColorWillBe_FixedWin(0 To 1)
            ReDim Preserve YellowColorCurrent_FixedWin(0 To 1)

            ' Table row layout per column: row 0 is 1 when bit &H20000000 of the ID is set, else
            ' 0.
            MyFixedTraceDataNoProtocol(0, Qty) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
            ' Row 1 is the ID with bits 31 and 29 cleared by the &H5FFFFFFF mask; bit 30 and the
            ' low bits are kept.
            MyFixedTraceDataNoProtocol(1, Qty) = (CANID And &H5FFFFFFFUL)
            ' Row 2 is the DLC; rows 3 to 10 hold data bytes 0 to 7. Only the first DLC bytes are
            ' copied, so DataArray needs at least min(DLC, 8) elements, and a DLC above 8 still
            ' copies just eight bytes.
            MyFixedTraceDataNoProtocol(2, Qty) = DLC
            If DLC > 0 Then MyFixedTraceDataNoProtocol(3, Qty) = DataArray(0)
            If DLC > 1 Then MyFixedTraceDataNoProtocol(4, Qty) = DataArray(1)
            If DLC > 2 Then MyFixedTraceDataNoProtocol(5, Qty) = DataArray(2)
            If DLC > 3 Then MyFixedTraceDataNoProtocol(6, Qty) = DataArray(3)
            If DLC > 4 Then MyFixedTraceDataNoProtocol(7, Qty) = DataArray(4)
            If DLC > 5 Then MyFixedTraceDataNoProtocol(8, Qty) = DataArray(5)
            If DLC > 6 Then MyFixedTraceDataNoProtocol(9, Qty) = DataArray(6)
            If DLC > 7 Then MyFixedTraceDataNoProtocol(10, Qty) = DataArray(7)

            ' Row 11 is 1 for a remote frame, else 0.
            MyFixedTraceDataNoProtocol(11, Qty) = IIf(RTR = True, 1, 0)
            ' Row 12 keeps the last timestamp seen for this ID, row 13 the gap to the previous
            ' frame (0 for a first frame), and row 14 the number of frames received, starting at
            ' 1.
            MyFixedTraceDataNoProtocol(12, Qty) = timestamp
            MyFixedTraceDataNoProtocol(13, Qty) = 0
            MyFixedTraceDataNoProtocol(14, Qty) = 1
            Return 0
        Else
            ' IDs are ordered from largest to smallest, so an ID smaller than the last entry is
            ' appended at position Qty. Example: index [50, 10], ID 5 gives [50, 10, 5].
            If CANID < MyAllFixedTraceDataCANID_order(0, end_index) Then
                ' Grows the index so position Qty exists, keeping one spare slot past it.
                ReDim Preserve MyAllFixedTraceDataCANID_order(0 To 1, 0 To Qty + 1)
                MyAllFixedTraceDataCANID_order(0, Qty) = CANID
                ' The new index entry points at the spare table column, which is filled next.
                MyAllFixedTraceDataCANID_order(1, Qty) = index4MyFixedTraceDataNoProtocol

                MyFixedTraceDataNoProtocol(0, index4MyFixedTraceDataNoProtocol) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                MyFixedTraceDataNoProtocol(1, index4MyFixedTraceDataNoProtocol) = (CANID And &H5FFFFFFFUL)
                MyFixedTraceDataNoProtocol(2, index4MyFixedTraceDataNoProtocol) = DLC
                If DLC > 0 Then MyFixedTraceDataNoProtocol(3, index4MyFixedTraceDataNoProtocol) = DataArray(0)
                If DLC > 1 Then MyFixedTraceDataNoProtocol(4, index4MyFixedTraceDataNoProtocol) = DataArray(1)
                If DLC > 2 Then MyFixedTraceDataNoProtocol(5, index4MyFixedTraceDataNoProtocol) = DataArray(2)
                If DLC > 3 Then MyFixedTraceDataNoProtocol(6, index4MyFixedTraceDataNoProtocol) = DataArray(3)
                If DLC > 4 Then MyFixedTraceDataNoProtocol(7, index4MyFixedTraceDataNoProtocol) = DataArray(4)
                If DLC > 5 Then MyFixedTraceDataNoProtocol(8, index4MyFixedTraceDataNoProtocol) = DataArray(5)
                If DLC > 6 Then MyFixedTraceDataNoProtocol(9, index4MyFixedTraceDataNoProtocol) = DataArray(6)
                If DLC > 7 Then MyFixedTraceDataNoProtocol(10, index4MyFixedTraceDataNoProtocol) = DataArray(7)


                MyFixedTraceDataNoProtocol(11, index4MyFixedTraceDataNoProtocol) = IIf(RTR = True, 1, 0)
                MyFixedTraceDataNoProtocol(12, index4MyFixedTraceDataNoProtocol) = timestamp
                MyFixedTraceDataNoProtocol(13, index4MyFixedTraceDataNoProtocol) = 0
                MyFixedTraceDataNoProtocol(14, index4MyFixedTraceDataNoProtocol) = 1
                ' Writing before growing works because of the spare-column rule. Example:
                ' index4MyFixedTraceDataNoProtocol = 3 writes column 3, then the table becomes 0
                ' To 4, leaving column 4 spare for the next new ID.
                ReDim Preserve MyFixedTraceDataNoProtocol(0 To 14, 0 To index4MyFixedTraceDataNoProtocol + 1)
                ReDim Preserve YellowColorWillBe_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                ReDim Preserve YellowColorCurrent_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                ' Advances to the next free column and returns the one just filled.
                index4MyFixedTraceDataNoProtocol += 1
                Return index4MyFixedTraceDataNoProtocol - 1
            ElseIf CANID > MyAllFixedTraceDataCANID_order(0, start_index) Then
                ReDim Preserve MyAllFixedTraceDataCANID_order(0 To 1, 0 To Qty + 1)
                ' Copies from the back toward the front so each entry is moved before it is
                ' overwritten.
                For i = Qty To 1 Step -1
                    MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                    MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                Next
                MyAllFixedTraceDataCANID_order(0, 0) = CANID
                MyAllFixedTraceDataCANID_order(1, 0) = index4MyFixedTraceDataNoProtocol

                MyFixedTraceDataNoProtocol(0, index4MyFixedTraceDataNoProtocol) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                MyFixedTraceDataNoProtocol(1, index4MyFixedTraceDataNoProtocol) = (CANID And &H5FFFFFFFUL)
                MyFixedTraceDataNoProtocol(2, index4MyFixedTraceDataNoProtocol) = DLC
                If DLC > 0 Then MyFixedTraceDataNoProtocol(3, index4MyFixedTraceDataNoProtocol) = DataArray(0)
                If DLC > 1 Then MyFixedTraceDataNoProtocol(4, index4MyFixedTraceDataNoProtocol) = DataArray(1)
                If DLC > 2 Then MyFixedTraceDataNoProtocol(5, index4MyFixedTraceDataNoProtocol) = DataArray(2)
                If DLC > 3 Then MyFixedTraceDataNoProtocol(6, index4MyFixedTraceDataNoProtocol) = DataArray(3)
                If DLC > 4 Then MyFixedTraceDataNoProtocol(7, index4MyFixedTraceDataNoProtocol) = DataArray(4)
                If DLC > 5 Then MyFixedTraceDataNoProtocol(8, index4MyFixedTraceDataNoProtocol) = DataArray(5)
                If DLC > 6 Then MyFixedTraceDataNoProtocol(9, index4MyFixedTraceDataNoProtocol) = DataArray(6)
                If DLC > 7 Then MyFixedTraceDataNoProtocol(10, index4MyFixedTraceDataNoProtocol) = DataArray(7)

                MyFixedTraceDataNoProtocol(11, index4MyFixedTraceDataNoProtocol) = IIf(RTR = True, 1, 0)
                MyFixedTraceDataNoProtocol(12, index4MyFixedTraceDataNoProtocol) = timestamp
                MyFixedTraceDataNoProtocol(13, index4MyFixedTraceDataNoProtocol) = 0
                MyFixedTraceDataNoProtocol(14, index4MyFixedTraceDataNoProtocol) = 1
                ReDim Preserve MyFixedTraceDataNoProtocol(0 To 14, 0 To index4MyFixedTraceDataNoProtocol + 1)
                ReDim Preserve YellowColorWillBe_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                ReDim Preserve YellowColorCurrent_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                index4MyFixedTraceDataNoProtocol += 1
                Return index4MyFixedTraceDataNoProtocol - 1
            Else
                ' Here order(0, start_index) >= CANID >= order(0, end_index). Each step moves one
                ' bound onto mid_index rather than past it, so the bounds themselves are tested
                ' for equality as the loop goes.
                Do
                    ' The +0.5 and CLng's round-half-to-even make this round up the midpoint.
                    ' Example: start 0, end 3 gives CLng(3.5) = 4, then 2. Start 0, end 2 gives
                    ' CLng(2.5) = 2, then 1. When the bounds are adjacent, mid_index therefore
                    ' equals end_index.
                    mid_index = CLng(end_index + start_index + 0.5) \ 2 'Must return 'Long' data type before assigning to 'Integer' variable
                    ' Known ID at mid_index: update its existing column in place.
                    If CANID = MyAllFixedTraceDataCANID_order(0, mid_index) Then
                        ' A later timestamp stores the plain difference as the gap, e.g. old 1000,
                        ' new 1250 gives 250.
                        If timestamp > MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index)) Then
                            MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, mid_index)) = timestamp - MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index))
                            MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index)) = timestamp
                            MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, mid_index)) += 1
                        ElseIf timestamp < MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index)) Then
                            MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, mid_index)) = &H8000000
                            MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, mid_index)) -= MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index))
                            MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, mid_index)) += timestamp
                            MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index)) = timestamp
                            MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, mid_index)) += 1
                        Else
                            MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, mid_index)) = timestamp
                            MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, mid_index)) = 0
                            MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, mid_index)) += 1
                        End If
                        ' Refreshes DLC, data bytes and RTR flag. Rows 0 and 1 stay as written
                        ' when the ID was first stored. Data rows past the new DLC keep their
                        ' earlier contents.
                        MyFixedTraceDataNoProtocol(2, MyAllFixedTraceDataCANID_order(1, mid_index)) = DLC
                        If DLC > 0 Then MyFixedTraceDataNoProtocol(3, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(0)
                        If DLC > 1 Then MyFixedTraceDataNoProtocol(4, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(1)
                        If DLC > 2 Then MyFixedTraceDataNoProtocol(5, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(2)
                        If DLC > 3 Then MyFixedTraceDataNoProtocol(6, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(3)
                        If DLC > 4 Then MyFixedTraceDataNoProtocol(7, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(4)
                        If DLC > 5 Then MyFixedTraceDataNoProtocol(8, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(5)
                        If DLC > 6 Then MyFixedTraceDataNoProtocol(9, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(6)
                        If DLC > 7 Then MyFixedTraceDataNoProtocol(10, MyAllFixedTraceDataCANID_order(1, mid_index)) = DataArray(7)

                        MyFixedTraceDataNoProtocol(11, MyAllFixedTraceDataCANID_order(1, mid_index)) = IIf(RTR = True, 1, 0)
                        ' Returns the existing column; index4MyFixedTraceDataNoProtocol is
                        ' unchanged because no column was added.
                        Return MyAllFixedTraceDataCANID_order(1, mid_index)
                    ElseIf CANID < MyAllFixedTraceDataCANID_order(0, mid_index) Then
                        start_index = mid_index
                        ' The end bound has not been compared with CANID directly, so a match
                        ' there is handled here the same way as a match at mid_index.
                        If CANID = MyAllFixedTraceDataCANID_order(0, end_index) Then
                            If timestamp > MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index)) Then
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, end_index)) = timestamp - MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index))
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index)) = timestamp
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, end_index)) += 1
                            ElseIf timestamp < MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index)) Then
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, end_index)) = &H8000000
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, end_index)) -= MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index))
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, end_index)) += timestamp
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index)) = timestamp
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, end_index)) += 1
                            Else
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, end_index)) = timestamp
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, end_index)) = 0
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, end_index)) += 1
                            End If
                            MyFixedTraceDataNoProtocol(2, MyAllFixedTraceDataCANID_order(1, end_index)) = DLC
                            If DLC > 0 Then MyFixedTraceDataNoProtocol(3, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(0)
                            If DLC > 1 Then MyFixedTraceDataNoProtocol(4, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(1)
                            If DLC > 2 Then MyFixedTraceDataNoProtocol(5, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(2)
                            If DLC > 3 Then MyFixedTraceDataNoProtocol(6, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(3)
                            If DLC > 4 Then MyFixedTraceDataNoProtocol(7, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(4)
                            If DLC > 5 Then MyFixedTraceDataNoProtocol(8, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(5)
                            If DLC > 6 Then MyFixedTraceDataNoProtocol(9, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(6)
                            If DLC > 7 Then MyFixedTraceDataNoProtocol(10, MyAllFixedTraceDataCANID_order(1, end_index)) = DataArray(7)

                            MyFixedTraceDataNoProtocol(11, MyAllFixedTraceDataCANID_order(1, end_index)) = IIf(RTR = True, 1, 0)
                            Return MyAllFixedTraceDataCANID_order(1, end_index)
                        Else
                            ' Adjacent or equal bounds mean CANID falls strictly between two
                            ' neighbours, so it is inserted at start_index + 1. Otherwise the Do
                            ' loop repeats with the narrowed bounds. Example: [50, 30, 10] and ID
                            ' 20 give mid 1 (30), start 1, end 2, and then [50, 30, 20, 10].
                            If end_index = start_index Or end_index = start_index + 1 Then
                                ReDim Preserve MyAllFixedTraceDataCANID_order(0 To 1, 0 To Qty + 1)
                                ' Moves entries from start_index + 1 through Qty - 1 one place
                                ' later, working backward. When start_index + 1 equals Qty, the
                                ' loop body does not run.
                                For i = Qty To start_index + 2 Step -1
                                    MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                                    MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                                Next
                                MyAllFixedTraceDataCANID_order(0, start_index + 1) = CANID
                                ' The inserted index entry points at the spare table column,
                                ' exactly as in the append and prepend cases.
                                MyAllFixedTraceDataCANID_order(1, start_index + 1) = index4MyFixedTraceDataNoProtocol

                                MyFixedTraceDataNoProtocol(0, index4MyFixedTraceDataNoProtocol) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                                MyFixedTraceDataNoProtocol(1, index4MyFixedTraceDataNoProtocol) = (CANID And &H5FFFFFFFUL)
                                MyFixedTraceDataNoProtocol(2, index4MyFixedTraceDataNoProtocol) = DLC
                                If DLC > 0 Then MyFixedTraceDataNoProtocol(3, index4MyFixedTraceDataNoProtocol) = DataArray(0)
                                If DLC > 1 Then MyFixedTraceDataNoProtocol(4, index4MyFixedTraceDataNoProtocol) = DataArray(1)
                                If DLC > 2 Then MyFixedTraceDataNoProtocol(5, index4MyFixedTraceDataNoProtocol) = DataArray(2)
                                If DLC > 3 Then MyFixedTraceDataNoProtocol(6, index4MyFixedTraceDataNoProtocol) = DataArray(3)
                                If DLC > 4 Then MyFixedTraceDataNoProtocol(7, index4MyFixedTraceDataNoProtocol) = DataArray(4)
                                If DLC > 5 Then MyFixedTraceDataNoProtocol(8, index4MyFixedTraceDataNoProtocol) = DataArray(5)
                                If DLC > 6 Then MyFixedTraceDataNoProtocol(9, index4MyFixedTraceDataNoProtocol) = DataArray(6)
                                If DLC > 7 Then MyFixedTraceDataNoProtocol(10, index4MyFixedTraceDataNoProtocol) = DataArray(7)

                                MyFixedTraceDataNoProtocol(11, index4MyFixedTraceDataNoProtocol) = IIf(RTR = True, 1, 0)
                                MyFixedTraceDataNoProtocol(12, index4MyFixedTraceDataNoProtocol) = timestamp
                                MyFixedTraceDataNoProtocol(13, index4MyFixedTraceDataNoProtocol) = 0
                                MyFixedTraceDataNoProtocol(14, index4MyFixedTraceDataNoProtocol) = 1
                                ' Same grow-after-write step as the append path, restoring one
                                ' spare column past the newly used one.
                                ReDim Preserve MyFixedTraceDataNoProtocol(0 To 14, 0 To index4MyFixedTraceDataNoProtocol + 1)
                                ReDim Preserve YellowColorWillBe_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                                ReDim Preserve YellowColorCurrent_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                                index4MyFixedTraceDataNoProtocol += 1
                                ' Returns the newly used column after advancing the free-column
                                ' counter.
                                Return index4MyFixedTraceDataNoProtocol - 1
                            End If
                        End If
                    ElseIf CANID > MyAllFixedTraceDataCANID_order(0, mid_index) Then
                        end_index = mid_index
                        ' The start bound has not been compared directly, so a match there updates
                        ' that column in place.
                        If CANID = MyAllFixedTraceDataCANID_order(0, start_index) Then
                            If timestamp > MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index)) Then
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, start_index)) = timestamp - MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index))
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index)) = timestamp
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, start_index)) += 1
                            ElseIf timestamp < MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index)) Then
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, start_index)) = &H8000000
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, start_index)) -= MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index))
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, start_index)) += timestamp
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index)) = timestamp
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, start_index)) += 1
                            Else
                                MyFixedTraceDataNoProtocol(12, MyAllFixedTraceDataCANID_order(1, start_index)) = timestamp
                                MyFixedTraceDataNoProtocol(13, MyAllFixedTraceDataCANID_order(1, start_index)) = 0
                                MyFixedTraceDataNoProtocol(14, MyAllFixedTraceDataCANID_order(1, start_index)) += 1
                            End If
                            MyFixedTraceDataNoProtocol(2, MyAllFixedTraceDataCANID_order(1, start_index)) = DLC
                            If DLC > 0 Then MyFixedTraceDataNoProtocol(3, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(0)
                            If DLC > 1 Then MyFixedTraceDataNoProtocol(4, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(1)
                            If DLC > 2 Then MyFixedTraceDataNoProtocol(5, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(2)
                            If DLC > 3 Then MyFixedTraceDataNoProtocol(6, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(3)
                            If DLC > 4 Then MyFixedTraceDataNoProtocol(7, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(4)
                            If DLC > 5 Then MyFixedTraceDataNoProtocol(8, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(5)
                            If DLC > 6 Then MyFixedTraceDataNoProtocol(9, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(6)
                            If DLC > 7 Then MyFixedTraceDataNoProtocol(10, MyAllFixedTraceDataCANID_order(1, start_index)) = DataArray(7)

                            MyFixedTraceDataNoProtocol(11, MyAllFixedTraceDataCANID_order(1, start_index)) = IIf(RTR = True, 1, 0)
                            Return MyAllFixedTraceDataCANID_order(1, start_index)
                        Else
                            ' Example: [50, 10] and ID 30 give mid 1 (10), 30 > 10, end stays 1,
                            ' and start 0 holds 50 rather than 30. Because end = start + 1, 30
                            ' goes to position 1, giving [50, 30, 10].
                            If end_index = start_index Or end_index = start_index + 1 Then
                                ReDim Preserve MyAllFixedTraceDataCANID_order(0 To 1, 0 To Qty + 1)
                                ' Shifts entries after start_index back by one from the end,
                                ' opening position start_index + 1.
                                For i = Qty To start_index + 2 Step -1
                                    MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                                    MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                                Next
                                MyAllFixedTraceDataCANID_order(0, start_index + 1) = CANID
                                MyAllFixedTraceDataCANID_order(1, start_index + 1) = index4MyFixedTraceDataNoProtocol

                                MyFixedTraceDataNoProtocol(0, index4MyFixedTraceDataNoProtocol) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                                MyFixedTraceDataNoProtocol(1, index4MyFixedTraceDataNoProtocol) = (CANID And &H5FFFFFFFUL)
                                MyFixedTraceDataNoProtocol(2, index4MyFixedTraceDataNoProtocol) = DLC
                                If DLC > 0 Then MyFixedTraceDataNoProtocol(3, index4MyFixedTraceDataNoProtocol) = DataArray(0)
                                If DLC > 1 Then MyFixedTraceDataNoProtocol(4, index4MyFixedTraceDataNoProtocol) = DataArray(1)
                                If DLC > 2 Then MyFixedTraceDataNoProtocol(5, index4MyFixedTraceDataNoProtocol) = DataArray(2)
                                If DLC > 3 Then MyFixedTraceDataNoProtocol(6, index4MyFixedTraceDataNoProtocol) = DataArray(3)
                                If DLC > 4 Then MyFixedTraceDataNoProtocol(7, index4MyFixedTraceDataNoProtocol) = DataArray(4)
                                If DLC > 5 Then MyFixedTraceDataNoProtocol(8, index4MyFixedTraceDataNoProtocol) = DataArray(5)
                                If DLC > 6 Then MyFixedTraceDataNoProtocol(9, index4MyFixedTraceDataNoProtocol) = DataArray(6)
                                If DLC > 7 Then MyFixedTraceDataNoProtocol(10, index4MyFixedTraceDataNoProtocol) = DataArray(7)

                                MyFixedTraceDataNoProtocol(11, index4MyFixedTraceDataNoProtocol) = IIf(RTR = True, 1, 0)
                                MyFixedTraceDataNoProtocol(12, index4MyFixedTraceDataNoProtocol) = timestamp
                                MyFixedTraceDataNoProtocol(13, index4MyFixedTraceDataNoProtocol) = 0
                                MyFixedTraceDataNoProtocol(14, index4MyFixedTraceDataNoProtocol) = 1
                                ' Grows the table and both colour arrays so a spare column again
                                ' follows the one just filled.
                                ReDim Preserve MyFixedTraceDataNoProtocol(0 To 14, 0 To index4MyFixedTraceDataNoProtocol + 1)
                                ReDim Preserve YellowColorWillBe_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                                ReDim Preserve YellowColorCurrent_FixedWin(0 To index4MyFixedTraceDataNoProtocol + 1)
                                index4MyFixedTraceDataNoProtocol += 1
                                ' Returns the column index of the newly stored ID.
                                Return index4MyFixedTraceDataNoProtocol - 1
                            End If
                        End If
                    End If
                Loop
                'NOTE: 'Return' will exit immediately from Function
            End If
        End If
    End Function

#End Region

End Class
