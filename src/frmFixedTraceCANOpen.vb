' Shows CANOpen frames held in frmMain's shared arrays as a grid of labels in tloData, in one of
' two modes that the constructor chooses. In fixed mode each stored row keeps its own table row:
' updateDataDisplay builds any missing rows lazily and rewrites existing ones in place, over 18
' columns. In rolling mode updateDataDisplay4Rolling appends up to 100 rows of 17 columns, then
' moves the text up and overwrites the bottom rows. Most panel and label changes go through the
' *_ThreadSafe wrappers, which re-run themselves on the form's thread with Me.Invoke. The clear
' menu resets the table and the shared arrays through a flag handshake with frmMain, and the
' hex/decimal switches rewrite label texts already shown.
Imports System.Threading

Public Class frmFixedTraceCANOpen
    ''' <summary>
    ''' Creates the form in fixed mode. myRolling keeps its default False, so Load shows lblCount
    ''' and updates use the 18-column fixed layout.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Fixed Trace with CANOpen"
    End Sub

    ''' <summary>
    ''' Rolling picks the mode for the life of the form. It is kept in myRolling, which Load, the
    ''' clear handler and updateHexDecFormat branch on.
    ''' </summary>
    Public Sub New(ByVal Rolling As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Rolling Then
            ' Rolling rows fill columns 0 to 16 only, so one column is dropped from ColumnCount.
            ' This happens after InitializeComponent, so the designer's column count is the
            ' starting point.
            Me.Text = "Rolling Trace with CANOpen"
            'hide the last column
            Me.tloData.ColumnCount = Me.tloData.ColumnCount - 1
        Else
            Me.Text = "Fixed Trace with CANOpen"
        End If
        myRolling = Rolling
    End Sub
    ''' <summary>
    ''' Labels indexed (column, row) and used by both modes: 18 columns in fixed mode, 17 in
    ''' rolling. ReDim Preserve can grow only the last dimension, so rows are added by resizing the
    ''' second index while the column count stays fixed.
    ''' </summary>
    Private FixedDataLabelArray As Label(,)
    ''' <summary>
    ''' Fixed mode: the number of rows built so far, which is also the next row number that must be
    ''' created. Any incoming row number at or above it triggers row creation.
    ''' </summary>
    Private index_old As Integer = 0
    ''' <summary>
    ''' Rolling mode: the number of rows built, held at 100 once the window is full. The scroll step
    ''' tests for exactly 100.
    ''' </summary>
    Private myNextIndex As Integer = 0
    ''' <summary>
    ''' Rolling mode: the first table row that the overwrite path writes once the window is full. It
    ''' is 100 minus the batch size after a scroll, or 0.
    ''' </summary>
    Private NewStartLine As Integer = 0
    ''' <summary>
    ''' Rolling mode: True after the first scroll. From then on frames only overwrite label texts
    ''' and no rows are added, until the clear handler resets it.
    ''' </summary>
    Private Full As Boolean = False
    ''' <summary>
    ''' When True, both update methods return before touching the table. It is set by the pause menu
    ''' item and also whenever an update finds frmMain.PauseDisplay set.
    ''' </summary>
    Public Pause As Boolean = False
    ''' <summary>
    ''' True from the start of the clear handler until the table and the shared arrays have been
    ''' reset.
    ''' </summary>
    Public ClearData As Boolean = False
    ''' <summary>
    ''' The mode chosen at construction. Nothing in this class changes it afterwards.
    ''' </summary>
    Private myRolling As Boolean = False
    'TableLayoutPanel1.SuspendLayout() fails with cross thread
    Delegate Sub tablelayoutPannelSuspendLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    'TableLayoutPanel1.ResumeLayout() fails with cross thread
    Delegate Sub tablelayoutPannelResumeLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    'TableLayoutPanel1.RowStyles[0],Style is not thread-safe , changes to it must be done from the UI thread
    Delegate Function tablelayoutPanelGetRowStyle(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle
    'set the panel size
    Delegate Sub setTablelayoutPannelSize_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As System.Drawing.Size)
    'get the panel rowcount
    Delegate Function getTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel) As Integer
    'set the panel rowcount    
    Delegate Sub setTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)
    'addRowStylesTablelayoutPannel
    Delegate Sub addRowStylesTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)
    'add label array or just one label to the panel
    Delegate Sub addControlTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As Label, ByVal j As Integer, ByVal i As Integer)
    ''' <summary>
    ''' Each *_ThreadSafe wrapper follows one pattern. When the control reports InvokeRequired, the
    ''' method wraps itself in its delegate and calls Me.Invoke, which runs it on the form's thread,
    ''' where InvokeRequired is False and the control is changed directly. Any exception from Invoke
    ''' is caught, including one thrown by the re-run call itself, and the change is then dropped
    ''' without notice.
    ''' </summary>
    Private Sub tablelayoutPannelSuspendLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New tablelayoutPannelSuspendLayout_Delegate(AddressOf tablelayoutPannelSuspendLayout_ThreadSafe)
            Try
                ' Invoke blocks until the form's thread has run the delegate, so the layout is
                ' already suspended when this method returns.
                Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.SuspendLayout()
        End If
    End Sub
    ''' <summary>
    ''' Pairs with the suspend wrapper. Both update methods suspend before adding rows and call this
    ''' afterwards, so the panel lays out once per batch rather than once per label.
    ''' </summary>
    Private Sub tablelayoutPannelResumeLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New tablelayoutPannelResumeLayout_Delegate(AddressOf tablelayoutPannelResumeLayout_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' Only RowStyles(0) is returned. If Invoke throws, it is read directly, so the caller still
    ''' gets a row style to copy.
    ''' </summary>
    Private Function tablelayoutPannelGetRowStyle_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle
        ' The style returned is the template whose SizeType and Height are copied into each new
        ' row, so every added row matches row 0.
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New tablelayoutPanelGetRowStyle(AddressOf tablelayoutPannelGetRowStyle_ThreadSafe)
            Try
                tablelayoutPannelGetRowStyle_ThreadSafe = Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
                tablelayoutPannelGetRowStyle_ThreadSafe = TableLayoutPannel.RowStyles(0)
            End Try
        Else
            Return TableLayoutPannel.RowStyles(0)
        End If

    End Function

    ''' <summary>
    ''' Sets the whole panel size. Callers pass width 852 and a height of 20 pixels per row, so the
    ''' panel grows with its rows.
    ''' </summary>
    Private Sub setTablelayoutPannelSize_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As System.Drawing.Size)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New setTablelayoutPannelSize_Delegate(AddressOf setTablelayoutPannelSize_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Size})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.Size = Size
        End If
    End Sub
    ''' <summary>
    ''' If Invoke throws, the function returns 0, the Integer default. The caller then adds 1, so
    ''' the row count is set to 1.
    ''' </summary>
    Private Function getTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As Integer
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New getTablelayoutPannelRowCount_Delegate(AddressOf getTablelayoutPannelRowCount_ThreadSafe)
            Try
                getTablelayoutPannelRowCount_ThreadSafe = Me.Invoke(d, New Object() {TableLayoutPannel})
            Catch ex As Exception
            End Try
        Else
            Return TableLayoutPannel.RowCount
        End If
    End Function

    ''' <summary>
    ''' The update methods raise the row count one at a time, and each rise is paired with one added
    ''' RowStyle so that rows and styles stay in step.
    ''' </summary>
    Private Sub setTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New setTablelayoutPannelRowCount_Delegate(AddressOf setTablelayoutPannelRowCount_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowCount})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.RowCount = RowCount
        End If
    End Sub
    ''' <summary>
    ''' Adds whatever style is passed in. The update methods build a fresh copy of the row 0
    ''' template for every row they add.
    ''' </summary>
    Private Sub addRowStylesTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New addRowStylesTablelayoutPannel_Delegate(AddressOf addRowStylesTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowStyle})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.RowStyles.Add(RowStyle)
        End If
    End Sub

    ''' <summary>
    ''' Places the label at column j, row i of the panel. The order of j and i matches the (column,
    ''' row) order of FixedDataLabelArray.
    ''' </summary>
    Private Sub addControlTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As Label, ByVal j As Integer, ByVal i As Integer)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New addControlTablelayoutPannel_Delegate(AddressOf addControlTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Label, j, i})
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.Controls.Add(Label, j, i)
        End If
    End Sub

    Delegate Sub setVisibleTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)

    ''' <summary>
    ''' Used at the end of each update to show the panel, which Load hides until the first batch
    ''' arrives.
    ''' </summary>
    Private Sub setVisibleTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)
        If (TableLayoutPannel.InvokeRequired) Then
            Dim d As New setVisibleTablelayoutPannel_Delegate(AddressOf setVisibleTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, visible})
            Catch ex As Exception
            End Try
        Else
            TableLayoutPannel.Visible = visible
        End If
    End Sub

    Delegate Sub setLabelText_Delegate(ByVal Label As Label, ByVal Text As String)

    ''' <summary>
    ''' Used for labels that are already on the panel. New labels are filled by direct assignment
    ''' before they are added.
    ''' </summary>
    Private Sub setLabelText_ThreadSafe(ByVal Label As Label, ByVal Text As String)
        If (Label.InvokeRequired) Then
            Dim d As New setLabelText_Delegate(AddressOf setLabelText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Text})
            Catch ex As Exception
            End Try
        Else
            Label.Text = Text
        End If
    End Sub
    Delegate Function getLabelText_Delegate(ByVal Label As Object) As String

    ''' <summary>
    ''' Reads a label's text on the form's thread. Only the rolling scroll step uses it, to copy
    ''' text up a row. If Invoke throws, Nothing is returned.
    ''' </summary>
    Private Function getLabelText_ThreadSafe(ByVal Label As Label) As String
        If (Label.InvokeRequired) Then
            Dim d As New getLabelText_Delegate(AddressOf getLabelText_ThreadSafe)
            Try
                getLabelText_ThreadSafe = Me.Invoke(d, New Object() {Label})
            Catch ex As Exception
            End Try
        Else
            Return Label.Text
        End If
    End Function
    Delegate Sub ContextMenuStrip_Delegate(ByVal ContextMenuStrip As ContextMenuStrip, ByVal Text As String)
    ''' <summary>
    ''' Sets the text of item 0 of the strip. The update methods use it to show "Resume" when they
    ''' pick up a global pause.
    ''' </summary>
    Private Sub setContextMenuStripText_ThreadSafe(ByVal ContextMenuStrip As ContextMenuStrip, ByVal Text As String)
        If (ContextMenuStrip.InvokeRequired) Then
            Dim d As New ContextMenuStrip_Delegate(AddressOf setContextMenuStripText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {ContextMenuStrip, Text})
            Catch ex As Exception

            End Try
        Else
            ContextMenuStrip.Items(0).Text = Text
        End If
    End Sub

    Delegate Sub set_labelBgColor_Delegate(ByVal Label As Label, ByVal color As System.Drawing.Color)

    ''' <summary>
    ''' Repaints the background of one label. The fixed update calls it once per column, so a whole
    ''' row changes colour label by label.
    ''' </summary>
    Private Sub setLabelBgColor_threadSafe(ByVal Label As Label, ByVal Color As System.Drawing.Color)
        If (Label.InvokeRequired) Then
            Dim d As New set_labelBgColor_Delegate(AddressOf setLabelBgColor_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Color})
            Catch ex As Exception
            End Try
        Else
            Label.BackColor = Color
        End If
    End Sub
    Delegate Sub LabelSelect_delegate(ByVal Label As Label)
    ''' <summary>
    ''' Calls Select on a label on the form's thread. The fixed update uses it on column 3 of the
    ''' last yellow row of a batch.
    ''' </summary>
    Private Sub LabelSelect_threadSafe(ByVal Label As Label)
        If (Label.InvokeRequired) Then
            Dim d As New LabelSelect_delegate(AddressOf LabelSelect_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label})
            Catch ex As Exception
            End Try
        Else
            Label.Select()
        End If
    End Sub

    Private Sub frmFixedTraceCANOpen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If myRolling = False Then

        Else

        End If
    End Sub

    ''' <summary>
    ''' Width is pinned to 888 on every resize, so only the height can change. Setting it raises
    ''' SizeChanged once more, but the width is then already 888, so the handler does not loop.
    ''' </summary>
    Private Sub frmFixedTraceCANOpen_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.Width = 888
    End Sub

    Private Sub frmFixedTraceCANOpen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The panel stays hidden until the first update shows it.
        tloData.Visible = False
        ' RowCount starts at 0, so the first RowCount + 1 in an update gives 1, matching the label
        ' placed in row 0.
        tloData.RowCount = 0
        'enable doublebuffered for faster screen refresh.
        Me.TableLayoutPanel1.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(Me.TableLayoutPanel1, True, Nothing)
        ' DoubleBuffered is a protected Control property, which is why it is set through
        ' reflection with the NonPublic and Instance binding flags. Both panels get it.
        Me.tloData.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(Me.tloData, True, Nothing)
        If myRolling Then
            lblCount.Visible = False
        Else

            lblCount.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Rewrites the texts already shown when the ID or data display base changes. The Static locals
    ''' remember the previous flags between calls, and their initialisers run only on the first
    ''' call, with that call's arguments, so the first call converts nothing. Both modes share these
    ''' Static values, since the rolling wrapper calls this same method.
    ''' </summary>
    Public Sub updateHexDecFormat(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        Static IDUseHex_old As Boolean = IDUseHex
        Static DataUseHex_old As Boolean = DataUseHex
        Dim tempID As UInt32
        Dim tempDlc As Integer
        Dim tempD As UInt32
        ' InitStatic only records the flags and leaves the labels alone, so the labels must
        ' already be in the base given.
        If InitStatic Then
            IDUseHex_old = IDUseHex
            DataUseHex_old = DataUseHex
            Exit Sub
        End If
        ' Fixed rows are counted by index_old and rolling rows by myNextIndex.
        Dim rowsShown As Integer = If(myRolling, myNextIndex, index_old)
        'update ID hex/dec format
        If IDUseHex_old <> IDUseHex Then
            Dim row As Integer
            ' With no rows shown nothing is parsed, but the flags are still saved at the end.
            If rowsShown > 0 Then
                For row = 0 To rowsShown - 1
                    ' Convert.ToUInt32 with base 16 accepts the "0x" prefix that this class
                    ' writes, so "0x1F" parses to 31. Decimal text is parsed with base 10.
                    If IDUseHex_old Then
                        tempID = Convert.ToUInt32(FixedDataLabelArray(2, row).Text, 16)
                    Else
                        tempID = Convert.ToUInt32(FixedDataLabelArray(2, row).Text)
                    End If
                    If IDUseHex Then
                        ' Column 2 is padded to at least two hex digits, so 5 becomes "0x05".
                        FixedDataLabelArray(2, row).Text = "0x" + tempID.ToString("X2")
                    Else
                        FixedDataLabelArray(2, row).Text = Convert.ToString(tempID)
                    End If
                    'Node ID, TPDOx RPDOx SYNCx
                    If IDUseHex_old Then
                        tempID = Convert.ToUInt32(FixedDataLabelArray(4, row).Text, 16)
                    Else
                        tempID = Convert.ToUInt32(FixedDataLabelArray(4, row).Text)
                    End If
                    'update NodeID hex/dec format
                    If IDUseHex Then
                        ' Column 4 uses "X" without padding, matching how both update methods
                        ' write it, so 385 becomes "0x181".
                        FixedDataLabelArray(4, row).Text = "0x" + tempID.ToString("X")
                    Else
                        FixedDataLabelArray(4, row).Text = Convert.ToString(tempID)
                    End If
                    ' Column 3 holds a number, the SDO command byte, only where it is not a state
                    ' text or blank.
                    If FixedDataLabelArray(3, row).Text.StartsWith("0x") OrElse IsNumeric(FixedDataLabelArray(3, row).Text) Then
                        If IDUseHex_old Then
                            tempID = Convert.ToUInt32(FixedDataLabelArray(3, row).Text, 16)
                        Else
                            tempID = Convert.ToUInt32(FixedDataLabelArray(3, row).Text)
                        End If
                        If IDUseHex Then
                            FixedDataLabelArray(3, row).Text = "0x" + tempID.ToString("X2")
                        Else
                            FixedDataLabelArray(3, row).Text = Convert.ToString(tempID)
                        End If
                    End If
                Next
            End If
        End If

        'update data hex/dec format
        If DataUseHex_old <> DataUseHex Then
            Dim row As Integer
            If rowsShown > 0 Then
                For row = 0 To rowsShown - 1
                    'get Dlc from display label
                    If DataUseHex_old Then
                        ' The update methods always write column 5 in decimal. For a DLC of 0 to 8
                        ' the base-16 reading gives the same number, so either branch yields the
                        ' right count.
                        tempDlc = Convert.ToUInt32(FixedDataLabelArray(5, row).Text, 16)
                    Else
                        tempDlc = Convert.ToUInt32(FixedDataLabelArray(5, row).Text)
                    End If
                    ' A DLC of 0 leaves every data column blank, so nothing is parsed. Otherwise
                    ' only columns 6 to 5 + DLC hold numbers: DLC 3 converts columns 6, 7 and 8.
                    If tempDlc <> 0 Then
                        Dim col As Integer
                        For col = 6 To 6 + tempDlc - 1
                            'read the old data text as a value
                            If DataUseHex_old Then
                                tempD = Convert.ToUInt32(FixedDataLabelArray(col, row).Text, 16)
                            Else
                                tempD = Convert.ToUInt32(FixedDataLabelArray(col, row).Text)
                            End If
                            'update the data to new format
                            If DataUseHex Then
                                ' Data bytes are padded to two hex digits, so 10 becomes "0x0A".
                                FixedDataLabelArray(col, row).Text = "0x" + tempD.ToString("X2")
                            Else
                                FixedDataLabelArray(col, row).Text = Convert.ToString(tempD)
                            End If
                        Next
                    End If
                Next
            End If
        End If

        ' The new flags become the baseline for the next call, so a second call with the same
        ' flags changes nothing.
        IDUseHex_old = IDUseHex
        DataUseHex_old = DataUseHex
    End Sub
    ''' <summary>
    ''' Rolling rows are written in the fixed rows' formats, so updateHexDecFormat converts them.
    ''' </summary>
    Public Sub updateHexDecFormat4Rolling(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        updateHexDecFormat(IDUseHex, DataUseHex, InitStatic)
    End Sub

    ''' <summary>
    ''' Toggles the local pause. Resuming also clears frmMain's global pause and its toolbar button,
    ''' because an update that sees frmMain.PauseDisplay set turns Pause back on. Without this step
    ''' the next update would pause the window again.
    ''' </summary>
    Private Sub PauseTraceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PauseTraceToolStripMenuItem.Click
        If Not Pause Then
            Pause = True
            PauseTraceToolStripMenuItem.Text = "Resume"
        Else
            frmMain.PauseDisplay = False
            frmMain.ToolStripPause.Checked = False
            frmMain.ToolStripPause.ToolTipText = "Pause all display"
            Pause = False
            PauseTraceToolStripMenuItem.Text = "Pause"
        End If
    End Sub

    Private Sub ClearTraceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearTraceToolStripMenuItem.Click
        ClearData = True
        If Not myRolling Then
            ' This is a handshake with frmMain. The handler waits until getSignal4fixedWin is
            ' nonzero, holds it at 0 while the table is emptied and the shared arrays are cut
            ' down, and then sets it back to 1 to release it. Application.DoEvents keeps messages
            ' pumping during the wait, so an update under way ends first, and other UI events,
            ' including this menu item again, can run inside this handler.
            While frmMain.getSignal4fixedWin = 0
                Application.DoEvents()
            End While
            frmMain.getSignal4fixedWin = 0
        Else
            ' Rolling mode uses its own flag, getSignal4RollingWin, with the same wait-then-hold
            ' pattern as the fixed flag.
            Do While frmMain.getSignal4RollingWin = 0
                Application.DoEvents()
            Loop
            'do the reset in the primary process
            frmMain.getSignal4RollingWin = 0
        End If
        ' The table is emptied on the UI thread. index_old and myNextIndex go back to 0 so the
        ' next update rebuilds rows from row 0. The labels taken out of the panel are disposed, so
        ' their window handles are freed.
        tloData.SuspendLayout()
        ' The controls are copied into an array before Clear, so the labels can still be reached
        ' and disposed after the collection is empty.
        Dim removedLabels() As Control = tloData.Controls.Cast(Of Control)().ToArray()
        tloData.Controls.Clear()
        For Each removedLabel As Control In removedLabels
            removedLabel.Dispose()
        Next
        ' Height 0 matches zero rows. The update methods grow the panel again at 20 pixels per
        ' row.
        tloData.Size = New System.Drawing.Size(852, 0)
        tloData.RowCount = 0
        tloData.ResumeLayout()
        index_old = 0
        myNextIndex = 0
        If Not myRolling Then
            ' The shared fixed-trace arrays are cut to a single row. ReDim Preserve may change
            ' only the last dimension, so the first dimensions (18 and 2 entries) stay as they are
            ' and row 0 keeps its values.
            frmMain.index4MyFixedTraceDataCANOpen = 0
            'reset the arry to '1'
            ReDim Preserve frmMain.MyFixedTraceDataCANOpen(17, 0)
            ReDim Preserve frmMain.MyAllFixedTraceDataCANID_order(1, 0)
            ClearData = False
            frmMain.getSignal4fixedWin = 1
        Else
            ' NewStartLine and Full return to their start values, so the next rolling batch adds
            ' rows from row 0 instead of overwriting them.
            NewStartLine = 0
            Full = False
            ' Keeps all 17 columns (0 to 16) of the shared rolling array and a single frame slot.
            ReDim Preserve frmMain.MyRollingTraceDataCANOpen(16, 0)
            ClearData = False
            Thread.Sleep(200)
            frmMain.getSignal4RollingWin = 1
        End If

    End Sub
    ''' <summary>
    ''' Applies one batch of frames to the fixed table. Each of the FrameQty entries in index is a
    ''' row number of frmMain.MyFixedTraceDataCANOpen, which is read as (column, row) for the texts.
    ''' Rows at or past index_old are created, lower rows are rewritten in place, and the layout
    ''' stays suspended for the whole batch.
    ''' </summary>
    Public Sub updateDataDisplay(ByVal FrameQty As UInt16, ByVal index As Int32(), ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean)
        Dim j, k, l As Integer
        Dim i As UInt16
        Dim NewColData As Double
        Dim RowStyleTemp As RowStyle
        Dim LastYellowIndex As Integer
        ' A global pause becomes a local one and menu item 0 shows "Resume", so the pause menu can
        ' later clear both the local and the global pause.
        If frmMain.PauseDisplay = True Then
            'show or update the "pause initiated" information, and return.
            Pause = True
            setContextMenuStripText_ThreadSafe(ContextMenuStrip1, "Resume")
            Return
        End If
        ' Nothing is updated while frmMain is closing or while this window is paused, and the
        ' table keeps its last texts.
        If frmMain.IamCloseingApp Then Return
        If Pause Then Return   'return if in pause.

        ' No return follows this point, so the suspend here always meets the resume call at the
        ' end. The early returns above all come before suspending.
        tablelayoutPannelSuspendLayout_ThreadSafe(tloData)
        ' The row style is read once and used as the template for every row added in this call.
        RowStyleTemp = tablelayoutPannelGetRowStyle_ThreadSafe(tloData)
        ' -1 means that no yellow row has been seen in this batch, and the final Select step is
        ' then skipped.
        LastYellowIndex = -1
        For i = 0 To FrameQty - 1
            'chage for new logic @ 20160714
            Dim flagExist As Boolean = False
            ' Only the last occurrence of a row number in the batch is drawn, since every
            ' occurrence reads the same shared row. For index {3, 5, 3}, i = 0 is skipped, then
            ' row 5 and row 3 are each written once.
            If i < FrameQty - 1 Then
                For j = i + 1 To FrameQty - 1
                    If index(i) = index(j) Then
                        flagExist = True
                        Exit For
                    End If
                Next
            End If
            If flagExist Then
                'same row comes again later in this frame list, do not update display now
                Continue For
            End If

            ' variable sized two dimensional array.  To increase the size of a dimension, use ReDim with the UBound
            If index(i) >= index_old Then
                'RowStyles will be added to the layout pannel,pannel size increases with it's rowstyle
                setTablelayoutPannelSize_ThreadSafe(tloData, New System.Drawing.Size(852, 20 * (index(i) + 1)))
            End If
            ' Rows are created lazily. A row number at or beyond index_old builds every missing
            ' row from index_old up to it, so the table has no gaps, and fills each from the stored
            ' data. Example: index_old 2 and index(i) 5 build and fill rows 2, 3, 4 and 5, and
            ' leave index_old at 6.
            If index(i) >= index_old Then
                ' The position of the matching entry in whichever lookup list matched last. Column
                ' 2 uses it to take that entry's bits 16 to 23.
                Dim MatchIndex As Integer
                ' Grows the label grid to the new highest row while keeping 18 columns. Earlier
                ' rows keep their labels.
                ReDim Preserve FixedDataLabelArray(17, index(i))

                For k = index_old To index(i)
                    ' For each created row, RowCount rises by one and one style is added. Together
                    ' with the size set above, this gives the panel room for rows 0 to index(i).
                    setTablelayoutPannelRowCount_ThreadSafe(tloData, getTablelayoutPannelRowCount_ThreadSafe(tloData) + 1)
                    ' The new style copies only the SizeType and Height of the template.
                    addRowStylesTablelayoutPannel_ThreadSafe(tloData, New System.Windows.Forms.RowStyle(RowStyleTemp.SizeType, RowStyleTemp.Height))
                    ' The lookup flags start False for each row. They tell column 2 which lookup
                    ' list matched in column 1.
                    Dim TPDOxPeriodsFlag As Boolean = False
                    Dim TPDOxOnceFlag As Boolean = False
                    Dim RPDOxPeriodsFlag As Boolean = False
                    Dim RPDOxOnceFlag As Boolean = False
                    Dim SYNCFlag As Boolean = False
                    'j for a certain row, loop for all 18 columns
                    For j = 0 To 17
                        ' A fresh Label is made for every cell of a new row. This replaces
                        ' whatever the slot held, including a label disposed by an earlier clear.
                        FixedDataLabelArray(j, k) = New Label
                        ' Each label takes its width from its column's style and is 20 pixels
                        ' high, the same row height used for the panel size.
                        FixedDataLabelArray(j, k).Size = New Drawing.Size(tloData.ColumnStyles(j).Width, 20)
                        FixedDataLabelArray(j, k).Dock = DockStyle.Left
                        FixedDataLabelArray(j, k).TextAlign = ContentAlignment.TopLeft
                        ' YellowColorWillBe_FixedWin holds the highlight the row should have, and
                        ' YellowColorCurrent_FixedWin records what has been painted. The in-place
                        ' path compares the two so that it repaints only when they differ.
                        If frmMain.YellowColorWillBe_FixedWin(k) Then
                            setLabelBgColor_threadSafe(FixedDataLabelArray(j, k), Color.Yellow)
                            frmMain.YellowColorCurrent_FixedWin(k) = True
                        Else
                            ' A row that is not yellow gets SystemColors.Control, the normal
                            ' control background.
                            setLabelBgColor_threadSafe(FixedDataLabelArray(j, k), SystemColors.Control)
                            frmMain.YellowColorCurrent_FixedWin(k) = False
                        End If
                        'Turn RxTx Nmt Emer etc
                            ' The lookup flags are per row and are set while column 1 is handled.
                            ' Column 2 reads them, so the columns must be filled in ascending
                            ' order.
                            Select Case j
                                Case 0
                                    If frmMain.MyFixedTraceDataCANOpen(j, k) = 0 Then
                                        FixedDataLabelArray(j, k).Text = "RX"
                                    Else
                                        FixedDataLabelArray(j, k).Text = "TX"
                                    End If
                                Case 1
                                    ' Column 1 turns a category code into a name. Code 0 is "NMT"
                                    ' only when column 2 is 0. Any other code first goes through
                                    ' the lookup lists held by frmMain.
                                    Select Case frmMain.MyFixedTraceDataCANOpen(j, k)
                                        Case 0  ' Node ID = 0 NMT
                                            If frmMain.MyFixedTraceDataCANOpen(2, k) = 0 Then
                                                FixedDataLabelArray(j, k).Text = "NMT"
                                            Else
                                                FixedDataLabelArray(j, k).Text = "Unknown"
                                            End If
                                        Case Else
                                            ' The lists are searched in the order TPDOx once,
                                            ' TPDOx periods, RPDOx once, RPDOx periods, SYNC, and
                                            ' each search is skipped when the one before it
                                            ' matched. An entry matches when its low 16 bits equal
                                            ' column 4. The loops stop at l - 2, so the last
                                            ' element is never compared and a one-element list is
                                            ' not searched.
                                            If frmMain.CANOpenTPDOx_FromOnce IsNot Nothing Then
                                                l = frmMain.CANOpenTPDOx_FromOnce.GetLength(0)
                                                If l > 1 Then
                                                    For intTemp As Integer = 0 To l - 2
                                                        ' For example, an entry of &H00050181 has low 16
                                                        ' bits &H0181, which matches a column 4 value of
                                                        ' 385. Its bits 16 to 23, here 5, are what column 2
                                                        ' will then show.
                                                        If (frmMain.CANOpenTPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, k) Then
                                                            TPDOxOnceFlag = True
                                                            MatchIndex = intTemp
                                                            FixedDataLabelArray(j, k).Text = "TPDOx"
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            If TPDOxOnceFlag = False AndAlso frmMain.CANOpenTPDOx_FromPeriods IsNot Nothing Then
                                                l = frmMain.CANOpenTPDOx_FromPeriods.GetLength(0)
                                                If l > 1 Then
                                                    For intTemp As Integer = 0 To l - 2
                                                        If (frmMain.CANOpenTPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, k) Then
                                                            TPDOxPeriodsFlag = True
                                                            MatchIndex = intTemp
                                                            FixedDataLabelArray(j, k).Text = "TPDOx"
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            If TPDOxPeriodsFlag = False AndAlso frmMain.CANOpenRPDOx_FromOnce IsNot Nothing Then
                                                l = frmMain.CANOpenRPDOx_FromOnce.GetLength(0)
                                                If l > 1 Then
                                                    For intTemp As Integer = 0 To l - 2
                                                        If (frmMain.CANOpenRPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, k) Then
                                                            RPDOxOnceFlag = True
                                                            MatchIndex = intTemp
                                                            FixedDataLabelArray(j, k).Text = "RPDOx"
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            If RPDOxOnceFlag = False AndAlso frmMain.CANOpenRPDOx_FromPeriods IsNot Nothing Then
                                                l = frmMain.CANOpenRPDOx_FromPeriods.GetLength(0)
                                                If l > 1 Then
                                                    For intTemp As Integer = 0 To l - 2
                                                        If (frmMain.CANOpenRPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, k) Then
                                                            RPDOxPeriodsFlag = True
                                                            MatchIndex = intTemp
                                                            FixedDataLabelArray(j, k).Text = "RPDOx"
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            If RPDOxPeriodsFlag = False AndAlso frmMain.CANOpenSYNC IsNot Nothing Then
                                                l = frmMain.CANOpenSYNC.GetLength(0)
                                                If l > 1 Then
                                                    For intTemp As Integer = 0 To l - 2
                                                        If (frmMain.CANOpenSYNC(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, k) Then
                                                            SYNCFlag = True
                                                            MatchIndex = intTemp
                                                            FixedDataLabelArray(j, k).Text = "SYNC"
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            ' With no lookup match, the code alone decides the
                                            ' name. Most names need a nonzero column 2, while
                                            ' TimeStamp and the "SYNC" reading of code 1 need
                                            ' column 2 to be 0.
                                            If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                                Select Case frmMain.MyFixedTraceDataCANOpen(j, k)
                                                    Case 2  '384 TimeStamp
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) = 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TimeStamp"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 3  ' 385 TPDO1
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TPDO1"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 4  ' 386 RPDO1
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "RPDO1"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 5  ' 387 TPDO2
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TPDO2"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 6  ' 388 RPDO2
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "RPDO2"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If


                                                    Case 7  ' "385-511"
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TPDO3"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 8  '  "385-511"
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "RPDO3"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If

                                                    Case 9  '  "385-511"
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TPDO4"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 10  '  "385-511"
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "RPDO4"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If

                                                    Case 11  '(1408 - 1536) To 1
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "TSDO"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 12  '(1408 - 1536) To 1
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "RSDO"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                    Case 14  ' Error control  1792 To 1920
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                            FixedDataLabelArray(j, k).Text = "Heartbeat"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Unknown"
                                                        End If
                                                        'Unused messages      The CiA still has some unused messages:        0x001 To 0x07F    = Obsolete messages
                                                    Case 1  ' Emergcy 129 To 255
                                                        If frmMain.MyFixedTraceDataCANOpen(2, k) = 0 Then
                                                            FixedDataLabelArray(j, k).Text = "SYNC"
                                                        Else
                                                            FixedDataLabelArray(j, k).Text = "Emergcy"
                                                        End If
                                                    ' Codes without a case of their own, such as 13,
                                                    ' show "Unknown".
                                                    Case Else
                                                        FixedDataLabelArray(j, k).Text = "Unknown"
                                                End Select
                                            End If
                                    End Select
                                ' With no lookup match in column 1, column 2 shows its stored
                                ' value, in padded hex or in decimal according to IDUseHex. After
                                ' a match it shows bits 16 to 23 of the matched entry instead,
                                ' found through MatchIndex.
                                Case 2
                                    If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                        If IDUseHex Then
                                            FixedDataLabelArray(j, k).Text = "0x" + frmMain.MyFixedTraceDataCANOpen(j, k).ToString("X2")
                                        Else
                                            FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                                        End If
                                    Else
                                        If TPDOxPeriodsFlag Then
                                            If IDUseHex Then
                                                FixedDataLabelArray(j, k).Text = "0x" + ((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF).ToString("X2")
                                            Else
                                                FixedDataLabelArray(j, k).Text = Convert.ToString((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF)
                                            End If
                                        End If
                                        If TPDOxOnceFlag Then
                                            If IDUseHex Then
                                                FixedDataLabelArray(j, k).Text = "0x" + ((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF).ToString("X2")
                                            Else
                                                FixedDataLabelArray(j, k).Text = Convert.ToString((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF)
                                            End If
                                        End If
                                        If RPDOxPeriodsFlag Then
                                            If IDUseHex Then
                                                FixedDataLabelArray(j, k).Text = "0x" + (frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16 And &HFF).ToString("X2")
                                            Else
                                                FixedDataLabelArray(j, k).Text = Convert.ToString((frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16) And &HFF)
                                            End If
                                        End If
                                        If RPDOxOnceFlag Then
                                            If IDUseHex Then
                                                FixedDataLabelArray(j, k).Text = "0x" + (frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16 And &HFF).ToString("X2")
                                            Else
                                                FixedDataLabelArray(j, k).Text = Convert.ToString((frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16) And &HFF)
                                            End If
                                        End If
                                        If SYNCFlag Then
                                            If IDUseHex Then
                                                FixedDataLabelArray(j, k).Text = "0x" + (frmMain.CANOpenSYNC(MatchIndex) >> 16 And &HFF).ToString("X2")
                                            Else
                                                FixedDataLabelArray(j, k).Text = Convert.ToString((frmMain.CANOpenSYNC(MatchIndex) >> 16) And &HFF)
                                            End If
                                        End If
                                    End If
                                Case 3  ' Texts for Nmt State
                                    ' Column 3 depends on columns 1 and 2. Code 0 with column 2 at
                                    ' 0 names the NMT command, code 14 with a nonzero column 2
                                    ' names the heartbeat state, and codes 11 and 12 with a
                                    ' nonzero column 2 show the number in the ID base. Every other
                                    ' case is blank, and so are unlisted values in the first two
                                    ' groups.
                                    If frmMain.MyFixedTraceDataCANOpen(1, k) = 0 AndAlso frmMain.MyFixedTraceDataCANOpen(2, k) = 0 Then
                                        Select Case frmMain.MyFixedTraceDataCANOpen(j, k)
                                            Case 1
                                                FixedDataLabelArray(j, k).Text = "Start"
                                            Case 2
                                                FixedDataLabelArray(j, k).Text = "Stop"
                                            Case 128
                                                FixedDataLabelArray(j, k).Text = "Pre-Op"
                                            Case 129
                                                FixedDataLabelArray(j, k).Text = "APP reset"
                                            Case 130
                                                FixedDataLabelArray(j, k).Text = "Comm reset"
                                            Case Else
                                                FixedDataLabelArray(j, k).Text = ""
                                        End Select
                                    ElseIf frmMain.MyFixedTraceDataCANOpen(1, k) = 14 AndAlso frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                        Select Case frmMain.MyFixedTraceDataCANOpen(j, k)
                                            Case 0
                                                FixedDataLabelArray(j, k).Text = "Boot-Up"
                                            Case 4
                                                FixedDataLabelArray(j, k).Text = "Stopped"
                                            Case 5
                                                FixedDataLabelArray(j, k).Text = "OP"
                                            Case 127
                                                FixedDataLabelArray(j, k).Text = "Pre-Op"
                                            Case Else
                                                FixedDataLabelArray(j, k).Text = ""
                                        End Select
                                    Else
                                        ' Exit Select leaves Select Case j. It skips the blanking
                                        ' line below but not the addControl call that follows the
                                        ' Select.
                                        If frmMain.MyFixedTraceDataCANOpen(1, k) = 11 OrElse frmMain.MyFixedTraceDataCANOpen(1, k) = 12 Then
                                            If frmMain.MyFixedTraceDataCANOpen(2, k) <> 0 Then
                                                If IDUseHex Then
                                                    FixedDataLabelArray(j, k).Text = "0x" + frmMain.MyFixedTraceDataCANOpen(j, k).ToString("X2")
                                                Else
                                                    FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                                                End If
                                                Exit Select
                                            End If
                                        End If
                                        FixedDataLabelArray(j, k).Text = ""
                                    End If

                                ' Column 4 is the value the lookup lists are matched against. It
                                ' is written in the ID base, with no hex padding.
                                Case 4
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, k).Text = "0x" + frmMain.MyFixedTraceDataCANOpen(j, k).ToString("X")
                                    Else
                                        FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                                    End If
                                ' Column 5, the DLC, is always decimal. updateHexDecFormat parses
                                ' it back to learn how many data columns to convert.
                                Case 5
                                    FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                                ' Data byte j - 6 is shown only when it is below the DLC in column
                                ' 5. DLC 2 fills columns 6 and 7 and leaves columns 8 to 13 blank.
                                Case 6 To 13
                                    If (j - 6) >= frmMain.MyFixedTraceDataCANOpen(5, k) Then
                                        FixedDataLabelArray(j, k).Text = ""
                                    Else
                                        If DataUseHex Then
                                            FixedDataLabelArray(j, k).Text = "0x" + frmMain.MyFixedTraceDataCANOpen(j, k).ToString("X2")
                                        Else
                                            FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                                        End If
                                    End If
                                Case 14
                                    If frmMain.MyFixedTraceDataCANOpen(j, k) = 0 Then
                                        FixedDataLabelArray(j, k).Text = "No"
                                    Else
                                        FixedDataLabelArray(j, k).Text = "Yes"
                                    End If
                                Case 15, 16 'counts and delta are in seconds
                                    ' Stored values count steps of 0.000125 s. 8000 counts show as
                                    ' 1.0000, and 1 count shows as 0.0001 with four decimals.
                                    NewColData = frmMain.MyFixedTraceDataCANOpen(j, k) * 0.000125
                                    FixedDataLabelArray(j, k).Text = NewColData.ToString("F4")
                                ' Column 17 exists only in fixed mode and is shown in decimal.
                                Case 17
                                    FixedDataLabelArray(j, k).Text = Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, k))
                            End Select
                        ' The label joins the panel at column j, row k only after its text and
                        ' colour are set, so a new row appears already filled.
                        addControlTablelayoutPannel_ThreadSafe(tloData, FixedDataLabelArray(j, k), j, k)
                    Next
                    ' LastYellowIndex is overwritten by each yellow row, so it ends as the last
                    ' yellow row handled in this batch, not the lowest row number.
                    If frmMain.YellowColorCurrent_FixedWin(k) Then
                        LastYellowIndex = k
                    End If
                Next
                ' index_old now covers every row up to index(i), so later frames for these rows
                ' take the in-place path.
                index_old = index(i) + 1
            Else   'replace existing rows values
                ' In-place path: the row's labels already exist on the panel, so every change goes
                ' through the thread-safe wrappers.
                Dim MatchIndex As Integer
                Dim TPDOxPeriodsFlag As Boolean = False
                Dim TPDOxOnceFlag As Boolean = False
                Dim RPDOxPeriodsFlag As Boolean = False
                Dim RPDOxOnceFlag As Boolean = False
                Dim SYNCFlag As Boolean = False
                For j = 0 To 17  'loop for the 18 columns
                    'loop changes the background color of labels on a row that has triggered a yellow or non-yellow condition
                    If (frmMain.YellowColorWillBe_FixedWin(index(i)) = True) AndAlso _
                        frmMain.YellowColorCurrent_FixedWin(index(i)) = False Then
                        ' YellowColorCurrent_FixedWin changes only at column 17, so the test above
                        ' stays true until all 18 labels of the row are repainted. Changing it at
                        ' an earlier column would leave the rest of the row in the old colour.
                        setLabelBgColor_threadSafe(FixedDataLabelArray(j, index(i)), Color.Yellow)
                        If j = 17 Then frmMain.YellowColorCurrent_FixedWin(index(i)) = True
                    ElseIf (frmMain.YellowColorWillBe_FixedWin(index(i)) = False) AndAlso _
                        frmMain.YellowColorCurrent_FixedWin(index(i)) = True Then
                        ' Turning yellow off follows the same rule: the flag is cleared only at
                        ' column 17.
                        setLabelBgColor_threadSafe(FixedDataLabelArray(j, index(i)), SystemColors.Control)
                        If j = 17 Then frmMain.YellowColorCurrent_FixedWin(index(i)) = False
                    End If
                    'change values of the labels
                    Select Case j
                        Case 0
                            If frmMain.MyFixedTraceDataCANOpen(j, index(i)) = 0 Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RX")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TX")
                            End If
                        Case 1
                            ' This uses the same lookup order and code table as the new-row path,
                            ' except that codes 3 to 10 take their names here whatever column 2
                            ' holds.
                            Select Case frmMain.MyFixedTraceDataCANOpen(j, index(i))
                                Case 0
                                    If frmMain.MyFixedTraceDataCANOpen(2, index(i)) = 0 Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "NMT")
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                    End If
                                Case Else
                                    ' The lookups compare this row's column 4 and skip the last
                                    ' element of each list, as they do for new rows.
                                    If frmMain.CANOpenTPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, index(i)) Then
                                                    TPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxOnceFlag = False AndAlso frmMain.CANOpenTPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, index(i)) Then
                                                    TPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxPeriodsFlag = False AndAlso frmMain.CANOpenRPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, index(i)) Then
                                                    RPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxOnceFlag = False AndAlso frmMain.CANOpenRPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, index(i)) Then
                                                    RPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxPeriodsFlag = False AndAlso frmMain.CANOpenSYNC IsNot Nothing Then
                                        l = frmMain.CANOpenSYNC.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenSYNC(intTemp) And &HFFFF) = frmMain.MyFixedTraceDataCANOpen(4, index(i)) Then
                                                    SYNCFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "SYNC")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                        Select Case frmMain.MyFixedTraceDataCANOpen(j, index(i))
                                            Case 2 ' TimeStamp
                                                If frmMain.MyFixedTraceDataCANOpen(2, index(i)) = 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TimeStamp")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                                End If
                                            Case 3  ' 385 TPDO1
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDO1")

                                            Case 4  '  386 RPDO1
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDO1")
                                            Case 5  '  387 TPDO2
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDO2")
                                            Case 6  '  388 RPDO2
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDO2")

                                            Case 7  ' "385-511"
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDO3")
                                            Case 8  '  "385-511"
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDO3")

                                            Case 9  '  "385-511"
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TPDO4")

                                            Case 10  '  "385-511"
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RPDO4")

                                            Case 11  '(1408 - 1536) To 1
                                                If frmMain.MyFixedTraceDataCANOpen(2, index(i)) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "TSDO")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                                End If
                                            Case 12  '(1408 - 1536) To 1
                                                If frmMain.MyFixedTraceDataCANOpen(2, index(i)) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "RSDO")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                                End If
                                            Case 14  ' Error control  1792 To 1920
                                                If frmMain.MyFixedTraceDataCANOpen(2, index(i)) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Heartbeat")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                                End If
                                            Case 1  ' Emergcy 129 To 255
                                                If frmMain.MyFixedTraceDataCANOpen(2, index(i)) = 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "SYNC")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Emergcy")
                                                End If
                                            Case Else
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Unknown")
                                        End Select
                                    End If
                            End Select
                        Case 2
                            ' Column 2 follows the same rule as for new rows: the stored value
                            ' without a lookup match, or bits 16 to 23 of the matched entry with
                            ' one.
                            If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                If IDUseHex Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataCANOpen(j, index(i)).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                                End If
                            Else
                                If TPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + ((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If TPDOxOnceFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + ((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If RPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + (frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString((frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If RPDOxOnceFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + (frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString((frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If SYNCFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + (frmMain.CANOpenSYNC(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString((frmMain.CANOpenSYNC(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                            End If
                        Case 3
                            ' Column 3 is rebuilt from columns 1 and 2 on every update, so a row
                            ' whose code changes drops its old state text.
                            If frmMain.MyFixedTraceDataCANOpen(1, index(i)) = 0 AndAlso frmMain.MyFixedTraceDataCANOpen(2, index(i)) = 0 Then
                                Select Case frmMain.MyFixedTraceDataCANOpen(j, index(i))
                                    Case 1
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Start")
                                    Case 2
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Stop")
                                    Case 128
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Pre-Op")
                                    Case 129
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "APP reset")
                                    Case 130
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Comm reset")
                                    Case Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "")
                                End Select
                            ElseIf frmMain.MyFixedTraceDataCANOpen(1, index(i)) = 14 AndAlso frmMain.MyFixedTraceDataCANOpen(2, index(i)) <> 0 Then
                                Select Case frmMain.MyFixedTraceDataCANOpen(j, index(i))
                                    Case 0
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Boot-Up")
                                    Case 4
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Stopped")
                                    Case 5
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "OP")
                                    Case 127
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Pre-OP")
                                    Case Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "")
                                End Select
                            Else
                                If frmMain.MyFixedTraceDataCANOpen(1, index(i)) = 11 OrElse frmMain.MyFixedTraceDataCANOpen(1, index(i)) = 12 Then
                                    If frmMain.MyFixedTraceDataCANOpen(2, index(i)) <> 0 Then
                                        If IDUseHex Then
                                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataCANOpen(j, index(i)).ToString("X2"))
                                        Else
                                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                                        End If
                                        ' Exit Select again skips the blanking line, so the number
                                        ' stays.
                                        Exit Select
                                    End If
                                End If
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "")
                            End If

                        Case 4
                            If IDUseHex Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataCANOpen(j, index(i)).ToString("X"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                            End If
                        Case 5
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                        Case 6 To 13
                            ' Bytes at or past the DLC are blanked, so when a shorter frame
                            ' replaces a longer one on the same row no old bytes remain. DLC 8
                            ' followed by DLC 2 leaves columns 8 to 13 empty.
                            If (j - 6) >= frmMain.MyFixedTraceDataCANOpen(5, index(i)) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "")
                            Else
                                If DataUseHex Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "0x" + frmMain.MyFixedTraceDataCANOpen(j, index(i)).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                                End If
                            End If
                        Case 14
                            If frmMain.MyFixedTraceDataCANOpen(j, index(i)) = 0 Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "No")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), "Yes")
                            End If
                        Case 15, 16 'counts and delta are in seconds
                            ' The same 0.000125 s scaling as for new rows.
                            NewColData = frmMain.MyFixedTraceDataCANOpen(j, index(i)) * 0.000125
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), NewColData.ToString("F4"))
                        Case 17
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, index(i)), Convert.ToString(frmMain.MyFixedTraceDataCANOpen(j, index(i))))
                    End Select
                Next ' for 18 columns
                ' Tested after the column loop, when YellowColorCurrent_FixedWin already holds the
                ' updated value for this row.
                If frmMain.YellowColorCurrent_FixedWin(index(i)) Then
                    LastYellowIndex = index(i)
                End If
            End If
        Next  ' for FrameQty(i)
        ' Layout resumes once for the whole batch, and the panel, hidden since Load, is shown.
        tablelayoutPannelResumeLayout_ThreadSafe(tloData)
        setVisibleTablelayoutPannel_ThreadSafe(tloData, True)
        ' After layout resumes, the label in column 3 of that yellow row is selected.
        If LastYellowIndex >= 0 Then
            'if yellow row present then select that label.
            LabelSelect_threadSafe(FixedDataLabelArray(3, LastYellowIndex)) 'label on a yellow row
        End If


    End Sub


    ''' <summary>
    ''' Appends FrameQty frames from frmMain.MyRollingTraceDataCANOpen, read as (column, frame), to
    ''' the rolling table. Until 100 rows exist, each frame gets a new row of 17 labels. At 100 rows
    ''' the shown texts move up by the batch size and the new frames overwrite the bottom rows. A
    ''' batch that crosses 100 is split: its remaining frames move to the front of the shared array
    ''' and the method jumps back to Start.
    ''' </summary>
    Public Sub updateDataDisplay4Rolling(ByVal FrameQty As UInt16, _
                                         ByVal IDUseHex As Boolean, _
                                         ByVal DataUseHex As Boolean)
        'This function is Geared to Rolling View but shared here to reduce coding.
        Dim i, j As UInt16
        Dim k, l As Integer
        Dim NewColData As Double
        Dim RowStyleTemp As RowStyle
        If frmMain.PauseDisplay = True Then
            'show or update the "pause initiated" information, and return.
            Pause = True
            setContextMenuStripText_ThreadSafe(ContextMenuStrip1, "Resume")
            Return
        End If
        If frmMain.IamCloseingApp Then Return
        If Pause Then Return   'return if in pause.
        ' The suspend here pairs with the resume at the end, and the GoTo back to Start stays
        ' inside this pair.
        tablelayoutPannelSuspendLayout_ThreadSafe(tloData)
        'chage for new logic @ 20160814
        RowStyleTemp = tloData.RowStyles(0)
' The GoTo below jumps back here when a batch fills the table part way through.
Start:
        ' Once 100 rows exist, each call scrolls first: the texts of rows FrameQty to 99 move up
        ' by FrameQty. For FrameQty 30, rows 30 to 99 move into rows 0 to 69 and NewStartLine
        ' becomes 70, so the 30 new frames land in rows 70 to 99.
        If myNextIndex = 100 Then
            'myNextIndex >= from 0 to 100, will do the scroll with minimum depth  
            If FrameQty < 100 Then
                For k = FrameQty To 99
                    For i = 0 To 16
                        'pass the display value from latter line to previous line.
                        setLabelText_ThreadSafe(FixedDataLabelArray(i, k - FrameQty), getLabelText_ThreadSafe(FixedDataLabelArray(i, k)))
                    Next
                    ' Set on every pass of the loop, always to the same value, 100 - FrameQty.
                    NewStartLine = 100 - FrameQty
                Next
            Else
                ' With a FrameQty of 100 or more, no text is moved and writing starts at row 0.
                NewStartLine = 0
            End If
            ' Full stays True until the clear handler resets it, so every later call scrolls
            ' first.
            Full = True
        End If
        ' Rows are still being added: each frame gets a new row at myNextIndex.
        If Not Full Then
            Dim MatchIndex As Integer
            For i = 0 To FrameQty - 1
                ' The panel height is set for the row about to be added. Row myNextIndex needs 20
                ' * (myNextIndex + 1) pixels, so row 2 needs 60.
                setTablelayoutPannelSize_ThreadSafe(tloData, New System.Drawing.Size(852, 20 * (myNextIndex + 1)))
                ' The grid keeps 17 columns (0 to 16) in rolling mode.
                ReDim Preserve FixedDataLabelArray(16, myNextIndex)
                setTablelayoutPannelRowCount_ThreadSafe(tloData, getTablelayoutPannelRowCount_ThreadSafe(tloData) + 1)
                addRowStylesTablelayoutPannel_ThreadSafe(tloData, New System.Windows.Forms.RowStyle(RowStyleTemp.SizeType, RowStyleTemp.Height))
                Dim TPDOxPeriodsFlag As Boolean = False
                Dim TPDOxOnceFlag As Boolean = False
                Dim RPDOxPeriodsFlag As Boolean = False
                Dim RPDOxOnceFlag As Boolean = False
                Dim SYNCFlag As Boolean = False
                For j = 0 To 16
                    FixedDataLabelArray(j, myNextIndex) = New Label
                    ' The label first takes its column style's width. AutoSize, set further down,
                    ' then lets it size to its text.
                    FixedDataLabelArray(j, myNextIndex).Size = New Drawing.Size(tloData.ColumnStyles(j).Width, 20)
                    FixedDataLabelArray(j, myNextIndex).Dock = DockStyle.Left
                    FixedDataLabelArray(j, myNextIndex).TextAlign = ContentAlignment.TopLeft

                    'Turn RxTx Nmt Emer etc
                    Select Case j
                        Case 0  ' try to find NMT to do Boot-Up, start, stop, preoperational to "OP" etc.
                            If frmMain.MyRollingTraceDataCANOpen(j, i) = 0 Then
                                FixedDataLabelArray(j, myNextIndex).Text = "RX"
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = "TX"
                            End If
                        Case 1
                            ' Column 1 uses the same lookup order and code table as the fixed
                            ' view, keyed here by column 4 of frame i.
                            Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                Case 0
                                    If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "NMT"
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                    End If
                                Case Else
                                    If frmMain.CANOpenTPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    TPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDOx"
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxOnceFlag = False AndAlso frmMain.CANOpenTPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    TPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDOx"
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxPeriodsFlag = False AndAlso frmMain.CANOpenRPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    RPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDOx"
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxOnceFlag = False AndAlso frmMain.CANOpenRPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    RPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDOx"
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxPeriodsFlag = False AndAlso frmMain.CANOpenSYNC IsNot Nothing Then
                                        l = frmMain.CANOpenSYNC.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenSYNC(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    SYNCFlag = True
                                                    MatchIndex = intTemp
                                                    FixedDataLabelArray(j, myNextIndex).Text = "SYNC"
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' No lookup match: the same code table as for new fixed rows,
                                    ' including the column 2 checks for codes 3 to 10.
                                    If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                        Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                            Case 2  '384 TimeStamp
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TimeStamp"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 3  ' 385 TPDO1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDO1"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 4  ' 386 RPDO1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDO1"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 5  ' 387 TPDO2
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDO2"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 6  ' 388 RPDO2
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDO2"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If


                                            Case 7  ' "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDO3"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 8  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDO3"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If

                                            Case 9  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TPDO4"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 10  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RPDO4"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If

                                            Case 11  '(1408 - 1536) To 1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "TSDO"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 12  '(1408 - 1536) To 1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "RSDO"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                            Case 14  ' Error control  1792 To 1920
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Heartbeat"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Unknown"
                                                End If
                                                'Unused messages      The CiA still has some unused messages:        0x001 To 0x07F    = Obsolete messages
                                            Case 1  ' Emergcy 129 To 255
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                                    FixedDataLabelArray(j, myNextIndex).Text = "SYNC"
                                                Else
                                                    FixedDataLabelArray(j, myNextIndex).Text = "Emergcy"
                                                End If
                                            Case Else
                                                FixedDataLabelArray(j, myNextIndex).Text = "Unknown"

                                        End Select
                                    End If
                            End Select
                        Case 2
                            ' Column 2 shows the stored value, or bits 16 to 23 of the matched
                            ' entry, chosen by the flags set in column 1.
                            If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                If IDUseHex Then
                                    FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X2")
                                Else
                                    FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i))
                                End If
                            Else
                                If TPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "0x" + ((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF).ToString("X2")
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF)
                                    End If
                                End If
                                If TPDOxOnceFlag Then
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "0x" + ((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF).ToString("X2")
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF)
                                    End If
                                End If
                                If RPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "0x" + (frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16 And &HFF).ToString("X2")
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString((frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16) And &HFF)
                                    End If
                                End If
                                If RPDOxOnceFlag Then
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "0x" + (frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16 And &HFF).ToString("X2")
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString((frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16) And &HFF)
                                    End If
                                End If
                                If SYNCFlag Then
                                    If IDUseHex Then
                                        FixedDataLabelArray(j, myNextIndex).Text = "0x" + (frmMain.CANOpenSYNC(MatchIndex) >> 16 And &HFF).ToString("X2")
                                    Else
                                        FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString((frmMain.CANOpenSYNC(MatchIndex) >> 16) And &HFF)
                                    End If
                                End If
                            End If
                            'start, stop, preoperational to 'OP'
                        Case 3  ' Texts for Nmt State
                            ' Column 3 texts are grouped as in the fixed view. Codes 11 and 12
                            ' show a number in the ID base, which updateHexDecFormat can convert
                            ' later.
                            If frmMain.MyRollingTraceDataCANOpen(1, i) = 0 AndAlso frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                    Case 1
                                        FixedDataLabelArray(j, myNextIndex).Text = "Start"
                                    Case 2
                                        FixedDataLabelArray(j, myNextIndex).Text = "Stop"
                                    Case 128
                                        FixedDataLabelArray(j, myNextIndex).Text = "Pre-Op"
                                    Case 129
                                        FixedDataLabelArray(j, myNextIndex).Text = "APP reset"
                                    Case 130
                                        FixedDataLabelArray(j, myNextIndex).Text = "Comm reset"
                                    Case Else
                                        FixedDataLabelArray(j, myNextIndex).Text = ""
                                End Select
                            ElseIf frmMain.MyRollingTraceDataCANOpen(1, i) = 14 AndAlso frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                    Case 0
                                        FixedDataLabelArray(j, myNextIndex).Text = "Boot-Up"
                                    Case 4
                                        FixedDataLabelArray(j, myNextIndex).Text = "Stopped"
                                    Case 5
                                        FixedDataLabelArray(j, myNextIndex).Text = "OP"
                                    Case 127
                                        FixedDataLabelArray(j, myNextIndex).Text = "Pre-Op"
                                    Case Else
                                        FixedDataLabelArray(j, myNextIndex).Text = ""
                                End Select
                            Else
                                If frmMain.MyRollingTraceDataCANOpen(1, i) = 11 OrElse frmMain.MyRollingTraceDataCANOpen(1, i) = 12 Then
                                    If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                        If IDUseHex Then
                                            FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X2")
                                        Else
                                            FixedDataLabelArray(j, myNextIndex).Text = frmMain.MyRollingTraceDataCANOpen(j, i).ToString("D")
                                        End If
                                        Exit Select
                                    End If
                                End If
                                FixedDataLabelArray(j, myNextIndex).Text = ""
                            End If
                        ' Column 4, the lookup key, uses unpadded hex in hex mode.
                        Case 4
                            If IDUseHex Then
                                FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X")
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i))
                            End If
                        Case 5
                            FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i))
                        ' Byte j - 6 is shown only when it is below the DLC in column 5.
                        Case 6 To 13
                            If (j - 6) >= frmMain.MyRollingTraceDataCANOpen(5, i) Then
                                FixedDataLabelArray(j, myNextIndex).Text = ""
                            Else
                                If DataUseHex Then
                                    FixedDataLabelArray(j, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X2")
                                Else
                                    FixedDataLabelArray(j, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i))
                                End If
                            End If
                        Case 14
                            If frmMain.MyRollingTraceDataCANOpen(j, i) = 0 Then
                                FixedDataLabelArray(j, myNextIndex).Text = "No"
                            Else
                                FixedDataLabelArray(j, myNextIndex).Text = "Yes"
                            End If
                        Case 15, 16 'counts and delta are in seconds
                            ' The same scaling of 0.000125 s per count as the fixed view, shown
                            ' with four decimals.
                            NewColData = frmMain.MyRollingTraceDataCANOpen(j, i) * 0.000125
                            FixedDataLabelArray(j, myNextIndex).Text = NewColData.ToString("F4")
                    End Select
                    FixedDataLabelArray(j, myNextIndex).AutoSize = True 'added for performance 20160902
                    ' The label is added at column j, row myNextIndex, which is the panel row just
                    ' created.
                    addControlTablelayoutPannel_ThreadSafe(tloData, FixedDataLabelArray(j, myNextIndex), j, myNextIndex)
                Next
                ' myNextIndex counts the rows built, so it is also the row for the next frame.
                myNextIndex = myNextIndex + 1

                ' Reaching 100 with frames left splits the batch. With myNextIndex 95 and FrameQty
                ' 10, frames 0 to 4 fill rows 95 to 99. At i = 4, frames 5 to 9 are copied to
                ' slots 0 to 4 and FrameQty becomes 10 - 1 - 4 = 5. Start then moves rows 5 to 99
                ' up and writes the five frames into rows 95 to 99.
                If myNextIndex >= 100 Then
                    myNextIndex = 100  ' keep this fixed at 100
                    If i < FrameQty - 1 Then
                        ' Slots are copied lowest first. Each source, i + k + 1, lies above its
                        ' target k, so no source is overwritten before it is read.
                        For k = 0 To FrameQty - 1 - i - 1
                            For l = 0 To 16
                                frmMain.MyRollingTraceDataCANOpen(l, k) = _
                                    frmMain.MyRollingTraceDataCANOpen(l, i + k + 1)
                            Next
                        Next
                        FrameQty = FrameQty - 1 - i
                        ' GoTo leaves the For loop. Start then scrolls, because myNextIndex is
                        ' 100, and the Full path handles the rest of the batch.
                        GoTo Start
                    End If
                End If
            Next
        Else
            ' Full path: no labels are created. Frame i is written into table row i + NewStartLine
            ' through the wrappers, because its labels are already on the panel.
            Dim MatchIndex As Integer
            For i = 0 To FrameQty - 1
                ' fill rows on screen that match up to frames in FrameQty
                'replace existing rows values
                Dim TPDOxPeriodsFlag As Boolean = False
                Dim TPDOxOnceFlag As Boolean = False
                Dim RPDOxPeriodsFlag As Boolean = False
                Dim RPDOxOnceFlag As Boolean = False
                Dim SYNCFlag As Boolean = False
                For j = 0 To 16  'loop for the 17 columns
                    Select Case j
                        Case 0
                            If frmMain.MyRollingTraceDataCANOpen(j, i) = 0 Then
                                ' After a scroll of 30 frames NewStartLine is 70, so frame 0 lands
                                ' in row 70 and frame 29 in row 99.
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RX")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TX")
                            End If
                        Case 1
                            ' Column 1 is named as for new rolling rows, but written through the
                            ' wrapper.
                            Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                Case 0
                                    If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "NMT")
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                    End If
                                Case Else
                                    If frmMain.CANOpenTPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    TPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxOnceFlag = False AndAlso frmMain.CANOpenTPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenTPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenTPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    TPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If TPDOxPeriodsFlag = False AndAlso frmMain.CANOpenRPDOx_FromOnce IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromOnce.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromOnce(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    RPDOxOnceFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxOnceFlag = False AndAlso frmMain.CANOpenRPDOx_FromPeriods IsNot Nothing Then
                                        l = frmMain.CANOpenRPDOx_FromPeriods.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenRPDOx_FromPeriods(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    RPDOxPeriodsFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDOx")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If RPDOxPeriodsFlag = False AndAlso frmMain.CANOpenSYNC IsNot Nothing Then
                                        l = frmMain.CANOpenSYNC.GetLength(0)
                                        If l > 1 Then
                                            For intTemp As Integer = 0 To l - 2
                                                If (frmMain.CANOpenSYNC(intTemp) And &HFFFF) = frmMain.MyRollingTraceDataCANOpen(4, i) Then
                                                    SYNCFlag = True
                                                    MatchIndex = intTemp
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "SYNC")
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' No lookup match: the same code table as for new rolling
                                    ' rows.
                                    If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                        Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                            Case 2 ' TimeStamp
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TimeStamp")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 3  ' 385 TPDO1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDO1")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 4  '  386 RPDO1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDO1")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 5  '  387 TPDO2
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDO2")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 6  '  388 RPDO2
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDO2")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If

                                            Case 7  ' "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDO3")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 8  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDO3")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If

                                            Case 9  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TPDO4")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 10  '  "385-511"
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RPDO4")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If

                                            Case 11  '(1408 - 1536) To 1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "TSDO")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 12  '(1408 - 1536) To 1
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "RSDO")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 14  ' Error control  1792 To 1920
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Heartbeat")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")
                                                End If
                                            Case 1  ' Emergcy 129 To 255
                                                If frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "SYNC")
                                                Else
                                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Emergcy")
                                                End If
                                            Case Else
                                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Unknown")

                                        End Select
                                    End If
                            End Select
                        Case 2
                            ' The column 2 rule is unchanged: the stored value, or bits 16 to 23
                            ' of the matched lookup entry.
                            If TPDOxPeriodsFlag = False AndAlso TPDOxOnceFlag = False AndAlso RPDOxPeriodsFlag = False AndAlso RPDOxOnceFlag = False AndAlso SYNCFlag = False Then
                                If IDUseHex Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i)))
                                End If
                            Else
                                If TPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + ((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF).ToString("X2"))

                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString((frmMain.CANOpenTPDOx_FromPeriods(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If TPDOxOnceFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + ((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString((frmMain.CANOpenTPDOx_FromOnce(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If RPDOxPeriodsFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + (frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString((frmMain.CANOpenRPDOx_FromPeriods(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If RPDOxOnceFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + (frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString((frmMain.CANOpenRPDOx_FromOnce(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                                If SYNCFlag Then
                                    If IDUseHex Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + (frmMain.CANOpenSYNC(MatchIndex) >> 16 And &HFF).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString((frmMain.CANOpenSYNC(MatchIndex) >> 16) And &HFF))
                                    End If
                                End If
                            End If
                        Case 3
                            ' Column 3 is grouped by columns 1 and 2, as for new rows.
                            If frmMain.MyRollingTraceDataCANOpen(1, i) = 0 AndAlso frmMain.MyRollingTraceDataCANOpen(2, i) = 0 Then
                                Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                    Case 1
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Start")
                                    Case 2
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Stop")
                                    Case 128
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Pre-Op")
                                    Case 129
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "APP reset")
                                    Case 130
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Comm reset")
                                    Case Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "")
                                End Select
                            ElseIf frmMain.MyRollingTraceDataCANOpen(1, i) = 14 AndAlso frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                Select Case frmMain.MyRollingTraceDataCANOpen(j, i)
                                    Case 0
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Boot-Up")
                                    Case 4
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Stopped")
                                    Case 5
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "OP")
                                    Case 127
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Pre-Op")
                                    Case Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "")
                                End Select
                            Else
                                If frmMain.MyRollingTraceDataCANOpen(1, i) = 11 OrElse frmMain.MyRollingTraceDataCANOpen(1, i) = 12 Then
                                    If frmMain.MyRollingTraceDataCANOpen(2, i) <> 0 Then
                                        If IDUseHex Then
                                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X2"))
                                        Else
                                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), frmMain.MyRollingTraceDataCANOpen(j, i).ToString("D"))
                                        End If
                                        Exit Select
                                    End If
                                End If
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "")
                            End If
                        Case 4
                            If IDUseHex Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + frmMain.MyRollingTraceDataCANOpen(j, i).ToString("X"))

                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i)))
                            End If
                        Case 5
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i)))
                        Case 6 To 13
                            ' Bytes at or past the DLC are cleared, so no bytes from the text that
                            ' was in this row before remain.
                            If (j - 6) >= frmMain.MyRollingTraceDataCANOpen(5, i) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "")
                            Else
                                If DataUseHex Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "0x" + (frmMain.MyRollingTraceDataCANOpen(j, i)).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataCANOpen(j, i)))
                                End If
                            End If
                        Case 14
                            If frmMain.MyRollingTraceDataCANOpen(j, i) = 0 Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "No")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), "Yes")
                            End If
                        Case 15, 16 'counts and delta are in seconds
                            ' The same 0.000125 s scaling. Rolling rows have no column 17.
                            NewColData = frmMain.MyRollingTraceDataCANOpen(j, i) * 0.000125
                            setLabelText_ThreadSafe(FixedDataLabelArray(j, i + NewStartLine), NewColData.ToString("F4"))
                    End Select
                Next

            Next
        End If
        ' Layout resumes once for the whole batch and the panel is shown, as at the end of the
        ' fixed update.
        tablelayoutPannelResumeLayout_ThreadSafe(tloData)
        setVisibleTablelayoutPannel_ThreadSafe(tloData, True)

    End Sub

End Class
