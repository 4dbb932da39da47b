' Shows an input dialog whose heading, info text and input prompt are set by the constructor,
' which also builds a row of Cancel and OK buttons. Serial input events reach
' HandleSerialInputEvent, which mirrors keypad text into the input label. On a non-empty value
' event it stores the text in Settings.DataInput and closes the form. A timer keeps the form in
' front and redrawn.
Imports System.ComponentModel

Public Class FormDataInput

#Region "Declaration"
    Private SelectedButton As GradientFillButton = Nothing
    Private serialInput As SerialInput
#End Region

#Region "initialization/destruction"
    Sub New(ByVal serialInput As SerialInput, ByVal Heading As String, ByVal Info As String, ByVal InputTitle As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.serialInput = serialInput

        labelHeading.Text = Heading
        LabelInfo.Text = Info
        LabelInputTitle.Text = InputTitle
        LabelInputTitle.Visible = True
        LabelInput.Visible = True


        Dim names As String() = {"Cancel", "OK"}
        Dim Spacing As Integer = 20
        ' The divisions yield Doubles that are rounded to Integer. With a width of 480,
        ' ButtonWidth is 220 and x starts at 10, so the buttons sit at left 15 and 255 with width
        ' 200.
        Dim ButtonWidth As Integer = (Me.Width / names.Length) - Spacing
        Dim x As Integer = (Me.Width - (ButtonWidth + Spacing) * names.Length + Spacing) / 2
        Dim buttonCount As Integer = 0
        For Each Name As String In names
            buttonCount += 1
            ' A copy is made per iteration so each click handler captures its own number: 1 for
            ' Cancel and 2 for OK.
            Dim buttonNumber As Integer = buttonCount
            'Create a new button and set its properties.
            Dim b As New GradientFillButton(12)
            b.StartColor = Color.FromArgb(20, 100, 160)
            b.EndColor = Color.FromArgb(20, 160, 200)
            b.ForeColor = Color.White
            b.Left = x + 5
            b.Top = Me.PanelButton.Height - 89
            b.Width = ButtonWidth - 20
            b.Height = 40
            x += ButtonWidth + Spacing
            b.Text = Name
            AddHandler b.Click, Sub(sender As Object, e As EventArgs) ResponseButton(buttonNumber)
            Me.PanelButton.Controls.Add(b)
        Next
    End Sub

#End Region ' initialization function / destructors

#Region "Data Handling"
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        ' Events raised off the UI thread are re-dispatched through Invoke, so the labels and
        ' Close are only touched on the form's thread.
        If Me.InvokeRequired Then
            Dim d As New SerialCommandCallback(AddressOf HandleSerialInputEvent)
            Me.Invoke(d, New Object() {e})
        ElseIf e IsNot Nothing Then
            If e.type <> SerialInputEventArgs.EventType.Update Then

                If e.type = SerialInputEventArgs.EventType.Value Then
                    ' An empty value keeps the form open and asks the user to enter one or cancel.
                    If CStr(e.value) <> "" Then
                        Settings.DataInput = CStr(e.value)
                        Me.Close()
                    Else
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Please enter a value or click Cancel to abort"), 1, True, False)
                    End If
                ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                    LabelInput.Text = CStr(e.value)
                End If

            End If
        End If
    End Sub

    Private Function ResponseButton(ByVal button As Integer) As Boolean
        FormMessage.ShowAutoCloseMessage("Button " & button.ToString, 1, True, False)
    End Function

#End Region 'Data Handling

    Private Sub timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer1.Tick
        Me.BringToFront()
        Me.Refresh()
    End Sub

End Class
