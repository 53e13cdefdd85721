<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalibrationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        'Mono's NotifyIcon does not join components; left to its finalizer, it fails at exit.
        If disposing Then NotifyIcon1.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PreviewPic = New System.Windows.Forms.PictureBox
        Me.okButton = New System.Windows.Forms.Button
        Me.defaultButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.centerXText = New System.Windows.Forms.TextBox
        Me.centerYText = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.viewButton = New System.Windows.Forms.Button
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.sourcePic = New System.Windows.Forms.PictureBox
        Me.SizeText = New System.Windows.Forms.TextBox
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.grayValueText = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.ThresholdText = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.PreviewPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.sourcePic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PreviewPic)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(667, 511)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Preview Image"
        '
        'PreviewPic
        '
        Me.PreviewPic.BackColor = System.Drawing.SystemColors.Control
        Me.PreviewPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewPic.Location = New System.Drawing.Point(6, 18)
        Me.PreviewPic.Name = "PreviewPic"
        Me.PreviewPic.Size = New System.Drawing.Size(640, 480)
        Me.PreviewPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewPic.TabIndex = 0
        Me.PreviewPic.TabStop = False
        '
        'okButton
        '
        Me.okButton.Location = New System.Drawing.Point(32, 178)
        Me.okButton.Name = "okButton"
        Me.okButton.Size = New System.Drawing.Size(75, 28)
        Me.okButton.TabIndex = 1
        Me.okButton.Text = "Min Size"
        Me.okButton.UseVisualStyleBackColor = True
        '
        'defaultButton
        '
        Me.defaultButton.Location = New System.Drawing.Point(529, 537)
        Me.defaultButton.Name = "defaultButton"
        Me.defaultButton.Size = New System.Drawing.Size(72, 28)
        Me.defaultButton.TabIndex = 2
        Me.defaultButton.Text = "預設範圍"
        Me.defaultButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Center X:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Center Y:"
        '
        'centerXText
        '
        Me.centerXText.Location = New System.Drawing.Point(62, 15)
        Me.centerXText.Name = "centerXText"
        Me.centerXText.Size = New System.Drawing.Size(39, 22)
        Me.centerXText.TabIndex = 5
        '
        'centerYText
        '
        Me.centerYText.Location = New System.Drawing.Point(62, 48)
        Me.centerYText.Name = "centerYText"
        Me.centerYText.Size = New System.Drawing.Size(39, 22)
        Me.centerYText.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.viewButton)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.okButton)
        Me.GroupBox2.Controls.Add(Me.centerYText)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.centerXText)
        Me.GroupBox2.Location = New System.Drawing.Point(736, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(118, 212)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Information"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(33, 109)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 26)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "Format"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(32, 144)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 26)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Source"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'viewButton
        '
        Me.viewButton.Location = New System.Drawing.Point(32, 76)
        Me.viewButton.Name = "viewButton"
        Me.viewButton.Size = New System.Drawing.Size(75, 28)
        Me.viewButton.TabIndex = 7
        Me.viewButton.Text = "Preview"
        Me.viewButton.UseVisualStyleBackColor = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.DefaultItem = True
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Preview"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Exit"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Text = "EyeProtector"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(607, 537)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 28)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "放大範圍"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(451, 537)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 28)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "縮小範圍"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'sourcePic
        '
        Me.sourcePic.BackColor = System.Drawing.Color.Black
        Me.sourcePic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sourcePic.Enabled = False
        Me.sourcePic.Location = New System.Drawing.Point(733, 230)
        Me.sourcePic.Name = "sourcePic"
        Me.sourcePic.Size = New System.Drawing.Size(121, 93)
        Me.sourcePic.TabIndex = 11
        Me.sourcePic.TabStop = False
        '
        'SizeText
        '
        Me.SizeText.Location = New System.Drawing.Point(384, 537)
        Me.SizeText.Name = "SizeText"
        Me.SizeText.Size = New System.Drawing.Size(61, 22)
        Me.SizeText.TabIndex = 12
        Me.SizeText.Text = "20"
        '
        'Timer2
        '
        Me.Timer2.Interval = 150
        '
        'grayValueText
        '
        Me.grayValueText.Location = New System.Drawing.Point(804, 329)
        Me.grayValueText.Name = "grayValueText"
        Me.grayValueText.Size = New System.Drawing.Size(50, 22)
        Me.grayValueText.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(734, 332)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Gray Value:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(707, 389)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 12)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Threshold:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(766, 389)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "128"
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 2
        Me.HScrollBar1.Location = New System.Drawing.Point(709, 363)
        Me.HScrollBar1.Maximum = 255
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(145, 16)
        Me.HScrollBar1.TabIndex = 15
        Me.HScrollBar1.Value = 150
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(809, 389)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(45, 16)
        Me.CheckBox1.TabIndex = 18
        Me.CheckBox1.Text = "gray"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button6)
        Me.GroupBox3.Controls.Add(Me.Button5)
        Me.GroupBox3.Controls.Add(Me.ThresholdText)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(693, 413)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(161, 110)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Registry Value"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(16, 70)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(128, 21)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "Set LightPen Threshold"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(16, 43)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(128, 21)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "Get LightPen Threshold"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ThresholdText
        '
        Me.ThresholdText.Location = New System.Drawing.Point(76, 15)
        Me.ThresholdText.Name = "ThresholdText"
        Me.ThresholdText.Size = New System.Drawing.Size(54, 22)
        Me.ThresholdText.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Threshold:"
        '
        'CalibrationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(866, 529)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.grayValueText)
        Me.Controls.Add(Me.SizeText)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.defaultButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.sourcePic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "CalibrationForm"
        Me.Text = "Zentrix WebCam Tool for PELLEDOR "
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PreviewPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.sourcePic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PreviewPic As System.Windows.Forms.PictureBox
    Friend WithEvents okButton As System.Windows.Forms.Button
    Friend WithEvents defaultButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents centerXText As System.Windows.Forms.TextBox
    Friend WithEvents centerYText As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents viewButton As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents sourcePic As System.Windows.Forms.PictureBox
    Friend WithEvents SizeText As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents grayValueText As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ThresholdText As System.Windows.Forms.TextBox

End Class
