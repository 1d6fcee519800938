Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Copies one batch of received frames into MyRollingTraceDataNoProtocol, one column per frame
    ''' in 14 rows: 0 the bit-29 flag, 1 the masked identifier, 2 DLC, 3 to 10 data bytes, 11 the
    ''' remote flag, 12 the raw timestamp and 13 the time since the previous frame. Only the newest
    ''' 100 frames are kept, and FrameQty is passed back as the number of columns filled. CANID,
    ''' Remote, DLC, timestamp and Data must each hold at least FrameQty entries.
    ''' </summary>
    Private Sub ReceiveDataTransfer2RollingTraceData4NoProtocol(ByRef FrameQty As UInt16, ByVal CANID() As UInt32, ByVal Remote() As Boolean, ByVal DLC() As Byte, ByVal Data()() As Byte, ByVal timestamp() As UInt32)
        Dim i As Integer
        'For Rolling Trace Screen
        If FrameQty > 100 Then
            ' ReDim throws away the previous batch, so every call rebuilds the table. Data rows
            ' past a frame's DLC keep the element type's default value, not bytes left over from
            ' an older frame.
            ReDim MyRollingTraceDataNoProtocol(13, 99)
            ' Column i reads source frame i + FrameQty - 100, so the window is the newest 100
            ' frames. Example: FrameQty 150 maps columns 0 to 99 onto frames 50 to 149, and frames
            ' 0 to 49 are dropped.
            For i = 0 To 99
                ' IIf treats any nonzero result of the mask as True, so the row holds 1 when bit
                ' 29 of the identifier is set and 0 otherwise.
                MyRollingTraceDataNoProtocol(0, i) = IIf(CANID(i + FrameQty - 100) And &H20000000UI, 1, 0)
                ' This mask clears bits 29 and 31 and keeps bit 30 and bits 0 to 28 of the
                ' identifier.
                MyRollingTraceDataNoProtocol(1, i) = CANID(i + FrameQty - 100) And &H5FFFFFFF
                ' The DLC is stored unchanged and then decides which of the eight data rows below
                ' are filled.
                MyRollingTraceDataNoProtocol(2, i) = DLC(i + FrameQty - 100)
                ' Each byte is copied only when DLC reaches past it, so Data(k) needs at least the
                ' lesser of DLC and 8 bytes. A DLC above 8 still copies only bytes 0 to 7.
                If DLC(i + FrameQty - 100) > 0 Then MyRollingTraceDataNoProtocol(3, i) = Data(i + FrameQty - 100)(0)
                If DLC(i + FrameQty - 100) > 1 Then MyRollingTraceDataNoProtocol(4, i) = Data(i + FrameQty - 100)(1)
                If DLC(i + FrameQty - 100) > 2 Then MyRollingTraceDataNoProtocol(5, i) = Data(i + FrameQty - 100)(2)
                If DLC(i + FrameQty - 100) > 3 Then MyRollingTraceDataNoProtocol(6, i) = Data(i + FrameQty - 100)(3)
                If DLC(i + FrameQty - 100) > 4 Then MyRollingTraceDataNoProtocol(7, i) = Data(i + FrameQty - 100)(4)
                If DLC(i + FrameQty - 100) > 5 Then MyRollingTraceDataNoProtocol(8, i) = Data(i + FrameQty - 100)(5)
                If DLC(i + FrameQty - 100) > 6 Then MyRollingTraceDataNoProtocol(9, i) = Data(i + FrameQty - 100)(6)
                If DLC(i + FrameQty - 100) > 7 Then MyRollingTraceDataNoProtocol(10, i) = Data(i + FrameQty - 100)(7)
                ' The Boolean remote flag becomes 1 or 0 so it fits the numeric table like the
                ' other rows.
                MyRollingTraceDataNoProtocol(11, i) = IIf(Remote(i + FrameQty - 100), 1, 0)
                ' The raw timestamp is kept in row 12 because the next column's delta is computed
                ' from this stored value, not from the source array.
                MyRollingTraceDataNoProtocol(12, i) = timestamp(i + FrameQty - 100)
                ' Only the first column needs a reference point outside the table. Every later
                ' column is measured against the column before it.
                If i = 0 Then
                    ' The first kept frame's delta is measured against the frame just before the
                    ' 100-frame window, not against LastTimeStamp4Noprotocol.
                    If timestamp(FrameQty - 100) >= timestamp(FrameQty - 101) Then
                        ' Example without a wrap: previous 1000 and current 1250 give 250.
                        MyRollingTraceDataNoProtocol(13, i) = timestamp(i + FrameQty - 100) - timestamp(FrameQty - 101)
                    Else
                        ' The timestamp counter wraps at 134217728 (2^27), so an earlier-looking
                        ' value means one wrap. Example: previous 134217700 and current 20 give 28
                        ' + 20 = 48.
                        MyRollingTraceDataNoProtocol(13, i) = 134217728UI - timestamp(FrameQty - 101) + timestamp(i + FrameQty - 100)
                    End If
                Else
                    ' Later columns compare with row 12 of the previous column. For this protocol
                    ' no frame is skipped, so that is always the source frame just before this
                    ' one.
                    If timestamp(i + FrameQty - 100) >= MyRollingTraceDataNoProtocol(12, i - 1) Then
                        MyRollingTraceDataNoProtocol(13, i) = timestamp(i + FrameQty - 100) - MyRollingTraceDataNoProtocol(12, i - 1)
                    Else
                        ' This is the same one-wrap formula as above, applied between neighbouring
                        ' columns of the window.
                        MyRollingTraceDataNoProtocol(13, i) = 134217728UI - MyRollingTraceDataNoProtocol(12, i - 1) + timestamp(i + FrameQty - 100)
                    End If
                End If
            Next i
            ' The newest frame's timestamp is saved so that the next call's first delta in the
            ' 100-or-fewer branch continues from here, even though older frames of this batch were
            ' never shown.
            LastTimeStamp4Noprotocol = timestamp(FrameQty - 1)
            ' FrameQty is ByRef, so the caller learns that the table holds exactly 100 columns.
            FrameQty = 100
        Else
            ' With 100 frames or fewer, every frame gets a column and FrameQty is left unchanged.
            ReDim MyRollingTraceDataNoProtocol(13, FrameQty - 1)
            ' Here column i and source frame i coincide, so no window offset is needed.
            For i = 0 To FrameQty - 1
                MyRollingTraceDataNoProtocol(0, i) = IIf(CANID(i) And &H20000000UI, 1, 0)
                MyRollingTraceDataNoProtocol(1, i) = CANID(i) And &H5FFFFFFF
                MyRollingTraceDataNoProtocol(2, i) = DLC(i)
                If DLC(i) > 0 Then MyRollingTraceDataNoProtocol(3, i) = Data(i)(0)
                If DLC(i) > 1 Then MyRollingTraceDataNoProtocol(4, i) = Data(i)(1)
                If DLC(i) > 2 Then MyRollingTraceDataNoProtocol(5, i) = Data(i)(2)
                If DLC(i) > 3 Then MyRollingTraceDataNoProtocol(6, i) = Data(i)(3)
                If DLC(i) > 4 Then MyRollingTraceDataNoProtocol(7, i) = Data(i)(4)
                If DLC(i) > 5 Then MyRollingTraceDataNoProtocol(8, i) = Data(i)(5)
                If DLC(i) > 6 Then MyRollingTraceDataNoProtocol(9, i) = Data(i)(6)
                If DLC(i) > 7 Then MyRollingTraceDataNoProtocol(10, i) = Data(i)(7)
                MyRollingTraceDataNoProtocol(11, i) = IIf(Remote(i), 1, 0)
                MyRollingTraceDataNoProtocol(12, i) = timestamp(i)
                If i = 0 Then
                    ' Across calls, the first delta continues from the last timestamp of the
                    ' previous batch.
                    If timestamp(i) >= LastTimeStamp4Noprotocol Then
                        ' Example: LastTimeStamp4Noprotocol 5000 and timestamp(0) 5600 give 600.
                        MyRollingTraceDataNoProtocol(13, i) = timestamp(i) - LastTimeStamp4Noprotocol
                    Else
                        MyRollingTraceDataNoProtocol(13, i) = 134217728UI - LastTimeStamp4Noprotocol + timestamp(i)
                    End If
                Else
                    If timestamp(i) >= MyRollingTraceDataNoProtocol(12, i - 1) Then
                        MyRollingTraceDataNoProtocol(13, i) = timestamp(i) - MyRollingTraceDataNoProtocol(12, i - 1)
                    Else
                        MyRollingTraceDataNoProtocol(13, i) = 134217728UI - MyRollingTraceDataNoProtocol(12, i - 1) + timestamp(i)
                    End If
                End If
            Next i
            ' As in the other branch, this is the reference point for the first delta of the next
            ' call.
            LastTimeStamp4Noprotocol = timestamp(FrameQty - 1)
        End If
    End Sub

    ''' <summary>
    ''' Builds MyRollingTraceDataJ1939 from a batch. It keeps only non-remote frames with bit 30 of
    ''' CANID set and splits each identifier into 19 rows: 0 the bit-29 flag, 1 bits 8 to 25 (with
    ''' PS cleared when PF is below 240), 2 bits 26 to 28, 3 bit 25, 4 bit 24, 5 PF, 6 PS, 7 SA, 8
    ''' DLC, 9 to 16 data, 17 the timestamp and 18 the delta. Kept frames are packed into
    ''' consecutive columns, and FrameQty returns how many columns are valid.
    ''' </summary>
    Private Sub ReceiveDataTransfer2RollingTraceData4J1939(ByRef FrameQty As UInt16, ByVal CANID() As UInt32, ByVal Remote() As Boolean, ByVal DLC() As Byte, ByVal Data()() As Byte, ByVal timestamp() As UInt32)
        ' j is the next column to write. It rises only when a frame is kept.
        Dim j As Integer
        Dim i As Integer
        ' This counts skipped frames. The kept count is the number of examined frames minus this
        ' value.
        Dim InvalidFrameQty As Integer
        'For Rolling Trace Screen
        j = 0
        InvalidFrameQty = 0
        ' The 100-frame cut is taken before filtering, so a long batch can yield fewer than 100
        ' columns. Example: FrameQty 130 with 10 skipped frames among the newest 100 leaves 90
        ' columns and sets FrameQty to 90.
        If FrameQty > 100 Then
            i = 0
            ' The table is first sized for the full window and trimmed after the loop, once the
            ' kept count is known.
            ReDim MyRollingTraceDataJ1939(18, 99)
            ' The Do...Loop While runs the body for i from 0 to 99, the same 100 source frames as
            ' the no-protocol window.
            Do
                ' Remote frames and frames with bit 30 of CANID clear are skipped and counted.
                ' Rows are packed with j, so row j lags source index i by the number skipped so
                ' far.
                If Remote(i + FrameQty - 100) OrElse ((CANID(i + FrameQty - 100) And &H40000000UI) = 0) Then
                    'pass
                    InvalidFrameQty += 1
                Else
                    MyRollingTraceDataJ1939(0, j) = IIf(CANID(i + FrameQty - 100) And &H20000000UI, 1, 0)
                    ' Bits 8 to 25 of the identifier. Example: CANID &H18EAFF00 gives &H0EAFF
                    ' here, priority 6, PF &HEA, PS &HFF and SA &H00.
                    MyRollingTraceDataJ1939(1, j) = (CANID(i + FrameQty - 100) And &H3FFFFFF) >> 8
                    ' These are the three bits 26 to 28, so the value is always between 0 and 7.
                    MyRollingTraceDataJ1939(2, j) = (CANID(i + FrameQty - 100) >> 26) And 7
                    ' This row and the next each hold one bit, 25 and 24. For &H18EAFF00 both are
                    ' 0.
                    MyRollingTraceDataJ1939(3, j) = (CANID(i + FrameQty - 100) >> 25) And 1
                    MyRollingTraceDataJ1939(4, j) = (CANID(i + FrameQty - 100) >> 24) And 1
                    ' Rows 5, 6 and 7 take bits 16 to 23, 8 to 15 and 0 to 7 respectively. Row 5
                    ' is then read back by the PF test below.
                    MyRollingTraceDataJ1939(5, j) = (CANID(i + FrameQty - 100) >> 16) And &HFFUI
                    MyRollingTraceDataJ1939(6, j) = (CANID(i + FrameQty - 100) >> 8) And &HFFUI
                    MyRollingTraceDataJ1939(7, j) = CANID(i + FrameQty - 100) And &HFFUI
                    ' When PF is below 240, PS carries a destination address and is dropped from
                    ' column 1. In the example above, PF 234 turns &H0EAFF into &H0EA00.
                    If MyRollingTraceDataJ1939(5, j) < 240 Then
                        'DA is useless
                        MyRollingTraceDataJ1939(1, j) = MyRollingTraceDataJ1939(1, j) And &H3FF00
                    End If
                    ' The DLC decides how many of rows 9 to 16 receive data, the same way as in
                    ' the no-protocol table.
                    MyRollingTraceDataJ1939(8, j) = DLC(i + FrameQty - 100)
                    If DLC(i + FrameQty - 100) > 0 Then MyRollingTraceDataJ1939(9, j) = Data(i + FrameQty - 100)(0)
                    If DLC(i + FrameQty - 100) > 1 Then MyRollingTraceDataJ1939(10, j) = Data(i + FrameQty - 100)(1)
                    If DLC(i + FrameQty - 100) > 2 Then MyRollingTraceDataJ1939(11, j) = Data(i + FrameQty - 100)(2)
                    If DLC(i + FrameQty - 100) > 3 Then MyRollingTraceDataJ1939(12, j) = Data(i + FrameQty - 100)(3)
                    If DLC(i + FrameQty - 100) > 4 Then MyRollingTraceDataJ1939(13, j) = Data(i + FrameQty - 100)(4)
                    If DLC(i + FrameQty - 100) > 5 Then MyRollingTraceDataJ1939(14, j) = Data(i + FrameQty - 100)(5)
                    If DLC(i + FrameQty - 100) > 6 Then MyRollingTraceDataJ1939(15, j) = Data(i + FrameQty - 100)(6)
                    If DLC(i + FrameQty - 100) > 7 Then MyRollingTraceDataJ1939(16, j) = Data(i + FrameQty - 100)(7)
                    MyRollingTraceDataJ1939(17, j) = timestamp(i + FrameQty - 100)
                    If j = 0 Then
                        ' The first kept frame of every batch, including the more-than-100 branch,
                        ' is timed against the last kept frame of the earlier call.
                        If MyRollingTraceDataJ1939(17, 0) >= LastTimeStamp4J1939 Then
                            MyRollingTraceDataJ1939(18, 0) = MyRollingTraceDataJ1939(17, 0) - LastTimeStamp4J1939
                        Else
                            MyRollingTraceDataJ1939(18, 0) = 134217728UI - LastTimeStamp4J1939 + MyRollingTraceDataJ1939(17, 0)
                        End If
                    Else
                        ' Deltas are measured against the previous kept column, so the time of
                        ' skipped frames is folded into the next kept frame's delta. Example: kept
                        ' at 100, skipped at 150, kept at 230 gives 130 for the second kept frame.
                        If MyRollingTraceDataJ1939(17, j) >= MyRollingTraceDataJ1939(17, j - 1) Then
                            MyRollingTraceDataJ1939(18, j) = MyRollingTraceDataJ1939(17, j) - MyRollingTraceDataJ1939(17, j - 1)
                        Else
                            MyRollingTraceDataJ1939(18, j) = 134217728UI - MyRollingTraceDataJ1939(17, j - 1) + MyRollingTraceDataJ1939(17, j)
                        End If
                    End If
                    ' Advancing j only here keeps the table packed, with no empty columns for
                    ' skipped frames.
                    j += 1
                End If
                ' i advances for every examined frame, whether it was kept or not.
                i += 1
            Loop While i <= 99
            ' Rows from j onward stay zero until the trim. Index 99 - InvalidFrameQty is the last
            ' kept row. When all 100 were skipped, the array keeps 100 zero rows, FrameQty becomes
            ' 0 and the last timestamp is unchanged.
            If InvalidFrameQty < 100 Then
                ' After the loop, j equals 100 - InvalidFrameQty, so this reads column j - 1.
                ' Example: 3 skipped frames give column 96 and FrameQty 97.
                LastTimeStamp4J1939 = MyRollingTraceDataJ1939(17, 99 - InvalidFrameQty)
                ' ReDim Preserve may change only the last dimension, which is why frames run along
                ' the second index.
                ReDim Preserve MyRollingTraceDataJ1939(18, 99 - InvalidFrameQty)
            End If
            ' FrameQty reports the kept count, which is 0 when every frame was skipped.
            FrameQty = 100 - InvalidFrameQty
        Else
            ' The table is sized for every frame and is not trimmed in this branch. Columns from
            ' FrameQty - InvalidFrameQty onward stay at default values, so readers must rely on
            ' the returned FrameQty.
            ReDim MyRollingTraceDataJ1939(18, FrameQty - 1)
            For i = 0 To FrameQty - 1
                ' This is the same filter as the long branch, but it indexes the source arrays
                ' directly.
                If Remote(i) OrElse ((CANID(i) And &H40000000UI) = 0) Then
                    'pass
                    InvalidFrameQty += 1
                Else
                    MyRollingTraceDataJ1939(0, j) = IIf(CANID(i) And &H20000000UI, 1, 0)
                    MyRollingTraceDataJ1939(1, j) = (CANID(i) And &H3FFFFFF) >> 8
                    MyRollingTraceDataJ1939(2, j) = (CANID(i) >> 26) And 7
                    MyRollingTraceDataJ1939(3, j) = (CANID(i) >> 25) And 1
                    MyRollingTraceDataJ1939(4, j) = (CANID(i) >> 24) And 1
                    MyRollingTraceDataJ1939(5, j) = (CANID(i) >> 16) And &HFFUI
                    MyRollingTraceDataJ1939(6, j) = (CANID(i) >> 8) And &HFFUI
                    MyRollingTraceDataJ1939(7, j) = CANID(i) And &HFFUI
                    If MyRollingTraceDataJ1939(5, j) < 240 Then
                        'DA is useless
                        MyRollingTraceDataJ1939(1, j) = MyRollingTraceDataJ1939(1, j) And &H3FF00
                    End If
                    MyRollingTraceDataJ1939(8, j) = DLC(i)
                    If DLC(i) > 0 Then MyRollingTraceDataJ1939(9, j) = Data(i)(0)
                    If DLC(i) > 1 Then MyRollingTraceDataJ1939(10, j) = Data(i)(1)
                    If DLC(i) > 2 Then MyRollingTraceDataJ1939(11, j) = Data(i)(2)
                    If DLC(i) > 3 Then MyRollingTraceDataJ1939(12, j) = Data(i)(3)
                    If DLC(i) > 4 Then MyRollingTraceDataJ1939(13, j) = Data(i)(4)
                    If DLC(i) > 5 Then MyRollingTraceDataJ1939(14, j) = Data(i)(5)
                    If DLC(i) > 6 Then MyRollingTraceDataJ1939(15, j) = Data(i)(6)
                    If DLC(i) > 7 Then MyRollingTraceDataJ1939(16, j) = Data(i)(7)
                    MyRollingTraceDataJ1939(17, j) = timestamp(i)
                    ' The first kept frame continues from LastTimeStamp4J1939, which the previous
                    ' call may have set in either branch.
                    If j = 0 Then
                        If MyRollingTraceDataJ1939(17, 0) >= LastTimeStamp4J1939 Then
                            MyRollingTraceDataJ1939(18, 0) = MyRollingTraceDataJ1939(17, 0) - LastTimeStamp4J1939
                        Else
                            MyRollingTraceDataJ1939(18, 0) = 134217728UI - LastTimeStamp4J1939 + MyRollingTraceDataJ1939(17, 0)
                        End If
                    Else
                        If MyRollingTraceDataJ1939(17, j) >= MyRollingTraceDataJ1939(17, j - 1) Then
                            MyRollingTraceDataJ1939(18, j) = MyRollingTraceDataJ1939(17, j) - MyRollingTraceDataJ1939(17, j - 1)
                        Else
                            MyRollingTraceDataJ1939(18, j) = 134217728UI - MyRollingTraceDataJ1939(17, j - 1) + MyRollingTraceDataJ1939(17, j)
                        End If
                    End If
                    j += 1
                End If
            Next i
            ' The guard leaves LastTimeStamp4J1939 unchanged when no frame in the batch was kept.
            If FrameQty > InvalidFrameQty Then LastTimeStamp4J1939 = MyRollingTraceDataJ1939(17, FrameQty - 1 - InvalidFrameQty)
            ' The returned count is the number of packed columns, not the table's allocated size.
            FrameQty = FrameQty - InvalidFrameQty
        End If
    End Sub


    ''' <summary>
    ''' Builds MyRollingTraceDataCANOpen from a batch. It keeps frames with bit 30 of CANID clear,
    ''' remote frames included, and packs them into 17 rows: 0 the bit-29 flag, 1 bits 7 to 10, 2
    ''' bits 0 to 6, 3 the first data byte, 4 the low 11 bits, 5 DLC, 6 to 13 data, 14 the remote
    ''' flag, 15 the timestamp and 16 the delta. Windowing, packing, trimming and the returned
    ''' FrameQty follow the J1939 method.
    ''' </summary>
    Private Sub ReceiveDataTransfer2RollingTraceData4CANOpen(ByRef FrameQty As UInt16, ByVal CANID() As UInt32, ByVal Remote() As Boolean, ByVal DLC() As Byte, ByVal Data()() As Byte, ByVal timestamp() As UInt32)
        Dim j As Integer
        Dim i As Integer
        Dim InvalidFrameQty As Integer
        'For Rolling Trace Screen
        j = 0
        InvalidFrameQty = 0
        ' As with J1939, the newest 100 frames are picked first and filtered afterwards, so fewer
        ' than 100 columns may result.
        If FrameQty > 100 Then
            i = 0
            ReDim MyRollingTraceDataCANOpen(16, 99)
            Do
                ' CANopen keeps only frames with bit 30 clear, the opposite of the J1939 filter.
                If (CANID(i + FrameQty - 100) And &H40000000UI) Then
                    'pass
                    InvalidFrameQty += 1
                Else
                    ' The bit-29 flag is taken the same way as in the other two tables.
                    MyRollingTraceDataCANOpen(0, j) = IIf(CANID(i + FrameQty - 100) And &H20000000UI, 1, 0)
                    ' Bits 7 to 10 of the identifier. Column 2 holds bits 0 to 6 and column 4
                    ' holds the 11-bit identifier. Example: &H185 gives 3, 5 and &H185.
                    MyRollingTraceDataCANOpen(1, j) = (CANID(i + FrameQty - 100) >> 7) And &HFUI
                    MyRollingTraceDataCANOpen(2, j) = (CANID(i + FrameQty - 100)) And &H7FUI
                    ' The first data byte is stored both here and in column 6.
                    If DLC(i + FrameQty - 100) > 0 Then MyRollingTraceDataCANOpen(3, j) = Data(i + FrameQty - 100)(0)
                    ' Only bits 0 to 10 survive here, so a kept identifier such as &H12345 shows
                    ' &H345 in this row.
                    MyRollingTraceDataCANOpen(4, j) = (CANID(i + FrameQty - 100)) And &H7FFUI
                    MyRollingTraceDataCANOpen(5, j) = DLC(i + FrameQty - 100)
                    If DLC(i + FrameQty - 100) > 0 Then MyRollingTraceDataCANOpen(6, j) = Data(i + FrameQty - 100)(0)
                    If DLC(i + FrameQty - 100) > 1 Then MyRollingTraceDataCANOpen(7, j) = Data(i + FrameQty - 100)(1)
                    If DLC(i + FrameQty - 100) > 2 Then MyRollingTraceDataCANOpen(8, j) = Data(i + FrameQty - 100)(2)
                    If DLC(i + FrameQty - 100) > 3 Then MyRollingTraceDataCANOpen(9, j) = Data(i + FrameQty - 100)(3)
                    If DLC(i + FrameQty - 100) > 4 Then MyRollingTraceDataCANOpen(10, j) = Data(i + FrameQty - 100)(4)
                    If DLC(i + FrameQty - 100) > 5 Then MyRollingTraceDataCANOpen(11, j) = Data(i + FrameQty - 100)(5)
                    If DLC(i + FrameQty - 100) > 6 Then MyRollingTraceDataCANOpen(12, j) = Data(i + FrameQty - 100)(6)
                    If DLC(i + FrameQty - 100) > 7 Then MyRollingTraceDataCANOpen(13, j) = Data(i + FrameQty - 100)(7)
                    ' Remote frames are kept and marked 1 in row 14, whereas the J1939 filter
                    ' drops them.
                    MyRollingTraceDataCANOpen(14, j) = IIf(Remote(i + FrameQty - 100), 1, 0)
                    MyRollingTraceDataCANOpen(15, j) = timestamp(i + FrameQty - 100)
                    If j = 0 Then
                        ' The first kept column is timed against the last kept frame of the
                        ' previous call.
                        If MyRollingTraceDataCANOpen(15, 0) >= LastTimeStamp4CANOpen Then
                            MyRollingTraceDataCANOpen(16, 0) = MyRollingTraceDataCANOpen(15, 0) - LastTimeStamp4CANOpen
                        Else
                            MyRollingTraceDataCANOpen(16, 0) = 134217728UI - LastTimeStamp4CANOpen + MyRollingTraceDataCANOpen(15, 0)
                        End If
                    Else
                        ' Later columns compare with the previous kept column, so skipped frames
                        ' add their time to the next kept delta.
                        If MyRollingTraceDataCANOpen(15, j) >= MyRollingTraceDataCANOpen(15, j - 1) Then
                            MyRollingTraceDataCANOpen(16, j) = MyRollingTraceDataCANOpen(15, j) - MyRollingTraceDataCANOpen(15, j - 1)
                        Else
                            MyRollingTraceDataCANOpen(16, j) = 134217728UI - MyRollingTraceDataCANOpen(15, j - 1) + MyRollingTraceDataCANOpen(15, j)
                        End If
                    End If
                    ' j moves only for kept frames, which keeps the columns packed.
                    j += 1
                End If
                i += 1
            Loop While i <= 99
            ' Same trimming rule as J1939. Index 99 - InvalidFrameQty is the last kept row, and
            ' when every frame was skipped FrameQty returns 0.
            If InvalidFrameQty < 100 Then
                ' The last kept frame sits in column 99 - InvalidFrameQty because j ended at 100 -
                ' InvalidFrameQty.
                LastTimeStamp4CANOpen = MyRollingTraceDataCANOpen(15, 99 - InvalidFrameQty)
                ' Trimming removes the unused columns left by skipped frames, so the table size
                ' matches the returned FrameQty.
                ReDim Preserve MyRollingTraceDataCANOpen(16, 99 - InvalidFrameQty)
            End If
            FrameQty = 100 - InvalidFrameQty
        Else
            j = 0
            ' As in the J1939 short branch, the table is sized for every frame and not trimmed,
            ' and only the first FrameQty columns on return hold data.
            ReDim MyRollingTraceDataCANOpen(16, FrameQty - 1)
            For i = 0 To FrameQty - 1
                ' The masked UInteger is used directly as the condition, so any nonzero result,
                ' meaning bit 30 is set, skips the frame.
                If (CANID(i) And &H40000000UI) Then
                    'pass
                    InvalidFrameQty += 1
                Else
                    MyRollingTraceDataCANOpen(0, j) = IIf(CANID(i) And &H20000000UI, 1, 0)
                    MyRollingTraceDataCANOpen(1, j) = (CANID(i) >> 7) And &HFUI
                    MyRollingTraceDataCANOpen(2, j) = (CANID(i)) And &H7FUI
                    If DLC(i) > 0 Then MyRollingTraceDataCANOpen(3, j) = Data(i)(0)
                    MyRollingTraceDataCANOpen(4, j) = (CANID(i)) And &H7FFUI
                    MyRollingTraceDataCANOpen(5, j) = DLC(i)
                    If DLC(i) > 0 Then MyRollingTraceDataCANOpen(6, j) = Data(i)(0)
                    If DLC(i) > 1 Then MyRollingTraceDataCANOpen(7, j) = Data(i)(1)
                    If DLC(i) > 2 Then MyRollingTraceDataCANOpen(8, j) = Data(i)(2)
                    If DLC(i) > 3 Then MyRollingTraceDataCANOpen(9, j) = Data(i)(3)
                    If DLC(i) > 4 Then MyRollingTraceDataCANOpen(10, j) = Data(i)(4)
                    If DLC(i) > 5 Then MyRollingTraceDataCANOpen(11, j) = Data(i)(5)
                    If DLC(i) > 6 Then MyRollingTraceDataCANOpen(12, j) = Data(i)(6)
                    If DLC(i) > 7 Then MyRollingTraceDataCANOpen(13, j) = Data(i)(7)
                    MyRollingTraceDataCANOpen(14, j) = IIf(Remote(i), 1, 0)
                    MyRollingTraceDataCANOpen(15, j) = timestamp(i)
                    If j = 0 Then
                        If MyRollingTraceDataCANOpen(15, 0) >= LastTimeStamp4CANOpen Then
                            MyRollingTraceDataCANOpen(16, 0) = MyRollingTraceDataCANOpen(15, 0) - LastTimeStamp4CANOpen
                        Else
                            MyRollingTraceDataCANOpen(16, 0) = 134217728UI - LastTimeStamp4CANOpen + MyRollingTraceDataCANOpen(15, 0)
                        End If
                    Else
                        If MyRollingTraceDataCANOpen(15, j) >= MyRollingTraceDataCANOpen(15, j - 1) Then
                            MyRollingTraceDataCANOpen(16, j) = MyRollingTraceDataCANOpen(15, j) - MyRollingTraceDataCANOpen(15, j - 1)
                        Else
                            MyRollingTraceDataCANOpen(16, j) = 134217728UI - MyRollingTraceDataCANOpen(15, j - 1) + MyRollingTraceDataCANOpen(15, j)
                        End If
                    End If
                    j += 1
                End If
            Next i
            ' LastTimeStamp4CANOpen changes only when at least one frame was kept.
            If FrameQty > InvalidFrameQty Then LastTimeStamp4CANOpen = MyRollingTraceDataCANOpen(15, FrameQty - 1 - InvalidFrameQty)
            ' FrameQty is passed back as the kept count.
            FrameQty = FrameQty - InvalidFrameQty
        End If
    End Sub

    ''' <summary>
    ''' Handles the send-once event raised by the plain, J1939 and CANOpen transmit windows alike
    ''' and forwards the frame through CanCtrl1.CANtransmit_Sync.
    ''' </summary>
    Private Sub transmit_once_Event(ByVal CANID As UInt32, ByVal DLC As Byte, ByVal Data() As Byte, ByVal RTR As Boolean) Handles transmitWinOnce.SentTransmitDataPacket, transmitWinOnceJ1939.SentTransmitDataPacket, transmitWinOnceCANOpen.SentTransmitDataPacket
        ' A remote request is sent with the identifier only, so DLC and Data are ignored.
        If RTR Then
            CanCtrl1.CANtransmit_Sync(CANID)
        Else
            ' A data frame is sent with the DLC and byte array that the window supplied.
            CanCtrl1.CANtransmit_Sync(CANID, DLC, Data)
        End If
    End Sub

    ''' <summary>
    ''' Handles the watchdog value events of the three periodic transmit windows. It turns the
    ''' 64-bit value into eight bytes and passes them, with the watchdog number, to
    ''' CanCtrl1.SetTxWatchdogV_Sync.
    ''' </summary>
    Private Sub transmit_periods_event_SendTxWatchdogValue(ByVal txWatchdogNumber As Byte, ByVal txWatchdogV As UInt64) Handles transmitWinPeriod.SentTxWatchdogValue, transmitWinPeriodJ1939.SentTxWatchdogValue, transmitWinPeriodCANOpen.SentTxWatchdogValue
        Dim i As Integer
        ' An upper bound of 7 gives eight bytes, one for each byte of a UInt64.
        Dim sendDatatoFirmware(7) As Byte

        ' The 64-bit value is split least significant byte first. Example: &H0102 becomes 02, 01,
        ' then six zero bytes.
        For i = 0 To 7
            ' The mask keeps the value between 0 and 255, so CByte cannot overflow.
            sendDatatoFirmware(i) = CByte(txWatchdogV And &HFFUI)
            ' txWatchdogV is ByVal, so shifting it consumes only the local copy and leaves the
            ' event sender's value unchanged.
            txWatchdogV = txWatchdogV >> 8
        Next i
        ' The watchdog number travels separately from the eight-byte value.
        CanCtrl1.SetTxWatchdogV_Sync(txWatchdogNumber, sendDatatoFirmware)
    End Sub

    ''' <summary>
    ''' Refreshes the status strip from an error report: the Tx and Rx error counters with their
    ''' highlight colors, and the bus-off label.
    ''' </summary>
    Private Sub CanCtrl1_Report_CANBUS_Error(ByVal RxErrCount As Byte, ByVal TxErrCount As Byte, ByVal BusOFF As Boolean, ByVal CANBUS_Rxd_Overflow As Boolean, ByVal PC_txd_Overflow As Boolean, ByVal HW_Memory4CANRxd_Overflow As Boolean, ByVal DeviceCOMFaultFlag As Byte) Handles CanCtrl1.Report_CANBUS_Error
        ' The & operator turns the Byte into decimal text, so a count of 5 shows as "Tx ERR: 5".
        ToolStripStatusTxERR.Text = "Tx ERR: " & TxErrCount
        ' A nonzero counter turns the label yellow, and zero restores the default control color.
        If TxErrCount > 0 Then
            ' The label's color is set through setStatusStripLabelBackColor_ThreadSafe, which
            ' receives the strip and the label's name as a string rather than the label object.
            setStatusStripLabelBackColor_ThreadSafe(StatusStrip1, "ToolStripStatusTxERR", Color.Yellow)
        Else
            setStatusStripLabelBackColor_ThreadSafe(StatusStrip1, "ToolStripStatusTxERR", SystemColors.Control)
        End If
        ToolStripStatusRxERR.Text = "Rx ERR: " & RxErrCount
        ' The Rx counter follows the same yellow-or-default rule as the Tx counter.
        If RxErrCount > 0 Then
            setStatusStripLabelBackColor_ThreadSafe(StatusStrip1, "ToolStripStatusRxERR", Color.Yellow)
        Else
            setStatusStripLabelBackColor_ThreadSafe(StatusStrip1, "ToolStripStatusRxERR", SystemColors.Control)
        End If
        ' The bus-off label is shown in red only while BusOFF is reported and is hidden otherwise.
        If BusOFF Then
            ' The label's text is restored because the else branch blanks it while hidden.
            ToolStripStatusBusOFF.Text = "Bus Off  "
            ToolStripStatusBusOFF.Visible = True
            setStatusStripLabelBackColor_ThreadSafe(StatusStrip1, "ToolStripStatusBusOFF", Color.Red)
        Else
            ' The label is hidden and its text blanked, so the red color set earlier does not show
            ' until the next bus-off report.
            ToolStripStatusBusOFF.Visible = False
            ToolStripStatusBusOFF.Text = "        "
        End If
    End Sub

    ''' <summary>
    ''' Opens LogFile in Notepad. Process.Start returns at once without waiting for Notepad to
    ''' close.
    ''' </summary>
    Private Sub OpenLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenLogFileToolStripMenuItem.Click
        ' LogFile is passed to Notepad as its command-line argument.
        System.Diagnostics.Process.Start("notepad.exe", LogFile)
    End Sub

    ''' <summary>
    ''' Toggles the global display pause. Pausing flips only the flag and the button. Resuming also
    ''' clears the Pause of each visible trace window for the current Protocol and resets that
    ''' window's menu text to "Pause".
    ''' </summary>
    Private Sub ToolStripPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripPause.Click
        ' PauseDisplay is Shared, so every trace window sees the same flag.
        PauseDisplay = Not PauseDisplay
        ' The button's Checked state and tooltip mirror the new flag value, so the tooltip names
        ' the action the next click will take.
        If PauseDisplay Then
            ToolStripPause.Checked = True
            ToolStripPause.ToolTipText = "Resume all display"
        Else
            ToolStripPause.Checked = False
            ToolStripPause.ToolTipText = "Pause all display"
            'Because PauseDisplay always is true, realy Pause when I click PauseTraceToolStripMenuItem on the ContextStrip of Trace.
            'So I should set the variable of pause false first, and then trgger click event of PauseTraceToolStripMenuItem on the ContextStrip.
            Select Case Protocol
                ' Only the windows of the active protocol, and only visible ones, are reset.
                ' Hidden windows and other protocols keep their own Pause state.
                Case Protocols.NoProtocol 'non-protocol
                    If fixedwinNoProtocol.Visible Then
                        fixedwinNoProtocol.Pause = False
                        fixedwinNoProtocol.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
                    If RollingwinNoProtocol.Visible Then
                        RollingwinNoProtocol.Pause = False
                        RollingwinNoProtocol.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
                ' J1939 handles its fixed and rolling trace windows in the same way.
                Case Protocols.J1939 'J1939
                    If fixedwinJ1939.Visible Then
                        fixedwinJ1939.Pause = False
                        fixedwinJ1939.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
                    If RollingwinJ1939.Visible Then
                        RollingwinJ1939.Pause = False
                        RollingwinJ1939.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
                ' CANOpen handles its fixed and rolling trace windows in the same way.
                Case Protocols.CANOpen 'CANOpen
                    If fixedwinCANOpen.Visible Then
                        fixedwinCANOpen.Pause = False
                        fixedwinCANOpen.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
                    If RollingwinCANOpen.Visible Then
                        RollingwinCANOpen.Pause = False
                        RollingwinCANOpen.PauseTraceToolStripMenuItem.Text = "Pause"
                    End If
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Shell starts the help viewer with the help file name as its argument. It does not wait for
    ''' the viewer to close, and NormalFocus opens the window at normal size with focus.
    ''' </summary>
    Private Sub HelpMeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMeToolStripMenuItem.Click
        Dim MyExplore As Object
        ' The help file name is relative, so hh.exe looks for it from the current working
        ' directory.
        MyExplore = Shell("hh.exe CANBUS_Analyzer.chm", AppWinStyle.NormalFocus)
    End Sub

End Class
