<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRemind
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
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblEmail As System.Windows.Forms.Label
	Public WithEvents lblDateSent As System.Windows.Forms.Label
	Public WithEvents lblSubject As System.Windows.Forms.Label
	Public WithEvents frameFollowUpReminderAlarmDetails As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemind))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.frameFollowUpReminderAlarmDetails = New System.Windows.Forms.GroupBox
Me.cmdCreateFollowUpEmail = New C1.Win.C1Input.C1Button
Me.cmdViewOriginal = New C1.Win.C1Input.C1Button
Me.frameDetails = New System.Windows.Forms.GroupBox
Me.cmdSnooze2Weeks = New C1.Win.C1Input.C1Button
Me.cmdSnooze1Week = New C1.Win.C1Input.C1Button
Me.cmdSnooze2Days = New C1.Win.C1Input.C1Button
Me.cmdSnooze1Day = New C1.Win.C1Input.C1Button
Me.cmdSnooze2Hours = New C1.Win.C1Input.C1Button
Me.cmdSnooze1Hour = New C1.Win.C1Input.C1Button
Me.cmdSnooze30Mins = New C1.Win.C1Input.C1Button
Me.cmdSnooze15Mins = New C1.Win.C1Input.C1Button
Me.cboSnooze = New System.Windows.Forms.ComboBox
Me.cmdDismissAll = New C1.Win.C1Input.C1Button
Me.cmdDismiss = New C1.Win.C1Input.C1Button
Me.cmdSnoozeAll = New C1.Win.C1Input.C1Button
Me.cmdSnooze = New C1.Win.C1Input.C1Button
Me.txtNote = New System.Windows.Forms.TextBox
Me.Label1 = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.Label4 = New System.Windows.Forms.Label
Me.lblEmail = New System.Windows.Forms.Label
Me.lblDateSent = New System.Windows.Forms.Label
Me.lblSubject = New System.Windows.Forms.Label
Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
Me.frameFollowUpReminderAlarmDetails.SuspendLayout()
Me.frameDetails.SuspendLayout()
CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'frameFollowUpReminderAlarmDetails
'
Me.frameFollowUpReminderAlarmDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.cmdCreateFollowUpEmail)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.cmdViewOriginal)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.frameDetails)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.txtNote)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.Label1)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.Label2)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.Label3)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.Label4)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.lblEmail)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.lblDateSent)
Me.frameFollowUpReminderAlarmDetails.Controls.Add(Me.lblSubject)
Me.frameFollowUpReminderAlarmDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.frameFollowUpReminderAlarmDetails.ForeColor = System.Drawing.SystemColors.ControlText
Me.frameFollowUpReminderAlarmDetails.Location = New System.Drawing.Point(8, 8)
Me.frameFollowUpReminderAlarmDetails.Name = "frameFollowUpReminderAlarmDetails"
Me.frameFollowUpReminderAlarmDetails.Padding = New System.Windows.Forms.Padding(0)
Me.frameFollowUpReminderAlarmDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.frameFollowUpReminderAlarmDetails.Size = New System.Drawing.Size(623, 310)
Me.frameFollowUpReminderAlarmDetails.TabIndex = 0
Me.frameFollowUpReminderAlarmDetails.TabStop = False
Me.frameFollowUpReminderAlarmDetails.Text = "Follow Up Reminder Alarm Details"
'
'cmdCreateFollowUpEmail
'
Me.cmdCreateFollowUpEmail.Location = New System.Drawing.Point(246, 186)
Me.cmdCreateFollowUpEmail.Name = "cmdCreateFollowUpEmail"
Me.cmdCreateFollowUpEmail.Size = New System.Drawing.Size(154, 22)
Me.cmdCreateFollowUpEmail.TabIndex = 1
Me.cmdCreateFollowUpEmail.Text = "&Create Follow Up Email"
Me.cmdCreateFollowUpEmail.UseVisualStyleBackColor = True
Me.cmdCreateFollowUpEmail.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdViewOriginal
'
Me.cmdViewOriginal.Location = New System.Drawing.Point(80, 186)
Me.cmdViewOriginal.Name = "cmdViewOriginal"
Me.cmdViewOriginal.Size = New System.Drawing.Size(154, 22)
Me.cmdViewOriginal.TabIndex = 0
Me.cmdViewOriginal.Text = "&View Original..."
Me.cmdViewOriginal.UseVisualStyleBackColor = True
Me.cmdViewOriginal.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'frameDetails
'
Me.frameDetails.Controls.Add(Me.cmdSnooze2Weeks)
Me.frameDetails.Controls.Add(Me.cmdSnooze1Week)
Me.frameDetails.Controls.Add(Me.cmdSnooze2Days)
Me.frameDetails.Controls.Add(Me.cmdSnooze1Day)
Me.frameDetails.Controls.Add(Me.cmdSnooze2Hours)
Me.frameDetails.Controls.Add(Me.cmdSnooze1Hour)
Me.frameDetails.Controls.Add(Me.cmdSnooze30Mins)
Me.frameDetails.Controls.Add(Me.cmdSnooze15Mins)
Me.frameDetails.Controls.Add(Me.cboSnooze)
Me.frameDetails.Controls.Add(Me.cmdDismissAll)
Me.frameDetails.Controls.Add(Me.cmdDismiss)
Me.frameDetails.Controls.Add(Me.cmdSnoozeAll)
Me.frameDetails.Controls.Add(Me.cmdSnooze)
Me.frameDetails.Location = New System.Drawing.Point(16, 220)
Me.frameDetails.Name = "frameDetails"
Me.frameDetails.Size = New System.Drawing.Size(586, 82)
Me.frameDetails.TabIndex = 13
Me.frameDetails.TabStop = False
Me.frameDetails.Text = "Follow Up Reminder Alarm Details"
'
'cmdSnooze2Weeks
'
Me.cmdSnooze2Weeks.Location = New System.Drawing.Point(130, 46)
Me.cmdSnooze2Weeks.Name = "cmdSnooze2Weeks"
Me.cmdSnooze2Weeks.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze2Weeks.TabIndex = 8
Me.cmdSnooze2Weeks.Text = "2 w"
Me.cmdSnooze2Weeks.UseVisualStyleBackColor = True
Me.cmdSnooze2Weeks.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze1Week
'
Me.cmdSnooze1Week.Location = New System.Drawing.Point(90, 46)
Me.cmdSnooze1Week.Name = "cmdSnooze1Week"
Me.cmdSnooze1Week.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze1Week.TabIndex = 7
Me.cmdSnooze1Week.Text = "1 w"
Me.cmdSnooze1Week.UseVisualStyleBackColor = True
Me.cmdSnooze1Week.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze2Days
'
Me.cmdSnooze2Days.Location = New System.Drawing.Point(50, 46)
Me.cmdSnooze2Days.Name = "cmdSnooze2Days"
Me.cmdSnooze2Days.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze2Days.TabIndex = 6
Me.cmdSnooze2Days.Text = "2 d"
Me.cmdSnooze2Days.UseVisualStyleBackColor = True
Me.cmdSnooze2Days.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze1Day
'
Me.cmdSnooze1Day.Location = New System.Drawing.Point(10, 46)
Me.cmdSnooze1Day.Name = "cmdSnooze1Day"
Me.cmdSnooze1Day.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze1Day.TabIndex = 5
Me.cmdSnooze1Day.Text = "1 d"
Me.cmdSnooze1Day.UseVisualStyleBackColor = True
Me.cmdSnooze1Day.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze2Hours
'
Me.cmdSnooze2Hours.Location = New System.Drawing.Point(130, 20)
Me.cmdSnooze2Hours.Name = "cmdSnooze2Hours"
Me.cmdSnooze2Hours.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze2Hours.TabIndex = 4
Me.cmdSnooze2Hours.Text = "2 h"
Me.cmdSnooze2Hours.UseVisualStyleBackColor = True
Me.cmdSnooze2Hours.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze1Hour
'
Me.cmdSnooze1Hour.Location = New System.Drawing.Point(90, 20)
Me.cmdSnooze1Hour.Name = "cmdSnooze1Hour"
Me.cmdSnooze1Hour.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze1Hour.TabIndex = 3
Me.cmdSnooze1Hour.Text = "1 h"
Me.cmdSnooze1Hour.UseVisualStyleBackColor = True
Me.cmdSnooze1Hour.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze30Mins
'
Me.cmdSnooze30Mins.Location = New System.Drawing.Point(50, 20)
Me.cmdSnooze30Mins.Name = "cmdSnooze30Mins"
Me.cmdSnooze30Mins.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze30Mins.TabIndex = 2
Me.cmdSnooze30Mins.Text = "30m"
Me.cmdSnooze30Mins.UseVisualStyleBackColor = True
Me.cmdSnooze30Mins.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze15Mins
'
Me.cmdSnooze15Mins.Location = New System.Drawing.Point(10, 20)
Me.cmdSnooze15Mins.Name = "cmdSnooze15Mins"
Me.cmdSnooze15Mins.Size = New System.Drawing.Size(36, 20)
Me.cmdSnooze15Mins.TabIndex = 1
Me.cmdSnooze15Mins.Text = "15m"
Me.cmdSnooze15Mins.UseVisualStyleBackColor = True
Me.cmdSnooze15Mins.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cboSnooze
'
Me.cboSnooze.FormattingEnabled = True
Me.cboSnooze.Location = New System.Drawing.Point(306, 20)
Me.cboSnooze.Name = "cboSnooze"
Me.cboSnooze.Size = New System.Drawing.Size(116, 21)
Me.cboSnooze.TabIndex = 10
'
'cmdDismissAll
'
Me.cmdDismissAll.Location = New System.Drawing.Point(431, 44)
Me.cmdDismissAll.Name = "cmdDismissAll"
Me.cmdDismissAll.Size = New System.Drawing.Size(146, 22)
Me.cmdDismissAll.TabIndex = 12
Me.cmdDismissAll.Text = "Dismiss All &Overdue"
Me.cmdDismissAll.UseVisualStyleBackColor = True
Me.cmdDismissAll.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdDismiss
'
Me.cmdDismiss.Location = New System.Drawing.Point(431, 18)
Me.cmdDismiss.Name = "cmdDismiss"
Me.cmdDismiss.Size = New System.Drawing.Size(146, 22)
Me.cmdDismiss.TabIndex = 11
Me.cmdDismiss.Text = "&Dismiss"
Me.cmdDismiss.UseVisualStyleBackColor = True
Me.cmdDismiss.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnoozeAll
'
Me.cmdSnoozeAll.Location = New System.Drawing.Point(178, 46)
Me.cmdSnoozeAll.Name = "cmdSnoozeAll"
Me.cmdSnoozeAll.Size = New System.Drawing.Size(120, 22)
Me.cmdSnoozeAll.TabIndex = 9
Me.cmdSnoozeAll.Text = "Snooze &All"
Me.cmdSnoozeAll.UseVisualStyleBackColor = True
Me.cmdSnoozeAll.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'cmdSnooze
'
Me.cmdSnooze.Location = New System.Drawing.Point(178, 20)
Me.cmdSnooze.Name = "cmdSnooze"
Me.cmdSnooze.Size = New System.Drawing.Size(120, 22)
Me.cmdSnooze.TabIndex = 0
Me.cmdSnooze.Text = "&Snooze"
Me.cmdSnooze.UseVisualStyleBackColor = True
Me.cmdSnooze.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
'
'txtNote
'
Me.txtNote.AcceptsReturn = True
Me.txtNote.BackColor = System.Drawing.SystemColors.Window
Me.txtNote.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNote.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtNote.Location = New System.Drawing.Point(79, 104)
Me.txtNote.MaxLength = 0
Me.txtNote.Multiline = True
Me.txtNote.Name = "txtNote"
Me.txtNote.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
Me.txtNote.Size = New System.Drawing.Size(523, 76)
Me.txtNote.TabIndex = 2
Me.txtNote.Text = "Text1 "
'
'Label1
'
Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(16, 31)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(52, 17)
Me.Label1.TabIndex = 8
Me.Label1.Text = "E-mail:"
Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label2
'
Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(3, 54)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(65, 17)
Me.Label2.TabIndex = 7
Me.Label2.Text = "Date:"
Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label3
'
Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(6, 79)
Me.Label3.Name = "Label3"
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.Size = New System.Drawing.Size(62, 17)
Me.Label3.TabIndex = 6
Me.Label3.Text = "Subject:"
Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label4
'
Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Location = New System.Drawing.Point(25, 103)
Me.Label4.Name = "Label4"
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.Size = New System.Drawing.Size(43, 17)
Me.Label4.TabIndex = 5
Me.Label4.Text = "Note:"
Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblEmail
'
Me.lblEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.lblEmail.Cursor = System.Windows.Forms.Cursors.Default
Me.lblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblEmail.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblEmail.Location = New System.Drawing.Point(79, 31)
Me.lblEmail.Name = "lblEmail"
Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblEmail.Size = New System.Drawing.Size(523, 17)
Me.lblEmail.TabIndex = 4
'
'lblDateSent
'
Me.lblDateSent.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.lblDateSent.Cursor = System.Windows.Forms.Cursors.Default
Me.lblDateSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDateSent.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDateSent.Location = New System.Drawing.Point(79, 55)
Me.lblDateSent.Name = "lblDateSent"
Me.lblDateSent.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblDateSent.Size = New System.Drawing.Size(523, 17)
Me.lblDateSent.TabIndex = 3
'
'lblSubject
'
Me.lblSubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.lblSubject.Cursor = System.Windows.Forms.Cursors.Default
Me.lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblSubject.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblSubject.Location = New System.Drawing.Point(79, 79)
Me.lblSubject.Name = "lblSubject"
Me.lblSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblSubject.Size = New System.Drawing.Size(523, 17)
Me.lblSubject.TabIndex = 2
'
'C1SizerLight1
'
Me.C1SizerLight1.Enabled = False
Me.AcceptButton = Me.cmdSnooze
Me.C1SizerLight1.SetAutoResize(Me, False)
Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
Me.AutoSize = True
Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
Me.ClientSize = New System.Drawing.Size(641, 327)
Me.Controls.Add(Me.frameFollowUpReminderAlarmDetails)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(118, 164)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmRemind"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Follow Up Reminder Alarm"
Me.frameFollowUpReminderAlarmDetails.ResumeLayout(False)
Me.frameFollowUpReminderAlarmDetails.PerformLayout()
Me.frameDetails.ResumeLayout(False)
CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
	Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
	Friend WithEvents frameDetails As System.Windows.Forms.GroupBox
	Friend WithEvents cboSnooze As System.Windows.Forms.ComboBox
	Friend WithEvents cmdDismissAll As C1.Win.C1Input.C1Button
	Friend WithEvents cmdDismiss As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnoozeAll As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze As C1.Win.C1Input.C1Button
	Friend WithEvents cmdViewOriginal As C1.Win.C1Input.C1Button
	Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
	Friend WithEvents cmdSnooze2Weeks As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze1Week As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze2Days As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze1Day As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze2Hours As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze1Hour As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze30Mins As C1.Win.C1Input.C1Button
	Friend WithEvents cmdSnooze15Mins As C1.Win.C1Input.C1Button
	Friend WithEvents cmdCreateFollowUpEmail As C1.Win.C1Input.C1Button
#End Region 
End Class
