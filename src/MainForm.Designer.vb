Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Component Initialization"
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.labelOutputState = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.panelDigits = New System.Windows.Forms.Panel()
        Me.PanelMem = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LabelMemInfo1 = New System.Windows.Forms.Label()
        Me.LabelSample = New System.Windows.Forms.Label()
        Me.labelmemheader = New System.Windows.Forms.Label()
        Me.LabelWorkstation = New System.Windows.Forms.Label()
        Me.labelVoltMode = New System.Windows.Forms.Label()
        Me.LabelRemote = New System.Windows.Forms.Label()
        Me.LabelHV = New System.Windows.Forms.Label()
        Me.Labelmode = New System.Windows.Forms.Label()
        Me.labelFreqDigits = New System.Windows.Forms.Label()
        Me.TextBoxFreqDigits = New System.Windows.Forms.TextBox()
        Me.pictureHV = New System.Windows.Forms.PictureBox()
        Me.TextBoxMainDigits = New System.Windows.Forms.TextBox()
        Me.PBFreq_Sel = New System.Windows.Forms.PictureBox()
        Me.PBMain_Sel = New System.Windows.Forms.PictureBox()
        Me.PBFreq_Desel = New System.Windows.Forms.PictureBox()
        Me.PBMain_Desel = New System.Windows.Forms.PictureBox()
        Me.LabelDetails = New System.Windows.Forms.Label()
        Me.labelMainDigits = New System.Windows.Forms.Label()
        Me.labelSpecs = New System.Windows.Forms.Label()
        Me.labelDeviation = New System.Windows.Forms.Label()
        Me.PanelDeviation = New System.Windows.Forms.Panel()
        Me.LabelRefVal = New System.Windows.Forms.Label()
        Me.LabelDevVal = New System.Windows.Forms.Label()
        Me.LabelRefHeader = New System.Windows.Forms.Label()
        Me.LabelDevHeader = New System.Windows.Forms.Label()
        Me.PanelKeyInput = New System.Windows.Forms.Panel()
        Me.labelKeyInput = New System.Windows.Forms.Label()
        Me.LabelRangeHold = New System.Windows.Forms.Label()
        Me.LabelLowGND = New System.Windows.Forms.Label()
        Me.panelFunctions = New System.Windows.Forms.Panel()
        Me.labelInfo = New System.Windows.Forms.Label()
        Me.TimerReadback = New System.Windows.Forms.Timer()
        Me.PanelStatus = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LabelOutputEvent = New System.Windows.Forms.Label()
        Me.pictureOutputError = New System.Windows.Forms.PictureBox()
        Me.LabelStatusHeader = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labelIcon1 = New System.Windows.Forms.Label()
        Me.labelRange = New System.Windows.Forms.Label()
        Me.panelAux = New System.Windows.Forms.Panel()
        Me.PanelDebug = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckComments = New System.Windows.Forms.CheckBox()
        Me.CheckSerial = New System.Windows.Forms.CheckBox()
        Me.ListBoxDebug = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerUnlock = New System.Windows.Forms.Timer()
        Me.PanelMCJ = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LabelMCJ = New System.Windows.Forms.Label()
        Me.LabelMCJHeader = New System.Windows.Forms.Label()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.TextBoxSpec = New System.Windows.Forms.TextBox()
        Me.panelSpecification = New System.Windows.Forms.Panel()
        Me.timerUpTime = New System.Windows.Forms.Timer()
        Me.panelOffset = New System.Windows.Forms.Panel()
        Me.LabelOffsetValue = New System.Windows.Forms.Label()
        Me.labelOffset = New System.Windows.Forms.Label()
        Me.PanelRemoteAdapter = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.panel_cj = New System.Windows.Forms.Panel()
        Me.label_cj = New System.Windows.Forms.Label()
        Me.label_cj_header = New System.Windows.Forms.Label()
        Me.panel_tc = New System.Windows.Forms.Panel()
        Me.label_tc = New System.Windows.Forms.Label()
        Me.label_tc_header = New System.Windows.Forms.Label()
        Me.panelDigits.SuspendLayout()
        Me.PanelMem.SuspendLayout()
        Me.PanelDeviation.SuspendLayout()
        Me.PanelKeyInput.SuspendLayout()
        Me.panelFunctions.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelDebug.SuspendLayout()
        Me.PanelMCJ.SuspendLayout()
        Me.panelSpecification.SuspendLayout()
        Me.panelOffset.SuspendLayout()
        Me.PanelRemoteAdapter.SuspendLayout()
        Me.panel_cj.SuspendLayout()
        Me.panel_tc.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelOutputState
        '
        Me.labelOutputState.BackColor = System.Drawing.Color.Red
        Me.labelOutputState.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelOutputState.ForeColor = System.Drawing.Color.White
        Me.labelOutputState.Location = New System.Drawing.Point(7, 29)
        Me.labelOutputState.Name = "labelOutputState"
        Me.labelOutputState.Size = New System.Drawing.Size(118, 22)
        Me.labelOutputState.Text = "STANDBY"
        Me.labelOutputState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(256, 395)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(108, 30)
        Me.button1.TabIndex = 12
        Me.button1.Text = "SHOW START"
        Me.button1.Visible = False
        '
        'panelDigits
        '
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelDigits.Controls.Add(Me.PanelMem)
        Me.panelDigits.Controls.Add(Me.LabelSample)
        Me.panelDigits.Controls.Add(Me.labelmemheader)
        Me.panelDigits.Controls.Add(Me.LabelWorkstation)
        Me.panelDigits.Controls.Add(Me.labelVoltMode)
        Me.panelDigits.Controls.Add(Me.LabelRemote)
        Me.panelDigits.Controls.Add(Me.LabelHV)
        Me.panelDigits.Controls.Add(Me.Labelmode)
        Me.panelDigits.Controls.Add(Me.labelFreqDigits)
        Me.panelDigits.Controls.Add(Me.TextBoxFreqDigits)
        Me.panelDigits.Controls.Add(Me.pictureHV)
        Me.panelDigits.Controls.Add(Me.TextBoxMainDigits)
        Me.panelDigits.Controls.Add(Me.PBFreq_Sel)
        Me.panelDigits.Controls.Add(Me.PBMain_Sel)
        Me.panelDigits.Controls.Add(Me.PBFreq_Desel)
        Me.panelDigits.Controls.Add(Me.PBMain_Desel)
        Me.panelDigits.Controls.Add(Me.LabelDetails)
        Me.panelDigits.Controls.Add(Me.labelMainDigits)
        Me.panelDigits.Controls.Add(Me.labelSpecs)
        Me.panelDigits.Controls.Add(Me.labelDeviation)
        Me.panelDigits.Location = New System.Drawing.Point(9, 41)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(646, 159)
        '
        'PanelMem
        '
        Me.PanelMem.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelMem.Controls.Add(Me.Label27)
        Me.PanelMem.Controls.Add(Me.LabelMemInfo1)
        Me.PanelMem.Location = New System.Drawing.Point(204, 116)
        Me.PanelMem.Name = "PanelMem"
        Me.PanelMem.Size = New System.Drawing.Size(192, 75)
        Me.PanelMem.Visible = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(0, 192)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(54, 18)
        Me.Label27.Text = "100 Hz"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label27.Visible = False
        '
        'LabelMemInfo1
        '
        Me.LabelMemInfo1.BackColor = System.Drawing.Color.White
        Me.LabelMemInfo1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMemInfo1.ForeColor = System.Drawing.Color.DarkGreen
        Me.LabelMemInfo1.Location = New System.Drawing.Point(2, 20)
        Me.LabelMemInfo1.Name = "LabelMemInfo1"
        Me.LabelMemInfo1.Size = New System.Drawing.Size(188, 53)
        Me.LabelMemInfo1.Text = "99999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999"
        '
        'LabelSample
        '
        Me.LabelSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSample.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.LabelSample.ForeColor = System.Drawing.Color.White
        Me.LabelSample.Location = New System.Drawing.Point(605, 65)
        Me.LabelSample.Name = "LabelSample"
        Me.LabelSample.Size = New System.Drawing.Size(12, 12)
        Me.LabelSample.Text = "S"
        Me.LabelSample.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelSample.Visible = False
        '
        'labelmemheader
        '
        Me.labelmemheader.BackColor = System.Drawing.Color.White
        Me.labelmemheader.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelmemheader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelmemheader.Location = New System.Drawing.Point(204, 97)
        Me.labelmemheader.Name = "labelmemheader"
        Me.labelmemheader.Size = New System.Drawing.Size(188, 16)
        Me.labelmemheader.Text = " MEMORY MONITOR"
        Me.labelmemheader.Visible = False
        '
        'LabelWorkstation
        '
        Me.LabelWorkstation.BackColor = System.Drawing.Color.DarkOrange
        Me.LabelWorkstation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWorkstation.ForeColor = System.Drawing.Color.White
        Me.LabelWorkstation.Location = New System.Drawing.Point(153, 132)
        Me.LabelWorkstation.Name = "LabelWorkstation"
        Me.LabelWorkstation.Size = New System.Drawing.Size(212, 22)
        Me.LabelWorkstation.Text = "WORKSTATION ACTIVE"
        Me.LabelWorkstation.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelWorkstation.Visible = False
        '
        'labelVoltMode
        '
        Me.labelVoltMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelVoltMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelVoltMode.ForeColor = System.Drawing.Color.White
        Me.labelVoltMode.Location = New System.Drawing.Point(359, 132)
        Me.labelVoltMode.Name = "labelVoltMode"
        Me.labelVoltMode.Size = New System.Drawing.Size(236, 22)
        Me.labelVoltMode.Text = "REMOTE SENSING ACTIVE"
        Me.labelVoltMode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.labelVoltMode.Visible = False
        '
        'LabelRemote
        '
        Me.LabelRemote.BackColor = System.Drawing.Color.Red
        Me.LabelRemote.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRemote.ForeColor = System.Drawing.Color.White
        Me.LabelRemote.Location = New System.Drawing.Point(5, 132)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(145, 22)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'LabelHV
        '
        Me.LabelHV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHV.Location = New System.Drawing.Point(3, 128)
        Me.LabelHV.Name = "LabelHV"
        Me.LabelHV.Size = New System.Drawing.Size(640, 31)
        Me.LabelHV.Visible = False
        '
        'Labelmode
        '
        Me.Labelmode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Labelmode.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular)
        Me.Labelmode.ForeColor = System.Drawing.Color.White
        Me.Labelmode.Location = New System.Drawing.Point(3, 129)
        Me.Labelmode.Name = "Labelmode"
        Me.Labelmode.Size = New System.Drawing.Size(639, 27)
        Me.Labelmode.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Labelmode.Visible = False
        '
        'labelFreqDigits
        '
        Me.labelFreqDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelFreqDigits.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelFreqDigits.ForeColor = System.Drawing.Color.Black
        Me.labelFreqDigits.Location = New System.Drawing.Point(3, 83)
        Me.labelFreqDigits.Name = "labelFreqDigits"
        Me.labelFreqDigits.Size = New System.Drawing.Size(96, 18)
        Me.labelFreqDigits.Text = "100 Hz"
        Me.labelFreqDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelFreqDigits.Visible = False
        '
        'TextBoxFreqDigits
        '
        Me.TextBoxFreqDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxFreqDigits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxFreqDigits.Enabled = False
        Me.TextBoxFreqDigits.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxFreqDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxFreqDigits.HideSelection = False
        Me.TextBoxFreqDigits.Location = New System.Drawing.Point(125, 81)
        Me.TextBoxFreqDigits.Multiline = True
        Me.TextBoxFreqDigits.Name = "TextBoxFreqDigits"
        Me.TextBoxFreqDigits.ReadOnly = True
        Me.TextBoxFreqDigits.Size = New System.Drawing.Size(470, 57)
        Me.TextBoxFreqDigits.TabIndex = 19
        Me.TextBoxFreqDigits.Text = "100Hz"
        Me.TextBoxFreqDigits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxFreqDigits.WordWrap = False
        '
        'pictureHV
        '
        Me.pictureHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureHV.Image = CType(resources.GetObject("pictureHV.Image"), System.Drawing.Image)
        Me.pictureHV.Location = New System.Drawing.Point(33, 20)
        Me.pictureHV.Name = "pictureHV"
        Me.pictureHV.Size = New System.Drawing.Size(66, 57)
        Me.pictureHV.Visible = False
        '
        'TextBoxMainDigits
        '
        Me.TextBoxMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxMainDigits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxMainDigits.Enabled = False
        Me.TextBoxMainDigits.Font = New System.Drawing.Font("Tahoma", 54.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxMainDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxMainDigits.HideSelection = False
        Me.TextBoxMainDigits.Location = New System.Drawing.Point(99, 2)
        Me.TextBoxMainDigits.Multiline = True
        Me.TextBoxMainDigits.Name = "TextBoxMainDigits"
        Me.TextBoxMainDigits.ReadOnly = True
        Me.TextBoxMainDigits.Size = New System.Drawing.Size(496, 95)
        Me.TextBoxMainDigits.TabIndex = 10
        Me.TextBoxMainDigits.Text = "1234.56789mV"
        Me.TextBoxMainDigits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxMainDigits.WordWrap = False
        '
        'PBFreq_Sel
        '
        Me.PBFreq_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Sel.Image = CType(resources.GetObject("PBFreq_Sel.Image"), System.Drawing.Image)
        Me.PBFreq_Sel.Location = New System.Drawing.Point(605, 92)
        Me.PBFreq_Sel.Name = "PBFreq_Sel"
        Me.PBFreq_Sel.Size = New System.Drawing.Size(35, 35)
        Me.PBFreq_Sel.Visible = False
        '
        'PBMain_Sel
        '
        Me.PBMain_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Sel.Image = CType(resources.GetObject("PBMain_Sel.Image"), System.Drawing.Image)
        Me.PBMain_Sel.Location = New System.Drawing.Point(605, 30)
        Me.PBMain_Sel.Name = "PBMain_Sel"
        Me.PBMain_Sel.Size = New System.Drawing.Size(35, 35)
        '
        'PBFreq_Desel
        '
        Me.PBFreq_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Desel.Image = CType(resources.GetObject("PBFreq_Desel.Image"), System.Drawing.Image)
        Me.PBFreq_Desel.Location = New System.Drawing.Point(605, 92)
        Me.PBFreq_Desel.Name = "PBFreq_Desel"
        Me.PBFreq_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'PBMain_Desel
        '
        Me.PBMain_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Desel.Image = CType(resources.GetObject("PBMain_Desel.Image"), System.Drawing.Image)
        Me.PBMain_Desel.Location = New System.Drawing.Point(605, 30)
        Me.PBMain_Desel.Name = "PBMain_Desel"
        Me.PBMain_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'LabelDetails
        '
        Me.LabelDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelDetails.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDetails.ForeColor = System.Drawing.Color.Black
        Me.LabelDetails.Location = New System.Drawing.Point(237, 122)
        Me.LabelDetails.Name = "LabelDetails"
        Me.LabelDetails.Size = New System.Drawing.Size(193, 22)
        Me.LabelDetails.Visible = False
        '
        'labelMainDigits
        '
        Me.labelMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelMainDigits.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Bold)
        Me.labelMainDigits.ForeColor = System.Drawing.Color.Black
        Me.labelMainDigits.Location = New System.Drawing.Point(102, 2)
        Me.labelMainDigits.Name = "labelMainDigits"
        Me.labelMainDigits.Size = New System.Drawing.Size(70, 81)
        Me.labelMainDigits.Text = "1234.56789mV"
        Me.labelMainDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.labelMainDigits.Visible = False
        '
        'labelSpecs
        '
        Me.labelSpecs.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelSpecs.ForeColor = System.Drawing.Color.Black
        Me.labelSpecs.Location = New System.Drawing.Point(226, 79)
        Me.labelSpecs.Name = "labelSpecs"
        Me.labelSpecs.Size = New System.Drawing.Size(90, 18)
        Me.labelSpecs.Text = "labelSpecs"
        Me.labelSpecs.Visible = False
        '
        'labelDeviation
        '
        Me.labelDeviation.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelDeviation.ForeColor = System.Drawing.Color.Black
        Me.labelDeviation.Location = New System.Drawing.Point(3, 101)
        Me.labelDeviation.Name = "labelDeviation"
        Me.labelDeviation.Size = New System.Drawing.Size(96, 18)
        Me.labelDeviation.Text = "Deviation"
        Me.labelDeviation.Visible = False
        '
        'PanelDeviation
        '
        Me.PanelDeviation.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelDeviation.Controls.Add(Me.LabelRefVal)
        Me.PanelDeviation.Controls.Add(Me.LabelDevVal)
        Me.PanelDeviation.Controls.Add(Me.LabelRefHeader)
        Me.PanelDeviation.Controls.Add(Me.LabelDevHeader)
        Me.PanelDeviation.Location = New System.Drawing.Point(108, 293)
        Me.PanelDeviation.Name = "PanelDeviation"
        Me.PanelDeviation.Size = New System.Drawing.Size(477, 66)
        Me.PanelDeviation.Visible = False
        '
        'LabelRefVal
        '
        Me.LabelRefVal.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRefVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelRefVal.Location = New System.Drawing.Point(34, 29)
        Me.LabelRefVal.Name = "LabelRefVal"
        Me.LabelRefVal.Size = New System.Drawing.Size(187, 34)
        Me.LabelRefVal.Text = "89.00000mV"
        Me.LabelRefVal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDevVal
        '
        Me.LabelDevVal.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDevVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelDevVal.Location = New System.Drawing.Point(259, 29)
        Me.LabelDevVal.Name = "LabelDevVal"
        Me.LabelDevVal.Size = New System.Drawing.Size(187, 36)
        Me.LabelDevVal.Text = "5ppm"
        Me.LabelDevVal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelRefHeader
        '
        Me.LabelRefHeader.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.LabelRefHeader.ForeColor = System.Drawing.Color.White
        Me.LabelRefHeader.Location = New System.Drawing.Point(34, 4)
        Me.LabelRefHeader.Name = "LabelRefHeader"
        Me.LabelRefHeader.Size = New System.Drawing.Size(187, 31)
        Me.LabelRefHeader.Text = "Reference"
        Me.LabelRefHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDevHeader
        '
        Me.LabelDevHeader.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.LabelDevHeader.ForeColor = System.Drawing.Color.White
        Me.LabelDevHeader.Location = New System.Drawing.Point(259, 4)
        Me.LabelDevHeader.Name = "LabelDevHeader"
        Me.LabelDevHeader.Size = New System.Drawing.Size(187, 31)
        Me.LabelDevHeader.Text = "Deviation"
        Me.LabelDevHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelKeyInput
        '
        Me.PanelKeyInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelKeyInput.Controls.Add(Me.labelKeyInput)
        Me.PanelKeyInput.Location = New System.Drawing.Point(9, 209)
        Me.PanelKeyInput.Name = "PanelKeyInput"
        Me.PanelKeyInput.Size = New System.Drawing.Size(646, 37)
        Me.PanelKeyInput.Visible = False
        '
        'labelKeyInput
        '
        Me.labelKeyInput.BackColor = System.Drawing.Color.White
        Me.labelKeyInput.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.labelKeyInput.ForeColor = System.Drawing.Color.Black
        Me.labelKeyInput.Location = New System.Drawing.Point(2, 2)
        Me.labelKeyInput.Name = "labelKeyInput"
        Me.labelKeyInput.Size = New System.Drawing.Size(642, 33)
        Me.labelKeyInput.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelRangeHold
        '
        Me.LabelRangeHold.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelRangeHold.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRangeHold.ForeColor = System.Drawing.Color.White
        Me.LabelRangeHold.Location = New System.Drawing.Point(391, 5)
        Me.LabelRangeHold.Name = "LabelRangeHold"
        Me.LabelRangeHold.Size = New System.Drawing.Size(122, 22)
        Me.LabelRangeHold.Text = "RANGE HOLD"
        Me.LabelRangeHold.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRangeHold.Visible = False
        '
        'LabelLowGND
        '
        Me.LabelLowGND.BackColor = System.Drawing.Color.Green
        Me.LabelLowGND.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLowGND.ForeColor = System.Drawing.Color.White
        Me.LabelLowGND.Location = New System.Drawing.Point(519, 5)
        Me.LabelLowGND.Name = "LabelLowGND"
        Me.LabelLowGND.Size = New System.Drawing.Size(122, 22)
        Me.LabelLowGND.Text = "NEG TO GND"
        Me.LabelLowGND.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelLowGND.Visible = False
        '
        'panelFunctions
        '
        Me.panelFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelFunctions.Controls.Add(Me.labelInfo)
        Me.panelFunctions.Location = New System.Drawing.Point(659, 0)
        Me.panelFunctions.Name = "panelFunctions"
        Me.panelFunctions.Size = New System.Drawing.Size(141, 480)
        '
        'labelInfo
        '
        Me.labelInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.labelInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelInfo.Location = New System.Drawing.Point(3, 463)
        Me.labelInfo.Name = "labelInfo"
        Me.labelInfo.Size = New System.Drawing.Size(135, 17)
        Me.labelInfo.Text = "VERSION"
        Me.labelInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TimerReadback
        '
        Me.TimerReadback.Interval = 2000
        '
        'PanelStatus
        '
        Me.PanelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelStatus.Controls.Add(Me.Label2)
        Me.PanelStatus.Controls.Add(Me.Label14)
        Me.PanelStatus.Controls.Add(Me.Label15)
        Me.PanelStatus.Controls.Add(Me.Label13)
        Me.PanelStatus.Controls.Add(Me.Label12)
        Me.PanelStatus.Controls.Add(Me.labelOutputState)
        Me.PanelStatus.Controls.Add(Me.LabelOutputEvent)
        Me.PanelStatus.Controls.Add(Me.pictureOutputError)
        Me.PanelStatus.Controls.Add(Me.LabelStatusHeader)
        Me.PanelStatus.Location = New System.Drawing.Point(8, 420)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(647, 60)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(0, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(500, 1)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(15, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(5, 5)
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(15, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(5, 5)
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(8, 11)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(5, 5)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(8, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(5, 5)
        '
        'LabelOutputEvent
        '
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(227, 28)
        Me.LabelOutputEvent.Name = "LabelOutputEvent"
        Me.LabelOutputEvent.Size = New System.Drawing.Size(242, 22)
        Me.LabelOutputEvent.Text = "---"
        Me.LabelOutputEvent.Visible = False
        '
        'pictureOutputError
        '
        Me.pictureOutputError.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureOutputError.Image = CType(resources.GetObject("pictureOutputError.Image"), System.Drawing.Image)
        Me.pictureOutputError.Location = New System.Drawing.Point(181, 22)
        Me.pictureOutputError.Name = "pictureOutputError"
        Me.pictureOutputError.Size = New System.Drawing.Size(38, 33)
        Me.pictureOutputError.Visible = False
        '
        'LabelStatusHeader
        '
        Me.LabelStatusHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelStatusHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelStatusHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelStatusHeader.Location = New System.Drawing.Point(23, 2)
        Me.LabelStatusHeader.Name = "LabelStatusHeader"
        Me.LabelStatusHeader.Size = New System.Drawing.Size(300, 15)
        Me.LabelStatusHeader.Text = "Status"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelRangeHold)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.LabelLowGND)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.labelIcon1)
        Me.Panel1.Controls.Add(Me.labelRange)
        Me.Panel1.Location = New System.Drawing.Point(9, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(646, 31)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(17, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 10)
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(5, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(10, 10)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(17, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 10)
        '
        'labelIcon1
        '
        Me.labelIcon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelIcon1.Location = New System.Drawing.Point(5, 5)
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
        Me.labelRange.Size = New System.Drawing.Size(609, 23)
        Me.labelRange.Text = "RANGE"
        '
        'panelAux
        '
        Me.panelAux.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelAux.Location = New System.Drawing.Point(9, 260)
        Me.panelAux.Name = "panelAux"
        Me.panelAux.Size = New System.Drawing.Size(41, 129)
        Me.panelAux.Visible = False
        '
        'PanelDebug
        '
        Me.PanelDebug.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelDebug.Controls.Add(Me.Button4)
        Me.PanelDebug.Controls.Add(Me.CheckComments)
        Me.PanelDebug.Controls.Add(Me.CheckSerial)
        Me.PanelDebug.Controls.Add(Me.ListBoxDebug)
        Me.PanelDebug.Controls.Add(Me.Label1)
        Me.PanelDebug.Location = New System.Drawing.Point(56, 234)
        Me.PanelDebug.Name = "PanelDebug"
        Me.PanelDebug.Size = New System.Drawing.Size(40, 171)
        Me.PanelDebug.Visible = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(582, 21)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(57, 146)
        Me.Button4.TabIndex = 47
        Me.Button4.Text = "CLEAR"
        '
        'CheckComments
        '
        Me.CheckComments.Checked = True
        Me.CheckComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckComments.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckComments.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckComments.Location = New System.Drawing.Point(313, 3)
        Me.CheckComments.Name = "CheckComments"
        Me.CheckComments.Size = New System.Drawing.Size(181, 18)
        Me.CheckComments.TabIndex = 45
        Me.CheckComments.Text = "Show Variable Data"
        '
        'CheckSerial
        '
        Me.CheckSerial.Checked = True
        Me.CheckSerial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSerial.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckSerial.Location = New System.Drawing.Point(147, 3)
        Me.CheckSerial.Name = "CheckSerial"
        Me.CheckSerial.Size = New System.Drawing.Size(149, 18)
        Me.CheckSerial.TabIndex = 44
        Me.CheckSerial.Text = "Show Serial Data"
        '
        'ListBoxDebug
        '
        Me.ListBoxDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular)
        Me.ListBoxDebug.Location = New System.Drawing.Point(3, 21)
        Me.ListBoxDebug.Name = "ListBoxDebug"
        Me.ListBoxDebug.Size = New System.Drawing.Size(545, 137)
        Me.ListBoxDebug.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 18)
        Me.Label1.Text = "DEBUG Console"
        '
        'TimerUnlock
        '
        Me.TimerUnlock.Enabled = True
        Me.TimerUnlock.Interval = 1000
        '
        'PanelMCJ
        '
        Me.PanelMCJ.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelMCJ.Controls.Add(Me.Label18)
        Me.PanelMCJ.Controls.Add(Me.Label9)
        Me.PanelMCJ.Controls.Add(Me.Label11)
        Me.PanelMCJ.Controls.Add(Me.Label16)
        Me.PanelMCJ.Controls.Add(Me.Label17)
        Me.PanelMCJ.Controls.Add(Me.LabelMCJ)
        Me.PanelMCJ.Controls.Add(Me.LabelMCJHeader)
        Me.PanelMCJ.Location = New System.Drawing.Point(8, 317)
        Me.PanelMCJ.Name = "PanelMCJ"
        Me.PanelMCJ.Size = New System.Drawing.Size(136, 53)
        Me.PanelMCJ.Visible = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(368, 66)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 51)
        Me.Label18.Text = "°C"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(21, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 10)
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(9, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(10, 10)
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(21, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 10)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(9, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(10, 10)
        '
        'LabelMCJ
        '
        Me.LabelMCJ.BackColor = System.Drawing.Color.White
        Me.LabelMCJ.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMCJ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelMCJ.Location = New System.Drawing.Point(245, 66)
        Me.LabelMCJ.Name = "LabelMCJ"
        Me.LabelMCJ.Size = New System.Drawing.Size(113, 51)
        Me.LabelMCJ.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelMCJHeader
        '
        Me.LabelMCJHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelMCJHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMCJHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMCJHeader.Location = New System.Drawing.Point(37, 7)
        Me.LabelMCJHeader.Name = "LabelMCJHeader"
        Me.LabelMCJHeader.Size = New System.Drawing.Size(590, 26)
        Me.LabelMCJHeader.Text = "ENTER MANUAL COLD JUNCTION TEMPERATURE"
        '
        'TextBoxSpec
        '
        Me.TextBoxSpec.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxSpec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSpec.Enabled = False
        Me.TextBoxSpec.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular)
        Me.TextBoxSpec.ForeColor = System.Drawing.Color.Black
        Me.TextBoxSpec.HideSelection = False
        Me.TextBoxSpec.Location = New System.Drawing.Point(3, 4)
        Me.TextBoxSpec.Multiline = True
        Me.TextBoxSpec.Name = "TextBoxSpec"
        Me.TextBoxSpec.ReadOnly = True
        Me.TextBoxSpec.Size = New System.Drawing.Size(507, 29)
        Me.TextBoxSpec.TabIndex = 78
        Me.TextBoxSpec.Text = "+/- 123"
        Me.TextBoxSpec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxSpec.WordWrap = False
        '
        'panelSpecification
        '
        Me.panelSpecification.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelSpecification.Controls.Add(Me.TextBoxSpec)
        Me.panelSpecification.Location = New System.Drawing.Point(134, 251)
        Me.panelSpecification.Name = "panelSpecification"
        Me.panelSpecification.Size = New System.Drawing.Size(518, 36)
        '
        'timerUpTime
        '
        Me.timerUpTime.Enabled = True
        Me.timerUpTime.Interval = 60000
        '
        'panelOffset
        '
        Me.panelOffset.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panelOffset.Controls.Add(Me.LabelOffsetValue)
        Me.panelOffset.Controls.Add(Me.labelOffset)
        Me.panelOffset.Location = New System.Drawing.Point(23, 398)
        Me.panelOffset.Name = "panelOffset"
        Me.panelOffset.Size = New System.Drawing.Size(477, 66)
        Me.panelOffset.Visible = False
        '
        'LabelOffsetValue
        '
        Me.LabelOffsetValue.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOffsetValue.ForeColor = System.Drawing.Color.Yellow
        Me.LabelOffsetValue.Location = New System.Drawing.Point(244, 19)
        Me.LabelOffsetValue.Name = "LabelOffsetValue"
        Me.LabelOffsetValue.Size = New System.Drawing.Size(187, 27)
        Me.LabelOffsetValue.Text = "89.00000mV"
        Me.LabelOffsetValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labelOffset
        '
        Me.labelOffset.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.labelOffset.ForeColor = System.Drawing.Color.White
        Me.labelOffset.Location = New System.Drawing.Point(51, 19)
        Me.labelOffset.Name = "labelOffset"
        Me.labelOffset.Size = New System.Drawing.Size(187, 22)
        Me.labelOffset.Text = "Offset"
        Me.labelOffset.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelRemoteAdapter
        '
        Me.PanelRemoteAdapter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelRemoteAdapter.Controls.Add(Me.Label3)
        Me.PanelRemoteAdapter.Controls.Add(Me.Label5)
        Me.PanelRemoteAdapter.Controls.Add(Me.PictureBox1)
        Me.PanelRemoteAdapter.Location = New System.Drawing.Point(8, 0)
        Me.PanelRemoteAdapter.Name = "PanelRemoteAdapter"
        Me.PanelRemoteAdapter.Size = New System.Drawing.Size(100, 37)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 388)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(648, 27)
        Me.Label3.Text = "REMOTE OPERATION IN PROGRESS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(648, 27)
        Me.Label5.Text = "EXTERNAL CALIBRATION ADAPTER MODE"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(624, 355)
        '
        'panel_cj
        '
        Me.panel_cj.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panel_cj.Controls.Add(Me.label_cj)
        Me.panel_cj.Controls.Add(Me.label_cj_header)
        Me.panel_cj.Location = New System.Drawing.Point(9, 117)
        Me.panel_cj.Name = "panel_cj"
        Me.panel_cj.Size = New System.Drawing.Size(155, 53)
        Me.panel_cj.Visible = False
        '
        'label_cj
        '
        Me.label_cj.BackColor = System.Drawing.Color.White
        Me.label_cj.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_cj.ForeColor = System.Drawing.Color.Black
        Me.label_cj.Location = New System.Drawing.Point(2, 23)
        Me.label_cj.Name = "label_cj"
        Me.label_cj.Size = New System.Drawing.Size(151, 28)
        Me.label_cj.Text = "-"
        Me.label_cj.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_cj_header
        '
        Me.label_cj_header.BackColor = System.Drawing.Color.White
        Me.label_cj_header.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_cj_header.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_cj_header.Location = New System.Drawing.Point(2, 2)
        Me.label_cj_header.Name = "label_cj_header"
        Me.label_cj_header.Size = New System.Drawing.Size(151, 21)
        Me.label_cj_header.Text = "AUTO CJ"
        Me.label_cj_header.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panel_tc
        '
        Me.panel_tc.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panel_tc.Controls.Add(Me.label_tc)
        Me.panel_tc.Controls.Add(Me.label_tc_header)
        Me.panel_tc.Location = New System.Drawing.Point(9, 58)
        Me.panel_tc.Name = "panel_tc"
        Me.panel_tc.Size = New System.Drawing.Size(155, 53)
        Me.panel_tc.Visible = False
        '
        'label_tc
        '
        Me.label_tc.BackColor = System.Drawing.Color.White
        Me.label_tc.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_tc.ForeColor = System.Drawing.Color.Black
        Me.label_tc.Location = New System.Drawing.Point(2, 23)
        Me.label_tc.Name = "label_tc"
        Me.label_tc.Size = New System.Drawing.Size(151, 28)
        Me.label_tc.Text = "-"
        Me.label_tc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_tc_header
        '
        Me.label_tc_header.BackColor = System.Drawing.Color.White
        Me.label_tc_header.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_tc_header.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_tc_header.Location = New System.Drawing.Point(2, 2)
        Me.label_tc_header.Name = "label_tc_header"
        Me.label_tc_header.Size = New System.Drawing.Size(151, 21)
        Me.label_tc_header.Text = "THERMOCOUPLE"
        Me.label_tc_header.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelRemoteAdapter)
        Me.Controls.Add(Me.panel_cj)
        Me.Controls.Add(Me.panel_tc)
        Me.Controls.Add(Me.PanelKeyInput)
        Me.Controls.Add(Me.panelOffset)
        Me.Controls.Add(Me.panelSpecification)
        Me.Controls.Add(Me.PanelMCJ)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.panelDigits)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelDeviation)
        Me.Controls.Add(Me.PanelDebug)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.panelFunctions)
        Me.Controls.Add(Me.panelAux)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = "01234567890"
        Me.panelDigits.ResumeLayout(False)
        Me.PanelMem.ResumeLayout(False)
        Me.PanelDeviation.ResumeLayout(False)
        Me.PanelKeyInput.ResumeLayout(False)
        Me.panelFunctions.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelDebug.ResumeLayout(False)
        Me.PanelMCJ.ResumeLayout(False)
        Me.panelSpecification.ResumeLayout(False)
        Me.panelOffset.ResumeLayout(False)
        Me.PanelRemoteAdapter.ResumeLayout(False)
        Me.panel_cj.ResumeLayout(False)
        Me.panel_tc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
