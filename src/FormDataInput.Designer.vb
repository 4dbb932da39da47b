Partial Class FormDataInput
    Inherits System.Windows.Forms.Form

#Region "Declaration"
    Private components As System.ComponentModel.IContainer = Nothing
    Private WithEvents timer1 As System.Windows.Forms.Timer
    Friend WithEvents PanelButton As Panel
    Private WithEvents labelHeading As Label
    Private WithEvents LabelInput As Label
    Private WithEvents LabelInputTitle As Label
    Friend WithEvents LabelUpdate4 As Label
    Friend WithEvents LabelUpdate3 As Label
    Friend WithEvents LabelUpdate2 As Label
    Friend WithEvents LabelUpdate1 As Label
    Private WithEvents LabelInfo As Label
#End Region

#Region "initialization/Closure"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelButton = New System.Windows.Forms.Panel
        Me.LabelUpdate4 = New System.Windows.Forms.Label
        Me.LabelUpdate3 = New System.Windows.Forms.Label
        Me.LabelUpdate2 = New System.Windows.Forms.Label
        Me.LabelUpdate1 = New System.Windows.Forms.Label
        Me.LabelInput = New System.Windows.Forms.Label
        Me.LabelInputTitle = New System.Windows.Forms.Label
        Me.labelHeading = New System.Windows.Forms.Label
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.PanelButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'timer1
        '
        Me.timer1.Enabled = True
        Me.timer1.Interval = 1000
        '
        'PanelButton
        '
        Me.PanelButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelButton.Controls.Add(Me.LabelInfo)
        Me.PanelButton.Controls.Add(Me.LabelUpdate4)
        Me.PanelButton.Controls.Add(Me.LabelUpdate3)
        Me.PanelButton.Controls.Add(Me.LabelUpdate2)
        Me.PanelButton.Controls.Add(Me.LabelUpdate1)
        Me.PanelButton.Controls.Add(Me.LabelInput)
        Me.PanelButton.Controls.Add(Me.LabelInputTitle)
        Me.PanelButton.Controls.Add(Me.labelHeading)
        Me.PanelButton.Location = New System.Drawing.Point(3, 3)
        Me.PanelButton.Name = "PanelButton"
        Me.PanelButton.Size = New System.Drawing.Size(445, 279)
        '
        'LabelUpdate4
        '
        Me.LabelUpdate4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate4.Location = New System.Drawing.Point(19, 19)
        Me.LabelUpdate4.Name = "LabelUpdate4"
        Me.LabelUpdate4.Size = New System.Drawing.Size(10, 10)
        '
        'LabelUpdate3
        '
        Me.LabelUpdate3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate3.Location = New System.Drawing.Point(7, 19)
        Me.LabelUpdate3.Name = "LabelUpdate3"
        Me.LabelUpdate3.Size = New System.Drawing.Size(10, 10)
        '
        'LabelUpdate2
        '
        Me.LabelUpdate2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate2.Location = New System.Drawing.Point(19, 7)
        Me.LabelUpdate2.Name = "LabelUpdate2"
        Me.LabelUpdate2.Size = New System.Drawing.Size(10, 10)
        '
        'LabelUpdate1
        '
        Me.LabelUpdate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate1.Location = New System.Drawing.Point(7, 7)
        Me.LabelUpdate1.Name = "LabelUpdate1"
        Me.LabelUpdate1.Size = New System.Drawing.Size(10, 10)
        '
        'LabelInput
        '
        Me.LabelInput.BackColor = System.Drawing.Color.White
        Me.LabelInput.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInput.Location = New System.Drawing.Point(121, 164)
        Me.LabelInput.Name = "LabelInput"
        Me.LabelInput.Size = New System.Drawing.Size(186, 34)
        Me.LabelInput.Visible = False
        '
        'LabelInputTitle
        '
        Me.LabelInputTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelInputTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputTitle.Location = New System.Drawing.Point(121, 132)
        Me.LabelInputTitle.Name = "LabelInputTitle"
        Me.LabelInputTitle.Size = New System.Drawing.Size(188, 23)
        Me.LabelInputTitle.Text = "ENTER PASSCODE"
        Me.LabelInputTitle.Visible = False
        '
        'labelHeading
        '
        Me.labelHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelHeading.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.labelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelHeading.Location = New System.Drawing.Point(35, 7)
        Me.labelHeading.Name = "labelHeading"
        Me.labelHeading.Size = New System.Drawing.Size(399, 26)
        Me.labelHeading.Text = "SYSTEM SECURITY"
        '
        'LabelInfo
        '
        Me.LabelInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelInfo.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInfo.Location = New System.Drawing.Point(39, 37)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(403, 71)
        Me.LabelInfo.Text = "SYSTEM SECURITY"
        '
        'FormDataInput
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(451, 285)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(200, 120)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDataInput"
        Me.Text = "FormMessage"
        Me.PanelButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region   'initialization/Closure

End Class
