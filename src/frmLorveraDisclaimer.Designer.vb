<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLorveraDisclaimer
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblDisclaimer.Location = New System.Drawing.Point(12, 12)
        Me.lblDisclaimer.Size = New System.Drawing.Size(360, 80)
        Me.lblDisclaimer.Text = "Caution: the actuator moves under this program's control. Keep clear of its stroke " & _
            "and be ready to stop it before you run a program. You use this program at your own risk."
        Me.cmdOK.Location = New System.Drawing.Point(148, 100)
        Me.cmdOK.Size = New System.Drawing.Size(90, 26)
        Me.cmdOK.Text = "OK"
        Me.ClientSize = New System.Drawing.Size(384, 138)
        Me.Controls.Add(Me.lblDisclaimer)
        Me.Controls.Add(Me.cmdOK)
        Me.Text = "Disclaimer"
    End Sub
End Class
