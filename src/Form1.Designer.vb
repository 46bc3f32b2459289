<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Static fTerminateCalled As Boolean
		If Disposing Then
			If Not fTerminateCalled Then
				Form1_Terminate()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents TextFrames As System.Windows.Forms.TextBox
	Public WithEvents CommandStart As System.Windows.Forms.Button
	Public WithEvents CommandConnect As System.Windows.Forms.Button
	Public WithEvents TextCamera As System.Windows.Forms.TextBox
	Public WithEvents LabelMaxTime As System.Windows.Forms.Label
	Public WithEvents LabelMaxTimeValue As System.Windows.Forms.Label
	Public WithEvents LabelMinTime As System.Windows.Forms.Label
	Public WithEvents LabelMinTimeValue As System.Windows.Forms.Label
	Public WithEvents LabelAvgCaptureValue As System.Windows.Forms.Label
	Public WithEvents LabelAvgCapture As System.Windows.Forms.Label
	Public WithEvents LabelFpsValue As System.Windows.Forms.Label
	Public WithEvents LabelCaptureTimeValue As System.Windows.Forms.Label
	Public WithEvents LabelFps As System.Windows.Forms.Label
	Public WithEvents LabelCaptureTime As System.Windows.Forms.Label
	Public WithEvents LabelFrames As System.Windows.Forms.Label
	Public WithEvents LabelCamera As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.TextFrames = New System.Windows.Forms.TextBox
		Me.CommandStart = New System.Windows.Forms.Button
		Me.CommandConnect = New System.Windows.Forms.Button
		Me.TextCamera = New System.Windows.Forms.TextBox
		Me.LabelMaxTime = New System.Windows.Forms.Label
		Me.LabelMaxTimeValue = New System.Windows.Forms.Label
		Me.LabelMinTime = New System.Windows.Forms.Label
		Me.LabelMinTimeValue = New System.Windows.Forms.Label
		Me.LabelAvgCaptureValue = New System.Windows.Forms.Label
		Me.LabelAvgCapture = New System.Windows.Forms.Label
		Me.LabelFpsValue = New System.Windows.Forms.Label
		Me.LabelCaptureTimeValue = New System.Windows.Forms.Label
		Me.LabelFps = New System.Windows.Forms.Label
		Me.LabelCaptureTime = New System.Windows.Forms.Label
		Me.LabelFrames = New System.Windows.Forms.Label
		Me.LabelCamera = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.TextFrames.AcceptsReturn = True
		Me.TextFrames.BackColor = System.Drawing.SystemColors.Window
		Me.TextFrames.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextFrames.Enabled = False
		Me.TextFrames.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextFrames.Location = New System.Drawing.Point(128, 56)
		Me.TextFrames.MaxLength = 0
		Me.TextFrames.Name = "TextFrames"
		Me.TextFrames.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextFrames.Size = New System.Drawing.Size(73, 19)
		Me.TextFrames.TabIndex = 11
		Me.TextFrames.Text = "100"
		Me.CommandStart.BackColor = System.Drawing.SystemColors.Control
		Me.CommandStart.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandStart.Enabled = False
		Me.CommandStart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandStart.Location = New System.Drawing.Point(208, 168)
		Me.CommandStart.Name = "CommandStart"
		Me.CommandStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandStart.Size = New System.Drawing.Size(89, 25)
		Me.CommandStart.TabIndex = 8
		Me.CommandStart.Text = "Start Test"
		Me.CommandStart.UseVisualStyleBackColor = False
		Me.CommandConnect.BackColor = System.Drawing.SystemColors.Control
		Me.CommandConnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandConnect.Location = New System.Drawing.Point(208, 16)
		Me.CommandConnect.Name = "CommandConnect"
		Me.CommandConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandConnect.Size = New System.Drawing.Size(89, 25)
		Me.CommandConnect.TabIndex = 2
		Me.CommandConnect.Text = "Connect"
		Me.CommandConnect.UseVisualStyleBackColor = False
		Me.TextCamera.AcceptsReturn = True
		Me.TextCamera.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamera.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamera.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamera.Location = New System.Drawing.Point(128, 16)
		Me.TextCamera.MaxLength = 0
		Me.TextCamera.Name = "TextCamera"
		Me.TextCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamera.Size = New System.Drawing.Size(73, 19)
		Me.TextCamera.TabIndex = 1
		Me.TextCamera.Text = "1"
		Me.LabelMaxTime.BackColor = System.Drawing.SystemColors.Control
		Me.LabelMaxTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelMaxTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelMaxTime.Location = New System.Drawing.Point(16, 176)
		Me.LabelMaxTime.Name = "LabelMaxTime"
		Me.LabelMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelMaxTime.Size = New System.Drawing.Size(97, 17)
		Me.LabelMaxTime.TabIndex = 15
		Me.LabelMaxTime.Text = "Max. capture time:"
		Me.LabelMaxTimeValue.BackColor = System.Drawing.SystemColors.Control
		Me.LabelMaxTimeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelMaxTimeValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelMaxTimeValue.Location = New System.Drawing.Point(128, 176)
		Me.LabelMaxTimeValue.Name = "LabelMaxTimeValue"
		Me.LabelMaxTimeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelMaxTimeValue.Size = New System.Drawing.Size(65, 17)
		Me.LabelMaxTimeValue.TabIndex = 14
		Me.LabelMinTime.BackColor = System.Drawing.SystemColors.Control
		Me.LabelMinTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelMinTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelMinTime.Location = New System.Drawing.Point(16, 152)
		Me.LabelMinTime.Name = "LabelMinTime"
		Me.LabelMinTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelMinTime.Size = New System.Drawing.Size(97, 17)
		Me.LabelMinTime.TabIndex = 13
		Me.LabelMinTime.Text = "Min. capture time:"
		Me.LabelMinTimeValue.BackColor = System.Drawing.SystemColors.Control
		Me.LabelMinTimeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelMinTimeValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelMinTimeValue.Location = New System.Drawing.Point(128, 152)
		Me.LabelMinTimeValue.Name = "LabelMinTimeValue"
		Me.LabelMinTimeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelMinTimeValue.Size = New System.Drawing.Size(65, 17)
		Me.LabelMinTimeValue.TabIndex = 12
		Me.LabelAvgCaptureValue.BackColor = System.Drawing.SystemColors.Control
		Me.LabelAvgCaptureValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelAvgCaptureValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelAvgCaptureValue.Location = New System.Drawing.Point(128, 128)
		Me.LabelAvgCaptureValue.Name = "LabelAvgCaptureValue"
		Me.LabelAvgCaptureValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelAvgCaptureValue.Size = New System.Drawing.Size(65, 17)
		Me.LabelAvgCaptureValue.TabIndex = 10
		Me.LabelAvgCapture.BackColor = System.Drawing.SystemColors.Control
		Me.LabelAvgCapture.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelAvgCapture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelAvgCapture.Location = New System.Drawing.Point(16, 128)
		Me.LabelAvgCapture.Name = "LabelAvgCapture"
		Me.LabelAvgCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelAvgCapture.Size = New System.Drawing.Size(97, 17)
		Me.LabelAvgCapture.TabIndex = 9
		Me.LabelAvgCapture.Text = "Avg. capture time:"
		Me.LabelFpsValue.BackColor = System.Drawing.SystemColors.Control
		Me.LabelFpsValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelFpsValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelFpsValue.Location = New System.Drawing.Point(128, 104)
		Me.LabelFpsValue.Name = "LabelFpsValue"
		Me.LabelFpsValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelFpsValue.Size = New System.Drawing.Size(65, 17)
		Me.LabelFpsValue.TabIndex = 7
		Me.LabelCaptureTimeValue.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCaptureTimeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCaptureTimeValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCaptureTimeValue.Location = New System.Drawing.Point(128, 80)
		Me.LabelCaptureTimeValue.Name = "LabelCaptureTimeValue"
		Me.LabelCaptureTimeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCaptureTimeValue.Size = New System.Drawing.Size(65, 17)
		Me.LabelCaptureTimeValue.TabIndex = 6
		Me.LabelFps.BackColor = System.Drawing.SystemColors.Control
		Me.LabelFps.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelFps.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelFps.Location = New System.Drawing.Point(16, 104)
		Me.LabelFps.Name = "LabelFps"
		Me.LabelFps.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelFps.Size = New System.Drawing.Size(97, 17)
		Me.LabelFps.TabIndex = 5
		Me.LabelFps.Text = "FPS:"
		Me.LabelCaptureTime.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCaptureTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCaptureTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCaptureTime.Location = New System.Drawing.Point(16, 80)
		Me.LabelCaptureTime.Name = "LabelCaptureTime"
		Me.LabelCaptureTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCaptureTime.Size = New System.Drawing.Size(97, 17)
		Me.LabelCaptureTime.TabIndex = 4
		Me.LabelCaptureTime.Text = "Total capture time:"
		Me.LabelFrames.BackColor = System.Drawing.SystemColors.Control
		Me.LabelFrames.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelFrames.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelFrames.Location = New System.Drawing.Point(16, 56)
		Me.LabelFrames.Name = "LabelFrames"
		Me.LabelFrames.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelFrames.Size = New System.Drawing.Size(97, 17)
		Me.LabelFrames.TabIndex = 3
		Me.LabelFrames.Text = "Frames to capture:"
		Me.LabelCamera.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamera.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamera.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamera.Location = New System.Drawing.Point(16, 16)
		Me.LabelCamera.Name = "LabelCamera"
		Me.LabelCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamera.Size = New System.Drawing.Size(105, 17)
		Me.LabelCamera.TabIndex = 0
		Me.LabelCamera.Text = "Camera"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 13)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(311, 213)
		Me.Controls.Add(Me.TextFrames)
		Me.Controls.Add(Me.CommandStart)
		Me.Controls.Add(Me.CommandConnect)
		Me.Controls.Add(Me.TextCamera)
		Me.Controls.Add(Me.LabelMaxTime)
		Me.Controls.Add(Me.LabelMaxTimeValue)
		Me.Controls.Add(Me.LabelMinTime)
		Me.Controls.Add(Me.LabelMinTimeValue)
		Me.Controls.Add(Me.LabelAvgCaptureValue)
		Me.Controls.Add(Me.LabelAvgCapture)
		Me.Controls.Add(Me.LabelFpsValue)
		Me.Controls.Add(Me.LabelCaptureTimeValue)
		Me.Controls.Add(Me.LabelFps)
		Me.Controls.Add(Me.LabelCaptureTime)
		Me.Controls.Add(Me.LabelFrames)
		Me.Controls.Add(Me.LabelCamera)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "Form1"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "VB Fast Frame Sample"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
