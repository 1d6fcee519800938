' Takes each batch of CAN frames raised by CanCtrl1 and, when logging is on, appends a readable
' record of every frame to the log stream. It then hands the batch to the fixed and rolling trace
' windows of whichever protocol is selected. The CAN ID words carry flag bits above the 29 ID
' bits, which the code tests to tell extended from standard frames and transmitted from received
' ones. The integers getSignal4fixedWin and getSignal4RollingWin act as busy flags shared with
' other code, and each one is held at 0 while its window's data is updated. When a window is
' hidden, its buffers or last timestamp are reset, so the next time it is shown it starts fresh.
Imports System.IO
Imports CANCtrl

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '--------------------------------------------
    '------------------------------
    '--------------------------
    '---------------------------------------

    '-------------------------------------------------------------------------------------

    '------------------------------
    '------------------------------
    '-----------------------------------------------------------------------
    '----------------------------------------

    '----------------------------------------------------------------------

    '``````````````````````````````````

    '```````````````````                      
    '-----------------------------------------------      
    '********************************************
    '-----------------------------------

    Sub CanCtrl1_Receive_CANBUS_Frames(ByVal FrameQty As UInt16, ByVal CANID() As UInt32, ByVal Remote() As Boolean, ByVal DLC() As Byte, ByVal Data()() As Byte, ByVal timestamp() As UInt32) Handles CanCtrl1.Receive_CANBUS_Frames
        ' Frames that arrive while the form is shutting down are dropped before the log stream or
        ' any window is touched.
        If Me.IamCloseingApp = True Then Exit Sub
        Dim i As Integer
        ' StreamWrite_Log is written without any check, so it has to be open whenever both
        ' EnableLogFile and CANEnabled are True.
        If EnableLogFile = True Then
            If CANEnabled = True Then
                For i = 0 To FrameQty - 1
                    Dim j As Integer
                    StreamWrite_Log.WriteLine("")
                    ' Bit &H40000000 marks a 29-bit extended frame and bit &H20000000 marks a
                    ' frame this node transmitted; for example &H60000123 is logged as a
                    ' transmitted extended frame.
                    If (CANID(i) And &H40000000) = 0 Then
                        If (CANID(i) And &H20000000) = 0 Then
                            StreamWrite_Log.Write("Received: 11 bits Standard Frame ,")
                        Else
                            StreamWrite_Log.Write("Transmitted: 11 bits Standard Frame ,")
                        End If
                    Else
                        If (CANID(i) And &H20000000) = 0 Then
                            StreamWrite_Log.Write("Received: 29 bits extended Frame ,")
                        Else
                            StreamWrite_Log.Write("Transmitted: 29 bits extended Frame ,")
                        End If
                    End If

                    ' An RTR frame carries no data bytes, so only its ID and timestamp are logged
                    ' and its DLC is not printed.
                    If Remote(i) = True Then
                        StreamWrite_Log.WriteLine("RTR frame")
                        ' The timestamp counts ticks of 0.000125 s, so 8000 ticks is written as
                        ' "1.0000Seconds" with four decimals and no space before the unit.
                        StreamWrite_Log.WriteLine("Timestamp: " & (timestamp(i) * 0.000125).ToString("F4") & "Seconds")
                        If ID_DisplayInDecimal = True Then
                            ' Masking with &H1FFFFFFF strips the flag bits, so &H40000123 logs as
                            ' 291 in decimal or "123" in hex.
                            StreamWrite_Log.WriteLine("CAN ID is Decimal: " & (CANID(i) And &H1FFFFFFF))
                        Else
                            StreamWrite_Log.WriteLine("CAN ID is Hex: " & (CANID(i) And &H1FFFFFFF).ToString("X"))
                        End If
                    Else
                        StreamWrite_Log.WriteLine("Data frame, DLC=" & DLC(i))
                        StreamWrite_Log.WriteLine("Timestamp: " & (timestamp(i) * 0.000125).ToString("F4") & "Seconds")

                        If ID_DisplayInDecimal = True Then
                            StreamWrite_Log.WriteLine("CAN ID is Decimal: " & (CANID(i) And &H1FFFFFFF))
                        Else
                            StreamWrite_Log.WriteLine("CAN ID is Hex: " & (CANID(i) And &H1FFFFFFF).ToString("X"))
                        End If

                        ' With DLC 0 no data lines are written, and the byte numbers in the log
                        ' start at 1 rather than 0.
                        If DLC(i) > 0 Then
                            For j = 0 To DLC(i) - 1
                                If Data_DisplayInDecimal = True Then
                                    StreamWrite_Log.WriteLine("Data " & (j + 1) & " in Decimal:" & Data(i)(j))
                                Else
                                    ' X2 pads each byte to two hex digits, so 10 is written as
                                    ' "0A".
                                    StreamWrite_Log.WriteLine("Data " & (j + 1) & " in Hex:" & Data(i)(j).ToString("X2"))
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        End If

        ' The batch is routed whether or not it was logged, and only the window pair of the
        ' selected protocol receives it.
        Select Case Protocol
            Case Protocols.NoProtocol
                '--------------------
                If fixedwinNoProtocol.Visible = True Then
                    If fixedwinNoProtocol.Pause = False Then
                        If fixedwinNoProtocol.ClearData = False Then

                            ' This busy-wait blocks until the flag is nonzero and then claims it
                            ' by setting it to 0. Every path that claims it must set it back to 1,
                            ' or the next batch will spin here indefinitely.
                            Do While getSignal4fixedWin = 0 : Loop
                            getSignal4fixedWin = 0

                            ' Every frame is inserted under NoProtocol, so posi is sized to
                            ' FrameQty. With zero frames the array is empty and the loop does not
                            ' run.
                            Dim posi(FrameQty - 1) As Integer
                            For i = 0 To FrameQty - 1
                                Dim index As Integer
                                ' The insert is given the last column index of the order array and
                                ' returns the row where it placed the frame. That same row also
                                ' indexes YellowColorWillBe_FixedWin.
                                index = InsertToOrderArray4Noprotocol(MyAllFixedTraceDataCANID_order.GetLength(1) - 1, CANID(i), DLC(i), Data(i), Remote(i), timestamp(i))
                                posi(i) = index
                                'check if the data captured have the same CANID
                                '-------------
                                If Capture_CANID <> -1 AndAlso (Capture_CANID And Capture_Mask) = (CANID(i) And Capture_Mask) Then '0xFFF This CANID will be processed only if it match with the capture CANID
                                    ' A Capture_CANID of -1 turns highlighting off. Otherwise only
                                    ' the bits set in Capture_Mask are compared, so with mask
                                    ' &H7FF a capture ID of &H100 matches the received ID
                                    ' &H40000100.
                                    YellowColorWillBe_FixedWin(index) = True
                                Else
                                    YellowColorWillBe_FixedWin(index) = False
                                End If
                            Next

                            ' The arguments are the negated decimal settings, so each is True
                            ' exactly when hex display is chosen.
                            fixedwinNoProtocol.updateDataDisplay(FrameQty, posi, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)

                            getSignal4fixedWin = 1
                        End If
                    End If

                    If fixedwinNoProtocol.ClearData = True Then


                    End If
                Else
                    ' While the fixed window is hidden, its store is cut back to one column of 15
                    ' rows and its write index to 0, on every batch. ReDim Preserve keeps the row
                    ' count and only changes the last dimension.
                    index4MyFixedTraceDataNoProtocol = 0
                    ReDim Preserve MyFixedTraceDataNoProtocol(14, 0)
                    ReDim Preserve MyAllFixedTraceDataCANID_order(1, 0)
                    'Heap,myInsertIndex,PtrParent,PtrLeftChild,PtrRightChild are not reset for remain traced data index
                    ReDim YellowColorWillBe_FixedWin(0)
                    YellowColorWillBe_FixedWin(0) = False
                    ' Both highlight arrays are rebuilt as a single False element, so they stay in
                    ' step with the one-column stores.
                    ReDim YellowColorCurrent_FixedWin(0)
                    YellowColorCurrent_FixedWin(0) = False
                End If

                If RollingwinNoProtocol.Visible = True Then
                    If RollingwinNoProtocol.Pause = False Then
                        If RollingwinNoProtocol.ClearData = False Then

                            ' The rolling window uses its own flag, so a fixed-window update in
                            ' progress does not block it.
                            Do While getSignal4RollingWin = 0 : Loop
                            getSignal4RollingWin = 0

                            ' The whole batch is passed unfiltered to the rolling transfer, and
                            ' the display is told to show FrameQty frames.
                            ReceiveDataTransfer2RollingTraceData4NoProtocol(FrameQty, CANID, Remote, DLC, Data, timestamp)

                            'Display the messages 
                            RollingwinNoProtocol.updateDataDisplay4Rolling(FrameQty, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)

                            getSignal4RollingWin = 1
                        End If
                    End If

                    If RollingwinNoProtocol.ClearData = False Then
                        Exit Select
                    End If
                Else
                    ' The rolling window's last-timestamp reference is zeroed on every batch that
                    ' arrives while it is hidden.
                    LastTimeStamp4Noprotocol = 0
                End If
                '--------------------
            Case Protocols.J1939

                '--------------------
                If fixedwinJ1939.Visible = True Then
                    If fixedwinJ1939.Pause = False Then
                        If fixedwinJ1939.ClearData = False Then

                            Do While getSignal4fixedWin = 0 : Loop
                            getSignal4fixedWin = 0

                            Dim k As Integer = 0

                            Dim posi() As Integer = {}
                            For i = 0 To FrameQty - 1
                                ' For J1939, remote frames are skipped and only extended frames
                                ' are inserted. posi grows by one element for each frame kept, and
                                ' k counts those frames.
                                If Remote(i) = True Then Continue For
                                If (CANID(i) And &H40000000) <> 0 Then '29-bit CANID extended frame
                                    ReDim Preserve posi(k)
                                    Dim index As Integer
                                    index = InsertToOrderArray4J1939(MyAllFixedTraceDataCANID_order.GetLength(1) - 1, CANID(i), DLC(i), Data(i), Remote(i), timestamp(i))
                                    posi(k) = index
                                    'check if the data captured have the same CANID--------------
                                    If Capture_CANID <> -1 AndAlso (Capture_CANID And Capture_Mask) = (CANID(i) And Capture_Mask) Then '0xFFF This CANID will be processed only if it match with the capture CANID --------------                
                                        YellowColorWillBe_FixedWin(index) = True
                                    Else
                                        YellowColorWillBe_FixedWin(index) = False
                                    End If
                                    k = k + 1
                                End If
                            Next
                            ' The display is called with k rather than FrameQty, and not at all
                            ' when the batch held no extended data frames.
                            If k > 0 Then
                                fixedwinJ1939.updateDataDisplay(k, posi, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                            End If

                            getSignal4fixedWin = 1
                        End If
                    End If
                Else
                    index4MyFixedTraceDataJ1939 = 0
                    ' The J1939 store keeps 20 rows per column, against 15 for NoProtocol and 18
                    ' for CANOpen.
                    ReDim Preserve MyFixedTraceDataJ1939(19, 0)
                    ReDim Preserve MyAllFixedTraceDataCANID_order(1, 0)
                    'Heap,myInsertIndex,PtrParent,PtrLeftChild,PtrRightChild are not reset for remain traced data index
                    ReDim YellowColorWillBe_FixedWin(0)
                    YellowColorWillBe_FixedWin(0) = False
                    ReDim YellowColorCurrent_FixedWin(0)
                    YellowColorCurrent_FixedWin(0) = False
                End If

                If RollingwinJ1939.Visible = True Then
                    If RollingwinJ1939.Pause = False Then
                        If RollingwinJ1939.ClearData = False Then

                            Do While getSignal4RollingWin = 0 : Loop
                            getSignal4RollingWin = 0

                            ' Unlike the fixed window, the rolling J1939 transfer receives every
                            ' frame, remote and standard ones included, and the display count is
                            ' FrameQty.
                            ReceiveDataTransfer2RollingTraceData4J1939(FrameQty, CANID, Remote, DLC, Data, timestamp)
                            'Display the messages 
                            If FrameQty > 0 Then
                                RollingwinJ1939.updateDataDisplay4Rolling(FrameQty, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                            End If

                            getSignal4RollingWin = 1
                        End If
                    End If

                    If RollingwinJ1939.ClearData = False Then
                        Exit Select
                    End If
                Else
                    LastTimeStamp4J1939 = 0
                End If
                '--------------------
            Case Protocols.CANOpen
                '--------------------
                If fixedwinCANOpen.Visible = True Then
                    If fixedwinCANOpen.Pause = False Then
                        If fixedwinCANOpen.ClearData = False Then

                            Do While getSignal4fixedWin = 0 : Loop
                            getSignal4fixedWin = 0

                            Dim k As Integer = 0

                            Dim posi() As Integer = {}

                            For i = 0 To FrameQty - 1
                                ' For CANOpen only standard frames are kept, and remote frames are
                                ' kept too, which is the reverse of the J1939 rule.
                                If (CANID(i) And &H40000000) <> &H40000000 Then ' 11-bit CANID standard frame
                                    ReDim Preserve posi(k)
                                    Dim index As Integer
                                    index = InsertToOrderArray4CANOpen(MyAllFixedTraceDataCANID_order.GetLength(1) - 1, CANID(i), DLC(i), Data(i), Remote(i), timestamp(i))
                                    posi(k) = index
                                    'check if the data captured have the same CANID--------------
                                    If Capture_CANID <> -1 AndAlso (Capture_CANID And Capture_Mask) = (CANID(i) And Capture_Mask) Then '0xFFF This CANID will be processed only if it match with the capture CANID --------------                
                                        YellowColorWillBe_FixedWin(index) = True
                                    Else
                                        YellowColorWillBe_FixedWin(index) = False
                                    End If
                                    k = k + 1
                                End If
                            Next
                            If k > 0 Then
                                fixedwinCANOpen.updateDataDisplay(k, posi, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                            End If

                            getSignal4fixedWin = 1
                        End If
                    End If
                Else
                    index4MyFixedTraceDataCANOpen = 0
                    ' The CANOpen store is cut back to one column of 18 rows while its fixed
                    ' window is hidden.
                    ReDim Preserve MyFixedTraceDataCANOpen(17, 0)
                    ReDim Preserve MyAllFixedTraceDataCANID_order(1, 0)
                    'Heap,myInsertIndex,PtrParent,PtrLeftChild,PtrRightChild are not reset for remain traced data index
                    ReDim YellowColorWillBe_FixedWin(0)
                    YellowColorWillBe_FixedWin(0) = False
                    ReDim YellowColorCurrent_FixedWin(0)
                    YellowColorCurrent_FixedWin(0) = False
                End If

                If RollingwinCANOpen.Visible = True Then
                    If RollingwinCANOpen.Pause = False Then
                        If RollingwinCANOpen.ClearData = False Then

                            Do While getSignal4RollingWin = 0 : Loop
                            getSignal4RollingWin = 0

                            ' As for J1939, the whole unfiltered batch goes to the rolling
                            ' transfer, and the display is skipped only when FrameQty is 0.
                            ReceiveDataTransfer2RollingTraceData4CANOpen(FrameQty, CANID, Remote, DLC, Data, timestamp)
                            'Display the messages 
                            If FrameQty > 0 Then
                                RollingwinCANOpen.updateDataDisplay4Rolling(FrameQty, Not ID_DisplayInDecimal, Not Data_DisplayInDecimal)
                            End If

                            getSignal4RollingWin = 1
                        End If
                    End If

                    If RollingwinCANOpen.ClearData = False Then
                        Exit Select
                    End If
                Else
                    ' The CANOpen last-timestamp reference is reset on each batch that arrives
                    ' while its rolling window is hidden.
                    LastTimeStamp4CANOpen = 0
                End If
                '--------------------
        End Select

    End Sub
End Class
