<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayEx
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtNote As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents lblNext As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplayEx))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.lblSubject = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.PictureBoxBlack = New System.Windows.Forms.PictureBox
		Me.PictureBoxRed = New System.Windows.Forms.PictureBox
		Me.PictureBoxOrangeRed = New System.Windows.Forms.PictureBox
		Me.PictureBoxPurple = New System.Windows.Forms.PictureBox
		Me.PictureBoxBlue = New System.Windows.Forms.PictureBox
		Me.PictureBoxTeal = New System.Windows.Forms.PictureBox
		Me.PictureBoxForestGreen = New System.Windows.Forms.PictureBox
		Me.PictureBoxGold = New System.Windows.Forms.PictureBox
		Me.TimePicker = New System.Windows.Forms.DateTimePicker
		Me.DatePicker = New System.Windows.Forms.DateTimePicker
		Me.cmdChangeColors = New C1.Win.C1Input.C1Button
		Me.txtNote = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.lblNext = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
		Me.cmdOk = New C1.Win.C1Input.C1Button
		Me.cmdCancel = New C1.Win.C1Input.C1Button
		Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
		Me.Frame1.SuspendLayout()
		CType(Me.PictureBoxBlack, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxRed, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxOrangeRed, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxPurple, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxBlue, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxTeal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxForestGreen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBoxGold, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Frame1.Controls.Add(Me.lblSubject)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.PictureBoxBlack)
		Me.Frame1.Controls.Add(Me.PictureBoxRed)
		Me.Frame1.Controls.Add(Me.PictureBoxOrangeRed)
		Me.Frame1.Controls.Add(Me.PictureBoxPurple)
		Me.Frame1.Controls.Add(Me.PictureBoxBlue)
		Me.Frame1.Controls.Add(Me.PictureBoxTeal)
		Me.Frame1.Controls.Add(Me.PictureBoxForestGreen)
		Me.Frame1.Controls.Add(Me.PictureBoxGold)
		Me.Frame1.Controls.Add(Me.TimePicker)
		Me.Frame1.Controls.Add(Me.DatePicker)
		Me.Frame1.Controls.Add(Me.cmdChangeColors)
		Me.Frame1.Controls.Add(Me.txtNote)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(7, 7)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(2)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(436, 225)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Follow Up Reminder Details"
		Me.lblSubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.lblSubject.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSubject.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSubject.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSubject.Location = New System.Drawing.Point(62, 19)
		Me.lblSubject.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblSubject.Name = "lblSubject"
		Me.lblSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSubject.Size = New System.Drawing.Size(316, 13)
		Me.lblSubject.TabIndex = 21
		Me.lblSubject.Text = "Email Subject"
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(4, 19)
		Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(46, 14)
		Me.Label4.TabIndex = 20
		Me.Label4.Text = "Subject:"
		Me.PictureBoxBlack.BackColor = System.Drawing.Color.Black
		Me.PictureBoxBlack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxBlack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxBlack.Location = New System.Drawing.Point(282, 200)
		Me.PictureBoxBlack.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxBlack.Name = "PictureBoxBlack"
		Me.PictureBoxBlack.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxBlack.TabIndex = 19
		Me.PictureBoxBlack.TabStop = False
		Me.PictureBoxRed.BackColor = System.Drawing.Color.Red
		Me.PictureBoxRed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxRed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxRed.Location = New System.Drawing.Point(162, 200)
		Me.PictureBoxRed.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxRed.Name = "PictureBoxRed"
		Me.PictureBoxRed.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxRed.TabIndex = 18
		Me.PictureBoxRed.TabStop = False
		Me.PictureBoxOrangeRed.BackColor = System.Drawing.Color.OrangeRed
		Me.PictureBoxOrangeRed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxOrangeRed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxOrangeRed.Location = New System.Drawing.Point(179, 200)
		Me.PictureBoxOrangeRed.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxOrangeRed.Name = "PictureBoxOrangeRed"
		Me.PictureBoxOrangeRed.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxOrangeRed.TabIndex = 17
		Me.PictureBoxOrangeRed.TabStop = False
		Me.PictureBoxPurple.BackColor = System.Drawing.Color.Purple
		Me.PictureBoxPurple.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxPurple.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxPurple.Location = New System.Drawing.Point(265, 200)
		Me.PictureBoxPurple.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxPurple.Name = "PictureBoxPurple"
		Me.PictureBoxPurple.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxPurple.TabIndex = 16
		Me.PictureBoxPurple.TabStop = False
		Me.PictureBoxBlue.BackColor = System.Drawing.Color.Blue
		Me.PictureBoxBlue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxBlue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxBlue.Location = New System.Drawing.Point(248, 200)
		Me.PictureBoxBlue.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxBlue.Name = "PictureBoxBlue"
		Me.PictureBoxBlue.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxBlue.TabIndex = 15
		Me.PictureBoxBlue.TabStop = False
		Me.PictureBoxTeal.BackColor = System.Drawing.Color.Teal
		Me.PictureBoxTeal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxTeal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxTeal.Location = New System.Drawing.Point(230, 200)
		Me.PictureBoxTeal.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxTeal.Name = "PictureBoxTeal"
		Me.PictureBoxTeal.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxTeal.TabIndex = 14
		Me.PictureBoxTeal.TabStop = False
		Me.PictureBoxForestGreen.BackColor = System.Drawing.Color.ForestGreen
		Me.PictureBoxForestGreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxForestGreen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxForestGreen.Location = New System.Drawing.Point(213, 200)
		Me.PictureBoxForestGreen.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxForestGreen.Name = "PictureBoxForestGreen"
		Me.PictureBoxForestGreen.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxForestGreen.TabIndex = 13
		Me.PictureBoxForestGreen.TabStop = False
		Me.PictureBoxGold.BackColor = System.Drawing.Color.Gold
		Me.PictureBoxGold.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBoxGold.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBoxGold.Location = New System.Drawing.Point(196, 200)
		Me.PictureBoxGold.Margin = New System.Windows.Forms.Padding(2)
		Me.PictureBoxGold.Name = "PictureBoxGold"
		Me.PictureBoxGold.Size = New System.Drawing.Size(15, 16)
		Me.PictureBoxGold.TabIndex = 12
		Me.PictureBoxGold.TabStop = False
		Me.TimePicker.CustomFormat = "hh:mm tt"
		Me.TimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.TimePicker.Location = New System.Drawing.Point(233, 35)
		Me.TimePicker.Margin = New System.Windows.Forms.Padding(2)
		Me.TimePicker.Name = "TimePicker"
		Me.TimePicker.ShowUpDown = True
		Me.TimePicker.Size = New System.Drawing.Size(77, 20)
		Me.TimePicker.TabIndex = 2
		Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DatePicker.Location = New System.Drawing.Point(149, 35)
		Me.DatePicker.Margin = New System.Windows.Forms.Padding(2)
		Me.DatePicker.Name = "DatePicker"
		Me.DatePicker.Size = New System.Drawing.Size(80, 20)
		Me.DatePicker.TabIndex = 1
		Me.cmdChangeColors.Location = New System.Drawing.Point(304, 198)
		Me.cmdChangeColors.Margin = New System.Windows.Forms.Padding(2)
		Me.cmdChangeColors.Name = "cmdChangeColors"
		Me.cmdChangeColors.Size = New System.Drawing.Size(121, 22)
		Me.cmdChangeColors.TabIndex = 3
		Me.cmdChangeColors.Text = "Custom Colors..."
		Me.cmdChangeColors.UseVisualStyleBackColor = True
		Me.cmdChangeColors.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		Me.txtNote.AcceptsReturn = True
		Me.txtNote.BackColor = System.Drawing.SystemColors.Window
		Me.txtNote.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNote.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNote.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNote.Location = New System.Drawing.Point(4, 73)
		Me.txtNote.Margin = New System.Windows.Forms.Padding(2)
		Me.txtNote.MaxLength = 0
		Me.txtNote.Multiline = True
		Me.txtNote.Name = "txtNote"
		Me.txtNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtNote.Size = New System.Drawing.Size(423, 116)
		Me.txtNote.TabIndex = 0
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(5, 55)
		Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(61, 14)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Add Notes:"
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(4, 37)
		Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(131, 14)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Follow Up Reminder Date:"
		Me.lblNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.lblNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNext.Location = New System.Drawing.Point(144, 216)
		Me.lblNext.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblNext.Name = "lblNext"
		Me.lblNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNext.Size = New System.Drawing.Size(94, 13)
		Me.lblNext.TabIndex = 2
		Me.lblNext.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblNext.Visible = False
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(53, 246)
		Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(170, 14)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Note: Next reminder will occur on:"
		Me.Label1.Visible = False
		Me.cmdOk.AutoSize = True
		Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOk.Location = New System.Drawing.Point(291, 244)
		Me.cmdOk.Margin = New System.Windows.Forms.Padding(2)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.Size = New System.Drawing.Size(70, 23)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "&Send"
		Me.cmdOk.UseVisualStyleBackColor = True
		Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		Me.cmdCancel.AutoSize = True
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(368, 244)
		Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(70, 23)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdCancel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		Me.C1SizerLight1.Enabled = False
		Me.AcceptButton = Me.cmdOk
		Me.C1SizerLight1.SetAutoResize(Me, False)
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(453, 275)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.lblNext)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(177, 165)
		Me.Margin = New System.Windows.Forms.Padding(2)
		Me.Name = "frmDisplayEx"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Follow Up Reminder Details"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.PictureBoxBlack, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxRed, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxOrangeRed, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxPurple, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxBlue, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxTeal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxForestGreen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBoxGold, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
    Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChangeColors As C1.Win.C1Input.C1Button
	Friend WithEvents TimePicker As System.Windows.Forms.DateTimePicker
	Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBoxBlue As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTeal As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxForestGreen As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGold As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxBlack As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRed As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxOrangeRed As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxPurple As System.Windows.Forms.PictureBox
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Public WithEvents lblSubject As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
#End Region
End Class
