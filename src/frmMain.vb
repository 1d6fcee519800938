' Declares the main window's partial class: its disposal override and the fields behind its menus,
' status-bar labels and CAN control, plus one periodic and one one-shot transmit window for each
' of three protocol modes, log file streams, shared CANOpen id arrays and capture values. Dispose
' releases the designer component container and then always hands off to the base Form. None of
' the fields is given a value here, so each starts at its type's default (Nothing, False or 0).
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms
Imports CANCtrl.CANCtrl
Imports CANCtrl.USBCANDevice


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally guarantees MyBase.Dispose runs even if disposing the components throws,
        ' so the form's own window resources are still released.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched. components stays Nothing if the designer never created
            ' a container, so both checks are needed to avoid a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to each control's events. Assigning a new
    ''' object to one of these fields moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents CANDataInDECIMALToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolWindowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollingTraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedTraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitPeriodicallyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitOnceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogFileSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents USBCOMPortNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CANBaudRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BusTerminationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProtocolSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoProtocolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents J1939ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CANOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusCOM_name As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusToolEnable As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusBaudRate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusTxERR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusRxERR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusBusOFF As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusProtocol As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusTerminator As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenTransmitFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveTransmitFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveTransmitFileAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenAllToolWindowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The CAN control sits in the same WithEvents list, so its events can also be handled directly
    ''' by this form.
    ''' </summary>
    Friend WithEvents CanCtrl1 As CANCtrl.CANCtrl
    Friend WithEvents ToolStripPause As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpMeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureCANIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as False until code in the class sets it.
    ''' </summary>
    Private OpenSoftwareFirstEnter As Boolean

    '--------------------------'
    '---- Non-Protocol Part ---'

    '--------------------------'
    '----    J1939  Part    ---'

    '--------------------------'
    ' CANOpen protocol window '

    ' Transmit Periodically windows
    Dim WithEvents transmitWinPeriod As frmTransmitPeriodNoProtocol
    ' Transmit Once windows
    Dim WithEvents transmitWinOnce As frmTransmitOnceNoProtocol
    '---------------------------------------------------------'
    Dim WithEvents transmitWinPeriodJ1939 As frmTransmitPeriodJ1939
    ''' <summary>
    ''' The J1939 pair mirrors the no-protocol pair above: one window type sends repeatedly and the
    ''' other sends once. Being WithEvents, their events reach this form only while the field refers
    ''' to the open window.
    ''' </summary>
    Dim WithEvents transmitWinOnceJ1939 As frmTransmitOnceJ1939
    '--------------------------'
    Dim WithEvents transmitWinPeriodCANOpen As frmTransmitPeriodCANOpen
    ''' <summary>
    ''' The CANOpen pair follows the same pattern. With three protocol modes there are six window
    ''' fields, all Nothing until a window is created and assigned.
    ''' </summary>
    Dim WithEvents transmitWinOnceCANOpen As frmTransmitOnceCANOpen


    ' Define extern variables
    Private Protocol As Byte

    ' Log file config
    Private FS_Log As FileStream
    ''' <summary>
    ''' The writer and FS_Log are separate fields, so closing one does not clear the other's
    ''' reference.
    ''' </summary>
    Private StreamWrite_Log As StreamWriter

    ''' <summary>
    ''' These arrays are Shared, so every frmMain instance and any other code reads the same
    ''' storage. They are declared without bounds, so each is Nothing until an array is assigned.
    ''' </summary>
    Public Shared CANOpenTPDOx_FromOnce() As UInt32
    Public Shared CANOpenTPDOx_FromPeriods() As UInt32
    Public Shared CANOpenRPDOx_FromOnce() As UInt32
    Public Shared CANOpenRPDOx_FromPeriods() As UInt32
    Public Shared CANOpenSYNC() As UInt32

    ''' <summary>
    ''' Holds the path used by the transmit-file menu items and is Nothing until set.
    ''' </summary>
    Private TransmitFileName As String


    ''' <summary>
    ''' This is a different field from FS_Log. VB ignores case but not underscores, so the two names
    ''' do not collide.
    ''' </summary>
    Private fsLog As FileStream
    '---------------------------------------------------------'
    ' For  GUI display
    '---------------------------------------------------------'
    ' Capture Message
    Private Capture_CANID As Integer
    ''' <summary>
    ''' Kept alongside Capture_CANID so that a previous capture id is still available after
    ''' Capture_CANID changes.
    ''' </summary>
    Private Capture_CANID_old As Integer
    ''' <summary>
    ''' Integer, like the two capture ids, and 0 until assigned.
    ''' </summary>
    Private Capture_Mask As Integer

End Class
