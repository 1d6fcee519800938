Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuMain = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTransmitFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTransmitFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTransmitFileAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CANIdInDECIMALToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CANDataInDECIMALToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenAllToolWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollingTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitPeriodicallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitOnceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureCANIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogFileSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.USBCOMPortNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CANBaudRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BusTerminationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtocolSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoProtocolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.J1939ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CANOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusCOM_name = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusToolEnable = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusBaudRate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusTxERR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusRxERR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusBusOFF = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusProtocol = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusTerminator = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripPause = New System.Windows.Forms.ToolStripButton()
        Me.CanCtrl1 = New CANCtrl.CANCtrl()
        Me.MenuMain.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.SetupToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(963, 24)
        Me.MenuMain.TabIndex = 1
        Me.MenuMain.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLogFileToolStripMenuItem, Me.OpenTransmitFileToolStripMenuItem, Me.SaveTransmitFileToolStripMenuItem, Me.SaveTransmitFileAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenLogFileToolStripMenuItem
        '
        Me.OpenLogFileToolStripMenuItem.Name = "OpenLogFileToolStripMenuItem"
        Me.OpenLogFileToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.OpenLogFileToolStripMenuItem.Text = "Open Log File"
        '
        'OpenTransmitFileToolStripMenuItem
        '
        Me.OpenTransmitFileToolStripMenuItem.Name = "OpenTransmitFileToolStripMenuItem"
        Me.OpenTransmitFileToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.OpenTransmitFileToolStripMenuItem.Text = "Use Config File ..."
        '
        'SaveTransmitFileToolStripMenuItem
        '
        Me.SaveTransmitFileToolStripMenuItem.Enabled = False
        Me.SaveTransmitFileToolStripMenuItem.Name = "SaveTransmitFileToolStripMenuItem"
        Me.SaveTransmitFileToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SaveTransmitFileToolStripMenuItem.Text = "Save Config File"
        '
        'SaveTransmitFileAsToolStripMenuItem
        '
        Me.SaveTransmitFileAsToolStripMenuItem.Name = "SaveTransmitFileAsToolStripMenuItem"
        Me.SaveTransmitFileAsToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SaveTransmitFileAsToolStripMenuItem.Text = "Save Config File As"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CANIdInDECIMALToolStripMenuItem, Me.CANDataInDECIMALToolStripMenuItem, Me.CloseAllToolWindowsToolStripMenuItem, Me.OpenAllToolWindowsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'CANIdInDECIMALToolStripMenuItem
        '
        Me.CANIdInDECIMALToolStripMenuItem.Name = "CANIdInDECIMALToolStripMenuItem"
        Me.CANIdInDECIMALToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
        '
        'CANDataInDECIMALToolStripMenuItem
        '
        Me.CANDataInDECIMALToolStripMenuItem.Name = "CANDataInDECIMALToolStripMenuItem"
        Me.CANDataInDECIMALToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in DECIMAL"
        '
        'CloseAllToolWindowsToolStripMenuItem
        '
        Me.CloseAllToolWindowsToolStripMenuItem.Name = "CloseAllToolWindowsToolStripMenuItem"
        Me.CloseAllToolWindowsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.CloseAllToolWindowsToolStripMenuItem.Text = "Close All Tool Windows"
        '
        'OpenAllToolWindowsToolStripMenuItem
        '
        Me.OpenAllToolWindowsToolStripMenuItem.Name = "OpenAllToolWindowsToolStripMenuItem"
        Me.OpenAllToolWindowsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.OpenAllToolWindowsToolStripMenuItem.Text = "Open All Tool Windows"
        Me.OpenAllToolWindowsToolStripMenuItem.ToolTipText = "You must stop CAN Bus Analyzer in order to enable this menu item"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RollingTraceToolStripMenuItem, Me.FixedTraceToolStripMenuItem, Me.TransmitPeriodicallyToolStripMenuItem, Me.TransmitOnceToolStripMenuItem, Me.StartToolStripMenuItem, Me.CaptureCANIDToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'RollingTraceToolStripMenuItem
        '
        Me.RollingTraceToolStripMenuItem.Name = "RollingTraceToolStripMenuItem"
        Me.RollingTraceToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RollingTraceToolStripMenuItem.Text = "Rolling Trace"
        '
        'FixedTraceToolStripMenuItem
        '
        Me.FixedTraceToolStripMenuItem.Name = "FixedTraceToolStripMenuItem"
        Me.FixedTraceToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.FixedTraceToolStripMenuItem.Text = "Fixed Trace"
        '
        'TransmitPeriodicallyToolStripMenuItem
        '
        Me.TransmitPeriodicallyToolStripMenuItem.Name = "TransmitPeriodicallyToolStripMenuItem"
        Me.TransmitPeriodicallyToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.TransmitPeriodicallyToolStripMenuItem.Text = "Transmit Periodically"
        Me.TransmitPeriodicallyToolStripMenuItem.ToolTipText = "You must stop CAN Bus Analyzer in order to enable this menu item"
        '
        'TransmitOnceToolStripMenuItem
        '
        Me.TransmitOnceToolStripMenuItem.Name = "TransmitOnceToolStripMenuItem"
        Me.TransmitOnceToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.TransmitOnceToolStripMenuItem.Text = "Transmit Once"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.StartToolStripMenuItem.Text = "Start"
        '
        'CaptureCANIDToolStripMenuItem
        '
        Me.CaptureCANIDToolStripMenuItem.Name = "CaptureCANIDToolStripMenuItem"
        Me.CaptureCANIDToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CaptureCANIDToolStripMenuItem.Text = "Capture CAN ID"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogFileSetupToolStripMenuItem, Me.HaToolStripMenuItem, Me.ProtocolSetupToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'LogFileSetupToolStripMenuItem
        '
        Me.LogFileSetupToolStripMenuItem.Name = "LogFileSetupToolStripMenuItem"
        Me.LogFileSetupToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.LogFileSetupToolStripMenuItem.Text = "Log File Setup"
        '
        'HaToolStripMenuItem
        '
        Me.HaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.USBCOMPortNumberToolStripMenuItem, Me.CANBaudRateToolStripMenuItem, Me.BusTerminationToolStripMenuItem})
        Me.HaToolStripMenuItem.Name = "HaToolStripMenuItem"
        Me.HaToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.HaToolStripMenuItem.Text = "Hardware Setup"
        '
        'USBCOMPortNumberToolStripMenuItem
        '
        Me.USBCOMPortNumberToolStripMenuItem.Name = "USBCOMPortNumberToolStripMenuItem"
        Me.USBCOMPortNumberToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.USBCOMPortNumberToolStripMenuItem.Text = "USB COM Port Number"
        '
        'CANBaudRateToolStripMenuItem
        '
        Me.CANBaudRateToolStripMenuItem.Name = "CANBaudRateToolStripMenuItem"
        Me.CANBaudRateToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CANBaudRateToolStripMenuItem.Text = "CAN baud rate"
        '
        'BusTerminationToolStripMenuItem
        '
        Me.BusTerminationToolStripMenuItem.CheckOnClick = True
        Me.BusTerminationToolStripMenuItem.Name = "BusTerminationToolStripMenuItem"
        Me.BusTerminationToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.BusTerminationToolStripMenuItem.Text = "Bus Termination On"
        '
        'ProtocolSetupToolStripMenuItem
        '
        Me.ProtocolSetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoProtocolToolStripMenuItem, Me.J1939ToolStripMenuItem, Me.CANOpenToolStripMenuItem})
        Me.ProtocolSetupToolStripMenuItem.Name = "ProtocolSetupToolStripMenuItem"
        Me.ProtocolSetupToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.ProtocolSetupToolStripMenuItem.Text = "Protocol Setup"
        '
        'NoProtocolToolStripMenuItem
        '
        Me.NoProtocolToolStripMenuItem.Checked = True
        Me.NoProtocolToolStripMenuItem.CheckOnClick = True
        Me.NoProtocolToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NoProtocolToolStripMenuItem.Name = "NoProtocolToolStripMenuItem"
        Me.NoProtocolToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NoProtocolToolStripMenuItem.Text = "CAN BUS"
        '
        'J1939ToolStripMenuItem
        '
        Me.J1939ToolStripMenuItem.CheckOnClick = True
        Me.J1939ToolStripMenuItem.Name = "J1939ToolStripMenuItem"
        Me.J1939ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.J1939ToolStripMenuItem.Text = "J1939"
        '
        'CANOpenToolStripMenuItem
        '
        Me.CANOpenToolStripMenuItem.CheckOnClick = True
        Me.CANOpenToolStripMenuItem.Name = "CANOpenToolStripMenuItem"
        Me.CANOpenToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CANOpenToolStripMenuItem.Text = "CANOpen"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.HelpMeToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.AboutToolStripMenuItem.Text = "About..."
        '
        'HelpMeToolStripMenuItem
        '
        Me.HelpMeToolStripMenuItem.Name = "HelpMeToolStripMenuItem"
        Me.HelpMeToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.HelpMeToolStripMenuItem.Text = "Help me"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusCOM_name, Me.ToolStripStatusToolEnable, Me.ToolStripStatusBaudRate, Me.ToolStripStatusTxERR, Me.ToolStripStatusRxERR, Me.ToolStripStatusBusOFF, Me.ToolStripStatusProtocol, Me.ToolStripStatusTerminator})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 467)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(963, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusCOM_name
        '
        Me.ToolStripStatusCOM_name.Name = "ToolStripStatusCOM_name"
        Me.ToolStripStatusCOM_name.Size = New System.Drawing.Size(41, 17)
        Me.ToolStripStatusCOM_name.Text = "COM1"
        '
        'ToolStripStatusToolEnable
        '
        Me.ToolStripStatusToolEnable.Name = "ToolStripStatusToolEnable"
        Me.ToolStripStatusToolEnable.Size = New System.Drawing.Size(155, 17)
        Me.ToolStripStatusToolEnable.Text = "  CAN Bus Analyzer Stopped"
        '
        'ToolStripStatusBaudRate
        '
        Me.ToolStripStatusBaudRate.Name = "ToolStripStatusBaudRate"
        Me.ToolStripStatusBaudRate.Size = New System.Drawing.Size(152, 17)
        Me.ToolStripStatusBaudRate.Text = "CAN Baud Rate: 250000 bps"
        '
        'ToolStripStatusTxERR
        '
        Me.ToolStripStatusTxERR.Name = "ToolStripStatusTxERR"
        Me.ToolStripStatusTxERR.Size = New System.Drawing.Size(54, 17)
        Me.ToolStripStatusTxERR.Text = "Tx ERR: 0"
        '
        'ToolStripStatusRxERR
        '
        Me.ToolStripStatusRxERR.Name = "ToolStripStatusRxERR"
        Me.ToolStripStatusRxERR.Size = New System.Drawing.Size(54, 17)
        Me.ToolStripStatusRxERR.Text = "Rx ERR: 0"
        '
        'ToolStripStatusBusOFF
        '
        Me.ToolStripStatusBusOFF.Name = "ToolStripStatusBusOFF"
        Me.ToolStripStatusBusOFF.Size = New System.Drawing.Size(61, 17)
        Me.ToolStripStatusBusOFF.Text = "   Bus Off  "
        '
        'ToolStripStatusProtocol
        '
        Me.ToolStripStatusProtocol.Name = "ToolStripStatusProtocol"
        Me.ToolStripStatusProtocol.Size = New System.Drawing.Size(68, 17)
        Me.ToolStripStatusProtocol.Text = "CAN BUS    "
        '
        'ToolStripStatusTerminator
        '
        Me.ToolStripStatusTerminator.Name = "ToolStripStatusTerminator"
        Me.ToolStripStatusTerminator.Size = New System.Drawing.Size(140, 17)
        Me.ToolStripStatusTerminator.Text = "   Terminator Resistor ON"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripPause})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(963, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.CheckOnClick = True
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.myRunning2
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Start CAN Bus Analyzer"
        '
        'ToolStripPause
        '
        Me.ToolStripPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripPause.Image = My.Resources.Resources.myPause2
        Me.ToolStripPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripPause.Name = "ToolStripPause"
        Me.ToolStripPause.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripPause.Text = "ToolStripButton2"
        Me.ToolStripPause.ToolTipText = "Pause all display"
        '
        'CanCtrl1
        '
        Me.CanCtrl1.BaudRate = CType(250000, Long)
        Me.CanCtrl1.DeviceQTY = 1
        Me.CanCtrl1.RxWatchdog0Enable = False
        Me.CanCtrl1.RxWatchdog1Enable = False
        Me.CanCtrl1.RxWatchdog2Enable = False
        Me.CanCtrl1.RxWatchdog3Enable = False
        Me.CanCtrl1.RxWatchdog4Enable = False
        Me.CanCtrl1.RxWatchdog5Enable = False
        Me.CanCtrl1.RxWatchdog6Enable = False
        Me.CanCtrl1.RxWatchdog7Enable = False
        Me.CanCtrl1.RxWatchdogCANID = New String(7) {"10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x"}
        Me.CanCtrl1.TxWatchdog0Enable = False
        Me.CanCtrl1.TxWatchdog1Enable = False
        Me.CanCtrl1.TxWatchdog2Enable = False
        Me.CanCtrl1.TxWatchdog3Enable = False
        Me.CanCtrl1.TxWatchdog4Enable = False
        Me.CanCtrl1.TxWatchdog5Enable = False
        Me.CanCtrl1.TxWatchdog6Enable = False
        Me.CanCtrl1.TxWatchdog7Enable = False
        Me.CanCtrl1.TxWatchdogCANID = New String(7) {"10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x", "10000000x"}
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 489)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuMain)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CAN BUS Analyzer"
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CANIdInDECIMALToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
