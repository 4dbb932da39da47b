Partial Class FormWorkstation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    Private labelOutputState As System.Windows.Forms.Label
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents panelDigits As System.Windows.Forms.Panel
    Private labelMainDigits As System.Windows.Forms.Label
    Private labelFreqDigits As System.Windows.Forms.Label
    Private panelFunctions As System.Windows.Forms.Panel
    Private labelDeviation As System.Windows.Forms.Label
    Private labelSpecs As System.Windows.Forms.Label
    Friend WithEvents LabelDetails As System.Windows.Forms.Label
    Friend WithEvents TimerReadback As System.Windows.Forms.Timer
    Private WithEvents Labelmode As Label
    Friend WithEvents PanelStatus As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents labelInfo As Label
    Private WithEvents LabelOutputEvent As Label
    Private WithEvents pictureHV As PictureBox
    Private WithEvents pictureOutputError As PictureBox
    Friend WithEvents Panel1 As Panel
    Private WithEvents labelRange As Label
    Private WithEvents LabelLowGND As Label
    Private WithEvents LabelRangeHold As Label
    Friend WithEvents panelAux As Panel
    Friend WithEvents PanelDebug As System.Windows.Forms.Panel
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxDebug As System.Windows.Forms.ListBox
    Friend WithEvents CheckComments As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSerial As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PanelDeviation As System.Windows.Forms.Panel
    Friend WithEvents LabelDevHeader As System.Windows.Forms.Label
    Friend WithEvents LabelRefVal As System.Windows.Forms.Label
    Friend WithEvents LabelRefHeader As System.Windows.Forms.Label
    Friend WithEvents LabelDevVal As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Private WithEvents LabelRemote As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TimerUnlock As System.Windows.Forms.Timer
    Friend WithEvents PanelMCJ As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Private WithEvents LabelMCJ As System.Windows.Forms.Label
    Friend WithEvents LabelMCJHeader As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PanelKeyInput As Panel
    Private WithEvents labelKeyInput As Label
    Private WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents TextBoxMainDigits As System.Windows.Forms.TextBox
    Public WithEvents TextBoxFreqDigits As System.Windows.Forms.TextBox
    Private WithEvents PBMain_Sel As PictureBox
    Private WithEvents PBMain_Desel As PictureBox
    Private WithEvents PBFreq_Sel As PictureBox
    Private WithEvents PBFreq_Desel As PictureBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents LabelHV As Label
    Private WithEvents labelVoltMode As Label

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWorkstation))
        Me.labelOutputState = New System.Windows.Forms.Label
        Me.button1 = New System.Windows.Forms.Button
        Me.panelDigits = New System.Windows.Forms.Panel
        Me.labelVoltMode = New System.Windows.Forms.Label
        Me.LabelRemote = New System.Windows.Forms.Label
        Me.LabelHV = New System.Windows.Forms.Label
        Me.Labelmode = New System.Windows.Forms.Label
        Me.labelFreqDigits = New System.Windows.Forms.Label
        Me.TextBoxFreqDigits = New System.Windows.Forms.TextBox
        Me.pictureHV = New System.Windows.Forms.PictureBox
        Me.TextBoxMainDigits = New System.Windows.Forms.TextBox
        Me.PBFreq_Sel = New System.Windows.Forms.PictureBox
        Me.PBMain_Sel = New System.Windows.Forms.PictureBox
        Me.PBFreq_Desel = New System.Windows.Forms.PictureBox
        Me.PBMain_Desel = New System.Windows.Forms.PictureBox
        Me.PanelDeviation = New System.Windows.Forms.Panel
        Me.LabelRefVal = New System.Windows.Forms.Label
        Me.LabelDevVal = New System.Windows.Forms.Label
        Me.LabelRefHeader = New System.Windows.Forms.Label
        Me.LabelDevHeader = New System.Windows.Forms.Label
        Me.LabelDetails = New System.Windows.Forms.Label
        Me.labelMainDigits = New System.Windows.Forms.Label
        Me.labelSpecs = New System.Windows.Forms.Label
        Me.labelDeviation = New System.Windows.Forms.Label
        Me.PanelKeyInput = New System.Windows.Forms.Panel
        Me.labelKeyInput = New System.Windows.Forms.Label
        Me.LabelRangeHold = New System.Windows.Forms.Label
        Me.LabelLowGND = New System.Windows.Forms.Label
        Me.panelFunctions = New System.Windows.Forms.Panel
        Me.labelInfo = New System.Windows.Forms.Label
        Me.TimerReadback = New System.Windows.Forms.Timer
        Me.PanelStatus = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.LabelOutputEvent = New System.Windows.Forms.Label
        Me.pictureOutputError = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.labelRange = New System.Windows.Forms.Label
        Me.panelAux = New System.Windows.Forms.Panel
        Me.PanelDebug = New System.Windows.Forms.Panel
        Me.Button4 = New System.Windows.Forms.Button
        Me.CheckComments = New System.Windows.Forms.CheckBox
        Me.CheckSerial = New System.Windows.Forms.CheckBox
        Me.ListBoxDebug = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimerUnlock = New System.Windows.Forms.Timer
        Me.PanelMCJ = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.LabelMCJ = New System.Windows.Forms.Label
        Me.LabelMCJHeader = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.panelDigits.SuspendLayout()
        Me.PanelDeviation.SuspendLayout()
        Me.PanelKeyInput.SuspendLayout()
        Me.panelFunctions.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelDebug.SuspendLayout()
        Me.PanelMCJ.SuspendLayout()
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
        Me.button1.Location = New System.Drawing.Point(543, 368)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(108, 45)
        Me.button1.TabIndex = 12
        Me.button1.Text = "SHOW START"
        Me.button1.Visible = False
        '
        'panelDigits
        '
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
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
        Me.panelDigits.Controls.Add(Me.PanelDeviation)
        Me.panelDigits.Controls.Add(Me.LabelDetails)
        Me.panelDigits.Controls.Add(Me.labelMainDigits)
        Me.panelDigits.Controls.Add(Me.labelSpecs)
        Me.panelDigits.Controls.Add(Me.labelDeviation)
        Me.panelDigits.Location = New System.Drawing.Point(9, 41)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(646, 149)
        '
        'labelVoltMode
        '
        Me.labelVoltMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelVoltMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelVoltMode.ForeColor = System.Drawing.Color.White
        Me.labelVoltMode.Location = New System.Drawing.Point(359, 122)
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
        Me.LabelRemote.Location = New System.Drawing.Point(5, 122)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(145, 22)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'LabelHV
        '
        Me.LabelHV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHV.Location = New System.Drawing.Point(3, 118)
        Me.LabelHV.Name = "LabelHV"
        Me.LabelHV.Size = New System.Drawing.Size(640, 31)
        Me.LabelHV.Visible = False
        '
        'Labelmode
        '
        Me.Labelmode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Labelmode.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular)
        Me.Labelmode.ForeColor = System.Drawing.Color.White
        Me.Labelmode.Location = New System.Drawing.Point(3, 119)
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
        Me.TextBoxFreqDigits.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxFreqDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxFreqDigits.HideSelection = False
        Me.TextBoxFreqDigits.Location = New System.Drawing.Point(125, 74)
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
        Me.pictureHV.Location = New System.Drawing.Point(168, 13)
        Me.pictureHV.Name = "pictureHV"
        Me.pictureHV.Size = New System.Drawing.Size(66, 57)
        Me.pictureHV.Visible = False
        '
        'TextBoxMainDigits
        '
        Me.TextBoxMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxMainDigits.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxMainDigits.Enabled = False
        Me.TextBoxMainDigits.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxMainDigits.ForeColor = System.Drawing.Color.Black
        Me.TextBoxMainDigits.HideSelection = False
        Me.TextBoxMainDigits.Location = New System.Drawing.Point(125, 2)
        Me.TextBoxMainDigits.Multiline = True
        Me.TextBoxMainDigits.Name = "TextBoxMainDigits"
        Me.TextBoxMainDigits.ReadOnly = True
        Me.TextBoxMainDigits.Size = New System.Drawing.Size(470, 83)
        Me.TextBoxMainDigits.TabIndex = 10
        Me.TextBoxMainDigits.Text = "1234.56789mV"
        Me.TextBoxMainDigits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxMainDigits.WordWrap = False
        '
        'PBFreq_Sel
        '
        Me.PBFreq_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Sel.Image = CType(resources.GetObject("PBFreq_Sel.Image"), System.Drawing.Image)
        Me.PBFreq_Sel.Location = New System.Drawing.Point(605, 80)
        Me.PBFreq_Sel.Name = "PBFreq_Sel"
        Me.PBFreq_Sel.Size = New System.Drawing.Size(35, 35)
        Me.PBFreq_Sel.Visible = False
        '
        'PBMain_Sel
        '
        Me.PBMain_Sel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Sel.Image = CType(resources.GetObject("PBMain_Sel.Image"), System.Drawing.Image)
        Me.PBMain_Sel.Location = New System.Drawing.Point(605, 25)
        Me.PBMain_Sel.Name = "PBMain_Sel"
        Me.PBMain_Sel.Size = New System.Drawing.Size(35, 35)
        '
        'PBFreq_Desel
        '
        Me.PBFreq_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBFreq_Desel.Image = CType(resources.GetObject("PBFreq_Desel.Image"), System.Drawing.Image)
        Me.PBFreq_Desel.Location = New System.Drawing.Point(605, 80)
        Me.PBFreq_Desel.Name = "PBFreq_Desel"
        Me.PBFreq_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'PBMain_Desel
        '
        Me.PBMain_Desel.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PBMain_Desel.Image = CType(resources.GetObject("PBMain_Desel.Image"), System.Drawing.Image)
        Me.PBMain_Desel.Location = New System.Drawing.Point(605, 25)
        Me.PBMain_Desel.Name = "PBMain_Desel"
        Me.PBMain_Desel.Size = New System.Drawing.Size(35, 35)
        '
        'PanelDeviation
        '
        Me.PanelDeviation.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelDeviation.Controls.Add(Me.LabelRefVal)
        Me.PanelDeviation.Controls.Add(Me.LabelDevVal)
        Me.PanelDeviation.Controls.Add(Me.LabelRefHeader)
        Me.PanelDeviation.Controls.Add(Me.LabelDevHeader)
        Me.PanelDeviation.Location = New System.Drawing.Point(3, 7)
        Me.PanelDeviation.Name = "PanelDeviation"
        Me.PanelDeviation.Size = New System.Drawing.Size(96, 71)
        Me.PanelDeviation.Visible = False
        '
        'LabelRefVal
        '
        Me.LabelRefVal.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRefVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelRefVal.Location = New System.Drawing.Point(2, 14)
        Me.LabelRefVal.Name = "LabelRefVal"
        Me.LabelRefVal.Size = New System.Drawing.Size(91, 18)
        Me.LabelRefVal.Text = "-"
        Me.LabelRefVal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDevVal
        '
        Me.LabelDevVal.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDevVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelDevVal.Location = New System.Drawing.Point(0, 49)
        Me.LabelDevVal.Name = "LabelDevVal"
        Me.LabelDevVal.Size = New System.Drawing.Size(90, 18)
        Me.LabelDevVal.Text = "-"
        Me.LabelDevVal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelRefHeader
        '
        Me.LabelRefHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Bold)
        Me.LabelRefHeader.ForeColor = System.Drawing.Color.White
        Me.LabelRefHeader.Location = New System.Drawing.Point(0, 0)
        Me.LabelRefHeader.Name = "LabelRefHeader"
        Me.LabelRefHeader.Size = New System.Drawing.Size(90, 13)
        Me.LabelRefHeader.Text = "REFERENCE"
        Me.LabelRefHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDevHeader
        '
        Me.LabelDevHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Bold)
        Me.LabelDevHeader.ForeColor = System.Drawing.Color.White
        Me.LabelDevHeader.Location = New System.Drawing.Point(0, 36)
        Me.LabelDevHeader.Name = "LabelDevHeader"
        Me.LabelDevHeader.Size = New System.Drawing.Size(90, 13)
        Me.LabelDevHeader.Text = "DEVIATION"
        Me.LabelDevHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        'PanelKeyInput
        '
        Me.PanelKeyInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelKeyInput.Controls.Add(Me.labelKeyInput)
        Me.PanelKeyInput.Location = New System.Drawing.Point(9, 189)
        Me.PanelKeyInput.Name = "PanelKeyInput"
        Me.PanelKeyInput.Size = New System.Drawing.Size(646, 38)
        Me.PanelKeyInput.Visible = False
        '
        'labelKeyInput
        '
        Me.labelKeyInput.BackColor = System.Drawing.Color.White
        Me.labelKeyInput.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.labelKeyInput.ForeColor = System.Drawing.Color.Black
        Me.labelKeyInput.Location = New System.Drawing.Point(1, 1)
        Me.labelKeyInput.Name = "labelKeyInput"
        Me.labelKeyInput.Size = New System.Drawing.Size(644, 36)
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
        Me.PanelStatus.Controls.Add(Me.Label4)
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
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(23, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(300, 15)
        Me.Label4.Text = "Status"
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
        Me.panelAux.Location = New System.Drawing.Point(9, 234)
        Me.panelAux.Name = "panelAux"
        Me.panelAux.Size = New System.Drawing.Size(41, 171)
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
        Me.PanelMCJ.Size = New System.Drawing.Size(242, 88)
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
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(543, 317)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 45)
        Me.Button2.TabIndex = 69
        Me.Button2.Text = "BUTTON SOUND"
        Me.Button2.Visible = False
        '
        'FormWorkstation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PanelKeyInput)
        Me.Controls.Add(Me.PanelMCJ)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.panelDigits)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelDebug)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.panelFunctions)
        Me.Controls.Add(Me.panelAux)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWorkstation"
        Me.panelDigits.ResumeLayout(False)
        Me.PanelDeviation.ResumeLayout(False)
        Me.PanelKeyInput.ResumeLayout(False)
        Me.panelFunctions.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelDebug.ResumeLayout(False)
        Me.PanelMCJ.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
