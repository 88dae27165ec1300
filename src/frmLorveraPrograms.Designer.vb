<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmLorveraPrograms

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public WithEvents txtProgramName As System.Windows.Forms.TextBox
    Friend WithEvents _StepTime_0 As System.Windows.Forms.TextBox
    Friend WithEvents _StepEnabled_0 As System.Windows.Forms.CheckBox
    Friend WithEvents tmrAutoMode As System.Windows.Forms.Timer
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblColumns As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmrAutoMode = New System.Windows.Forms.Timer(Me.components)
        Me._StepEnabled_0 = New System.Windows.Forms.CheckBox()
        Me._Pos_Slider1_0 = New System.Windows.Forms.TrackBar()
        Me._Max_Stroke_Slider_0 = New System.Windows.Forms.TrackBar()
        Me._Vel_Slider2_0 = New System.Windows.Forms.TrackBar()
        Me._Accel_Slider3_0 = New System.Windows.Forms.TrackBar()
        Me._StepTime_0 = New System.Windows.Forms.TextBox()
        Me.lblColumns = New System.Windows.Forms.Label()
        Me.Max_Pos_Slider = New System.Windows.Forms.TrackBar()
        Me.TXTMaxPosition = New System.Windows.Forms.TextBox()
        Me.txtStepDisplay = New System.Windows.Forms.TextBox()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblProgramInhibitActive = New System.Windows.Forms.Label()
        Me.frmSaveFile = New System.Windows.Forms.GroupBox()
        Me.txtProgramName = New System.Windows.Forms.TextBox()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.tmrAutoMode.Interval = 100
        Me._StepEnabled_0.Name = "_StepEnabled_0"
        Me._StepEnabled_0.Bounds = New System.Drawing.Rectangle(12, 30, 44, 26)
        Me._StepEnabled_0.Text = "1"
        Me._StepEnabled_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Pos_Slider1_0.Name = "_Pos_Slider1_0"
        Me._Pos_Slider1_0.AutoSize = False
        Me._Pos_Slider1_0.TickStyle = System.Windows.Forms.TickStyle.None
        Me._Pos_Slider1_0.Bounds = New System.Drawing.Rectangle(60, 30, 200, 26)
        Me._Pos_Slider1_0.Maximum = 254
        Me._Max_Stroke_Slider_0.Name = "_Max_Stroke_Slider_0"
        Me._Max_Stroke_Slider_0.AutoSize = False
        Me._Max_Stroke_Slider_0.TickStyle = System.Windows.Forms.TickStyle.None
        Me._Max_Stroke_Slider_0.Bounds = New System.Drawing.Rectangle(270, 30, 120, 26)
        Me._Max_Stroke_Slider_0.Maximum = 100
        Me._Vel_Slider2_0.Name = "_Vel_Slider2_0"
        Me._Vel_Slider2_0.AutoSize = False
        Me._Vel_Slider2_0.TickStyle = System.Windows.Forms.TickStyle.None
        Me._Vel_Slider2_0.Bounds = New System.Drawing.Rectangle(400, 30, 120, 26)
        Me._Vel_Slider2_0.SetRange(1, 500)
        Me._Vel_Slider2_0.Value = 100
        Me._Accel_Slider3_0.Name = "_Accel_Slider3_0"
        Me._Accel_Slider3_0.AutoSize = False
        Me._Accel_Slider3_0.TickStyle = System.Windows.Forms.TickStyle.None
        Me._Accel_Slider3_0.Bounds = New System.Drawing.Rectangle(530, 30, 120, 26)
        Me._Accel_Slider3_0.SetRange(1, 100)
        Me._Accel_Slider3_0.Value = 50
        Me._StepTime_0.Name = "_StepTime_0"
        Me._StepTime_0.Bounds = New System.Drawing.Rectangle(660, 30, 50, 26)
        Me._StepTime_0.Text = "1"
        Me.lblColumns.Bounds = New System.Drawing.Rectangle(12, 8, 700, 20)
        Me.lblColumns.Text = "Step       Position (mm)                              Stroke (mm)                   " & _
            "Velocity (mm/s)             Acceleration                Seconds"
        Me.Max_Pos_Slider.Bounds = New System.Drawing.Rectangle(12, 520, 400, 45)
        Me.Max_Pos_Slider.Maximum = 600
        Me.Max_Pos_Slider.TickFrequency = 25
        Me.Max_Pos_Slider.Value = 254
        Me.TXTMaxPosition.Bounds = New System.Drawing.Rectangle(420, 520, 60, 26)
        Me.TXTMaxPosition.ReadOnly = True
        Me.TXTMaxPosition.Text = "10.00"
        Me.txtStepDisplay.Bounds = New System.Drawing.Rectangle(12, 570, 40, 26)
        Me.txtStepDisplay.ReadOnly = True
        Me.cmdRun.Bounds = New System.Drawing.Rectangle(60, 570, 80, 26)
        Me.cmdRun.Text = "Run"
        Me.cmdStop.Bounds = New System.Drawing.Rectangle(150, 570, 80, 26)
        Me.cmdStop.Text = "Stop"
        Me.cmdSave.Bounds = New System.Drawing.Rectangle(240, 570, 80, 26)
        Me.cmdSave.Text = "Save..."
        Me.lblProgramInhibitActive.Bounds = New System.Drawing.Rectangle(330, 574, 160, 20)
        Me.lblProgramInhibitActive.Text = "Program inhibit active"
        Me.lblProgramInhibitActive.Visible = False
        Me.frmSaveFile.Bounds = New System.Drawing.Rectangle(500, 520, 210, 80)
        Me.frmSaveFile.Text = "Program name"
        Me.frmSaveFile.Visible = False
        Me.txtProgramName.Bounds = New System.Drawing.Rectangle(10, 20, 190, 26)
        Me.Command4.Bounds = New System.Drawing.Rectangle(120, 48, 80, 26)
        Me.Command4.Text = "Save"
        Me.frmSaveFile.Controls.Add(Me.txtProgramName)
        Me.frmSaveFile.Controls.Add(Me.Command4)
        Me.ClientSize = New System.Drawing.Size(724, 610)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me._StepEnabled_0, Me._Pos_Slider1_0, _
            Me._Max_Stroke_Slider_0, Me._Vel_Slider2_0, Me._Accel_Slider3_0, Me._StepTime_0, Me.lblColumns, _
            Me.Max_Pos_Slider, Me.TXTMaxPosition, Me.txtStepDisplay, Me.cmdRun, Me.cmdStop, Me.cmdSave, _
            Me.lblProgramInhibitActive, Me.frmSaveFile})
        Me.Text = "Programs"
    End Sub
End Class
