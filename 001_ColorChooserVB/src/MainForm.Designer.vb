<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.colorStringLabel3 = New System.Windows.Forms.Label
        Me.colorStringLabel2 = New System.Windows.Forms.Label
        Me.colorStringLabel1 = New System.Windows.Forms.Label
        Me.colorLabel3 = New System.Windows.Forms.Label
        Me.subtract255CheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.add255Checkbox = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.colorLabel4 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.blendColorsButton = New System.Windows.Forms.Button
        Me.colorStringLabelAddSubtract = New System.Windows.Forms.Label
        Me.colorLabelAddSubtract = New System.Windows.Forms.Label
        Me.lstResults = New System.Windows.Forms.ListBox
        Me.selectAddSubtractColor = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.colorLabel2 = New System.Windows.Forms.Label
        Me.colorLabel1 = New System.Windows.Forms.Label
        Me.selectColorButton2 = New System.Windows.Forms.Button
        Me.selectColorButton1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnStandard = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'colorStringLabel3
        '
        Me.colorStringLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.colorStringLabel3.Location = New System.Drawing.Point(140, 78)
        Me.colorStringLabel3.Name = "colorStringLabel3"
        Me.colorStringLabel3.Size = New System.Drawing.Size(86, 23)
        Me.colorStringLabel3.TabIndex = 8
        Me.colorStringLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colorStringLabel2
        '
        Me.colorStringLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.colorStringLabel2.Location = New System.Drawing.Point(140, 49)
        Me.colorStringLabel2.Name = "colorStringLabel2"
        Me.colorStringLabel2.Size = New System.Drawing.Size(86, 23)
        Me.colorStringLabel2.TabIndex = 7
        Me.colorStringLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colorStringLabel1
        '
        Me.colorStringLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.colorStringLabel1.Location = New System.Drawing.Point(140, 20)
        Me.colorStringLabel1.Name = "colorStringLabel1"
        Me.colorStringLabel1.Size = New System.Drawing.Size(86, 23)
        Me.colorStringLabel1.TabIndex = 6
        Me.colorStringLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colorLabel3
        '
        Me.colorLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.colorLabel3.Location = New System.Drawing.Point(105, 78)
        Me.colorLabel3.Name = "colorLabel3"
        Me.colorLabel3.Size = New System.Drawing.Size(29, 23)
        Me.colorLabel3.TabIndex = 5
        '
        'subtract255CheckBox
        '
        Me.subtract255CheckBox.AutoSize = True
        Me.subtract255CheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.subtract255CheckBox.Location = New System.Drawing.Point(6, 74)
        Me.subtract255CheckBox.Name = "subtract255CheckBox"
        Me.subtract255CheckBox.Size = New System.Drawing.Size(89, 18)
        Me.subtract255CheckBox.TabIndex = 8
        Me.subtract255CheckBox.Text = "Subtract 255"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.subtract255CheckBox)
        Me.GroupBox2.Controls.Add(Me.add255Checkbox)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.colorLabel4)
        Me.GroupBox2.Controls.Add(Me.Button6)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 341)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(243, 101)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Make a Color Black/White"
        '
        'add255Checkbox
        '
        Me.add255Checkbox.AutoSize = True
        Me.add255Checkbox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.add255Checkbox.Location = New System.Drawing.Point(7, 50)
        Me.add255Checkbox.Name = "add255Checkbox"
        Me.add255Checkbox.Size = New System.Drawing.Size(68, 18)
        Me.add255Checkbox.TabIndex = 7
        Me.add255Checkbox.Text = "Add 255"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(140, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colorLabel4
        '
        Me.colorLabel4.BackColor = System.Drawing.Color.Red
        Me.colorLabel4.Location = New System.Drawing.Point(105, 20)
        Me.colorLabel4.Name = "colorLabel4"
        Me.colorLabel4.Size = New System.Drawing.Size(29, 23)
        Me.colorLabel4.TabIndex = 2
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(7, 20)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(91, 23)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "Select Color"
        '
        'blendColorsButton
        '
        Me.blendColorsButton.Location = New System.Drawing.Point(7, 78)
        Me.blendColorsButton.Name = "blendColorsButton"
        Me.blendColorsButton.Size = New System.Drawing.Size(91, 23)
        Me.blendColorsButton.TabIndex = 4
        Me.blendColorsButton.Text = "Blend Colors"
        '
        'colorStringLabelAddSubtract
        '
        Me.colorStringLabelAddSubtract.BackColor = System.Drawing.SystemColors.Control
        Me.colorStringLabelAddSubtract.Location = New System.Drawing.Point(140, 19)
        Me.colorStringLabelAddSubtract.Name = "colorStringLabelAddSubtract"
        Me.colorStringLabelAddSubtract.Size = New System.Drawing.Size(86, 23)
        Me.colorStringLabelAddSubtract.TabIndex = 8
        Me.colorStringLabelAddSubtract.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colorLabelAddSubtract
        '
        Me.colorLabelAddSubtract.BackColor = System.Drawing.Color.Red
        Me.colorLabelAddSubtract.Location = New System.Drawing.Point(105, 19)
        Me.colorLabelAddSubtract.Name = "colorLabelAddSubtract"
        Me.colorLabelAddSubtract.Size = New System.Drawing.Size(29, 23)
        Me.colorLabelAddSubtract.TabIndex = 7
        '
        'lstResults
        '
        Me.lstResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstResults.FormattingEnabled = True
        Me.lstResults.Location = New System.Drawing.Point(268, 55)
        Me.lstResults.Name = "lstResults"
        Me.lstResults.Size = New System.Drawing.Size(152, 394)
        Me.lstResults.TabIndex = 19
        '
        'selectAddSubtractColor
        '
        Me.selectAddSubtractColor.Location = New System.Drawing.Point(7, 19)
        Me.selectAddSubtractColor.Name = "selectAddSubtractColor"
        Me.selectAddSubtractColor.Size = New System.Drawing.Size(91, 23)
        Me.selectAddSubtractColor.TabIndex = 6
        Me.selectAddSubtractColor.Text = "Select Color"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.colorStringLabelAddSubtract)
        Me.GroupBox3.Controls.Add(Me.colorLabelAddSubtract)
        Me.GroupBox3.Controls.Add(Me.selectAddSubtractColor)
        Me.GroupBox3.Controls.Add(Me.TrackBar1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 130)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(243, 93)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Add/Subtract Selected Color"
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(6, 48)
        Me.TrackBar1.Maximum = 255
        Me.TrackBar1.Minimum = -255
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(224, 36)
        Me.TrackBar1.TabIndex = 5
        Me.TrackBar1.TickFrequency = 255
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.colorStringLabel3)
        Me.GroupBox1.Controls.Add(Me.colorStringLabel2)
        Me.GroupBox1.Controls.Add(Me.colorStringLabel1)
        Me.GroupBox1.Controls.Add(Me.colorLabel3)
        Me.GroupBox1.Controls.Add(Me.blendColorsButton)
        Me.GroupBox1.Controls.Add(Me.colorLabel2)
        Me.GroupBox1.Controls.Add(Me.colorLabel1)
        Me.GroupBox1.Controls.Add(Me.selectColorButton2)
        Me.GroupBox1.Controls.Add(Me.selectColorButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 229)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 106)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Blend Two Colors"
        '
        'colorLabel2
        '
        Me.colorLabel2.BackColor = System.Drawing.Color.Blue
        Me.colorLabel2.Location = New System.Drawing.Point(105, 49)
        Me.colorLabel2.Name = "colorLabel2"
        Me.colorLabel2.Size = New System.Drawing.Size(29, 23)
        Me.colorLabel2.TabIndex = 3
        '
        'colorLabel1
        '
        Me.colorLabel1.BackColor = System.Drawing.Color.Red
        Me.colorLabel1.Location = New System.Drawing.Point(105, 20)
        Me.colorLabel1.Name = "colorLabel1"
        Me.colorLabel1.Size = New System.Drawing.Size(29, 23)
        Me.colorLabel1.TabIndex = 2
        '
        'selectColorButton2
        '
        Me.selectColorButton2.Location = New System.Drawing.Point(7, 49)
        Me.selectColorButton2.Name = "selectColorButton2"
        Me.selectColorButton2.Size = New System.Drawing.Size(91, 23)
        Me.selectColorButton2.TabIndex = 1
        Me.selectColorButton2.Text = "Select Color 2"
        '
        'selectColorButton1
        '
        Me.selectColorButton1.Location = New System.Drawing.Point(7, 20)
        Me.selectColorButton1.Name = "selectColorButton1"
        Me.selectColorButton1.Size = New System.Drawing.Size(91, 23)
        Me.selectColorButton1.TabIndex = 0
        Me.selectColorButton1.Text = "Select Color 1"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(268, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(152, 32)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "Test Equality Operators"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 32)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Test Form 1"
        '
        'btnStandard
        '
        Me.btnStandard.Location = New System.Drawing.Point(12, 12)
        Me.btnStandard.Name = "btnStandard"
        Me.btnStandard.Size = New System.Drawing.Size(128, 32)
        Me.btnStandard.TabIndex = 14
        Me.btnStandard.Text = "Standard Color Dialog"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Aqua
        Me.Label1.Location = New System.Drawing.Point(164, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 32)
        Me.Label1.TabIndex = 12
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 92)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(128, 32)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Test Form 2"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 458)
        Me.Controls.Add(Me.lstResults)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnStandard)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Form1"
        Me.Text = "Demonstration"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colorStringLabel3 As System.Windows.Forms.Label
    Friend WithEvents colorStringLabel2 As System.Windows.Forms.Label
    Friend WithEvents colorStringLabel1 As System.Windows.Forms.Label
    Friend WithEvents colorLabel3 As System.Windows.Forms.Label
    Friend WithEvents subtract255CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents add255Checkbox As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents colorLabel4 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents blendColorsButton As System.Windows.Forms.Button
    Friend WithEvents colorStringLabelAddSubtract As System.Windows.Forms.Label
    Friend WithEvents colorLabelAddSubtract As System.Windows.Forms.Label
    Friend WithEvents lstResults As System.Windows.Forms.ListBox
    Friend WithEvents selectAddSubtractColor As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents colorLabel2 As System.Windows.Forms.Label
    Friend WithEvents colorLabel1 As System.Windows.Forms.Label
    Friend WithEvents selectColorButton2 As System.Windows.Forms.Button
    Friend WithEvents selectColorButton1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnStandard As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
