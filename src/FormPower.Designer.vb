<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPower
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPower))
        Me.panelDigits = New System.Windows.Forms.Panel()
        Me.PanelKeyInput = New System.Windows.Forms.Panel()
        Me.labelKeyInput = New System.Windows.Forms.Label()
        Me.ProgressSettling = New System.Windows.Forms.ProgressBar()
        Me.pictureHV = New System.Windows.Forms.PictureBox()
        Me.LabelCoilTurns = New System.Windows.Forms.Label()
        Me.labelPhaseDigits = New System.Windows.Forms.Label()
        Me.labelFreqDigits = New System.Windows.Forms.Label()
        Me.progressBarRamp = New System.Windows.Forms.ProgressBar()
        Me.labelCurrentDigits = New System.Windows.Forms.Label()
        Me.labelMainDigits = New System.Windows.Forms.Label()
        Me.PanelCoil = New System.Windows.Forms.Panel()
        Me.LabelSettling = New System.Windows.Forms.Label()
        Me.labelCurrentWaveform = New System.Windows.Forms.Label()
        Me.pictureBoxWaveform = New System.Windows.Forms.PictureBox()
        Me.pictureBoxIWaveform = New System.Windows.Forms.PictureBox()
        Me.labelVoltageWaveform = New System.Windows.Forms.Label()
        Me.panelButtons = New System.Windows.Forms.Panel()
        Me.LabelWaveFont = New System.Windows.Forms.Label()
        Me.PanelStatus = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelOutputEvent = New System.Windows.Forms.Label()
        Me.labelOutputState = New System.Windows.Forms.Label()
        Me.pictureOutputError = New System.Windows.Forms.PictureBox()
        Me.PanelWaveform = New System.Windows.Forms.Panel()
        Me.labelVoltageWType = New System.Windows.Forms.Label()
        Me.labelCurrentWType = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labelPowerFactor = New System.Windows.Forms.Label()
        Me.labelPowerVA = New System.Windows.Forms.Label()
        Me.labelPowerW = New System.Windows.Forms.Label()
        Me.PanelDebug = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckComments = New System.Windows.Forms.CheckBox()
        Me.CheckSerial = New System.Windows.Forms.CheckBox()
        Me.ListBoxDebug = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelWaveformSelect = New System.Windows.Forms.Panel()
        Me.LabelWaveformSelect = New System.Windows.Forms.Label()
        Me.TimerWave = New System.Windows.Forms.Timer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelRemote = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.labelRange = New System.Windows.Forms.Label()
        Me.TimerSettling = New System.Windows.Forms.Timer()
        Me.panelDigits.SuspendLayout()
        Me.PanelKeyInput.SuspendLayout()
        Me.panelButtons.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.PanelWaveform.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelDebug.SuspendLayout()
        Me.PanelWaveformSelect.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelDigits
        '
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelDigits.Controls.Add(Me.PanelKeyInput)
        Me.panelDigits.Controls.Add(Me.ProgressSettling)
        Me.panelDigits.Controls.Add(Me.pictureHV)
        Me.panelDigits.Controls.Add(Me.LabelCoilTurns)
        Me.panelDigits.Controls.Add(Me.labelPhaseDigits)
        Me.panelDigits.Controls.Add(Me.labelFreqDigits)
        Me.panelDigits.Controls.Add(Me.progressBarRamp)
        Me.panelDigits.Controls.Add(Me.labelCurrentDigits)
        Me.panelDigits.Controls.Add(Me.labelMainDigits)
        Me.panelDigits.Controls.Add(Me.PanelCoil)
        Me.panelDigits.Controls.Add(Me.LabelSettling)
        Me.panelDigits.Location = New System.Drawing.Point(217, 33)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(436, 381)
        '
        'PanelKeyInput
        '
        Me.PanelKeyInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelKeyInput.Controls.Add(Me.labelKeyInput)
        Me.PanelKeyInput.Location = New System.Drawing.Point(1, 336)
        Me.PanelKeyInput.Name = "PanelKeyInput"
        Me.PanelKeyInput.Size = New System.Drawing.Size(435, 45)
        Me.PanelKeyInput.Visible = False
        '
        'labelKeyInput
        '
        Me.labelKeyInput.BackColor = System.Drawing.Color.White
        Me.labelKeyInput.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular)
        Me.labelKeyInput.ForeColor = System.Drawing.Color.Black
        Me.labelKeyInput.Location = New System.Drawing.Point(1, 1)
        Me.labelKeyInput.Name = "labelKeyInput"
        Me.labelKeyInput.Size = New System.Drawing.Size(433, 43)
        Me.labelKeyInput.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressSettling
        '
        Me.ProgressSettling.Location = New System.Drawing.Point(297, 319)
        Me.ProgressSettling.Name = "ProgressSettling"
        Me.ProgressSettling.Size = New System.Drawing.Size(130, 7)
        Me.ProgressSettling.Visible = False
        '
        'pictureHV
        '
        Me.pictureHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureHV.Image = CType(resources.GetObject("pictureHV.Image"), System.Drawing.Image)
        Me.pictureHV.Location = New System.Drawing.Point(4, 12)
        Me.pictureHV.Name = "pictureHV"
        Me.pictureHV.Size = New System.Drawing.Size(66, 58)
        Me.pictureHV.Visible = False
        '
        'LabelCoilTurns
        '
        Me.LabelCoilTurns.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelCoilTurns.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCoilTurns.ForeColor = System.Drawing.Color.Black
        Me.LabelCoilTurns.Location = New System.Drawing.Point(3, 163)
        Me.LabelCoilTurns.Name = "LabelCoilTurns"
        Me.LabelCoilTurns.Size = New System.Drawing.Size(425, 18)
        Me.LabelCoilTurns.Text = "COIL TURNS"
        Me.LabelCoilTurns.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LabelCoilTurns.Visible = False
        '
        'labelPhaseDigits
        '
        Me.labelPhaseDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelPhaseDigits.Font = New System.Drawing.Font("Tahoma", 28.0!, System.Drawing.FontStyle.Bold)
        Me.labelPhaseDigits.ForeColor = System.Drawing.Color.Black
        Me.labelPhaseDigits.Location = New System.Drawing.Point(295, 277)
        Me.labelPhaseDigits.Name = "labelPhaseDigits"
        Me.labelPhaseDigits.Size = New System.Drawing.Size(133, 50)
        Me.labelPhaseDigits.Text = "359.9°"
        Me.labelPhaseDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelFreqDigits
        '
        Me.labelFreqDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelFreqDigits.Font = New System.Drawing.Font("Tahoma", 28.0!, System.Drawing.FontStyle.Bold)
        Me.labelFreqDigits.ForeColor = System.Drawing.Color.Black
        Me.labelFreqDigits.Location = New System.Drawing.Point(291, 188)
        Me.labelFreqDigits.Name = "labelFreqDigits"
        Me.labelFreqDigits.Size = New System.Drawing.Size(140, 48)
        Me.labelFreqDigits.Text = "400Hz"
        Me.labelFreqDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'progressBarRamp
        '
        Me.progressBarRamp.Location = New System.Drawing.Point(3, 78)
        Me.progressBarRamp.Name = "progressBarRamp"
        Me.progressBarRamp.Size = New System.Drawing.Size(425, 13)
        Me.progressBarRamp.Visible = False
        '
        'labelCurrentDigits
        '
        Me.labelCurrentDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelCurrentDigits.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Bold)
        Me.labelCurrentDigits.ForeColor = System.Drawing.Color.Black
        Me.labelCurrentDigits.Location = New System.Drawing.Point(3, 88)
        Me.labelCurrentDigits.Name = "labelCurrentDigits"
        Me.labelCurrentDigits.Size = New System.Drawing.Size(425, 80)
        Me.labelCurrentDigits.Text = "2000.00A"
        Me.labelCurrentDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelMainDigits
        '
        Me.labelMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelMainDigits.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Bold)
        Me.labelMainDigits.ForeColor = System.Drawing.Color.White
        Me.labelMainDigits.Location = New System.Drawing.Point(3, 0)
        Me.labelMainDigits.Name = "labelMainDigits"
        Me.labelMainDigits.Size = New System.Drawing.Size(425, 80)
        Me.labelMainDigits.Text = "1234.56789 mV"
        Me.labelMainDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelCoil
        '
        Me.PanelCoil.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelCoil.Location = New System.Drawing.Point(3, 336)
        Me.PanelCoil.Name = "PanelCoil"
        Me.PanelCoil.Size = New System.Drawing.Size(430, 43)
        Me.PanelCoil.Visible = False
        '
        'LabelSettling
        '
        Me.LabelSettling.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSettling.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelSettling.ForeColor = System.Drawing.Color.White
        Me.LabelSettling.Location = New System.Drawing.Point(291, 258)
        Me.LabelSettling.Name = "LabelSettling"
        Me.LabelSettling.Size = New System.Drawing.Size(141, 73)
        Me.LabelSettling.Text = "LOCKED"
        Me.LabelSettling.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelSettling.Visible = False
        '
        'labelCurrentWaveform
        '
        Me.labelCurrentWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelCurrentWaveform.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.labelCurrentWaveform.ForeColor = System.Drawing.Color.Yellow
        Me.labelCurrentWaveform.Location = New System.Drawing.Point(12, 240)
        Me.labelCurrentWaveform.Name = "labelCurrentWaveform"
        Me.labelCurrentWaveform.Size = New System.Drawing.Size(179, 108)
        Me.labelCurrentWaveform.Text = "CURRENT (TOUCH TO CHANGE)"
        Me.labelCurrentWaveform.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pictureBoxWaveform
        '
        Me.pictureBoxWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pictureBoxWaveform.Location = New System.Drawing.Point(38, 115)
        Me.pictureBoxWaveform.Name = "pictureBoxWaveform"
        Me.pictureBoxWaveform.Size = New System.Drawing.Size(130, 90)
        '
        'pictureBoxIWaveform
        '
        Me.pictureBoxIWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pictureBoxIWaveform.Location = New System.Drawing.Point(38, 258)
        Me.pictureBoxIWaveform.Name = "pictureBoxIWaveform"
        Me.pictureBoxIWaveform.Size = New System.Drawing.Size(130, 90)
        '
        'labelVoltageWaveform
        '
        Me.labelVoltageWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelVoltageWaveform.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.labelVoltageWaveform.ForeColor = System.Drawing.Color.Yellow
        Me.labelVoltageWaveform.Location = New System.Drawing.Point(12, 97)
        Me.labelVoltageWaveform.Name = "labelVoltageWaveform"
        Me.labelVoltageWaveform.Size = New System.Drawing.Size(179, 108)
        Me.labelVoltageWaveform.Text = "VOLTAGE (TOUCH TO CHANGE)"
        Me.labelVoltageWaveform.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelButtons
        '
        Me.panelButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelButtons.Controls.Add(Me.LabelWaveFont)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelButtons.Location = New System.Drawing.Point(659, 0)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(141, 480)
        '
        'LabelWaveFont
        '
        Me.LabelWaveFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWaveFont.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWaveFont.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWaveFont.Location = New System.Drawing.Point(15, 462)
        Me.LabelWaveFont.Name = "LabelWaveFont"
        Me.LabelWaveFont.Size = New System.Drawing.Size(110, 17)
        Me.LabelWaveFont.Text = "WavePanel Font=8"
        Me.LabelWaveFont.Visible = False
        '
        'PanelStatus
        '
        Me.PanelStatus.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.PanelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelStatus.Controls.Add(Me.Label28)
        Me.PanelStatus.Controls.Add(Me.Label2)
        Me.PanelStatus.Controls.Add(Me.Label3)
        Me.PanelStatus.Controls.Add(Me.Label4)
        Me.PanelStatus.Controls.Add(Me.Label12)
        Me.PanelStatus.Controls.Add(Me.Label5)
        Me.PanelStatus.Controls.Add(Me.LabelOutputEvent)
        Me.PanelStatus.Controls.Add(Me.labelOutputState)
        Me.PanelStatus.Controls.Add(Me.pictureOutputError)
        Me.PanelStatus.Location = New System.Drawing.Point(8, 420)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(647, 60)
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(0, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(500, 1)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(17, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(5, 5)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(17, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(5, 5)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(10, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(5, 5)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(10, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(5, 5)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(25, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 15)
        Me.Label5.Text = "Status"
        '
        'LabelOutputEvent
        '
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(235, 29)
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
        Me.labelOutputState.Location = New System.Drawing.Point(8, 29)
        Me.labelOutputState.Name = "labelOutputState"
        Me.labelOutputState.Size = New System.Drawing.Size(122, 22)
        Me.labelOutputState.Text = "STANDBY"
        Me.labelOutputState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pictureOutputError
        '
        Me.pictureOutputError.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureOutputError.Image = CType(resources.GetObject("pictureOutputError.Image"), System.Drawing.Image)
        Me.pictureOutputError.Location = New System.Drawing.Point(189, 23)
        Me.pictureOutputError.Name = "pictureOutputError"
        Me.pictureOutputError.Size = New System.Drawing.Size(38, 33)
        Me.pictureOutputError.Visible = False
        '
        'PanelWaveform
        '
        Me.PanelWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelWaveform.Controls.Add(Me.labelVoltageWType)
        Me.PanelWaveform.Controls.Add(Me.labelCurrentWType)
        Me.PanelWaveform.Controls.Add(Me.pictureBoxWaveform)
        Me.PanelWaveform.Controls.Add(Me.Panel4)
        Me.PanelWaveform.Controls.Add(Me.pictureBoxIWaveform)
        Me.PanelWaveform.Controls.Add(Me.labelVoltageWaveform)
        Me.PanelWaveform.Controls.Add(Me.labelCurrentWaveform)
        Me.PanelWaveform.Location = New System.Drawing.Point(9, 33)
        Me.PanelWaveform.Name = "PanelWaveform"
        Me.PanelWaveform.Size = New System.Drawing.Size(202, 381)
        '
        'labelVoltageWType
        '
        Me.labelVoltageWType.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelVoltageWType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelVoltageWType.ForeColor = System.Drawing.Color.White
        Me.labelVoltageWType.Location = New System.Drawing.Point(12, 205)
        Me.labelVoltageWType.Name = "labelVoltageWType"
        Me.labelVoltageWType.Size = New System.Drawing.Size(179, 18)
        Me.labelVoltageWType.Text = "SINE WAVE"
        Me.labelVoltageWType.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labelCurrentWType
        '
        Me.labelCurrentWType.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelCurrentWType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelCurrentWType.ForeColor = System.Drawing.Color.White
        Me.labelCurrentWType.Location = New System.Drawing.Point(12, 348)
        Me.labelCurrentWType.Name = "labelCurrentWType"
        Me.labelCurrentWType.Size = New System.Drawing.Size(179, 18)
        Me.labelCurrentWType.Text = "SINE WAVE"
        Me.labelCurrentWType.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.labelPowerFactor)
        Me.Panel4.Controls.Add(Me.labelPowerVA)
        Me.Panel4.Controls.Add(Me.labelPowerW)
        Me.Panel4.Location = New System.Drawing.Point(12, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(179, 85)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(4, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(175, 1)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(5, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(175, 1)
        '
        'labelPowerFactor
        '
        Me.labelPowerFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold)
        Me.labelPowerFactor.ForeColor = System.Drawing.Color.Yellow
        Me.labelPowerFactor.Location = New System.Drawing.Point(4, 59)
        Me.labelPowerFactor.Name = "labelPowerFactor"
        Me.labelPowerFactor.Size = New System.Drawing.Size(176, 23)
        Me.labelPowerFactor.Text = "Factor"
        '
        'labelPowerVA
        '
        Me.labelPowerVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold)
        Me.labelPowerVA.ForeColor = System.Drawing.Color.Yellow
        Me.labelPowerVA.Location = New System.Drawing.Point(4, 29)
        Me.labelPowerVA.Name = "labelPowerVA"
        Me.labelPowerVA.Size = New System.Drawing.Size(176, 24)
        Me.labelPowerVA.Text = "VA"
        '
        'labelPowerW
        '
        Me.labelPowerW.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold)
        Me.labelPowerW.ForeColor = System.Drawing.Color.Yellow
        Me.labelPowerW.Location = New System.Drawing.Point(4, 2)
        Me.labelPowerW.Name = "labelPowerW"
        Me.labelPowerW.Size = New System.Drawing.Size(176, 23)
        Me.labelPowerW.Text = "W"
        '
        'PanelDebug
        '
        Me.PanelDebug.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelDebug.Controls.Add(Me.Button4)
        Me.PanelDebug.Controls.Add(Me.CheckComments)
        Me.PanelDebug.Controls.Add(Me.CheckSerial)
        Me.PanelDebug.Controls.Add(Me.ListBoxDebug)
        Me.PanelDebug.Controls.Add(Me.Label1)
        Me.PanelDebug.Location = New System.Drawing.Point(9, 33)
        Me.PanelDebug.Name = "PanelDebug"
        Me.PanelDebug.Size = New System.Drawing.Size(149, 163)
        Me.PanelDebug.Visible = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(4, 338)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(191, 26)
        Me.Button4.TabIndex = 47
        Me.Button4.Text = "CLEAR"
        '
        'CheckComments
        '
        Me.CheckComments.Checked = True
        Me.CheckComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckComments.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckComments.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckComments.Location = New System.Drawing.Point(103, 319)
        Me.CheckComments.Name = "CheckComments"
        Me.CheckComments.Size = New System.Drawing.Size(92, 18)
        Me.CheckComments.TabIndex = 45
        Me.CheckComments.Text = "Variables"
        '
        'CheckSerial
        '
        Me.CheckSerial.Checked = True
        Me.CheckSerial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSerial.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.CheckSerial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckSerial.Location = New System.Drawing.Point(3, 319)
        Me.CheckSerial.Name = "CheckSerial"
        Me.CheckSerial.Size = New System.Drawing.Size(81, 18)
        Me.CheckSerial.TabIndex = 44
        Me.CheckSerial.Text = "Serial"
        '
        'ListBoxDebug
        '
        Me.ListBoxDebug.Location = New System.Drawing.Point(7, 23)
        Me.ListBoxDebug.Name = "ListBoxDebug"
        Me.ListBoxDebug.Size = New System.Drawing.Size(188, 290)
        Me.ListBoxDebug.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(7, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 18)
        Me.Label1.Text = "DEBUG Console"
        '
        'PanelWaveformSelect
        '
        Me.PanelWaveformSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelWaveformSelect.Controls.Add(Me.LabelWaveformSelect)
        Me.PanelWaveformSelect.Location = New System.Drawing.Point(213, 238)
        Me.PanelWaveformSelect.Name = "PanelWaveformSelect"
        Me.PanelWaveformSelect.Size = New System.Drawing.Size(115, 52)
        Me.PanelWaveformSelect.Visible = False
        '
        'LabelWaveformSelect
        '
        Me.LabelWaveformSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWaveformSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWaveformSelect.ForeColor = System.Drawing.Color.White
        Me.LabelWaveformSelect.Location = New System.Drawing.Point(9, 1)
        Me.LabelWaveformSelect.Name = "LabelWaveformSelect"
        Me.LabelWaveformSelect.Size = New System.Drawing.Size(415, 17)
        Me.LabelWaveformSelect.Text = "SELECT VOLTAGE WAVEFORM (TOUCH TO SELECT)"
        Me.LabelWaveformSelect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TimerWave
        '
        Me.TimerWave.Interval = 500
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelRemote)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.labelRange)
        Me.Panel1.Location = New System.Drawing.Point(9, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(644, 30)
        '
        'LabelRemote
        '
        Me.LabelRemote.BackColor = System.Drawing.Color.Red
        Me.LabelRemote.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRemote.ForeColor = System.Drawing.Color.White
        Me.LabelRemote.Location = New System.Drawing.Point(494, 4)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(145, 22)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(17, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(10, 10)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(5, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 10)
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(17, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 10)
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(5, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 10)
        '
        'labelRange
        '
        Me.labelRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelRange.Location = New System.Drawing.Point(30, 3)
        Me.labelRange.Name = "labelRange"
        Me.labelRange.Size = New System.Drawing.Size(512, 26)
        Me.labelRange.Text = "RANGE"
        '
        'TimerSettling
        '
        Me.TimerSettling.Interval = 500
        '
        'FormPower
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelWaveformSelect)
        Me.Controls.Add(Me.PanelDebug)
        Me.Controls.Add(Me.PanelWaveform)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.panelButtons)
        Me.Controls.Add(Me.panelDigits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPower"
        Me.Text = "FormPower"
        Me.panelDigits.ResumeLayout(False)
        Me.PanelKeyInput.ResumeLayout(False)
        Me.panelButtons.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.PanelWaveform.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelDebug.ResumeLayout(False)
        Me.PanelWaveformSelect.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panelDigits As System.Windows.Forms.Panel
    Private panelButtons As System.Windows.Forms.Panel
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Private WithEvents LabelOutputEvent As System.Windows.Forms.Label
    Private WithEvents labelOutputState As System.Windows.Forms.Label
    Private WithEvents pictureOutputError As System.Windows.Forms.PictureBox
    Private WithEvents progressBarRamp As System.Windows.Forms.ProgressBar
    Private WithEvents labelPhaseDigits As System.Windows.Forms.Label
    Private WithEvents labelCurrentDigits As System.Windows.Forms.Label
    Private WithEvents labelFreqDigits As System.Windows.Forms.Label
    Private WithEvents labelMainDigits As System.Windows.Forms.Label
    Friend WithEvents PanelWaveform As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents labelPowerFactor As System.Windows.Forms.Label
    Private WithEvents labelPowerVA As System.Windows.Forms.Label
    Private WithEvents labelPowerW As System.Windows.Forms.Label
    Private WithEvents labelCurrentWaveform As System.Windows.Forms.Label
    Private WithEvents pictureBoxWaveform As System.Windows.Forms.PictureBox
    Private WithEvents pictureBoxIWaveform As System.Windows.Forms.PictureBox
    Private WithEvents labelVoltageWaveform As System.Windows.Forms.Label
    Friend WithEvents PanelDebug As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckComments As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSerial As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxDebug As System.Windows.Forms.ListBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelCoilTurns As System.Windows.Forms.Label
    Friend WithEvents PanelCoil As System.Windows.Forms.Panel
    Private WithEvents pictureHV As System.Windows.Forms.PictureBox
    Private WithEvents labelCurrentWType As System.Windows.Forms.Label
    Private WithEvents labelVoltageWType As System.Windows.Forms.Label
    Friend WithEvents PanelWaveformSelect As System.Windows.Forms.Panel
    Friend WithEvents LabelWaveformSelect As System.Windows.Forms.Label
    Friend WithEvents TimerWave As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents labelRange As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents LabelRemote As System.Windows.Forms.Label
    Friend WithEvents LabelWaveFont As System.Windows.Forms.Label
    Friend WithEvents LabelSettling As System.Windows.Forms.Label
    Private WithEvents ProgressSettling As System.Windows.Forms.ProgressBar
    Friend WithEvents TimerSettling As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents PanelKeyInput As System.Windows.Forms.Panel
    Private WithEvents labelKeyInput As System.Windows.Forms.Label
End Class
