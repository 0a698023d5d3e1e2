<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewRemindersEx
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewRemindersEx))
        Me.grdReminders = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.frameInstructions = New System.Windows.Forms.GroupBox()
        Me.C1SuperLabel3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SuperLabel1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonButtonExit = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup11 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonButtonViewOriginalEmail = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonButtonCreateFollowUpEmail = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup12 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonButtonDeleteReminder = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonButtonViewReminderDetails = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonButtonPrint = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1Report1 = New C1.C1Report.C1Report()
        CType(Me.grdReminders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameInstructions.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Report1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.grdReminders.Location = New System.Drawing.Point(0, 155)
        Me.grdReminders.Name = "grdReminders"
        Me.grdReminders.NodeClosedPicture = Nothing
        Me.grdReminders.NodeOpenPicture = Nothing
        Me.grdReminders.OutlineCol = -1
        Me.grdReminders.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdReminders.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ListBox
        Me.grdReminders.Size = New System.Drawing.Size(834, 204)
        Me.grdReminders.StyleInfo = resources.GetString("grdReminders.StyleInfo")
        Me.grdReminders.TabIndex = 0
        Me.grdReminders.TreeColor = System.Drawing.Color.DarkGray
        '
        'frameInstructions
        '
        Me.frameInstructions.Controls.Add(Me.C1SuperLabel3)
        Me.frameInstructions.Controls.Add(Me.C1SuperLabel1)
        Me.frameInstructions.Location = New System.Drawing.Point(10, 359)
        Me.frameInstructions.Name = "frameInstructions"
        Me.frameInstructions.Size = New System.Drawing.Size(816, 54)
        Me.frameInstructions.TabIndex = 3
        Me.frameInstructions.TabStop = False
        Me.frameInstructions.Text = "Hints"
        '
        'C1SuperLabel3
        '
        Me.C1SuperLabel3.AutoSize = True
        Me.C1SuperLabel3.Location = New System.Drawing.Point(13, 31)
        Me.C1SuperLabel3.Name = "C1SuperLabel3"
        Me.C1SuperLabel3.Size = New System.Drawing.Size(592, 19)
        Me.C1SuperLabel3.TabIndex = 4
        Me.C1SuperLabel3.Text = "Hold the control or shift key down to select multiple rows.  Resize this window b" & _
    "y right clicking the edge and dragging it larger."
        Me.C1SuperLabel3.UseMnemonic = True
        '
        'C1SuperLabel1
        '
        Me.C1SuperLabel1.AutoSize = True
        Me.C1SuperLabel1.Location = New System.Drawing.Point(13, 13)
        Me.C1SuperLabel1.Name = "C1SuperLabel1"
        Me.C1SuperLabel1.Size = New System.Drawing.Size(555, 19)
        Me.C1SuperLabel1.TabIndex = 3
        Me.C1SuperLabel1.Text = "Click on any column header to sort by that column.  Double click any row to edit " & _
    "notes, the reminder time, or the color."
        Me.C1SuperLabel1.UseMnemonic = True
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(834, 156)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab1)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.LargeImage = Global.FollowUpReminders.My.Resources.Resources.FollowUpRemindersBig
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        Me.RibbonConfigToolBar1.Visible = False
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup1)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup11)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup12)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Home"
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.Items.Add(Me.RibbonButtonExit)
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "Close"
        '
        'RibbonButtonExit
        '
        Me.RibbonButtonExit.LargeImage = CType(resources.GetObject("RibbonButtonExit.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonExit.Name = "RibbonButtonExit"
        Me.RibbonButtonExit.SmallImage = CType(resources.GetObject("RibbonButtonExit.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonExit.Text = "E&xit"
        '
        'RibbonGroup11
        '
        Me.RibbonGroup11.Items.Add(Me.RibbonButtonViewOriginalEmail)
        Me.RibbonGroup11.Items.Add(Me.RibbonButtonCreateFollowUpEmail)
        Me.RibbonGroup11.Name = "RibbonGroup11"
        Me.RibbonGroup11.Text = "Email Actions"
        '
        'RibbonButtonViewOriginalEmail
        '
        Me.RibbonButtonViewOriginalEmail.LargeImage = CType(resources.GetObject("RibbonButtonViewOriginalEmail.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonViewOriginalEmail.Name = "RibbonButtonViewOriginalEmail"
        Me.RibbonButtonViewOriginalEmail.SmallImage = CType(resources.GetObject("RibbonButtonViewOriginalEmail.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonViewOriginalEmail.Text = "&View Original Email"
        Me.RibbonButtonViewOriginalEmail.ToolTip = "View the email that is associated with the reminder"
        '
        'RibbonButtonCreateFollowUpEmail
        '
        Me.RibbonButtonCreateFollowUpEmail.LargeImage = CType(resources.GetObject("RibbonButtonCreateFollowUpEmail.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonCreateFollowUpEmail.Name = "RibbonButtonCreateFollowUpEmail"
        Me.RibbonButtonCreateFollowUpEmail.SmallImage = CType(resources.GetObject("RibbonButtonCreateFollowUpEmail.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonCreateFollowUpEmail.Text = "&Create Follow Up Email"
        Me.RibbonButtonCreateFollowUpEmail.ToolTip = "Send a reminder follow up email to your recipient"
        '
        'RibbonGroup12
        '
        Me.RibbonGroup12.Items.Add(Me.RibbonButtonDeleteReminder)
        Me.RibbonGroup12.Items.Add(Me.RibbonButtonViewReminderDetails)
        Me.RibbonGroup12.Items.Add(Me.RibbonButtonPrint)
        Me.RibbonGroup12.Name = "RibbonGroup12"
        Me.RibbonGroup12.Text = "Reminder Operations"
        '
        'RibbonButtonDeleteReminder
        '
        Me.RibbonButtonDeleteReminder.LargeImage = CType(resources.GetObject("RibbonButtonDeleteReminder.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonDeleteReminder.Name = "RibbonButtonDeleteReminder"
        Me.RibbonButtonDeleteReminder.SmallImage = CType(resources.GetObject("RibbonButtonDeleteReminder.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonDeleteReminder.Text = "&Delete Reminder"
        Me.RibbonButtonDeleteReminder.ToolTip = "Delete the currently selected reminder"
        '
        'RibbonButtonViewReminderDetails
        '
        Me.RibbonButtonViewReminderDetails.LargeImage = CType(resources.GetObject("RibbonButtonViewReminderDetails.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonViewReminderDetails.Name = "RibbonButtonViewReminderDetails"
        Me.RibbonButtonViewReminderDetails.SmallImage = CType(resources.GetObject("RibbonButtonViewReminderDetails.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonViewReminderDetails.Text = "View &Reminder Details"
        Me.RibbonButtonViewReminderDetails.ToolTip = "View the currently selected reminder"
        '
        'RibbonButtonPrint
        '
        Me.RibbonButtonPrint.LargeImage = CType(resources.GetObject("RibbonButtonPrint.LargeImage"), System.Drawing.Image)
        Me.RibbonButtonPrint.Name = "RibbonButtonPrint"
        Me.RibbonButtonPrint.SmallImage = CType(resources.GetObject("RibbonButtonPrint.SmallImage"), System.Drawing.Image)
        Me.RibbonButtonPrint.Text = "&Print"
        Me.RibbonButtonPrint.ToolTip = "Print the reminders"
        '
        'C1Report1
        '
        Me.C1Report1.ReportDefinition = resources.GetString("C1Report1.ReportDefinition")
        Me.C1Report1.ReportName = "C1Report1"
        '
        'frmViewRemindersEx
        '
        Me.C1SizerLight1.SetAutoResize(Me, False)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(834, 419)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Controls.Add(Me.frameInstructions)
        Me.Controls.Add(Me.grdReminders)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmViewRemindersEx"
        Me.Text = "Pending Reminders"
        CType(Me.grdReminders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameInstructions.ResumeLayout(False)
        Me.frameInstructions.PerformLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Report1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdReminders As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents frameInstructions As System.Windows.Forms.GroupBox
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents C1SuperLabel3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SuperLabel1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RibbonGroup1 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonButtonExit As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonGroup11 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonButtonViewOriginalEmail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonButtonCreateFollowUpEmail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonGroup12 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonButtonDeleteReminder As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonButtonViewReminderDetails As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonButtonPrint As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1Report1 As C1.C1Report.C1Report
End Class
