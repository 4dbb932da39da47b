''' <summary>
''' The connection-diagram screen. Callers set a heading and a picture name; the picture is
''' loaded from DiagramPath (filled by ImportDiagrams). It is modeless: the caller keeps
''' listening to the keypad; the Close key closes it.
''' </summary>
Public Class FormHelp
    Inherits Form

    Private labelHeading As New Label
    Private pictureDiagram As New PictureBox
    ''' <summary>
    ''' Keeps the last name assigned even when its image fails to load, so the getter returns what
    ''' was requested, not what is shown.
    ''' </summary>
    Private m_picture As String = ""

    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ClientSize = New Size(800, 480)
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(0, 0)
        Me.BackColor = Settings.bgColour
        labelHeading.Font = New Font("Tahoma", 14, FontStyle.Bold)
        labelHeading.TextAlign = ContentAlignment.MiddleCenter
        labelHeading.SetBounds(0, 5, 800, 40)
        pictureDiagram.SetBounds(10, 50, 780, 350)
        pictureDiagram.SizeMode = PictureBoxSizeMode.Zoom
        Dim buttonClose As New GradientFillButton(12)
        buttonClose.SetBounds(330, 412, 140, 60)
        buttonClose.Text = translate("Close")
        AddHandler buttonClose.Click, AddressOf CloseHelp
        Me.Controls.AddRange(New Control() {labelHeading, pictureDiagram, buttonClose})
    End Sub

    Public Property picture() As String
        Get
            Return m_picture
        End Get
        Set(ByVal value As String)
            m_picture = value
            Try
                ' The path is DiagramPath, a backslash, the name and ".jpg"; for example "meter"
                ' opens DiagramPath\meter.jpg.
                Using s As New System.IO.FileStream(Settings.DiagramPath & "\" & value & ".jpg", IO.FileMode.Open, IO.FileAccess.Read)
                    ' Copying into a new Bitmap lets the image stay usable after Using closes the
                    ' stream it was read from.
                    pictureDiagram.Image = New Bitmap(Image.FromStream(s))
                End Using
            Catch ex As Exception
                ' Any failure clears the picture and overwrites the heading, so calling SetHeading
                ' after setting picture would hide this message.
                pictureDiagram.Image = Nothing
                labelHeading.Text = translate("Connection Help Image Not Available")
            End Try
            ' Refresh repaints at once rather than waiting for the message loop.
            Me.Refresh()
        End Set
    End Property

    Public Sub SetHeading(ByVal text As String)
        labelHeading.Text = text
        Me.Refresh()
    End Sub

    Private Sub CloseHelp(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class
