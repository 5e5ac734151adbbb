Namespace NorthwindClient
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Form1
        Inherits System.Windows.Forms.Form

        Private Sub InitializeComponent()
            Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
            Me.NetStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
            Me.StatusStrip1.Items.Add(Me.NetStatusLabel)
            Me.Controls.Add(Me.StatusStrip1)
            Me.Text = "Form1"
        End Sub

        Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
        Friend WithEvents NetStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    End Class
End Namespace
