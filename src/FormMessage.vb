''' <summary>
''' A message box form with a row of generated buttons. The shared helpers build an instance, size
''' the button panel to the form, show it modally, then read SelectedButton before disposing it.
''' SelectedButton is set only when the user presses one of the buttons. ShowAutoCloseMessage
''' instead shows the form modelessly and blocks its own thread in a sleep loop, pumping messages so
''' the countdown repaints. Open forms can also close from the timer after a calibrator reset, or
''' from any non-Ramp serial event.
''' </summary>
Public Class FormMessage
    ''' <summary>
    ''' Set only by the single-argument constructor; it gates the calibrator reset check in
    ''' timer1_Tick.
    ''' </summary>
    Dim listenforevent As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a generated button's MouseDown closed the form, and callers read
    ''' Nothing as a negative answer.
    ''' </summary>
    Dim SelectedButton As GradientFillButton = Nothing

    ''' <summary>
    ''' Lets HandleSerialInputEvent re-enter itself on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    Public Shared Sub ShowMessage(ByVal message As String)
        Dim msgbox As New FormMessage(message)
        msgbox.Left = 100
        ' The panel is sized from the form's size, leaving a 7-pixel margin, so this must come
        ' after construction.
        msgbox.PanelButton.Height = msgbox.Height - 7
        msgbox.PanelButton.Width = msgbox.Width - 7
        msgbox.labelInfo.Visible = True
        msgbox.ShowDialog()
        msgbox.Dispose()
    End Sub

    Public Shared Sub ShowDisplayMessage(ByVal message As String)
        ' This constructor skips SetupForm, so the form has no buttons and no reset listening; it
        ' closes only through CloseForm, a serial event or other code.
        Dim msgbox As New FormMessage(message, -1)
        msgbox.Left = 150
        msgbox.PanelButton.Height = msgbox.Height - 7
        msgbox.PanelButton.Width = msgbox.Width - 7
        msgbox.ShowDialog()
        msgbox.Dispose()
    End Sub

    Public Shared Function ShowYesNo(ByVal message As String) As Boolean
        'Word wrapping when supplied automatically
        Dim msgbox As New FormMessage(message, New String() {translate("Yes"), translate("No")})
        msgbox.PanelButton.Height = msgbox.Height - 7
        msgbox.PanelButton.Width = msgbox.Width - 7
        msgbox.Left = 100
        msgbox.labelInfo.Visible = True
        msgbox.ShowDialog()
        ' The selected button's text is compared with a freshly translated label, so both must
        ' come from the same translate key. A form closed without a button press leaves
        ' SelectedButton as Nothing and yields False.
        If Not msgbox.SelectedButton Is Nothing AndAlso msgbox.SelectedButton.Text = translate("Yes") Then
            msgbox.Dispose()
            Return True
        End If
        msgbox.Dispose()
        Return False
    End Function

    Public Shared Function ShowSaveCancel(ByVal message As String) As Boolean
        'Word wrapping when supplied automatically
        Dim msgbox As New FormMessage(message, New String() {translate("Save"), translate("Cancel")})
        msgbox.PanelButton.Height = msgbox.Height - 7
        msgbox.PanelButton.Width = msgbox.Width - 7
        msgbox.Left = 100
        msgbox.labelInfo.Visible = True
        msgbox.ShowDialog()
        If Not msgbox.SelectedButton Is Nothing AndAlso msgbox.SelectedButton.Text = translate("Save") Then
            msgbox.Dispose()
            Return True
        End If
        msgbox.Dispose()
        Return False
    End Function

    Public Shared Sub ShowAutoCloseMessage(ByVal message As String, ByVal timeout_s As Double, Optional ByVal ShowSeconds As Boolean = True, Optional ByVal showWarningTriangle As Boolean = False)
        Dim timeoutSec As Double
        Dim msgbox As New FormMessage(message)
        Try
            ' The timer is off so its BringToFront, Refresh and reset check do not run while this
            ' method drives the form.
            msgbox.timer1.Enabled = False
            msgbox.Height = 80
            msgbox.PanelButton.Height = msgbox.Height - 7
            msgbox.PanelButton.Width = msgbox.Width - 7
            msgbox.labelMessage.Width = 375
            ' InStr is 1-based and returns 0 when absent, so any carriage return moves the label
            ' up to fit the 80-pixel form.
            If InStr(message, vbCr) > 0 Then
                msgbox.labelMessage.Top = 10
            End If
            msgbox.labelInfo.Visible = True
            If showWarningTriangle Then
                msgbox.labelInfo.Visible = False
                msgbox.pictureWarningTriangle.Visible = True
                msgbox.labelMessage.TextAlign = ContentAlignment.TopCenter
                msgbox.lblSupportPage.Visible = True
                msgbox.Height = 190
                msgbox.PanelButton.Height = msgbox.Height - 7
                msgbox.PanelButton.Width = msgbox.Width - 7
                msgbox.lblSupportPage.Text = translate("For help, please visit")
                msgbox.lblSupportPage.Text &= " : http://support.example"
            End If
            msgbox.Left = 100
            msgbox.Top = 200
            msgbox.Show()
            ' Show does not paint by itself, and this thread then sleeps or loops, so the form is
            ' painted here first; under Mono the window is mapped only once its messages are pumped.
            Application.DoEvents()
            msgbox.Refresh()
            ' Timeouts of 2 s or less just sleep without updates. For 3 s, the loop runs from 3
            ' down to 1 in quarter steps, which is 9 passes or 2.25 s. CInt rounds half to even,
            ' so the shown seconds run 3,3,2,2,2,2,2,1,1.
            If timeout_s > 2 Then
                If Not ShowSeconds Then
                    msgbox.LabelSQBG1.Visible = True
                    msgbox.LabelSQBG2.Visible = True
                    msgbox.LabelSQBG3.Visible = True
                    msgbox.LabelSQBG4.Visible = True
                End If
                timeoutSec = timeout_s
                Do While timeoutSec >= 1
                    If ShowSeconds = True Then
                        msgbox.labelMessage.Text = message & " [" & CInt(timeoutSec).ToString & "s]"
                        msgbox.labelMessage.Refresh()
                    Else
                        ' The visible square advances in the order 1, 2, 4, 3, then back to 1. If
                        ' none of 1, 2 or 4 is showing, the Else branch shows 1.
                        If msgbox.LabelSQ1.Visible = True Then
                            msgbox.LabelSQ1.Visible = False : msgbox.LabelSQ2.Visible = True
                        ElseIf msgbox.LabelSQ2.Visible = True Then
                            msgbox.LabelSQ2.Visible = False : msgbox.LabelSQ4.Visible = True
                        ElseIf msgbox.LabelSQ4.Visible = True Then
                            msgbox.LabelSQ4.Visible = False : msgbox.LabelSQ3.Visible = True
                        Else
                            msgbox.LabelSQ3.Visible = False : msgbox.LabelSQ1.Visible = True
                        End If
                    End If
                    ' This pumps messages before sleeping; otherwise the blocked thread would
                    ' never paint the change.
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(250)
                    timeoutSec = timeoutSec - 0.25
                Loop
            Else
                ' For example, 1.5 s becomes a single 1500 ms sleep.
                System.Threading.Thread.Sleep(CInt(timeout_s * 1000))
            End If
        Catch ex As Exception

        End Try
        ' This runs even after an exception was swallowed, so the form never stays open.
        msgbox.Close()
    End Sub

    'Do not allow the user to create a form message withouth specifying
    'at least a close button. It is up to the developer to make sure that
    'when the internal FormMessage is used - that he makes a close button.
    'Otherwise, there is no easy way for the user to close.
    Private Sub New(ByVal message As String)
        InitializeComponent()
        Me.SetupForm(message, New String() {translate("OK")})
        ' Only this constructor turns on closing after a calibrator reset.
        listenforevent = True
    End Sub

    Private Sub New(ByVal message As String, ByVal ButtonTexts As String())
        InitializeComponent()
        Me.SetupForm(message, ButtonTexts)
    End Sub

    ''' <summary>
    ''' Size is not used, and neither the buttons nor the font adjustment are applied.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal Size As Integer)
        InitializeComponent()
        labelMessage.Text = message
    End Sub

    Public Sub Setmessage(ByVal message As String)
        labelMessage.Text = message
        ' Refresh repaints at once, so updates show even while the caller blocks the UI thread.
        labelMessage.Refresh()
    End Sub

    Private Sub SetupForm(ByVal message As String, ByVal ButtonTexts As String())
        'Adjust Font for language
        If Settings.selected_language <> "" And LCase(Settings.selected_language) <> "english" Then
            Me.labelMessage.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        End If

        labelMessage.Text = message
        'Decide on space allocation for buttons
        Dim start_x As Integer
        Dim bSpace As Integer = 20
        ' For example, with a 400-pixel form and two buttons, bWidth is 180 and start_x is 10. The
        ' buttons then sit at left 15 and 215, each 160 wide, with the row centred.
        Dim bWidth As Integer = CInt(Me.Width / ButtonTexts.Length) - bSpace
        start_x = CInt((Me.Width - ((bWidth + bSpace) * ButtonTexts.Length) + bSpace) / 2)
        Dim button As GradientFillButton
        For Each text As String In ButtonTexts
            button = New GradientFillButton(12)
            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White
            button.Left = start_x + 5
            button.Top = 210
            button.Width = bWidth - 20
            button.Height = 60
            start_x += bWidth + bSpace
            button.Text = text
            ' MouseDown closes on press, not on release.
            AddHandler button.MouseDown, AddressOf CloseForm
            PanelButton.Controls.Add(button)
        Next
    End Sub

    Public Sub CloseForm(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only button senders record a selection, so closes from other senders leave
        ' SelectedButton unchanged.
        If TypeOf sender Is GradientFillButton Then
            Me.SelectedButton = DirectCast(sender, GradientFillButton)
        End If
        Me.Close()
    End Sub

    Public Sub CloseForm()
        Me.Close()
    End Sub

    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        Try
            ' Off the UI thread, Invoke blocks the caller until the same method has run on the
            ' form's thread.
            If Me.InvokeRequired Then
                Dim d As New SerialCommandCallback(AddressOf HandleSerialInputEvent)
                Me.Invoke(d, New Object() {e})
            Else
                ' Ramp events are ignored and any other type closes. Exceptions, for example from
                ' an already disposed form, are swallowed.
                If e.type <> SerialInputEventArgs.EventType.Ramp Then Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer1.Tick
        ' Each tick keeps the form in front of other windows.
        Me.BringToFront()
        Me.Refresh()
        If listenforevent = True Then
            If Calibrator.calibrator_has_reset = True Then Close()
        End If
    End Sub

End Class
