' Handles the main window's menu and toolbar actions for a CAN bus analyzer that speaks one of
' three protocols: opening trace and transmit child windows, switching protocol, toggling
' hex/decimal display, starting and stopping the adapter, and saving settings on exit. Every
' handler branches on the shared Protocol value, and each protocol has its own fixed trace,
' rolling trace, one-shot transmit and periodic transmit window fields. Those fields are reused
' while undisposed and rebuilt once disposed, and IsDisposed is the only test used to tell the two
' apart. The two display flags and CANEnabled live on this form and are pushed into child windows
' when they change and again when a window is opened. On start, the rows of the visible periodic
' window are handed to the adapter before it opens; on close, the analyzer is stopped and windows
' are closed before the settings are serialized in a fixed order.
Imports CANCtrl
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '//----------       fix trace window object     ------------------------

    '================================================

    '================================================
    '//==== declaration for no protocol window =====

    '================================================

    '//==== declaration for J1939 protocol objects =====
    '===================================================

    '//==== declaration for CANOpen protocol objects =====
    '===================================================

    Private Sub FixedTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixedTraceToolStripMenuItem.Click
        ' Frames arriving meanwhile wait for the signal until the window is made and shown.
        Do While getSignal4fixedWin = 0
            ' Pumps window messages while the flag is 0, so the UI stays responsive and any code
            ' that holds the flag can finish and set it back to 1 before this handler goes on.
            Application.DoEvents()
        Loop
        ' Clears the flag for the whole time the window is built and shown. No path in this method
        ' leaves early, so the assignment at its end always returns the flag to 1.
        getSignal4fixedWin = 0

        ' Any Protocol value other than NoProtocol or J1939 falls to the last branch and gets the
        ' CANOpen window.
        If Protocol = Protocols.NoProtocol Then
            ' A closed child form is disposed, so IsDisposed decides between building a fresh
            ' window and reusing the open or hidden one with its rows intact.
            If (fixedwinNoProtocol.IsDisposed = True) Then
                fixedwinNoProtocol = New frmFixedTraceNoProtocol
                ' The index and buffers are reset only when a new window is built, so a new window
                ' never shows rows left over from the one that was closed. An upper bound of 14 on
                ' the first dimension gives 15 fields per entry, and a bound of 0 on the second
                ' gives a single slot to start with.
                index4MyFixedTraceDataNoProtocol = 0
                ReDim MyFixedTraceDataNoProtocol(14, 0)
                ' The CAN ID order array and both yellow colour arrays are reset under the same
                ' names in all three branches. Opening a new fixed window for any protocol
                ' therefore clears this shared state.
                ReDim MyAllFixedTraceDataCANID_order(1, 0)
                ReDim YellowColorCurrent_FixedWin(0)
                ReDim YellowColorWillBe_FixedWin(0)
                YellowColorWillBe_FixedWin(0) = False
                YellowColorCurrent_FixedWin(0) = False

            End If

            ' The format arguments are True for hex, which is why the decimal flags are negated.
            ' The last argument is True here, where the window is shown, because a window made but
            ' never shown has missed the View toggles; it is False when an open window is only
            ' reformatted.
            fixedwinNoProtocol.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            ' Assigning MdiParent before Show makes the window open as a child inside this form
            ' rather than as a separate top-level window.
            fixedwinNoProtocol.MdiParent = Me
            fixedwinNoProtocol.Show()
        ElseIf Protocol = Protocols.J1939 Then
            ' Same steps as the plain CAN branch, but the J1939 buffer gets 20 fields per entry
            ' (upper bound 19).
            If (fixedwinJ1939.IsDisposed = True) Then
                fixedwinJ1939 = New frmFixedTraceJ1939
                index4MyFixedTraceDataJ1939 = 0
                ReDim MyFixedTraceDataJ1939(19, 0)
                ReDim MyAllFixedTraceDataCANID_order(1, 0)
                ReDim YellowColorCurrent_FixedWin(0)
                ReDim YellowColorWillBe_FixedWin(0)
                YellowColorWillBe_FixedWin(0) = False
                YellowColorCurrent_FixedWin(0) = False

            End If

            fixedwinJ1939.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            fixedwinJ1939.MdiParent = Me
            fixedwinJ1939.Show()
        Else
            ' Same steps again for CANOpen, whose buffer gets 18 fields per entry (upper bound
            ' 17).
            If (fixedwinCANOpen.IsDisposed = True) Then
                fixedwinCANOpen = New frmFixedTraceCANOpen
                index4MyFixedTraceDataCANOpen = 0
                ReDim MyFixedTraceDataCANOpen(17, 0)
                ReDim MyAllFixedTraceDataCANID_order(1, 0)
                ReDim YellowColorCurrent_FixedWin(0)
                ReDim YellowColorWillBe_FixedWin(0)
                YellowColorWillBe_FixedWin(0) = False
                YellowColorCurrent_FixedWin(0) = False

            End If

            fixedwinCANOpen.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            fixedwinCANOpen.MdiParent = Me
            fixedwinCANOpen.Show()

        End If
        ' Releases the flag that was cleared above, so waiting frames and the next click can
        ' proceed.
        getSignal4fixedWin = 1
    End Sub
    ''' <summary>
    ''' The handler reads Checked as it stands after the click. If the item is checked, plain CAN
    ''' becomes the protocol; if the user unchecked it, J1939 is selected instead, so a protocol is
    ''' still in effect. Windows of the protocols not chosen are disposed, and windows of the chosen
    ''' protocol are left alone.
    ''' </summary>
    Private Sub NoProtocolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoProtocolToolStripMenuItem.Click
        If NoProtocolToolStripMenuItem.Checked = True Then
            Protocol = Protocols.NoProtocol
            J1939ToolStripMenuItem.Checked = False
            CANOpenToolStripMenuItem.Checked = False
            ' The label offers the format the toggle would switch to. For example, with IDs shown
            ' in hex (flag False) it reads "in DECIMAL".
            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in HEX"
            End If

            Me.ToolStripStatusProtocol.Text = "CAN BUS    "

            ' Only visible windows are disposed. A window that is hidden but undisposed survives,
            ' and because IsDisposed then stays False, reopening it later reuses it instead of
            ' resetting its buffers.
            If (fixedwinJ1939.IsDisposed = False) Then
                If (fixedwinJ1939.Visible = True) Then
                    fixedwinJ1939.Dispose()
                End If
            End If
            If (RollingwinJ1939.IsDisposed = False) Then
                If (RollingwinJ1939.Visible = True) Then
                    RollingwinJ1939.Dispose()
                End If

            End If
            If (fixedwinCANOpen.IsDisposed = False) Then
                If (fixedwinCANOpen.Visible = True) Then
                    fixedwinCANOpen.Dispose()
                End If
            End If
            If (RollingwinCANOpen.IsDisposed = False) Then
                If (RollingwinCANOpen.Visible = True) Then
                    RollingwinCANOpen.Dispose()
                End If
            End If


            If (transmitWinOnceCANOpen.IsDisposed = False) Then
                If (transmitWinOnceCANOpen.Visible = True) Then
                    transmitWinOnceCANOpen.Dispose()
                End If
            End If
            If (transmitWinPeriodCANOpen.IsDisposed = False) Then
                If (transmitWinPeriodCANOpen.Visible = True) Then
                    transmitWinPeriodCANOpen.Dispose()
                End If
            End If

            If (transmitWinOnceJ1939.IsDisposed = False) Then
                If (transmitWinOnceJ1939.Visible = True) Then
                    transmitWinOnceJ1939.Dispose()
                End If
            End If
            If (transmitWinPeriodJ1939.IsDisposed = False) Then
                If (transmitWinPeriodJ1939.Visible = True) Then
                    transmitWinPeriodJ1939.Dispose()
                End If
            End If
        Else
            ' Unchecking plain CAN falls back to J1939. This branch disposes the visible plain CAN
            ' windows, including its transmit windows, along with the CANOpen windows, and keeps
            ' the J1939 ones.
            J1939ToolStripMenuItem.Checked = True
            Protocol = Protocols.J1939
            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF in HEX"
            End If
            Me.ToolStripStatusProtocol.Text = "J1939"


            If (fixedwinNoProtocol.IsDisposed = False) Then
                If (fixedwinNoProtocol.Visible = True) Then
                    fixedwinNoProtocol.Dispose()
                End If
            End If
            If (RollingwinNoProtocol.IsDisposed = False) Then
                If (RollingwinNoProtocol.Visible = True) Then

                    RollingwinNoProtocol.Dispose()
                End If

            End If

            If (fixedwinCANOpen.IsDisposed = False) Then
                If (fixedwinCANOpen.Visible = True) Then
                    fixedwinCANOpen.Dispose()
                End If
            End If
            If (RollingwinCANOpen.IsDisposed = False) Then
                If (RollingwinCANOpen.Visible = True) Then
                    RollingwinCANOpen.Dispose()
                End If
            End If


            If (transmitWinOnce.IsDisposed = False) Then
                If (transmitWinOnce.Visible = True) Then

                    transmitWinOnce.Dispose()

                End If
            End If
            If (transmitWinPeriod.IsDisposed = False) Then
                If (transmitWinPeriod.Visible = True) Then

                    transmitWinPeriod.Dispose()

                End If
            End If
            If (transmitWinOnceCANOpen.IsDisposed = False) Then
                If (transmitWinOnceCANOpen.Visible = True) Then
                    transmitWinOnceCANOpen.Dispose()
                End If
            End If
            If (transmitWinPeriodCANOpen.IsDisposed = False) Then
                If (transmitWinPeriodCANOpen.Visible = True) Then
                    transmitWinPeriodCANOpen.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the plain CAN handler. Checking selects J1939 and disposes the visible
    ''' windows of the other two protocols; unchecking falls through to CANOpen.
    ''' </summary>
    Private Sub J1939ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles J1939ToolStripMenuItem.Click
        If J1939ToolStripMenuItem.Checked = True Then


            Protocol = Protocols.J1939
            NoProtocolToolStripMenuItem.Checked = False
            CANOpenToolStripMenuItem.Checked = False
            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF/SA in HEX"
            End If
            Me.ToolStripStatusProtocol.Text = "J1939"

            If (fixedwinNoProtocol.IsDisposed = False) Then
                If (fixedwinNoProtocol.Visible = True) Then
                    fixedwinNoProtocol.Dispose()
                End If
            End If
            If (RollingwinNoProtocol.IsDisposed = False) Then
                If (RollingwinNoProtocol.Visible = True) Then
                    RollingwinNoProtocol.Dispose()
                End If

            End If

            If (fixedwinCANOpen.IsDisposed = False) Then
                If (fixedwinCANOpen.Visible = True) Then
                    fixedwinCANOpen.Dispose()
                End If
            End If
            If (RollingwinCANOpen.IsDisposed = False) Then
                If (RollingwinCANOpen.Visible = True) Then
                    RollingwinCANOpen.Dispose()
                End If
            End If


            If (transmitWinOnce.IsDisposed = False) Then
                If (transmitWinOnce.Visible = True) Then

                    transmitWinOnce.Dispose()

                End If
            End If
            If (transmitWinPeriod.IsDisposed = False) Then
                If (transmitWinPeriod.Visible = True) Then

                    transmitWinPeriod.Dispose()

                End If
            End If

            If (transmitWinOnceCANOpen.IsDisposed = False) Then
                If (transmitWinOnceCANOpen.Visible = True) Then
                    transmitWinOnceCANOpen.Dispose()
                End If
            End If
            If (transmitWinPeriodCANOpen.IsDisposed = False) Then
                If (transmitWinPeriodCANOpen.Visible = True) Then
                    transmitWinPeriodCANOpen.Dispose()
                End If
            End If
        Else
            ' Unchecking J1939 selects CANOpen. Taken together, the three handlers fall back in a
            ' cycle: plain CAN to J1939, J1939 to CANOpen, CANOpen to plain CAN.
            CANOpenToolStripMenuItem.Checked = True
            Protocol = Protocols.CANOpen
            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in HEX"
            End If
            Me.ToolStripStatusProtocol.Text = "CANOpen"
            If (fixedwinNoProtocol.IsDisposed = False) Then
                If (fixedwinNoProtocol.Visible = True) Then
                    fixedwinNoProtocol.Dispose()
                End If
            End If
            If (RollingwinNoProtocol.IsDisposed = False) Then
                If (RollingwinNoProtocol.Visible = True) Then
                    RollingwinNoProtocol.Dispose()
                End If
            End If

            If (fixedwinJ1939.IsDisposed = False) Then
                If (fixedwinJ1939.Visible = True) Then
                    fixedwinJ1939.Dispose()
                End If
            End If
            If (RollingwinJ1939.IsDisposed = False) Then
                If (RollingwinJ1939.Visible = True) Then
                    RollingwinJ1939.Dispose()
                End If

            End If

            If (transmitWinOnce.IsDisposed = False) Then
                If (transmitWinOnce.Visible = True) Then

                    transmitWinOnce.Dispose()

                End If
            End If
            If (transmitWinPeriod.IsDisposed = False) Then
                If (transmitWinPeriod.Visible = True) Then

                    transmitWinPeriod.Dispose()

                End If
            End If
            If (transmitWinOnceJ1939.IsDisposed = False) Then
                If (transmitWinOnceJ1939.Visible = True) Then

                    transmitWinOnceJ1939.Dispose()

                End If
            End If
            If (transmitWinPeriodJ1939.IsDisposed = False) Then
                If (transmitWinPeriodJ1939.Visible = True) Then

                    transmitWinPeriodJ1939.Dispose()

                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Checking selects CANOpen and disposes the visible windows of the other protocols. Unchecking
    ''' falls back to plain CAN.
    ''' </summary>
    Private Sub CANOpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CANOpenToolStripMenuItem.Click
        If CANOpenToolStripMenuItem.Checked = True Then
            Protocol = Protocols.CANOpen
            NoProtocolToolStripMenuItem.Checked = False
            J1939ToolStripMenuItem.Checked = False
            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in HEX"
            End If
            Me.ToolStripStatusProtocol.Text = "CANOpen"
            If (fixedwinNoProtocol.IsDisposed = False) Then
                If (fixedwinNoProtocol.Visible = True) Then
                    fixedwinNoProtocol.Dispose()
                End If
            End If
            If (RollingwinNoProtocol.IsDisposed = False) Then
                If (RollingwinNoProtocol.Visible = True) Then
                    RollingwinNoProtocol.Dispose()
                End If
            End If

            If (fixedwinJ1939.IsDisposed = False) Then
                If (fixedwinJ1939.Visible = True) Then
                    fixedwinJ1939.Dispose()
                End If
            End If
            If (RollingwinJ1939.IsDisposed = False) Then
                If (RollingwinJ1939.Visible = True) Then
                    RollingwinJ1939.Dispose()
                End If

            End If

            If (transmitWinOnce.IsDisposed = False) Then
                If (transmitWinOnce.Visible = True) Then

                    transmitWinOnce.Dispose()

                End If
            End If
            If (transmitWinPeriod.IsDisposed = False) Then
                If (transmitWinPeriod.Visible = True) Then

                    transmitWinPeriod.Dispose()

                End If
            End If
            If (transmitWinOnceJ1939.IsDisposed = False) Then
                If (transmitWinOnceJ1939.Visible = True) Then

                    transmitWinOnceJ1939.Dispose()

                End If
            End If
            If (transmitWinPeriodJ1939.IsDisposed = False) Then
                If (transmitWinPeriodJ1939.Visible = True) Then

                    transmitWinPeriodJ1939.Dispose()

                End If
            End If

        Else
            ' Unchecking CANOpen selects plain CAN. This branch also disposes the J1939 transmit
            ' windows, which the plain CAN handler's own checked branch likewise disposes.
            NoProtocolToolStripMenuItem.Checked = True
            Protocol = Protocols.NoProtocol

            If ID_DisplayInDecimal = False Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in HEX"
            End If
            Me.ToolStripStatusProtocol.Text = "CAN BUS    "

            If (fixedwinJ1939.IsDisposed = False) Then
                If (fixedwinJ1939.Visible = True) Then
                    fixedwinJ1939.Dispose()
                End If
            End If
            If (RollingwinJ1939.IsDisposed = False) Then
                If (RollingwinJ1939.Visible = True) Then
                    RollingwinJ1939.Dispose()
                End If

            End If
            If (fixedwinCANOpen.IsDisposed = False) Then
                If (fixedwinCANOpen.Visible = True) Then
                    fixedwinCANOpen.Dispose()
                End If
            End If
            If (RollingwinCANOpen.IsDisposed = False) Then
                If (RollingwinCANOpen.Visible = True) Then
                    RollingwinCANOpen.Dispose()
                End If
            End If


            If (transmitWinOnceCANOpen.IsDisposed = False) Then
                If (transmitWinOnceCANOpen.Visible = True) Then
                    transmitWinOnceCANOpen.Dispose()
                End If
            End If
            If (transmitWinPeriodCANOpen.IsDisposed = False) Then
                If (transmitWinPeriodCANOpen.Visible = True) Then
                    transmitWinPeriodCANOpen.Dispose()
                End If
            End If
            If (transmitWinOnceJ1939.IsDisposed = False) Then
                If (transmitWinOnceJ1939.Visible = True) Then
                    transmitWinOnceJ1939.Dispose()
                End If
            End If
            If (transmitWinPeriodJ1939.IsDisposed = False) Then
                If (transmitWinPeriodJ1939.Visible = True) Then
                    transmitWinPeriodJ1939.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the ID format flag and sets the label to offer the opposite format for the current
    ''' protocol. It then pushes both flags to every visible window of all three protocols, not only
    ''' the current protocol's windows.
    ''' </summary>
    Private Sub CANIdInDECIMALToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CANIdInDECIMALToolStripMenuItem.Click
        If ID_DisplayInDecimal = False Then
            ID_DisplayInDecimal = True
            If Protocol = Protocols.NoProtocol Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in HEX"
            ElseIf Protocol = Protocols.J1939 Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF in HEX"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in HEX"
            End If

        Else
            ID_DisplayInDecimal = False
            If Protocol = Protocols.NoProtocol Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "CAN id in DECIMAL"
            ElseIf Protocol = Protocols.J1939 Then
                Me.CANIdInDECIMALToolStripMenuItem.Text = "PGN/PS/PF in DECIMAL"
            Else
                Me.CANIdInDECIMALToolStripMenuItem.Text = "COB-ID/Node ID in DECIMAL"
            End If
        End If
        ' Transmit windows take only the two format flags. Hidden windows are skipped here and
        ' catch up when a transmit handler calls setHEXDecimal as it shows them again.
        If (transmitWinOnce.IsDisposed = False) Then
            If (transmitWinOnce.Visible = True) Then
                transmitWinOnce.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinPeriod.IsDisposed = False) Then
            If (transmitWinPeriod.Visible = True) Then
                transmitWinPeriod.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinOnceJ1939.IsDisposed = False) Then
            If (transmitWinOnceJ1939.Visible = True) Then
                transmitWinOnceJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinPeriodJ1939.IsDisposed = False) Then
            If (transmitWinPeriodJ1939.Visible = True) Then
                transmitWinPeriodJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If

        If (transmitWinPeriodCANOpen.IsDisposed = False) Then
            If (transmitWinPeriodCANOpen.Visible = True) Then
                transmitWinPeriodCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If

        If (transmitWinOnceCANOpen.IsDisposed = False) Then
            If (transmitWinOnceCANOpen.Visible = True) Then
                transmitWinOnceCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If


        ' Trace windows get False as the third argument because they are already visible. Windows
        ' shown later get True from the open handlers.
        If (fixedwinNoProtocol.IsDisposed = False) Then
            If fixedwinNoProtocol.Visible = True Then
                fixedwinNoProtocol.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

        If (RollingwinNoProtocol.IsDisposed = False) Then
            If (RollingwinNoProtocol.Visible = True) Then
                RollingwinNoProtocol.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

        If (fixedwinJ1939.IsDisposed = False) Then
            If fixedwinJ1939.Visible = True Then
                fixedwinJ1939.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

        If (RollingwinJ1939.IsDisposed = False) Then
            If (RollingwinJ1939.Visible = True) Then
                RollingwinJ1939.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

        If (fixedwinCANOpen.IsDisposed = False) Then
            If fixedwinCANOpen.Visible = True Then
                fixedwinCANOpen.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If
        If (RollingwinCANOpen.IsDisposed = False) Then
            If (RollingwinCANOpen.Visible = True) Then
                RollingwinCANOpen.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the data format flag. Unlike the ID label, this label does not depend on the protocol,
    ''' but the same full set of visible windows is updated, with the ID flag passed unchanged.
    ''' </summary>
    Private Sub CANDataInDECIMALToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CANDataInDECIMALToolStripMenuItem.Click
        If Data_DisplayInDecimal = False Then
            Data_DisplayInDecimal = True
            Me.CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in HEX"
        Else
            Data_DisplayInDecimal = False
            Me.CANDataInDECIMALToolStripMenuItem.Text = "CAN Data in DECIMAL"
        End If
        If (transmitWinOnce.IsDisposed = False) Then
            If (transmitWinOnce.Visible = True) Then
                transmitWinOnce.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinPeriod.IsDisposed = False) Then
            If (transmitWinPeriod.Visible = True) Then
                transmitWinPeriod.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinOnceJ1939.IsDisposed = False) Then
            If (transmitWinOnceJ1939.Visible = True) Then
                transmitWinOnceJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinPeriodJ1939.IsDisposed = False) Then
            If (transmitWinPeriodJ1939.Visible = True) Then
                transmitWinPeriodJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If
        If (transmitWinPeriodCANOpen.IsDisposed = False) Then
            If (transmitWinPeriodCANOpen.Visible = True) Then
                transmitWinPeriodCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If

        If (transmitWinOnceCANOpen.IsDisposed = False) Then
            If (transmitWinOnceCANOpen.Visible = True) Then
                transmitWinOnceCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
            End If
        End If

        If (fixedwinNoProtocol.IsDisposed = False) Then
            If fixedwinNoProtocol.Visible = True Then
                fixedwinNoProtocol.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If
        If (RollingwinNoProtocol.IsDisposed = False) Then
            If (RollingwinNoProtocol.Visible = True) Then
                RollingwinNoProtocol.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

        If (fixedwinJ1939.IsDisposed = False) Then
            If fixedwinJ1939.Visible = True Then
                fixedwinJ1939.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If
        If (RollingwinJ1939.IsDisposed = False) Then
            If (RollingwinJ1939.Visible = True) Then
                RollingwinJ1939.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If


        If (fixedwinCANOpen.IsDisposed = False) Then
            If fixedwinCANOpen.Visible = True Then
                fixedwinCANOpen.updateHexDecFormat(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If
        If (RollingwinCANOpen.IsDisposed = False) Then
            If (RollingwinCANOpen.Visible = True) Then
                RollingwinCANOpen.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, False)
            End If
        End If

    End Sub
    '=====================================
    Private Sub RollingTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollingTraceToolStripMenuItem.Click
        ' As for the fixed trace, frames wait until the window is made and shown.
        Do While getSignal4RollingWin = 0
            Application.DoEvents()
        Loop
        ' The same claim-and-release pattern as the fixed trace handler: the flag is cleared here
        ' and set back to 1 at the end of this method.
        getSignal4RollingWin = 0
        If Protocol = Protocols.NoProtocol Then
            If (RollingwinNoProtocol.IsDisposed = True) Then
                ' The rolling view is built from the same form class as the fixed view, using the
                ' constructor that takes True. No trace buffers are reset on this path, unlike
                ' when a fixed window is created.
                RollingwinNoProtocol = New frmFixedTraceNoProtocol(True)
            End If

            ' As with the fixed windows, True is passed when the window is about to be shown.
            ' Rolling windows are formatted with updateHexDecFormat4Rolling rather than
            ' updateHexDecFormat.
            RollingwinNoProtocol.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            RollingwinNoProtocol.MdiParent = Me
            RollingwinNoProtocol.Show()
        ElseIf Protocol = Protocols.J1939 Then
            If (RollingwinJ1939.IsDisposed = True) Then
                RollingwinJ1939 = New frmFixedTraceJ1939(True)
            End If

            RollingwinJ1939.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            RollingwinJ1939.MdiParent = Me
            RollingwinJ1939.Show()
        Else
            If (RollingwinCANOpen.IsDisposed = True) Then
                RollingwinCANOpen = New frmFixedTraceCANOpen(True)
            End If
            RollingwinCANOpen.updateHexDecFormat4Rolling(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal, True)
            RollingwinCANOpen.MdiParent = Me
            RollingwinCANOpen.Show()
        End If
        getSignal4RollingWin = 1
    End Sub
    '=====================================
    Private Sub TransmitPeriodicallyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitPeriodicallyToolStripMenuItem.Click
        ' The periodic transmit window of the current protocol is built with the format flags, or
        ' reused. Either way it is given the current format and send-button state, so a reused
        ' window catches up on toggles made while it was hidden. This menu item is disabled while
        ' the analyzer runs, so this handler only runs while it is stopped.
        If Protocol = Protocols.NoProtocol Then
            If (transmitWinPeriod.IsDisposed = True) Then

                transmitWinPeriod = New frmTransmitPeriodNoProtocol(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriod.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                ' The send button follows CANEnabled. Start_Stop_Handle updates it on every
                ' undisposed transmit window whenever the running state changes.
                transmitWinPeriod.setSendButtonState(Me.CANEnabled)

            Else

                transmitWinPeriod.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriod.setSendButtonState(Me.CANEnabled)
            End If

            transmitWinPeriod.MdiParent = Me
            transmitWinPeriod.Show()
        ElseIf Protocol = Protocols.J1939 Then
            If (transmitWinPeriodJ1939.IsDisposed = True) Then

                transmitWinPeriodJ1939 = New frmTransmitPeriodJ1939(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodJ1939.setSendButtonState(Me.CANEnabled)

            Else

                transmitWinPeriodJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodJ1939.setSendButtonState(Me.CANEnabled)
            End If

            transmitWinPeriodJ1939.MdiParent = Me
            transmitWinPeriodJ1939.Show()
        Else
            If (transmitWinPeriodCANOpen.IsDisposed = True) Then

                transmitWinPeriodCANOpen = New frmTransmitPeriodCANOpen(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodCANOpen.setSendButtonState(Me.CANEnabled)

            Else

                transmitWinPeriodCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinPeriodCANOpen.setSendButtonState(Me.CANEnabled)

            End If

            transmitWinPeriodCANOpen.MdiParent = Me
            transmitWinPeriodCANOpen.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same as the periodic handler, but for the one-shot windows. This menu item is not disabled
    ''' while running, so the window can open with its send button already enabled.
    ''' </summary>
    Private Sub TransmitOnceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitOnceToolStripMenuItem.Click
        If Protocol = Protocols.NoProtocol Then
            If (transmitWinOnce.IsDisposed = True) Then
                transmitWinOnce = New frmTransmitOnceNoProtocol(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnce.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnce.setSendButtonState(Me.CANEnabled)
            Else
                transmitWinOnce.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnce.setSendButtonState(Me.CANEnabled)
            End If
            transmitWinOnce.MdiParent = Me
            transmitWinOnce.Show()
        ElseIf Protocol = Protocols.J1939 Then
            If (transmitWinOnceJ1939.IsDisposed = True) Then
                transmitWinOnceJ1939 = New frmTransmitOnceJ1939(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceJ1939.setSendButtonState(Me.CANEnabled)
            Else
                transmitWinOnceJ1939.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceJ1939.setSendButtonState(Me.CANEnabled)
            End If
            transmitWinOnceJ1939.MdiParent = Me
            transmitWinOnceJ1939.Show()
        Else
            If (transmitWinOnceCANOpen.IsDisposed = True) Then
                transmitWinOnceCANOpen = New frmTransmitOnceCANOpen(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceCANOpen.setSendButtonState(Me.CANEnabled)
            Else
                transmitWinOnceCANOpen.setHEXDecimal(Not Me.ID_DisplayInDecimal, Not Me.Data_DisplayInDecimal)
                transmitWinOnceCANOpen.setSendButtonState(Me.CANEnabled)
            End If
            transmitWinOnceCANOpen.MdiParent = Me
            transmitWinOnceCANOpen.Show()
        End If
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both call the same toggle, which keeps their labels and
    ''' the running state in step.
    ''' </summary>
    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click

        Start_Stop_Handle()
    End Sub

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Start_Stop_Handle()

    End Sub

    ''' <summary>
    ''' Starts the analyzer when it is stopped and stops it when it runs. Starting hands the rows of
    ''' the shown periodic window to the adapter; a row it refuses keeps the analyzer stopped.
    ''' </summary>
    Private Sub Start_Stop_Handle()
        ' Start branch. The periodic window of the current protocol supplies the rows the adapter
        ' sends on a timer.
        If CANEnabled = False Then
            Dim QTY As Byte
            ' Each array must hold at least QTY entries, because the loop below reads entries 0 to
            ' QTY-1.
            Dim ID() As UInt32, DLC() As Byte, Mode() As Byte, StartNo() As Byte, ByteQTY() As Byte, WDValue() As UInt64, Periods() As UInt16
            ' Typed as Object so one variable can hold whichever of the three form types applies.
            ' Visible and getConfig are resolved at run time. The plain CAN periodic window is the
            ' default, replaced when the protocol is J1939 or CANOpen.
            Dim periodWin As Object = transmitWinPeriod
            If Protocol = Protocols.J1939 Then periodWin = transmitWinPeriodJ1939
            If Protocol = Protocols.CANOpen Then periodWin = transmitWinPeriodCANOpen
            ' AndAlso means getConfig runs only for a visible window. If the window is hidden, QTY
            ' stays 0 and the arrays are never filled, which is harmless because the loop below
            ' then runs no times.
            If periodWin.Visible AndAlso periodWin.getConfig(QTY, ID, DLC, Mode, StartNo, ByteQTY, WDValue, Periods) = False Then
                ' The early exit skips the later line that sets Checked from CANEnabled, so the
                ' button is reset here to show that the analyzer is stopped.
                ToolStripButton1.Checked = False
                Exit Sub
            End If

            ' FileMode.Append creates the log if it is missing and otherwise writes after the
            ' existing content. The writer stays open until the stop branch closes it.
            If EnableLogFile Then
                FS_Log = New FileStream(LogFile, FileMode.Append, FileAccess.Write)
                StreamWrite_Log = New StreamWriter(FS_Log)
            End If
            ' Port, baud rate, termination and the watchdog rows are all set before Open_Sync, so
            ' the adapter opens with this configuration.
            CanCtrl1.ComPort = ComPortNumber
            CanCtrl1.BaudRate = CANBaudRate
            CanCtrl1.Termination = TerminationON
            ' i counts from 1 and fills slot i-1. With QTY = 3, slots 0, 1 and 2 get array entries
            ' 0 to 2. With QTY = 0, the Byte loop from 1 to 0 does nothing.
            For i As Byte = 1 To QTY
                CanCtrl1.SetTxWatchdog_Sync(i - 1, ID(i - 1), DLC(i - 1), Mode(i - 1), StartNo(i - 1), ByteQTY(i - 1), WDValue(i - 1), Periods(i - 1))
            Next
            ' The flag is set before Open_Sync, so any code that reads CANEnabled while the
            ' adapter opens already sees the running state.
            CANEnabled = True
            CanCtrl1.Open_Sync()
        Else
            ' Stop branch. Closing the StreamWriter also closes its FileStream. Setting the writer
            ' to Nothing, together with the IsNot Nothing guard, lets stops after runs without
            ' logging skip the close.
            CANEnabled = False
            CanCtrl1.Close_Sync()
            If StreamWrite_Log IsNot Nothing Then StreamWrite_Log.Close()
            StreamWrite_Log = Nothing
        End If

        ' Setup and file menu items are disabled while running and enabled again on stop, so the
        ' port, protocol and periodic rows cannot change under a running adapter.
        OpenTransmitFileToolStripMenuItem.Enabled = (Not CANEnabled)
        ProtocolSetupToolStripMenuItem.Enabled = (Not CANEnabled)
        HaToolStripMenuItem.Enabled = (Not CANEnabled)
        OpenLogFileToolStripMenuItem.Enabled = (Not CANEnabled)
        LogFileSetupToolStripMenuItem.Enabled = (Not CANEnabled)
        OpenAllToolWindowsToolStripMenuItem.Enabled = (Not CANEnabled)
        TransmitPeriodicallyToolStripMenuItem.Enabled = (Not CANEnabled)
        If CANEnabled Then
            ToolStripStatusToolEnable.Text = "  CAN Bus Analyzer Running"
            ToolStripButton1.Image = My.Resources.Resources.myRunning
            ToolStripButton1.Text = "Stop CAN Bus Analyzer"
            StartToolStripMenuItem.Text = "Stop"
        Else
            ToolStripStatusToolEnable.Text = "  CAN Bus Analyzer Stopped"
            ToolStripButton1.Image = My.Resources.Resources.myRunning2
            ToolStripButton1.Text = "Start CAN Bus Analyzer"
            StartToolStripMenuItem.Text = "Start"
        End If
        ' Syncs the toolbar button's pressed look with the state actually reached, whichever way
        ' the toggle went.
        ToolStripButton1.Checked = CANEnabled
        ' All six transmit windows are checked, whatever the protocol. Every undisposed window,
        ' hidden ones included, gets the new send state. A disposed window gets it from its
        ' transmit handler when it is opened again.
        For Each win As Object In New Object() {transmitWinOnce, transmitWinPeriod, transmitWinOnceJ1939, transmitWinPeriodJ1939, transmitWinOnceCANOpen, transmitWinPeriodCANOpen}
            If win.IsDisposed = False Then win.setSendButtonState(CANEnabled)
        Next
    End Sub

    ''' <summary>
    ''' Sets the closing flag first, then stops a running analyzer so the adapter closes and the log
    ''' writer is closed, then closes the tool windows. Only after that are the settings saved.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        IamCloseingApp = True
        If (CANEnabled = True) Then
            Start_Stop_Handle()
        End If
        Call CloseAllToolWindowsToolStripMenuItem_Click(sender, e)

        Dim Obj_binaryFormatter As BinaryFormatter
        Dim Obj_FileStream As FileStream
        Dim VariableConfig As VariableConfigDate
        Try

            'open file
            Obj_FileStream = New FileStream("default.cfg", FileMode.Create, FileAccess.ReadWrite)

        Catch ex As Exception

            ' If the file cannot be opened, nothing is saved and the form still closes.
            Exit Sub
        End Try
        ' Seven objects are written one after another to one stream: the settings structure first,
        ' then the closed-window values for the periodic and one-shot windows of plain CAN, J1939
        ' and CANOpen in that order. A reader must deserialize them in this same order.
        Obj_binaryFormatter = New BinaryFormatter


        VariableConfig.Protocol = Me.Protocol
        VariableConfig.ID_DisplayInDecimal = Me.ID_DisplayInDecimal
        VariableConfig.Data_DisplayInDecimal = Me.Data_DisplayInDecimal


        VariableConfig.TerminationON = Me.TerminationON
        VariableConfig.CANBaudRate = Me.CANBaudRate
        VariableConfig.ComPortNumber = ComPortNumber
        VariableConfig.LogFile = LogFile
        VariableConfig.EnableLogFile = EnableLogFile
        VariableConfig.captureCANID = Me.Capture_CANID
        VariableConfig.captureMask = Me.Capture_Mask

        ' BinaryFormatter only serializes types marked Serializable, so the settings type and each
        ' saved value must carry that attribute.
        Obj_binaryFormatter.Serialize(Obj_FileStream, VariableConfig)

        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitPriodNoProtocol_closedWin_Value)
        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitOnceNoProtocol_closedWin_Value)

        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitPriodJ1939_closedWin_Value)
        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitOnceJ1939_closedWin_Value)

        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitPriodCANOpen_closedWin_Value)
        Obj_binaryFormatter.Serialize(Obj_FileStream, TransmitOnceCANOpen_closedWin_Value)

        ' Closing the stream flushes the serialized bytes to the file.
        Obj_FileStream.Close()

    End Sub

End Class
