''' <summary>
''' The start-up splash: the version number, a line of status text and five step squares that
''' Program.Main lights one by one. No message loop runs yet, so each change pumps the messages
''' itself, as FormMessage does: under Mono the window is mapped and painted only then.
''' </summary>
Public Class FormStartup
    Inherits Form

    Friend lblVersionNum As New Label
    Private lblStatus As New Label
    Private squares(4) As Panel

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ClientSize = New Size(800, 480)
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(0, 0)
        Me.BackColor = Settings.bgColour
        Dim title As New Label
        title.Text = "Multi-Function Calibrator"
        title.Font = New Font("Tahoma", 24, FontStyle.Bold)
        title.ForeColor = Settings.TransBlueColour
        title.TextAlign = ContentAlignment.MiddleCenter
        title.SetBounds(0, 110, 800, 50)
        lblVersionNum.Font = New Font("Tahoma", 12, FontStyle.Regular)
        lblVersionNum.TextAlign = ContentAlignment.MiddleCenter
        lblVersionNum.SetBounds(0, 165, 800, 30)
        lblStatus.Font = New Font("Tahoma", 14, FontStyle.Regular)
        lblStatus.TextAlign = ContentAlignment.MiddleCenter
        lblStatus.SetBounds(0, 300, 800, 35)
        Me.Controls.AddRange(New Control() {title, lblVersionNum, lblStatus})
        For i As Integer = 0 To 4
            squares(i) = New Panel
            squares(i).SetBounds(285 + i * 50, 240, 30, 30)
            squares(i).BackColor = Settings.LightBlueColour
            Me.Controls.Add(squares(i))
        Next
    End Sub

    Public Sub DisplayStartText(ByVal text As String)
        lblStatus.Text = text
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Lights square n (1 to 5) and the ones before it.
    ''' </summary>
    Public Sub CycleSquare(ByVal n As Integer)
        For i As Integer = 0 To 4
            squares(i).BackColor = If(i < n, Settings.buttonColour, Settings.LightBlueColour)
        Next
        Me.Refresh()
        Application.DoEvents()
    End Sub
End Class
