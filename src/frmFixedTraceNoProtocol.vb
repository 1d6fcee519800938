Imports System.Threading

Public Class frmFixedTraceNoProtocol
    ''' <summary>
    ''' FixedDataLabelArray is indexed (column, row). index_old counts fixed-mode rows built,
    ''' myNextIndex counts rolling rows built up to 100, and NewStartLine is where new rolling
    ''' frames start once Full.
    ''' </summary>
    Dim FixedDataLabelArray(,) As Label
    Dim index_old As Integer = 0
    Dim myNextIndex As Integer = 0
    Dim NewStartLine As Integer = 0
    Dim Full As Boolean = False
    Public Pause As Boolean = False
    Public ClearData As Boolean = False
    Dim myRolling As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Fixed Trace with CAN BUS"
    End Sub
    Public Sub New(ByVal Rolling As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If (Rolling = True) Then
            Me.Text = "Rolling Trace with CAN BUS"
            ' The rolling window drops the last column, the counter, so it has 14 columns, and the
            ' rolling code only indexes columns 0..13.
            Me.tloData.ColumnCount = Me.tloData.ColumnCount - 1
        Else
            Me.Text = "Fixed Trace with CAN BUS"
        End If

        myRolling = Rolling

    End Sub

    Private Sub frmFixedTraceNoProtocol_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Width is forced back to 888 on every size change, so only the height can change. Setting the
    ''' same width again does not raise the event again.
    ''' </summary>
    Private Sub frmFixedTraceNoProtocol_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'Disable the manual change
        Me.Width = 888
    End Sub

    Private Sub frmFixedTraceNoProtocol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' tloData stays hidden until the first update shows it. RowCount starts at 0 because the
        ' update code adds one row per new label row.
        Me.tloData.Visible = False
        Me.tloData.RowCount = 0 'when inidcate the number rows, it will generate the number rows;
        'but when start to add rows, need to recount the row count

        Me.TableLayoutPanel1.GetType().GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(
                Me.TableLayoutPanel1, True, Nothing)
        Me.SplitContainer1.GetType().GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(
                Me.SplitContainer1, True, Nothing)
        Me.SplitContainer1.Panel1.GetType().GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(
                Me.SplitContainer1.Panel1, True, Nothing)
        Me.SplitContainer1.Panel2.GetType().GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).SetValue(
                Me.SplitContainer1.Panel2, True, Nothing)

        If (myRolling = True) Then
            ' The counter header is hidden in rolling mode to match the missing column.
            Me.lblCount.Visible = False
        Else
            Me.lblCount.Visible = True
        End If
    End Sub

    '!!! For Threading, all the code been called outside Me.UI_thread directly and indirectly should modified as
    '!!! this rules, else InvalidOperation exception will happen
    Delegate Sub tablelayoutPannelSuspendLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    Private Sub tablelayoutPannelSuspendLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New tablelayoutPannelSuspendLayout_Delegate(AddressOf tablelayoutPannelSuspendLayout_ThreadSafe)
            Try
                ' Me.Invoke runs the delegate on the thread that owns the form and waits for it to
                ' finish. Any exception from it is caught and ignored, and the caller goes on.
                Me.Invoke(d, New Object() {TableLayoutPannel}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.SuspendLayout()
        End If
    End Sub
    Delegate Sub tablelayoutPannelResumeLayout_Delegate(ByVal TableLayoutPannel As TableLayoutPanel)
    Private Sub tablelayoutPannelResumeLayout_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New tablelayoutPannelResumeLayout_Delegate(AddressOf tablelayoutPannelResumeLayout_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.ResumeLayout()
        End If
    End Sub
    Delegate Function tablelayoutPanelGetRowStyle(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle
    Private Function tablelayoutPannelGetRowStyle_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As RowStyle
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New tablelayoutPanelGetRowStyle(AddressOf tablelayoutPannelGetRowStyle_ThreadSafe)
            Try
                ' If Invoke throws, the row style is read here instead, so the caller still gets
                ' one to copy.
                Return Me.Invoke(d, New Object() {TableLayoutPannel}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception
                Return TableLayoutPannel.RowStyles(0)
            End Try
        Else
            Return TableLayoutPannel.RowStyles(0)
        End If
    End Function
    Delegate Sub setTablelayoutPannelSize_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As Size)
    Private Sub setTablelayoutPannelSize_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Size As Size)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New setTablelayoutPannelSize_Delegate(AddressOf setTablelayoutPannelSize_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Size}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.Size = Size
        End If
    End Sub
    Delegate Function getTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel) As Integer
    Private Function getTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel) As Integer
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New getTablelayoutPannelRowCount_Delegate(AddressOf getTablelayoutPannelRowCount_ThreadSafe)
            Try
                ' If Invoke throws, the exception is ignored and the function yields 0.
                Return Me.Invoke(d, New Object() {TableLayoutPannel}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            Return TableLayoutPannel.RowCount
        End If
    End Function
    Delegate Sub setTablelayoutPannelRowCount_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)
    Private Sub setTablelayoutPannelRowCount_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowCount As Integer)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New setTablelayoutPannelRowCount_Delegate(AddressOf setTablelayoutPannelRowCount_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowCount}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.RowCount = RowCount
        End If
    End Sub
    Delegate Sub addRowStylesTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)
    Private Sub addRowStylesTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal RowStyle As RowStyle)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New addRowStylesTablelayoutPannel_Delegate(AddressOf addRowStylesTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, RowStyle}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.RowStyles.Add(RowStyle)
        End If
    End Sub
    Delegate Sub addControlTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As Label, ByVal j As Integer, ByVal i As Integer)
    Private Sub addControlTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal Label As Label, ByVal j As Integer, ByVal i As Integer)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New addControlTablelayoutPannel_Delegate(AddressOf addControlTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, Label, j, i}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.Controls.Add(Label, j, i)
        End If
    End Sub
    Delegate Sub setVisibleTablelayoutPannel_Delegate(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)
    Private Sub setVisibleTablelayoutPannel_ThreadSafe(ByVal TableLayoutPannel As TableLayoutPanel, ByVal visible As Boolean)
        'InvokeRequire indicate if the code call from other thread.
        If (TableLayoutPannel.InvokeRequired = True) Then
            Dim d As New setVisibleTablelayoutPannel_Delegate(AddressOf setVisibleTablelayoutPannel_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {TableLayoutPannel, visible}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            TableLayoutPannel.Visible = visible
        End If
    End Sub
    Delegate Sub setLabelText_Delegate(ByVal Label As Label, ByVal Text As String)
    Private Sub setLabelText_ThreadSafe(ByVal Label As Label, ByVal Text As String)
        'InvokeRequire indicate if the code call from other thread.
        If (Label.InvokeRequired = True) Then
            Dim d As New setLabelText_Delegate(AddressOf setLabelText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Text}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            Label.Text = Text
        End If
    End Sub
    Delegate Function getLabelText_Delegate(ByVal Label) As String
    Private Function getLabelText_ThreadSafe(ByVal Label As Label) As String
        'InvokeRequire indicate if the code call from other thread.
        If (Label.InvokeRequired = True) Then
            Dim d As New getLabelText_Delegate(AddressOf getLabelText_ThreadSafe)
            Try
                ' If Invoke throws, the exception is ignored and the function yields Nothing.
                Return Me.Invoke(d, New Object() {Label}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            Return Label.Text
        End If
    End Function
    Delegate Sub ContextMenuStrip_Delegate(ByVal ContextMenuStrip As ContextMenuStrip, ByVal Text As String)
    Private Sub setContextMenuStripText_ThreadSafe(ByVal ContextMenuStrip As ContextMenuStrip, ByVal Text As String)
        'InvokeRequire indicate if the code call from other thread.
        If (ContextMenuStrip.InvokeRequired = True) Then
            Dim d As New ContextMenuStrip_Delegate(AddressOf setContextMenuStripText_ThreadSafe)
            Try
                Me.Invoke(d, New Object() {ContextMenuStrip, Text}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            ' Items(0) is the Pause/Resume entry.
            ContextMenuStrip.Items(0).Text = Text
        End If
    End Sub
    Delegate Sub set_labelBgColor_Delegate(ByVal Label As Label, ByVal color As System.Drawing.Color)
    Private Sub setLabelBgColor_threadSafe(ByVal Label As Label, ByVal Color As System.Drawing.Color)
        'InvokeRequire indicate if the code call from other thread.
        If (Label.InvokeRequired = True) Then
            Dim d As New set_labelBgColor_Delegate(AddressOf setLabelBgColor_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label, Color}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            Label.BackColor = Color
        End If
    End Sub
    Delegate Sub LabelSelect_delegate(ByVal Label As Label)
    Private Sub LabelSelect_threadSafe(ByVal Label As Label)
        'InvokeRequire indicate if the code call from other thread.
        If (Label.InvokeRequired = True) Then
            Dim d As New LabelSelect_delegate(AddressOf LabelSelect_threadSafe)
            Try
                Me.Invoke(d, New Object() {Label}) 'need to use "Me.Invoke" intead of "Invoke", because invoke only be called inside the same thread.
                'But here I need to call inside UI thread, and UI thread is another thread, not this one
            Catch ex As Exception

            End Try
        Else
            Label.Select()
        End If
    End Sub
    Public Sub updateDataDisplay(ByVal FrameQty As UInt16, ByVal index() As Integer, ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean)

        ' A global pause also sets this window's Pause and changes the menu text to Resume. Pause
        ' stays set after the global flag clears, until the user clicks Resume here.
        If (frmMain.PauseDisplay = True) Then  'If set as PauseDisplay, then no need to update the window
            Pause = True
            setContextMenuStripText_ThreadSafe(Me.ContextMenuStrip1, "Resume")
            Exit Sub
        Else
            If (frmMain.IamCloseingApp = True) Then
                Exit Sub
            End If
            If (Pause = True) Then 'if pause is true, still cannot update the display, need to click resume to set pause false first
                Exit Sub
            End If
        End If
        ' FrameQty - 1 is computed as Integer, so a FrameQty of 0 gives -1 and the loop does not
        ' run.
        Dim j As UInt16

        tablelayoutPannelSuspendLayout_ThreadSafe(Me.tloData)
        ' RowStyles still holds the designer's first entry after RowCount was set to 0 at load.
        ' Each new row gets a fresh RowStyle built with its size type and height.
        Dim RowStyle4Add As RowStyle = tablelayoutPannelGetRowStyle_ThreadSafe(Me.tloData)
        Dim MySelectThisLine As Integer = -1 'if minus 1, does not select any line, exit for the whole row.

        'For new
        For j = 0 To FrameQty - 1
            Dim i As UInt16
            Dim NeedSkip As Boolean = False
            ' Only the last entry for a given row in this batch is drawn. Earlier duplicates are
            ' skipped because a later frame in the same batch overwrites that row anyway.
            If (j < FrameQty - 1) Then
                For i = j + 1 To FrameQty - 1
                    If (index(j) = index(i)) Then
                        NeedSkip = True

                        Exit For
                    End If
                Next

            End If

            If (NeedSkip = True) Then
                Continue For
            End If

            If (index(j) >= index_old) Then
                ' Each row is 20 px high. Example: row index 4 needs 100 px.
                setTablelayoutPannelSize_ThreadSafe(Me.tloData, New System.Drawing.Size(852, 20 * (index(j) + 1)))
            End If
            ' A row index at or past index_old grows the table. Every row from index_old up to
            ' index(j) is created and filled from the stored data, so rows whose frames arrived
            ' while the display was paused are not left blank.
            If (index(j) >= index_old) Then
                ' ReDim Preserve can only resize the last dimension, so the array is (column, row)
                ' with the column bound fixed at 14.
                ReDim Preserve FixedDataLabelArray(14, index(j))

                For k = index_old To index(j)
                    'add cell to the table
                    '!!!For Threading!!! Codes which could be outside Me.UI_Thread, access and/or modify UI contrls must be changed as below
                    setTablelayoutPannelRowCount_ThreadSafe(Me.tloData, getTablelayoutPannelRowCount_ThreadSafe(Me.tloData) + 1)
                    addRowStylesTablelayoutPannel_ThreadSafe(Me.tloData, New RowStyle(RowStyle4Add.SizeType, RowStyle4Add.Height))
                    For m = 0 To 14
                        FixedDataLabelArray(m, k) = New Label
                        ' Label width follows the column style width, and the height of 20 matches
                        ' the per-row height used when tloData is sized.
                        FixedDataLabelArray(m, k).Size = New System.Drawing.Size(CInt(Me.tloData.ColumnStyles(m).Width), 20)
                        FixedDataLabelArray(m, k).Dock = DockStyle.Left
                        FixedDataLabelArray(m, k).TextAlign = ContentAlignment.TopLeft

                        ' YellowColorWillBe_FixedWin is the wanted highlight for the row and
                        ' YellowColorCurrent_FixedWin records what is drawn. Later updates compare
                        ' the two to avoid repainting.
                        If (frmMain.YellowColorWillBe_FixedWin(k) = True) Then
                            setLabelBgColor_threadSafe(FixedDataLabelArray(m, k), Color.Yellow)
                            frmMain.YellowColorCurrent_FixedWin(k) = True
                        Else
                            setLabelBgColor_threadSafe(FixedDataLabelArray(m, k), SystemColors.Control)
                            frmMain.YellowColorCurrent_FixedWin(k) = False
                        End If

                            ' Fixed row layout: 0 direction (0 means RX), 1 ID, 2 DLC, 3..10 data,
                            ' 11 remote flag (0 means No), 12 time stamp, 13 time delta, 14
                            ' counter.
                            Select Case (m)
                                Case 0
                                    If (frmMain.MyFixedTraceDataNoProtocol(m, k) = 0) Then
                                        'RX
                                        FixedDataLabelArray(m, k).Text = "RX"

                                    Else
                                        'TX
                                        FixedDataLabelArray(m, k).Text = "TX"

                                    End If
                                Case 1 'CAN ID
                                    If (IDUseHex = True) Then
                                        ' The mask keeps the low 29 bits, the width of an extended
                                        ' CAN identifier. Bit 30 marks an extended ID and adds a
                                        ' trailing lowercase "x". Example: raw &H40000123 shows as
                                        ' "0x123x".
                                        FixedDataLabelArray(m, k).Text = "0x" + (frmMain.MyFixedTraceDataNoProtocol(m, k) And &H1FFFFFFF).ToString("X")
                                    Else
                                        FixedDataLabelArray(m, k).Text = (frmMain.MyFixedTraceDataNoProtocol(m, k) And &H1FFFFFFF).ToString("D")
                                    End If
                                    If ((frmMain.MyFixedTraceDataNoProtocol(m, k) And &H40000000) = &H40000000) Then 'extend ID
                                        FixedDataLabelArray(m, k).Text = FixedDataLabelArray(m, k).Text + "x"

                                        FixedDataLabelArray(m, k).Text = FixedDataLabelArray(m, k).Text
                                    End If

                                Case 2

                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(m, k))

                                Case 3, 4, 5, 6, 7, 8, 9, 10
                                    ' Columns 3..10 hold D1..D8, and only the first DLC of them
                                    ' are shown. Example: with DLC 2, columns 3 and 4 get values
                                    ' and columns 5 to 10 are blank.
                                    If (m >= 3 + frmMain.MyFixedTraceDataNoProtocol(2, k)) Then
                                        FixedDataLabelArray(m, k).Text = ""
                                    Else
                                        If (DataUseHex = True) Then
                                            FixedDataLabelArray(m, k).Text = "0x" + frmMain.MyFixedTraceDataNoProtocol(m, k).ToString("X2")
                                        Else
                                            FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(m, k))

                                        End If
                                    End If
                                Case 11
                                    If (frmMain.MyFixedTraceDataNoProtocol(m, k) = 0) Then
                                        FixedDataLabelArray(m, k).Text = "No"
                                    Else
                                        FixedDataLabelArray(m, k).Text = "Yes"
                                    End If
                                Case 12, 13
                                    ' One raw tick is 0.125 ms. Example: 8000 ticks give 1.0000
                                    ' sec, printed with four decimals.
                                    Dim timestamp As Double = frmMain.MyFixedTraceDataNoProtocol(m, k) * 0.000125
                                    FixedDataLabelArray(m, k).Text = timestamp.ToString("F4")
                                Case 14
                                    FixedDataLabelArray(m, k).Text = Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(m, k))

                            End Select

                        '!!!For Threading!!! Codes which could be outside Me.UI_Thread, access and/or modify UI contrls must be changed as below
                        addControlTablelayoutPannel_ThreadSafe(Me.tloData, FixedDataLabelArray(m, k), m, k)

                    Next
                    If (frmMain.YellowColorCurrent_FixedWin(k) = True) Then
                        MySelectThisLine = k
                    End If
                Next

                ' index_old is the number of rows built so far, so rows 0..index_old-1 always
                ' exist in FixedDataLabelArray and in tloData.
                index_old = index(j) + 1

            Else
                For i = 0 To 14
                    ' Colour is repainted only when the wanted state differs from the drawn one.
                    ' The Current flag changes only at the last column, so all 15 labels in the
                    ' row test the same old value.
                    If ((frmMain.YellowColorWillBe_FixedWin(index(j)) = True) AndAlso (frmMain.YellowColorCurrent_FixedWin(index(j)) = False)) Then
                        setLabelBgColor_threadSafe(FixedDataLabelArray(i, index(j)), Color.Yellow)
                        If (i = 14) Then
                            frmMain.YellowColorCurrent_FixedWin(index(j)) = True
                        End If
                    ElseIf ((frmMain.YellowColorWillBe_FixedWin(index(j)) = False) AndAlso (frmMain.YellowColorCurrent_FixedWin(index(j)) = True)) Then
                        setLabelBgColor_threadSafe(FixedDataLabelArray(i, index(j)), SystemColors.Control)

                        If (i = 14) Then
                            frmMain.YellowColorCurrent_FixedWin(index(j)) = False
                        End If
                    End If

                    Select Case (i)
                        Case 0
                            If (frmMain.MyFixedTraceDataNoProtocol(i, index(j)) = 0) Then
                                'RX
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "RX")

                            Else
                                'TX
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "TX")
                            End If
                        Case 1
                            If (IDUseHex = True) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "0x" + (frmMain.MyFixedTraceDataNoProtocol(i, index(j)) And &H1FFFFFFF).ToString("X"))
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(i, index(j)) And &H1FFFFFFF))
                            End If
                            If ((frmMain.MyFixedTraceDataNoProtocol(i, index(j)) And &H40000000) = &H40000000) Then 'extend ID
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), FixedDataLabelArray(i, index(j)).Text + "x")
                            End If
                        Case 2
                            setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(i, index(j))))
                        Case 3, 4, 5, 6, 7, 8, 9, 10
                            If (i >= 3 + frmMain.MyFixedTraceDataNoProtocol(2, index(j))) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "")
                            Else
                                If (DataUseHex = True) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "0x" + frmMain.MyFixedTraceDataNoProtocol(i, index(j)).ToString("X2"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(i, index(j))))
                                End If
                            End If
                        Case 11
                            If (frmMain.MyFixedTraceDataNoProtocol(i, index(j)) = 0) Then
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "No")
                            Else
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), "Yes")
                            End If
                        Case 12, 13
                            Dim timestamp As Double = frmMain.MyFixedTraceDataNoProtocol(i, index(j)) * 0.000125
                            setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), timestamp.ToString("F4"))
                        Case 14
                            setLabelText_ThreadSafe(FixedDataLabelArray(i, index(j)), Convert.ToString(frmMain.MyFixedTraceDataNoProtocol(i, index(j))))

                    End Select
                Next
                If (frmMain.YellowColorCurrent_FixedWin(index(j)) = True) Then
                    MySelectThisLine = index(j)

                End If
            End If
        Next
        tablelayoutPannelResumeLayout_ThreadSafe(Me.tloData)
        setVisibleTablelayoutPannel_ThreadSafe(Me.tloData, True)
        ' MySelectThisLine holds the last highlighted row met in this batch, and only that row's
        ' D1 label is selected.
        If (MySelectThisLine >= 0) Then
            LabelSelect_threadSafe(FixedDataLabelArray(3, MySelectThisLine))
        End If

    End Sub

    Private Sub PauseTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseTraceToolStripMenuItem.Click
        If (Pause = False) Then
            Pause = True
            Me.PauseTraceToolStripMenuItem.Text = "Resume"
        Else
            ' Resuming here also clears the global pause and the toolbar button. Other windows
            ' keep their own Pause flag.
            frmMain.PauseDisplay = False
            frmMain.ToolStripPause.Checked = False
            frmMain.ToolStripPause.ToolTipText = "Pause all display"
            Pause = False
            Me.PauseTraceToolStripMenuItem.Text = "Pause"

        End If
    End Sub

    Private Sub ClearTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearTraceToolStripMenuItem.Click
        ' ClearData stays True for the whole handshake and is cleared before the signal is
        ' released.
        ClearData = True

        If (myRolling = True) Then
            ' Waits until the flag is nonzero, then holds it at 0 while the table and the shared
            ' rolling buffer are reset, and sets it back to 1 when done. DoEvents keeps the form
            ' pumping messages while it waits, so an update under way ends before the reset.
            Do While (frmMain.getSignal4RollingWin = 0)
                Application.DoEvents()
            Loop

            frmMain.getSignal4RollingWin = 0
        Else
            ' Same handshake as the rolling branch, using getSignal4fixedWin around the reset of
            ' the fixed-trace buffers and their index.
            Do While (frmMain.getSignal4fixedWin = 0)
                Application.DoEvents()
            Loop

            frmMain.getSignal4fixedWin = 0
        End If

        Me.tloData.SuspendLayout()
        ' The labels taken out of the table are disposed, so their window handles are freed.
        Dim removedLabels() As Control = Me.tloData.Controls.Cast(Of Control)().ToArray()
        Me.tloData.Controls.Clear()
        For Each removedLabel As Control In removedLabels
            removedLabel.Dispose()
        Next
        Me.tloData.Size = New System.Drawing.Size(852, 0)
        Me.tloData.RowCount = 0
        Me.tloData.ResumeLayout()
        ' index_old and myNextIndex return to 0, so the next update builds rows again from row 0.
        index_old = 0

        myNextIndex = 0

        If (myRolling = True) Then
            NewStartLine = 0
            Full = False

            ' The buffer shrinks to a single frame slot and keeps the column bound of 13, which
            ' the rolling code indexes.
            ReDim Preserve frmMain.MyRollingTraceDataNoProtocol(13, 0)
            ClearData = False

            ' The UI thread is blocked for 200 ms before the flag is released.
            Thread.Sleep(200)

            frmMain.getSignal4RollingWin = 1
        Else
            frmMain.index4MyFixedTraceDataNoProtocol = 0
            ReDim Preserve frmMain.MyFixedTraceDataNoProtocol(14, 0)
            ReDim Preserve frmMain.MyAllFixedTraceDataCANID_order(1, 0)
            ClearData = False

            frmMain.getSignal4fixedWin = 1
        End If

    End Sub

    Public Sub updateDataDisplay4Rolling(ByVal FrameQty As UInt16, ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean)

        If (frmMain.PauseDisplay = True) Then  'If set as PauseDisplay, then no need to update the window
            Pause = True
            setContextMenuStripText_ThreadSafe(Me.ContextMenuStrip1, "Resume")
            Exit Sub
        Else
            If (frmMain.IamCloseingApp = True) Then
                Exit Sub
            End If
            If (Pause = True) Then 'if pause is true, still cannot update the display, need to click resume to set pause false first
                Exit Sub
            End If
        End If
        Dim j As UInt16
        Dim i As Integer
        tablelayoutPannelSuspendLayout_ThreadSafe(Me.tloData)
        Dim RowStyle4Add As RowStyle = tablelayoutPannelGetRowStyle_ThreadSafe(Me.tloData)

        ' The Do loop runs more than once only through Continue Do, when the last 100 rows fill
        ' partway through a batch. Example: 95 rows exist and 10 frames arrive. Frames 0 to 4 fill
        ' rows 95 to 99, the 5 frames left over move to the front of the buffer, FrameQty becomes
        ' 5, and the second pass takes the Full branch.
        Do
            ' Once all 100 rows exist, the label text moves up by FrameQty rows and the new frames
            ' go into the bottom rows. Example: with FrameQty 5, rows 5..99 are copied to 0..94
            ' and NewStartLine is 95, so the frames land in rows 95..99.
            If (myNextIndex = 100) Then
                If (FrameQty < 100) Then
                    For i = FrameQty To 99
                        For m = 0 To 13

                            setLabelText_ThreadSafe(FixedDataLabelArray(m, i - FrameQty), getLabelText_ThreadSafe(FixedDataLabelArray(m, i)))
                        Next
                    Next
                    NewStartLine = 100 - FrameQty
                Else
                    NewStartLine = 0
                End If


                Full = True

            End If
            If (Full = False) Then
                For j = 0 To FrameQty - 1
                    'add cell to the table
                    setTablelayoutPannelSize_ThreadSafe(Me.tloData, New System.Drawing.Size(852, 20 * (myNextIndex + 1)))

                    ReDim Preserve FixedDataLabelArray(13, myNextIndex)

                    setTablelayoutPannelRowCount_ThreadSafe(Me.tloData, getTablelayoutPannelRowCount_ThreadSafe(Me.tloData) + 1)
                    addRowStylesTablelayoutPannel_ThreadSafe(Me.tloData, New RowStyle(RowStyle4Add.SizeType, RowStyle4Add.Height))
                    For i = 0 To 13
                        FixedDataLabelArray(i, myNextIndex) = New Label
                        FixedDataLabelArray(i, myNextIndex).Size = New System.Drawing.Size(CInt(Me.tloData.ColumnStyles(i).Width), 20)
                        FixedDataLabelArray(i, myNextIndex).Dock = DockStyle.Left
                        FixedDataLabelArray(i, myNextIndex).TextAlign = ContentAlignment.TopLeft

                        Select Case (i)
                            Case 0
                                If (frmMain.MyRollingTraceDataNoProtocol(i, j) = 0) Then
                                    'RX
                                    FixedDataLabelArray(i, myNextIndex).Text = "RX"

                                Else
                                    'TX
                                    FixedDataLabelArray(i, myNextIndex).Text = "TX"

                                End If
                            Case 1
                                If (IDUseHex = True) Then
                                    FixedDataLabelArray(i, myNextIndex).Text = "0x" + (&H1FFFFFFF And frmMain.MyRollingTraceDataNoProtocol(i, j)).ToString("X")
                                Else
                                    FixedDataLabelArray(i, myNextIndex).Text = Convert.ToString(&H1FFFFFFF And frmMain.MyRollingTraceDataNoProtocol(i, j))
                                End If
                                If ((frmMain.MyRollingTraceDataNoProtocol(i, j) And &H40000000) = &H40000000) Then 'extend ID
                                    FixedDataLabelArray(i, myNextIndex).Text = FixedDataLabelArray(i, myNextIndex).Text + "x"
                                End If
                            Case 2
                                FixedDataLabelArray(i, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataNoProtocol(i, j))
                            Case 3, 4, 5, 6, 7, 8, 9, 10
                                If (i >= 3 + frmMain.MyRollingTraceDataNoProtocol(2, j)) Then
                                    FixedDataLabelArray(i, myNextIndex).Text = ""
                                Else
                                    If (DataUseHex = True) Then
                                        FixedDataLabelArray(i, myNextIndex).Text = "0x" + frmMain.MyRollingTraceDataNoProtocol(i, j).ToString("X2")
                                    Else
                                        FixedDataLabelArray(i, myNextIndex).Text = Convert.ToString(frmMain.MyRollingTraceDataNoProtocol(i, j))

                                    End If
                                End If
                            Case 11
                                If (frmMain.MyRollingTraceDataNoProtocol(i, j) = 0) Then
                                    FixedDataLabelArray(i, myNextIndex).Text = "No"
                                Else
                                    FixedDataLabelArray(i, myNextIndex).Text = "Yes"
                                End If
                            Case 12, 13
                                Dim timestamp As Double = frmMain.MyRollingTraceDataNoProtocol(i, j) * 0.000125
                                FixedDataLabelArray(i, myNextIndex).Text = timestamp.ToString("F4")

                        End Select
                        FixedDataLabelArray(i, myNextIndex).AutoSize = True
                        addControlTablelayoutPannel_ThreadSafe(Me.tloData, FixedDataLabelArray(i, myNextIndex), i, myNextIndex)
                    Next
                    myNextIndex = myNextIndex + 1
                    ' myNextIndex stays at 100 from here on, so every later call takes the Full
                    ' branch until Clear resets it.
                    If (myNextIndex >= 100) Then 'if rolling full, then Full need to be set as true, and index will stop at 100
                        myNextIndex = 100

                        ' Frames after the one that filled row 99 are copied to the start of
                        ' frmMain.MyRollingTraceDataNoProtocol, overwriting the shared buffer in
                        ' place. When the batch ends exactly on row 99, nothing is carried over.
                        If (j < FrameQty - 1) Then
                            For Backword = 0 To FrameQty - 1 - j - 1
                                For i = 0 To 13

                                    frmMain.MyRollingTraceDataNoProtocol(i, Backword) = frmMain.MyRollingTraceDataNoProtocol(i, j + Backword + 1)
                                Next
                            Next

                            FrameQty = FrameQty - 1 - j
                            Continue Do

                        End If

                    End If
                Next
            Else
                For j = 0 To FrameQty - 1
                    For i = 0 To 13

                        Select Case (i)
                            Case 0
                                If (frmMain.MyRollingTraceDataNoProtocol(i, j) = 0) Then
                                    'RX
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "RX")
                                Else
                                    'TX
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "TX")
                                End If
                            Case 1
                                If (IDUseHex = True) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "0x" + (&H1FFFFFFF And frmMain.MyRollingTraceDataNoProtocol(i, j)).ToString("X"))
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), (&H1FFFFFFF And frmMain.MyRollingTraceDataNoProtocol(i, j)).ToString("D"))
                                End If
                                If ((frmMain.MyRollingTraceDataNoProtocol(i, j) And &H40000000) = &H40000000) Then 'extend ID
                                    ' Appending the marker reads the label text back through
                                    ' another Invoke round trip.
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), getLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine)) + "x")
                                End If
                            Case 2
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataNoProtocol(i, j)))
                            Case 3, 4, 5, 6, 7, 8, 9, 10
                                If (i >= 3 + frmMain.MyRollingTraceDataNoProtocol(2, j)) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "")
                                Else
                                    If (DataUseHex = True) Then
                                        setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "0x" + frmMain.MyRollingTraceDataNoProtocol(i, j).ToString("X2"))
                                    Else
                                        setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), Convert.ToString(frmMain.MyRollingTraceDataNoProtocol(i, j)))
                                    End If
                                End If
                            Case 11
                                If (frmMain.MyRollingTraceDataNoProtocol(i, j) = 0) Then
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "No")
                                Else
                                    setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), "Yes")
                                End If
                            Case 12, 13
                                Dim timestamp As Double = frmMain.MyRollingTraceDataNoProtocol(i, j) * 0.000125
                                setLabelText_ThreadSafe(FixedDataLabelArray(i, j + NewStartLine), timestamp.ToString("F4"))

                        End Select
                    Next

                Next

            End If
            Exit Do
        Loop

        tablelayoutPannelResumeLayout_ThreadSafe(Me.tloData)
        setVisibleTablelayoutPannel_ThreadSafe(Me.tloData, True)


    End Sub

    Public Sub updateHexDecFormat(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        ' Static values keep the format the labels are written in between calls, starting as hex.
        Static LastCANIDHex As Boolean = True
        Static LastDataHex As Boolean = True

        ' InitStatic only records the current format and converts nothing.
        If (InitStatic = True) Then
            LastCANIDHex = IDUseHex
            LastDataHex = DataUseHex
            Exit Sub
        End If
        ' Fixed rows are counted by index_old and rolling rows by myNextIndex.
        Dim rowsShown As Integer = If(myRolling, myNextIndex, index_old)

        ' The existing label text is parsed back and rewritten in place. These labels are touched
        ' directly, so this must run on the UI thread.
        If ((LastCANIDHex <> IDUseHex) AndAlso (rowsShown > 0)) Then
            For i = 0 To rowsShown - 1
                Dim myID As UInt32
                Dim myLen As Integer
                If (LastCANIDHex = True) Then
                    ' The extended marker is a lowercase "x" at the end and hex digits are written
                    ' in uppercase, so the last character is unambiguous. The "0x" prefix never
                    ' ends the text.
                    If (FixedDataLabelArray(1, i).Text.Last = "x"c) Then
                        myLen = Len(FixedDataLabelArray(1, i).Text)
                        ' Convert.ToUInt32 with base 16 accepts a leading "0x". Example: "0x123x"
                        ' becomes "0x123" and then 291.
                        myID = Convert.ToUInt32(FixedDataLabelArray(1, i).Text.Substring(0, myLen - 1), 16)
                    Else
                        myID = Convert.ToUInt32(FixedDataLabelArray(1, i).Text, 16)
                    End If

                Else
                    If (FixedDataLabelArray(1, i).Text.Last = "x"c) Then
                        myLen = Len(FixedDataLabelArray(1, i).Text)
                        myID = Convert.ToUInt32(FixedDataLabelArray(1, i).Text.Substring(0, myLen - 1))
                    Else
                        myID = Convert.ToUInt32(FixedDataLabelArray(1, i).Text)

                    End If
                End If
                If (IDUseHex = True) Then
                    If (FixedDataLabelArray(1, i).Text.Last = "x"c) Then
                        FixedDataLabelArray(1, i).Text = "0x" + myID.ToString("X") + "x"
                    Else
                        FixedDataLabelArray(1, i).Text = "0x" + myID.ToString("X")
                    End If
                Else
                    If (FixedDataLabelArray(1, i).Text.Last = "x"c) Then
                        FixedDataLabelArray(1, i).Text = Convert.ToString(myID) + "x"
                    Else
                        FixedDataLabelArray(1, i).Text = Convert.ToString(myID)
                    End If

                End If

            Next

        End If

        If ((LastDataHex <> DataUseHex) AndAlso (rowsShown > 0)) Then
            For i = 0 To rowsShown - 1
                Dim myDataLen As Integer
                Dim myData As UInt32
                If (LastDataHex = True) Then
                    ' DLC is always written in decimal. Its values 0..8 are single digits that
                    ' parse the same in base 16 or base 10.
                    myDataLen = Convert.ToUInt32(FixedDataLabelArray(2, i).Text, 16)
                Else
                    myDataLen = Convert.ToUInt32(FixedDataLabelArray(2, i).Text)
                End If

                ' Only the first DLC data columns are converted, and the blank columns after them
                ' are left alone. Example: "0x1F" becomes "31" and converts back to "0x1F".
                If (myDataLen <> 0) Then
                    For j = 3 To 3 + myDataLen - 1
                        If (LastDataHex = True) Then
                            myData = Convert.ToUInt32(FixedDataLabelArray(j, i).Text, 16)
                        Else
                            myData = Convert.ToUInt32(FixedDataLabelArray(j, i).Text)
                        End If
                        If (DataUseHex = True) Then
                            FixedDataLabelArray(j, i).Text = "0x" + myData.ToString("X2")
                        Else
                            FixedDataLabelArray(j, i).Text = Convert.ToString(myData)
                        End If

                    Next
                End If
            Next
        End If
        LastCANIDHex = IDUseHex
        LastDataHex = DataUseHex
    End Sub
    Public Sub updateHexDecFormat4Rolling(ByVal IDUseHex As Boolean, ByVal DataUseHex As Boolean, Optional ByVal InitStatic As Boolean = False)
        ' Rolling rows are written in the fixed rows' formats, so updateHexDecFormat converts them.
        updateHexDecFormat(IDUseHex, DataUseHex, InitStatic)
    End Sub

End Class
