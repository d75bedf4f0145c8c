<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsAdvancedHotkeys
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AdvancedHotkeysInput
        '
        Me.ClientSize = New System.Drawing.Size(1, 1)
        Me.Location = New System.Drawing.Point(-2, -2)
        Me.Opacity = 0
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AdvancedHotkeysInput"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

End Class
