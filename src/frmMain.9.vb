' Keeps a per-identifier summary of received CAN frames for a fixed trace view. Each distinct
' identifier owns one column of MyFixedTraceDataCANOpen, which holds its decoded ID parts, latest
' payload, RTR flag, last timestamp, time since the previous frame and frame count.
' MyAllFixedTraceDataCANID_order is a separate index, kept in descending identifier order, that
' pairs each ID with its data column, so lookups can use binary search while data columns stay in
' arrival order. index4MyFixedTraceDataCANOpen counts the used data columns, and both YellowColor
' arrays are resized in step with them. A call with Qty 0 restarts the store, and later calls must
' pass the current number of index entries.
#Region "Imports"


Imports Peak.Can.Basic
Imports TPCANHandle = System.UInt16
Imports phyInterface
#End Region

Partial Public Class frmMain
    Inherits Form

#Region "Methods"
#Region "CAN Tools Free Version"
#Region "CAN OPEN"
    ''' <summary>
    ''' Finds or creates the summary column for CANID and returns its column index in
    ''' MyFixedTraceDataCANOpen. Qty is the only source of the index entry count, so it must equal
    ''' the number of filled columns in MyAllFixedTraceDataCANID_order. DataArray must hold at least
    ''' DLC bytes, and only the first eight are read. A new ID gets a fresh column with count 1 and
    ''' delta 0. A known ID has its payload, RTR flag, timestamp, delta and count updated in place.
    ''' </summary>
    Private Function InsertToOrderArray4CANOpen(ByVal Qty As Integer, ByVal CANID As UInteger, ByVal DLC As Byte, ByVal DataArray() As Byte, ByVal RTR As Boolean, ByVal timestamp As UInteger) As Integer
        ' LowInd and HiInd bound the binary search over the index, whose entries run from the
        ' largest ID at column 0 to the smallest at column Qty-1.
        Dim LowInd As Integer = 0
        Dim HiInd As Integer = Qty - 1
        ' Pos2Add is the probe position during the search; the insert branches then use it, or
        ' LowInd, to place a new ID.
        Dim Pos2Add As Integer
        ' The first frame restarts everything. ReDim Preserve shrinks both 2-D arrays to two
        ' columns, which drops any older columns, and it resets index4MyFixedTraceDataCANOpen to 1
        ' rather than incrementing it.
        If Qty = 0 Then
            ' Only the last dimension can change under ReDim Preserve, so both tables keep the
            ' field or pair selector in dimension 0 and the record in dimension 1. Sizing to
            ' column 1 leaves one spare column.
            ReDim Preserve MyAllFixedTraceDataCANID_order(1, 1)
            index4MyFixedTraceDataCANOpen = 1
            MyAllFixedTraceDataCANID_order(0, 0) = CANID
            ' Row 1 of the index holds the data column number. Qty is 0 here, so the first ID maps
            ' to data column 0.
            MyAllFixedTraceDataCANID_order(1, 0) = Qty
            ' The data table always keeps one spare column beyond the used ones, so the next new
            ' ID can be written before the table grows again.
            ReDim Preserve MyFixedTraceDataCANOpen(17, Qty + 1)
            ' Both YellowColor arrays are kept the same length as the data table's column count.
            ReDim Preserve YellowColorWillBe_FixedWin(1)
            ReDim Preserve YellowColorCurrent_FixedWin(1)
            ' Row 0 is 1 when bit 29 of the raw identifier is set and 0 otherwise.
            MyFixedTraceDataCANOpen(0, Qty) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
            ' Rows 1 and 2 split the 11-bit identifier into bits 7 to 10 and bits 0 to 6, which
            ' are the CANopen function code and node ID. For example, &H185 gives 3 in row 1 and 5
            ' in row 2.
            MyFixedTraceDataCANOpen(1, Qty) = (CANID >> 7) And &HF
            MyFixedTraceDataCANOpen(2, Qty) = (CANID And &H7F)
            If DLC > 0 Then
                ' Row 3 repeats the first data byte on its own, next to the full payload copy in
                ' rows 6 to 13.
                MyFixedTraceDataCANOpen(3, Qty) = DataArray(0)
            End If
            ' Row 4 is the identifier cut to its low 11 bits. Row 5 is the byte count.
            MyFixedTraceDataCANOpen(4, Qty) = (CANID And &H7FF)
            MyFixedTraceDataCANOpen(5, Qty) = DLC
            ' Rows 6 to 13 take data bytes 0 to 7, but only up to DLC. A fresh column leaves the
            ' rest at their ReDim default of 0.
            If DLC > 0 Then
                MyFixedTraceDataCANOpen(6, Qty) = DataArray(0)
            End If
            If DLC > 1 Then
                MyFixedTraceDataCANOpen(7, Qty) = DataArray(1)
            End If
            If DLC > 2 Then
                MyFixedTraceDataCANOpen(8, Qty) = DataArray(2)
            End If
            If DLC > 3 Then
                MyFixedTraceDataCANOpen(9, Qty) = DataArray(3)
            End If
            If DLC > 4 Then
                MyFixedTraceDataCANOpen(10, Qty) = DataArray(4)
            End If
            If DLC > 5 Then
                MyFixedTraceDataCANOpen(11, Qty) = DataArray(5)
            End If
            If DLC > 6 Then
                MyFixedTraceDataCANOpen(12, Qty) = DataArray(6)
            End If
            If DLC > 7 Then
                MyFixedTraceDataCANOpen(13, Qty) = DataArray(7)
            End If
            ' Row 14 stores RTR as 1 or 0, and row 15 the timestamp of the latest frame.
            MyFixedTraceDataCANOpen(14, Qty) = IIf(RTR = True, 1, 0)
            MyFixedTraceDataCANOpen(15, Qty) = timestamp
            ' Row 16 is the time since the previous frame of this ID. It is 0 for the first frame,
            ' and row 17 starts the frame count at 1.
            MyFixedTraceDataCANOpen(16, Qty) = 0
            MyFixedTraceDataCANOpen(17, Qty) = 1

            ' The first record lives in column 0, so the returned column number is 0.
            Return 0
        Else
            ' The index runs in descending order, so an ID smaller than the last entry goes at the
            ' end without any shifting.
            If (CANID < MyAllFixedTraceDataCANID_order(0, HiInd)) Then
                ' The index grows to Qty+2 columns, which keeps a spare column. The new pair is
                ' written at column Qty, the first unused slot.
                ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                MyAllFixedTraceDataCANID_order(0, Qty) = CANID
                ' New data always goes into the next free column, index4MyFixedTraceDataCANOpen,
                ' whatever the ID's place in the sorted index.
                MyAllFixedTraceDataCANID_order(1, Qty) = index4MyFixedTraceDataCANOpen
                MyFixedTraceDataCANOpen(0, index4MyFixedTraceDataCANOpen) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                MyFixedTraceDataCANOpen(1, index4MyFixedTraceDataCANOpen) = (CANID >> 7) And &HF
                MyFixedTraceDataCANOpen(2, index4MyFixedTraceDataCANOpen) = (CANID And &H7F)
                If DLC > 0 Then
                    MyFixedTraceDataCANOpen(3, index4MyFixedTraceDataCANOpen) = DataArray(0)
                End If
                MyFixedTraceDataCANOpen(4, index4MyFixedTraceDataCANOpen) = (CANID And &H7FF)
                MyFixedTraceDataCANOpen(5, index4MyFixedTraceDataCANOpen) = DLC
                If DLC > 0 Then
                    MyFixedTraceDataCANOpen(6, index4MyFixedTraceDataCANOpen) = DataArray(0)
                End If
                If DLC > 1 Then
                    MyFixedTraceDataCANOpen(7, index4MyFixedTraceDataCANOpen) = DataArray(1)
                End If
                If DLC > 2 Then
                    MyFixedTraceDataCANOpen(8, index4MyFixedTraceDataCANOpen) = DataArray(2)
                End If
                If DLC > 3 Then
                    MyFixedTraceDataCANOpen(9, index4MyFixedTraceDataCANOpen) = DataArray(3)
                End If
                If DLC > 4 Then
                    MyFixedTraceDataCANOpen(10, index4MyFixedTraceDataCANOpen) = DataArray(4)
                End If
                If DLC > 5 Then
                    MyFixedTraceDataCANOpen(11, index4MyFixedTraceDataCANOpen) = DataArray(5)
                End If
                If DLC > 6 Then
                    MyFixedTraceDataCANOpen(12, index4MyFixedTraceDataCANOpen) = DataArray(6)
                End If
                If DLC > 7 Then
                    MyFixedTraceDataCANOpen(13, index4MyFixedTraceDataCANOpen) = DataArray(7)
                End If
                MyFixedTraceDataCANOpen(14, index4MyFixedTraceDataCANOpen) = IIf(RTR = True, 1, 0)
                MyFixedTraceDataCANOpen(15, index4MyFixedTraceDataCANOpen) = timestamp
                MyFixedTraceDataCANOpen(16, index4MyFixedTraceDataCANOpen) = 0
                MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen) = 1

                ' The table grows only after the new column is filled, which restores the
                ' one-spare-column rule. The YellowColor arrays follow to the same length.
                ReDim Preserve MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen + 1)
                ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataCANOpen + 1)
                ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataCANOpen + 1)

                ' After the increment, the counter equals the number of used columns, so the new
                ' record's column is one less than it.
                index4MyFixedTraceDataCANOpen += 1
                Return index4MyFixedTraceDataCANOpen - 1
            Else
                ' An ID larger than the first entry belongs at the front of the descending index.
                If (CANID > MyAllFixedTraceDataCANID_order(0, LowInd)) Then
                    ' Every pair moves one column to the right, starting from the end so no entry
                    ' is overwritten before it is copied. Column 0 is then free for the new ID.
                    ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                    'Find the Pos3
                    For Pos3 As Integer = Qty To 1 Step -1
                        MyAllFixedTraceDataCANID_order(0, Pos3) = MyAllFixedTraceDataCANID_order(0, Pos3 - 1)
                        MyAllFixedTraceDataCANID_order(1, Pos3) = MyAllFixedTraceDataCANID_order(1, Pos3 - 1)
                    Next
                    MyAllFixedTraceDataCANID_order(0, 0) = CANID
                    ' The front index slot points to the newly appended data column, so data
                    ' columns keep arrival order while the index stays sorted.
                    MyAllFixedTraceDataCANID_order(1, 0) = index4MyFixedTraceDataCANOpen
                    MyFixedTraceDataCANOpen(0, index4MyFixedTraceDataCANOpen) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                    MyFixedTraceDataCANOpen(1, index4MyFixedTraceDataCANOpen) = (CANID >> 7) And &HF
                    MyFixedTraceDataCANOpen(2, index4MyFixedTraceDataCANOpen) = (CANID And &H7F)
                    If DLC > 0 Then
                        MyFixedTraceDataCANOpen(3, index4MyFixedTraceDataCANOpen) = DataArray(0)
                    End If
                    MyFixedTraceDataCANOpen(4, index4MyFixedTraceDataCANOpen) = (CANID And &H7FF)
                    MyFixedTraceDataCANOpen(5, index4MyFixedTraceDataCANOpen) = DLC
                    If DLC > 0 Then
                        MyFixedTraceDataCANOpen(6, index4MyFixedTraceDataCANOpen) = DataArray(0)
                    End If
                    If DLC > 1 Then
                        MyFixedTraceDataCANOpen(7, index4MyFixedTraceDataCANOpen) = DataArray(1)
                    End If
                    If DLC > 2 Then
                        MyFixedTraceDataCANOpen(8, index4MyFixedTraceDataCANOpen) = DataArray(2)
                    End If
                    If DLC > 3 Then
                        MyFixedTraceDataCANOpen(9, index4MyFixedTraceDataCANOpen) = DataArray(3)
                    End If
                    If DLC > 4 Then
                        MyFixedTraceDataCANOpen(10, index4MyFixedTraceDataCANOpen) = DataArray(4)
                    End If
                    If DLC > 5 Then
                        MyFixedTraceDataCANOpen(11, index4MyFixedTraceDataCANOpen) = DataArray(5)
                    End If
                    If DLC > 6 Then
                        MyFixedTraceDataCANOpen(12, index4MyFixedTraceDataCANOpen) = DataArray(6)
                    End If
                    If DLC > 7 Then
                        MyFixedTraceDataCANOpen(13, index4MyFixedTraceDataCANOpen) = DataArray(7)
                    End If
                    MyFixedTraceDataCANOpen(14, index4MyFixedTraceDataCANOpen) = IIf(RTR = True, 1, 0)
                    MyFixedTraceDataCANOpen(15, index4MyFixedTraceDataCANOpen) = timestamp
                    MyFixedTraceDataCANOpen(16, index4MyFixedTraceDataCANOpen) = 0
                    MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen) = 1

                    ' This keeps the same grow-after-fill order as the append branch, keeping the
                    ' spare column and the YellowColor lengths in step.
                    ReDim Preserve MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen + 1)
                    ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataCANOpen + 1)
                    ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataCANOpen + 1)

                    index4MyFixedTraceDataCANOpen += 1
                    Return index4MyFixedTraceDataCANOpen - 1
                Else
                    'Tim Pos: dung lai o buoc nay
                    While True
                        ' At this point CANID lies between the smallest and largest stored IDs.
                        ' The midpoint rounds up, so with LowInd 0 and HiInd 1 the probe lands on
                        ' 1. The probe therefore never hits LowInd while the range has more than
                        ' one entry, which is why the branches below check the range ends
                        ' themselves.
                        Pos2Add = ((LowInd + HiInd + 1) \ 2)
                        ' A match means this ID already has a column. Row 1 of the index gives
                        ' that column, and only the per-frame fields are refreshed.
                        If CANID = MyAllFixedTraceDataCANID_order(0, Pos2Add) Then
                            ' A later timestamp sets row 16 to the plain difference. For example,
                            ' a previous value of 1000 and a new one of 1250 give a delta of 250.
                            If timestamp > MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)) Then
                                MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = (timestamp - MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)))
                                MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = timestamp
                                MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, Pos2Add)) += 1
                            ElseIf timestamp < MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)) Then
                                ' A timestamp lower than the stored one is treated as a wrap at
                                ' &H8000000. The delta becomes &H8000000 minus the old value plus
                                ' the new one, so an old 134217000 and a new 500 give 728 + 500 =
                                ' 1228.
                                MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = &H8000000
                                MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, Pos2Add)) -= MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add))
                                MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, Pos2Add)) += timestamp
                                MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = timestamp
                                MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, Pos2Add)) += 1
                            Else
                                ' An equal timestamp records a delta of 0 but still counts the
                                ' frame.
                                MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = timestamp
                                MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = 0
                                MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, Pos2Add)) += 1
                            End If
                            ' Only bytes below DLC are overwritten. Higher payload rows keep
                            ' whatever an earlier, longer frame of this ID left there, and rows 0,
                            ' 1, 2 and 4 need no update because the ID is the same.
                            If DLC > 0 Then
                                MyFixedTraceDataCANOpen(3, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(0)
                            End If
                            MyFixedTraceDataCANOpen(5, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DLC
                            If DLC > 0 Then
                                MyFixedTraceDataCANOpen(6, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(0)
                            End If
                            If DLC > 1 Then
                                MyFixedTraceDataCANOpen(7, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(1)
                            End If
                            If DLC > 2 Then
                                MyFixedTraceDataCANOpen(8, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(2)
                            End If
                            If DLC > 3 Then
                                MyFixedTraceDataCANOpen(9, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(3)
                            End If
                            If DLC > 4 Then
                                MyFixedTraceDataCANOpen(10, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(4)
                            End If
                            If DLC > 5 Then
                                MyFixedTraceDataCANOpen(11, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(5)
                            End If
                            If DLC > 6 Then
                                MyFixedTraceDataCANOpen(12, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(6)
                            End If
                            If DLC > 7 Then
                                MyFixedTraceDataCANOpen(13, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = DataArray(7)
                            End If
                            ' The RTR flag is refreshed on every frame, so row 14 reflects the
                            ' latest frame only.
                            MyFixedTraceDataCANOpen(14, MyAllFixedTraceDataCANID_order(1, Pos2Add)) = IIf(RTR = True, 1, 0)
                            ' For a known ID, the method returns the existing data column and does
                            ' not touch either table's size or the column counter.
                            Return MyAllFixedTraceDataCANID_order(1, Pos2Add)
                        ElseIf (CANID < MyAllFixedTraceDataCANID_order(0, Pos2Add)) Then
                            ' In descending order, a smaller ID lies after the probe, so the probe
                            ' becomes the new lower bound.
                            LowInd = Pos2Add
                            ' The upper end of the range is checked directly so a match sitting at
                            ' HiInd is found before the search decides to insert. This update
                            ' mirrors the one at the probe.
                            If CANID = MyAllFixedTraceDataCANID_order(0, HiInd) Then
                                If timestamp > MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)) Then
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, HiInd)) = (timestamp - MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)))
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)) = timestamp
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, HiInd)) += 1
                                ElseIf timestamp < MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)) Then
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, HiInd)) = &H8000000
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, HiInd)) -= MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd))
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, HiInd)) += timestamp
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)) = timestamp
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, HiInd)) += 1
                                Else
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, HiInd)) = timestamp
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, HiInd)) = 0
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, HiInd)) += 1
                                End If
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(3, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(0)
                                End If
                                MyFixedTraceDataCANOpen(5, MyAllFixedTraceDataCANID_order(1, HiInd)) = DLC
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(6, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(0)
                                End If
                                If DLC > 1 Then
                                    MyFixedTraceDataCANOpen(7, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(1)
                                End If
                                If DLC > 2 Then
                                    MyFixedTraceDataCANOpen(8, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(2)
                                End If
                                If DLC > 3 Then
                                    MyFixedTraceDataCANOpen(9, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(3)
                                End If
                                If DLC > 4 Then
                                    MyFixedTraceDataCANOpen(10, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(4)
                                End If
                                If DLC > 5 Then
                                    MyFixedTraceDataCANOpen(11, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(5)
                                End If
                                If DLC > 6 Then
                                    MyFixedTraceDataCANOpen(12, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(6)
                                End If
                                If DLC > 7 Then
                                    MyFixedTraceDataCANOpen(13, MyAllFixedTraceDataCANID_order(1, HiInd)) = DataArray(7)
                                End If
                                MyFixedTraceDataCANOpen(14, MyAllFixedTraceDataCANID_order(1, HiInd)) = IIf(RTR = True, 1, 0)
                                ' The method returns the data column stored beside the matched ID
                                ' at HiInd.
                                Return MyAllFixedTraceDataCANID_order(1, HiInd)
                            End If
                            ' Once the bounds meet or sit side by side and no end matched, CANID
                            ' fits just after the probe. For example, in 40, 30, 20, 10, the ID 25
                            ' first probes 20, which sets HiInd to 2. It then probes 30, which
                            ' sets LowInd to 1, and the bounds 1 and 2 are now adjacent, so 25
                            ' goes at column 2.
                            If ((LowInd = HiInd) = True OrElse (HiInd = LowInd + 1)) Then
                                ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                                ' Entries from Pos2Add+1 onward move one column right, copying
                                ' from the end so none is overwritten early. In the example, 20
                                ' and 10 move to columns 3 and 4.
                                For Pos3 As Integer = Qty To Pos2Add + 2 Step -1
                                    MyAllFixedTraceDataCANID_order(0, Pos3) = MyAllFixedTraceDataCANID_order(0, Pos3 - 1)
                                    MyAllFixedTraceDataCANID_order(1, Pos3) = MyAllFixedTraceDataCANID_order(1, Pos3 - 1)
                                Next
                                ' Pos2Add equals LowInd here, so the new pair lands at LowInd+1,
                                ' between the two bounds.
                                MyAllFixedTraceDataCANID_order(0, Pos2Add + 1) = CANID
                                ' As in the other insert paths, the new ID gets the next free data
                                ' column, and its fields are filled as for a first frame.
                                MyAllFixedTraceDataCANID_order(1, Pos2Add + 1) = index4MyFixedTraceDataCANOpen
                                MyFixedTraceDataCANOpen(0, index4MyFixedTraceDataCANOpen) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                                MyFixedTraceDataCANOpen(1, index4MyFixedTraceDataCANOpen) = (CANID >> 7) And &HF
                                MyFixedTraceDataCANOpen(2, index4MyFixedTraceDataCANOpen) = (CANID And &H7F)
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(3, index4MyFixedTraceDataCANOpen) = DataArray(0)
                                End If
                                MyFixedTraceDataCANOpen(4, index4MyFixedTraceDataCANOpen) = (CANID And &H7FF)
                                MyFixedTraceDataCANOpen(5, index4MyFixedTraceDataCANOpen) = DLC
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(6, index4MyFixedTraceDataCANOpen) = DataArray(0)
                                End If
                                If DLC > 1 Then
                                    MyFixedTraceDataCANOpen(7, index4MyFixedTraceDataCANOpen) = DataArray(1)
                                End If
                                If DLC > 2 Then
                                    MyFixedTraceDataCANOpen(8, index4MyFixedTraceDataCANOpen) = DataArray(2)
                                End If
                                If DLC > 3 Then
                                    MyFixedTraceDataCANOpen(9, index4MyFixedTraceDataCANOpen) = DataArray(3)
                                End If
                                If DLC > 4 Then
                                    MyFixedTraceDataCANOpen(10, index4MyFixedTraceDataCANOpen) = DataArray(4)
                                End If
                                If DLC > 5 Then
                                    MyFixedTraceDataCANOpen(11, index4MyFixedTraceDataCANOpen) = DataArray(5)
                                End If
                                If DLC > 6 Then
                                    MyFixedTraceDataCANOpen(12, index4MyFixedTraceDataCANOpen) = DataArray(6)
                                End If
                                If DLC > 7 Then
                                    MyFixedTraceDataCANOpen(13, index4MyFixedTraceDataCANOpen) = DataArray(7)
                                End If
                                MyFixedTraceDataCANOpen(14, index4MyFixedTraceDataCANOpen) = IIf(RTR = True, 1, 0)
                                MyFixedTraceDataCANOpen(15, index4MyFixedTraceDataCANOpen) = timestamp
                                MyFixedTraceDataCANOpen(16, index4MyFixedTraceDataCANOpen) = 0
                                MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen) = 1

                                ' The table grows after the fill to keep one spare column, and the
                                ' YellowColor lengths follow.
                                ReDim Preserve MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen + 1)
                                ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataCANOpen + 1)
                                ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataCANOpen + 1)

                                index4MyFixedTraceDataCANOpen += 1
                                ' The method returns the column just used, one below the
                                ' incremented counter.
                                Return index4MyFixedTraceDataCANOpen - 1
                            End If
                        ElseIf (CANID > MyAllFixedTraceDataCANID_order(0, Pos2Add)) Then
                            ' A larger ID lies before the probe in descending order, so the probe
                            ' becomes the new upper bound.
                            HiInd = Pos2Add
                            ' The probe never equals LowInd while the range spans more than one
                            ' entry, so a match at the lower end is caught here, before any
                            ' insert.
                            If CANID = MyAllFixedTraceDataCANID_order(0, LowInd) Then
                                If timestamp > MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)) Then
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, LowInd)) = (timestamp - MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)))
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)) = timestamp
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, LowInd)) += 1
                                ElseIf timestamp < MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)) Then
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, LowInd)) = &H8000000
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, LowInd)) -= MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd))
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, LowInd)) += timestamp
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)) = timestamp
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, LowInd)) += 1
                                Else
                                    MyFixedTraceDataCANOpen(15, MyAllFixedTraceDataCANID_order(1, LowInd)) = timestamp
                                    MyFixedTraceDataCANOpen(16, MyAllFixedTraceDataCANID_order(1, LowInd)) = 0
                                    MyFixedTraceDataCANOpen(17, MyAllFixedTraceDataCANID_order(1, LowInd)) += 1
                                End If
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(3, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(0)
                                End If
                                MyFixedTraceDataCANOpen(5, MyAllFixedTraceDataCANID_order(1, LowInd)) = DLC
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(6, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(0)
                                End If
                                If DLC > 1 Then
                                    MyFixedTraceDataCANOpen(7, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(1)
                                End If
                                If DLC > 2 Then
                                    MyFixedTraceDataCANOpen(8, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(2)
                                End If
                                If DLC > 3 Then
                                    MyFixedTraceDataCANOpen(9, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(3)
                                End If
                                If DLC > 4 Then
                                    MyFixedTraceDataCANOpen(10, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(4)
                                End If
                                If DLC > 5 Then
                                    MyFixedTraceDataCANOpen(11, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(5)
                                End If
                                If DLC > 6 Then
                                    MyFixedTraceDataCANOpen(12, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(6)
                                End If
                                If DLC > 7 Then
                                    MyFixedTraceDataCANOpen(13, MyAllFixedTraceDataCANID_order(1, LowInd)) = DataArray(7)
                                End If
                                MyFixedTraceDataCANOpen(14, MyAllFixedTraceDataCANID_order(1, LowInd)) = IIf(RTR = True, 1, 0)
                                ' The method returns the data column stored beside the matched ID
                                ' at LowInd.
                                Return MyAllFixedTraceDataCANID_order(1, LowInd)
                            End If
                            ' With adjacent or equal bounds, the new ID goes right after LowInd.
                            ' For example, with 10, 5 and ID 7, the probe 1 holds 5, so HiInd
                            ' becomes 1, and 7 is inserted at column 1, giving 10, 7, 5.
                            If ((LowInd = HiInd) = True OrElse (HiInd = LowInd + 1)) Then
                                ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                                ' The shift starts at LowInd+2, so only the entries after LowInd
                                ' move right, leaving column LowInd+1 free.
                                For Pos3 As Integer = Qty To LowInd + 2 Step -1
                                    MyAllFixedTraceDataCANID_order(0, Pos3) = MyAllFixedTraceDataCANID_order(0, Pos3 - 1)
                                    MyAllFixedTraceDataCANID_order(1, Pos3) = MyAllFixedTraceDataCANID_order(1, Pos3 - 1)
                                Next
                                ' The pair goes between LowInd and the old HiInd entry, which
                                ' keeps the index in descending order.
                                MyAllFixedTraceDataCANID_order(0, LowInd + 1) = CANID
                                MyAllFixedTraceDataCANID_order(1, LowInd + 1) = index4MyFixedTraceDataCANOpen
                                MyFixedTraceDataCANOpen(0, index4MyFixedTraceDataCANOpen) = IIf((CANID And &H20000000) = &H20000000, 1, 0)
                                MyFixedTraceDataCANOpen(1, index4MyFixedTraceDataCANOpen) = (CANID >> 7) And &HF
                                MyFixedTraceDataCANOpen(2, index4MyFixedTraceDataCANOpen) = (CANID And &H7F)
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(3, index4MyFixedTraceDataCANOpen) = DataArray(0)
                                End If
                                MyFixedTraceDataCANOpen(4, index4MyFixedTraceDataCANOpen) = (CANID And &H7FF)
                                MyFixedTraceDataCANOpen(5, index4MyFixedTraceDataCANOpen) = DLC
                                If DLC > 0 Then
                                    MyFixedTraceDataCANOpen(6, index4MyFixedTraceDataCANOpen) = DataArray(0)
                                End If
                                If DLC > 1 Then
                                    MyFixedTraceDataCANOpen(7, index4MyFixedTraceDataCANOpen) = DataArray(1)
                                End If
                                If DLC > 2 Then
                                    MyFixedTraceDataCANOpen(8, index4MyFixedTraceDataCANOpen) = DataArray(2)
                                End If
                                If DLC > 3 Then
                                    MyFixedTraceDataCANOpen(9, index4MyFixedTraceDataCANOpen) = DataArray(3)
                                End If
                                If DLC > 4 Then
                                    MyFixedTraceDataCANOpen(10, index4MyFixedTraceDataCANOpen) = DataArray(4)
                                End If
                                If DLC > 5 Then
                                    MyFixedTraceDataCANOpen(11, index4MyFixedTraceDataCANOpen) = DataArray(5)
                                End If
                                If DLC > 6 Then
                                    MyFixedTraceDataCANOpen(12, index4MyFixedTraceDataCANOpen) = DataArray(6)
                                End If
                                If DLC > 7 Then
                                    MyFixedTraceDataCANOpen(13, index4MyFixedTraceDataCANOpen) = DataArray(7)
                                End If
                                MyFixedTraceDataCANOpen(14, index4MyFixedTraceDataCANOpen) = IIf(RTR = True, 1, 0)
                                MyFixedTraceDataCANOpen(15, index4MyFixedTraceDataCANOpen) = timestamp
                                MyFixedTraceDataCANOpen(16, index4MyFixedTraceDataCANOpen) = 0
                                MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen) = 1

                                ' The spare column is restored after the fill, and the YellowColor
                                ' arrays grow to the same length.
                                ReDim Preserve MyFixedTraceDataCANOpen(17, index4MyFixedTraceDataCANOpen + 1)
                                ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataCANOpen + 1)
                                ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataCANOpen + 1)

                                index4MyFixedTraceDataCANOpen += 1
                                ' The method returns the new record's column. If the bounds are
                                ' still wider apart, the loop probes again with the narrowed
                                ' range.
                                Return index4MyFixedTraceDataCANOpen - 1
                            End If
                        End If
                    End While
                End If
            End If
        End If
    End Function

#End Region
#End Region
#End Region
End Class
