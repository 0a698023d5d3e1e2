<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemindMultipleEx
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents grdReminders As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents frameInstructions As System.Windows.Forms.GroupBox
    Friend WithEvents C1SuperLabel3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SuperLabel1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frameDetails As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSnooze As C1.Win.C1Input.C1Button
    Friend WithEvents cmdDismissAll As C1.Win.C1Input.C1Button
    Friend WithEvents cmdDismiss As C1.Win.C1Input.C1Button
    Friend WithEvents cmdSnoozeAll As C1.Win.C1Input.C1Button
    Friend WithEvents cmdOK As C1.Win.C1Input.C1Button
    Friend WithEvents cboSnooze As System.Windows.Forms.ComboBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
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
    Friend WithEvents cmdViewOriginal As C1.Win.C1Input.C1Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemindMultipleEx))
        Me.grdReminders = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.frameInstructions = New System.Windows.Forms.GroupBox
        Me.C1SuperLabel3 = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.C1SuperLabel1 = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.frameDetails = New System.Windows.Forms.GroupBox
        Me.cmdSnooze2Weeks = New C1.Win.C1Input.C1Button
        Me.cmdSnooze1Week = New C1.Win.C1Input.C1Button
        Me.cmdSnooze2Days = New C1.Win.C1Input.C1Button
        Me.cmdSnooze1Day = New C1.Win.C1Input.C1Button
        Me.cmdSnooze2Hours = New C1.Win.C1Input.C1Button
        Me.cmdSnooze1Hour = New C1.Win.C1Input.C1Button
        Me.cmdSnooze30Mins = New C1.Win.C1Input.C1Button
        Me.cmdSnooze15Mins = New C1.Win.C1Input.C1Button
        Me.cmdOK = New C1.Win.C1Input.C1Button
        Me.cboSnooze = New System.Windows.Forms.ComboBox
        Me.cmdDismissAll = New C1.Win.C1Input.C1Button
        Me.cmdDismiss = New C1.Win.C1Input.C1Button
        Me.cmdSnoozeAll = New C1.Win.C1Input.C1Button
        Me.cmdSnooze = New C1.Win.C1Input.C1Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.cmdCreateFollowUpEmail = New C1.Win.C1Input.C1Button
        Me.cmdViewOriginal = New C1.Win.C1Input.C1Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grdReminders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameInstructions.SuspendLayout()
        Me.frameDetails.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdReminders
        '
        Me.grdReminders.Cols = 6
        Me.grdReminders.ColumnInfo = "6,0,0,0,0,85,Columns:"
        Me.grdReminders.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.SortShow
        Me.grdReminders.ExtendLastCol = True
        Me.grdReminders.FixedCols = 0
        Me.grdReminders.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdReminders.Location = New System.Drawing.Point(14, 14)
        Me.grdReminders.Name = "grdReminders"
        Me.grdReminders.NodeClosedPicture = Nothing
        Me.grdReminders.NodeOpenPicture = Nothing
        Me.grdReminders.OutlineCol = -1
        Me.grdReminders.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ListBox
        Me.grdReminders.Size = New System.Drawing.Size(700, 268)
        Me.grdReminders.StyleInfo = resources.GetString("grdReminders.StyleInfo")
        Me.grdReminders.TabIndex = 0
        Me.grdReminders.TreeColor = System.Drawing.Color.DarkGray
        '
        'frameInstructions
        '
        Me.frameInstructions.Controls.Add(Me.C1SuperLabel3)
        Me.frameInstructions.Controls.Add(Me.C1SuperLabel1)
        Me.frameInstructions.Location = New System.Drawing.Point(14, 401)
        Me.frameInstructions.Name = "frameInstructions"
        Me.frameInstructions.Size = New System.Drawing.Size(698, 56)
        Me.frameInstructions.TabIndex = 1
        Me.frameInstructions.TabStop = False
        Me.frameInstructions.Text = "Hints"
        '
        'C1SuperLabel3
        '
        Me.C1SuperLabel3.Location = New System.Drawing.Point(8, 30)
        Me.C1SuperLabel3.Name = "C1SuperLabel3"
        Me.C1SuperLabel3.Size = New System.Drawing.Size(674, 22)
        Me.C1SuperLabel3.TabIndex = 2
        Me.C1SuperLabel3.Text = "Hold the control or shift key down to select multiple rows.  Resize this window b" & _
            "y right clicking the edge and dragging it larger."
        Me.C1SuperLabel3.UseMnemonic = True
        '
        'C1SuperLabel1
        '
        Me.C1SuperLabel1.Location = New System.Drawing.Point(8, 12)
        Me.C1SuperLabel1.Name = "C1SuperLabel1"
        Me.C1SuperLabel1.Size = New System.Drawing.Size(678, 18)
        Me.C1SuperLabel1.TabIndex = 0
        Me.C1SuperLabel1.Text = "Click on any column header to sort by that column.  Double click any row to edit " & _
            "notes, the reminder time, or the color."
        Me.C1SuperLabel1.UseMnemonic = True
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
        Me.frameDetails.Controls.Add(Me.cmdOK)
        Me.frameDetails.Controls.Add(Me.cboSnooze)
        Me.frameDetails.Controls.Add(Me.cmdDismissAll)
        Me.frameDetails.Controls.Add(Me.cmdDismiss)
        Me.frameDetails.Controls.Add(Me.cmdSnoozeAll)
        Me.frameDetails.Controls.Add(Me.cmdSnooze)
        Me.frameDetails.Location = New System.Drawing.Point(14, 315)
        Me.frameDetails.Name = "frameDetails"
        Me.frameDetails.Size = New System.Drawing.Size(698, 82)
        Me.frameDetails.TabIndex = 2
        Me.frameDetails.TabStop = False
        Me.frameDetails.Text = "Follow Up Reminder Alarm Details"
        '
        'cmdSnooze2Weeks
        '
        Me.cmdSnooze2Weeks.Location = New System.Drawing.Point(128, 48)
        Me.cmdSnooze2Weeks.Name = "cmdSnooze2Weeks"
        Me.cmdSnooze2Weeks.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze2Weeks.TabIndex = 9
        Me.cmdSnooze2Weeks.Text = "2 w"
        Me.cmdSnooze2Weeks.UseVisualStyleBackColor = True
        Me.cmdSnooze2Weeks.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze1Week
        '
        Me.cmdSnooze1Week.Location = New System.Drawing.Point(88, 48)
        Me.cmdSnooze1Week.Name = "cmdSnooze1Week"
        Me.cmdSnooze1Week.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze1Week.TabIndex = 8
        Me.cmdSnooze1Week.Text = "1 w"
        Me.cmdSnooze1Week.UseVisualStyleBackColor = True
        Me.cmdSnooze1Week.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze2Days
        '
        Me.cmdSnooze2Days.Location = New System.Drawing.Point(48, 48)
        Me.cmdSnooze2Days.Name = "cmdSnooze2Days"
        Me.cmdSnooze2Days.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze2Days.TabIndex = 7
        Me.cmdSnooze2Days.Text = "2 d"
        Me.cmdSnooze2Days.UseVisualStyleBackColor = True
        Me.cmdSnooze2Days.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze1Day
        '
        Me.cmdSnooze1Day.Location = New System.Drawing.Point(8, 48)
        Me.cmdSnooze1Day.Name = "cmdSnooze1Day"
        Me.cmdSnooze1Day.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze1Day.TabIndex = 6
        Me.cmdSnooze1Day.Text = "1 d"
        Me.cmdSnooze1Day.UseVisualStyleBackColor = True
        Me.cmdSnooze1Day.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze2Hours
        '
        Me.cmdSnooze2Hours.Location = New System.Drawing.Point(128, 22)
        Me.cmdSnooze2Hours.Name = "cmdSnooze2Hours"
        Me.cmdSnooze2Hours.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze2Hours.TabIndex = 5
        Me.cmdSnooze2Hours.Text = "2 h"
        Me.cmdSnooze2Hours.UseVisualStyleBackColor = True
        Me.cmdSnooze2Hours.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze1Hour
        '
        Me.cmdSnooze1Hour.Location = New System.Drawing.Point(88, 22)
        Me.cmdSnooze1Hour.Name = "cmdSnooze1Hour"
        Me.cmdSnooze1Hour.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze1Hour.TabIndex = 4
        Me.cmdSnooze1Hour.Text = "1 h"
        Me.cmdSnooze1Hour.UseVisualStyleBackColor = True
        Me.cmdSnooze1Hour.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze30Mins
        '
        Me.cmdSnooze30Mins.Location = New System.Drawing.Point(48, 22)
        Me.cmdSnooze30Mins.Name = "cmdSnooze30Mins"
        Me.cmdSnooze30Mins.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze30Mins.TabIndex = 3
        Me.cmdSnooze30Mins.Text = "30m"
        Me.cmdSnooze30Mins.UseVisualStyleBackColor = True
        Me.cmdSnooze30Mins.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze15Mins
        '
        Me.cmdSnooze15Mins.Location = New System.Drawing.Point(8, 22)
        Me.cmdSnooze15Mins.Name = "cmdSnooze15Mins"
        Me.cmdSnooze15Mins.Size = New System.Drawing.Size(36, 20)
        Me.cmdSnooze15Mins.TabIndex = 2
        Me.cmdSnooze15Mins.Text = "15m"
        Me.cmdSnooze15Mins.UseVisualStyleBackColor = True
        Me.cmdSnooze15Mins.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(569, 44)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(120, 22)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&Exit"
        Me.cmdOK.UseVisualStyleBackColor = True
        Me.cmdOK.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cboSnooze
        '
        Me.cboSnooze.FormattingEnabled = True
        Me.cboSnooze.Location = New System.Drawing.Point(305, 20)
        Me.cboSnooze.Name = "cboSnooze"
        Me.cboSnooze.Size = New System.Drawing.Size(100, 21)
        Me.cboSnooze.TabIndex = 10
        '
        'cmdDismissAll
        '
        Me.cmdDismissAll.Location = New System.Drawing.Point(430, 44)
        Me.cmdDismissAll.Name = "cmdDismissAll"
        Me.cmdDismissAll.Size = New System.Drawing.Size(120, 22)
        Me.cmdDismissAll.TabIndex = 12
        Me.cmdDismissAll.Text = "Dismiss All &Overdue"
        Me.cmdDismissAll.UseVisualStyleBackColor = True
        Me.cmdDismissAll.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdDismiss
        '
        Me.cmdDismiss.Location = New System.Drawing.Point(430, 18)
        Me.cmdDismiss.Name = "cmdDismiss"
        Me.cmdDismiss.Size = New System.Drawing.Size(120, 22)
        Me.cmdDismiss.TabIndex = 11
        Me.cmdDismiss.Text = "&Dismiss"
        Me.cmdDismiss.UseVisualStyleBackColor = True
        Me.cmdDismiss.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnoozeAll
        '
        Me.cmdSnoozeAll.Location = New System.Drawing.Point(177, 46)
        Me.cmdSnoozeAll.Name = "cmdSnoozeAll"
        Me.cmdSnoozeAll.Size = New System.Drawing.Size(120, 22)
        Me.cmdSnoozeAll.TabIndex = 1
        Me.cmdSnoozeAll.Text = "Snooze &All"
        Me.cmdSnoozeAll.UseVisualStyleBackColor = True
        Me.cmdSnoozeAll.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdSnooze
        '
        Me.cmdSnooze.Location = New System.Drawing.Point(177, 20)
        Me.cmdSnooze.Name = "cmdSnooze"
        Me.cmdSnooze.Size = New System.Drawing.Size(120, 22)
        Me.cmdSnooze.TabIndex = 0
        Me.cmdSnooze.Text = "&Snooze"
        Me.cmdSnooze.UseVisualStyleBackColor = True
        Me.cmdSnooze.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        '
        'cmdCreateFollowUpEmail
        '
        Me.cmdCreateFollowUpEmail.Location = New System.Drawing.Point(175, 286)
        Me.cmdCreateFollowUpEmail.Name = "cmdCreateFollowUpEmail"
        Me.cmdCreateFollowUpEmail.Size = New System.Drawing.Size(154, 22)
        Me.cmdCreateFollowUpEmail.TabIndex = 1
        Me.cmdCreateFollowUpEmail.Text = "&Create Follow Up Email"
        Me.cmdCreateFollowUpEmail.UseVisualStyleBackColor = True
        Me.cmdCreateFollowUpEmail.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdViewOriginal
        '
        Me.cmdViewOriginal.Location = New System.Drawing.Point(15, 286)
        Me.cmdViewOriginal.Name = "cmdViewOriginal"
        Me.cmdViewOriginal.Size = New System.Drawing.Size(154, 22)
        Me.cmdViewOriginal.TabIndex = 0
        Me.cmdViewOriginal.Text = "&View Original..."
        Me.cmdViewOriginal.UseVisualStyleBackColor = True
        Me.cmdViewOriginal.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'frmRemindMultipleEx
        '
        Me.AcceptButton = Me.cmdSnoozeAll
        Me.C1SizerLight1.SetAutoResize(Me, False)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(724, 463)
        Me.Controls.Add(Me.cmdViewOriginal)
        Me.Controls.Add(Me.cmdCreateFollowUpEmail)
        Me.Controls.Add(Me.frameDetails)
        Me.Controls.Add(Me.frameInstructions)
        Me.Controls.Add(Me.grdReminders)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRemindMultipleEx"
        Me.Text = "Follow Up Reminders"
        CType(Me.grdReminders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameInstructions.ResumeLayout(False)
        Me.frameDetails.ResumeLayout(False)
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
