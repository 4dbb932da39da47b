Partial Class FormScope
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormScope))
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.button1 = New System.Windows.Forms.Button
        Me.panelRangeButtons = New System.Windows.Forms.Panel
        Me.PanelDebug = New System.Windows.Forms.Panel
        Me.Button4 = New System.Windows.Forms.Button
        Me.CheckComments = New System.Windows.Forms.CheckBox
        Me.CheckSerial = New System.Windows.Forms.CheckBox
        Me.ListBoxDebug = New System.Windows.Forms.ListBox
        Me.LabelDBC = New System.Windows.Forms.Label
        Me.panelSubrangeButtons = New System.Windows.Forms.Panel
        Me.panelDigits = New System.Windows.Forms.Panel
        Me.PBFreq_Sel = New System.Windows.Forms.PictureBox
        Me.PBFreq_Desel = New System.Windows.Forms.PictureBox
        Me.PBMain_Sel = New System.Windows.Forms.PictureBox
        Me.PBMain_Desel = New System.Windows.Forms.PictureBox
        Me.TextBoxPowerDigits = New System.Windows.Forms.TextBox
        Me.TextBoxMainDigits = New System.Windows.Forms.TextBox
        Me.LabelWaveform = New System.Windows.Forms.Label
        Me.pictureHP = New System.Windows.Forms.PictureBox
        Me.PanelKeyInput = New System.Windows.Forms.Panel
        Me.labelKeyInput = New System.Windows.Forms.Label
        Me.PanelConversions = New System.Windows.Forms.Panel
        Me.LabelLevelV = New System.Windows.Forms.Label
        Me.LabelLevelmw = New System.Windows.Forms.Label
        Me.LabelmWHeader = New System.Windows.Forms.Label
        Me.LabelLT = New System.Windows.Forms.Label
        Me.LabelFunction = New System.Windows.Forms.Label
        Me.PanelTrack = New System.Windows.Forms.Panel
        Me.LabelOP = New System.Windows.Forms.Label
        Me.LabelTrackBarRight = New System.Windows.Forms.Label
        Me.LabelTrackBarLeft = New System.Windows.Forms.Label
        Me.LabelOPLine = New System.Windows.Forms.Label
        Me.pictureHV = New System.Windows.Forms.PictureBox
        Me.labelDeviation = New System.Windows.Forms.Label
        Me.labelSpecs = New System.Windows.Forms.Label
        Me.LabelFunctionBG = New System.Windows.Forms.Label
        Me.LabelPowerWarn = New System.Windows.Forms.Label
        Me.labelPowerDigits = New System.Windows.Forms.Label
        Me.labelMainDigits = New System.Windows.Forms.Label
        Me.LabelRemote = New System.Windows.Forms.Label
        Me.PanelStatus = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.LabelLine1 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.LabelStatus = New System.Windows.Forms.Label
        Me.LabelOutputEvent = New System.Windows.Forms.Label
        Me.labelOutputState = New System.Windows.Forms.Label
        Me.pictureOutputError = New System.Windows.Forms.PictureBox
        Me.panelAuxButtons = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LabelImp = New System.Windows.Forms.Label
        Me.LabelSQ4 = New System.Windows.Forms.Label
        Me.LabelSQ3 = New System.Windows.Forms.Label
        Me.LabelSQ2 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.labelRange = New System.Windows.Forms.Label
        Me.panelFunctions = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelMenuMarker = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.labelHeading = New System.Windows.Forms.Label
        Me.LabelDial = New System.Windows.Forms.Label
        Me.PictureDial = New System.Windows.Forms.PictureBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.progressBarRamp = New System.Windows.Forms.ProgressBar
        Me.LabelHV = New System.Windows.Forms.Label
        Me.panelButtons.SuspendLayout()
        Me.PanelDebug.SuspendLayout()
        Me.panelDigits.SuspendLayout()
        Me.PanelKeyInput.SuspendLayout()
        Me.PanelConversions.SuspendLayout()
        Me.PanelTrack.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panelFunctions.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelButtons
        '
        Me.panelButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelButtons.Controls.Add(Me.button1)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelButtons.Location = New System.Drawing.Point(659, 0)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(141, 480)
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(3, 450)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(135, 27)
        Me.button1.TabIndex = 21
        Me.button1.Text = "SSG test"
        Me.button1.Visible = False
        '
        'panelRangeButtons
        '
        Me.panelRangeButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelRangeButtons.Location = New System.Drawing.Point(8, 244)
        Me.panelRangeButtons.Name = "panelRangeButtons"
        Me.panelRangeButtons.Size = New System.Drawing.Size(45, 172)
        '
        'PanelDebug
        '
        Me.PanelDebug.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelDebug.Controls.Add(Me.Button4)
        Me.PanelDebug.Controls.Add(Me.CheckComments)
        Me.PanelDebug.Controls.Add(Me.CheckSerial)
        Me.PanelDebug.Controls.Add(Me.ListBoxDebug)
        Me.PanelDebug.Controls.Add(Me.LabelDBC)
        Me.PanelDebug.Location = New System.Drawing.Point(8, 243)
        Me.PanelDebug.Name = "PanelDebug"
        Me.PanelDebug.Size = New System.Drawing.Size(81, 94)
        Me.PanelDebug.Visible = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(580, 23)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(55, 66)
        Me.Button4.TabIndex = 47
        Me.Button4.Text = "CLEAR"
        '
        'CheckComments
        '
        Me.CheckComments.Checked = True
        Me.CheckComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckComments.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckComments.Location = New System.Drawing.Point(313, 4)
        Me.CheckComments.Name = "CheckComments"
        Me.CheckComments.Size = New System.Drawing.Size(181, 18)
        Me.CheckComments.TabIndex = 45
        Me.CheckComments.Text = "Show Variable Data"
        '
        'CheckSerial
        '
        Me.CheckSerial.Checked = True
        Me.CheckSerial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckSerial.Location = New System.Drawing.Point(147, 4)
        Me.CheckSerial.Name = "CheckSerial"
        Me.CheckSerial.Size = New System.Drawing.Size(160, 18)
        Me.CheckSerial.TabIndex = 44
        Me.CheckSerial.Text = "Show Serial Data"
        '
        'ListBoxDebug
        '
        Me.ListBoxDebug.Location = New System.Drawing.Point(3, 23)
        Me.ListBoxDebug.Name = "ListBoxDebug"
        Me.ListBoxDebug.Size = New System.Drawing.Size(545, 66)
        Me.ListBoxDebug.TabIndex = 43
        '
        'LabelDBC
        '
        Me.LabelDBC.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelDBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDBC.ForeColor = System.Drawing.Color.Red
        Me.LabelDBC.Location = New System.Drawing.Point(3, 2)
        Me.LabelDBC.Name = "LabelDBC"
        Me.LabelDBC.Size = New System.Drawing.Size(122, 18)
        Me.LabelDBC.Text = "DEBUG Console"
        '
        'panelSubrangeButtons
        '
        Me.panelSubrangeButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelSubrangeButtons.Location = New System.Drawing.Point(60, 244)
        Me.panelSubrangeButtons.Name = "panelSubrangeButtons"
        Me.panelSubrangeButtons.Size = New System.Drawing.Size(41, 172)
        '
        'panelDigits
        '
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelDigits.Controls.Add(Me.PBFreq_Sel)
        Me.panelDigits.Controls.Add(Me.PBFreq_Desel)
        Me.panelDigits.Controls.Add(Me.PBMain_Sel)
        Me.panelDigits.Controls.Add(Me.PBMain_Desel)
        Me.panelDigits.Controls.Add(Me.TextBoxPowerDigits)
        Me.panelDigits.Controls.Add(Me.TextBoxMainDigits)
        Me.panelDigits.Controls.Add(Me.LabelWaveform)
        Me.panelDigits.Controls.Add(Me.pictureHP)
        Me.panelDigits.Controls.Add(Me.PanelKeyInput)
        Me.panelDigits.Controls.Add(Me.progressBarRamp)
        Me.panelDigits.Controls.Add(Me.PanelConversions)
        Me.panelDigits.Controls.Add(Me.LabelFunction)
        Me.panelDigits.Controls.Add(Me.PanelTrack)
        Me.panelDigits.Controls.Add(Me.pictureHV)
        Me.panelDigits.Controls.Add(Me.labelDeviation)
        Me.panelDigits.Controls.Add(Me.labelSpecs)
        Me.panelDigits.Controls.Add(Me.LabelFunctionBG)
        Me.panelDigits.Location = New System.Drawing.Point(8, 33)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(644, 208)
        '
        'PBFreq_Sel
        '
        Me.PBFreq_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Sel.Image = CType(resources.GetObject("PBFreq_Sel.Image"), System.Drawing.Image)
        Me.PBFreq_Sel.Location = New System.Drawing.Point(607, 110)
        Me.PBFreq_Sel.Name = "PBFreq_Sel"
        Me.PBFreq_Sel.Size = New System.Drawing.Size(35, 35)
        Me.PBFreq_Sel.Visible = False
        '
        'PBFreq_Desel
        '
        Me.PBFreq_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Desel.Image = CType(resources.GetObject("PBFreq_Desel.Image"), System.Drawing.Image)
        Me.PBFreq_Desel.Location = New System.Drawing.Point(607, 110)
        Me.PBFreq_Desel.Name = "PBFreq_Desel"
        Me.PBFreq_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'PBMain_Sel
        '
        Me.PBMain_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Sel.Image = CType(resources.GetObject("PBMain_Sel.Image"), System.Drawing.Image)
        Me.PBMain_Sel.Location = New System.Drawing.Point(607, 33)
        Me.PBMain_Sel.Name = "PBMain_Sel"
        Me.PBMain_Sel.Size = New System.Drawing.Size(35, 35)
        '
        'PBMain_Desel
        '
        Me.PBMain_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Desel.Image = CType(resources.GetObject("PBMain_Desel.Image"), System.Drawing.Image)
        Me.PBMain_Desel.Location = New System.Drawing.Point(607, 33)
        Me.PBMain_Desel.Name = "PBMain_Desel"
        Me.PBMain_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'TextBoxPowerDigits
        '
        Me.TextBoxPowerDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxPowerDigits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxPowerDigits.Enabled = False
        Me.TextBoxPowerDigits.Font = New System.Drawing.Font("Tahoma", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxPowerDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxPowerDigits.HideSelection = False
        Me.TextBoxPowerDigits.Location = New System.Drawing.Point(210, 94)
        Me.TextBoxPowerDigits.Multiline = True
        Me.TextBoxPowerDigits.Name = "TextBoxPowerDigits"
        Me.TextBoxPowerDigits.ReadOnly = True
        Me.TextBoxPowerDigits.Size = New System.Drawing.Size(385, 69)
        Me.TextBoxPowerDigits.TabIndex = 20
        Me.TextBoxPowerDigits.Text = "-10.00dB"
        Me.TextBoxPowerDigits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxPowerDigits.WordWrap = False
        '
        'TextBoxMainDigits
        '
        Me.TextBoxMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxMainDigits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxMainDigits.Enabled = False
        Me.TextBoxMainDigits.Font = New System.Drawing.Font("Tahoma", 54.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxMainDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxMainDigits.HideSelection = False
        Me.TextBoxMainDigits.Location = New System.Drawing.Point(125, 2)
        Me.TextBoxMainDigits.Multiline = True
        Me.TextBoxMainDigits.Name = "TextBoxMainDigits"
        Me.TextBoxMainDigits.ReadOnly = True
        Me.TextBoxMainDigits.Size = New System.Drawing.Size(470, 95)
        Me.TextBoxMainDigits.TabIndex = 11
        Me.TextBoxMainDigits.Text = "6400.00MHz"
        Me.TextBoxMainDigits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxMainDigits.WordWrap = False
        '
        'LabelWaveform
        '
        Me.LabelWaveform.BackColor = System.Drawing.Color.Red
        Me.LabelWaveform.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWaveform.ForeColor = System.Drawing.Color.White
        Me.LabelWaveform.Location = New System.Drawing.Point(0, 64)
        Me.LabelWaveform.Name = "LabelWaveform"
        Me.LabelWaveform.Size = New System.Drawing.Size(117, 17)
        Me.LabelWaveform.Text = "DC"
        Me.LabelWaveform.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelWaveform.Visible = False
        '
        'pictureHP
        '
        Me.pictureHP.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureHP.Image = CType(resources.GetObject("pictureHP.Image"), System.Drawing.Image)
        Me.pictureHP.Location = New System.Drawing.Point(125, 99)
        Me.pictureHP.Name = "pictureHP"
        Me.pictureHP.Size = New System.Drawing.Size(66, 58)
        Me.pictureHP.Visible = False
        '
        'PanelKeyInput
        '
        Me.PanelKeyInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelKeyInput.Controls.Add(Me.LabelHV)
        Me.PanelKeyInput.Controls.Add(Me.labelKeyInput)
        Me.PanelKeyInput.Location = New System.Drawing.Point(0, 169)
        Me.PanelKeyInput.Name = "PanelKeyInput"
        Me.PanelKeyInput.Size = New System.Drawing.Size(643, 38)
        Me.PanelKeyInput.Visible = False
        '
        'labelKeyInput
        '
        Me.labelKeyInput.BackColor = System.Drawing.Color.White
        Me.labelKeyInput.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.labelKeyInput.ForeColor = System.Drawing.Color.Black
        Me.labelKeyInput.Location = New System.Drawing.Point(1, 1)
        Me.labelKeyInput.Name = "labelKeyInput"
        Me.labelKeyInput.Size = New System.Drawing.Size(641, 36)
        Me.labelKeyInput.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelConversions
        '
        Me.PanelConversions.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelConversions.Controls.Add(Me.LabelLevelV)
        Me.PanelConversions.Controls.Add(Me.LabelLevelmw)
        Me.PanelConversions.Controls.Add(Me.LabelmWHeader)
        Me.PanelConversions.Controls.Add(Me.LabelLT)
        Me.PanelConversions.Location = New System.Drawing.Point(0, 88)
        Me.PanelConversions.Name = "PanelConversions"
        Me.PanelConversions.Size = New System.Drawing.Size(117, 81)
        Me.PanelConversions.Visible = False
        '
        'LabelLevelV
        '
        Me.LabelLevelV.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLevelV.ForeColor = System.Drawing.Color.Yellow
        Me.LabelLevelV.Location = New System.Drawing.Point(2, 57)
        Me.LabelLevelV.Name = "LabelLevelV"
        Me.LabelLevelV.Size = New System.Drawing.Size(110, 18)
        Me.LabelLevelV.Text = "-"
        Me.LabelLevelV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelLevelmw
        '
        Me.LabelLevelmw.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLevelmw.ForeColor = System.Drawing.Color.Yellow
        Me.LabelLevelmw.Location = New System.Drawing.Point(1, 22)
        Me.LabelLevelmw.Name = "LabelLevelmw"
        Me.LabelLevelmw.Size = New System.Drawing.Size(111, 18)
        Me.LabelLevelmw.Text = "-"
        Me.LabelLevelmw.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelmWHeader
        '
        Me.LabelmWHeader.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelmWHeader.ForeColor = System.Drawing.Color.White
        Me.LabelmWHeader.Location = New System.Drawing.Point(2, 2)
        Me.LabelmWHeader.Name = "LabelmWHeader"
        Me.LabelmWHeader.Size = New System.Drawing.Size(110, 21)
        Me.LabelmWHeader.Text = "Level [mW]"
        Me.LabelmWHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelLT
        '
        Me.LabelLT.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLT.ForeColor = System.Drawing.Color.White
        Me.LabelLT.Location = New System.Drawing.Point(2, 40)
        Me.LabelLT.Name = "LabelLT"
        Me.LabelLT.Size = New System.Drawing.Size(110, 17)
        Me.LabelLT.Text = "Level [Vrms]"
        Me.LabelLT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelFunction
        '
        Me.LabelFunction.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelFunction.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFunction.ForeColor = System.Drawing.Color.White
        Me.LabelFunction.Location = New System.Drawing.Point(1, 16)
        Me.LabelFunction.Name = "LabelFunction"
        Me.LabelFunction.Size = New System.Drawing.Size(116, 63)
        Me.LabelFunction.Text = "Amplitude Mode"
        Me.LabelFunction.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelTrack
        '
        Me.PanelTrack.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelTrack.Controls.Add(Me.LabelOP)
        Me.PanelTrack.Controls.Add(Me.LabelTrackBarRight)
        Me.PanelTrack.Controls.Add(Me.LabelTrackBarLeft)
        Me.PanelTrack.Controls.Add(Me.LabelOPLine)
        Me.PanelTrack.Location = New System.Drawing.Point(0, 172)
        Me.PanelTrack.Name = "PanelTrack"
        Me.PanelTrack.Size = New System.Drawing.Size(644, 36)
        Me.PanelTrack.Visible = False
        '
        'LabelOP
        '
        Me.LabelOP.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelOP.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOP.ForeColor = System.Drawing.Color.White
        Me.LabelOP.Location = New System.Drawing.Point(70, 7)
        Me.LabelOP.Name = "LabelOP"
        Me.LabelOP.Size = New System.Drawing.Size(10, 22)
        Me.LabelOP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelTrackBarRight
        '
        Me.LabelTrackBarRight.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTrackBarRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelTrackBarRight.Location = New System.Drawing.Point(574, 10)
        Me.LabelTrackBarRight.Name = "LabelTrackBarRight"
        Me.LabelTrackBarRight.Size = New System.Drawing.Size(66, 23)
        Me.LabelTrackBarRight.Text = "-"
        Me.LabelTrackBarRight.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelTrackBarLeft
        '
        Me.LabelTrackBarLeft.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTrackBarLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelTrackBarLeft.Location = New System.Drawing.Point(5, 10)
        Me.LabelTrackBarLeft.Name = "LabelTrackBarLeft"
        Me.LabelTrackBarLeft.Size = New System.Drawing.Size(60, 23)
        Me.LabelTrackBarLeft.Text = "-"
        Me.LabelTrackBarLeft.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelOPLine
        '
        Me.LabelOPLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelOPLine.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOPLine.ForeColor = System.Drawing.Color.White
        Me.LabelOPLine.Location = New System.Drawing.Point(70, 17)
        Me.LabelOPLine.Name = "LabelOPLine"
        Me.LabelOPLine.Size = New System.Drawing.Size(500, 1)
        Me.LabelOPLine.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pictureHV
        '
        Me.pictureHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureHV.Image = CType(resources.GetObject("pictureHV.Image"), System.Drawing.Image)
        Me.pictureHV.Location = New System.Drawing.Point(125, 99)
        Me.pictureHV.Name = "pictureHV"
        Me.pictureHV.Size = New System.Drawing.Size(66, 58)
        Me.pictureHV.Visible = False
        '
        'labelDeviation
        '
        Me.labelDeviation.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelDeviation.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelDeviation.ForeColor = System.Drawing.Color.Black
        Me.labelDeviation.Location = New System.Drawing.Point(124, 34)
        Me.labelDeviation.Name = "labelDeviation"
        Me.labelDeviation.Size = New System.Drawing.Size(66, 20)
        Me.labelDeviation.Text = "Deviation"
        Me.labelDeviation.Visible = False
        '
        'labelSpecs
        '
        Me.labelSpecs.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelSpecs.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelSpecs.ForeColor = System.Drawing.Color.Black
        Me.labelSpecs.Location = New System.Drawing.Point(124, 12)
        Me.labelSpecs.Name = "labelSpecs"
        Me.labelSpecs.Size = New System.Drawing.Size(64, 22)
        Me.labelSpecs.Text = "labelSpecs"
        Me.labelSpecs.Visible = False
        '
        'LabelFunctionBG
        '
        Me.LabelFunctionBG.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelFunctionBG.Location = New System.Drawing.Point(0, 1)
        Me.LabelFunctionBG.Name = "LabelFunctionBG"
        Me.LabelFunctionBG.Size = New System.Drawing.Size(117, 80)
        '
        'LabelPowerWarn
        '
        Me.LabelPowerWarn.BackColor = System.Drawing.Color.Red
        Me.LabelPowerWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPowerWarn.ForeColor = System.Drawing.Color.White
        Me.LabelPowerWarn.Location = New System.Drawing.Point(279, 2)
        Me.LabelPowerWarn.Name = "LabelPowerWarn"
        Me.LabelPowerWarn.Size = New System.Drawing.Size(221, 17)
        Me.LabelPowerWarn.Text = "POWER LEVEL WARNING ENABLED"
        Me.LabelPowerWarn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelPowerWarn.Visible = False
        '
        'labelPowerDigits
        '
        Me.labelPowerDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelPowerDigits.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelPowerDigits.ForeColor = System.Drawing.Color.Black
        Me.labelPowerDigits.Location = New System.Drawing.Point(543, 288)
        Me.labelPowerDigits.Name = "labelPowerDigits"
        Me.labelPowerDigits.Size = New System.Drawing.Size(98, 23)
        Me.labelPowerDigits.Text = "75.00dBm"
        Me.labelPowerDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelPowerDigits.Visible = False
        '
        'labelMainDigits
        '
        Me.labelMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelMainDigits.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelMainDigits.ForeColor = System.Drawing.Color.Black
        Me.labelMainDigits.Location = New System.Drawing.Point(522, 256)
        Me.labelMainDigits.Name = "labelMainDigits"
        Me.labelMainDigits.Size = New System.Drawing.Size(119, 27)
        Me.labelMainDigits.Text = "12.34567 mV"
        Me.labelMainDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelMainDigits.Visible = False
        '
        'LabelRemote
        '
        Me.LabelRemote.BackColor = System.Drawing.Color.Red
        Me.LabelRemote.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRemote.ForeColor = System.Drawing.Color.White
        Me.LabelRemote.Location = New System.Drawing.Point(332, 4)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(136, 22)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'PanelStatus
        '
        Me.PanelStatus.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.PanelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelStatus.Controls.Add(Me.Label28)
        Me.PanelStatus.Controls.Add(Me.LabelLine1)
        Me.PanelStatus.Controls.Add(Me.Label14)
        Me.PanelStatus.Controls.Add(Me.Label13)
        Me.PanelStatus.Controls.Add(Me.LabelPowerWarn)
        Me.PanelStatus.Controls.Add(Me.Label12)
        Me.PanelStatus.Controls.Add(Me.LabelStatus)
        Me.PanelStatus.Controls.Add(Me.LabelOutputEvent)
        Me.PanelStatus.Controls.Add(Me.labelOutputState)
        Me.PanelStatus.Controls.Add(Me.pictureOutputError)
        Me.PanelStatus.Location = New System.Drawing.Point(8, 420)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(643, 60)
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(0, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(500, 1)
        '
        'LabelLine1
        '
        Me.LabelLine1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelLine1.Location = New System.Drawing.Point(16, 4)
        Me.LabelLine1.Name = "LabelLine1"
        Me.LabelLine1.Size = New System.Drawing.Size(5, 5)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(16, 10)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(5, 5)
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(9, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(5, 5)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(9, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(5, 5)
        '
        'LabelStatus
        '
        Me.LabelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelStatus.Location = New System.Drawing.Point(25, 2)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(55, 16)
        Me.LabelStatus.Text = "Status"
        '
        'LabelOutputEvent
        '
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(229, 29)
        Me.LabelOutputEvent.Name = "LabelOutputEvent"
        Me.LabelOutputEvent.Size = New System.Drawing.Size(239, 22)
        Me.LabelOutputEvent.Text = "-"
        Me.LabelOutputEvent.Visible = False
        '
        'labelOutputState
        '
        Me.labelOutputState.BackColor = System.Drawing.Color.Red
        Me.labelOutputState.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelOutputState.ForeColor = System.Drawing.Color.White
        Me.labelOutputState.Location = New System.Drawing.Point(7, 29)
        Me.labelOutputState.Name = "labelOutputState"
        Me.labelOutputState.Size = New System.Drawing.Size(122, 22)
        Me.labelOutputState.Text = "STANDBY"
        Me.labelOutputState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pictureOutputError
        '
        Me.pictureOutputError.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureOutputError.Image = CType(resources.GetObject("pictureOutputError.Image"), System.Drawing.Image)
        Me.pictureOutputError.Location = New System.Drawing.Point(183, 23)
        Me.pictureOutputError.Name = "pictureOutputError"
        Me.pictureOutputError.Size = New System.Drawing.Size(38, 33)
        Me.pictureOutputError.Visible = False
        '
        'panelAuxButtons
        '
        Me.panelAuxButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelAuxButtons.Location = New System.Drawing.Point(107, 244)
        Me.panelAuxButtons.Name = "panelAuxButtons"
        Me.panelAuxButtons.Size = New System.Drawing.Size(47, 172)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelImp)
        Me.Panel1.Controls.Add(Me.LabelRemote)
        Me.Panel1.Controls.Add(Me.LabelSQ4)
        Me.Panel1.Controls.Add(Me.LabelSQ3)
        Me.Panel1.Controls.Add(Me.LabelSQ2)
        Me.Panel1.Controls.Add(Me.labelIcon1)
        Me.Panel1.Controls.Add(Me.labelRange)
        Me.Panel1.Location = New System.Drawing.Point(8, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(644, 31)
        '
        'LabelImp
        '
        Me.LabelImp.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelImp.ForeColor = System.Drawing.Color.White
        Me.LabelImp.Location = New System.Drawing.Point(474, 4)
        Me.LabelImp.Name = "LabelImp"
        Me.LabelImp.Size = New System.Drawing.Size(165, 22)
        Me.LabelImp.Text = "10MΩ IMPEDANCE"
        Me.LabelImp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelImp.Visible = False
        '
        'LabelSQ4
        '
        Me.LabelSQ4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSQ4.Location = New System.Drawing.Point(16, 17)
        Me.LabelSQ4.Name = "LabelSQ4"
        Me.LabelSQ4.Size = New System.Drawing.Size(10, 10)
        '
        'LabelSQ3
        '
        Me.LabelSQ3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSQ3.Location = New System.Drawing.Point(4, 17)
        Me.LabelSQ3.Name = "LabelSQ3"
        Me.LabelSQ3.Size = New System.Drawing.Size(10, 10)
        '
        'LabelSQ2
        '
        Me.LabelSQ2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSQ2.Location = New System.Drawing.Point(16, 5)
        Me.LabelSQ2.Name = "LabelSQ2"
        Me.LabelSQ2.Size = New System.Drawing.Size(10, 10)
        '
        'labelIcon1
        '
        Me.labelIcon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelIcon1.Location = New System.Drawing.Point(4, 5)
        Me.labelIcon1.Name = "labelIcon1"
        Me.labelIcon1.Size = New System.Drawing.Size(10, 10)
        '
        'labelRange
        '
        Me.labelRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelRange.Location = New System.Drawing.Point(32, 3)
        Me.labelRange.Name = "labelRange"
        Me.labelRange.Size = New System.Drawing.Size(293, 23)
        Me.labelRange.Text = "RANGE"
        '
        'panelFunctions
        '
        Me.panelFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelFunctions.Controls.Add(Me.Label11)
        Me.panelFunctions.Controls.Add(Me.Label9)
        Me.panelFunctions.Controls.Add(Me.Label10)
        Me.panelFunctions.Controls.Add(Me.Label7)
        Me.panelFunctions.Controls.Add(Me.Label8)
        Me.panelFunctions.Controls.Add(Me.Label6)
        Me.panelFunctions.Controls.Add(Me.Label4)
        Me.panelFunctions.Controls.Add(Me.Label5)
        Me.panelFunctions.Controls.Add(Me.Label3)
        Me.panelFunctions.Controls.Add(Me.Label1)
        Me.panelFunctions.Controls.Add(Me.Label2)
        Me.panelFunctions.Controls.Add(Me.LabelMenuMarker)
        Me.panelFunctions.Controls.Add(Me.Panel3)
        Me.panelFunctions.Controls.Add(Me.LabelDial)
        Me.panelFunctions.Controls.Add(Me.PictureDial)
        Me.panelFunctions.Controls.Add(Me.Label27)
        Me.panelFunctions.Controls.Add(Me.Label29)
        Me.panelFunctions.Location = New System.Drawing.Point(0, 403)
        Me.panelFunctions.Name = "panelFunctions"
        Me.panelFunctions.Size = New System.Drawing.Size(216, 77)
        Me.panelFunctions.Visible = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(112, 443)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(525, 32)
        Me.Label11.Text = "-"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(112, 363)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(525, 32)
        Me.Label9.Text = "-"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(112, 403)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(525, 32)
        Me.Label10.Text = "-"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(112, 283)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(525, 32)
        Me.Label7.Text = "-"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(112, 323)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(525, 32)
        Me.Label8.Text = "-"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(112, 243)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(525, 32)
        Me.Label6.Text = "-"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(112, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(525, 32)
        Me.Label4.Text = "FAST RISE"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(112, 203)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(525, 32)
        Me.Label5.Text = "-"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(112, 123)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(525, 32)
        Me.Label3.Text = "BANDWIDTH"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(112, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(525, 32)
        Me.Label1.Text = "AMPLITUDE"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(112, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(525, 32)
        Me.Label2.Text = "TIMEBASE"
        '
        'LabelMenuMarker
        '
        Me.LabelMenuMarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenuMarker.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LabelMenuMarker.Location = New System.Drawing.Point(45, 58)
        Me.LabelMenuMarker.Name = "LabelMenuMarker"
        Me.LabelMenuMarker.Size = New System.Drawing.Size(80, 4)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.labelHeading)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(637, 31)
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(16, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(10, 10)
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(4, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(10, 10)
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(16, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(10, 10)
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(4, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(10, 10)
        '
        'labelHeading
        '
        Me.labelHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.labelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelHeading.Location = New System.Drawing.Point(31, 1)
        Me.labelHeading.Name = "labelHeading"
        Me.labelHeading.Size = New System.Drawing.Size(510, 27)
        Me.labelHeading.Text = "OSCILLOSCOPE MENU"
        '
        'LabelDial
        '
        Me.LabelDial.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelDial.Location = New System.Drawing.Point(25, 250)
        Me.LabelDial.Name = "LabelDial"
        Me.LabelDial.Size = New System.Drawing.Size(37, 21)
        Me.LabelDial.Text = "1"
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
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(0, 46)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(44, 426)
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(0, 43)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(47, 432)
        '
        'progressBarRamp
        '
        Me.progressBarRamp.Location = New System.Drawing.Point(193, 99)
        Me.progressBarRamp.Name = "progressBarRamp"
        Me.progressBarRamp.Size = New System.Drawing.Size(402, 22)
        Me.progressBarRamp.Visible = False
        '
        'LabelHV
        '
        Me.LabelHV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHV.Location = New System.Drawing.Point(2, 4)
        Me.LabelHV.Name = "LabelHV"
        Me.LabelHV.Size = New System.Drawing.Size(640, 31)
        Me.LabelHV.Visible = False
        '
        'FormScope
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelFunctions)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelDebug)
        Me.Controls.Add(Me.panelAuxButtons)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.panelDigits)
        Me.Controls.Add(Me.panelSubrangeButtons)
        Me.Controls.Add(Me.panelRangeButtons)
        Me.Controls.Add(Me.panelButtons)
        Me.Controls.Add(Me.labelMainDigits)
        Me.Controls.Add(Me.labelPowerDigits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormScope"
        Me.Text = "FormScope"
        Me.panelButtons.ResumeLayout(False)
        Me.PanelDebug.ResumeLayout(False)
        Me.panelDigits.ResumeLayout(False)
        Me.PanelKeyInput.ResumeLayout(False)
        Me.PanelConversions.ResumeLayout(False)
        Me.PanelTrack.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.panelFunctions.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private panelButtons As System.Windows.Forms.Panel
    Private panelRangeButtons As System.Windows.Forms.Panel
    Private panelSubrangeButtons As System.Windows.Forms.Panel
    Private WithEvents panelDigits As System.Windows.Forms.Panel
    Private WithEvents labelDeviation As System.Windows.Forms.Label
    Private WithEvents labelMainDigits As System.Windows.Forms.Label
    Private WithEvents labelPowerDigits As System.Windows.Forms.Label
    Private WithEvents labelSpecs As System.Windows.Forms.Label
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Private WithEvents LabelOutputEvent As System.Windows.Forms.Label
    Private WithEvents labelOutputState As System.Windows.Forms.Label
    Private WithEvents pictureOutputError As System.Windows.Forms.PictureBox
    Private WithEvents panelAuxButtons As System.Windows.Forms.Panel
    Private WithEvents pictureHV As System.Windows.Forms.PictureBox
    Friend WithEvents PanelDebug As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckComments As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSerial As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxDebug As System.Windows.Forms.ListBox
    Private WithEvents LabelDBC As System.Windows.Forms.Label
    Friend WithEvents PanelTrack As System.Windows.Forms.Panel
    Friend WithEvents LabelTrackBarRight As System.Windows.Forms.Label
    Friend WithEvents LabelTrackBarLeft As System.Windows.Forms.Label
    Private WithEvents button1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelSQ4 As System.Windows.Forms.Label
    Friend WithEvents LabelSQ3 As System.Windows.Forms.Label
    Friend WithEvents LabelSQ2 As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Private WithEvents labelRange As System.Windows.Forms.Label
    Private WithEvents LabelFunction As System.Windows.Forms.Label
    Private WithEvents LabelOP As System.Windows.Forms.Label
    Private WithEvents LabelOPLine As System.Windows.Forms.Label
    Friend WithEvents LabelLine1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Private WithEvents LabelRemote As System.Windows.Forms.Label
    Friend WithEvents LabelFunctionBG As System.Windows.Forms.Label
    Friend WithEvents PanelConversions As System.Windows.Forms.Panel
    Friend WithEvents LabelLevelV As System.Windows.Forms.Label
    Friend WithEvents LabelLevelmw As System.Windows.Forms.Label
    Friend WithEvents LabelmWHeader As System.Windows.Forms.Label
    Friend WithEvents LabelLT As System.Windows.Forms.Label
    Friend WithEvents PanelKeyInput As System.Windows.Forms.Panel
    Private WithEvents labelKeyInput As System.Windows.Forms.Label
    Private WithEvents LabelPowerWarn As System.Windows.Forms.Label
    Private WithEvents pictureHP As System.Windows.Forms.PictureBox
    Friend WithEvents panelFunctions As System.Windows.Forms.Panel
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
    Friend WithEvents LabelMenuMarker As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Private WithEvents labelHeading As System.Windows.Forms.Label
    Friend WithEvents LabelDial As System.Windows.Forms.Label
    Friend WithEvents PictureDial As System.Windows.Forms.PictureBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Private WithEvents LabelImp As System.Windows.Forms.Label
    Private WithEvents LabelWaveform As System.Windows.Forms.Label
    Public WithEvents TextBoxMainDigits As System.Windows.Forms.TextBox
    Public WithEvents TextBoxPowerDigits As System.Windows.Forms.TextBox
    Private WithEvents PBMain_Sel As System.Windows.Forms.PictureBox
    Private WithEvents PBMain_Desel As System.Windows.Forms.PictureBox
    Private WithEvents PBFreq_Sel As System.Windows.Forms.PictureBox
    Private WithEvents PBFreq_Desel As System.Windows.Forms.PictureBox
    Friend WithEvents LabelHV As System.Windows.Forms.Label
    Private WithEvents progressBarRamp As System.Windows.Forms.ProgressBar
End Class
