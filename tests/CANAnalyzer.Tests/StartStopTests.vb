Imports System.IO

Public Class StartStopTests

    ''' <summary>
    ''' Runs the main form twice on the same directory. The first run checks the starting values
    ''' (250000 bps and no protocol) and changes both. The second run expects both changes back, so
    ''' they must survive from one run to the next.
    ''' </summary>
    <Fact>
    Public Sub FirstRunUsesDefaultsAndSettingsWrittenAtCloseComeBack()
        Dim dir As String = NewDir()
        WithMain(Sub(main)
                     Assert.Equal("   CAN Baud Rate:250000 bps  ", main.ToolStripStatusBaudRate.Text)
                     Assert.True(main.NoProtocolToolStripMenuItem.Checked)
                     ' The answer is set up before the click that uses it. The second run expects
                     ' "500k" to read back as 500000 bps.
                     AnswerInput("500k")
                     main.CANBaudRateToolStripMenuItem.PerformClick()
                     main.J1939ToolStripMenuItem.PerformClick()
                 End Sub, dir)
        ' This is checked after the first run has ended and before the second run starts.
        Assert.True(File.Exists(Path.Combine(dir, "default.cfg")))
        WithMain(Sub(main)
                     Assert.Equal("   CAN Baud Rate:500000 bps  ", main.ToolStripStatusBaudRate.Text)
                     Assert.True(main.J1939ToolStripMenuItem.Checked)
                     Assert.Equal("J1939", main.ToolStripStatusProtocol.Text)
                 End Sub, dir)
    End Sub

    ''' <summary>
    ''' Saves J1939 in one run and cuts the settings file in half. The next run must still start,
    ''' keep J1939 and write the file again at close, so that a third run sees the baud rate it
    ''' changed.
    ''' </summary>
    <Fact>
    Public Sub DamagedSettingsFileStillStartsAndIsWrittenAnewAtClose()
        Dim dir As String = NewDir()
        Dim cfg As String = Path.Combine(dir, "default.cfg")
        WithMain(Sub(main) main.J1939ToolStripMenuItem.PerformClick(), dir)
        Dim saved As Byte() = File.ReadAllBytes(cfg)
        ' Integer division keeps the first saved.Length \ 2 bytes. For example, a 41-byte file
        ' keeps 20 bytes, so the file ends partway through.
        File.WriteAllBytes(cfg, saved.Take(saved.Length \ 2).ToArray())
        WithMain(Sub(main)
                     ' The test expects J1939 to be read from the kept half and the
                     ' open-transmit-file item to stay usable.
                     Assert.True(main.J1939ToolStripMenuItem.Checked)
                     Assert.True(main.OpenTransmitFileToolStripMenuItem.Enabled)
                     AnswerInput("500k")
                     main.CANBaudRateToolStripMenuItem.PerformClick()
                 End Sub, dir)
        ' This third run shows that the damaged file was replaced at close by one that holds the
        ' new baud rate.
        WithMain(Sub(main) Assert.Equal("   CAN Baud Rate:500000 bps  ", main.ToolStripStatusBaudRate.Text), dir)
    End Sub

    ''' <summary>
    ''' With logging on and a fixed trace and a transmit-once window open, sends one frame. It then
    ''' checks the trace row, the log file in dir, and that Stop re-enables what Start locked.
    ''' </summary>
    <Fact>
    Public Sub TransmitOnceReachesFixedTraceAndLogThenStopRestoresMenus()
        Dim dir As String = NewDir()
        WithMain(Sub(main)
                     frmMain.LogFile = "trace.log"
                     frmMain.EnableLogFile = True
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     ' While running, the Start item reads "Stop", the toolbar button is checked,
                     ' and protocol setup and periodic transmit are disabled.
                     Assert.Equal("Stop", main.StartToolStripMenuItem.Text)
                     Assert.True(main.ToolStripButton1.Checked)
                     Assert.False(main.ProtocolSetupToolStripMenuItem.Enabled)
                     Assert.False(main.TransmitPeriodicallyToolStripMenuItem.Enabled)

                     Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
                     ' In row 0, column 0 takes the ID, column 1 is a combo set to its third
                     ' entry, columns 3 and 4 take data bytes, and column 11 is the send button.
                     Cell(once.tloData, 0, 0).Text = "123"
                     CType(Cell(once.tloData, 1, 0), ComboBox).SelectedIndex = 2
                     Cell(once.tloData, 3, 0).Text = "11"
                     Cell(once.tloData, 4, 0).Text = "22"
                     CType(Cell(once.tloData, 11, 0), Button).PerformClick()

                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     ' If the wait fails, xUnit reports the whole table text as the message.
                     Assert.True(PumpUntil(Function() TableText(trace.tloData).Contains("TX 0x123 2 0x11 0x22 ")), TableText(trace.tloData))

                     main.StartToolStripMenuItem.PerformClick()
                     Assert.Equal("Start", main.StartToolStripMenuItem.Text)
                     Assert.Equal("  CAN Bus Analyzer Stopped", main.ToolStripStatusToolEnable.Text)
                     Assert.True(main.ProtocolSetupToolStripMenuItem.Enabled)
                     Assert.True(main.TransmitPeriodicallyToolStripMenuItem.Enabled)
                     ' After Stop, the send button in the transmit-once window, which is still
                     ' open, must be disabled.
                     Assert.False(CType(Cell(once.tloData, 11, 0), Button).Enabled)
                 End Sub, dir)
        ' The log is read only after the form has closed. It must name an 11-bit standard frame,
        ' the ID 123 and the Data 2 value 22.
        Dim log As String = File.ReadAllText(Path.Combine(dir, "trace.log"))
        Assert.Contains("Transmitted: 11 bits Standard Frame", log)
        Assert.Contains("CAN ID is Hex: 123", log)
        Assert.Contains("Data 2 in Hex:22", log)
    End Sub

    ''' <summary>
    ''' Sends ID 321 periodically. It waits until column 3 of trace row 0 has shown three different
    ''' texts, and then until the last column of that row holds a number of at least 3.
    ''' </summary>
    <Fact>
    Public Sub PeriodicIncrementRowIsSentAgainWithItsValueCountingUp()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "321"
                     Cell(period.tloData, 13, 0).Text = "20"
                     main.StartToolStripMenuItem.PerformClick()

                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     ' A set counts each text once, so a value that repeats does not count toward
                     ' the three.
                     Dim seen As New HashSet(Of String)
                     Assert.True(PumpUntil(Function()
                                               Dim row As String = RowText(trace.tloData, 0)
                                               ' The row text is checked first and the cell can be
                                               ' missing while polling, so column 3 is read only
                                               ' for a 0x321 row whose cell exists.
                                               If row.Contains("0x321") AndAlso Cell(trace.tloData, 3, 0) IsNot Nothing Then seen.Add(Cell(trace.tloData, 3, 0).Text)
                                               Return seen.Count >= 3
                                           End Function), String.Join(",", seen))
                     Assert.True(PumpUntil(Function() CInt(Cell(trace.tloData, trace.tloData.ColumnCount - 1, 0).Text) >= 3))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Runs the same periodic row five times with logging on. Each run's part of the log must start
    ''' with Data 1 at 00, so the counting value restarts on every Start.
    ''' </summary>
    <Fact>
    Public Sub LogOfEachRunBeginsWithTheFirstIncrementValue()
        WithMain(Sub(main)
                     frmMain.LogFile = "runs.log"
                     frmMain.EnableLogFile = True
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "321"
                     Cell(period.tloData, 13, 0).Text = "20"
                     Dim before As Integer = 0
                     For run As Integer = 1 To 5
                         main.StartToolStripMenuItem.PerformClick()
                         Pump(100)
                         main.StartToolStripMenuItem.PerformClick()
                         Dim log As String = File.ReadAllText("runs.log")
                         ' before holds the log length at the end of the previous run, so the
                         ' search covers only text that this run appended. For example, after a
                         ' 900-character first run, the search starts at index 900.
                         Dim first As Integer = log.IndexOf("Data 1 in Hex:", before)
                         ' 16 is the length of "Data 1 in Hex:00", which is 14 characters plus two
                         ' digits. If no match is found, first is -1 and Substring throws.
                         Assert.Equal("Data 1 in Hex:00", log.Substring(first, 16))
                         before = log.Length
                     Next
                 End Sub)
    End Sub

    ''' <summary>
    ''' A period of 3 is rejected when the toolbar button is pressed. Exactly one message must
    ''' mention the period input, and the analyzer must stay stopped with its menus enabled.
    ''' </summary>
    <Fact>
    Public Sub BadPeriodKeepsTheAnalyzerStopped()
        WithMain(Sub(main)
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     Cell(period.tloData, 0, 0).Text = "321"
                     Cell(period.tloData, 13, 0).Text = "3"
                     Dim seen As New List(Of String)
                     ' This is set up before the click so the message raised during it lands in
                     ' seen. Single() fails on zero messages or on more than one.
                     Acknowledge(seen)
                     main.ToolStripButton1.PerformClick()
                     Assert.Contains("Error in periods Data Input", seen.Single())
                     Assert.Equal("Start", main.StartToolStripMenuItem.Text)
                     Assert.False(main.ToolStripButton1.Checked)
                     Assert.True(main.TransmitPeriodicallyToolStripMenuItem.Enabled)
                 End Sub)
    End Sub

End Class
