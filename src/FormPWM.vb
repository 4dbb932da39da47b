' Runs the pulse-width-modulation screen. It has four editable fields (duty cycle, peak-to-peak
' level, frequency and offset), shown as text boxes whose highlighted character marks the digit
' being adjusted. It also has a column of five soft keys with Home, Wave and Remote pages, and
' voltage and current waveform previews with a thumbnail picker. Serial events are marshalled onto
' the UI thread, change the focused field through the shared Calibrator, and then call
' UpdateNumberDisplay, which redraws every field and status indicator and resynchronises the
' soft-key page with the calibrator's remote flag. controlWithFocus ties the soft keys, touch
' input and serial handler together, since each compares it by reference with the field labels.
Partial Public Class FormPWM

  Dim calibrator As Calibrator
  Dim serialInput As SerialInput
  ''' <summary>
  ''' Label of the field being edited; starts on the duty-cycle label and is compared by reference
  ''' wherever the focused field is needed.
  ''' </summary>
  Dim controlWithFocus As Control
  ''' <summary>
  ''' Upper bound 4 gives five soft keys, indexed 0-4 and matching the columns of the button matrix
  ''' in SetMenuPage.
  ''' </summary>
  Dim MenuButtons(4) As Control
  Dim vwave, iwave As Integer
  ''' <summary>
  ''' Point arrays drawn by the voltage and current preview Paint handlers; replaced by a
  ''' thumbnail's points when a waveform is chosen.
  ''' </summary>
  Dim vwaveform(), iwaveform() As Point
  ''' <summary>
  ''' "v" while the voltage picker is open; any other value is treated as current by clickWave and
  ''' TimerWave_Tick.
  ''' </summary>
  Dim WaveSelectMode As String
  ''' <summary>
  ''' -1 after the picker is built, then the index 0-7 of the last thumbnail clicked.
  ''' </summary>
  Public waveformSelected As Integer
  Public wavePointsSelected() As Point
  ''' <summary>
  ''' Both dictionaries are keyed by the thumbnail PictureBox, one holding its drawn points and the
  ''' other its waveform index; clickWave acts only when both entries exist.
  ''' </summary>
  Dim wavesForPicturebox As Dictionary(Of PictureBox, Point()) = New Dictionary(Of PictureBox, Point())
  Dim waveformsForPicturebox As Dictionary(Of PictureBox, Integer) = New Dictionary(Of PictureBox, Integer)
  ''' <summary>
  ''' Upper bound 3 gives the four coil buttons laid out by InitialiseCoilMenu.
  ''' </summary>
  Dim coilMenuButtons(3) As Control
  Dim mainDigitsText, freqDigitsText, levelDigitsText, offsetDigitsText As String
  ''' <summary>
  ''' 1-based position of the "&amp;" cursor marker in each field's digits string, 0 when there is
  ''' none.
  ''' </summary>
  Dim mainDigitsCursor, freqDigitsCursor, levelDigitsCursor, offsetDigitsCursor As Integer
  Dim IsDDSInstalled As Boolean

  Dim coilButtonList As List(Of GradientFillButton)
  ''' <summary>
  ''' Values double as the first index into the button matrix in SetMenuPage, so their order must
  ''' match its rows.
  ''' </summary>
  Enum menuPages
    Home = 0
    Wave = 1
    Remote = 2
  End Enum
  Private menuPage As menuPages

  ''' <summary>
  ''' Set by RunOnClose and invoked when the form closes.
  ''' </summary>
  Private runOnCloseCallback As voidDelegate

  Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    Me.serialInput = serialInput
    Me.calibrator = calibrator
    ' Duty cycle is the field edited until a soft key, a touch or a serial menu event picks
    ' another.
    controlWithFocus = labelMainDigits

    ' The handler is removed again in FormPWM_Closed, which stops the closed form from receiving
    ' serial events.
    AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
    ' PanelDebug is sized to the waveform panel; its visibility is later tied to
    ' Settings.debug_mode by UpdateNumberDisplay.
    PanelDebug.Size = PanelWaveform.Size


    ' The labels invite touching the previews only when the DDS flag is set, the same flag the
    ' preview click handlers require before opening the picker.
    If IsDDSInstalled Then
      Me.labelVoltageWaveform.Text = File_io.translate("VOLTAGE (TOUCH TO CHANGE)")
    Else
      Me.labelVoltageWaveform.Text = File_io.translate("VOLTAGE")
    End If
    If IsDDSInstalled Then
      Me.labelCurrentWaveform.Text = File_io.translate("CURRENT (TOUCH TO CHANGE)")
    Else
      Me.labelCurrentWaveform.Text = File_io.translate("CURRENT")
    End If
    ' The waveform picker takes the place and size of the digits panel, so opening it covers the
    ' four fields.
    Me.PanelWaveformSelect.Size = Me.panelDigits.Size
    Me.PanelWaveformSelect.Location = Me.panelDigits.Location
    PanelWaveform.Visible = False
    TextBoxFreqDigits.Visible = True

    ' InitialiseMenu must run before UpdateNumberDisplay, because the display may call
    ' SetMenuPage, which writes to every MenuButtons entry.
    InitialiseMenu()
    InitialiseHelpButton()
    vwave = 0
    iwave = 0
    ' Both previews start as index 0, a plain sine sized to each picture box's client area.
    vwaveform = Me.calculateWaveform(pictureBoxWaveform.ClientSize.Width, pictureBoxWaveform.ClientSize.Height, 0)
    iwaveform = Me.calculateWaveform(pictureBoxIWaveform.ClientSize.Width, pictureBoxIWaveform.ClientSize.Height, 0)
    Me.labelRange.Text = File_io.translate("Pulse Width Modulation / Duty Cycle")
    UpdateNumberDisplay()

  End Sub

#Region "BUTTON MENU"
  ''' <summary>
  ''' Builds four coil buttons in a row across PanelCoil, 100 px wide on a 110 px pitch, so their
  ''' left edges fall at 3, 113, 223 and 333.
  ''' </summary>
  Private Sub InitialiseCoilMenu()

    Dim buttonLeft As Integer
    Dim newButton As GradientFillButton
    coilButtonList = New List(Of GradientFillButton)
    buttonLeft = 3
    For index As Integer = 0 To coilMenuButtons.Length - 1

      newButton = New GradientFillButton(12)
      coilMenuButtons(index) = newButton
      newButton.StartColor = Color.FromArgb(20, 100, 160)
      newButton.EndColor = Color.FromArgb(20, 160, 200)
      newButton.ForeColor = Color.White


      Dim ji As Integer = index
      newButton.Left = buttonLeft
      newButton.Top = 2
      newButton.Width = 100
      newButton.Height = 40
      Select Case index
        Case 0
          newButton.Text = File_io.translate("Direct Output")
        Case 1
          newButton.Text = File_io.translate("2 Turn")
        Case 2
          newButton.Text = File_io.translate("10 Turn")
        Case 3
          newButton.Text = File_io.translate("50 Turn")
      End Select
      PanelCoil.Controls.Add(newButton)
      buttonLeft = buttonLeft + 110

    Next

  End Sub
  ''' <summary>
  ''' Key texts come from a 3 by 5 matrix indexed by page, then by key. A key whose text is empty is
  ''' hidden, so the Wave page shows only Cancel and the Remote page only LOCAL, both on the fifth
  ''' key. Each call hides and reshows the button panel, and UpdateNumberDisplay only calls it when
  ''' the page actually changes.
  ''' </summary>
  Private Sub SetMenuPage(ByVal newMenuPage As menuPages)
    ' Bounds 0-2 and 0-4 give three pages of five keys.
    Dim buttonMatrix(2, 4) As String

    buttonMatrix(0, 0) = File_io.translate("Duty Cycle")
    buttonMatrix(0, 1) = File_io.translate("pk-pk Level")
    buttonMatrix(0, 2) = File_io.translate("Frequency")
    buttonMatrix(0, 3) = File_io.translate("Offset")
    buttonMatrix(0, 4) = File_io.translate("Exit")

    buttonMatrix(1, 0) = ""
    buttonMatrix(1, 1) = ""
    buttonMatrix(1, 2) = ""
    buttonMatrix(1, 3) = ""
    buttonMatrix(1, 4) = File_io.translate("Cancel")

    buttonMatrix(2, 0) = ""
    buttonMatrix(2, 1) = ""
    buttonMatrix(2, 2) = ""
    buttonMatrix(2, 3) = ""
    buttonMatrix(2, 4) = File_io.translate("LOCAL")

    ' menuPage must be set before the loop because it selects the matrix row.
    menuPage = newMenuPage
    Settings.panelAnimate_Hide(Me.panelButtons)
    For index As Integer = 0 To MenuButtons.Length - 1
      MenuButtons(index).Text = buttonMatrix(menuPage, index)
      If MenuButtons(index).Text = "" Then
        MenuButtons(index).Visible = False
      Else
        MenuButtons(index).Visible = True
      End If
      MenuButtons(index).Refresh()
    Next
    Settings.panelAnimate_Show(Me.panelButtons)

  End Sub
  ''' <summary>
  ''' Creates the five soft keys stacked vertically from Settings geometry, each placed its index
  ''' times the vertical spacing below the top, then shows the Home page. Any failure shows a
  ''' one-second message instead of throwing.
  ''' </summary>
  Private Sub InitialiseMenu()
    Try

      Dim newButton As GradientFillButton

      For index As Integer = 0 To MenuButtons.Length - 1

        newButton = New GradientFillButton(12)
        MenuButtons(index) = newButton
        newButton.StartColor = Color.FromArgb(20, 100, 160)
        newButton.EndColor = Color.FromArgb(20, 160, 200)
        newButton.ForeColor = Color.White

        ' Per-iteration copy of the index, so each Click and DoubleClick handler passes its own
        ' key number to MenuButton.
        Dim ji As Integer = index
        newButton.Left = Settings.softkeyLeft
        newButton.Top = Settings.softkeyTop + index * Settings.softkeyVerticalSpacing
        newButton.Width = Settings.softkeyWidth
        newButton.Height = Settings.softkeyHeight
        AddHandler newButton.Click, Sub() MenuButton(ji)
        ' Double clicks are sent to MenuButton as well as single clicks.
        AddHandler newButton.DoubleClick, Sub() MenuButton(ji)
        panelButtons.Controls.Add(newButton)

      Next
      SetMenuPage(menuPages.Home)


    Catch ex As Exception
      FormMessage.ShowAutoCloseMessage("Error setting up home menu buttons", 1.0, True, False)
    End Try

  End Sub

  ''' <summary>
  ''' Acts on a key index according to the current page and returns True when no exception occurs.
  ''' After an exception, which is reported in a one-second message, it returns the default False.
  ''' Key indices above 4 do nothing on any page.
  ''' </summary>
  Private Function MenuButton(ByVal button As Integer) As Boolean
    Try

      Select Case menuPage

        Case menuPages.Home
          'If it is one of the first 4 buttons
          If button < 4 Then
            ' Clears both colours of all four fields first, since each branch below sets only the
            ' chosen field's back colour.
            ResetSelectionColours()
          End If
          ' Each of keys 0-3 highlights one field, makes it controlWithFocus and redraws, which
          ' moves the text-box cursor highlight to that field.
          If button = 0 Then
            Me.labelMainDigits.ForeColor = Color.White
            Me.labelMainDigits.BackColor = Settings.TransBlueColour
            Me.labelLevelDigits.ForeColor = Color.Black
            Me.labelFreqDigits.ForeColor = Color.Black
            Me.labelOffsetDigits.ForeColor = Color.Black
            controlWithFocus = labelMainDigits
            UpdateNumberDisplay()
          ElseIf button = 1 Then
            Me.labelLevelDigits.ForeColor = Color.White
            Me.labelLevelDigits.BackColor = Settings.TransBlueColour
            Me.labelMainDigits.ForeColor = Color.Black
            Me.labelFreqDigits.ForeColor = Color.Black
            Me.labelOffsetDigits.ForeColor = Color.Black
            controlWithFocus = labelLevelDigits
            UpdateNumberDisplay()
          ElseIf button = 2 Then
            Me.labelFreqDigits.ForeColor = Color.White
            Me.labelFreqDigits.BackColor = Settings.TransBlueColour
            Me.labelLevelDigits.ForeColor = Color.Black
            Me.labelMainDigits.ForeColor = Color.Black
            Me.labelOffsetDigits.ForeColor = Color.Black
            controlWithFocus = labelFreqDigits
            UpdateNumberDisplay()
          ElseIf button = 3 Then
            Me.labelOffsetDigits.ForeColor = Color.White
            Me.labelOffsetDigits.BackColor = Settings.TransBlueColour
            Me.labelLevelDigits.ForeColor = Color.Black
            Me.labelFreqDigits.ForeColor = Color.Black
            Me.labelMainDigits.ForeColor = Color.Black
            controlWithFocus = labelOffsetDigits
            UpdateNumberDisplay()
          ElseIf button = 4 Then
            ' Exit key: pauses half a second, switches the output off only if it is on, resets the
            ' calibrator and records the function code in Settings. Closing then runs
            ' FormPWM_Closed.
            System.Threading.Thread.Sleep(500)
            If calibrator.stateOutputOn Then
              calibrator.turn_output_off_message()
            End If
            calibrator.reset()
            Settings.selected_function = 51
            Me.Close()
          End If
        Case menuPages.Wave
          ' cancel waveform selection
          If button = 4 Then
            ' Hides the picker and stops the blinking timer; both previews are set visible because
            ' the timer may have left the chosen one hidden.
            Me.PanelWaveformSelect.Visible = False
            TimerWave.Enabled = False
            pictureBoxWaveform.Visible = True
            pictureBoxIWaveform.Visible = True
            SetMenuPage(menuPages.Home)
          End If
        Case menuPages.Remote
          'cancel remote mode
          If button = 4 Then
            ' Clearing the flag is enough: the following UpdateNumberDisplay sees remote mode off
            ' and switches back to the Home page.
            calibrator.remoteMode = False
            UpdateNumberDisplay()
          End If
      End Select

      Return True
    Catch ex As Exception
      FormMessage.ShowAutoCloseMessage("Error selecting home menu button", 1.0, True, False)
    End Try
  End Function

  ''' <summary>
  ''' Adds a Help key at a fixed position in the status panel.
  ''' </summary>
  Public Sub InitialiseHelpButton()
    Dim newButton As GradientFillButton
    newButton = New GradientFillButton(12)
    newButton.StartColor = Settings.buttonColour
    newButton.EndColor = Settings.buttonHighlightColour
    newButton.ForeColor = Settings.buttonTextColour
    newButton.Left = 503
    newButton.Top = 5
    newButton.Width = 140
    newButton.Height = 50
    newButton.Text = File_io.translate("Help")
    AddHandler newButton.Click, AddressOf Me.ButtonHelp
    PanelStatus.Controls.Add(newButton)
  End Sub

  ''' <summary>
  ''' Opens a non-modal help window with the PWM connection picture and heading; any exception is
  ''' swallowed.
  ''' </summary>
  Private Function ButtonHelp() As Boolean
    Try
      Dim helpForm As FormHelp = New FormHelp(calibrator, serialInput)
      helpForm.Show()
      helpForm.Refresh()
      helpForm.picture = "connections_pwm"
      helpForm.SetHeading(File_io.translate("Pulse Width Modulation / Duty Cycle Connection Diagram"))
    Catch ex As Exception
    End Try
  End Function
#End Region

#Region "DISPLAY"
#Region "COLOURS"
  ''' <summary>
  ''' Restores all four fields to black text on the digits panel's own background, clearing any
  ''' highlight.
  ''' </summary>
  Public Sub ResetSelectionColours()

    Me.labelMainDigits.ForeColor = Color.Black
    Me.labelMainDigits.BackColor = panelDigits.BackColor
    Me.labelLevelDigits.ForeColor = Color.Black
    Me.labelLevelDigits.BackColor = panelDigits.BackColor
    Me.labelFreqDigits.ForeColor = Color.Black
    Me.labelFreqDigits.BackColor = panelDigits.BackColor
    Me.labelOffsetDigits.ForeColor = Color.Black
    Me.labelOffsetDigits.BackColor = panelDigits.BackColor
  End Sub
#End Region
#Region "NUMBER DISPLAY"
  ''' <summary>
  ''' Delegate type used by HandleSerialInputEvent to re-invoke itself on the UI thread.
  ''' </summary>
  Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)
  ''' <summary>
  ''' Redraws the four fields, then the output status, warning indicators, debug panel and soft-key
  ''' page. For each field, the calibrator's digits string may carry an "&amp;" before the digit
  ''' under the cursor. The characters to its right are counted, the marker is removed, and the
  ''' number may be reformatted with leading zeros. The matching text-box character is then selected
  ''' with length 1 as a cursor highlight, counted from the right end. Exceptions are swallowed by
  ''' the outer Try.
  ''' </summary>
  Public Sub UpdateNumberDisplay()
    Try

      Dim counter, cursorPos As Integer
      Dim displayText As String

      ' The second argument is True only for the focused field; the highlight below is likewise
      ' set only for that field.
      mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
      labelMainDigits.Text = calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
      mainDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits), "&")
      counter = 0
      cursorPos = 0
      ' Walks leftwards from the end, counting characters until "&". For "12&3%" it stops after
      ' counting "%" and "3", giving cursorPos 2. With no marker the whole length is counted.
      For counter = Len(mainDigitsText) To 1 Step -1
        If Mid(mainDigitsText, counter, 1) = "&" Then Exit For
        cursorPos = cursorPos + 1
      Next counter

      ' Removes the marker by joining the text before and after it; "12&3%" with the marker at
      ' position 3 becomes "12" plus "3%".
      If mainDigitsCursor > 0 Then
        mainDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits), mainDigitsCursor - 1)
        mainDigitsText = mainDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits), mainDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits)))
      Else
        mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
      End If
      ' Below 100 the duty cycle is reformatted with leading zeros so that the cursor column
      ' exists in the text. The first Select pads by cursor position and the second limits padding
      ' by magnitude. For 7 with cursorPos 4, "000" survives both, giving "007%", and
      ' SelectionStart is then 4 - 4 = 0, highlighting the leading zero. From 100 up, the stripped
      ' digits string is kept.
      If calibrator.MainDigits.number < 100 Then
        displayText = "000"
        Select Case cursorPos
          Case Is < 3
            displayText = "0"
          Case 3
            displayText = "00"
        End Select
        Select Case calibrator.MainDigits.number
          Case Is < 10
            If cursorPos < 3 Then
              displayText = "0"
            End If
          Case Is < 100
            If cursorPos < 4 Then
              displayText = "00"
            End If
        End Select
        mainDigitsText = calibrator.MainDigits.number.ToString(displayText) + "%"
      End If

      ' The selection is cleared before the text is replaced, and set again only for the focused
      ' field.
      TextBoxMainDigits.SelectionLength = 0
      TextBoxMainDigits.Text = mainDigitsText
      If controlWithFocus Is labelMainDigits Then
        TextBoxMainDigits.SelectionStart = Len(TextBoxMainDigits.Text) - cursorPos
        TextBoxMainDigits.SelectionLength = 1
      End If

      counter = 0
      cursorPos = 0
      levelDigitsText = calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits)
      labelLevelDigits.Text = calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits)
      levelDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits), "&")
      counter = Len(levelDigitsText)
      While (counter >= 1)
        If Mid(levelDigitsText, counter, 1) = "&" Then Exit While
        cursorPos = cursorPos + 1
        counter = counter - 1
      End While

      If levelDigitsCursor > 0 Then
        levelDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits), levelDigitsCursor - 1)
        levelDigitsText = levelDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits), levelDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits)))
      Else
        levelDigitsText = calibrator.DigitsString(Calibrator.Digits.PWMLevel, controlWithFocus Is labelLevelDigits)
      End If
      ' The level is always shown as two integer and three decimal digits plus "V", replacing the
      ' stripped string; 5.2 becomes "05.200V". cursorPos is moved one place further left before
      ' selecting.
      displayText = "00.000"
      cursorPos = cursorPos + 1
      levelDigitsText = calibrator.PWMLevel.number.ToString(displayText) + "V"

      TextboxLevelDigits.SelectionLength = 0
      TextboxLevelDigits.Text = levelDigitsText
      If controlWithFocus Is labelLevelDigits Then
        TextboxLevelDigits.SelectionStart = Len(TextboxLevelDigits.Text) - cursorPos
        TextboxLevelDigits.SelectionLength = 1
      End If

      counter = 0
      cursorPos = 0
      Try
        freqDigitsText = calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits)
        labelFreqDigits.Text = calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits)
        freqDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits), "&")
        counter = Len(freqDigitsText)
        While (counter >= 1)
          If Mid(freqDigitsText, counter, 1) = "&" Then Exit While
          cursorPos = cursorPos + 1
          counter = counter - 1
        End While

        If freqDigitsCursor > 0 Then
          freqDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits), freqDigitsCursor - 1)
          freqDigitsText = freqDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits), freqDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits)))
        Else
          freqDigitsText = calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits)
        End If
        ' Below 1 kHz the stripped digits string is shown unchanged.
        If calibrator.FrequencyDigits.number < 1000 Then
        ElseIf calibrator.FrequencyDigits.number < 1000000 Then
          ' kHz branch: cursorPos gains one, and one more from 7 up, to step over the decimal
          ' point. Example: 12,345 Hz with a counted cursorPos of 6 becomes 7, then 8. The first
          ' Select gives "0.000", and the second widens it to "00.000" since the number is under
          ' 100,000 and cursorPos under 10. The text is "12.345kHz", and SelectionStart 9 - 8 = 1
          ' highlights the "2".
          displayText = "0000.000"
          cursorPos = cursorPos + 1
          If cursorPos >= 7 Then
            cursorPos = cursorPos + 1
          End If
          Select Case cursorPos
            Case Is < 9
              displayText = "0.000"
            Case 9
              displayText = "00.000"
            Case 10
              displayText = "000.000"
            Case 11
              displayText = "0000.000"
          End Select
          Select Case calibrator.FrequencyDigits.number
            Case Is < 10000
              If cursorPos < 9 Then
                displayText = "0.000"
              End If
            Case Is < 100000
              If cursorPos < 10 Then
                displayText = "00.000"
              End If
            Case Is < 1000000
              If cursorPos < 11 Then
                displayText = "000.000"
              End If
          End Select
          freqDigitsText = (calibrator.FrequencyDigits.number / 1000).ToString(displayText) + "kHz"
        Else
          ' From 1 MHz the value is shown with six decimals, so 2,500,000 Hz becomes
          ' "2.500000MHz". cursorPos shifts once, and again from 10, to skip the decimal point.
          freqDigitsText = (calibrator.FrequencyDigits.number / 1000000).ToString("0.000000") + "MHz"
          cursorPos = cursorPos + 1
          If cursorPos >= 10 Then
            cursorPos = cursorPos + 1
          End If
        End If

        TextBoxFreqDigits.SelectionLength = 0
        TextBoxFreqDigits.Text = freqDigitsText

        If controlWithFocus Is labelFreqDigits Then
          TextBoxFreqDigits.SelectionStart = Len(TextBoxFreqDigits.Text) - cursorPos
          TextBoxFreqDigits.SelectionLength = 1
        End If
      Catch ex As Exception
        ' Frequency errors have their own Try, so a message is shown and the offset, status and
        ' page updates below still run.
        FormMessage.ShowMessage("Error displaying frequency digits cursor")
      End Try

      counter = 0
      cursorPos = 0
      offsetDigitsText = calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits)
      labelOffsetDigits.Text = calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits)
      offsetDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits), "&")
      counter = Len(offsetDigitsText)
      While (counter >= 1)
        If Mid(offsetDigitsText, counter, 1) = "&" Then Exit While
        cursorPos = cursorPos + 1
        counter = counter - 1
      End While

      If offsetDigitsCursor > 0 Then
        offsetDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits), offsetDigitsCursor - 1)
        offsetDigitsText = offsetDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits), offsetDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits)))
      Else
        offsetDigitsText = calibrator.DigitsString(Calibrator.Digits.PWMOffset, controlWithFocus Is labelOffsetDigits)
      End If
      ' Offsets below 10, negative ones included, are shown as "00.00" plus "V", so 3.5 becomes
      ' "03.50V"; from 10 up the stripped digits string is kept.
      If calibrator.PWMOffset.number < 10 Then
        displayText = "00.00"
        offsetDigitsText = calibrator.PWMOffset.number.ToString(displayText) + "V"
      End If

      textboxOffsetDigits.SelectionLength = 0
      textboxOffsetDigits.Text = offsetDigitsText
      If controlWithFocus Is labelOffsetDigits Then
        textboxOffsetDigits.SelectionStart = Len(textboxOffsetDigits.Text) - cursorPos
        textboxOffsetDigits.SelectionLength = 1
      End If

      'OUTPUT STATE DISPLAY
      If calibrator.stateOutputOn Then
        labelOutputState.Text = File_io.translate("OUTPUT ON")
        labelOutputState.BackColor = Color.Green
      Else
        labelOutputState.Text = File_io.translate("STANDBY")
        labelOutputState.BackColor = Color.Red
      End If
      ' The event text is assigned by successive checks, so when several flags are set the last
      ' matching one wins, with input error taking precedence. When none of these flags is set,
      ' the label keeps its previous text.
      If calibrator.stateHVTimeout Or calibrator.stateCurrentTimeout Then
        If calibrator.stateHVTimeout Then
          LabelOutputEvent.Text = File_io.translate("VOLTAGE TIMEOUT")
        Else
          LabelOutputEvent.Text = File_io.translate("CURRENT TIMEOUT")
        End If
      End If

      If calibrator.stateIguard Then
        LabelOutputEvent.Text = File_io.translate("VOLTAGE ON TERMINALS")
      End If

      If calibrator.stateOverTemp Then
        LabelOutputEvent.Text = File_io.translate("OVER TEMPERATURE")
      End If

      If calibrator.stateOverComp Then
        LabelOutputEvent.Text = File_io.translate("OVER COMPLIANCE")
      End If

      If calibrator.stateOverLoad Then
        LabelOutputEvent.Text = File_io.translate("VOLTAGE OVERLOAD")
      End If

      If calibrator.stateInputError Then
        LabelOutputEvent.Text = File_io.translate("MIN/MAX RANGE")
      End If

      ' turn on HV warning triangle if voltage > 40 V & HV is present
      If calibrator.stateOutputOn And CalibratorLimits.isVoltageRange(calibrator.Range) Then
        If calibrator.DigitsValue(Calibrator.Digits.Main) > 40 Then
          pictureHV.Visible = True
        Else
          pictureHV.Visible = False
        End If
      Else
        ' no HV warning triangle
        pictureHV.Visible = False
      End If

      'Output Error Triangle
      If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or _
          calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or _
          calibrator.stateOverLoad Or calibrator.stateInputError Then
        ' The triangle also appears for stateOutputError, which sets no event text, so the label
        ' then shows whatever text it last had.
        pictureOutputError.Visible = True
        LabelOutputEvent.Visible = True
      Else
        pictureOutputError.Visible = False
        LabelOutputEvent.Visible = False
      End If

      ' Visible is only written when it differs from the setting.
      If PanelDebug.Visible <> Settings.debug_mode Then
        PanelDebug.Visible = Settings.debug_mode
      End If
      If Settings.debug_mode Then
        calibrator.DisplayDebugData(Me.ListBoxDebug, Me.CheckSerial.Checked, Me.CheckComments.Checked)
      End If
      ' Keeps the soft keys on the Remote page while remote mode is set and on Home otherwise.
      ' Outside remote mode this also replaces the Wave page, so a redraw while the picker is open
      ' switches the keys back to Home.
      If calibrator.remoteMode Then
        If menuPage <> menuPages.Remote Then
          SetMenuPage(menuPages.Remote)
        End If
      Else
        If menuPage <> menuPages.Home Then
          SetMenuPage(menuPages.Home)
        End If
      End If
      LabelRemote.Visible = calibrator.remoteMode
    Catch
    End Try
  End Sub
#End Region

#End Region

#Region "WAVEFORM"
  ''' <summary>
  ''' Builds eight thumbnails in a three-column grid on a 140 by 120 px pitch, with a caption 5 px
  ''' below each; index 7 lands in column 1, row 2, at left 150 and top 260. Each thumbnail's points
  ''' and index are stored under its PictureBox for drawWave and clickWave.
  ''' </summary>
  Public Sub InitialiseWaveformPanel()
    Dim pb As PictureBox
    Dim l As Label
    Dim waveform As Point()
    For waveformIndex As Integer = 0 To 7
      pb = New PictureBox()
      l = New Label()
      pb.Width = 130
      pb.Height = 90
      pb.Left = 10 + 140 * (waveformIndex Mod 3)
      pb.Top = 20 + 120 * (waveformIndex \ 3)
      pb.BackColor = Settings.LightBlueColour
      l.Width = 130
      l.Height = 15
      l.Left = pb.Left
      l.Top = pb.Top + pb.Height + 5
      l.TextAlign = ContentAlignment.TopCenter
      l.Font = Me.LabelWaveFont.Font
      l.BackColor = Settings.LightBlueColour
      l.ForeColor = Settings.TransBlueColour
      l.Text = GetWaveFormDescription(waveformIndex)
      waveform = Me.calculateWaveform(pb.ClientSize.Width, pb.ClientSize.Height, waveformIndex)
      wavesForPicturebox.Add(pb, waveform)
      waveformsForPicturebox.Add(pb, waveformIndex)
      AddHandler pb.Paint, AddressOf drawWave
      AddHandler pb.Click, AddressOf clickWave
      Me.PanelWaveformSelect.Controls.Add(pb)
      Me.PanelWaveformSelect.Controls.Add(l)
    Next waveformIndex
    ' -1 marks that no thumbnail has been chosen yet.
    waveformSelected = -1
  End Sub

  ''' <summary>
  ''' Paint handler shared by all thumbnails; the sender is looked up to find its points, and
  ''' drawing errors are ignored.
  ''' </summary>
  Private Sub drawWave(ByVal sender As Object, ByVal e As PaintEventArgs)
    e.Graphics.Clear(Settings.TransBlueColour)

    Try
      Dim pb As PictureBox
      pb = CType(sender, PictureBox)
      If wavesForPicturebox.ContainsKey(pb) Then
        Using wavePen As New Pen(Color.White)
          e.Graphics.DrawLines(wavePen, wavesForPicturebox(pb))
        End Using
      End If
    Catch ex As Exception
      'do nothing
    End Try
  End Sub

  ''' <summary>
  ''' Selecting a thumbnail stores its index and points. In voltage mode it applies them to the
  ''' voltage preview and sends the voltage command; otherwise it does the same for current. It then
  ''' redraws and closes the picker. A click on a PictureBox missing from either dictionary leaves
  ''' the picker open.
  ''' </summary>
  Private Sub clickWave(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim pb As PictureBox
      pb = CType(sender, PictureBox)
      If waveformsForPicturebox.ContainsKey(pb) AndAlso wavesForPicturebox.ContainsKey(pb) Then
        waveformSelected = waveformsForPicturebox.Item(pb)
        wavePointsSelected = wavesForPicturebox.Item(pb)
        If waveformSelected >= 0 Then
          If WaveSelectMode = "v" Then
            vwaveform = wavePointsSelected
            calibrator.send_power_v_waveform_command(waveformSelected)
          Else
            iwaveform = wavePointsSelected
            calibrator.send_power_i_waveform_command(waveformSelected)
          End If
          UpdateNumberDisplay()
        End If
        ' cancel waveform selection
        TimerWave.Enabled = False
        pictureBoxWaveform.Visible = True
        pictureBoxIWaveform.Visible = True
        PanelWaveformSelect.Visible = False
      End If
    Catch ex As Exception
      'do nothing
    End Try
  End Sub

#End Region

  ''' <summary>
  ''' Serial events may arrive on another thread, so they are re-run on the UI thread. Typed values,
  ''' knob turns and cursor moves act on the field picked by keys 0-3.
  ''' </summary>
  Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
    Try
      If Me.InvokeRequired Then
        Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
        Return
      End If
      ' Input with no matching focus goes to the duty-cycle digits with no unit appended.
      Dim d As Calibrator.Digits = Calibrator.Digits.Main
      Dim unit As String = ""
      ' Each line overrides the default when its label has focus; "oV" is the unit string appended
      ' for offset values.
      If controlWithFocus Is labelLevelDigits Then d = Calibrator.Digits.PWMLevel : unit = "V"
      If controlWithFocus Is labelFreqDigits Then d = Calibrator.Digits.Frequency : unit = "Hz"
      If controlWithFocus Is labelOffsetDigits Then d = Calibrator.Digits.PWMOffset : unit = "oV"
      ' A missing event is treated as a plain refresh.
      If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
        UpdateNumberDisplay()
      ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
        ' The key-entry panel stays visible only while there is typed text.
        labelKeyInput.Text = CStr(e.value)
        PanelKeyInput.Visible = (labelKeyInput.Text <> "")
      ElseIf e.type = SerialInputEventArgs.EventType.Value Then
        ' A value ending in a digit or a prefix has no units, so the unit of the focused field is
        ' appended.
        If CStr(e.value) <> "" Then
          ' Example with frequency focused: "5" becomes "5Hz", and "5k" becomes "5kHz" if "k" is
          ' one of Formatting.prefixes. "5V" ends in neither, so it is sent unchanged.
          If Not NumConv.IsNumeric(NumConv.Right(CStr(e.value), 1)) AndAlso Not Formatting.prefixes.Contains(NumConv.Right(CStr(e.value), 1)) Then unit = ""
          calibrator.setValue(CStr(e.value) & unit, True, False)
        End If
        UpdateNumberDisplay()
      ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
        ' Fix truncates the value to a key index, so menu events act like the soft keys on the
        ' current page.
        MenuButton(Fix(e.value))
      ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
        ' Knob steps and digit adjustments both pass the event value to the focused field.
        calibrator.incrementDigits(d, CInt(e.value))
        UpdateNumberDisplay()
      ElseIf e.type = SerialInputEventArgs.EventType.Highlight Then
        calibrator.highlightDigits(d, e.value)
        UpdateNumberDisplay()
      ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
        ' Turns the output on, reads the status back, then redraws so the output label and
        ' warnings reflect it.
        calibrator.turn_output_on(False)
        calibrator.getStatus()
        UpdateNumberDisplay()
      End If
    Catch ex As Exception
      FormMessage.ShowMessage(File_io.translate("A problem occurred whilst processing serial events"))
    End Try
  End Sub

  ''' <summary>
  ''' Only one callback is kept, and a later call replaces the earlier one. It must be set before
  ''' the form closes, because FormPWM_Closed invokes it unconditionally.
  ''' </summary>
  Friend Sub RunOnClose(ByVal runme As voidDelegate)
    runOnCloseCallback = runme
  End Sub

  Private Sub FormPWM_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    ' Detaching first stops serial events from reaching the closed form before the callback runs.
    RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
    runOnCloseCallback.Invoke()
  End Sub

  ''' <summary>
  ''' Maps a tap on the digits panel to keys 0-3 by comparing its Y with the bottoms of the field
  ''' labels in turn. This relies on the labels being stacked as duty cycle, level, frequency,
  ''' offset; anything below the frequency label picks offset.
  ''' </summary>
  Private Sub panelDigits_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelDigits.MouseUp


    If e.Y <= labelMainDigits.Bottom Then
      MenuButton(0)
    ElseIf e.Y <= labelLevelDigits.Bottom Then
      MenuButton(1)
    ElseIf e.Y <= labelFreqDigits.Bottom Then
      MenuButton(2)
    Else
      MenuButton(3)
    End If


  End Sub

  ''' <summary>
  ''' Maps a thumbnail index to a harmonic number and fraction: 1 and 2 add the 3rd harmonic at 5%
  ''' and 10%, and 3, 4 and 5 add the 5th, 12th and 21st at 10%. Indices 0, 6 and 7, and any other
  ''' index, give a plain sine.
  ''' </summary>
  Private Function calculateWaveform(ByVal width As Integer, ByVal height As Integer, ByVal waveform_index As Integer) As Point()
    Dim harmonic As Integer
    Dim harmonic_fraction As Double
    Select Case waveform_index
      Case 1
        harmonic = 3
        harmonic_fraction = 0.05
      Case 2
        harmonic = 3
        harmonic_fraction = 0.1
      Case 3
        harmonic = 5
        harmonic_fraction = 0.1
      Case 4
        harmonic = 12
        harmonic_fraction = 0.1
      Case 5
        harmonic = 21
        harmonic_fraction = 0.1
      Case 6
        harmonic = 0
        harmonic_fraction = 0.0 'transient
      Case 7
        harmonic = 0
        harmonic_fraction = 0.0 'custom
      Case Else
        harmonic = 0
        harmonic_fraction = 0.0
    End Select
    Return calculateWaveform(width, height, harmonic, harmonic_fraction)
  End Function

  ''' <summary>
  ''' Spreads one period across width points, with X equal to the index. The harmonic term is added
  ''' to the fundamental and the sum scaled by 1 - f, so the peak stays within (1 - f)(1 + f) = 1 -
  ''' f squared of the mid-line. Y maps -1..1 onto 0..height, putting positive values toward the
  ''' bottom since screen Y grows downward. Example: a plain sine with width 100 and height 90, at
  ''' index 25, gives sine 1 and Y 90. A width of 0 gives an empty array.
  ''' </summary>
  Private Function calculateWaveform(ByVal width As Integer, ByVal height As Integer, ByVal harmonic As Integer, ByVal harmonic_fraction As Double) As Point()
    Dim waveform(width - 1) As Point
    Dim sine, harm, x As Double
    For index As Integer = 0 To waveform.Length - 1
      waveform(index).X = index
      sine = Math.Sin(2 * Math.PI * index / waveform.Length)
      harm = harmonic_fraction * Math.Sin(2 * Math.PI * (CDbl(index) * harmonic) / waveform.Length)
      x = (1 - harmonic_fraction) * (sine + harm)
      waveform(index).Y = CInt(Fix((1 + x) * 0.5 * height))
    Next
    Return waveform
  End Function

  ''' <summary>
  ''' Produces a flat line at half height for each X; CInt rounds half to even, so a height of 5
  ''' gives Y 2.
  ''' </summary>
  Private Function calculateDCWaveform(ByVal width As Integer, ByVal height As Integer) As Point()
    Dim waveform(width - 1) As Point
    For index As Integer = 0 To waveform.Length - 1
      waveform(index).X = index
      waveform(index).Y = CInt(height / 2)
    Next
    Return waveform
  End Function

  ''' <summary>
  ''' Draws the current voltage points; DrawLines needs at least two points, so the preview must be
  ''' at least two pixels wide.
  ''' </summary>
  Private Sub pictureBoxWaveform_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pictureBoxWaveform.Paint
    e.Graphics.Clear(Settings.TransBlueColour)
    Using wavePen As New Pen(Color.White)
      e.Graphics.DrawLines(wavePen, vwaveform)
    End Using
  End Sub

  Private Sub pictureBoxWaveform_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pictureBoxWaveform.Click
    ' VB evaluates comparisons left to right before And, so this reads as: the phase string
    ' differs from the translated "DC", and the DDS flag is set. Only then is the picker opened
    ' for voltage, with its preview blinking.
    If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) = File_io.translate("DC") = False And IsDDSInstalled Then
      PanelWaveformSelect.Visible = True
      LabelWaveformSelect.Text = File_io.translate("SELECT VOLTAGE WAVEFORM (TOUCH TO SELECT)")
      WaveSelectMode = "v"
      TimerWave.Enabled = True
      SetMenuPage(menuPages.Wave)
    End If
  End Sub

  Private Sub pictureBoxIWaveform_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pictureBoxIWaveform.Click
    ' Same test as the voltage preview, opening the picker in current mode.
    If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) = File_io.translate("DC") = False And IsDDSInstalled Then
      PanelWaveformSelect.Visible = True
      LabelWaveformSelect.Text = File_io.translate("SELECT CURRENT WAVEFORM (TOUCH TO SELECT)")
      WaveSelectMode = "i"
      TimerWave.Enabled = True
      SetMenuPage(menuPages.Wave)
    End If
  End Sub

  ''' <summary>
  ''' Returns the caption for a waveform index. Index 8 gives "DC", which the eight-thumbnail picker
  ''' never requests, and any other index outside 0-8 gives an empty string.
  ''' </summary>
  Private Function GetWaveFormDescription(ByVal WIndex As Integer) As String

    Select Case WIndex
      Case 0
        Return File_io.translate("SINE WAVE")
      Case 1
        Return File_io.translate("3rd HARMONIC 5%")
      Case 2
        Return File_io.translate("3rd HARMONIC 10%")
      Case 3
        Return File_io.translate("5th HARMONIC 10%")
      Case 4
        Return File_io.translate("12th HARMONIC 10%")
      Case 5
        Return File_io.translate("21st HARMONIC 10%")
      Case 6
        Return File_io.translate("TRANSIENT")
      Case 7
        Return File_io.translate("CUSTOM")
      Case 8
        Return File_io.translate("DC")
      Case Else
        Return ""
    End Select
  End Function
  Private Sub pictureBoxIWaveform_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pictureBoxIWaveform.Paint
    e.Graphics.Clear(Settings.TransBlueColour)
    Using wavePen As New Pen(Color.White)
      e.Graphics.DrawLines(wavePen, iwaveform)
    End Using

  End Sub

  ''' <summary>
  ''' Clears the debug list.
  ''' </summary>
  Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
    ListBoxDebug.Items.Clear()
  End Sub

  ''' <summary>
  ''' Blinks the preview being replaced by toggling its visibility on each tick; the cancel and
  ''' select paths set it visible again when they stop the timer.
  ''' </summary>
  Private Sub TimerWave_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerWave.Tick
    If WaveSelectMode = "v" Then
      pictureBoxWaveform.Visible = Not pictureBoxWaveform.Visible
    Else
      pictureBoxIWaveform.Visible = Not pictureBoxIWaveform.Visible
    End If
  End Sub

  Private Sub TimerSettling_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSettling.Tick

  End Sub

  Private Sub TextBoxFreqDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.TextBoxFreqDigits.Enabled = False
  End Sub

  Private Sub TextBoxFreqDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.TextBoxFreqDigits.Enabled = True
  End Sub
  ''' <summary>
  ''' The main text box is disabled whenever it gains focus, so it serves only as a display whose
  ''' selection marks the cursor. It is re-enabled on losing focus.
  ''' </summary>
  Private Sub TextBoxMainDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.GotFocus
    Me.TextBoxMainDigits.Enabled = False
  End Sub

  Private Sub TextBoxMainDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.LostFocus
    Me.TextBoxMainDigits.Enabled = True
  End Sub

End Class
