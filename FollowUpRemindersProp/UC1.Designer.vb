<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            Me.UserControl_Terminate()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtDays As System.Windows.Forms.TextBox
    Friend WithEvents optUseTime As System.Windows.Forms.RadioButton
    Friend WithEvents optUseNow As System.Windows.Forms.RadioButton
    Friend WithEvents txtTimeOfDay As System.Windows.Forms.TextBox
    Friend WithEvents lblReminderOccursInUnits As System.Windows.Forms.Label
    Friend WithEvents lblReminderOccursIn As System.Windows.Forms.Label
    Friend WithEvents Picture1 As System.Windows.Forms.Panel
    Friend WithEvents frameTimeOfDayForReminder As System.Windows.Forms.GroupBox
    Friend WithEvents chkDisplayIndividualReminders As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreCCRecipients As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisplayNextDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemove As System.Windows.Forms.CheckBox
    Friend WithEvents frameSettings As System.Windows.Forms.GroupBox
    Public WithEvents chkOverrideSendButton As System.Windows.Forms.CheckBox
    Public WithEvents chkAddOutlookFollowUpFlag As System.Windows.Forms.CheckBox
    Public WithEvents chkCreateOutlookTask As System.Windows.Forms.CheckBox
    Public WithEvents chkCreateOutlookAppointment As System.Windows.Forms.CheckBox
    Public WithEvents chkPlaySound As System.Windows.Forms.CheckBox
    Friend WithEvents txtWavFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdFind As C1.Win.C1Input.C1Button
    Friend WithEvents cmdPlay As C1.Win.C1Input.C1Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frameTimeOfDayForReminder = New System.Windows.Forms.GroupBox
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.txtDays = New System.Windows.Forms.TextBox
        Me.optUseTime = New System.Windows.Forms.RadioButton
        Me.optUseNow = New System.Windows.Forms.RadioButton
        Me.txtTimeOfDay = New System.Windows.Forms.TextBox
        Me.lblReminderOccursInUnits = New System.Windows.Forms.Label
        Me.lblReminderOccursIn = New System.Windows.Forms.Label
        Me.frameSettings = New System.Windows.Forms.GroupBox
        Me.cmdPlay = New C1.Win.C1Input.C1Button
        Me.cmdFind = New C1.Win.C1Input.C1Button
        Me.txtWavFile = New System.Windows.Forms.TextBox
        Me.chkPlaySound = New System.Windows.Forms.CheckBox
        Me.chkCreateOutlookTask = New System.Windows.Forms.CheckBox
        Me.chkCreateOutlookAppointment = New System.Windows.Forms.CheckBox
        Me.chkAddOutlookFollowUpFlag = New System.Windows.Forms.CheckBox
        Me.chkOverrideSendButton = New System.Windows.Forms.CheckBox
        Me.chkDisplayIndividualReminders = New System.Windows.Forms.CheckBox
        Me.chkIgnoreCCRecipients = New System.Windows.Forms.CheckBox
        Me.chkDisplayNextDate = New System.Windows.Forms.CheckBox
        Me.chkRemove = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.frameTimeOfDayForReminder.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.frameSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameTimeOfDayForReminder
        '
        Me.frameTimeOfDayForReminder.AutoSize = True
        Me.frameTimeOfDayForReminder.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frameTimeOfDayForReminder.Controls.Add(Me.Picture1)
        Me.frameTimeOfDayForReminder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTimeOfDayForReminder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameTimeOfDayForReminder.Location = New System.Drawing.Point(5, 273)
        Me.frameTimeOfDayForReminder.Name = "frameTimeOfDayForReminder"
        Me.frameTimeOfDayForReminder.Padding = New System.Windows.Forms.Padding(0)
        Me.frameTimeOfDayForReminder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameTimeOfDayForReminder.Size = New System.Drawing.Size(462, 102)
        Me.frameTimeOfDayForReminder.TabIndex = 3
        Me.frameTimeOfDayForReminder.TabStop = False
        Me.frameTimeOfDayForReminder.Text = "Default Reminder Occurrences"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Picture1.Controls.Add(Me.txtDays)
        Me.Picture1.Controls.Add(Me.optUseTime)
        Me.Picture1.Controls.Add(Me.optUseNow)
        Me.Picture1.Controls.Add(Me.txtTimeOfDay)
        Me.Picture1.Controls.Add(Me.lblReminderOccursInUnits)
        Me.Picture1.Controls.Add(Me.lblReminderOccursIn)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Location = New System.Drawing.Point(4, 14)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(435, 72)
        Me.Picture1.TabIndex = 4
        Me.Picture1.TabStop = True
        '
        'txtDays
        '
        Me.txtDays.AcceptsReturn = True
        Me.txtDays.BackColor = System.Drawing.SystemColors.Window
        Me.txtDays.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDays.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDays.Location = New System.Drawing.Point(209, 5)
        Me.txtDays.MaxLength = 0
        Me.txtDays.Name = "txtDays"
        Me.txtDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDays.Size = New System.Drawing.Size(34, 20)
        Me.txtDays.TabIndex = 0
        Me.txtDays.Text = "7"
        '
        'optUseTime
        '
        Me.optUseTime.AutoSize = True
        Me.optUseTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.optUseTime.Checked = True
        Me.optUseTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUseTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUseTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUseTime.Location = New System.Drawing.Point(6, 48)
        Me.optUseTime.Name = "optUseTime"
        Me.optUseTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUseTime.Size = New System.Drawing.Size(221, 17)
        Me.optUseTime.TabIndex = 2
        Me.optUseTime.TabStop = True
        Me.optUseTime.Text = "Reminders all occur at this time each day:"
        Me.optUseTime.UseVisualStyleBackColor = False
        '
        'optUseNow
        '
        Me.optUseNow.AutoSize = True
        Me.optUseNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.optUseNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUseNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUseNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUseNow.Location = New System.Drawing.Point(6, 28)
        Me.optUseNow.Name = "optUseNow"
        Me.optUseNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUseNow.Size = New System.Drawing.Size(219, 17)
        Me.optUseNow.TabIndex = 1
        Me.optUseNow.TabStop = True
        Me.optUseNow.Text = "Reminder occurs at time of message sent"
        Me.optUseNow.UseVisualStyleBackColor = False
        '
        'txtTimeOfDay
        '
        Me.txtTimeOfDay.AcceptsReturn = True
        Me.txtTimeOfDay.BackColor = System.Drawing.SystemColors.Window
        Me.txtTimeOfDay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeOfDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeOfDay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeOfDay.Location = New System.Drawing.Point(297, 47)
        Me.txtTimeOfDay.MaxLength = 0
        Me.txtTimeOfDay.Name = "txtTimeOfDay"
        Me.txtTimeOfDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeOfDay.Size = New System.Drawing.Size(57, 20)
        Me.txtTimeOfDay.TabIndex = 3
        Me.txtTimeOfDay.Text = "8:00 AM"
        '
        'lblReminderOccursInUnits
        '
        Me.lblReminderOccursInUnits.AutoSize = True
        Me.lblReminderOccursInUnits.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblReminderOccursInUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReminderOccursInUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReminderOccursInUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReminderOccursInUnits.Location = New System.Drawing.Point(248, 7)
        Me.lblReminderOccursInUnits.Name = "lblReminderOccursInUnits"
        Me.lblReminderOccursInUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReminderOccursInUnits.Size = New System.Drawing.Size(35, 13)
        Me.lblReminderOccursInUnits.TabIndex = 10
        Me.lblReminderOccursInUnits.Text = "day(s)"
        '
        'lblReminderOccursIn
        '
        Me.lblReminderOccursIn.AutoSize = True
        Me.lblReminderOccursIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblReminderOccursIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReminderOccursIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReminderOccursIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReminderOccursIn.Location = New System.Drawing.Point(9, 8)
        Me.lblReminderOccursIn.Name = "lblReminderOccursIn"
        Me.lblReminderOccursIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReminderOccursIn.Size = New System.Drawing.Size(146, 13)
        Me.lblReminderOccursIn.TabIndex = 9
        Me.lblReminderOccursIn.Text = "By default, reminder occurs in"
        '
        'frameSettings
        '
        Me.frameSettings.AutoSize = True
        Me.frameSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frameSettings.Controls.Add(Me.cmdPlay)
        Me.frameSettings.Controls.Add(Me.cmdFind)
        Me.frameSettings.Controls.Add(Me.txtWavFile)
        Me.frameSettings.Controls.Add(Me.chkPlaySound)
        Me.frameSettings.Controls.Add(Me.chkCreateOutlookTask)
        Me.frameSettings.Controls.Add(Me.chkCreateOutlookAppointment)
        Me.frameSettings.Controls.Add(Me.chkAddOutlookFollowUpFlag)
        Me.frameSettings.Controls.Add(Me.chkOverrideSendButton)
        Me.frameSettings.Controls.Add(Me.chkDisplayIndividualReminders)
        Me.frameSettings.Controls.Add(Me.chkIgnoreCCRecipients)
        Me.frameSettings.Controls.Add(Me.chkDisplayNextDate)
        Me.frameSettings.Controls.Add(Me.chkRemove)
        Me.frameSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameSettings.Location = New System.Drawing.Point(5, 8)
        Me.frameSettings.Name = "frameSettings"
        Me.frameSettings.Padding = New System.Windows.Forms.Padding(0)
        Me.frameSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameSettings.Size = New System.Drawing.Size(543, 269)
        Me.frameSettings.TabIndex = 0
        Me.frameSettings.TabStop = False
        Me.frameSettings.Text = "General Settings"
        '
        'cmdPlay
        '
        Me.cmdPlay.Image = Global.FollowUpRemindersProp.Resources.Play1
        Me.cmdPlay.Location = New System.Drawing.Point(432, 226)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(20, 22)
        Me.cmdPlay.TabIndex = 14
        Me.cmdPlay.UseVisualStyleBackColor = True
        Me.cmdPlay.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(360, 226)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(68, 22)
        Me.cmdFind.TabIndex = 13
        Me.cmdFind.Text = "&Find..."
        Me.cmdFind.UseVisualStyleBackColor = True
        Me.cmdFind.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'txtWavFile
        '
        Me.txtWavFile.AcceptsReturn = True
        Me.txtWavFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtWavFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWavFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWavFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWavFile.Location = New System.Drawing.Point(268, 227)
        Me.txtWavFile.MaxLength = 0
        Me.txtWavFile.Name = "txtWavFile"
        Me.txtWavFile.ReadOnly = True
        Me.txtWavFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWavFile.Size = New System.Drawing.Size(88, 20)
        Me.txtWavFile.TabIndex = 9
        Me.txtWavFile.Text = "Notify.wav"
        '
        'chkPlaySound
        '
        Me.chkPlaySound.AutoSize = True
        Me.chkPlaySound.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkPlaySound.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPlaySound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlaySound.ForeColor = System.Drawing.Color.Black
        Me.chkPlaySound.Location = New System.Drawing.Point(8, 229)
        Me.chkPlaySound.Name = "chkPlaySound"
        Me.chkPlaySound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPlaySound.Size = New System.Drawing.Size(199, 17)
        Me.chkPlaySound.TabIndex = 8
        Me.chkPlaySound.Text = "Play a sound when a reminder is due"
        Me.chkPlaySound.UseVisualStyleBackColor = False
        '
        'chkCreateOutlookTask
        '
        Me.chkCreateOutlookTask.AutoSize = True
        Me.chkCreateOutlookTask.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkCreateOutlookTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreateOutlookTask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateOutlookTask.ForeColor = System.Drawing.Color.Black
        Me.chkCreateOutlookTask.Location = New System.Drawing.Point(8, 203)
        Me.chkCreateOutlookTask.Name = "chkCreateOutlookTask"
        Me.chkCreateOutlookTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCreateOutlookTask.Size = New System.Drawing.Size(158, 17)
        Me.chkCreateOutlookTask.TabIndex = 7
        Me.chkCreateOutlookTask.Text = "Add an Outlook task as well"
        Me.chkCreateOutlookTask.UseVisualStyleBackColor = False
        '
        'chkCreateOutlookAppointment
        '
        Me.chkCreateOutlookAppointment.AutoSize = True
        Me.chkCreateOutlookAppointment.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkCreateOutlookAppointment.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreateOutlookAppointment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateOutlookAppointment.ForeColor = System.Drawing.Color.Black
        Me.chkCreateOutlookAppointment.Location = New System.Drawing.Point(8, 177)
        Me.chkCreateOutlookAppointment.Name = "chkCreateOutlookAppointment"
        Me.chkCreateOutlookAppointment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCreateOutlookAppointment.Size = New System.Drawing.Size(196, 17)
        Me.chkCreateOutlookAppointment.TabIndex = 6
        Me.chkCreateOutlookAppointment.Text = "Add an Outlook appointment as well"
        Me.chkCreateOutlookAppointment.UseVisualStyleBackColor = False
        '
        'chkAddOutlookFollowUpFlag
        '
        Me.chkAddOutlookFollowUpFlag.AutoSize = True
        Me.chkAddOutlookFollowUpFlag.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkAddOutlookFollowUpFlag.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddOutlookFollowUpFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddOutlookFollowUpFlag.ForeColor = System.Drawing.Color.Black
        Me.chkAddOutlookFollowUpFlag.Location = New System.Drawing.Point(8, 151)
        Me.chkAddOutlookFollowUpFlag.Name = "chkAddOutlookFollowUpFlag"
        Me.chkAddOutlookFollowUpFlag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddOutlookFollowUpFlag.Size = New System.Drawing.Size(288, 17)
        Me.chkAddOutlookFollowUpFlag.TabIndex = 5
        Me.chkAddOutlookFollowUpFlag.Text = "Add an Outlook follow up flag to outgoing emails as well"
        Me.chkAddOutlookFollowUpFlag.UseVisualStyleBackColor = False
        '
        'chkOverrideSendButton
        '
        Me.chkOverrideSendButton.AutoSize = True
        Me.chkOverrideSendButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkOverrideSendButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOverrideSendButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverrideSendButton.ForeColor = System.Drawing.Color.Black
        Me.chkOverrideSendButton.Location = New System.Drawing.Point(8, 125)
        Me.chkOverrideSendButton.Name = "chkOverrideSendButton"
        Me.chkOverrideSendButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOverrideSendButton.Size = New System.Drawing.Size(404, 17)
        Me.chkOverrideSendButton.TabIndex = 4
        Me.chkOverrideSendButton.Text = "Override the default Send button with the Send With Follow Up Reminder button"
        Me.chkOverrideSendButton.UseVisualStyleBackColor = False
        '
        'chkDisplayIndividualReminders
        '
        Me.chkDisplayIndividualReminders.AutoSize = True
        Me.chkDisplayIndividualReminders.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkDisplayIndividualReminders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayIndividualReminders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayIndividualReminders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayIndividualReminders.Location = New System.Drawing.Point(8, 99)
        Me.chkDisplayIndividualReminders.Name = "chkDisplayIndividualReminders"
        Me.chkDisplayIndividualReminders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayIndividualReminders.Size = New System.Drawing.Size(313, 17)
        Me.chkDisplayIndividualReminders.TabIndex = 3
        Me.chkDisplayIndividualReminders.Text = "Display individual reminder windows instead of grouping them"
        Me.chkDisplayIndividualReminders.UseVisualStyleBackColor = False
        '
        'chkIgnoreCCRecipients
        '
        Me.chkIgnoreCCRecipients.AutoSize = True
        Me.chkIgnoreCCRecipients.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkIgnoreCCRecipients.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreCCRecipients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreCCRecipients.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreCCRecipients.Location = New System.Drawing.Point(8, 73)
        Me.chkIgnoreCCRecipients.Name = "chkIgnoreCCRecipients"
        Me.chkIgnoreCCRecipients.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreCCRecipients.Size = New System.Drawing.Size(124, 17)
        Me.chkIgnoreCCRecipients.TabIndex = 2
        Me.chkIgnoreCCRecipients.Text = "Ignore CC addresses"
        Me.chkIgnoreCCRecipients.UseVisualStyleBackColor = False
        '
        'chkDisplayNextDate
        '
        Me.chkDisplayNextDate.AutoSize = True
        Me.chkDisplayNextDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkDisplayNextDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayNextDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayNextDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayNextDate.Location = New System.Drawing.Point(8, 47)
        Me.chkDisplayNextDate.Name = "chkDisplayNextDate"
        Me.chkDisplayNextDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayNextDate.Size = New System.Drawing.Size(182, 17)
        Me.chkDisplayNextDate.TabIndex = 1
        Me.chkDisplayNextDate.Text = "Prompt for the next reminder date"
        Me.chkDisplayNextDate.UseVisualStyleBackColor = False
        '
        'chkRemove
        '
        Me.chkRemove.AutoSize = True
        Me.chkRemove.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemove.Location = New System.Drawing.Point(8, 21)
        Me.chkRemove.Name = "chkRemove"
        Me.chkRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRemove.Size = New System.Drawing.Size(272, 17)
        Me.chkRemove.TabIndex = 0
        Me.chkRemove.Text = "Automatically remove reminders if response received"
        Me.chkRemove.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'UC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.frameTimeOfDayForReminder)
        Me.Controls.Add(Me.frameSettings)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UC1"
        Me.Size = New System.Drawing.Size(480, 375)
        Me.frameTimeOfDayForReminder.ResumeLayout(False)
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frameSettings.ResumeLayout(False)
        Me.frameSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
