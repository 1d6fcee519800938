<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTransmitPeriodCANOpen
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
        Me.tloData.Size = New System.Drawing.Size(1000, 240)
        '
        'frmTransmitPeriodCANOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 262)
        Me.Name = "frmTransmitPeriodCANOpen"
        Me.Text = "Transmit periodically with CANOpen"
        Me.ResumeLayout(False)

    End Sub

End Class
