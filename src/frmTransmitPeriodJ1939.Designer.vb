<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransmitPeriodJ1939
    Inherits frmTransmitPeriodProtocol

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'tloData
        '
        Me.tloData.Size = New System.Drawing.Size(1060, 220)
        '
        'frmTransmitPeriodJ1939
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1060, 256)
        Me.Name = "frmTransmitPeriodJ1939"
        Me.Text = "Transmit periodically with J1939"
        Me.ResumeLayout(False)

    End Sub

End Class
