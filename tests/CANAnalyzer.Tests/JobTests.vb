Imports System.IO

''' <summary>One short test per job of the main window's menus that no other test class takes.</summary>
Public Class JobTests

    ''' <summary>
    ''' Start and Stop share one menu item, so each test that clicks it to start clicks it again to
    ''' stop before WithMain closes the window.
    ''' </summary>
    <Fact>
    Public Sub ComPortDialogSetsThePortShownAndHandedToTheAdapter()
        WithMain(Sub(main)
                     Dim chosen As String = frmMain.ComPortNumber
                     ' The dialog handler is queued before the menu click because ShowDialog
                     ' blocks the click until the dialog closes; chosen is read back from the
                     ' combo, so the assertions hold for whatever ports this machine lists.
                     OnDialog(Sub(f)
                                  Dim combo = Controls(f).OfType(Of ComboBox)().First()
                                  combo.SelectedIndex = combo.Items.Count - 1
                                  chosen = CStr(combo.SelectedItem)
                                  CType(f, DiaCOMport).OK_Button.PerformClick()
                              End Sub)
                     main.USBCOMPortNumberToolStripMenuItem.PerformClick()
                     Assert.Equal(chosen, main.ToolStripStatusCOM_name.Text)
                     main.StartToolStripMenuItem.PerformClick()
                     ' The adapter's ComPort is checked only after Start, once the main window has
                     ' handed its settings over.
                     Assert.Equal(chosen, main.CanCtrl1.ComPort)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub BaudRateOutsideItsRulesIsRefusedAndTheRateAndTerminationReachTheAdapter()
        WithMain(Sub(main)
                     ' Each bad rate needs two answers queued before the click, because the
                     ' InputBox and then the error box both block until closed; only the error
                     ' box's texts go into seen, and Single checks that exactly one such box
                     ' appeared.
                     For Each bad As String In {"40k", "2M", "70000", "abc"}
                         Dim seen As New List(Of String)
                         AnswerInput(bad)
                         Acknowledge(seen)
                         main.CANBaudRateToolStripMenuItem.PerformClick()
                         Assert.Contains("CAN BUS Baud Rate Setting Error", seen.Single())
                     Next
                     ' After the four refusals the status bar still reads 250000 bps, so no
                     ' refused entry changed the rate.
                     Assert.Equal("   CAN Baud Rate:250000 bps  ", main.ToolStripStatusBaudRate.Text)

                     ' An accepted rate raises no error box, so only the InputBox answer is queued
                     ' here.
                     AnswerInput("1M")
                     main.CANBaudRateToolStripMenuItem.PerformClick()
                     main.BusTerminationToolStripMenuItem.PerformClick()
                     Assert.Equal("Terminator Resistor ON", main.ToolStripStatusTerminator.Text)
                     main.StartToolStripMenuItem.PerformClick()
                     ' 1M reaches the adapter as 1000000, and the termination toggled above
                     ' reaches it as True.
                     Assert.Equal(1000000L, main.CanCtrl1.BaudRate)
                     Assert.True(main.CanCtrl1.Termination)
                     main.StartToolStripMenuItem.PerformClick()

                     Dim refused As New List(Of String)
                     ' The Acknowledge timer stays armed to catch an error box; refused staying
                     ' empty shows that none appeared, and 46.875k is read as 46875 bps.
                     AnswerInput("46.875k")
                     Acknowledge(refused)
                     main.CANBaudRateToolStripMenuItem.PerformClick()
                     Assert.Empty(refused)
                     Assert.Equal("   CAN Baud Rate:46875 bps  ", main.ToolStripStatusBaudRate.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub LogFileSetupNamesEnablesAndClearsTheLog()
        WithMain(Sub(main)
                     OnDialog(Sub(f)
                                  Dim dia = CType(f, DiaLogFileName)
                                  dia.txtFilename.Text = "bus.log"
                                  dia.chkEnableLog.Checked = True
                                  dia.OK_Button.PerformClick()
                              End Sub)
                     main.LogFileSetupToolStripMenuItem.PerformClick()
                     Assert.Equal("bus.log", frmMain.LogFile)
                     Assert.True(frmMain.EnableLogFile)

                     ' The file is given content first so that emptying it can be observed.
                     File.WriteAllText("bus.log", "old frames")
                     OnDialog(Sub(f)
                                  Dim dia = CType(f, DiaLogFileName)
                                  ' The box that btnClear raises is modal, so its answer is queued
                                  ' before the click; its first button is pressed.
                                  OnDialog(Sub(box) Controls(box).OfType(Of Button)().First().PerformClick())
                                  dia.btnClear.PerformClick()
                                  ' Cancel closes the dialog, yet the length of 0 asserted below
                                  ' shows that the clear acted at once and was not undone by
                                  ' cancelling.
                                  dia.Cancel_Button.PerformClick()
                              End Sub)
                     main.LogFileSetupToolStripMenuItem.PerformClick()
                     Assert.Equal(0L, New FileInfo("bus.log").Length)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ProtocolSetupSwitchesTheToolWindows()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     Dim plain = Child(Of frmFixedTraceNoProtocol)(main)
                     ' Switching to CANopen disposes the open plain trace window, and the same
                     ' menu item then opens the CANopen trace window instead.
                     main.CANOpenToolStripMenuItem.PerformClick()
                     Assert.False(main.NoProtocolToolStripMenuItem.Checked)
                     Assert.Equal("CANOpen", main.ToolStripStatusProtocol.Text)
                     Assert.True(plain.IsDisposed)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     Assert.True(Child(Of frmFixedTraceCANOpen)(main).Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ViewFormatTogglesRewriteTransmitRowsAndTrace()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     ' Entries are typed as hex here, so the trace row shows ID 0x123, length 1
                     ' and data 0x11.
                     SendOnce(main, "123", "11")
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     Assert.True(PumpUntil(Function() RowText(trace.tloData, 0).Contains("TX 0x123 1 0x11 ")))
                     ' Stop lets the update under way end, so every row is built before a toggle.
                     main.StartToolStripMenuItem.PerformClick()

                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceNoProtocol)(main)
                     ' 0x123 is 291 and 0x11 is 17; both the transmit row and the already drawn
                     ' trace row are rewritten, not only rows added later.
                     Assert.Equal("291", Cell(once.tloData, 0, 0).Text)
                     Assert.Equal("17", Cell(once.tloData, 3, 0).Text)
                     Assert.Equal("291", Cell(trace.tloData, 1, 0).Text)
                     Assert.Equal("17", Cell(trace.tloData, 3, 0).Text)
                     ' The ID menu item's text flips to offer the format that is not in use.
                     Assert.Equal("CAN id in HEX", main.CANIdInDECIMALToolStripMenuItem.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ViewFormatTogglesRewriteRollingTraceRows()
        WithMain(Sub(main)
                     main.RollingTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim rolling = Child(Of frmFixedTraceNoProtocol)(main)
                     SendOnce(main, "123", "A1")
                     Assert.True(PumpUntil(Function() RowText(rolling.tloData, 0).Contains("0xA1")))
                     ' Stop lets the update under way end, so every row is built before a toggle.
                     main.StartToolStripMenuItem.PerformClick()
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     ' 0xA1 is 161, so the existing rolling row is rewritten in decimal.
                     Assert.StartsWith("TX 291 1 161 ", RowText(rolling.tloData, 0))
                     main.StartToolStripMenuItem.PerformClick()
                     ' With decimal on, the once window reads 291 and 161 as decimal, so this is
                     ' the same frame again and it lands in row 1.
                     SendOnce(main, "291", "161")
                     Assert.True(PumpUntil(Function() RowText(rolling.tloData, 1).StartsWith("TX 291 1 161 ")), TableText(rolling.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     main.CANDataInDECIMALToolStripMenuItem.PerformClick()
                     ' Toggling back to hex rewrites both rows, including the one added while
                     ' decimal was on.
                     Assert.StartsWith("TX 0x123 1 0xA1 ", RowText(rolling.tloData, 0))
                     Assert.StartsWith("TX 0x123 1 0xA1 ", RowText(rolling.tloData, 1))

                     ' In CANopen the COB-ID, the node and an RSDO row's command byte follow the ID format.
                     main.CANOpenToolStripMenuItem.PerformClick()
                     main.RollingTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     Dim once = Child(Of frmTransmitOnceCANOpen)(main)
                     Cell(once.tloData, 1, 0).Text = "1"
                     ' Index 14 picks the entry that the trace labels RSDO; node 1 in column 1
                     ' gives the asserted COB-ID 0x601, and 40 in column 6 is the command byte,
                     ' with the other data bytes zero.
                     CType(Cell(once.tloData, 0, 0), ComboBox).SelectedIndex = 14
                     For c As Integer = 6 To 13
                         Cell(once.tloData, c, 0).Text = If(c = 6, "40", "0")
                     Next
                     main.StartToolStripMenuItem.PerformClick()
                     CType(Cell(once.tloData, 14, 0), Button).PerformClick()
                     Dim canopen = Child(Of frmFixedTraceCANOpen)(main)
                     Assert.True(PumpUntil(Function() RowText(canopen.tloData, 0).StartsWith("TX RSDO 0x01 0x40 0x601 ")), TableText(canopen.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     ' In decimal, node 0x01, command 0x40 and COB-ID 0x601 read 1, 64 and 1537.
                     Assert.StartsWith("TX RSDO 1 64 1537 ", RowText(canopen.tloData, 0))
                     main.CANIdInDECIMALToolStripMenuItem.PerformClick()
                     Assert.StartsWith("TX RSDO 0x01 0x40 0x601 ", RowText(canopen.tloData, 0))
                 End Sub)
    End Sub

    <Fact>
    Public Sub OpenAndCloseAllToolWindows()
        WithMain(Sub(main)
                     main.OpenAllToolWindowsToolStripMenuItem.PerformClick()
                     ' Open all shows four visible tool windows; close all leaves no MDI child at
                     ' all, not merely hidden ones.
                     Assert.Equal(4, main.MdiChildren.Count(Function(f) f.Visible))
                     main.CloseAllToolWindowsToolStripMenuItem.PerformClick()
                     Assert.Equal(0, main.MdiChildren.Length)
                 End Sub)
    End Sub

    <Fact>
    Public Sub FixedTracePauseHoldsAndClearEmptiesIt()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     SendOnce(main, "123", "11")
                     Assert.True(PumpUntil(Function() RowText(trace.tloData, 0).Contains("0x11")))

                     trace.PauseTraceToolStripMenuItem.PerformClick()
                     SendOnce(main, "123", "22")
                     ' While paused, the 0x22 frame must not reach the table; 300 ms gives the
                     ' reporting thread, which raises a batch every 10 ms or so, ample time to
                     ' deliver it.
                     Pump(300)
                     Assert.Contains("0x11", RowText(trace.tloData, 0))
                     trace.PauseTraceToolStripMenuItem.PerformClick()
                     SendOnce(main, "123", "33")
                     ' After resuming, 0x33 shows in row 0, so the fixed trace updates the row for
                     ' ID 0x123 in place.
                     Assert.True(PumpUntil(Function() RowText(trace.tloData, 0).Contains("0x33")))

                     trace.ClearTraceToolStripMenuItem.PerformClick()
                     ' Clear removes every control of the table, so the next frame, ID 0x456,
                     ' takes row 0 and no 0x123 row remains.
                     Assert.Equal(0, trace.tloData.Controls.Count)
                     SendOnce(main, "456", "44")
                     Assert.True(PumpUntil(Function() RowText(trace.tloData, 0).Contains("0x456")))
                     Assert.DoesNotContain("0x123", TableText(trace.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub FixedTraceReopenedWhileFramesArriveKeepsUpdating()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitPeriodicallyToolStripMenuItem.PerformClick()
                     Dim period = Child(Of frmTransmitPeriodNoProtocol)(main)
                     ' Four rows with IDs 321 to 324, typed as hex, and 5 in column 13 keep frames
                     ' arriving while the trace window is closed and reopened; each ID shows as
                     ' 0x32 followed by one digit.
                     For r As Integer = 0 To 3
                         Cell(period.tloData, 0, r).Text = CStr(321 + r)
                         Cell(period.tloData, 13, r).Text = "5"
                     Next
                     main.StartToolStripMenuItem.PerformClick()
                     For n As Integer = 1 To 20
                         ' The trace window is looked up anew on each pass because Close disposes
                         ' it and the menu opens a new one; each of the 20 new windows must show a
                         ' frame.
                         Assert.True(PumpUntil(Function() RowText(Child(Of frmFixedTraceNoProtocol)(main).tloData, 0).Contains("0x32")))
                         Child(Of frmFixedTraceNoProtocol)(main).Close()
                         Pump(50)
                         main.FixedTraceToolStripMenuItem.PerformClick()
                     Next
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub RollingTraceListsEveryFrameInTurn()
        WithMain(Sub(main)
                     main.RollingTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     Dim rolling = Child(Of frmFixedTraceNoProtocol)(main)
                     SendOnce(main, "123", "11")
                     Assert.True(PumpUntil(Function() TableText(rolling.tloData).Contains("0x11")))
                     SendOnce(main, "123", "22")
                     Assert.True(PumpUntil(Function() TableText(rolling.tloData).Contains("0x22")))
                     ' The rolling trace still lists the earlier 0x11 frame after 0x22 arrives,
                     ' although both carry ID 0x123.
                     Assert.Contains("0x11", TableText(rolling.tloData))
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub CapturedIdWithMaskTurnsMatchingRowsYellow()
        WithMain(Sub(main)
                     main.FixedTraceToolStripMenuItem.PerformClick()
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     OnDialog(Sub(f)
                                  Controls(f).OfType(Of TextBox)().First().Text = "120"
                                  ' The capture dialog's OK opens a second InputBox, so its
                                  ' answer, the mask 7F0, is queued inside this handler before OK
                                  ' is pressed.
                                  AnswerInput("7F0")
                                  f.AcceptButton.PerformClick()
                              End Sub)
                     main.CaptureCANIDToolStripMenuItem.PerformClick()
                     Assert.True(main.CaptureCANIDToolStripMenuItem.Checked)
                     main.StartToolStripMenuItem.PerformClick()
                     ' Taken as hex, 0x123 AND 0x7F0 is 0x120, the captured ID, so this row turns
                     ' yellow; 0x456 AND 0x7F0 is 0x450, so the next row does not.
                     SendOnce(main, "123", "11")
                     Dim trace = Child(Of frmFixedTraceNoProtocol)(main)
                     ' The null-conditional gives Nothing while the cell does not exist yet, and
                     ' If turns that into False, so the pump keeps waiting.
                     Assert.True(PumpUntil(Function() If(Cell(trace.tloData, 1, 0)?.BackColor = Color.Yellow, False)), RowText(trace.tloData, 0))
                     SendOnce(main, "456", "11")
                     Assert.True(PumpUntil(Function() RowText(trace.tloData, 1).Contains("0x456")))
                     Assert.NotEqual(Color.Yellow, Cell(trace.tloData, 1, 1).BackColor)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub StartReportsTheAdapterErrorCountersAndNoBusOff()
        WithMain(Sub(main)
                     ' Before Start the bus-off label is shown; on open the adapter reports zero
                     ' counters and no bus-off, which the main window shows as Tx ERR 0, Rx ERR 0
                     ' and a hidden label.
                     Assert.True(main.ToolStripStatusBusOFF.Visible)
                     main.StartToolStripMenuItem.PerformClick()
                     Assert.Equal("Tx ERR: 0", main.ToolStripStatusTxERR.Text)
                     Assert.Equal("Rx ERR: 0", main.ToolStripStatusRxERR.Text)
                     Assert.False(main.ToolStripStatusBusOFF.Visible)
                     main.StartToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub ExitWhileRunningStopsClosesWindowsAndSavesDefaults()
        ' The working directory is made here so that its files can still be checked after WithMain
        ' has closed the window.
        Dim dir As String = NewDir()
        WithMain(Sub(main)
                     frmMain.LogFile = "exit.log"
                     frmMain.EnableLogFile = True
                     main.TransmitOnceToolStripMenuItem.PerformClick()
                     main.StartToolStripMenuItem.PerformClick()
                     main.ExitToolStripMenuItem.PerformClick()
                     ' Exit may already have disposed the main window, so either that or no
                     ' remaining MDI child passes.
                     Assert.True(main.IsDisposed OrElse main.MdiChildren.Length = 0)
                 End Sub, dir)
        Assert.True(File.Exists(Path.Combine(dir, "default.cfg")))
        ' Opening the log with FileShare.None throws if any handle on it is still open, so this
        ' passes only when exit has released the log file.
        Using exclusive As New FileStream(Path.Combine(dir, "exit.log"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheProductAndItsDescription()
        WithMain(Sub(main)
                     Dim seen As New List(Of String)
                     OnDialog(Sub(f) CType(f, AboutBox1).OKButton.PerformClick(), seen)
                     main.AboutToolStripMenuItem.PerformClick()
                     ' Single checks that exactly one dialog appeared; its collected texts include
                     ' both the title and the description.
                     Assert.Contains("About CAN BUS Analyzer", seen.Single())
                     Assert.Contains("Traces and transmits CAN", seen.Single())
                 End Sub)
    End Sub

End Class
