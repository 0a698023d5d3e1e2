' Implements a property-page user control for follow-up reminder settings, which reads and writes
' them through GetSetting and SaveSetting under one section. The Load handler fills the controls
' from stored values, loads language strings, builds a help map keyed by control name, and sets
' captions. Change handlers call SetDirty, which tells the host through OnStatusChange. The host
' reads Dirty and later calls Apply to validate the time and save every setting. The host object
' comes from SetHost and is late bound, and mouse-move handlers use it to show hot help for each
' hovered control.
Imports System.IO
Imports System.ComponentModel
Imports ElnetoInterfaceEngine
Imports ElnetoShared

''' <summary>
''' Registers the class with COM under this ProgID so late-bound clients can create it by name.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("UC1_NET.UC1")> _
Public Class UC1
    Implements IModulePropAPI

    ''' <summary>
    ''' Registry section for every stored setting, including the WAV browse directory; it is also
    ''' passed to YSUtil_LoadLanguageStrings to pick this module's strings.
    ''' </summary>
    Private Const m_section As String = "FollowupReminders"
    ''' <summary>
    ''' Caption for this control's own message boxes.
    ''' </summary>
    Private Const m_friendlyName As String = "Follow Up Reminders"

    ''' <summary>
    ''' Host property sheet, declared as Object so OnStatusChange and SetHotHelp are resolved at run
    ''' time; it stays Nothing until SetHost is called, and every use checks for that.
    ''' </summary>
    Private m_host As Object

    ''' <summary>
    ''' Set by user edits through SetDirty and cleared by the Load handler, LoadValues and a
    ''' successful Apply; the host reads it through Dirty.
    ''' </summary>
    Private m_isDirty As Boolean
    ''' <summary>
    ''' True while controls are filled from code, so the change events that this raises do not mark
    ''' the page dirty.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' Name of the control whose help was last sent, so repeated mouse moves over one control send
    ''' its help only once.
    ''' </summary>
    Private m_lastHotHelp As String
    ''' <summary>
    ''' Passed with every SetHotHelp call; RefreshErrorState resets it to an empty string on each
    ''' change.
    ''' </summary>
    Private m_errorState As String

    ''' <summary>
    ''' Keyed by control Name in LoadHelpText; a second Add with the same key raises an error.
    ''' </summary>
    Private m_helpTexts As Collection     ' access to help texts 
    Private m_langStrings As Collection   ' access to local language strings

    ''' <summary>
    ''' Sets the flag and tells the host only outside initialization, but still refreshes the
    ''' hot-help state in every case.
    ''' </summary>
    Private Sub SetDirty()

        If m_initializing = False Then
            m_isDirty = True
            If Not m_host Is Nothing Then
                ' let property sheet handler know that we need to be saved
                m_host.OnStatusChange()
            End If
        End If
        ' Runs even during initialization, so each programmatic change also clears the host's help
        ' text.
        RefreshErrorState()

    End Sub

    ''' <summary>
    ''' These check-box handlers only mark the page dirty; the box values themselves are read in
    ''' Apply.
    ''' </summary>
    Private Sub chkDisplayIndividualReminders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayIndividualReminders.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkDisplayNextDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayNextDate.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkIgnoreCCRecipients_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIgnoreCCRecipients.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkRemove_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRemove.CheckStateChanged
        SetDirty()
    End Sub
    Private Sub chkOverrideSendButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverrideSendButton.CheckedChanged
        SetDirty()
    End Sub

    Private Sub chkAddOutlookFollowUpFlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddOutlookFollowUpFlag.CheckedChanged
        SetDirty()
    End Sub

    Private Sub chkCreateOutlookAppointment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateOutlookAppointment.CheckedChanged
        SetDirty()
    End Sub

    Private Sub chkCreateOutlookTask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateOutlookTask.CheckedChanged
        SetDirty()
    End Sub
    ''' <summary>
    ''' A radio pair raises CheckedChanged on both buttons, so acting only on the checked side marks
    ''' dirty once per switch; eventSender is late bound.
    ''' </summary>
    Private Sub optUseNow_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUseNow.CheckedChanged
        If eventSender.Checked Then
            ' Greys out the time box while this option is selected; optUseTime turns it back on.
            txtTimeOfDay.Enabled = False
            SetDirty()
        End If
    End Sub

    Private Sub optUseTime_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUseTime.CheckedChanged
        If eventSender.Checked Then
            txtTimeOfDay.Enabled = True
            SetDirty()
        End If
    End Sub
    Private Sub txtDays_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDays.TextChanged
        SetDirty()
    End Sub

    Private Sub txtSnoozeDelay_Change()
        SetDirty()
    End Sub

    Private Sub txtTimeOfDay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTimeOfDay.TextChanged
        SetDirty()
    End Sub
    ''' <summary>
    ''' Accepts any text IsDate understands, otherwise tries inserting a colon after the first two
    ''' characters, e.g. "0830" becomes "08:30"; if that still fails (e.g. "830" becomes "83:0"), it
    ''' warns, cancels and resets the text to "8:00 AM".
    ''' </summary>
    Private Sub txtTimeOfDay_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtTimeOfDay.Validating
        ' Starts from the incoming Cancel so an earlier cancellation is kept.
        Dim Cancel As Boolean = eventArgs.Cancel
        If Not IsDate(txtTimeOfDay.Text) Then
            Dim time As String
            time = Trim(txtTimeOfDay.Text)
            ' Inputs of two characters or fewer are left as typed and go straight to the second
            ' IsDate check.
            If Len(time) > 2 Then
                txtTimeOfDay.Text = Strings.Left(time, 2) & ":" & Strings.Right(time, Len(time) - 2)
            End If
            If Not IsDate(txtTimeOfDay.Text) Then
                MsgBox("Invalid Date", MsgBoxStyle.OkOnly, m_friendlyName)
                Cancel = True
                ' Setting Text raises TextChanged, so the reset also marks the page dirty.
                txtTimeOfDay.Text = "8:00 AM"
            End If
        End If
        eventArgs.Cancel = Cancel

    End Sub
    ''' <summary>
    ''' The file box and both buttons are enabled only while the box is fully checked; any other
    ''' state disables them.
    ''' </summary>
    Private Sub chkPlaySound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlaySound.CheckedChanged
        If chkPlaySound.CheckState = CheckState.Checked Then
            txtWavFile.Enabled = True
            cmdFind.Enabled = True
            cmdPlay.Enabled = True
        Else
            txtWavFile.Enabled = False
            cmdFind.Enabled = False
            cmdPlay.Enabled = False

        End If
        SetDirty()
    End Sub
    Private Sub txtWavFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWavFile.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Shows a WAV picker that opens in the last used directory, or else in the Windows Media
    ''' folder; on OK it shows the file name, keeps the full path in Tag and saves the chosen
    ''' directory for the next time.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        On Error GoTo ClickFindError

        Dim strCurrentWavInfo As String
        Dim strDefaultWavFilePathName As String
        Dim IntReply As DialogResult
        Dim strLastDir As String
        ' An empty default means no directory has been saved yet.
        strLastDir = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "WAVMRUPath", "")
        OpenFileDialog1.Multiselect = False

        ' With SystemRoot "C:\Windows" this gives "C:\Windows\Media\notify.wav", whose directory
        ' is the default start folder.
        strDefaultWavFilePathName = Environ("SystemRoot") + "\Media\" + "notify.wav"

        If (strLastDir = "") Then
            OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(strDefaultWavFilePathName)
        Else
            OpenFileDialog1.InitialDirectory = strLastDir
        End If
        If (My.Computer.FileSystem.FileExists(strDefaultWavFilePathName)) Then
            OpenFileDialog1.FileName = "Notify.wav"
        End If

        OpenFileDialog1.DefaultExt = "wav"
        OpenFileDialog1.Title = "Choose the sound file"
        OpenFileDialog1.Filter = "WAV Files (*.wav)|*.wav"
        OpenFileDialog1.CheckFileExists = True
        IntReply = OpenFileDialog1.ShowDialog()


        If IntReply = Windows.Forms.DialogResult.OK Then
            strCurrentWavInfo = OpenFileDialog1.FileName
            txtWavFile.Text = Path.GetFileName(strCurrentWavInfo)
            ' Tag holds the full path that Apply saves and cmdPlay plays; Text shows only the
            ' name.
            txtWavFile.Tag = strCurrentWavInfo
            strLastDir = Path.GetDirectoryName(strCurrentWavInfo)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "WAVMRUPath", strLastDir)

        End If
        Exit Sub

ClickFindError:
        Call YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, , "FollowupReminders.FetchSettingsFromNetworkLocation")
    End Sub
    ''' <summary>
    ''' Plays the full path kept in Tag, which only the file dialog or LoadValues fills in; the
    ''' error handler reports any failure, such as a missing file.
    ''' </summary>
    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        On Error GoTo ClickPlayError
        Dim WaveFilePathName As String
        WaveFilePathName = txtWavFile.Tag
        ' With no play mode given, the sound plays in the background and the handler returns at
        ' once.
        My.Computer.Audio.Play(WaveFilePathName)
        Exit Sub


ClickPlayError:
        Call YSUtil_MsgBox("Error occurred playing wave file: " + Err.Description, , "FollowupReminders.ClickPlay")
    End Sub

    ' load initial data for controls
    Private Sub UserControl_Show() Handles Me.Load
        On Error GoTo LoadPropertiesError

        ' Keeps the page from being marked dirty while controls are filled.
        m_initializing = True

        ' load existing settings (or defaults) into controls
        LoadValues()
        ' Must run before LoadHelpText and SetControlsWithLocalStrings, since both read
        ' m_langStrings.
        Call YSUtil_LoadLanguageStrings(m_langStrings, m_section)
        LoadHelpText()

        ' tag controls on form with local language strings
        SetControlsWithLocalStrings()

        ' Clears any dirty state raised during loading so the host sees the page as unchanged.
        m_isDirty = False
        m_initializing = False

        Exit Sub
LoadPropertiesError:
        MsgBox("Error occurred.  Reason: " & Err.Description, , m_friendlyName)
    End Sub

    Private Sub UserControl_Terminate()

        m_helpTexts = Nothing
        m_host = Nothing    ' release object

    End Sub

    ' allow the control to keep an instance of the interface to the property sheet
    Public Sub SetHost(ByRef theHost As Object)

        m_host = theHost

    End Sub


    ''' <summary>
    ''' The host reads this to decide whether Apply needs to run.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Dirty

        Get
            Return m_isDirty
        End Get

    End Property


    ''' <summary>
    ''' Sets Enabled on each top-level control through late binding, which overrides the conditional
    ''' enabling of the time box and WAV controls.
    ''' </summary>
    Public WriteOnly Property Enabled() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Enabled

        Set(ByVal Value As Boolean)

            Dim ctlItem As Object
            For Each ctlItem In Me.Controls
                ctlItem.Enabled = Value
            Next

        End Set

    End Property


    ' called when apply or ok button is pressed
    Public Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
        ' lineNum tracks the last completed stage so the error message can report where saving
        ' stopped.
        On Error GoTo ApplyError
        Dim Cancel As Boolean
        Dim lineNum As Integer

        lineNum = 2
        ' Calls the Validating handler directly; the returned Cancel is discarded, so an invalid
        ' time is reset to "8:00 AM" and saved rather than aborting Apply.
        txtTimeOfDay_Validating(txtTimeOfDay, New System.ComponentModel.CancelEventArgs(Cancel))

        lineNum = 4
        ' CheckState is stored as its numeric value (0 unchecked, 1 checked), matching the
        ' defaults LoadValues reads back.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DisplayNext", chkDisplayNextDate.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Days", txtDays.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "IgnoreCCRecipients", chkIgnoreCCRecipients.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DisplayIndividualReminders", chkDisplayIndividualReminders.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "OverrideSendButton", chkOverrideSendButton.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "AddOutlookFollowUpFlag", chkAddOutlookFollowUpFlag.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "CreateOutlookAppointment", chkCreateOutlookAppointment.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "CreateOutlookTask", chkCreateOutlookTask.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "PlaySoundWanted", chkPlaySound.CheckState)
        lineNum = 5
        ' The WAV path is written only when sound is on and a file has been chosen; otherwise the
        ' stored path is left unchanged.
        If chkPlaySound.Checked = True Then
            If Not txtWavFile.Tag Is Nothing Then
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "WAVFilePathName", txtWavFile.Tag)
            End If
        End If

        lineNum = 6
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "TimeOfDay", txtTimeOfDay.Text)
        ' The Boolean is stored as text and LoadValues reads it back with CBool.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "UseNow", optUseNow.Checked)
        lineNum = 8
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Remove", chkRemove.CheckState)
        ' Reached only if every save succeeded; after an error the page stays dirty.
        m_isDirty = False
        Exit Sub

ApplyError:
        Call YSUtil_MsgBox("Error occurred at line " & lineNum, MsgBoxResult.Ok, "FollowupReminders.Apply")

    End Sub

    ' load existing settings (or defaults) into controls
    Public Sub LoadValues() Implements ElnetoInterfaceEngine.IModulePropAPI.LoadValues
        Dim fileSpec As String

        On Error GoTo LoadValuesError
        ' Suppresses SetDirty while each stored value is pushed into its control.
        m_initializing = True
        ' The stored string is converted implicitly to CheckState, so "0" becomes Unchecked.
        chkDisplayNextDate.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DisplayNext", "0")
        txtDays.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Days", "7")
        txtTimeOfDay.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "TimeOfDay", "8:00 AM")
        optUseNow.Checked = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "UseNow", "0")
        ' Sets the partner radio button explicitly from the same key; the default "0" selects Use
        ' Time on first run.
        optUseTime.Checked = Not CBool(GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "UseNow", "0"))
        If (optUseNow.Checked = True) Then
            txtTimeOfDay.Enabled = False
        Else
            txtTimeOfDay.Enabled = True
        End If
        chkRemove.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "Remove", "0")
        ' Ignoring CC recipients defaults to checked when no value is stored.
        chkIgnoreCCRecipients.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "IgnoreCCRecipients", CStr(1))
        chkDisplayIndividualReminders.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "DisplayIndividualReminders", "0")
        chkOverrideSendButton.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "OverrideSendButton", "0")
        chkAddOutlookFollowUpFlag.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "AddOutlookFollowUpFlag", "0")
        chkCreateOutlookAppointment.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "CreateOutlookAppointment", "0")
        chkCreateOutlookTask.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "CreateOutlookTask", "0")

        chkPlaySound.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "PlaySoundWanted", "0")
        ' The WAV path is read only when sound is enabled, so the file box stays empty otherwise.
        If (chkPlaySound.Checked = True) Then
            ' check for user-specified .wav file
            fileSpec = GetSetting(CYSUtil.YSUtil_GetAppTitle, m_section, "WAVFilePathName", "")
            If fileSpec <> "" Then
                txtWavFile.Text = System.IO.Path.GetFileName(fileSpec)
                txtWavFile.Tag = fileSpec
            End If
        End If
        m_isDirty = False
        m_initializing = False
        ' Lets the control grow to fit its contents but never shrink below its designed size.
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly
        Me.AutoSize = True
        Exit Sub

LoadValuesError:
        ' Clears the flag on failure so later edits still mark the page dirty; controls filled
        ' before the error keep their new values.
        m_initializing = False
        Call YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowupReminders.LoadValues")
    End Sub


    ' handle all incoming messages from host
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage

        ' Clearing the last hovered name makes the next hover re-send help, even for the same
        ' control; every message gets "ok".
        If theMessage = "ResetHelpText" Then
            m_lastHotHelp = ""
        End If
        Return "ok"

    End Function

    '-------------------------------------------
    ' Local Functions
    ' 

    Private Sub RefreshErrorState()

        m_errorState = ""
        ' An empty name makes HandleMouseMove clear the host's help text.
        HandleMouseMove("")

    End Sub

    ' Mouse is over a control
    Private Sub HandleMouseMove(ByRef theControlName As String)

        ' Sends help to the host only when the hovered control changes; an empty name clears the
        ' help and forgets the last control.
        Dim helpText As String

        helpText = ""

        If Not m_host Is Nothing Then

            If theControlName = "" Then
                m_lastHotHelp = ""
                m_host.SetHotHelp(helpText, m_errorState)
            Else
                If m_lastHotHelp <> theControlName Then
                    m_lastHotHelp = theControlName
                    ' Looks up the text by control Name, the key used in LoadHelpText.
                    helpText = YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                    m_host.SetHotHelp(helpText, m_errorState)
                End If
            End If
        End If

    End Sub

    Private Sub LoadHelpText()

        ' Starts a new collection each time, so calling this again does not fail on duplicate
        ' keys.
        m_helpTexts = New Collection

        ' put in a mapping for each control and the language string number that contains its tooltip text
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 0), chkRemove.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 1), chkDisplayNextDate.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 2), lblReminderOccursIn.Name)
        ' A label and its input share one string index, so hovering either shows the same help.
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 2), txtDays.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 2), lblReminderOccursInUnits.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 4), optUseNow.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 5), optUseTime.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 5), txtTimeOfDay.Name)
        m_helpTexts.Add(YSUtil_GetHelpForControl(m_langStrings, 6), chkIgnoreCCRecipients.Name)

    End Sub

    ' assign localized strings to the controls on form
    Private Sub SetControlsWithLocalStrings()

        ' Each caption comes from a numbered entry in the loaded language strings.
        frameSettings.Text = YSUtil_GetHelpForControl(m_langStrings, 20)
        chkRemove.Text = YSUtil_GetHelpForControl(m_langStrings, 21)
        chkDisplayNextDate.Text = YSUtil_GetHelpForControl(m_langStrings, 22)
        lblReminderOccursIn.Text = YSUtil_GetHelpForControl(m_langStrings, 23)
        lblReminderOccursInUnits.Text = YSUtil_GetHelpForControl(m_langStrings, 24)
        frameTimeOfDayForReminder.Text = YSUtil_GetHelpForControl(m_langStrings, 27)
        optUseNow.Text = YSUtil_GetHelpForControl(m_langStrings, 28)
        optUseTime.Text = YSUtil_GetHelpForControl(m_langStrings, 29)

    End Sub


    ''' <summary>
    ''' Each mouse-move handler passes its control's Name, which matches the key given to that
    ''' control in LoadHelpText.
    ''' </summary>
    Private Sub chkRemove_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkRemove.MouseMove

        HandleMouseMove(chkRemove.Name)

    End Sub

    Private Sub chkDisplayNextDate_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkDisplayNextDate.MouseMove

        HandleMouseMove(chkDisplayNextDate.Name)

    End Sub

    Private Sub lblReminderOccursIn_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblReminderOccursIn.MouseMove

        HandleMouseMove(lblReminderOccursIn.Name)

    End Sub

    Private Sub txtDays_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDays.MouseMove

        HandleMouseMove(txtDays.Name)

    End Sub
    Private Sub lblReminderOccursInUnits_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblReminderOccursInUnits.MouseMove

        HandleMouseMove(lblReminderOccursInUnits.Name)

    End Sub

    Private Sub optUseNow_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optUseNow.MouseMove

        HandleMouseMove(optUseNow.Name)

    End Sub

    Private Sub optUseTime_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optUseTime.MouseMove

        HandleMouseMove(optUseTime.Name)

    End Sub

    Private Sub txtTimeOfDay_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtTimeOfDay.MouseMove

        HandleMouseMove(txtTimeOfDay.Name)

    End Sub

    Private Sub chkIgnoreCCRecipients_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkIgnoreCCRecipients.MouseMove

        HandleMouseMove(chkIgnoreCCRecipients.Name)

    End Sub


End Class
