' Shared state for the main form: trace buffers and write indexes for plain, J1939 and CANOpen
' traffic, highlight flags, serial port and log settings, and per-protocol arrays of periodic and
' one-shot transmit records. It also has a helper that sets a status strip label's back color from
' any thread.
Imports System
Imports System.IO.Ports
Imports CANCtrl

Imports CAN_Analyzer.Common

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Shared IamCloseingApp As Boolean = False
    Public Shared PauseDisplay As Boolean = False

    ''' <summary>
    ''' Bounds (1, 0) give two rows and a single column.
    ''' </summary>
    Public Shared MyAllFixedTraceDataCANID_order(1, 0) As UInt32

    '------- create Traces window data BEGIN
    Public Shared MyFixedTraceDataNoProtocol(14, 0) As UInt32
    Public Shared index4MyFixedTraceDataNoProtocol As Integer = 0
    ''' <summary>
    ''' Each flag array starts with one element, index 0.
    ''' </summary>
    Public Shared YellowColorWillBe_FixedWin(0) As Boolean
    Public Shared YellowColorCurrent_FixedWin(0) As Boolean
    Public Shared MyRollingTraceDataNoProtocol(13, 0) As UInt32
    '------- create Traces window data end


    '------- create J1939 Traces window data BEGIN
    Public Shared MyFixedTraceDataJ1939(19, 0) As UInt32
    Public Shared index4MyFixedTraceDataJ1939 As Integer = 0
    Public Shared MyRollingTraceDataJ1939(18, 0) As UInt32
    '------- create J1939 Traces window data end


    '------- create CANOpen Traces window data BEGIN
    Public Shared MyFixedTraceDataCANOpen(17, 0) As UInt32
    Public Shared index4MyFixedTraceDataCANOpen As Integer = 0
    Public Shared MyRollingTraceDataCANOpen(16, 0) As UInt32
    '------- create CANOpen Traces window data end


    Public Shared getSignal4fixedWin As Integer = 1
    Public Shared getSignal4RollingWin As Integer = 1

    ''' <summary>
    ''' Defaults hold until reassigned, and logging starts off.
    ''' </summary>
    Public Shared ComPortNumber As String = "COM1"
    Public Shared LogFile As String = "default.log"
    Public Shared EnableLogFile As Boolean = False


    ''' <summary>
    ''' An upper bound of 7 gives eight records; the bound of 9 below gives ten.
    ''' </summary>
    Public Shared TransmitPriodNoProtocol_closedWin_Value(7) As TransmitPriodNoProtocol
    Public Shared TransmitOnceNoProtocol_closedWin_Value(9) As TransmitOnceNoProtocol

    Public Shared TransmitPriodJ1939_closedWin_Value(7) As TransmitPriodJ1939
    Public Shared TransmitOnceJ1939_closedWin_Value(9) As TransmitOnceJ1939

    Public Shared TransmitPriodCANOpen_closedWin_Value(7) As TransmitPriodCANOpen
    Public Shared TransmitOnceCANOpen_closedWin_Value(9) As TransmitOnceCANOpen


    Private Sub setStatusStripLabelBackColor_ThreadSafe(ByVal StatusStrip As StatusStrip, ByVal name As String, ByVal color As System.Drawing.Color)
        ' Off the creating thread, the method re-enters itself through Me.Invoke with the same
        ' arguments, so the Else branch runs on the UI thread.
        If (StatusStrip.InvokeRequired) Then
            Dim d As New setStatusStripLabelBackColor_Delegate(AddressOf setStatusStripLabelBackColor_ThreadSafe)
            Try
                ' Any exception from the call, including from a disposed form, is discarded.
                Me.Invoke(d, New Object() {StatusStrip, name, color})
            Catch ex As Exception
            End Try

        Else
            Try
                ' An unknown name makes Items(name) return Nothing, and the exception this raises
                ' is swallowed.
                StatusStrip.Items(name).BackColor = color
            Catch ex As Exception

            End Try

        End If
    End Sub


End Class
