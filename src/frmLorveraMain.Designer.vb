<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLorveraMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Public Check1() As System.Windows.Forms.CheckBox
    Public WithEvents _Check1_0 As System.Windows.Forms.CheckBox
    Public WithEvents Pos_Slider1 As System.Windows.Forms.TrackBar
    Public WithEvents pullback_pos_slider As System.Windows.Forms.TrackBar
    Public WithEvents cmdPrograms As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me._Check1_0 = New System.Windows.Forms.CheckBox()
        Me.Pos_Slider1 = New System.Windows.Forms.TrackBar()
        Me.pullback_pos_slider = New System.Windows.Forms.TrackBar()
        Me.cmdPrograms = New System.Windows.Forms.Button()
        Me.SerialPort1.ReadTimeout = 500
        Me._Check1_0.Location = New System.Drawing.Point(12, 12)
        Me._Check1_0.Text = "Input"
        Me.Pos_Slider1.Location = New System.Drawing.Point(12, 44)
        Me.Pos_Slider1.Size = New System.Drawing.Size(300, 45)
        Me.Pos_Slider1.Maximum = 600
        Me.pullback_pos_slider.Location = New System.Drawing.Point(12, 92)
        Me.pullback_pos_slider.Size = New System.Drawing.Size(300, 45)
        Me.pullback_pos_slider.Maximum = 600
        Me.cmdPrograms.Location = New System.Drawing.Point(12, 144)
        Me.cmdPrograms.Size = New System.Drawing.Size(100, 26)
        Me.cmdPrograms.Text = "Programs..."
        Me.ClientSize = New System.Drawing.Size(324, 182)
        Me.Controls.Add(Me._Check1_0)
        Me.Controls.Add(Me.Pos_Slider1)
        Me.Controls.Add(Me.pullback_pos_slider)
        Me.Controls.Add(Me.cmdPrograms)
        Me.Text = "Lorvera"
        Me.Check1 = New System.Windows.Forms.CheckBox() {Me._Check1_0}
    End Sub
End Class
