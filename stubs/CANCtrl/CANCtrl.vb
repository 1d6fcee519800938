' Stand-in for the USB-CAN adapter's control CANCtrl.CANCtrl: the device itself is not rebuilt and no
' serial port is touched. While started, every frame sent (once or by a tx watchdog) is reported back
' through Receive_CANBUS_Frames from a background thread, flagged &H20000000 "transmitted".
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Threading

Namespace CANCtrl
    Public Class CANCtrl
        Inherits UserControl

        Public Event Receive_CANBUS_Frames(ByVal FrameQty As UInt16, ByVal CANID() As UInt32, ByVal Remote() As Boolean, ByVal DLC() As Byte, ByVal Data()() As Byte, ByVal timestamp() As UInt32)
        Public Event Report_CANBUS_Error(ByVal RxErrCount As Byte, ByVal TxErrCount As Byte, ByVal BusOFF As Boolean, ByVal CANBUS_Rxd_Overflow As Boolean, ByVal PC_txd_Overflow As Boolean, ByVal HW_Memory4CANRxd_Overflow As Boolean, ByVal DeviceCOMFaultFlag As Byte)

        Public Property BaudRate As Long
        Public Property ComPort As String
        Public Property Termination As Boolean
        Public Property DeviceQTY As Byte
        Public Property RxWatchdog0Enable As Boolean
        Public Property RxWatchdog1Enable As Boolean
        Public Property RxWatchdog2Enable As Boolean
        Public Property RxWatchdog3Enable As Boolean
        Public Property RxWatchdog4Enable As Boolean
        Public Property RxWatchdog5Enable As Boolean
        Public Property RxWatchdog6Enable As Boolean
        Public Property RxWatchdog7Enable As Boolean
        Public Property RxWatchdogCANID As String()
        Public Property TxWatchdog0Enable As Boolean
        Public Property TxWatchdog1Enable As Boolean
        Public Property TxWatchdog2Enable As Boolean
        Public Property TxWatchdog3Enable As Boolean
        Public Property TxWatchdog4Enable As Boolean
        Public Property TxWatchdog5Enable As Boolean
        Public Property TxWatchdog6Enable As Boolean
        Public Property TxWatchdog7Enable As Boolean
        Public Property TxWatchdogCANID As String()

        Private Structure Frame
            Dim CANID As UInt32
            Dim Remote As Boolean
            Dim DLC As Byte
            Dim Data() As Byte
            Dim timestamp As Long
        End Structure

        Private Class TxWatchdog
            Public CANID, Mode, StartNo, ByteQTY, DLC As UInt32
            Public Value As UInt64
            Public Period, NextDue As Long
        End Class

        Private ReadOnly gate As New Object
        Private ReadOnly pending As New List(Of Frame)
        Private ReadOnly watchdogs(7) As TxWatchdog
        Private ReadOnly clock As New Stopwatch
        Private worker As Thread
        Private running As Boolean

        ''' <summary>Hands one periodic frame to tx watchdog number; it is sent from Open_Sync on.</summary>
        Public Sub SetTxWatchdog_Sync(ByVal number As Byte, ByVal CANID As UInt32, ByVal DLC As Byte, ByVal Mode As Byte, ByVal StartNo As Byte, ByVal ByteQTY As Byte, ByVal Value As UInt64, ByVal Period As UInt16)
            SyncLock gate
                watchdogs(number) = New TxWatchdog With {.CANID = CANID, .DLC = DLC, .Mode = Mode, .StartNo = StartNo, .ByteQTY = ByteQTY, .Value = Value, .Period = Period}
            End SyncLock
        End Sub

        ''' <summary>Replaces the value a tx watchdog sends; data holds it least significant byte first.</summary>
        Public Sub SetTxWatchdogV_Sync(ByVal number As Byte, ByVal data() As Byte)
            SyncLock gate
                If watchdogs(number) IsNot Nothing Then watchdogs(number).Value = BitConverter.ToUInt64(data, 0)
            End SyncLock
        End Sub

        Public Sub CANtransmit_Sync(ByVal CANID As UInt32)
            Queue(CANID, True, 0, New Byte(7) {})
        End Sub

        Public Sub CANtransmit_Sync(ByVal CANID As UInt32, ByVal DLC As Byte, ByVal Data() As Byte)
            Dim bytes(7) As Byte
            Array.Copy(Data, bytes, Math.Min(DLC, Data.Length))
            Queue(CANID, False, DLC, bytes)
        End Sub

        ''' <summary>Opens the adapter on ComPort with BaudRate and Termination and starts the tx watchdogs.</summary>
        Public Sub Open_Sync()
            ' The device's timestamp counter runs freely: Start and Stop do not reset it.
            clock.Start()
            SyncLock gate
                pending.Clear()
                For Each w As TxWatchdog In watchdogs
                    If w IsNot Nothing Then w.NextDue = clock.ElapsedMilliseconds
                Next
            End SyncLock
            running = True
            worker = New Thread(AddressOf Run) With {.IsBackground = True}
            worker.Start()
            RaiseEvent Report_CANBUS_Error(0, 0, False, False, False, False, 0)
        End Sub

        ''' <summary>Stops reporting and clears the tx watchdogs; no event is raised after it returns.</summary>
        Public Sub Close_Sync()
            running = False
            If worker IsNot Nothing Then
                ' The reporting thread may be waiting on this (UI) thread through Invoke.
                Do While worker.IsAlive
                    Application.DoEvents()
                    Thread.Yield()
                Loop
                worker = Nothing
            End If
            SyncLock gate
                Array.Clear(watchdogs, 0, watchdogs.Length)
                pending.Clear()
            End SyncLock
        End Sub

        ''' <summary>Queues a frame stamped ticks (125 us each), by default the time it is sent.</summary>
        Private Sub Queue(ByVal CANID As UInt32, ByVal Remote As Boolean, ByVal DLC As Byte, ByVal Data() As Byte, Optional ByVal ticks As Long = -1)
            If Not running Then Exit Sub
            SyncLock gate
                If ticks < 0 Then ticks = clock.ElapsedTicks * 8000L \ Stopwatch.Frequency
                pending.Add(New Frame With {.CANID = CANID Or &H20000000UI, .Remote = Remote, .DLC = DLC, .Data = Data, .timestamp = ticks})
            End SyncLock
        End Sub

        ''' <summary>Queues every frame of each tx watchdog that has fallen due, stamped when it fell due.</summary>
        Private Sub SendDue()
            For Each w As TxWatchdog In watchdogs
                Do While w IsNot Nothing AndAlso clock.ElapsedMilliseconds >= w.NextDue
                    Dim bytes(7) As Byte
                    Dim v As UInt64 = w.Value
                    For k As Integer = CInt(w.StartNo) - 1 To Math.Min(CInt(w.StartNo + w.ByteQTY) - 2, 7)
                        bytes(k) = CByte(v And &HFFUL)
                        v >>= 8
                    Next
                    Queue(w.CANID, False, CByte(w.DLC), bytes, w.NextDue * 8L)
                    w.NextDue += w.Period
                    Dim mask As UInt64 = If(w.ByteQTY >= 8, UInt64.MaxValue, (1UL << CInt(8 * w.ByteQTY)) - 1UL)
                    If w.Mode = 1 Then w.Value = If(w.Value >= mask, 0UL, w.Value + 1UL)
                    If w.Mode = 2 Then w.Value = If(w.Value = 0UL, mask, w.Value - 1UL)
                Loop
            Next
        End Sub

        Private Sub Run()
            Do While running
                Dim batch() As Frame
                SyncLock gate
                    SendDue()
                    pending.Sort(Function(a, b) a.timestamp.CompareTo(b.timestamp))
                    batch = pending.ToArray()
                    pending.Clear()
                End SyncLock
                If batch.Length > 0 Then
                    Dim n As Integer = batch.Length
                    Dim ids(n - 1) As UInt32, remotes(n - 1) As Boolean, dlcs(n - 1) As Byte, datas(n - 1)() As Byte, stamps(n - 1) As UInt32
                    For i As Integer = 0 To n - 1
                        ids(i) = batch(i).CANID : remotes(i) = batch(i).Remote : dlcs(i) = batch(i).DLC
                        ' Timestamps count 125 us ticks and wrap at 2^27.
                        datas(i) = batch(i).Data : stamps(i) = CUInt(batch(i).timestamp Mod 134217728L)
                    Next
                    RaiseEvent Receive_CANBUS_Frames(CUShort(n), ids, remotes, dlcs, datas, stamps)
                End If
                Thread.Sleep(10)
            Loop
        End Sub
    End Class
End Namespace
