' Keeps one decoded record per distinct 29-bit CAN identifier. Each frame passed to
' InsertToOrderArray4J1939 either creates a new record or updates the existing record for its ID.
' In MyAllFixedTraceDataCANID_order, row 0 holds the known IDs in descending order and row 1
' holds, for each ID, the column of MyFixedTraceDataJ1939 with its decoded fields. New records go
' into the spare column named by index4MyFixedTraceDataJ1939 (column 0 for the first frame), after
' which the data array and both YellowColor arrays grow by one. The caller supplies Qty, the
' number of IDs already ordered, and the method never changes it.
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the MyFixedTraceDataJ1939 column that holds this CANID's record: a fresh column for
    ''' a new ID, or the existing column after an update. Record rows: 0 is the bit-29 flag, 1 a
    ''' masked ID field, 2 to 4 priority and bits 25 and 24, 5 to 7 PF, PS and source address, 8
    ''' DLC, 9 to 16 data bytes, 17 the last timestamp, 18 the interval since the previous frame of
    ''' this ID, and 19 the frame count.
    ''' </summary>
    Private Function InsertToOrderArray4J1939(ByVal Qty As Integer, ByVal CANID As UInteger, ByVal DLC As Byte, ByVal DataArray() As Byte, ByVal RTR As Boolean, ByVal timestamp As UInteger) As Integer
        ' Start_index and End_index bound the search window over the descending ID list, where
        ' entry 0 is the largest ID and entry Qty - 1 the smallest.
        Dim Start_index As Integer = 0
        ' With Qty 0 this is -1, but that branch returns before End_index is read.
        Dim End_index As Integer = Qty - 1
        Dim Current_index As Integer

        ' With an empty list the arrays are sized for one record plus one spare. The ID becomes
        ' order entry 0, pointing at data column 0.
        If Qty = 0 Then 'No data buffered yet
            ReDim Preserve MyAllFixedTraceDataCANID_order(1, 1)
            ' Column 1 is the spare column created just below, so the next new ID is written
            ' there.
            index4MyFixedTraceDataJ1939 = 1
            MyAllFixedTraceDataCANID_order(0, 0) = CANID
            ' Qty is 0 in this branch, so order entry 0 is linked to data column 0.
            MyAllFixedTraceDataCANID_order(1, 0) = Qty
            ' ReDim Preserve can only change the last dimension, which is why records are columns
            ' and the 20 rows stay fixed. Bound 1 gives column 0 for this record and column 1 in
            ' reserve, so later insertions can write before resizing.
            ReDim Preserve MyFixedTraceDataJ1939(19, Qty + 1)
            ' The two YellowColor arrays share the data array's upper column bound, giving every
            ' record column a matching slot.
            ReDim Preserve YellowColorWillBe_FixedWin(1)
            ReDim Preserve YellowColorCurrent_FixedWin(1)
            'Begin extracting and decoding data
            MyFixedTraceDataJ1939(0, Qty) = IIf((CANID And &H20000000UI) = &H20000000UI, 1UI, 0UI) 'edp
            ' Keeps bits 8 to 25 of the ID. For &H18EAFF00 this is &HEAFF before the PF test
            ' below.
            MyFixedTraceDataJ1939(1, Qty) = (CANID And &H3FFFFFFUI) >> 8UI

            ' Priority is bits 26 to 28, so &H18EAFF00 gives 6. The next two rows take the single
            ' bits 25 and 24, both 0 for that ID.
            MyFixedTraceDataJ1939(2, Qty) = (CANID >> 26UI) And &H7UI 'extract 3-bit priority
            MyFixedTraceDataJ1939(3, Qty) = (CANID >> 25UI) And &H1
            MyFixedTraceDataJ1939(4, Qty) = (CANID >> 24UI) And &H1

            ' PF, PS and source address are the three low bytes. &H18EAFF00 yields PF &HEA, PS
            ' &HFF and source address &H00.
            MyFixedTraceDataJ1939(5, Qty) = (CANID >> 16UI) And &HFFUI 'extract 8-bit PF
            MyFixedTraceDataJ1939(6, Qty) = (CANID >> 8UI) And &HFFUI 'extract 8-bit PS
            MyFixedTraceDataJ1939(7, Qty) = CANID And &HFFUI ': 'extract 8-bit source address

            ' When PF is below &HF0, the PS byte is cleared from row 1, so &HEAFF becomes &HEA00.
            ' Every PS value under that PF then shares one row-1 value, while PF &HF0 and above
            ' keep PS.
            If MyFixedTraceDataJ1939(5, Qty) < &HF0UI Then MyFixedTraceDataJ1939(1, Qty) = MyFixedTraceDataJ1939(1, Qty) And &H3FF00UI '/*mask the PS field if not PDU2 format

            MyFixedTraceDataJ1939(8, Qty) = DLC 'data length code, must be 8 for a normal CAN message
            ' Only the first DLC bytes are copied, at most eight, so DataArray must hold at least
            ' that many. Rows beyond DLC keep whatever the column already held.
            If DLC > 0 Then MyFixedTraceDataJ1939(9, Qty) = DataArray(0)
            If DLC > 1 Then MyFixedTraceDataJ1939(10, Qty) = DataArray(1)
            If DLC > 2 Then MyFixedTraceDataJ1939(11, Qty) = DataArray(2)
            If DLC > 3 Then MyFixedTraceDataJ1939(12, Qty) = DataArray(3)
            If DLC > 4 Then MyFixedTraceDataJ1939(13, Qty) = DataArray(4)
            If DLC > 5 Then MyFixedTraceDataJ1939(14, Qty) = DataArray(5)
            If DLC > 6 Then MyFixedTraceDataJ1939(15, Qty) = DataArray(6)
            If DLC > 7 Then MyFixedTraceDataJ1939(16, Qty) = DataArray(7)
            ' Row 17 seeds the interval calculation for the next frame with this ID; row 19 starts
            ' counting at 1.
            MyFixedTraceDataJ1939(17, Qty) = timestamp
            MyFixedTraceDataJ1939(18, Qty) = 0    'timestamp difference won't be applied to the first message
            MyFixedTraceDataJ1939(19, Qty) = 1 'first message comes
            'Finish extracting and decoding data
            Return 0
        Else 'Some data have been buffered
            ' The list is descending, so an ID below the last entry belongs at the end with no
            ' shifting. For example, with list &H300, &H200 and CANID &H100, the new ID goes to
            ' position 2.
            If CANID < MyAllFixedTraceDataCANID_order(0, End_index) Then
                'Puts this CAN ID at the end of the ID sequence buffer
                ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                ' Position Qty is the new last slot; the ReDim above made it, plus one unused
                ' column.
                MyAllFixedTraceDataCANID_order(0, Qty) = CANID
                ' Links the ID to the spare data column that the previous insertion left
                ' allocated.
                MyAllFixedTraceDataCANID_order(1, Qty) = index4MyFixedTraceDataJ1939
                'Raw trace data buffer addition
                'Begin extracting and decoding data
                MyFixedTraceDataJ1939(0, index4MyFixedTraceDataJ1939) = IIf((CANID And &H20000000UI) = &H20000000UI, 1UI, 0UI) 'edp
                ' Same field decoding as the first-record branch, written into that spare column.
                MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = (CANID And &H3FFFFFFUI) >> 8UI
                MyFixedTraceDataJ1939(2, index4MyFixedTraceDataJ1939) = (CANID >> 26UI) And &H7UI 'extract 3-bit priority
                MyFixedTraceDataJ1939(3, index4MyFixedTraceDataJ1939) = (CANID >> 25UI) And &H1
                MyFixedTraceDataJ1939(4, index4MyFixedTraceDataJ1939) = (CANID >> 24UI) And &H1
                MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) = (CANID >> 16UI) And &HFFUI 'extract 8-bit PF
                MyFixedTraceDataJ1939(6, index4MyFixedTraceDataJ1939) = (CANID >> 8UI) And &HFFUI 'extract 8-bit PS
                MyFixedTraceDataJ1939(7, index4MyFixedTraceDataJ1939) = CANID And &HFFUI ': 'extract 8-bit source address
                If MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) < &HF0UI Then MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) And &H3FF00UI '/*mask the PS field if not PDU2 format
                MyFixedTraceDataJ1939(8, index4MyFixedTraceDataJ1939) = DLC 'data length code, must be 8 for a normal CAN message
                If DLC > 0 Then MyFixedTraceDataJ1939(9, index4MyFixedTraceDataJ1939) = DataArray(0)
                If DLC > 1 Then MyFixedTraceDataJ1939(10, index4MyFixedTraceDataJ1939) = DataArray(1)
                If DLC > 2 Then MyFixedTraceDataJ1939(11, index4MyFixedTraceDataJ1939) = DataArray(2)
                If DLC > 3 Then MyFixedTraceDataJ1939(12, index4MyFixedTraceDataJ1939) = DataArray(3)
                If DLC > 4 Then MyFixedTraceDataJ1939(13, index4MyFixedTraceDataJ1939) = DataArray(4)
                If DLC > 5 Then MyFixedTraceDataJ1939(14, index4MyFixedTraceDataJ1939) = DataArray(5)
                If DLC > 6 Then MyFixedTraceDataJ1939(15, index4MyFixedTraceDataJ1939) = DataArray(6)
                If DLC > 7 Then MyFixedTraceDataJ1939(16, index4MyFixedTraceDataJ1939) = DataArray(7)
                MyFixedTraceDataJ1939(17, index4MyFixedTraceDataJ1939) = timestamp
                MyFixedTraceDataJ1939(18, index4MyFixedTraceDataJ1939) = 0
                MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939) = 1
                'Finish extracting and decoding data
                ReDim Preserve MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939 + 1)
                ' The YellowColor arrays are resized to the new data bound, keeping their upper
                ' bound equal to its column bound.
                ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                ' Advancing after the ReDim keeps index4MyFixedTraceDataJ1939 pointing at an
                ' allocated but unused column. The value returned is the column just filled.
                index4MyFixedTraceDataJ1939 = index4MyFixedTraceDataJ1939 + 1
                Return index4MyFixedTraceDataJ1939 - 1
            End If
            ' An ID larger than entry 0 goes to the front. Every pair moves one slot right,
            ' copying from the end backwards so no pair is overwritten before it is moved.
            If CANID > MyAllFixedTraceDataCANID_order(0, Start_index) Then
                ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                For i As Integer = Qty To 1 Step -1
                    MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                    MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                Next
                ' The front slot receives the new ID, linked to the spare data column.
                MyAllFixedTraceDataCANID_order(0, 0) = CANID
                MyAllFixedTraceDataCANID_order(1, 0) = index4MyFixedTraceDataJ1939
                'Raw trace data buffer addition
                'Begin extracting and decoding data
                MyFixedTraceDataJ1939(0, index4MyFixedTraceDataJ1939) = IIf((CANID And &H20000000UI) = &H20000000UI, 1UI, 0UI) 'edp
                ' Decodes into the spare column exactly as the append branch does.
                MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = (CANID And &H3FFFFFFUI) >> 8UI
                MyFixedTraceDataJ1939(2, index4MyFixedTraceDataJ1939) = (CANID >> 26UI) And &H7UI 'extract 3-bit priority
                MyFixedTraceDataJ1939(3, index4MyFixedTraceDataJ1939) = (CANID >> 25UI) And &H1
                MyFixedTraceDataJ1939(4, index4MyFixedTraceDataJ1939) = (CANID >> 24UI) And &H1
                MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) = (CANID >> 16UI) And &HFFUI 'extract 8-bit PF
                MyFixedTraceDataJ1939(6, index4MyFixedTraceDataJ1939) = (CANID >> 8UI) And &HFFUI 'extract 8-bit PS
                MyFixedTraceDataJ1939(7, index4MyFixedTraceDataJ1939) = CANID And &HFFUI ': 'extract 8-bit source address
                If MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) < &HF0UI Then MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) And &H3FF00UI '/*mask the PS field if not PDU2 format
                MyFixedTraceDataJ1939(8, index4MyFixedTraceDataJ1939) = DLC 'data length code, must be 8 for a normal CAN message
                If DLC > 0 Then MyFixedTraceDataJ1939(9, index4MyFixedTraceDataJ1939) = DataArray(0)
                If DLC > 1 Then MyFixedTraceDataJ1939(10, index4MyFixedTraceDataJ1939) = DataArray(1)
                If DLC > 2 Then MyFixedTraceDataJ1939(11, index4MyFixedTraceDataJ1939) = DataArray(2)
                If DLC > 3 Then MyFixedTraceDataJ1939(12, index4MyFixedTraceDataJ1939) = DataArray(3)
                If DLC > 4 Then MyFixedTraceDataJ1939(13, index4MyFixedTraceDataJ1939) = DataArray(4)
                If DLC > 5 Then MyFixedTraceDataJ1939(14, index4MyFixedTraceDataJ1939) = DataArray(5)
                If DLC > 6 Then MyFixedTraceDataJ1939(15, index4MyFixedTraceDataJ1939) = DataArray(6)
                If DLC > 7 Then MyFixedTraceDataJ1939(16, index4MyFixedTraceDataJ1939) = DataArray(7)
                MyFixedTraceDataJ1939(17, index4MyFixedTraceDataJ1939) = timestamp
                MyFixedTraceDataJ1939(18, index4MyFixedTraceDataJ1939) = 0
                MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939) = 1
                'Finish extracting and decoding data
                ReDim Preserve MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939 + 1)
                ' Grows the colour arrays to match the data array resized above.
                ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                ' Moves the counter onto the newly created spare column before returning the
                ' filled one.
                index4MyFixedTraceDataJ1939 = index4MyFixedTraceDataJ1939 + 1
                Return index4MyFixedTraceDataJ1939 - 1
            End If
            'Raw trace data buffer replacement will be implemented within one of the two following search operations in which a CANID match will be found
            Do
                ' Reaching the loop means CANID lies between the smallest and largest entries
                ' inclusive, so it is either found or placed between two neighbours. The midpoint
                ' rounds Start + End + 0.5 with Math.Round, which sends halves to even, then
                ' integer-divides by 2. Start 0 and End 3 give Round(3.5) = 4, hence 2. Start 0
                ' and End 2 give Round(2.5) = 2, hence 1. Start 0 and End 0 give 0.
                Current_index = CInt(Math.Round(Start_index + End_index + 0.5) \ 2)
                ' A match updates the existing record in place. Rows 0 to 7 are left alone because
                ' they depend only on the ID, which is unchanged.
                If CANID = MyAllFixedTraceDataCANID_order(0, Current_index) Then
                    'Update raw trace data buffer
                    'Begin extracting and decoding data
                    If timestamp > MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) Then 'check if new time > old time for the same CAN ID
                        ' Normal case: old 1000 and new 1250 store 250 in row 18. Row 17 then
                        ' takes the new time, and row 19 counts the frame.
                        MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) = timestamp - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) 'calculate time diff
                        MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) = timestamp
                        MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Current_index)) += 1
                    ElseIf timestamp < MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) Then 'check if n < o whcih means timer rollover
                        ' A smaller timestamp is treated as the counter having wrapped at
                        ' &H8000000. The interval is &H8000000 minus old plus new, built over
                        ' three assignments: old &H7FFFFF0 and new &H10 give &H20.
                        MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) = &H8000000UI 'this is the max count + 1 of candle's timer
                        MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index))
                        MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) + timestamp
                        MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) = timestamp
                        MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Current_index)) += 1
                    Else 'miracle, 2 msgs same CAN ID occured at the same timestamp
                        ' Equal timestamps store a zero interval but still count the frame.
                        MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Current_index)) = timestamp
                        MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Current_index)) = 0
                        MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Current_index)) += 1
                    End If
                    ' DLC and payload take the newest frame's values. Bytes beyond a shorter new
                    ' DLC keep the previous frame's data.
                    MyFixedTraceDataJ1939(8, MyAllFixedTraceDataCANID_order(1, Current_index)) = DLC 'data length code, must be 8 for a normal CAN message
                    If DLC > 0 Then MyFixedTraceDataJ1939(9, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(0)
                    If DLC > 1 Then MyFixedTraceDataJ1939(10, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(1)
                    If DLC > 2 Then MyFixedTraceDataJ1939(11, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(2)
                    If DLC > 3 Then MyFixedTraceDataJ1939(12, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(3)
                    If DLC > 4 Then MyFixedTraceDataJ1939(13, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(4)
                    If DLC > 5 Then MyFixedTraceDataJ1939(14, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(5)
                    If DLC > 6 Then MyFixedTraceDataJ1939(15, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(6)
                    If DLC > 7 Then MyFixedTraceDataJ1939(16, MyAllFixedTraceDataCANID_order(1, Current_index)) = DataArray(7)
                    'Finish extracting and decoding data
                    Return MyAllFixedTraceDataCANID_order(1, Current_index)
                ElseIf CANID < MyAllFixedTraceDataCANID_order(0, Current_index) Then
                    ' In a descending list a smaller ID lies after Current_index, so the lower
                    ' bound moves up to it. The untouched bound is then checked directly for an
                    ' exact match.
                    Start_index = Current_index
                    ' An exact match at the window's upper-index edge is handled here without
                    ' another pass of the loop.
                    If CANID = MyAllFixedTraceDataCANID_order(0, End_index) Then
                        'Update raw trace data buffer--REPLACEMENT
                        'Begin extracting and decoding data
                        If timestamp > MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) Then 'check if new time > old time for the same CAN ID
                            ' Same interval, timestamp and count update as the midpoint match,
                            ' applied to the record linked from End_index.
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) = timestamp - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) 'calculate time diff
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) = timestamp
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, End_index)) += 1
                        ElseIf timestamp < MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) Then 'check if n < o whcih means timer rollover
                            ' Wraparound interval for the record at End_index, computed the same
                            ' way as in the midpoint match.
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) = &H8000000UI 'this is the max count + 1 of candle's timer
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index))
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) + timestamp
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) = timestamp
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, End_index)) += 1
                        Else 'miracle, 2 msgs same CAN ID occured at the same timestamp
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, End_index)) = timestamp
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, End_index)) = 0
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, End_index)) += 1
                        End If
                        ' Payload overwrite for the End_index record, following the same DLC rule.
                        MyFixedTraceDataJ1939(8, MyAllFixedTraceDataCANID_order(1, End_index)) = DLC 'data length code, must be 8 for a normal CAN message
                        If DLC > 0 Then MyFixedTraceDataJ1939(9, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(0)
                        If DLC > 1 Then MyFixedTraceDataJ1939(10, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(1)
                        If DLC > 2 Then MyFixedTraceDataJ1939(11, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(2)
                        If DLC > 3 Then MyFixedTraceDataJ1939(12, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(3)
                        If DLC > 4 Then MyFixedTraceDataJ1939(13, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(4)
                        If DLC > 5 Then MyFixedTraceDataJ1939(14, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(5)
                        If DLC > 6 Then MyFixedTraceDataJ1939(15, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(6)
                        If DLC > 7 Then MyFixedTraceDataJ1939(16, MyAllFixedTraceDataCANID_order(1, End_index)) = DataArray(7)
                        'Finish extracting and decoding data
                        Return MyAllFixedTraceDataCANID_order(1, End_index)
                    ElseIf (Start_index = End_index) OrElse (End_index = Start_index + 1) Then
                        ' Puts this CAN ID in the proper position in the ID sequence buffer
                        ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                        ' Once the window holds one or two entries without a match, the ID belongs
                        ' just after Current_index, so later pairs shift right. With list &H500,
                        ' &H300, &H100 and CANID &H200, the midpoint is 1, Start becomes 1 and End
                        ' is 2. The entry &H100 moves to 3, and &H200 lands at 2.
                        For i As Integer = Qty To Current_index + 2 Step -1
                            MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                            MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                        Next
                        ' The opened slot receives the ID, linked to the spare data column, which
                        ' is then filled below.
                        MyAllFixedTraceDataCANID_order(0, Current_index + 1) = CANID
                        MyAllFixedTraceDataCANID_order(1, Current_index + 1) = index4MyFixedTraceDataJ1939
                        'Raw trace data buffer addition
                        'Begin extracting and decoding data
                        MyFixedTraceDataJ1939(0, index4MyFixedTraceDataJ1939) = IIf((CANID And &H20000000UI) = &H20000000UI, 1UI, 0UI) 'edp
                        ' Fresh decode of every ID-derived row, since this column has never held a
                        ' record.
                        MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = (CANID And &H3FFFFFFUI) >> 8UI
                        MyFixedTraceDataJ1939(2, index4MyFixedTraceDataJ1939) = (CANID >> 26UI) And &H7UI 'extract 3-bit priority
                        MyFixedTraceDataJ1939(3, index4MyFixedTraceDataJ1939) = (CANID >> 25UI) And &H1
                        MyFixedTraceDataJ1939(4, index4MyFixedTraceDataJ1939) = (CANID >> 24UI) And &H1
                        MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) = (CANID >> 16UI) And &HFFUI 'extract 8-bit PF
                        MyFixedTraceDataJ1939(6, index4MyFixedTraceDataJ1939) = (CANID >> 8UI) And &HFFUI 'extract 8-bit PS
                        MyFixedTraceDataJ1939(7, index4MyFixedTraceDataJ1939) = CANID And &HFFUI ': 'extract 8-bit source address
                        If MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) < &HF0UI Then MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) And &H3FF00UI '/*mask the PS field if not PDU2 format
                        MyFixedTraceDataJ1939(8, index4MyFixedTraceDataJ1939) = DLC 'data length code, must be 8 for a normal CAN message
                        If DLC > 0 Then MyFixedTraceDataJ1939(9, index4MyFixedTraceDataJ1939) = DataArray(0)
                        If DLC > 1 Then MyFixedTraceDataJ1939(10, index4MyFixedTraceDataJ1939) = DataArray(1)
                        If DLC > 2 Then MyFixedTraceDataJ1939(11, index4MyFixedTraceDataJ1939) = DataArray(2)
                        If DLC > 3 Then MyFixedTraceDataJ1939(12, index4MyFixedTraceDataJ1939) = DataArray(3)
                        If DLC > 4 Then MyFixedTraceDataJ1939(13, index4MyFixedTraceDataJ1939) = DataArray(4)
                        If DLC > 5 Then MyFixedTraceDataJ1939(14, index4MyFixedTraceDataJ1939) = DataArray(5)
                        If DLC > 6 Then MyFixedTraceDataJ1939(15, index4MyFixedTraceDataJ1939) = DataArray(6)
                        If DLC > 7 Then MyFixedTraceDataJ1939(16, index4MyFixedTraceDataJ1939) = DataArray(7)
                        MyFixedTraceDataJ1939(17, index4MyFixedTraceDataJ1939) = timestamp
                        MyFixedTraceDataJ1939(18, index4MyFixedTraceDataJ1939) = 0
                        MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939) = 1
                        'Finish extracting and decoding data
                        ReDim Preserve MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939 + 1)
                        ' Keeps the colour arrays sized with the data array.
                        ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                        ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                        ' Restores the spare-column invariant before returning the new record's
                        ' column.
                        index4MyFixedTraceDataJ1939 = index4MyFixedTraceDataJ1939 + 1
                        Return index4MyFixedTraceDataJ1939 - 1
                    End If
                ElseIf CANID > MyAllFixedTraceDataCANID_order(0, Current_index) Then
                    ' A larger ID lies before Current_index, so the upper bound moves down to it,
                    ' and the lower bound is tested for an exact match.
                    End_index = Current_index
                    ' An exact match at the window's lower-index edge is handled here.
                    If CANID = MyAllFixedTraceDataCANID_order(0, Start_index) Then
                        'Update raw trace data buffer--REPLACEMENT
                        'Begin extracting and decoding data
                        If timestamp > MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) Then 'check if new time > old time for the same CAN ID
                            ' Interval and count update for the record linked from Start_index.
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) = timestamp - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) 'calculate time diff
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) = timestamp
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Start_index)) += 1
                        ElseIf timestamp < MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) Then 'check if n < o which means timer rollover
                            ' Wraparound interval for the Start_index record.
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) = &H8000000UI 'this is the max count + 1 of candle's timer
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) - MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index))
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) = MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) + timestamp
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) = timestamp
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Start_index)) += 1
                        Else 'miracle, 2 msgs same CAN ID occured at the same timestamp
                            MyFixedTraceDataJ1939(17, MyAllFixedTraceDataCANID_order(1, Start_index)) = timestamp
                            MyFixedTraceDataJ1939(18, MyAllFixedTraceDataCANID_order(1, Start_index)) = 0
                            MyFixedTraceDataJ1939(19, MyAllFixedTraceDataCANID_order(1, Start_index)) += 1
                        End If
                        ' Payload overwrite for the Start_index record, following the same DLC
                        ' rule as the other update paths.
                        MyFixedTraceDataJ1939(8, MyAllFixedTraceDataCANID_order(1, Start_index)) = DLC 'data length code, must be 8 for a normal CAN message
                        If DLC > 0 Then MyFixedTraceDataJ1939(9, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(0)
                        If DLC > 1 Then MyFixedTraceDataJ1939(10, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(1)
                        If DLC > 2 Then MyFixedTraceDataJ1939(11, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(2)
                        If DLC > 3 Then MyFixedTraceDataJ1939(12, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(3)
                        If DLC > 4 Then MyFixedTraceDataJ1939(13, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(4)
                        If DLC > 5 Then MyFixedTraceDataJ1939(14, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(5)
                        If DLC > 6 Then MyFixedTraceDataJ1939(15, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(6)
                        If DLC > 7 Then MyFixedTraceDataJ1939(16, MyAllFixedTraceDataCANID_order(1, Start_index)) = DataArray(7)
                        'Finish extracting and decoding data
                        Return MyAllFixedTraceDataCANID_order(1, Start_index)
                    ElseIf (Start_index = End_index) OrElse (End_index = Start_index + 1) Then
                        ' Puts this CAN ID in the proper position in the ID sequence buffer
                        ReDim Preserve MyAllFixedTraceDataCANID_order(1, Qty + 1)
                        ' Inserts just after Start_index. With list &H500, &H300, &H100 and CANID
                        ' &H400, the midpoint 1 holds &H300, so End becomes 1. Start 0 and End 1
                        ' are adjacent, so &H300 and &H100 shift right and &H400 lands at index 1.
                        For i As Integer = Qty To Start_index + 2 Step -1
                            MyAllFixedTraceDataCANID_order(0, i) = MyAllFixedTraceDataCANID_order(0, i - 1)
                            MyAllFixedTraceDataCANID_order(1, i) = MyAllFixedTraceDataCANID_order(1, i - 1)
                        Next
                        ' The vacated slot receives the new ID, pointing at the spare data column.
                        MyAllFixedTraceDataCANID_order(0, Start_index + 1) = CANID
                        MyAllFixedTraceDataCANID_order(1, Start_index + 1) = index4MyFixedTraceDataJ1939
                        'Raw trace data buffer addition
                        'Begin extracting and decoding data
                        MyFixedTraceDataJ1939(0, index4MyFixedTraceDataJ1939) = IIf((CANID And &H20000000UI) = &H20000000UI, 1UI, 0UI) 'edp
                        ' Decodes the new ID into that column, using the same bit layout as the
                        ' other insertion paths.
                        MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = (CANID And &H3FFFFFFUI) >> 8UI
                        MyFixedTraceDataJ1939(2, index4MyFixedTraceDataJ1939) = (CANID >> 26UI) And &H7UI 'extract 3-bit priority
                        MyFixedTraceDataJ1939(3, index4MyFixedTraceDataJ1939) = (CANID >> 25UI) And &H1
                        MyFixedTraceDataJ1939(4, index4MyFixedTraceDataJ1939) = (CANID >> 24UI) And &H1
                        MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) = (CANID >> 16UI) And &HFFUI 'extract 8-bit PF
                        MyFixedTraceDataJ1939(6, index4MyFixedTraceDataJ1939) = (CANID >> 8UI) And &HFFUI 'extract 8-bit PS
                        MyFixedTraceDataJ1939(7, index4MyFixedTraceDataJ1939) = CANID And &HFFUI ': 'extract 8-bit source address
                        If MyFixedTraceDataJ1939(5, index4MyFixedTraceDataJ1939) < &HF0UI Then MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) = MyFixedTraceDataJ1939(1, index4MyFixedTraceDataJ1939) And &H3FF00UI '/*mask the PS field if not PDU2 format
                        MyFixedTraceDataJ1939(8, index4MyFixedTraceDataJ1939) = DLC 'data length code, must be 8 for a normal CAN message
                        If DLC > 0 Then MyFixedTraceDataJ1939(9, index4MyFixedTraceDataJ1939) = DataArray(0)
                        If DLC > 1 Then MyFixedTraceDataJ1939(10, index4MyFixedTraceDataJ1939) = DataArray(1)
                        If DLC > 2 Then MyFixedTraceDataJ1939(11, index4MyFixedTraceDataJ1939) = DataArray(2)
                        If DLC > 3 Then MyFixedTraceDataJ1939(12, index4MyFixedTraceDataJ1939) = DataArray(3)
                        If DLC > 4 Then MyFixedTraceDataJ1939(13, index4MyFixedTraceDataJ1939) = DataArray(4)
                        If DLC > 5 Then MyFixedTraceDataJ1939(14, index4MyFixedTraceDataJ1939) = DataArray(5)
                        If DLC > 6 Then MyFixedTraceDataJ1939(15, index4MyFixedTraceDataJ1939) = DataArray(6)
                        If DLC > 7 Then MyFixedTraceDataJ1939(16, index4MyFixedTraceDataJ1939) = DataArray(7)
                        MyFixedTraceDataJ1939(17, index4MyFixedTraceDataJ1939) = timestamp
                        MyFixedTraceDataJ1939(18, index4MyFixedTraceDataJ1939) = 0
                        MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939) = 1
                        'Finish extracting and decoding data
                        ReDim Preserve MyFixedTraceDataJ1939(19, index4MyFixedTraceDataJ1939 + 1)
                        ' The colour arrays follow the data array's new column bound.
                        ReDim Preserve YellowColorWillBe_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                        ReDim Preserve YellowColorCurrent_FixedWin(index4MyFixedTraceDataJ1939 + 1)
                        ' Leaves a fresh spare column for the next new ID; the column just written
                        ' is returned.
                        index4MyFixedTraceDataJ1939 = index4MyFixedTraceDataJ1939 + 1
                        Return index4MyFixedTraceDataJ1939 - 1
                    End If
                End If
            Loop
        End If
    End Function


End Class
