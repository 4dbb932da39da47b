''' <summary>
''' Runs the calibrator's full-screen menu. The screen has a list of up to eleven selectable
''' entries, five softkeys down the side, and a pop-up input panel for passcodes, numbers, dates and
''' list choices. Touch input (panel MouseMove and Click) and serial keypad and dial input
''' (HandleSerialInputEvent) both end in MenuButton. MenuButton uses the shared menuPage,
''' settingPage and Selected_Menu_Index either to open the highlighted entry through SelectFunction
''' or to commit the setting being edited. SetMenuPage redraws the list and rebuilds the softkeys,
''' and SetMenuSelection only moves the highlight. Firmware update and calibration backup, restore
''' and export run inline behind PanelUpdate. Leaving sets selected_function or DialogResult, and
''' the Closed handler then runs the callback registered beforehand.
''' </summary>
Public Class FormMenu

    ''' <summary>
    ''' Source of keypad, dial and SELECT events. Its handler is attached in the constructor and
    ''' detached in the Closed handler, and its keypad buffer is cleared before a passcode or
    ''' another field is typed.
    ''' </summary>
    Private serialInput As SerialInput
    ''' <summary>
    ''' Gate checked at the top of MenuButton. It is set to True in the constructor and is not
    ''' assigned anywhere else in this class.
    ''' </summary>
    Private listenToSerialInput As Boolean
    Private calibrator As Calibrator
    ''' <summary>
    ''' One-based index of the highlighted entry, matching the number in the LabelN control names.
    ''' SELECT acts on this entry.
    ''' </summary>
    Dim Selected_Menu_Index As Integer = 1
    ''' <summary>
    ''' Number of leading non-empty entries on the current page. SetMenuPage recomputes it, and it
    ''' bounds both dial movement and touch selection.
    ''' </summary>
    Dim Max_Menu_Index As Integer = 11
    ''' <summary>
    ''' Which setting the input panel is editing. GPIB (0) doubles as the idle value written after
    ''' every commit or cancel, and it is also the page used for the reference meter's address
    ''' entry.
    ''' </summary>
    Public settingPage As settingsPages
    Private calibratorPort As CalibratorPort
    ''' <summary>
    ''' Exactly one of these two callbacks is invoked by the Closed handler, chosen by DialogResult.
    ''' </summary>
    Private runonclose_Renamed, runonquit_Renamed As voidDelegate
    ''' <summary>
    ''' Page currently shown. Its numeric value selects the row of MenuText in SetMenuPage.
    ''' </summary>
    Public menuPage As menuPages

    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)
        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()
        ' The eleven list labels are handed to PassTouches together with the panel's MouseMove and
        ' Click handlers, so selection from a touch on the labels goes through the same logic as a
        ' touch on the panel.
        PassTouches({Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Label11}, AddressOf panelFunctions_MouseMove, AddressOf panelFunctions_Click)

        ' Defaults to No, so unless some path sets Yes before closing, the Closed handler runs the
        ' close callback rather than the quit callback.
        Me.DialogResult = Windows.Forms.DialogResult.No

        Me.serialInput = serialInput
        ' Paired with the RemoveHandler in FormSettings_Closed. Events that arrive off the UI
        ' thread are marshalled by HandleSerialInputEvent itself.
        AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        listenToSerialInput = True

        Me.calibrator = calibrator

        ' PanelUpdate gets fixed geometry here. It stays hidden until an update, backup, restore
        ' or export shows it.
        Me.PanelUpdate.Top = 115
        Me.PanelUpdate.Left = 7
        Me.PanelUpdate.Width = 638
        Me.PanelUpdate.Height = 284

        setTextFont()
        SetPanelLoc_General()
        ' LabelDial shows "selected/max" text written by SetMenuSelection. Its visibility is taken
        ' from debug_mode only at construction.
        Me.LabelDial.Visible = debug_mode
        InitialiseMenu()

        Me.LabelUpdateHeading.Text = translate("System Updating...")
        ' menuPage still has its default value, MainMenu (0), at this point. This call draws the
        ' main list and rebuilds the softkeys for it.
        SetMenuPage(menuPages.MainMenu)

    End Sub

    ''' <summary>
    ''' Registers the callback run when the form closes with any result other than Yes. It must be
    ''' set before the form closes, because the Closed handler calls it without a null check.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        Me.runonclose_Renamed = runme
    End Sub

    ''' <summary>
    ''' Registers the callback run when DialogResult is Yes on close: main menu entry 8, or a
    ''' successful firmware update. It must also be set before closing.
    ''' </summary>
    Friend Sub RunOnQuit(ByVal runme As voidDelegate)
        Me.runonquit_Renamed = runme
    End Sub

    Private Sub FormSettings_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        ' Yes comes from main menu entry 8 or the end of a verified update; every other way of
        ' closing leaves No.
        If Me.DialogResult = Windows.Forms.DialogResult.Yes Then
            Me.runonquit_Renamed()
        Else
            Me.runonclose_Renamed()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the five softkeys from scratch on every call. Their captions depend on
    ''' Service_Enabled, the lock status and the current menuPage, so the method is called again
    ''' whenever any of these may have changed.
    ''' </summary>
    Private Sub InitialiseMenu()
        Dim menuButtonTexts() As String = {translate("Config"), translate("Unlock"), translate("Main Menu"), translate("Select"), translate("Back")}

        ' With Service_Enabled, the second softkey reads Service. Otherwise it keeps Unlock,
        ' except that a True lock status clears its caption so the visibility test below hides it.
        If Service_Enabled Then
            menuButtonTexts(1) = translate("Service")
        Else

            If calibrator.Get_lock_Status() = True Then
                menuButtonTexts(1) = ""
            End If
        End If

        ' The Config caption names the page the button leads to: from page 2 it reads "Config 1",
        ' from page 1 "Config 2", matching MenuButton's toggle. On other pages it stays plain.
        If menuPage = menuPages.SettingsMenu2 Then
            menuButtonTexts(0) &= " 1"
        ElseIf menuPage = menuPages.SettingsMenu Then
            menuButtonTexts(0) &= " 2"
        End If

        Dim button As GradientFillButton
        Dim i As Integer
        ' Walks backwards so that removing a control does not shift the indexes still to be
        ' visited. Only GradientFillButton children are removed and disposed; any other control in
        ' panelButtons stays.
        For i = panelButtons.Controls.Count - 1 To 0 Step -1
            If TypeOf panelButtons.Controls(i) Is GradientFillButton Then
                Dim oldButton As Control = panelButtons.Controls(i)
                panelButtons.Controls.Remove(oldButton)
                oldButton.Dispose()
            End If
        Next
        For i = 0 To 4
            button = New GradientFillButton(12)
            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White
            ' A fresh copy of the counter for each pass, so each lambda below captures its own
            ' index rather than the shared loop variable, which has run past the last index by the
            ' time any click arrives.
            Dim buttonIndex As Integer = i
            button.Left = softkeyLeft
            ' Buttons stack downwards. For example, i = 3 places the button at softkeyTop + 3 *
            ' softkeyVerticalSpacing.
            button.Top = softkeyTop + (i * softkeyVerticalSpacing)
            button.Width = softkeyWidth
            button.Height = softkeyHeight

            ' The third softkey (Main Menu) receives its caption only under Service_Enabled.
            ' Otherwise its text stays as constructed, and the test below hides any button whose
            ' text is empty, including a cleared Unlock.
            If (i <> 2) Or (i = 2 And Service_Enabled) Then button.Text = menuButtonTexts(buttonIndex)
            If button.Text = "" Then
                button.Visible = False
            Else
                button.Visible = True
            End If

            ' Click and DoubleClick both call MenuButton with the captured index, so a quick
            ' second tap counts as a second press. MenuButton's Boolean result is discarded here.
            AddHandler button.Click, Function(sender As Object, e As EventArgs) MenuButton(buttonIndex)
            AddHandler button.DoubleClick, Function(sender As Object, e As EventArgs) MenuButton(buttonIndex)
            panelButtons.Controls.Add(button)
        Next
    End Sub

    ''' <summary>
    ''' Central dispatcher for softkeys 0 to 4 (Config, Unlock/Service, Main Menu, Select, Back),
    ''' plus 5, which only closes. SELECT either runs the highlighted entry through SelectFunction
    ''' or, when the input panel is open, validates and commits it according to settingPage. Every
    ''' path returns True except index 5.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean

        ' If not listening to button presses, then returns True.
        If Not listenToSerialInput Then
            Return True
        End If

        If button = 0 Then
            ' On the main menu, Config asks for the passcode unless Stored_Passcode already equals
            ' System_Passcode. That cached match is stored only under Service_Enabled, so without
            ' it the passcode is asked every time.
            If (menuPage = menuPages.MainMenu) And Not (Stored_Passcode = System_Passcode) Then
                ' Clears the keypad buffer first, so digits typed earlier do not show up as the
                ' start of the passcode.
                Me.serialInput.clear_keypad_buffer()
                settingPage = settingsPages.EnterPasscode
                Me.LabelInputHeading.Text = translate("Enter passcode")
                Me.LabelInputHelp.Text = translate("Enter passcode using keypad and then press SELECT/ENTER" & Chr(13) & "(" & translate("or press BACK to ABORT") & ")")
                Me.LabelInputTitle.Text = translate("Passcode")
                Me.PanelInput.Visible = True
                ' The mask covers the typed digits with the asterisks that HandleSerialInputEvent
                ' writes into LabelInputMask.
                Me.LabelInputMask.Visible = True

                SetPanelLoc_General()

            Else
                ' The highlight goes back to entry 1 before the page changes, because the new page
                ' may have fewer entries. Page 1 leads to page 2; any other page, including the
                ' main menu once the passcode is cached, leads to page 1.
                SetMenuSelection(1)
                If menuPage = menuPages.SettingsMenu Then
                    SetMenuPage(menuPages.SettingsMenu2)
                Else
                    SetMenuPage(menuPages.SettingsMenu)
                End If
            End If
        ElseIf button = 1 Then

            If Service_Enabled Then
                SetMenuSelection(1)
                SetMenuPage(menuPages.ServiceMenu)
            Else
                ' Without service mode this softkey acts only while locked: it sets
                ' selected_function to 60 and closes. On an unlocked unit the press does nothing.
                If calibrator.Get_lock_Status = True Then
                    selected_function = 60
                    Me.Close()
                End If
            End If

        ElseIf button = 2 Then
            SetMenuSelection(1)
            SetMenuPage(menuPages.MainMenu)
        ElseIf button = 3 Then
            ' SELECT has two meanings. With the input panel open it commits or rejects the entry;
            ' with the panel hidden it runs the highlighted menu entry.
            If Me.PanelInput.Visible Then
                If settingPage = settingsPages.EnterPasscode Then
                    If Not Me.LabelInput.Text = "" Then
                        ' The comparison is numeric, so leading zeros do not matter: an entry of
                        ' "01234" matches a passcode of 1234.
                        If CLng(Me.LabelInput.Text) = System_Passcode Then
                            If Service_Enabled Then
                                Stored_Passcode = System_Passcode
                            End If
                            Me.LabelInput.Text = ""
                            Me.PanelInput.Visible = False
                            Me.LabelInputMask.Visible = False
                            SetMenuSelection(1)
                            SetMenuPage(menuPages.SettingsMenu)
                        Else
                            ' A wrong passcode closes the panel after the message, leaving the
                            ' user on the main menu to press Config again.
                            FormMessage.ShowAutoCloseMessage(translate("Incorrect Passcode"), 2, True, False)
                            Me.LabelInput.Text = ""
                            Me.LabelInputMask.Visible = False
                            Me.PanelInput.Visible = False
                        End If
                    Else
                        Me.LabelInput.Text = ""
                        Me.LabelInputMask.Visible = False
                        Me.PanelInput.Visible = False
                    End If
                Else
                    ' Commits only a positive number, a choice from any visible list, or, for the
                    ' calibrator GPIB address, any non-blank text so that 0 can be entered. An
                    ' entry of "0" is therefore rejected for the meter address but accepted for
                    ' the calibrator address.
                    If Val(Me.LabelInput.Text) > 0 Or Me.ListBoxLang.Visible Or (settingPage = settingsPages.CalibratorGPIBAddress And Not Trim(Me.LabelInput.Text) = "") Then
                        If settingPage = settingsPages.GPIB Then

                            File_io.create_save_file("gpib_address", Me.LabelInput.Text)
                            ' The meter address is kept in memory as text. The gpib_address file
                            ' saved just above is what SetMenuPage reads to label the meter entry.
                            meterAddress = Me.LabelInput.Text
                            FormMessage.ShowAutoCloseMessage(meterModel & " [" & translate("GPIB Address") & " " & Me.LabelInput.Text & "] " & translate("selected"), 1, True, False)
                        ElseIf settingPage = settingsPages.SetPasscode Then
                            File_io.create_save_file("setting_password", Trim(Me.LabelInput.Text))
                            ' The passcode is saved trimmed as text but held in memory as a
                            ' number, which is what the EnterPasscode branch compares against.
                            System_Passcode = CLng(Me.LabelInput.Text)
                            FormMessage.ShowMessage(translate("Passcode changed to :") & Chr(13) & Chr(13) & Me.LabelInput.Text)
                        ElseIf settingPage = settingsPages.TestNumber Then
                            File_io.create_save_file("setting_testnumber", Trim(Me.LabelInput.Text))
                            FormMessage.ShowAutoCloseMessage(translate("Test number set to start from") & " " & Me.LabelInput.Text, 1, True, False)

                        ElseIf settingPage = settingsPages.Language Then
                            ' The language name is saved in lower case. The translation data is
                            ' then reloaded, and the page and softkeys are redrawn so every
                            ' caption appears in the new language.
                            File_io.create_save_file("setting_language", Trim(LCase(Me.ListBoxLang.SelectedItem.ToString)))
                            FormMessage.ShowAutoCloseMessage(Me.ListBoxLang.SelectedItem.ToString & " " & translate("language selected"), 1, True, False)
                            File_io.LoadTranslationData()
                            Me.menuPage = menuPages.SettingsMenu
                            SetMenuPage(menuPages.SettingsMenu)
                            InitialiseMenu()
                        ElseIf settingPage = settingsPages.calFactorRestore And Me.ListBoxLang.SelectedItem IsNot Nothing Then
                            ' The name is read before settingPage and the panel are reset.
                            ' RestoreCalFactors appends calBackupExtension itself, so the list
                            ' entry serves as the bare file name.
                            Dim backupFileName As String = Me.ListBoxLang.SelectedItem.ToString
                            settingPage = settingsPages.GPIB
                            Me.PanelInput.Visible = False
                            System.Threading.Thread.Sleep(100)
                            RestoreCalFactors(backupFileName)
                        ElseIf settingPage = settingsPages.Beeper Then

                            ' Cases follow the order in which SelectFunction fills the list: KEY &
                            ' HV gives (1,1), key only gives (1,0), and disabled gives (0,0).
                            Select Case Me.ListBoxLang.SelectedIndex
                                Case 0
                                    calibrator.setBeeperMode(1, 1)
                                Case 1
                                    calibrator.setBeeperMode(1, 0)
                                Case 2
                                    calibrator.setBeeperMode(0, 0)

                            End Select
                            FormMessage.ShowAutoCloseMessage(translate("Settings Updated"), 1, True, False)
                        ElseIf settingPage = settingsPages.specificationDisplay Then

                            ' The mode is saved to its settings file and also set in memory. Index
                            ' 0 is the main display units and index 1 the scaled units, as listed
                            ' in SelectFunction.
                            Select Case Me.ListBoxLang.SelectedIndex
                                Case 0
                                    File_io.create_save_file("specificiation_display_mode", "0")
                                    specificationDisplayMode = 0
                                Case 1
                                    File_io.create_save_file("specificiation_display_mode", "1")
                                    specificationDisplayMode = 1
                            End Select
                            FormMessage.ShowAutoCloseMessage(translate("Settings Updated"), 1, True, False)

                        ElseIf settingPage = settingsPages.CalibratorGPIBAddress Then
                            ' Accepts 0 to 30 inclusive: "30" is saved, stored in memory and
                            ' pushed to the calibrator, while "31" only produces the
                            ' invalid-address message.
                            If Convert.ToInt16(Trim(Me.LabelInput.Text)) >= 0 And Convert.ToInt16(Trim(Me.LabelInput.Text)) < 31 Then
                                File_io.create_save_file("calibrator_gpib_address", Trim(Me.LabelInput.Text))
                                calibratorGpibAddress = Convert.ToInt16(Me.LabelInput.Text)
                                calibrator.set_GPIB_address(calibratorGpibAddress)
                                FormMessage.ShowAutoCloseMessage(translate("GPIB Address changed to") & " : " & Me.LabelInput.Text, 1, False, False)
                            Else
                                FormMessage.ShowAutoCloseMessage(translate("GPIB Address") & " " & Me.LabelInput.Text & " " & translate("invalid"), 1, False, False)
                            End If
                        ElseIf settingPage = settingsPages.EmulationMode Then
                            ' The three cases differ only in the value written. The file is
                            ' written first, and setEmulationMode is called after a 100 ms pause.
                            Select Case Me.ListBoxLang.SelectedIndex
                                Case 0
                                    File_io.create_save_file("calibrator_emulation_mode", "0")
                                    System.Threading.Thread.Sleep(100)
                                    calibrator.setEmulationMode()
                                    FormMessage.ShowAutoCloseMessage(translate("Settings Updated"), 1, True, False)
                                Case 1
                                    File_io.create_save_file("calibrator_emulation_mode", "1")
                                    System.Threading.Thread.Sleep(100)
                                    calibrator.setEmulationMode()
                                    FormMessage.ShowAutoCloseMessage(translate("Settings Updated"), 1, True, False)
                                Case 2
                                    File_io.create_save_file("calibrator_emulation_mode", "2")
                                    System.Threading.Thread.Sleep(100)
                                    calibrator.setEmulationMode()
                                    FormMessage.ShowAutoCloseMessage(translate("Settings Updated"), 1, True, False)
                            End Select

                        ElseIf settingPage = settingsPages.ErrorLogging Then

                            ' Off deletes the errorlogging setting and On creates it with "0".
                            ' SetMenuPage shows ON whenever errorlogging.dat exists in
                            ' SettingsFlashPath, so the file's presence, not its content, drives
                            ' the label; the redraw below refreshes it.
                            Select Case Me.ListBoxLang.SelectedIndex
                                Case 0
                                    File_io.delete_save_file("errorlogging")
                                Case 1
                                    File_io.create_save_file("errorlogging", "0")
                            End Select
                            FormMessage.ShowAutoCloseMessage(translate("Settings updated"), 1, True, False)
                            SetMenuPage(menuPages.SettingsMenu2)


                        ElseIf settingPage = settingsPages.WarmupSpecificationDisplay Then

                            ' Only the in-memory flag changes here. The page redraw that follows
                            ' rebuilds the ON/OFF caption from this flag.
                            Select Case Me.ListBoxLang.SelectedIndex
                                Case 0
                                    showSpecificationDuringWarmup = False
                                Case 1
                                    showSpecificationDuringWarmup = True
                            End Select
                            FormMessage.ShowAutoCloseMessage(translate("Settings updated"), 1, True, False)
                            SetMenuPage(menuPages.SettingsMenu2)

                        ElseIf settingPage = settingsPages.OSKey Then
                            File_io.create_save_file("setting_oskey", Trim(Me.LabelInput.Text))
                            FormMessage.ShowAutoCloseMessage(translate("OS Serial Number Set to") & " " & Me.LabelInput.Text, 1, True, False)
                        ElseIf settingPage = settingsPages.DateTime Then
                            ' Date and time are checked separately and by length only. The date
                            ' needs eight characters split at slashes into day, month and year;
                            ' the time needs five characters split at the colon into hours and
                            ' minutes. Each part that is accepted calls setPicTime, so a valid
                            ' pair calls it twice.
                            If Len(Me.LabelInput.Text) = 8 Then
                                Dim DateString() As String = Split(Me.LabelInput.Text, "/")
                                SetDate(DateString(0), DateString(1), DateString(2))
                                FormMessage.ShowAutoCloseMessage(translate("Date set to ") & GetDate(), 1, True, False)
                                calibrator.setPicTime()

                            Else
                                FormMessage.ShowAutoCloseMessage(translate("Invalid Date entered") & GetDate(), 1, True, False)
                            End If
                            If Len(Me.LabelInputTime.Text) = 5 Then
                                Dim TimeString() As String = Split(Me.LabelInputTime.Text, ":")
                                SetTime(TimeString(0), TimeString(1))
                                FormMessage.ShowAutoCloseMessage(translate("Time set to ") & GetTime(), 1, True, False)
                                calibrator.setPicTime()
                            Else
                                FormMessage.ShowAutoCloseMessage(translate("Invalid Time entered"), 1, True, False)
                            End If

                        End If
                        ' Shared tail for every committed setting. A meter address commit returns
                        ' to configuration page 1, and every commit resets settingPage to the idle
                        ' GPIB value and hides the panel.
                        If menuPage = menuPages.MeterMenu Then SetMenuPage(menuPages.SettingsMenu)
                        settingPage = settingsPages.GPIB
                        Me.PanelInput.Visible = False
                    ElseIf Not Me.LabelInput.Text = "" Then
                        FormMessage.ShowAutoCloseMessage(translate("Please enter a valid input or press cancel"), 1, True, False)
                    Else
                        Me.PanelInput.Visible = False
                    End If
                End If
            Else
                ' settingPage is reset before running the entry, so any panel SelectFunction opens
                ' starts from the idle value. After a meter choice the highlight returns to entry
                ' 1.
                settingPage = settingsPages.GPIB
                SelectFunction(Selected_Menu_Index)
                If menuPage = menuPages.MeterMenu Then SetMenuSelection(1)
            End If
        ElseIf button = 4 Then

            ' BACK closes an open input panel without saving anything. With no panel open it sets
            ' selected_function to 51 and closes the form.
            If Me.PanelInput.Visible Then
                settingPage = settingsPages.GPIB
                Me.PanelInput.Visible = False
            Else
                selected_function = 51
                Me.Close()
            End If

        ElseIf button = 5 Then
            ' The only path that returns False.
            Me.Close()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Resets the input panel to the compact single-field layout and hides the list and time
    ''' controls. List and date pages set their own larger geometry instead. OSKey entry gets a
    ''' wider field.
    ''' </summary>
    Public Sub SetPanelLoc_General()
        Me.PanelInput.Left = 5
        Me.PanelInput.Top = 166
        Me.PanelInput.Width = 638
        Me.PanelInput.Height = 144
        If settingPage = settingsPages.OSKey Then
            Me.LabelInput.Width = 300
        Else
            Me.LabelInput.Width = 150
        End If

        ' Panel6 is kept 6 px shorter than PanelInput, the same relation most list layouts in
        ' SelectFunction keep.
        Me.Panel6.Height = Me.PanelInput.Height - 6
        Me.ListBoxLang.Visible = False

        Me.LabelTime.Visible = False
        Me.LabelInputTime.Visible = False

    End Sub
    ''' <summary>
    ''' Builds the captions for all five pages on every call, then shows the row for newMenuPage,
    ''' recomputes Max_Menu_Index and rebuilds the softkeys. The meter entry's caption is built from
    ''' the model and address saved in the settings files.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)
        Dim passcodeText As String
        Dim MeterText As String = translate("Select Meter")
        Dim model_no As String = File_io.read_file("meter_model")
        Dim gpib_address As String
        ' With no saved model, the caption shows a default model.
        If model_no = "" Then model_no = "8081"
        MeterText &= " [" & translate("Meter") & "=" & model_no
        gpib_address = File_io.read_file("gpib_address")
        If Not gpib_address = "" Then MeterText &= " " & translate(": GPIB=") & gpib_address
        MeterText &= "]"

        Dim ErrorLoggingText As String = translate("Error Logging")
        Dim SpecialDisplayText As String = translate("Specification display in warmup")
        ' ON when the errorlogging data file exists in SettingsFlashPath, regardless of its
        ' contents; OFF otherwise.
        If System.IO.File.Exists(SettingsFlashPath & "\errorlogging.dat") Then ErrorLoggingText &= " [" & translate("ON") & "]" Else ErrorLoggingText &= " [" & translate("OFF") & "]"
        If showSpecificationDuringWarmup = True Then SpecialDisplayText &= " [" & translate("ON") & "]" Else SpecialDisplayText &= " [" & translate("OFF") & "]"


        If UseMonoColours Then passcodeText = translate("Mono Colour Scheme [ON]") Else passcodeText = translate("Mono Colour Scheme [OFF]")

        Dim testModeText As String
        If debug_mode Then testModeText = translate("Test Mode [ON]") Else testModeText = translate("Test Mode [OFF]")

        ' MenuText(page, entry). The first index is the numeric value of menuPages: MainMenu 0,
        ' SettingsMenu 1, MeterMenu 2, ServiceMenu 3, SettingsMenu2 4. The second index is the
        ' label number minus one. The first empty string on a row ends that page's selectable
        ' list.
        Dim MenuText(4, 10) As String
        MenuText(0, 0) = translate("Run a Procedure")
        MenuText(0, 1) = translate("Load a Previous Calibration")
        MenuText(0, 2) = translate("Import Procedures from USB")
        MenuText(0, 3) = translate("Export Procedures to USB")
        MenuText(0, 4) = translate("Export Calibration Data to USB")
        MenuText(0, 5) = translate("Export Calibration Backup Files to USB")
        MenuText(0, 6) = translate("Calibration / Adjustment Mode")
        MenuText(0, 7) = translate("Restart Calibrator")
        MenuText(0, 8) = ""
        MenuText(0, 9) = ""
        MenuText(0, 10) = ""

        MenuText(1, 0) = translate("View Configuration")
        MenuText(1, 1) = translate("Set Passcode")
        MenuText(1, 2) = translate("Set Test Report Number")
        MenuText(1, 3) = translate("Set Language")
        MenuText(1, 4) = translate("Backup Calibration Data")
        MenuText(1, 5) = translate("Restore Calibration Data")
        MenuText(1, 6) = translate(MeterText)
        MenuText(1, 7) = translate("Update System [Via USB Device Port]")
        ' In a WinForms label a single ampersand marks a mnemonic, so "&&" is needed to display
        ' one ampersand.
        MenuText(1, 8) = translate("Set System Date && Time")
        MenuText(1, 9) = translate("Configure Beeper")
        MenuText(1, 10) = translate("Set Specification Display Mode")
        MenuText(2, 0) = translate("Cyvonia 8081")
        MenuText(2, 1) = translate("Fluke 8508A")
        MenuText(2, 2) = ""
        MenuText(2, 3) = ""
        MenuText(2, 4) = ""
        MenuText(2, 5) = ""
        MenuText(2, 6) = ""
        MenuText(2, 7) = ""
        MenuText(2, 8) = ""
        MenuText(2, 9) = ""
        MenuText(2, 10) = ""

        MenuText(3, 0) = translate("Initialise System [FACTORY NETWORK]")
        MenuText(3, 1) = translate("Import Procedures [FACTORY NETWORK]")
        MenuText(3, 2) = translate("Unlock Calibrator")
        MenuText(3, 3) = translate("List COM Ports")
        MenuText(3, 4) = translate(testModeText)
        MenuText(3, 5) = translate("Printer Test")
        MenuText(3, 6) = translate("Communication Test")
        MenuText(3, 7) = translate(passcodeText)
        MenuText(3, 8) = translate("Manual Calibration [FACTORY MODE]")
        MenuText(3, 9) = translate("Create Factory Restore Point [FACTORY]")
        MenuText(3, 10) = ""
        MenuText(4, 0) = translate("Set GPIB Address")
        MenuText(4, 1) = translate("Set Emulation Mode")
        MenuText(4, 2) = ErrorLoggingText
        MenuText(4, 3) = SpecialDisplayText
        MenuText(4, 4) = translate("Calibrate Touch Screen")
        MenuText(4, 5) = ""
        MenuText(4, 6) = ""
        MenuText(4, 7) = ""
        MenuText(4, 8) = ""
        MenuText(4, 9) = ""
        MenuText(4, 10) = ""

        Dim i As Integer = 0

        ' Between them these conditions cover every page, so the softkeys are rebuilt here on each
        ' call. menuPage has not changed yet, which is why the rebuild at the end of the Try is
        ' needed.
        If menuPage = menuPages.SettingsMenu And newMenuPage = menuPages.SettingsMenu2 Then
            InitialiseMenu()
        ElseIf menuPage = menuPages.SettingsMenu2 Then
            InitialiseMenu()
        ElseIf Not menuPage = menuPages.SettingsMenu Or Not menuPage = menuPages.SettingsMenu2 Then
            InitialiseMenu()
        End If

        ' From here on, menuPage is the new page; the heading and the rows read below both use it.
        menuPage = newMenuPage

        If menuPage = menuPages.MainMenu Then
            Me.labelHeading.Text = translate("Main Menu")
        ElseIf menuPage = menuPages.SettingsMenu Then
            Me.labelHeading.Text = translate("Configuration Menu") & " (1 " & translate("of") & " 2)"
        ElseIf menuPage = menuPages.SettingsMenu2 Then
            Me.labelHeading.Text = translate("Configuration Menu") & " (2 " & translate("of") & " 2)"
        ElseIf menuPage = menuPages.MeterMenu Then
            Me.labelHeading.Text = translate("Reference Meter Menu")
        Else
            Me.labelHeading.Text = translate("Service Menu")
        End If

        ' -1 means "no empty entry found yet". The first empty label sets it to the number of
        ' entries before it. For example, the main menu has eight entries, so Label9 is the first
        ' empty label and the value becomes 8; the meter menu gives 2. Page 1 of the configuration
        ' menu fills all eleven, so the value stays -1 and becomes 11 below.
        Max_Menu_Index = -1
        Dim ctr As Control
        Try
            For i = 1 To 11
                For Each ctr In Me.panelFunctions.Controls
                    ' The name must match exactly, so "Label1" does not also match Label10 or
                    ' Label11.
                    If ctr.Name = "Label" & i.ToString() Then
                        If menuPage = menuPages.ServiceMenu Then
                            ctr.Text = MenuText(menuPage, i - 1)
                        ElseIf menuPage = menuPages.SettingsMenu Then
                            ctr.Text = MenuText(menuPage, i - 1)
                        Else
                            ctr.Text = MenuText(menuPage, i - 1)
                        End If

                        ' The selected label is highlighted even when empty. Non-selected empty
                        ' labels keep whatever colours they already had.
                        If i = Selected_Menu_Index Then
                            ctr.BackColor = TransBlueColour
                            ctr.ForeColor = Color.White
                        Else
                            If Not ctr.Text = "" Then
                                ctr.BackColor = LightBlueColour
                                ctr.ForeColor = TransBlueColour
                            End If
                        End If
                        If ctr.Text = "" And Max_Menu_Index = -1 Then Max_Menu_Index = i - 1
                    End If
                Next
            Next
            If Max_Menu_Index = -1 Then Max_Menu_Index = 11
            ' Rebuilt again now that menuPage holds the new page, so the Config caption names the
            ' right destination.
            InitialiseMenu()

        Catch ex As Exception
            ' Any failure while filling the labels is reported with ErrorToString, and the page
            ' may be left partly drawn.
            FormMessage.ShowMessage("Error during function menu creation [ERROR = " & ErrorToString() & "]")
        End Try

    End Sub

    ''' <summary>
    ''' Applies an update from the USB path or the network path, taking each item only if its file
    ''' is present in the source folder. The items are firmware, connection diagrams, languages, two
    ''' specification files, a custom IDN response and HF scope calibration; the error log is also
    ''' copied back to the source. Only a firmware copy that passes verification ends with a restart
    ''' countdown and a close with DialogResult Yes.
    ''' </summary>
    Private Sub RunUpdate(ByVal sourceType As String)

        Dim fs1 As IO.FileStream = Nothing
        Dim fs2 As IO.FileStream = Nothing
        Dim updateResult As Boolean = False
        ' Staging folder for the new executable; it is deleted again at the end if the update
        ' fails.
        Dim updatePath As String = "\NANDFlash\Update"
        Dim i As Long
        Dim PreserveUSBMessage = ""
        Dim InvertLabel As Boolean = False
        Dim copySuccess As Boolean = True
        Dim updatecompletecheck As Boolean = False
        Dim sourceDIR As String

        Me.PanelUpdate.Visible = True
        Me.LabelUpdate.Text = ""
        Me.Refresh()
        ' InvertLabel is passed as the DeleteFiles argument below. A network update therefore
        ' empties the existing diagrams and languages first, while a USB update only adds or
        ' overwrites same-named files.
        If sourceType = "USB" Then
            sourceDIR = usbUpdatePath
            InvertLabel = False
        Else
            sourceDIR = networkUpdatePath
            InvertLabel = True
        End If

        Try

            ' The executable's presence is the only thing that sets updatecompletecheck, and that
            ' flag decides at the end between restarting and only reporting.
            If System.IO.File.Exists(sourceDIR & "\Calibrator.exe") Then
                updatecompletecheck = True
                Me.LabelUpdate.Text = translate("Updating Firmware from") & " " & Chr(13) & sourceDIR & "..."
                Me.LabelUpdate.Refresh()

                If Not IO.Directory.Exists(updatePath) Then
                    IO.Directory.CreateDirectory(updatePath)
                End If

                ' Overwrite is allowed, so a copy left in the staging folder by an earlier attempt
                ' is replaced.
                System.IO.File.Copy(sourceDIR & "\Calibrator.exe", updatePath & "\Calibrator.exe", True)

                Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                Me.LabelUpdate.Refresh()

                Dim fi1 As System.IO.FileInfo
                fi1 = New System.IO.FileInfo(updatePath & "\Calibrator.exe")
                Dim fi2 As System.IO.FileInfo
                fi2 = New System.IO.FileInfo(sourceDIR & "\Calibrator.exe")

                fs1 = System.IO.File.Open(updatePath & "\Calibrator.exe", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                fs2 = System.IO.File.Open(sourceDIR & "\Calibrator.exe", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Me.LabelUpdate.Text &= translate("Verifying Firmware") & "..."
                Me.LabelUpdate.Refresh()

                ' Verification requires both lengths to be equal and non-zero, then compares the
                ' staged copy with the source byte by byte. The first mismatch clears copySuccess
                ' and stops the loop.
                If fi1.Length > 0 AndAlso fi1.Length = fi2.Length Then
                    Me.LabelProgBar.Width = 0
                    Me.LabelProgBG.Visible = True
                    Me.LabelProgBG.Refresh()
                    Me.LabelProgBar.Visible = True
                    Me.LabelProgBar.Refresh()

                    For i = 0 To fs1.Length - 1
                        ' The bar is rescaled every 4000 bytes. For example, with a 600 px
                        ' background and a 1,000,000-byte file, byte 500,000 gives a 300 px bar. A
                        ' USB source also pauses 10 ms at each of these points.
                        If i Mod 4000 = 0 Then
                            Me.LabelProgBar.Width = (Me.LabelProgBG.Width * i) / fs1.Length
                            If sourceType = "USB" Then Threading.Thread.Sleep(10)
                            Me.LabelProgBar.Refresh()
                        End If
                        If Not fs2.ReadByte() = fs1.ReadByte Then
                            copySuccess = False
                            Exit For
                        End If

                    Next
                Else
                    copySuccess = False
                End If
                Me.LabelProgBar.Width = 0
                Me.LabelProgBG.Visible = False
                Me.LabelProgBar.Visible = False

                ' Closed here on the normal path. The outer Catch closes them instead if an
                ' exception occurs between opening and this point.
                fs1.Close()
                fs2.Close()

                Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                Me.LabelUpdate.Refresh()

            End If

            ' ImportDiagrams returns True only when it copied at least one file, so this status
            ' line appears only then. ShowProgress is a fixed animation that runs after the copy
            ' has already finished.
            If ImportDiagrams(sourceDIR, InvertLabel) Then
                Me.LabelUpdate.Text &= translate("Importing Connection Diagrams") & "..."
                Me.LabelUpdate.Refresh()
                ShowProgress()
                Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                Me.LabelUpdate.Refresh()
            End If

            If ImportLanguages(sourceDIR, InvertLabel) Then
                Me.LabelUpdate.Text &= translate("Importing Languages") & "..."
                Me.LabelUpdate.Refresh()
                ShowProgress()
                Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                Me.LabelUpdate.Refresh()
            End If

            ' Imports the update specification data for the appropriate calibrator

            If System.IO.File.Exists(sourceDIR & "\4010_Specification.4000spec") Then
                Try

                    Me.LabelUpdate.Text &= translate("Importing Specifications") & "..."
                    Me.LabelUpdate.Refresh()
                    ' Both the old copy of this specification file and the generic Specification
                    ' file are deleted before the new copy is made. On failure the full exception
                    ' text goes to errormessage.txt on DataUSBPath, and after a 5 s pause the
                    ' update continues with the next item.
                    If System.IO.File.Exists("\NANDFlash\4010_Specification.4000spec") Then
                        System.IO.File.Delete("\NANDFlash\4010_Specification.4000spec")
                    End If
                    If System.IO.File.Exists("\NANDFlash\Specification.4000spec") Then
                        System.IO.File.Delete("\NANDFlash\Specification.4000spec")

                    End If
                    System.IO.File.Copy(sourceDIR & "\4010_Specification.4000spec", "\NANDFlash\4010_Specification.4000spec", True)
                    Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    Me.LabelUpdate.Text &= translate("Failed") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Try

                        Dim ERRfile As String = "errormessage.txt"

                        Dim SW As System.IO.StreamWriter
                        SW = New System.IO.StreamWriter(DataUSBPath & "\" & ERRfile)
                        Threading.Thread.Sleep(500)
                        SW.Write(ex.ToString)
                        Threading.Thread.Sleep(500)
                        SW.Close()
                    Catch ex2 As Exception
                        FormMessage.ShowMessage("Error creating test file")
                    End Try
                    Threading.Thread.Sleep(5000)
                End Try
            End If

            ' Same pattern for the second specification file, except that only its own previous
            ' copy is deleted.
            If System.IO.File.Exists(sourceDIR & "\4015_Specification.4000spec") Then
                Try

                    Me.LabelUpdate.Text &= translate("Importing Specifications") & "..."
                    Me.LabelUpdate.Refresh()

                    If System.IO.File.Exists("\NANDFlash\4015_Specification.4000spec") Then
                        System.IO.File.Delete("\NANDFlash\4015_Specification.4000spec")

                    End If
                    System.IO.File.Copy(sourceDIR & "\4015_Specification.4000spec", "\NANDFlash\4015_Specification.4000spec", True)

                    Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    Me.LabelUpdate.Text &= translate("Failed") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Try

                        Dim ERRfile As String = "errormessage.txt"

                        Dim SW As System.IO.StreamWriter
                        SW = New System.IO.StreamWriter(DataUSBPath & "\" & ERRfile)
                        Threading.Thread.Sleep(500)
                        SW.Write(ex.ToString)
                        Threading.Thread.Sleep(500)
                        SW.Close()
                    Catch ex2 As Exception
                        FormMessage.ShowMessage("Error creating test file")
                    End Try
                    Threading.Thread.Sleep(5000)
                End Try
            End If

            ' The response file is stored under a different name, custom_IDN.dat, in the settings
            ' folder; the folder is created if missing.
            If System.IO.File.Exists(sourceDIR & "\custom_IDN.4000IDN") Then
                Try
                    If Not IO.Directory.Exists(SettingsFlashPath) Then
                        IO.Directory.CreateDirectory(SettingsFlashPath)
                    End If
                    Me.LabelUpdate.Text &= translate("Importing custom IDN response") & "..."
                    Me.LabelUpdate.Refresh()
                    System.IO.File.Copy(sourceDIR & "\custom_IDN.4000IDN", SettingsFlashPath & "\custom_IDN.dat", True)
                    Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    Me.LabelUpdate.Text &= translate("Failed") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(5000)
                End Try
            End If

            ' An existing HF scope calibration is first copied into calBackupPath under an
            ' SSGBackup- timestamp name, the prefix BackupCalFactors also uses. RestoreCalFactors
            ' treats names containing "SSG" as a straight file copy back.
            If System.IO.File.Exists(sourceDIR & "\HFScopeCal" & CalFileExtension) Then
                Try
                    If Not IO.Directory.Exists(calFactorPath) Then
                        IO.Directory.CreateDirectory(calFactorPath)
                    End If

                    Dim BackupDateStr As String = Format(Now, "yyyyMMdd-HHmmss")
                    Dim BackupFileName As String = "SSGBackup-" & BackupDateStr

                    If System.IO.File.Exists(calFactorPath & "\HFScopeCal" & CalFileExtension) Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Performing backup of HF Scope Cal") & " :" & calBackupPath & "\" & BackupFileName & calBackupExtension & vbNewLine & vbNewLine
                        Me.LabelUpdate.Refresh()
                        System.IO.File.Copy(calFactorPath & "\HFScopeCal" & CalFileExtension, calBackupPath & "\" & BackupFileName & calBackupExtension, True)
                        Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                        Me.LabelUpdate.Refresh()
                        System.Threading.Thread.Sleep(1000)
                    End If

                    Me.LabelUpdate.Text &= translate("Importing HF Scope Calibration") & "..."
                    Me.LabelUpdate.Refresh()
                    System.IO.File.Copy(sourceDIR & "\HFScopeCal.4000cal", calFactorPath & "\HFScopeCal" & CalFileExtension, True)
                    Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    Me.LabelUpdate.Text &= translate("Failed") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(5000)
                End Try
            End If

            ' This item copies in the opposite direction: the device's remote command error log is
            ' written to the update source as error_log.err.
            If System.IO.File.Exists(SettingsFlashPath & "\remoteCommandError.dat") Then
                Try
                    Me.LabelUpdate.Text &= translate("Copying error logs") & "..."
                    Me.LabelUpdate.Refresh()
                    System.IO.File.Copy(SettingsFlashPath & "\remoteCommandError.dat", sourceDIR & "\error_log.err", True)
                    Me.LabelUpdate.Text &= translate("OK") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(1000)

                Catch ex As Exception
                    Me.LabelUpdate.Text &= translate("Failed") & Chr(13)
                    Me.LabelUpdate.Refresh()
                    Threading.Thread.Sleep(5000)
                End Try

            End If

            ' Three outcomes. Verified firmware leads to the countdown and a close with Yes.
            ' Firmware that failed verification gives updateResult False, so the staged executable
            ' is deleted below. No firmware shows the accumulated log or a no-files message and
            ' counts as success.
            If updatecompletecheck And copySuccess Then
                Me.LabelUpdate.Text &= translate("Update Complete") & Chr(13)
                Me.LabelUpdate.Refresh()
                If sourceType = "USB" Then
                    Me.LabelUSBMsg.Text = translate("REMOVE USB DRIVE TO PROCEED")
                    ' The loop holds until the executable is no longer visible at the source, that
                    ' is, the drive is removed or the file is gone. The message blinks once a
                    ' second, and there is no timeout.
                    While System.IO.File.Exists(sourceDIR & "\Calibrator.exe")
                        Me.LabelUSBMsg.Visible = Not Me.LabelUSBMsg.Visible
                        Me.LabelUSBMsg.Refresh()
                        System.Threading.Thread.Sleep(1000)
                    End While

                    ' Holds the log so far, so each countdown frame replaces only the trailing
                    ' countdown line.
                    PreserveUSBMessage = Me.LabelUpdate.Text
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...3" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    Me.LabelUpdate.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...2" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...1" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting...Wait") & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(500)

                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                    FormMessage.ShowAutoCloseMessage(translate("Note : Screen will go blank during restart"), 3, False, False)

                    Me.Close()

                Else
                    PreserveUSBMessage = Me.LabelUpdate.Text
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...3" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...2" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting") & "...1" & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    Me.LabelUpdate.Text = PreserveUSBMessage & translate("System Restarting...Wait") & Chr(13) & translate("Note : Screen will go blank during restart")
                    Me.LabelUpdate.Refresh()
                    System.Threading.Thread.Sleep(500)
                End If

                Me.PanelUpdate.Visible = False
                Me.Refresh()
                updateResult = True

                ' Yes makes FormSettings_Closed run the quit callback rather than the close
                ' callback.
                Me.DialogResult = Windows.Forms.DialogResult.Yes
                Me.Close()

            ElseIf updatecompletecheck And Not copySuccess Then
                Me.PanelUpdate.Visible = False
                FormMessage.ShowMessage(sourceType & translate(" Verify Failed"))
                updateResult = False
            Else
                Me.PanelUpdate.Visible = False
                Me.Refresh()
                If Not Me.LabelUpdate.Text = "" Then
                    ' The whole log is passed to translate as a single string together with the
                    ' prompt.
                    FormMessage.ShowMessage(translate(Me.LabelUpdate.Text & Chr(13) & "Click OK to Continue."))
                Else
                    FormMessage.ShowMessage(translate("No updates performed (no files detected)" & Chr(13) & translate("Click OK to Continue.")))
                End If
                updateResult = True

            End If

        Catch ex As Exception
            Me.LabelProgBar.Width = 0
            Me.PanelUpdate.Visible = False
            FormMessage.ShowMessage(translate("Error transferring file from") & " " & sourceType)
            If Not fs1 Is Nothing Then fs1.Close()
            If Not fs2 Is Nothing Then fs2.Close()

        End Try

        ' Reached after a verification failure or any exception. The staged executable is removed
        ' and the cancellation reported, and any error during this cleanup is ignored.
        If Not updateResult Then

            Try
                If System.IO.File.Exists(updatePath & "\Calibrator.exe") Then System.IO.File.Delete(updatePath & "\Calibrator.exe")

                Me.PanelUpdate.Visible = False
                If sourceType = "USB" Then
                    FormMessage.ShowMessage(sourceType & " " & translate("Update Cancelled"))
                Else
                    FormMessage.ShowMessage(sourceType & " " & translate("Update Cancelled"))
                End If

            Catch

            End Try


        End If
    End Sub

    ' Import the procedures. The target destination is erased first when DeleteFiles is set.
    Private Sub ImportProcedures(ByVal sourceDIR As String, Optional ByVal DeleteFiles As Boolean = False)

        Dim filePath As String
        Dim fs As System.IO.FileInfo

        Try
            ' Creates this fixed folder if missing. The delete and copy steps below use ProcPath.
            If Not System.IO.Directory.Exists("\NANDFlash\Procedures") Then
                System.IO.Directory.CreateDirectory("\NANDFlash\Procedures")
            End If

            If DeleteFiles Then
                ' Empties the procedures.
                For Each filePath In System.IO.Directory.GetFiles(ProcPath, "*.4000proc")
                    If System.IO.File.Exists(filePath) Then System.IO.File.Delete(filePath)
                Next
            End If

            ' Loops through each file in the update folder.
            For Each filePath In System.IO.Directory.GetFiles(sourceDIR, "*.4000proc")
                fs = New System.IO.FileInfo(filePath)
                ' Only the file name is kept, so each file lands directly in ProcPath and replaces
                ' any same-named procedure.
                If System.IO.File.Exists(filePath) Then System.IO.File.Copy(filePath, ProcPath & "\" & fs.Name, True)
            Next
        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred while importing procedures."))
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once at least one language file has been copied. An exception shows a message
    ''' and returns whatever value was set before it occurred.
    ''' </summary>
    Private Function ImportLanguages(ByVal sourceDIR As String, Optional ByVal DeleteFiles As Boolean = False) As Boolean


        Dim filePath As String
        Dim fs As System.IO.FileInfo
        ImportLanguages = False
        Try
            If Not System.IO.Directory.Exists(LangPath) Then
                System.IO.Directory.CreateDirectory(LangPath)
            End If

            ' RunUpdate passes True here for a network source, which removes every installed
            ' .4000lang file before copying.
            If DeleteFiles Then
                ' Empties the languages.
                For Each filePath In System.IO.Directory.GetFiles(LangPath, "*.4000lang")
                    If System.IO.File.Exists(filePath) Then System.IO.File.Delete(filePath)
                Next
            End If

            ' Loops through each file in the update folder.
            For Each filePath In System.IO.Directory.GetFiles(sourceDIR, "*.4000lang")
                fs = New System.IO.FileInfo(filePath)
                If System.IO.File.Exists(filePath) Then System.IO.File.Copy(filePath, LangPath & "\" & fs.Name, True)
                ImportLanguages = True
            Next
        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred while importing languages."))
        End Try
    End Function

    ''' <summary>
    ''' Always empties the sound folder of .wav files before copying, then returns True if any file
    ''' was copied. Exceptions are ignored silently, so a failure can leave the folder partly
    ''' filled.
    ''' </summary>
    Private Function ImportSounds(ByVal sourceDIR As String) As Boolean

        Dim filePath As String
        Dim fs As System.IO.FileInfo

        ImportSounds = False
        Try
            If Not System.IO.Directory.Exists(SoundPath) Then
                System.IO.Directory.CreateDirectory(SoundPath)
            End If

            For Each filePath In System.IO.Directory.GetFiles(SoundPath, "*.wav")
                If System.IO.File.Exists(filePath) Then System.IO.File.Delete(filePath)
            Next

            For Each filePath In System.IO.Directory.GetFiles(sourceDIR, "*.wav")
                fs = New System.IO.FileInfo(filePath)
                If System.IO.File.Exists(filePath) Then System.IO.File.Copy(filePath, SoundPath & "\" & fs.Name, True)
                ImportSounds = True
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Only connections_*.jpg files are deleted or copied; other images in DiagramPath stay. Unlike
    ''' ImportLanguages, errors are ignored without a message.
    ''' </summary>
    Private Function ImportDiagrams(ByVal sourceDIR As String, Optional ByVal DeleteFiles As Boolean = False) As Boolean

        Dim filePath As String
        Dim fs As System.IO.FileInfo
        ImportDiagrams = False
        Try
            If Not System.IO.Directory.Exists(DiagramPath) Then
                System.IO.Directory.CreateDirectory(DiagramPath)
            End If

            If DeleteFiles Then
                ' Empties the diagrams.
                For Each filePath In System.IO.Directory.GetFiles(DiagramPath, "connections_*.jpg")
                    If System.IO.File.Exists(filePath) Then System.IO.File.Delete(filePath)
                Next
            End If

            ' Loops through each file in the update folder.
            For Each filePath In System.IO.Directory.GetFiles(sourceDIR, "connections_*.jpg")
                fs = New System.IO.FileInfo(filePath)
                If System.IO.File.Exists(filePath) Then System.IO.File.Copy(filePath, DiagramPath & "\" & fs.Name, True)
                ImportDiagrams = True
            Next
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Looks for the key file on the network path first and the USB path second, copying the first
    ''' one found to setting_oskey.dat. The confirmation shows the key as read back from the saved
    ''' setting. The not-found message names only the network location.
    ''' </summary>
    Private Sub ImportOSKey()
        Try
            If Not System.IO.Directory.Exists(SettingsFlashPath) Then
                System.IO.Directory.CreateDirectory(SettingsFlashPath)
            End If
            If System.IO.File.Exists(networkUpdatePath & "\WEC7 PRODUCT KEY.txt") Then
                System.IO.File.Copy(networkUpdatePath & "\WEC7 PRODUCT KEY.txt", SettingsFlashPath & "\setting_oskey.dat", True)
                FormMessage.ShowMessage("OS Product Key datafile copied OK" & Chr(13) & Chr(13) & "Key = " & File_io.read_file("setting_oskey") & Chr(13) & Chr(13) & "Click OK to continue")
            Else
                If System.IO.File.Exists(usbUpdatePath & "\WEC7 PRODUCT KEY.txt") Then
                    System.IO.File.Copy(usbUpdatePath & "\WEC7 PRODUCT KEY.txt", SettingsFlashPath & "\setting_oskey.dat", True)
                    FormMessage.ShowMessage("OS Product Key datafile copied OK" & Chr(13) & Chr(13) & "Key = " & File_io.read_file("setting_oskey") & Chr(13) & Chr(13) & "Click OK to continue")
                Else
                    FormMessage.ShowMessage("OS Product Key datafile : " & Chr(13) & Chr(13) & networkUpdatePath & "\WEC7 PRODUCT KEY.txt" & Chr(13) & Chr(13) & "Not Found.")
                End If
            End If
        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred while importing OS Product Key Datafile.")
        End Try
    End Sub

    ''' <summary>
    ''' Fixed animation of about 2.5 s, unrelated to real progress: 50 steps (i = 1, 3, …, 99) of 50
    ''' ms each. The width is CInt(background width / 100) * i, so a 600 px background gives 6 px
    ''' per step value and ends at 594 px before the bar is hidden.
    ''' </summary>
    Private Sub ShowProgress()
        Me.LabelProgBar.Width = 0
        Me.LabelProgBG.Visible = True
        Me.LabelProgBG.Refresh()
        Me.LabelProgBar.Visible = True
        Me.LabelProgBar.Refresh()

        Dim i As Integer
        For i = 1 To 100 Step 2
            Me.LabelProgBar.Width = CInt(Me.LabelProgBG.Width / 100) * i
            Me.LabelProgBar.Refresh()
            Threading.Thread.Sleep(50)
        Next
        Me.LabelProgBar.Width = Me.LabelProgBG.Width
        Me.LabelProgBar.Width = 0
        Me.LabelProgBG.Visible = False
        Me.LabelProgBG.Refresh()
        Me.LabelProgBar.Visible = False
        Me.LabelProgBar.Refresh()

    End Sub
    ''' <summary>
    ''' Writes four fixed lines to a test file in DataFlashPath, with pauses around the write. Any
    ''' failure is reported with a message.
    ''' </summary>
    Private Sub CreateUSBTestFile()
        Try

            Dim TestFile As String = "\testfile.4000cal"

            Dim SW As System.IO.StreamWriter
            SW = New System.IO.StreamWriter(DataFlashPath & "\" & TestFile)
            Threading.Thread.Sleep(500)
            SW.Write("TEST LINE 1" & vbNewLine & "TEST LINE 2" & vbNewLine & "TEST LINE 3" & vbNewLine & "TEST LINE 4")
            Threading.Thread.Sleep(500)
            Threading.Thread.Sleep(500)
            SW.Close()
        Catch ex As Exception
            FormMessage.ShowMessage(translate("An error occurred while creating test file"))
        End Try
    End Sub
    ''' <summary>
    ''' A touch in the left 100 px only shows a tip. Further right, the vertical position is matched
    ''' top-down against each label's Bottom, and the matching entry is selected only if it is
    ''' within Max_Menu_Index. For example, with Max_Menu_Index = 8, a touch in Label10's band does
    ''' nothing.
    ''' </summary>
    Private Sub panelFunctions_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelFunctions.MouseMove
        If e.X > 100 Then
            If e.Y <= Label1.Bottom Then
                If Max_Menu_Index >= 1 Then SetMenuSelection(1)
            ElseIf e.Y <= Label2.Bottom Then
                If Max_Menu_Index >= 2 Then SetMenuSelection(2)
            ElseIf e.Y <= Label3.Bottom Then
                If Max_Menu_Index >= 3 Then SetMenuSelection(3)
            ElseIf e.Y <= Label4.Bottom Then
                If Max_Menu_Index >= 4 Then SetMenuSelection(4)
            ElseIf e.Y <= Label5.Bottom Then
                If Max_Menu_Index >= 5 Then SetMenuSelection(5)
            ElseIf e.Y <= Label6.Bottom Then
                If Max_Menu_Index >= 6 Then SetMenuSelection(6)
            ElseIf e.Y <= Label7.Bottom Then
                If Max_Menu_Index >= 7 Then SetMenuSelection(7)
            ElseIf e.Y <= Label8.Bottom Then
                If Max_Menu_Index >= 8 Then SetMenuSelection(8)
            ElseIf e.Y <= Label9.Bottom Then
                If Max_Menu_Index >= 9 Then SetMenuSelection(9)
            ElseIf e.Y <= Label10.Bottom Then
                If Max_Menu_Index >= 10 Then SetMenuSelection(10)
            Else
                If Max_Menu_Index >= 11 Then SetMenuSelection(11)
            End If
        Else
            FormMessage.ShowAutoCloseMessage(translate("TIP : Select using digital control, or simply touch a function"), 2, True, False)
        End If
    End Sub
    ''' <summary>
    ''' Repaints only visible labels, giving the chosen one the highlight colours and the rest the
    ''' list colours. The marker is hidden while it moves to the chosen label's Top + 13. The chosen
    ''' index and the dial text are then updated.
    ''' </summary>
    Private Sub SetMenuSelection(ByVal SelectedIndex As Integer)
        Dim ctr As Control
        Dim i As Integer = 0
        For i = 1 To 11
            For Each ctr In Me.panelFunctions.Controls
                If ctr.Name = "Label" & i.ToString() And ctr.Visible Then
                    If i = SelectedIndex Then
                        ctr.BackColor = TransBlueColour
                        ctr.ForeColor = Color.White
                        Me.LabelMenuMarker.Visible = False
                        Select Case i
                            ' Entry 6 places the marker at 85 px; every other entry uses 45 px.
                            Case 6
                                Me.LabelMenuMarker.Left = 85
                            Case Else
                                Me.LabelMenuMarker.Left = 45
                        End Select
                        Me.LabelMenuMarker.Top = ctr.Top + 13
                        Me.LabelMenuMarker.Visible = True
                    Else
                        ctr.BackColor = LightBlueColour
                        ctr.ForeColor = TransBlueColour
                    End If
                End If
            Next
        Next
        Selected_Menu_Index = SelectedIndex
        ' For example, with entry 3 selected on the main menu, the dial reads "3/8".
        Me.LabelDial.Text = SelectedIndex.ToString & "/" & Max_Menu_Index.ToString
    End Sub
    ''' <summary>
    ''' MouseMove has already moved the highlight under the finger, so one tap both picks and runs
    ''' the entry. With the input panel open, the same tap commits the panel instead.
    ''' </summary>
    Private Sub panelFunctions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelFunctions.Click

        ' Acts as if the SELECT button was pressed.
        MenuButton(3)
    End Sub
    ''' <summary>
    ''' Runs the entry at MenuIndex on the current page. Indexes follow the MenuText row order built
    ''' in SetMenuPage, so any change to those rows must be matched here. Entries either act at
    ''' once, open the input panel with a settingPage for MenuButton to commit, or set
    ''' selected_function and close.
    ''' </summary>
    Private Sub SelectFunction(ByVal MenuIndex As Integer)
        Try
            If menuPage = menuPages.MainMenu Then
                ' Main menu buttons.
                If MenuIndex = 1 Then
                    ' Check folder has procedures....
                    If Not System.IO.Directory.Exists(ProcPath) Then
                        System.IO.Directory.CreateDirectory(ProcPath)
                    End If
                    ' UBound of an empty array is -1, so at least one matching file is required.
                    ' The pattern has no dot before the extension.
                    Dim sProcFiles() As String = System.IO.Directory.GetFiles(ProcPath, "*4000proc")
                    If UBound(sProcFiles) >= 0 Then
                        selected_function = 52
                        Me.Close()
                    Else
                        FormMessage.ShowAutoCloseMessage(translate("No procedure files (.4000proc) found"), 1, True, False)
                    End If

                ElseIf MenuIndex = 2 Then
                    If Not System.IO.Directory.Exists(DataFlashPath) Then System.IO.Directory.CreateDirectory(DataFlashPath)

                    Dim sCalFiles() As String = System.IO.Directory.GetFiles(DataFlashPath, "*4000cal")
                    If UBound(sCalFiles) >= 0 Then
                        selected_function = 55
                        Me.Close()
                    Else
                        FormMessage.ShowAutoCloseMessage(translate("No calibration files (.4000cal) found"), 1, True, False)
                    End If
                ElseIf MenuIndex = 3 Then

                    ' DeleteFiles is False, so the USB procedures are merged into the existing
                    ' ones.
                    ImportProcedures(usbUpdatePath, False)
                    FormMessage.ShowAutoCloseMessage(translate(translate("Procedures imported from USB OK")), 2, True, False)

                ElseIf MenuIndex = 4 Then
                    FormMessage.ShowAutoCloseMessage(translate("Option Not Installed"), 1, True, False)
                ElseIf MenuIndex = 5 Then
                    ' Answering Yes deletes each calibration file from the device after it has
                    ' been copied.
                    If FormMessage.ShowYesNo(translate("Copy files to USB") & " - " & Chr(13) & translate("Delete files after copying?")) Then
                        ExportCalToUSB(True)
                    Else
                        ExportCalToUSB(False)
                    End If
                ElseIf MenuIndex = 6 Then
                    ExportCalBackupsToUSB(False)
                ElseIf MenuIndex = 7 Then

                    ' Less than 30 minutes since turnontime needs confirmation. Both accepting
                    ' paths back up the calibration factors before setting selected_function to 50
                    ' and closing.
                    If (Now - turnontime).TotalMinutes < 30 Then
                        If FormMessage.ShowYesNo(translate("The calibrator has been turned on for less than 30 minutes") & Chr(13) & translate("Are you sure you wish to continue?")) Then
                            BackupCalFactors()
                            selected_function = 50
                            Me.Close()
                        Else
                            FormMessage.ShowAutoCloseMessage(translate("Calibration Aborted"), 2, True, False)
                        End If
                    Else
                        BackupCalFactors()
                        selected_function = 50
                        Me.Close()
                    End If

                ElseIf MenuIndex = 8 Then
                    ' Yes makes the Closed handler run the quit callback.
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                    Me.Close()
                End If
            ElseIf menuPage = menuPages.SettingsMenu Then
                ' Configuration menu (page 1) buttons.
                If MenuIndex = 1 Then
                    DisplaySettings()
                ElseIf MenuIndex = 2 Then

                    settingPage = settingsPages.SetPasscode
                    ' The field starts with the saved passcode text.
                    Me.LabelInput.Text = File_io.read_file("setting_password")
                    Me.LabelInputHeading.Text = translate("ENTER NEW PASSCODE")
                    Me.LabelInputHelp.Text = translate("Enter setting (Numeric ONLY) using Keypad then press ENTER")
                    Me.LabelInputTitle.Text = translate("NEW PASSCODE")
                    Me.PanelInput.Visible = True
                    SetPanelLoc_General()
                ElseIf MenuIndex = 3 Then

                    settingPage = settingsPages.TestNumber
                    Me.LabelInput.Text = File_io.read_file("setting_testnumber")
                    Me.LabelInputHeading.Text = translate("ENTER NEW TEST REPORT NUMBER")
                    Me.LabelInputHelp.Text = translate("Enter setting (Numeric ONLY) using Keypad then press ENTER")
                    Me.LabelInputTitle.Text = translate("START FROM")
                    Me.PanelInput.Visible = True
                    SetPanelLoc_General()
                ElseIf MenuIndex = 4 Then
                    settingPage = settingsPages.Language

                    Me.LabelInputHeading.Text = translate("SELECT A LANGUAGE")
                    Me.LabelInputHelp.Text = translate("Select a language using the digital dial then press ENTER")
                    Me.LabelInputTitle.Text = translate("LANGUAGE")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6

                    ' The list is filled from the installed language files; the selected item's
                    ' text becomes the saved language name on SELECT.
                    File_io.showFiles(".4000lang", Me.ListBoxLang)

                ElseIf MenuIndex = 5 Then

                    BackupCalFactors()

                ElseIf MenuIndex = 6 Then

                    settingPage = settingsPages.calFactorRestore
                    Me.LabelInputHeading.Text = File_io.translate("SELECT RESTORE POINT")
                    Me.LabelInputHelp.Text = translate("Select a restore point using the digital dial then press ENTER")
                    Me.LabelInputTitle.Text = translate("Restore Point")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True
                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6
                    ' The list is filled with the backup files; the chosen entry goes to
                    ' RestoreCalFactors on SELECT.
                    File_io.showFiles(calBackupExtension, Me.ListBoxLang)

                ElseIf MenuIndex = 7 Then
                    ' settingPage 0 is GPIB, the value under which MenuButton commits the meter
                    ' address typed after a meter is chosen.
                    SetMenuPage(menuPages.MeterMenu)
                    settingPage = 0
                    SetPanelLoc_General()
                ElseIf MenuIndex = 8 Then
                    RunUpdate("USB")
                ElseIf MenuIndex = 9 Then

                    ' While locked, the date and time cannot be changed.
                    If calibrator.Get_lock_Status() Then
                        FormMessage.ShowAutoCloseMessage(translate("Function disabled in evaluation period"), 2, False, False)
                    Else
                        settingPage = settingsPages.DateTime
                        Me.LabelInput.BackColor = Color.White
                        Me.LabelInput.Text = GetDate()
                        Me.LabelInputHeading.Text = translate("SET SYSTEM DATE && TIME")
                        Me.LabelInputHelp.Text = translate("Touch date or time to select, enter new setting then press ENTER")

                        Me.LabelInputTitle.Text = translate("DATE (Day/Month/Year)")
                        Me.PanelInput.Visible = True

                        Me.LabelTime.Text = translate("TIME (24 Hour Format)")
                        Me.LabelTime.Visible = True
                        ' The date field is white and the time field pale, marking the date as the
                        ' active field. Panel6_MouseUp swaps the colours.
                        Me.LabelInputTime.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
                        Me.LabelInputTime.Text = GetTime()
                        Me.LabelInputTime.Visible = True
                        Me.PanelInput.Left = 5
                        Me.PanelInput.Top = 144
                        Me.PanelInput.Width = 638
                        Me.PanelInput.Height = 180
                        Me.Panel6.Height = Me.PanelInput.Height - 6
                        Me.ListBoxLang.Visible = False
                    End If
                ElseIf MenuIndex = 10 Then
                    settingPage = settingsPages.Beeper

                    Me.LabelInputHeading.Text = translate("BEEPER MODE")
                    Me.LabelInputHelp.Text = translate("Select required beeper mode from list, then press ENTER")
                    Me.LabelInputTitle.Text = translate("BEEPER MODE")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True


                    Me.ListBoxLang.Items.Clear()
                    Me.ListBoxLang.Items.Add(translate("KEY & HV BEEP"))
                    Me.ListBoxLang.Items.Add(translate("KEY BEEP ONLY"))
                    Me.ListBoxLang.Items.Add(translate("DISABLE BEEP"))
                    ' Each time the list opens, the first item is selected, not the current
                    ' setting.
                    Me.ListBoxLang.SelectedIndex = 0

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6
                    Me.LabelTime.Visible = False
                ElseIf MenuIndex = 11 Then
                    settingPage = settingsPages.specificationDisplay

                    Me.LabelInputHeading.Text = translate("DISPLAY MODE")
                    Me.LabelInputHelp.Text = translate("Select required specification display mode, then press ENTER")
                    Me.LabelInputTitle.Text = translate("SPECIFICATION DISPLAY")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True

                    Me.ListBoxLang.Items.Clear()
                    Me.ListBoxLang.Items.Add(translate("MAIN DISPLAY UNITS"))
                    Me.ListBoxLang.Items.Add(translate("SCALED UNITS"))
                    Me.ListBoxLang.SelectedIndex = 0

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 9
                    Me.LabelTime.Visible = False

                End If
            ElseIf menuPage = menuPages.SettingsMenu2 Then
                ' Configuration menu (page 2) buttons.
                If MenuIndex = 1 Then

                    ' Sets the option for saving the GPIB address of the calibrator.

                    settingPage = settingsPages.CalibratorGPIBAddress

                    Me.LabelInput.Text = File_io.read_file("calibrator_gpib_address")
                    Me.LabelInputHeading.Text = translate("ENTER NEW GPIB Address")
                    Me.LabelInputHelp.Text = translate("Enter setting (Numeric ONLY) using Keypad then press ENTER")

                    Me.LabelInputTitle.Text = translate("GPIB Address")
                    Me.PanelInput.Visible = True
                    SetPanelLoc_General()
                ElseIf MenuIndex = 2 Then
                    settingPage = settingsPages.EmulationMode

                    Me.LabelInputHeading.Text = translate("EMULATION MODE")
                    Me.LabelInputHelp.Text = translate("Select required emulation mode from list, then press ENTER")
                    Me.LabelInputTitle.Text = translate("Emulation mode")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True

                    Me.ListBoxLang.Items.Clear()
                    Me.ListBoxLang.Items.Add(translate("Native"))
                    Me.ListBoxLang.Items.Add(translate("Compatible"))
                    Me.ListBoxLang.Items.Add(translate("Compatible & IDN"))
                    Me.ListBoxLang.SelectedIndex = 0

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6
                    Me.LabelTime.Visible = False


                ElseIf MenuIndex = 3 Then
                    settingPage = settingsPages.ErrorLogging

                    Me.LabelInputHeading.Text = translate("ERROR LOGGING")
                    Me.LabelInputHelp.Text = translate("Select error logging mode, then press ENTER")
                    Me.LabelInputTitle.Text = translate("Error logging")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True

                    Me.ListBoxLang.Items.Clear()
                    Me.ListBoxLang.Items.Add(translate("Off"))
                    Me.ListBoxLang.Items.Add(translate("On"))
                    Me.ListBoxLang.SelectedIndex = 0

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6
                    Me.LabelTime.Visible = False

                ElseIf MenuIndex = 4 Then
                    settingPage = settingsPages.WarmupSpecificationDisplay

                    Me.LabelInputHeading.Text = translate("WARMUP BEHAVIOUR")
                    Me.LabelInputHelp.Text = translate("Specifications displayed during warmup period") & "?"
                    Me.LabelInputTitle.Text = translate("Select Behaviour")
                    Me.PanelInput.Visible = True
                    Me.ListBoxLang.Visible = True

                    Me.ListBoxLang.Items.Clear()
                    Me.ListBoxLang.Items.Add(translate("Disabled"))
                    Me.ListBoxLang.Items.Add(translate("Enabled"))
                    Me.ListBoxLang.SelectedIndex = 0

                    Me.PanelInput.Left = 5
                    Me.PanelInput.Top = 144
                    Me.PanelInput.Width = 638
                    Me.PanelInput.Height = 229
                    Me.Panel6.Height = Me.PanelInput.Height - 6
                    Me.LabelTime.Visible = False

                ElseIf MenuIndex = 5 Then
                    Try
                        FormMessage.ShowAutoCloseMessage(translate("Follow on screen instructions"), 2, False, False)
                        TouchCalibrate1()
                        FormMessage.ShowAutoCloseMessage(translate("Touch Screen Calibration performed"), 1, False, False)
                    Catch ex As Exception
                        FormMessage.ShowAutoCloseMessage(translate("An error occurred during touch screen calibration"), 2, False, False)
                    End Try
                End If
            ElseIf menuPage = menuPages.MeterMenu Then
                ' Reference meter menu buttons.
                If MenuIndex = 1 Then
                    ' The chosen model is saved and held in memory, and the address field is
                    ' pre-filled from the saved address. Any other index only opens the panel with
                    ' the field's previous text.
                    File_io.create_save_file("meter_model", "8081")
                    meterModel = "8081"
                    Me.LabelInput.Text = File_io.read_file("gpib_address")
                ElseIf MenuIndex = 2 Then
                    File_io.create_save_file("meter_model", "8508")
                    meterModel = "8508"
                    Me.LabelInput.Text = File_io.read_file("gpib_address")
                End If

                Me.LabelInputHeading.Text = translate("MULTIMETER GPIB ADDRESS")
                Me.LabelInputHelp.Text = translate("Enter setting (Numeric ONLY) using Keypad then press ENTER")
                Me.LabelInputTitle.Text = translate("GPIB ADDRESS")
                Me.PanelInput.Visible = True
                SetPanelLoc_General()
            ElseIf menuPage = menuPages.ServiceMenu Then
                ' Service menu buttons.
                If MenuIndex = 1 Then
                    RunUpdate("Network")
                ElseIf MenuIndex = 2 Then

                    ImportProcedures(networkUpdatePath, False)
                    FormMessage.ShowAutoCloseMessage(translate("Procedures imported from network OK"), 2, True, False)
                ElseIf MenuIndex = 3 Then

                    If calibrator.Get_lock_Status = True Then
                        selected_function = 60
                        Me.Close()
                    Else
                        FormMessage.ShowAutoCloseMessage(translate("Calibrator Already Unlocked"), 1, True, False)
                    End If


                ElseIf MenuIndex = 4 Then

                    Dim testText As String = "COM Port List" & Chr(13) & Chr(13)
                    Dim port As String
                    For Each port In System.IO.Ports.SerialPort.GetPortNames()
                        testText &= port & Chr(13)
                    Next
                    FormMessage.ShowMessage(testText)

                ElseIf MenuIndex = 5 Then
                    ' The page is redrawn so the Test Mode caption shows the new state.
                    ' LabelDial's visibility is not changed here.
                    debug_mode = Not debug_mode
                    SetMenuPage(menuPages.ServiceMenu)

                ElseIf MenuIndex = 6 Then
                    PrinterTest()

                ElseIf MenuIndex = 7 Then
                    ' Tests serial communication.
                    Dim testText As String = calibrator.readId()
                    ' readId has already returned by the time this message appears.
                    FormMessage.ShowAutoCloseMessage("Sending Command...", 3, False, False)
                    If testText = "" Then
                        FormMessage.ShowMessage("Communication Error :" & Chr(13) & Chr(13) & "No data received from internal processor")
                    Else
                        FormMessage.ShowMessage("Communication Success :" & Chr(13) & Chr(13) & "Data = " & testText)
                    End If
                ElseIf MenuIndex = 8 Then
                    FormMessage.ShowAutoCloseMessage(translate("Function Disabled"), 1, False, False)
                ElseIf MenuIndex = 9 Then
                    selected_function = 50
                    Me.Close()
                ElseIf MenuIndex = 10 Then
                    ' True selects the fixed factory backup names, which BackupCalFactors deletes
                    ' and writes again.
                    BackupCalFactors(True)
                End If

            End If
        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred whilst processing function selection [FormMenu]")
        End Try
    End Sub
    ''' <summary>
    ''' Copies each .4000cal file to DataUSBPath, deleting it from the device right after its copy
    ''' when DeleteOriginal is True. An exception part-way through leaves the earlier files copied,
    ''' and deleted if requested, and shows one message.
    ''' </summary>
    Private Sub ExportCalToUSB(ByVal DeleteOriginal As Boolean)

        Try
            Dim filePath As String
            Dim fi As System.IO.FileInfo
            Dim fileList() As String = System.IO.Directory.GetFiles(DataFlashPath, "*.4000cal")
            If UBound(fileList) >= 0 Then
                For Each filePath In fileList
                    fi = New System.IO.FileInfo(filePath)
                    FormMessage.ShowAutoCloseMessage(translate("Copying") & "..." & Chr(13) & DataUSBPath & "\" & fi.Name, 1, True, False)
                    System.IO.File.Copy(filePath, DataUSBPath & "\" & fi.Name, True)
                    Threading.Thread.Sleep(500)
                    If DeleteOriginal Then System.IO.File.Delete(filePath)
                Next
                FormMessage.ShowMessage(translate("Calibration files copied to USB OK"))
            Else
                FormMessage.ShowMessage(translate("No Calibration files available"))
            End If

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred while copying calibration files to USB") & Chr(13) & translate("Please check device is available"))

        End Try
    End Sub

    ''' <summary>
    ''' Copies every backup file to DataUSBPath, showing "file i of N" progress on the update panel.
    ''' The panel's heading is replaced by this operation's own heading.
    ''' </summary>
    Private Sub ExportCalBackupsToUSB(ByVal DeleteOriginal As Boolean)
        Dim filePath As String
        Try
            Dim fileList() As String = System.IO.Directory.GetFiles(calBackupPath, "*" & calBackupExtension)

            Me.LabelUpdateHeading.Text = translate("Calibration Factor Backup Export")

            Me.PanelUpdate.Visible = True
            Me.LabelUpdate.Text = ""
            Me.Refresh()
            Me.LabelUpdate.Text = translate("Copying Calibration Backup files to USB Drive") & "..." & vbNewLine

            If UBound(fileList) >= 0 Then

                Dim PreserveText As String = Me.LabelUpdate.Text
                Dim i As Integer = 1
                ' UBound is the last index, so adding one gives the file count: for example, three
                ' files give UBound 2 and FileCount 3.
                Dim FileCount As Integer = UBound(fileList) + 1
                Dim fi As System.IO.FileInfo
                For Each filePath In fileList
                    fi = New System.IO.FileInfo(filePath)
                    Me.LabelUpdate.Text = PreserveText & translate("Copying File") & " " & i.ToString & " " & translate("of") & " " & FileCount.ToString
                    Me.Refresh()
                    System.IO.File.Copy(filePath, DataUSBPath & "\" & fi.Name, True)
                    Threading.Thread.Sleep(500)
                    i += 1
                Next

                Me.LabelUpdate.Text = Me.LabelUpdate.Text & vbNewLine & translate("Calibration Backup files copied to USB OK")
            Else
                Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("No backup files found to copy")
                Me.Refresh()
            End If

            ' The final status stays on screen for 2 s before the panel is hidden.
            Threading.Thread.Sleep(2000)
            Me.LabelUpdate.Text = ""
            Me.PanelUpdate.Visible = False
            Me.Refresh()
        Catch ex As Exception
            FormMessage.ShowMessage(translate("An error occurred while copying calibration backup files to USB") & Chr(13) & translate("Please check device is available"))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the LPT1: device as a file. The outer Catch covers failure to open it; the inner Catch
    ''' covers write errors, closing the stream before reporting.
    ''' </summary>
    Private Sub PrinterTest()
        Try

            Dim objData As System.IO.FileStream = IO.File.Open("LPT1:", IO.FileMode.Open, System.IO.FileAccess.ReadWrite)
            Try
                FormMessage.ShowAutoCloseMessage(translate("Printing Test Page") & "...", 1, True, False)

                ' Writes Esc-(s12H
                Dim A = System.Text.Encoding.Default
                Dim bytes = A.GetBytes(Chr(27) & "(s12H")
                objData.Write(bytes, 0, bytes.Length)

                ' Writes Esc-&d0D (underline on)
                bytes = A.GetBytes(Chr(27) & "&d0D")
                objData.Write(bytes, 0, bytes.Length)

                ' Writes Esc-(s3B (bold on), the time and Esc-(s0B (bold off)
                bytes = A.GetBytes(Chr(27) & "(s3B" & Date.Now.ToLongTimeString & Chr(27) & "(s0B" & vbNewLine)
                objData.Write(bytes, 0, bytes.Length)

                ' Writes Esc-&d@ (underline off)
                bytes = A.GetBytes(Chr(27) & "&d@")
                objData.Write(bytes, 0, bytes.Length)

                ' Writes Esc-(10U (Select pc850 Multilingual code page)
                bytes = A.GetBytes(Chr(27) & "(10U")
                objData.Write(bytes, 0, bytes.Length)

                Dim testString = "100 μV 100kΩ 100°C"
                ' The three symbols are replaced by substitute characters before the whole line is
                ' encoded with the system default encoding. The substitutes are then printed again
                ' on their own after " 200 ".
                testString = testString.Replace("μ"c, "æ"c)
                testString = testString.Replace("Ω"c, "ê"c)
                testString = testString.Replace("°"c, "ø"c)

                bytes = A.GetBytes(testString & " 200 " & "æ"c & " " & "ê"c & " " & "ø"c & vbNewLine)
                objData.Write(bytes, 0, bytes.Length)

                ' Chr(12) is the ASCII form feed, which ends the page.
                bytes = A.GetBytes(vbNewLine & vbLf & vbLf & "End" & Chr(12))
                objData.Write(bytes, 0, bytes.Length)
                objData.Close()
            Catch ex As Exception
                objData.Close()
                FormMessage.ShowMessage(translate("Error printing") & " " & ex.ToString)
            End Try

        Catch ex As Exception
            FormMessage.ShowMessage(translate("No Printer Found"))
        End Try
    End Sub
    ''' <summary>
    ''' Builds one message from the model, serial number and firmware version fields, the UI
    ''' version, the saved OS key, the current time and date, the lock state with days remaining,
    ''' and the enabled options.
    ''' </summary>
    Private Sub DisplaySettings()
        Dim testText, testData1 As String
        testData1 = calibrator.readId()

        testText = translate("Model") & " " & model_number.ToString & " / " & translate("Serial No") & " : " & serial_number & " / " & translate("FW") & " " & pic_version.ToString & "." & pic_version_major.ToString & "." & pic_version_minor.ToString & Chr(13) & Chr(10)
        testText &= translate("UI Version") & " " & versionNumber & Chr(13) & Chr(10)
        testText &= "OS Key = " & File_io.read_file("setting_oskey")

        testText &= Chr(13) & Chr(10) & "Time = " & GetTime() & " /  Date = " & GetDate()

        If calibrator.Get_lock_Status Then
            testText &= Chr(13) & Chr(10) & "Lock Status = Evaluation : " & calibrator.Get_lock_Remaining.ToString & " Days Remaining"
        Else
            testText &= Chr(13) & Chr(10) & "Lock Status = Unlocked"
        End If

        testText &= Chr(13) & Chr(10) & translate("Options") & ":" & Chr(13) & Chr(10)

        ' The power and scope options each report a single variant, checked from the most specific
        ' option flag downwards.
        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER) Then

            If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER_DDS) Then
                testText &= "PWRDDS, "
            Else
                testText &= "PWRSINE, "
            End If
        End If

        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_SCOPE) Then
            If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
                testText &= "SCP6400, "
            ElseIf calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_HF_SCOPE) Then
                testText &= "SCP600, "
            Else
                testText &= "SCP350, "
            End If
        End If

        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then
            testText &= "Simulated Resistance, "
        End If

        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_PRT) Then
            testText &= "PRT, "
        End If

        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_CAPACITANCE) Then
            testText &= "Capacitance, "
        End If

        If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_INDUCTANCE) Then
            testText &= "Inductance, "
        End If

        ' Drops the separator after the last option: "PRT, Capacitance, " becomes "PRT,
        ' Capacitance". With no options the text ends in a line break and is left unchanged.
        If testText.Length > 2 Then If testText.EndsWith(", ") Then testText = testText.Substring(0, testText.Length - 2)

        FormMessage.ShowMessage(testText)
    End Sub
    ''' <summary>
    ''' Shows a not-enabled message and nothing else.
    ''' </summary>
    Private Sub SyncDateTime()

        FormMessage.ShowAutoCloseMessage(translate("Option Not Enabled"), 1, True, False)
    End Sub
    ''' <summary>
    ''' Polls the calibrator's remote mode. Once it is set, selected_function becomes 49 and the
    ''' form closes, whatever page or panel is showing.
    ''' </summary>
    Private Sub TimerRemote_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRemote.Tick
        If calibrator.remoteMode Then
            selected_function = 49
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' A tap above LabelInputTime's top makes the date field active (white); a tap below makes the
    ''' time field active. The keypad buffer is cleared so entry into the newly chosen field starts
    ''' fresh.
    ''' </summary>
    Private Sub Panel6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel6.MouseUp
        If e.Y < LabelInputTime.Top Then
            Me.LabelInput.BackColor = Color.White
            Me.LabelInputTime.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Else
            Me.LabelInput.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
            Me.LabelInputTime.BackColor = Color.White
        End If
        Me.serialInput.clear_keypad_buffer()
    End Sub

    ''' <summary>
    ''' Restores from one backup file in calBackupPath. A name containing "SSG" is copied back over
    ''' the HF scope calibration file. Any other file is replayed line by line as SETCAL commands
    ''' between the "a1" and "a2" commands. If the file does not exist, nothing is restored and no
    ''' message is shown.
    ''' </summary>
    Public Sub RestoreCalFactors(ByVal backupfilename As String)
        Dim data(), dataline() As String
        Dim i, j, k As Integer
        Dim spliton(0) As Char
        ' Splits on CR only. Backups are written with CRLF, so every later line starts with an LF,
        ' which ends up in field 0 and is never sent. The element after the final CRLF has no
        ' commas, so it sends nothing.
        spliton(0) = vbCr

        Me.PanelInput.Visible = False
        Me.PanelUpdate.Visible = True
        Me.PanelUpdate.Refresh()
        Me.LabelUpdateHeading.Text = translate("CALIBRATION FACTOR RESTORE")
        Me.LabelUpdateHeading.Refresh()
        Me.LabelProgBG.Visible = True
        Me.LabelProgBar.Visible = True

        Me.LabelUpdate.Text = ""
        If System.IO.File.Exists(calBackupPath & "\" & backupfilename & calBackupExtension) Then
            Me.LabelUpdate.Text = translate("Restoring calibration factors from ") & backupfilename & vbNewLine & vbNewLine
            Me.LabelUpdate.Refresh()
            If Not backupfilename.Contains("SSG") Then

                calibrator.send_command("a1")

                Dim sr As System.IO.StreamReader
                sr = System.IO.File.OpenText(calBackupPath & "\" & backupfilename & calBackupExtension)

                data = sr.ReadToEnd.Split(spliton)
                j = data.Length - 1
                For i = 0 To j
                    dataline = data(i).Split(",".ToCharArray)

                    Me.LabelProgBar.Width = i * 3
                    If Me.LabelProgBar.Width > 600 Then Me.LabelProgBar.Width = 600
                    Me.LabelProgBar.Refresh()

                    ' Status lines appear after fixed line counts. They are shown only for
                    ' progress and do not change what is sent.
                    If i = 11 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("DC Voltage ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If
                    If i = 21 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("DC Current ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If
                    If i = 31 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("AC Voltage ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If
                    If i = 41 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("AC Current ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If
                    If i = 53 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Passive resistance ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If
                    If i = 68 Then
                        Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Passive capacitance ranges restored") & "...." & translate("OK") & vbNewLine
                        Me.LabelUpdate.Refresh()
                    End If

                    ' Field 0 is skipped, and field k is sent with index k - 1 for range i + 1,
                    ' with a 100 ms pause before each command. For example, line index 4
                    ' "x,1.5,2.5" sends "CALIBRATION:SETCAL 0,5,1.5" and then "CALIBRATION:SETCAL
                    ' 1,5,2.5". BackupCalFactors writes one line per non-empty range in order
                    ' starting from 1.
                    For k = 1 To dataline.Length - 1
                        Threading.Thread.Sleep(100)
                        calibrator.send_command("CALIBRATION:SETCAL " & (k - 1).ToString & "," & (i + 1).ToString & "," & dataline(k))
                    Next
                Next

                sr.Close()
                calibrator.send_command("a2")
            Else
                Try
                    ' If the copy fails, the panel is hidden, a message shown and the method left
                    ' before the success text.
                    System.IO.File.Copy(calBackupPath & "\" & backupfilename & calBackupExtension, calFactorPath & "\HFScopeCal" & CalFileExtension, True)
                Catch ex As Exception
                    Me.PanelUpdate.Visible = False
                    FormMessage.ShowMessage(translate("An error occurred during calibration factor restore"))
                    Exit Sub
                End Try

            End If

            Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Restore completed successfully") & "!"
            Me.LabelUpdate.Refresh()
            System.Threading.Thread.Sleep(2000)
            Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Returning to Menu")
            Me.LabelUpdate.Refresh()
            System.Threading.Thread.Sleep(500)
            Me.PanelUpdate.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Reads the calibration factors for ranges 1 to 201 from the calibrator into a text file in
    ''' calBackupPath. It then copies the HF scope calibration file to a matching SSG file and
    ''' mirrors both to USB when DataUSBPath exists. A factory backup replaces fixed names;
    ''' otherwise the names carry a timestamp to the second.
    ''' </summary>
    Public Sub BackupCalFactors(Optional ByVal factory_cal As Boolean = False)

        Dim BackupFileName, BackupFileNameSSG As String
        Dim maxRange As Integer = 201
        Dim i As Integer
        Dim result As String
        Dim calFileName As String = calFactorPath & "\HFScopeCal" & Settings.CalFileExtension

        If factory_cal Then
            BackupFileName = "Backup - Factory"
            BackupFileNameSSG = "Backup - Factory SSG"

            If System.IO.File.Exists(calBackupPath & "\" & BackupFileName & calBackupExtension) Then System.IO.File.Delete(calBackupPath & "\" & BackupFileName & calBackupExtension)
            If System.IO.File.Exists(calBackupPath & "\" & BackupFileNameSSG & calBackupExtension) Then System.IO.File.Delete(calBackupPath & "\" & BackupFileNameSSG & calBackupExtension)
        Else
            Dim BackupDateStr As String = Format(Now, "yyyyMMdd-HHmmss")
            BackupFileName = "Backup-" & BackupDateStr
            BackupFileNameSSG = "SSGBackup-" & BackupDateStr

        End If

        Me.PanelUpdate.Visible = True
        Me.LabelUpdateHeading.Text = translate("CALIBRATION FACTOR BACKUP")
        Me.LabelUpdateHeading.Refresh()
        Me.LabelProgBG.Visible = True
        Me.LabelProgBar.Visible = True

        Me.LabelUpdate.Text = ""
        Me.Refresh()

        Try

            If Not System.IO.Directory.Exists(calBackupPath) Then
                System.IO.Directory.CreateDirectory(calBackupPath)
            End If

            Me.LabelUpdate.Text = translate("Calibration Factor backup started at ") & Format(Now(), "h:mm tt MMMM dd, yyyy") & vbNewLine & vbNewLine
            Me.LabelUpdate.Refresh()

            ' Factory names were deleted above, so this check can only trip for a timestamped name
            ' created within the same second. It aborts after hiding the progress controls.
            If System.IO.File.Exists(calBackupPath & "\" & BackupFileName & calBackupExtension) Then

                FormMessage.ShowAutoCloseMessage(translate("File already found, aborting") & "...", 3, True, False)
                Me.LabelProgBar.Width = 0
                Me.LabelProgBG.Visible = False
                Me.LabelProgBar.Visible = False
                Me.PanelUpdate.Visible = False
                Exit Sub

            End If

            Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Saving to file") & " :" & Chr(13) & calBackupPath & "\" & BackupFileName & calBackupExtension & vbNewLine
            Me.LabelUpdate.Refresh()
            Dim preserveText As String = Me.LabelUpdate.Text

            ' Opened in append mode, so an existing file of the same name would be extended rather
            ' than replaced.
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(calBackupPath & "\" & BackupFileName & calBackupExtension, True)

                Me.LabelProgBar.Width = 0
                Me.LabelProgBG.Visible = True
                Me.LabelProgBG.Refresh()
                Me.LabelProgBar.Visible = True
                Me.LabelProgBar.Refresh()

                For i = 1 To maxRange
                    Me.LabelProgBar.Width = i * 3
                    If Me.LabelProgBar.Width > 600 Then Me.LabelProgBar.Width = 600
                    Me.LabelProgBar.Refresh()

                    result = calibrator.getCalFactorForRange(i)
                    ' The first three characters of each reply are dropped before writing. Empty
                    ' replies write nothing, so the lines that follow move up one position in the
                    ' file.
                    If Not result = "" Then sw.Write(result.Substring(3) & vbCrLf)
                Next

                sw.Close()

            End Using

            If System.IO.File.Exists(calFileName) Then
                System.IO.File.Copy(calFileName, calBackupPath & "\" & BackupFileNameSSG & calBackupExtension, True)
                Me.LabelUpdate.Text = Me.LabelUpdate.Text & translate("Saving to file") & " :" & calBackupPath & "\" & BackupFileNameSSG & calBackupExtension & vbNewLine & vbNewLine
                Me.LabelUpdate.Refresh()

                System.Threading.Thread.Sleep(2000)
            End If


            Me.LabelProgBar.Width = 0
            Me.LabelProgBG.Visible = False
            Me.LabelProgBar.Visible = False

            ' The USB copy happens only if the folder exists. The SSG file is copied only if it
            ' was created above.
            If System.IO.Directory.Exists(DataUSBPath) Then
                preserveText &= translate("Copying backup to USB drive") & vbNewLine
                Me.LabelUpdate.Text = preserveText
                Me.LabelUpdate.Refresh()
                System.IO.File.Copy(calBackupPath & "\" & BackupFileName & calBackupExtension, DataUSBPath & "\" & BackupFileName & calBackupExtension, True)
                If System.IO.File.Exists(calBackupPath & "\" & BackupFileNameSSG & calBackupExtension) Then System.IO.File.Copy(calBackupPath & "\" & BackupFileNameSSG & calBackupExtension, DataUSBPath & "\" & BackupFileNameSSG & calBackupExtension, True)
            End If


            Me.LabelUpdate.Text = preserveText & Chr(13) & translate("Completed OK") & Chr(13)
            Me.LabelUpdate.Refresh()

            System.Threading.Thread.Sleep(2000)
            If factory_cal Then
                FormMessage.ShowMessage(translate("New Factory restore point created successfully") & Chr(13) & Chr(13) & translate("Click OK to continue."))
            Else
                FormMessage.ShowMessage(translate("Backup Completed Successfully") & Chr(13) & Chr(13) & translate("Click OK to continue."))
            End If
            Me.PanelUpdate.Visible = False


        Catch
            ' Any failure in the steps above ends here with a single message.
            FormMessage.ShowMessage(translate("An error occurred during calibration factor backup"))
        End Try


    End Sub
    ''' <summary>
    ''' For any selected language other than English, every text label on the form switches to a
    ''' single 14-point font; an empty or English language leaves the designer fonts. It is called
    ''' only from the constructor.
    ''' </summary>
    Public Sub setTextFont()

        If Not selected_language = "" Then
            If Not LCase(selected_language) = "english" Then

                Dim unicodeFont As Font
                unicodeFont = New Font("Meiryo", 14, FontStyle.Regular)
                Me.Label1.Font = unicodeFont
                Me.Label2.Font = unicodeFont
                Me.Label3.Font = unicodeFont
                Me.Label4.Font = unicodeFont
                Me.Label5.Font = unicodeFont
                Me.Label6.Font = unicodeFont
                Me.Label7.Font = unicodeFont
                Me.Label8.Font = unicodeFont
                Me.Label9.Font = unicodeFont
                Me.Label10.Font = unicodeFont
                Me.Label11.Font = unicodeFont

                Me.LabelInputHelp.Font = unicodeFont
                Me.LabelInputTime.Font = unicodeFont

                Me.LabelUpdate.Font = unicodeFont
                Me.LabelUSBMsg.Font = unicodeFont

                Me.LabelTime.Font = unicodeFont

                Me.LabelInput.Font = unicodeFont
                Me.LabelInputTitle.Font = unicodeFont
                Me.labelHeading.Font = unicodeFont
                Me.LabelInputHeading.Font = unicodeFont
                Me.LabelUpdateHeading.Font = unicodeFont


                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Signature used to marshal HandleSerialInputEvent back onto the UI thread.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)
    ''' <summary>
    ''' Events are handled on the UI thread. Typed text goes to the input box, Enter acts as
    ''' Select, and the knob moves the list selection when a list is shown, else the menu
    ''' selection.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        If Me.InvokeRequired Then
            ' Invoke runs the same method on the UI thread and blocks the calling thread until it
            ' finishes.
            Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
        ElseIf e Is Nothing Then
            ' Status redraws have nothing to show on this form.
        ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
            ' The keypad event carries the whole entry so far. The mask gets one asterisk per
            ' character, so "1234" becomes "****".
            Me.LabelInput.Text = CStr(e.value)
            Me.LabelInputMask.Text = StrDup(Len(Me.LabelInput.Text), "*")
        ElseIf e.type = SerialInputEventArgs.EventType.Value Then
            ' A Value event acts exactly like the SELECT softkey.
            MenuButton(3)
        ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
            ' Values 0 to 4 map to the five softkeys, with Fix dropping any fraction. Values of 5
            ' or more are ignored, so the close-only index 5 cannot be reached from here.
            If CInt(e.value) < 5 Then MenuButton(Fix(e.value))
        ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
            ' Clockwise moves down the list with Increment and up with Digitadjust.
            Dim stepBy As Integer = CInt(e.value) * If(e.type = SerialInputEventArgs.EventType.Increment, 1, -1)
            If Me.ListBoxLang.Visible Then
                ' The whole step is refused rather than clamped. For example, with index 1 in a
                ' three-item list, a step of +2 would reach 3, so the selection stays at 1.
                If Me.ListBoxLang.SelectedIndex + stepBy >= 0 And Me.ListBoxLang.SelectedIndex + stepBy < Me.ListBoxLang.Items.Count Then Me.ListBoxLang.SelectedIndex += stepBy
            ElseIf Not Me.PanelInput.Visible And Selected_Menu_Index + stepBy >= 1 And Selected_Menu_Index + stepBy <= Max_Menu_Index Then
                SetMenuSelection(Selected_Menu_Index + stepBy)
            End If
        End If
    End Sub

    ''' <summary>
    ''' These values index the rows of MenuText in SetMenuPage, so reordering them requires
    ''' reordering those rows.
    ''' </summary>
    Public Enum menuPages
        MainMenu = 0
        SettingsMenu
        MeterMenu
        ServiceMenu
        SettingsMenu2
    End Enum

    ''' <summary>
    ''' GPIB (0) also serves as the idle value that MenuButton and SelectFunction reset settingPage
    ''' to.
    ''' </summary>
    Public Enum settingsPages
        GPIB = 0
        SetPasscode
        TestNumber
        Language
        OSKey
        EnterPasscode
        DateTime
        Beeper
        calFactorRestore
        specificationDisplay
        CalibratorGPIBAddress
        EmulationMode
        ErrorLogging
        WarmupSpecificationDisplay
    End Enum
End Class
