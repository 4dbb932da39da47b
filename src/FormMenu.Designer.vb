<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer = Nothing

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMenu))
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.panelFunctions = New System.Windows.Forms.Panel
        Me.PanelInput = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ListBoxLang = New System.Windows.Forms.ListBox
        Me.LabelInputTime = New System.Windows.Forms.Label
        Me.LabelTime = New System.Windows.Forms.Label
        Me.LabelInputHelp = New System.Windows.Forms.Label
        Me.LabelInputTitle = New System.Windows.Forms.Label
        Me.LabelInputHeading = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.LabelInputMask = New System.Windows.Forms.Label
        Me.LabelInput = New System.Windows.Forms.Label
        Me.PanelUpdate = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LabelProgBar = New System.Windows.Forms.Label
        Me.LabelProgBG = New System.Windows.Forms.Label
        Me.LabelUpdateHeading = New System.Windows.Forms.Label
        Me.LabelUpdate4 = New System.Windows.Forms.Label
        Me.LabelUpdate3 = New System.Windows.Forms.Label
        Me.LabelUpdate2 = New System.Windows.Forms.Label
        Me.LabelUpdate1 = New System.Windows.Forms.Label
        Me.LabelUpdate = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.LabelinputLang = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.LabelMenuMarker = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.labelHeading = New System.Windows.Forms.Label
        Me.LabelDial = New System.Windows.Forms.Label
        Me.PictureDial = New System.Windows.Forms.PictureBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.TimerRemote = New System.Windows.Forms.Timer
        Me.LabelUSBMsg = New System.Windows.Forms.Label
        Me.panelFunctions.SuspendLayout()
        Me.PanelInput.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PanelUpdate.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelButtons
        '
        Me.panelButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelButtons.Location = New System.Drawing.Point(659, 0)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(141, 480)
        '
        'panelFunctions
        '
        Me.panelFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelFunctions.Controls.Add(Me.PanelInput)
        Me.panelFunctions.Controls.Add(Me.PanelUpdate)
        Me.panelFunctions.Controls.Add(Me.Label3)
        Me.panelFunctions.Controls.Add(Me.Label11)
        Me.panelFunctions.Controls.Add(Me.Label9)
        Me.panelFunctions.Controls.Add(Me.LabelinputLang)
        Me.panelFunctions.Controls.Add(Me.Label10)
        Me.panelFunctions.Controls.Add(Me.Label7)
        Me.panelFunctions.Controls.Add(Me.Label8)
        Me.panelFunctions.Controls.Add(Me.Label6)
        Me.panelFunctions.Controls.Add(Me.Label4)
        Me.panelFunctions.Controls.Add(Me.Label5)
        Me.panelFunctions.Controls.Add(Me.Label1)
        Me.panelFunctions.Controls.Add(Me.Label2)
        Me.panelFunctions.Controls.Add(Me.Label21)
        Me.panelFunctions.Controls.Add(Me.LabelMenuMarker)
        Me.panelFunctions.Controls.Add(Me.Panel2)
        Me.panelFunctions.Controls.Add(Me.LabelDial)
        Me.panelFunctions.Controls.Add(Me.PictureDial)
        Me.panelFunctions.Controls.Add(Me.Label33)
        Me.panelFunctions.Controls.Add(Me.Label34)
        Me.panelFunctions.Location = New System.Drawing.Point(0, 0)
        Me.panelFunctions.Name = "panelFunctions"
        Me.panelFunctions.Size = New System.Drawing.Size(650, 480)
        '
        'PanelInput
        '
        Me.PanelInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelInput.Controls.Add(Me.Panel6)
        Me.PanelInput.Location = New System.Drawing.Point(64, 338)
        Me.PanelInput.Name = "PanelInput"
        Me.PanelInput.Size = New System.Drawing.Size(499, 229)
        Me.PanelInput.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel6.Controls.Add(Me.ListBoxLang)
        Me.Panel6.Controls.Add(Me.LabelInputTime)
        Me.Panel6.Controls.Add(Me.LabelTime)
        Me.Panel6.Controls.Add(Me.LabelInputHelp)
        Me.Panel6.Controls.Add(Me.LabelInputTitle)
        Me.Panel6.Controls.Add(Me.LabelInputHeading)
        Me.Panel6.Controls.Add(Me.Label51)
        Me.Panel6.Controls.Add(Me.Label52)
        Me.Panel6.Controls.Add(Me.Label53)
        Me.Panel6.Controls.Add(Me.Label54)
        Me.Panel6.Controls.Add(Me.LabelInputMask)
        Me.Panel6.Controls.Add(Me.LabelInput)
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(632, 223)
        '
        'ListBoxLang
        '
        Me.ListBoxLang.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.ListBoxLang.Location = New System.Drawing.Point(219, 79)
        Me.ListBoxLang.Name = "ListBoxLang"
        Me.ListBoxLang.Size = New System.Drawing.Size(301, 118)
        Me.ListBoxLang.TabIndex = 8
        Me.ListBoxLang.Visible = False
        '
        'LabelInputTime
        '
        Me.LabelInputTime.BackColor = System.Drawing.Color.White
        Me.LabelInputTime.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputTime.Location = New System.Drawing.Point(219, 125)
        Me.LabelInputTime.Name = "LabelInputTime"
        Me.LabelInputTime.Size = New System.Drawing.Size(150, 28)
        Me.LabelInputTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelInputTime.Visible = False
        '
        'LabelTime
        '
        Me.LabelTime.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelTime.Location = New System.Drawing.Point(17, 126)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(202, 28)
        Me.LabelTime.Text = "TIME"
        Me.LabelTime.Visible = False
        '
        'LabelInputHelp
        '
        Me.LabelInputHelp.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputHelp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputHelp.Location = New System.Drawing.Point(60, 31)
        Me.LabelInputHelp.Name = "LabelInputHelp"
        Me.LabelInputHelp.Size = New System.Drawing.Size(552, 43)
        Me.LabelInputHelp.Text = "ENTER SETTING (NUMERIC ONLY) USING KEYPAD THEN PRESS ENTER"
        '
        'LabelInputTitle
        '
        Me.LabelInputTitle.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputTitle.Location = New System.Drawing.Point(17, 79)
        Me.LabelInputTitle.Name = "LabelInputTitle"
        Me.LabelInputTitle.Size = New System.Drawing.Size(202, 28)
        Me.LabelInputTitle.Text = "GPIB ADDRESS"
        '
        'LabelInputHeading
        '
        Me.LabelInputHeading.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputHeading.Location = New System.Drawing.Point(58, 7)
        Me.LabelInputHeading.Name = "LabelInputHeading"
        Me.LabelInputHeading.Size = New System.Drawing.Size(571, 28)
        Me.LabelInputHeading.Text = "MULTIMETER GPIB ADDRESS"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label51.Location = New System.Drawing.Point(34, 29)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(15, 15)
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label52.Location = New System.Drawing.Point(17, 29)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(15, 15)
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label53.Location = New System.Drawing.Point(34, 12)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(15, 15)
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(17, 12)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(15, 15)
        '
        'LabelInputMask
        '
        Me.LabelInputMask.BackColor = System.Drawing.Color.White
        Me.LabelInputMask.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInputMask.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInputMask.Location = New System.Drawing.Point(219, 78)
        Me.LabelInputMask.Name = "LabelInputMask"
        Me.LabelInputMask.Size = New System.Drawing.Size(150, 28)
        Me.LabelInputMask.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelInputMask.Visible = False
        '
        'LabelInput
        '
        Me.LabelInput.BackColor = System.Drawing.Color.White
        Me.LabelInput.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelInput.Location = New System.Drawing.Point(219, 78)
        Me.LabelInput.Name = "LabelInput"
        Me.LabelInput.Size = New System.Drawing.Size(150, 28)
        Me.LabelInput.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelUpdate
        '
        Me.PanelUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelUpdate.Controls.Add(Me.Panel1)
        Me.PanelUpdate.Location = New System.Drawing.Point(500, 36)
        Me.PanelUpdate.Name = "PanelUpdate"
        Me.PanelUpdate.Size = New System.Drawing.Size(638, 284)
        Me.PanelUpdate.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelUSBMsg)
        Me.Panel1.Controls.Add(Me.LabelProgBar)
        Me.Panel1.Controls.Add(Me.LabelProgBG)
        Me.Panel1.Controls.Add(Me.LabelUpdateHeading)
        Me.Panel1.Controls.Add(Me.LabelUpdate4)
        Me.Panel1.Controls.Add(Me.LabelUpdate3)
        Me.Panel1.Controls.Add(Me.LabelUpdate2)
        Me.Panel1.Controls.Add(Me.LabelUpdate1)
        Me.Panel1.Controls.Add(Me.LabelUpdate)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 278)
        '
        'LabelProgBar
        '
        Me.LabelProgBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelProgBar.Location = New System.Drawing.Point(17, 237)
        Me.LabelProgBar.Name = "LabelProgBar"
        Me.LabelProgBar.Size = New System.Drawing.Size(10, 33)
        Me.LabelProgBar.Visible = False
        '
        'LabelProgBG
        '
        Me.LabelProgBG.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.LabelProgBG.Location = New System.Drawing.Point(17, 237)
        Me.LabelProgBG.Name = "LabelProgBG"
        Me.LabelProgBG.Size = New System.Drawing.Size(600, 33)
        Me.LabelProgBG.Visible = False
        '
        'LabelUpdateHeading
        '
        Me.LabelUpdateHeading.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelUpdateHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdateHeading.Location = New System.Drawing.Point(61, 14)
        Me.LabelUpdateHeading.Name = "LabelUpdateHeading"
        Me.LabelUpdateHeading.Size = New System.Drawing.Size(363, 28)
        Me.LabelUpdateHeading.Text = "SYSTEM UPDATE..."
        '
        'LabelUpdate4
        '
        Me.LabelUpdate4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate4.Location = New System.Drawing.Point(34, 29)
        Me.LabelUpdate4.Name = "LabelUpdate4"
        Me.LabelUpdate4.Size = New System.Drawing.Size(15, 15)
        '
        'LabelUpdate3
        '
        Me.LabelUpdate3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate3.Location = New System.Drawing.Point(17, 29)
        Me.LabelUpdate3.Name = "LabelUpdate3"
        Me.LabelUpdate3.Size = New System.Drawing.Size(15, 15)
        '
        'LabelUpdate2
        '
        Me.LabelUpdate2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate2.Location = New System.Drawing.Point(34, 12)
        Me.LabelUpdate2.Name = "LabelUpdate2"
        Me.LabelUpdate2.Size = New System.Drawing.Size(15, 15)
        '
        'LabelUpdate1
        '
        Me.LabelUpdate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate1.Location = New System.Drawing.Point(17, 12)
        Me.LabelUpdate1.Name = "LabelUpdate1"
        Me.LabelUpdate1.Size = New System.Drawing.Size(15, 15)
        '
        'LabelUpdate
        '
        Me.LabelUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelUpdate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelUpdate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate.Location = New System.Drawing.Point(17, 61)
        Me.LabelUpdate.Name = "LabelUpdate"
        Me.LabelUpdate.Size = New System.Drawing.Size(600, 170)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(112, 123)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(525, 32)
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(112, 443)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(525, 32)
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(112, 363)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(525, 32)
        '
        'LabelinputLang
        '
        Me.LabelinputLang.BackColor = System.Drawing.Color.White
        Me.LabelinputLang.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelinputLang.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelinputLang.Location = New System.Drawing.Point(429, 447)
        Me.LabelinputLang.Name = "LabelinputLang"
        Me.LabelinputLang.Size = New System.Drawing.Size(108, 28)
        Me.LabelinputLang.Text = "ENGLISH"
        Me.LabelinputLang.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(112, 403)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(525, 32)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(112, 283)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(525, 32)
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(112, 323)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(525, 32)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(112, 243)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(525, 32)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(112, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(525, 32)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(112, 203)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(525, 32)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(112, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(525, 32)
        Me.Label1.Text = "VIEW CONFIGURATION"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(112, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(525, 32)
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(227, 447)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(134, 28)
        Me.Label21.Text = "LANGUAGE"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMenuMarker
        '
        Me.LabelMenuMarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenuMarker.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LabelMenuMarker.Location = New System.Drawing.Point(45, 57)
        Me.LabelMenuMarker.Name = "LabelMenuMarker"
        Me.LabelMenuMarker.Size = New System.Drawing.Size(80, 3)
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.labelIcon1)
        Me.Panel2.Controls.Add(Me.labelHeading)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(637, 31)
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(16, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(10, 10)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(4, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 10)
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(16, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 10)
        '
        'labelIcon1
        '
        Me.labelIcon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelIcon1.Location = New System.Drawing.Point(4, 5)
        Me.labelIcon1.Name = "labelIcon1"
        Me.labelIcon1.Size = New System.Drawing.Size(10, 10)
        '
        'labelHeading
        '
        Me.labelHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelHeading.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.labelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelHeading.Location = New System.Drawing.Point(31, 1)
        Me.labelHeading.Name = "labelHeading"
        Me.labelHeading.Size = New System.Drawing.Size(595, 30)
        Me.labelHeading.Text = "SETTINGS MENU"
        '
        'LabelDial
        '
        Me.LabelDial.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelDial.Location = New System.Drawing.Point(20, 253)
        Me.LabelDial.Name = "LabelDial"
        Me.LabelDial.Size = New System.Drawing.Size(46, 15)
        Me.LabelDial.Text = "11/11"
        Me.LabelDial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelDial.Visible = False
        '
        'PictureDial
        '
        Me.PictureDial.Image = CType(resources.GetObject("PictureDial.Image"), System.Drawing.Image)
        Me.PictureDial.Location = New System.Drawing.Point(2, 217)
        Me.PictureDial.Name = "PictureDial"
        Me.PictureDial.Size = New System.Drawing.Size(87, 83)
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(0, 46)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(44, 426)
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(0, 43)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(47, 432)
        '
        'TimerRemote
        '
        Me.TimerRemote.Enabled = True
        Me.TimerRemote.Interval = 2000
        '
        'LabelUSBMsg
        '
        Me.LabelUSBMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUSBMsg.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.LabelUSBMsg.ForeColor = System.Drawing.Color.White
        Me.LabelUSBMsg.Location = New System.Drawing.Point(5, 236)
        Me.LabelUSBMsg.Name = "LabelUSBMsg"
        Me.LabelUSBMsg.Size = New System.Drawing.Size(622, 37)
        Me.LabelUSBMsg.Text = "REMOVE USB DRIVE TO PROCEED"
        Me.LabelUSBMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelUSBMsg.Visible = False
        '
        'FormMenu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelFunctions)
        Me.Controls.Add(Me.panelButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "FormMenu"
        Me.Text = "FormMenu"
        Me.panelFunctions.ResumeLayout(False)
        Me.PanelInput.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.PanelUpdate.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private panelButtons As System.Windows.Forms.Panel
    Friend WithEvents panelFunctions As System.Windows.Forms.Panel
    Friend WithEvents LabelDial As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelUpdate As System.Windows.Forms.Panel
    Friend WithEvents LabelUpdate As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelUpdate4 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate3 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate1 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdateHeading As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Private WithEvents labelHeading As System.Windows.Forms.Label
    Friend WithEvents LabelMenuMarker As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LabelinputLang As System.Windows.Forms.Label
    Friend WithEvents PictureDial As System.Windows.Forms.PictureBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TimerRemote As System.Windows.Forms.Timer
    Friend WithEvents PanelInput As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LabelInputHelp As System.Windows.Forms.Label
    Friend WithEvents LabelInput As System.Windows.Forms.Label
    Friend WithEvents LabelInputTitle As System.Windows.Forms.Label
    Friend WithEvents LabelInputHeading As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents ListBoxLang As System.Windows.Forms.ListBox
    Friend WithEvents LabelInputMask As System.Windows.Forms.Label
    Friend WithEvents LabelProgBG As System.Windows.Forms.Label
    Friend WithEvents LabelProgBar As System.Windows.Forms.Label
    Friend WithEvents LabelInputTime As System.Windows.Forms.Label
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents LabelUSBMsg As System.Windows.Forms.Label

End Class
