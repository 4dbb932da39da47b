' Runs the calibrator unlock screen, which shows the evaluation days left (or that the period has
' expired), the unlock reference and a column of five soft keys. Input reaches one dispatcher,
' MenuButton, from two places: clicks on the generated buttons and serial events. A serial event
' can carry keypad text, a value press or a menu index. Unlocking sends the entered code to the
' calibrator, resets it and re-reads its identity string into Settings. It then picks and loads a
' specification file for the model and closes the form. On close, the serial handler is detached
' and the delegate registered with RunOnClose is invoked.
Imports System.Threading

Imports System.IO

Public Class FormUnlock
    Public Shared ReadOnly INVALID_HANDLE_VALUE As IntPtr = New IntPtr(-1)
    Dim calibratorDevice As Calibrator
    Dim serialInputSource As SerialInput
    ''' <summary>
    ''' MenuButton acts only while this is True; the constructor sets it and nothing in this class
    ''' clears it.
    ''' </summary>
    Dim listenToSerialInput As Boolean
    Dim menuButtons(4) As Windows.Forms.Control

    Dim file_extension As String
    ''' <summary>
    ''' runOnCloseAction is invoked from the Closed handler.
    ''' </summary>
    Dim runOnCloseAction, runOnQuitAction As voidDelegate

    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)

        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            Me.DialogResult = DialogResult.No

            'Create objects etc.
            Me.calibratorDevice = calibrator
            Me.serialInputSource = serialInput
            ' Serial events arrive here until the Closed handler removes this subscription.
            AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
            listenToSerialInput = True

            SetMenu()

            ' For example, 30 remaining appends "30 DAYS EVALUATION REMAINING" to the heading; 0
            ' or less shows the expired text in dark red instead.
            If (calibrator.Get_lock_Remaining >= 1) Then
                Me.labelHeading.Text = Me.labelHeading.Text & calibrator.Get_lock_Remaining & " " & translate("DAYS EVALUATION REMAINING")
                Me.LabelInfo.Text = calibrator.Get_lock_Remaining & " " & translate("Days evaluation REMAINING")
            Else
                Me.labelHeading.Text = Me.labelHeading.Text & translate("Evaluation Period EXPIRED")
                Me.labelHeading.ForeColor = DarkRedColour
                Me.LabelInfo.Text = translate("Evaluation Period EXPIRED")
                Me.LabelInfo.ForeColor = DarkRedColour

            End If
            ' Chr(13) puts the instruction on its own line under the days or expiry text.
            Me.LabelInfo.Text = Me.LabelInfo.Text & Chr(13) & translate("To unlock calibrator enter the unlock code received from your local representative")
            Me.LabelRef.Text = translate("Unlock Reference") + " = " + calibrator.Get_lock_Code()

        Catch ex As Exception
            ' A failure anywhere above only shows a message; the form is still constructed and
            ' usable in whatever state it reached.
            ShowMessage(translate("A problem occurred whilst setting up lock screen"))
        End Try

    End Sub

    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runOnCloseAction = runme
    End Sub
    Friend Sub RunOnQuit(ByVal runme As voidDelegate)
        runOnQuitAction = runme
    End Sub

    Private Sub SetMenu()
        Dim candidates(), buttonText As String
        Try
            ' Slots map to button indexes 0 to 4; blank slots become hidden buttons. Once the
            ' evaluation has expired, CANCEL is blanked too, so only UNLOCK shows.
            candidates = New String() {"", "", "", translate("CANCEL"), translate("UNLOCK")}
            If (calibratorDevice.Get_lock_Remaining <= 0) Then
                candidates(3) = ""
            End If
            For i As Integer = 0 To 4
                Dim b1 As New GradientFillButton(12)
                b1.StartColor = Color.FromArgb(20, 100, 160)
                b1.EndColor = Color.FromArgb(20, 160, 200)
                b1.ForeColor = Color.White

                ' Each lambda below captures this per-iteration copy, so each button reports its
                ' own index rather than a shared loop variable.
                Dim buttonIndex As Integer = i
                buttonText = candidates(buttonIndex)

                b1.Left = softkeyLeft
                ' Buttons stack downward, e.g. index 3 sits at softkeyTop + 3 *
                ' softkeyVerticalSpacing.
                b1.Top = softkeyTop + i * softkeyVerticalSpacing
                b1.Width = softkeyWidth
                b1.Height = softkeyHeight
                b1.Text = buttonText
                If (b1.Text = "") Then
                    b1.Visible = False
                Else
                    b1.Visible = True
                End If
                ' Click and DoubleClick both dispatch to MenuButton with this button's index.
                AddHandler b1.Click, Sub(sender As Object, e As EventArgs) MenuButton(buttonIndex)
                AddHandler b1.DoubleClick, Sub(sender As Object, e As EventArgs) MenuButton(buttonIndex)
                panelButtons.Controls.Add(b1)
            Next
        Catch ex As Exception
            ShowMessage("A problem occurred whilst setting up the menu buttons")
        End Try
    End Sub

    Private Function MenuButton(ByVal button As Integer) As Boolean
        Try
            If (listenToSerialInput) Then
                ' Indexes 0 to 2 have hidden buttons, so they are reached only through serial menu
                ' events; each shows diagnostic lock information briefly.
                If (button = 0) Then
                    ShowAutoCloseMessage(calibratorDevice.Get_lock_Code(), 1, True, False)
                ElseIf (button = 1) Then
                    ShowAutoCloseMessage(calibratorDevice.Get_lock_Remaining().ToString(), 1, True, False)
                ElseIf (button = 2) Then
                    If (calibratorDevice.Get_lock_Status = True) Then
                        ShowAutoCloseMessage(translate("Calibrator Locked"), 1, True, False)
                    Else
                        ShowAutoCloseMessage(translate("Calibrator Unlocked"), 1, True, False)
                    End If
                ElseIf (button = 3) Then
                    ' Cancel closes only while evaluation days remain, so an expired calibrator
                    ' cannot leave this screen by cancelling.
                    If (calibratorDevice.Get_lock_Remaining > 0) Then
                        Me.DialogResult = DialogResult.No
                        Me.Close()
                    End If
                ElseIf (button = 4) Then
                    'Handle the activation code
                    If (Trim(Me.labelCode.Text) = "") Then
                        ShowAutoCloseMessage(translate("Please enter an unlock code"), 1, True, False)
                    Else
                        calibratorDevice.Send_Lock_Code(Me.labelCode.Text)
                        serialInputSource.clear_keypad_buffer() ' the soft key, unlike Enter, leaves the code in the keypad buffer
                        ' After the reset, the lock status and remaining days below are read
                        ' again, so they reflect the code just sent.
                        calibratorDevice.reset()
                        ShowAutoCloseMessage(translate("Unlocking calibrator") & "...", 10, False, False)
                        ' Failure means still locked with negative days left. Still locked with
                        ' days of zero or more is treated as an extension, e.g. status True and 15
                        ' remaining gives "Evaluation Extended by 15 Days".
                        If (calibratorDevice.Get_lock_Status And calibratorDevice.Get_lock_Remaining < 0) Then
                            ShowMessage(translate("Calibrator was not unlocked") & " -" & Chr(13) & translate("Please check the unlock code and try again"))
                        Else
                            Dim strfwid As String
                            Dim strs() As String
                            Dim strver() As String
                            Try
                                ' The identity string is split on spaces. Field 2 is the model,
                                ' field 4 a dotted version and field 6 the serial, so version
                                ' "1.2.3" sets 1, 2 and 3. Too few fields raises into the outer
                                ' Catch; bad numbers are silently skipped.
                                strfwid = calibratorDevice.readId
                                strs = Split(strfwid, " ")
                                strver = Split(strs(4), ".")
                                If (strs.Length > 1) Then
                                    Try
                                        Settings.model_number = Convert.ToInt16(strs(2))
                                        Settings.pic_version = Convert.ToInt16(strver(0))
                                        Settings.pic_version_major = Convert.ToInt16(strver(1))
                                        Settings.pic_version_minor = Convert.ToInt16(strver(2))
                                        Settings.serial_number = Trim(strs(6))
                                    Catch ex As Exception
                                    End Try
                                End If
                            Catch ex As Exception
                                ShowAutoCloseMessage(translate("An error occurred while loading information from low level hardware"), 2, False, False)
                            End Try
                            If (calibratorDevice.Get_lock_Status()) Then
                                ShowAutoCloseMessage(translate("Calibrator Evaluation Extended by " & calibratorDevice.Get_lock_Remaining() & " Days"), 5, False, False)
                            Else
                                ShowAutoCloseMessage(translate("Calibrator Unlocked Successfully"), 1, True, False)
                            End If

                            'Insert correct Specifications.
                            If (Settings.model_number = 4015) Then
                                Settings.SpecificationFilePath = "\NANDFlash\4015_Specification.4000spec"
                            Else
                                Settings.SpecificationFilePath = "\NANDFlash\4010_Specification.4000spec"
                            End If
                            ' specificationsLoaded records whether the chosen file existed and was
                            ' loaded, so it is reset to False when the file is absent.
                            If (System.IO.File.Exists(Settings.SpecificationFilePath)) Then
                                Specifications.LoadSpecifications()
                                Settings.specificationsLoaded = True
                            Else
                                Settings.specificationsLoaded = False
                            End If


                            Thread.Sleep(100)
                            Me.Close()
                        End If
                    End If
                End If
            End If
            ' Returns True when processing finishes; an exception leaves the default False.
            MenuButton = True
        Catch ex As Exception
            ShowMessage(translate("A problem occurred whilst processing menu button events"))
        End Try
    End Function
    ''' <summary>
    ''' Used to re-enter HandleSerialInputEvent on the form's UI thread.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs) 'creates a delegate to cope with 'is calling thread' stuff
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        Try
            ' Invoke runs this same method on the UI thread and waits, so the branches below
            ' always touch controls from that thread.
            If Me.InvokeRequired Then
                Dim d As New SerialCommandCallback(AddressOf HandleSerialInputEvent)
                Me.Invoke(d, New Object() {e})
            Else
                ' A Value event acts as an UNLOCK press, and a Keypad event replaces the displayed
                ' code. A Menu event below 5 selects that button index, with Fix dropping any
                ' fraction.
                If (e.type = SerialInputEventArgs.EventType.Value) Then
                    MenuButton(4) 'button press
                ElseIf (e.type = SerialInputEventArgs.EventType.Keypad) Then
                    Me.labelCode.Text = CStr(e.value)
                ElseIf (e.type = SerialInputEventArgs.EventType.Menu And CInt(e.value) < 5) Then
                    MenuButton(Fix(e.value))
                End If
            End If
        Catch ex As Exception
            ShowMessage(translate("Unlock Form : A problem occurred whilst processing serial events"))
        End Try
    End Sub
    ''' <summary>
    ''' Detaching first stops further serial events reaching a closed form, then the caller's close
    ''' action runs.
    ''' </summary>
    Private Sub FormPower_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        RemoveHandler serialInputSource.UpdateEvent, AddressOf HandleSerialInputEvent
        runOnCloseAction.Invoke()
    End Sub

End Class
