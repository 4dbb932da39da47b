Partial Public Class FormMeasure
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMeasure))
        Me.panelDigits = New System.Windows.Forms.Panel
        Me.Labelmode = New System.Windows.Forms.Label
        Me.LabelAdjust = New System.Windows.Forms.Label
        Me.LabelFormulaInfo = New System.Windows.Forms.Label
        Me.LabelMeterRange = New System.Windows.Forms.Label
        Me.LabelCommand = New System.Windows.Forms.Label
        Me.LabelTestState = New System.Windows.Forms.Label
        Me.progressBarRamp = New System.Windows.Forms.ProgressBar
        Me.labelFreqDigits = New System.Windows.Forms.Label
        Me.pictureHV = New System.Windows.Forms.PictureBox
        Me.labelMainDigits = New System.Windows.Forms.Label
        Me.LabelKeyInput = New System.Windows.Forms.Label
        Me.dataGrid1 = New System.Windows.Forms.DataGrid
        Me.panelProcedureSummary = New System.Windows.Forms.Panel
        Me.ButtonListDown = New System.Windows.Forms.Button
        Me.ButtonListUp = New System.Windows.Forms.Button
        Me.PanelMenu = New System.Windows.Forms.Panel
        Me.LabelMenu3 = New System.Windows.Forms.Label
        Me.LabelMenu2 = New System.Windows.Forms.Label
        Me.LabelMenu1 = New System.Windows.Forms.Label
        Me.LabelCurrentTest = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.CheckBoxSetPrompt = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetAdjust = New System.Windows.Forms.CheckBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.PanelMenuInner = New System.Windows.Forms.Panel
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.labelProcedureStatus = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.LabelTestHeading = New System.Windows.Forms.Label
        Me.labelHeading = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label30 = New System.Windows.Forms.Label
        Me.labelOutputState = New System.Windows.Forms.Label
        Me.buttonHelp = New System.Windows.Forms.Button
        Me.LabelOutputEvent = New System.Windows.Forms.Label
        Me.pictureOutputError = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.LabelPrompt = New System.Windows.Forms.Label
        Me.PanelFinish = New System.Windows.Forms.Panel
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.PanelSave = New System.Windows.Forms.Panel
        Me.ProgressBarSave = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.DataGridReview = New System.Windows.Forms.DataGrid
        Me.LabelSelectedTest = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.LabelFinishHeading = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.PanelReading = New System.Windows.Forms.Panel
        Me.LabelReading = New System.Windows.Forms.Label
        Me.PanelAdvanced = New System.Windows.Forms.Panel
        Me.Label26 = New System.Windows.Forms.Label
        Me.LabelIPType = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.LabelTol = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.LabelPreTest = New System.Windows.Forms.Label
        Me.LabelPostTest = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.LabelType = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.LabelFunc = New System.Windows.Forms.Label
        Me.LabelAuto = New System.Windows.Forms.Label
        Me.CheckBoxDual = New System.Windows.Forms.CheckBox
        Me.CheckBoxPeak = New System.Windows.Forms.CheckBox
        Me.LabelInfoAuto = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBoxAdjust = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.LabelDP = New System.Windows.Forms.Label
        Me.LabelInfoFreq = New System.Windows.Forms.Label
        Me.LabelFreq = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LabelNom = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.LabelBarLow = New System.Windows.Forms.Label
        Me.LabelBarHigh = New System.Windows.Forms.Label
        Me.LabelBarNom = New System.Windows.Forms.Label
        Me.PictureBoxLow = New System.Windows.Forms.PictureBox
        Me.PictureBoxHigh = New System.Windows.Forms.PictureBox
        Me.PanelRead = New System.Windows.Forms.Panel
        Me.LabelStability = New System.Windows.Forms.Label
        Me.LabelHigh = New System.Windows.Forms.Label
        Me.LabelLow = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictureBoxReadPointer = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TimerReadback = New System.Windows.Forms.Timer
        Me.panel_connect_dmm = New System.Windows.Forms.Panel
        Me.label_8000_prompt = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.label_hide_2 = New System.Windows.Forms.Label
        Me.label_hide_1 = New System.Windows.Forms.Label
        Me.label_connect_dmm = New System.Windows.Forms.Label
        Me.label_4000_prompt = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.panelDigits.SuspendLayout()
        Me.panelProcedureSummary.SuspendLayout()
        Me.PanelMenu.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelFinish.SuspendLayout()
        Me.PanelSave.SuspendLayout()
        Me.PanelReading.SuspendLayout()
        Me.PanelAdvanced.SuspendLayout()
        Me.PanelRead.SuspendLayout()
        Me.panel_connect_dmm.SuspendLayout()
        Me.SuspendLayout()
        'panelDigits
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelDigits.Controls.Add(Me.Labelmode)
        Me.panelDigits.Controls.Add(Me.LabelAdjust)
        Me.panelDigits.Controls.Add(Me.LabelFormulaInfo)
        Me.panelDigits.Controls.Add(Me.LabelMeterRange)
        Me.panelDigits.Controls.Add(Me.LabelCommand)
        Me.panelDigits.Controls.Add(Me.LabelTestState)
        Me.panelDigits.Controls.Add(Me.progressBarRamp)
        Me.panelDigits.Controls.Add(Me.labelFreqDigits)
        Me.panelDigits.Controls.Add(Me.pictureHV)
        Me.panelDigits.Controls.Add(Me.labelMainDigits)
        Me.panelDigits.Location = New System.Drawing.Point(3, 37)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(647, 115)
        'Labelmode
        Me.Labelmode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Labelmode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Labelmode.ForeColor = System.Drawing.Color.White
        Me.Labelmode.Location = New System.Drawing.Point(340, 87)
        Me.Labelmode.Name = "Labelmode"
        Me.Labelmode.Size = New System.Drawing.Size(288, 22)
        Me.Labelmode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Labelmode.Visible = False
        'LabelAdjust
        Me.LabelAdjust.BackColor = System.Drawing.Color.Green
        Me.LabelAdjust.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelAdjust.ForeColor = System.Drawing.Color.White
        Me.LabelAdjust.Location = New System.Drawing.Point(4, 60)
        Me.LabelAdjust.Name = "LabelAdjust"
        Me.LabelAdjust.Size = New System.Drawing.Size(129, 13)
        Me.LabelAdjust.Text = "ADJUST ENABLED"
        Me.LabelAdjust.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelAdjust.Visible = False
        'LabelFormulaInfo
        Me.LabelFormulaInfo.BackColor = System.Drawing.Color.White
        Me.LabelFormulaInfo.Font = New System.Drawing.Font("Meiryo", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFormulaInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelFormulaInfo.Location = New System.Drawing.Point(139, 69)
        Me.LabelFormulaInfo.Name = "LabelFormulaInfo"
        Me.LabelFormulaInfo.Size = New System.Drawing.Size(195, 40)
        Me.LabelFormulaInfo.Text = "FORMULA INFO"
        Me.LabelFormulaInfo.Visible = False
        'LabelMeterRange
        Me.LabelMeterRange.BackColor = System.Drawing.Color.White
        Me.LabelMeterRange.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMeterRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMeterRange.Location = New System.Drawing.Point(4, 96)
        Me.LabelMeterRange.Name = "LabelMeterRange"
        Me.LabelMeterRange.Size = New System.Drawing.Size(129, 13)
        Me.LabelMeterRange.Text = "METER RANGE"
        Me.LabelMeterRange.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelMeterRange.Visible = False
        'LabelCommand
        Me.LabelCommand.BackColor = System.Drawing.Color.White
        Me.LabelCommand.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCommand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCommand.Location = New System.Drawing.Point(4, 78)
        Me.LabelCommand.Name = "LabelCommand"
        Me.LabelCommand.Size = New System.Drawing.Size(129, 13)
        Me.LabelCommand.Text = "UUT COMMAND"
        Me.LabelCommand.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelCommand.Visible = False
        'LabelTestState
        Me.LabelTestState.BackColor = System.Drawing.Color.DarkOrange
        Me.LabelTestState.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTestState.ForeColor = System.Drawing.Color.White
        Me.LabelTestState.Location = New System.Drawing.Point(4, 8)
        Me.LabelTestState.Name = "LabelTestState"
        Me.LabelTestState.Size = New System.Drawing.Size(129, 48)
        Me.LabelTestState.Text = "TEST PASSED"
        Me.LabelTestState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelTestState.Visible = False
        'progressBarRamp
        Me.progressBarRamp.Location = New System.Drawing.Point(135, 69)
        Me.progressBarRamp.Name = "progressBarRamp"
        Me.progressBarRamp.Size = New System.Drawing.Size(493, 10)
        Me.progressBarRamp.Visible = False
        'labelFreqDigits
        Me.labelFreqDigits.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Bold)
        Me.labelFreqDigits.ForeColor = System.Drawing.Color.Black
        Me.labelFreqDigits.Location = New System.Drawing.Point(357, 69)
        Me.labelFreqDigits.Name = "labelFreqDigits"
        Me.labelFreqDigits.Size = New System.Drawing.Size(271, 48)
        Me.labelFreqDigits.Text = "---"
        Me.labelFreqDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        'pictureHV
        Me.pictureHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureHV.Image = CType(resources.GetObject("pictureHV.Image"), System.Drawing.Image)
        Me.pictureHV.Location = New System.Drawing.Point(136, 8)
        Me.pictureHV.Name = "pictureHV"
        Me.pictureHV.Size = New System.Drawing.Size(66, 58)
        Me.pictureHV.Visible = False
        'labelMainDigits
        Me.labelMainDigits.Font = New System.Drawing.Font("Tahoma", 50.0!, System.Drawing.FontStyle.Bold)
        Me.labelMainDigits.ForeColor = System.Drawing.Color.Black
        Me.labelMainDigits.Location = New System.Drawing.Point(109, -3)
        Me.labelMainDigits.Name = "labelMainDigits"
        Me.labelMainDigits.Size = New System.Drawing.Size(519, 81)
        Me.labelMainDigits.Text = "000.00000mV"
        Me.labelMainDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LabelKeyInput
        Me.LabelKeyInput.BackColor = System.Drawing.Color.White
        Me.LabelKeyInput.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelKeyInput.Location = New System.Drawing.Point(191, 3)
        Me.LabelKeyInput.Name = "LabelKeyInput"
        Me.LabelKeyInput.Size = New System.Drawing.Size(179, 21)
        Me.LabelKeyInput.Visible = False
        'dataGrid1
        Me.dataGrid1.BackgroundColor = System.Drawing.Color.White
        Me.dataGrid1.Enabled = False
        Me.dataGrid1.Font = New System.Drawing.Font("Arial", 13.0!, System.Drawing.FontStyle.Regular)
        Me.dataGrid1.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dataGrid1.HeaderForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.dataGrid1.Location = New System.Drawing.Point(7, 5)
        Me.dataGrid1.Name = "dataGrid1"
        Me.dataGrid1.RowHeadersVisible = False
        Me.dataGrid1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.dataGrid1.Size = New System.Drawing.Size(634, 136)
        Me.dataGrid1.TabIndex = 11
        'panelProcedureSummary
        Me.panelProcedureSummary.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelProcedureSummary.Controls.Add(Me.ButtonListDown)
        Me.panelProcedureSummary.Controls.Add(Me.ButtonListUp)
        Me.panelProcedureSummary.Controls.Add(Me.dataGrid1)
        Me.panelProcedureSummary.Location = New System.Drawing.Point(3, 270)
        Me.panelProcedureSummary.Name = "panelProcedureSummary"
        Me.panelProcedureSummary.Size = New System.Drawing.Size(647, 144)
        'ButtonListDown
        Me.ButtonListDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.ButtonListDown.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonListDown.ForeColor = System.Drawing.Color.White
        Me.ButtonListDown.Location = New System.Drawing.Point(607, 73)
        Me.ButtonListDown.Name = "ButtonListDown"
        Me.ButtonListDown.Size = New System.Drawing.Size(34, 68)
        Me.ButtonListDown.TabIndex = 26
        Me.ButtonListDown.Text = "DN"
        'ButtonListUp
        Me.ButtonListUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.ButtonListUp.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonListUp.ForeColor = System.Drawing.Color.White
        Me.ButtonListUp.Location = New System.Drawing.Point(607, 5)
        Me.ButtonListUp.Name = "ButtonListUp"
        Me.ButtonListUp.Size = New System.Drawing.Size(34, 68)
        Me.ButtonListUp.TabIndex = 25
        Me.ButtonListUp.Text = "UP"
        'PanelMenu
        Me.PanelMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelMenu.Controls.Add(Me.LabelMenu3)
        Me.PanelMenu.Controls.Add(Me.LabelMenu2)
        Me.PanelMenu.Controls.Add(Me.LabelMenu1)
        Me.PanelMenu.Controls.Add(Me.LabelCurrentTest)
        Me.PanelMenu.Controls.Add(Me.Label31)
        Me.PanelMenu.Controls.Add(Me.Label4)
        Me.PanelMenu.Controls.Add(Me.Label34)
        Me.PanelMenu.Controls.Add(Me.Label36)
        Me.PanelMenu.Controls.Add(Me.Label37)
        Me.PanelMenu.Controls.Add(Me.PictureBox2)
        Me.PanelMenu.Controls.Add(Me.Label33)
        Me.PanelMenu.Controls.Add(Me.Label32)
        Me.PanelMenu.Controls.Add(Me.CheckBoxSetPrompt)
        Me.PanelMenu.Controls.Add(Me.CheckBoxSetAdjust)
        Me.PanelMenu.Controls.Add(Me.Label46)
        Me.PanelMenu.Controls.Add(Me.PanelMenuInner)
        Me.PanelMenu.Location = New System.Drawing.Point(0, 270)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(241, 128)
        Me.PanelMenu.Visible = False
        'LabelMenu3
        Me.LabelMenu3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelMenu3.Font = New System.Drawing.Font("Meiryo", 17.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMenu3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenu3.Location = New System.Drawing.Point(62, 305)
        Me.LabelMenu3.Name = "LabelMenu3"
        Me.LabelMenu3.Size = New System.Drawing.Size(528, 30)
        Me.LabelMenu3.Text = "EXIT PROCEDURE"
        Me.LabelMenu3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'LabelMenu2
        Me.LabelMenu2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelMenu2.Font = New System.Drawing.Font("Meiryo", 17.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMenu2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenu2.Location = New System.Drawing.Point(62, 205)
        Me.LabelMenu2.Name = "LabelMenu2"
        Me.LabelMenu2.Size = New System.Drawing.Size(528, 30)
        Me.LabelMenu2.Text = "VIEW TEST SUMMARY"
        Me.LabelMenu2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'LabelMenu1
        Me.LabelMenu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenu1.Font = New System.Drawing.Font("Meiryo", 17.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMenu1.ForeColor = System.Drawing.Color.White
        Me.LabelMenu1.Location = New System.Drawing.Point(62, 105)
        Me.LabelMenu1.Name = "LabelMenu1"
        Me.LabelMenu1.Size = New System.Drawing.Size(528, 30)
        Me.LabelMenu1.Text = "START PROCEDURE"
        Me.LabelMenu1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'LabelCurrentTest
        Me.LabelCurrentTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.LabelCurrentTest.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCurrentTest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelCurrentTest.Location = New System.Drawing.Point(62, 138)
        Me.LabelCurrentTest.Name = "LabelCurrentTest"
        Me.LabelCurrentTest.Size = New System.Drawing.Size(528, 22)
        Me.LabelCurrentTest.Text = "SELECTED TEST = "
        Me.LabelCurrentTest.Visible = False
        'Label31
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label31.Font = New System.Drawing.Font("Meiryo", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(50, 7)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(596, 32)
        Me.Label31.Text = "4000 SERIES : PROCEDURE MODE"
        'Label4
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(13, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 10)
        'Label34
        Me.Label34.BackColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(26, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(10, 10)
        'Label36
        Me.Label36.BackColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(26, 12)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(10, 10)
        'Label37
        Me.Label37.BackColor = System.Drawing.Color.White
        Me.Label37.Location = New System.Drawing.Point(13, 12)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(10, 10)
        'PictureBox2
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 404)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(69, 66)
        'Label33
        Me.Label33.BackColor = System.Drawing.Color.White
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(4, 402)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(73, 70)
        'Label32
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(84, 419)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(165, 46)
        Me.Label32.Text = "PROCEDURE OPTIONS"
        'CheckBoxSetPrompt
        Me.CheckBoxSetPrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckBoxSetPrompt.Checked = True
        Me.CheckBoxSetPrompt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSetPrompt.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBoxSetPrompt.ForeColor = System.Drawing.Color.White
        Me.CheckBoxSetPrompt.Location = New System.Drawing.Point(255, 406)
        Me.CheckBoxSetPrompt.Name = "CheckBoxSetPrompt"
        Me.CheckBoxSetPrompt.Size = New System.Drawing.Size(380, 32)
        Me.CheckBoxSetPrompt.TabIndex = 1
        Me.CheckBoxSetPrompt.Text = "DISPLAY PRE-TEST PROMPTS"
        'CheckBoxSetAdjust
        Me.CheckBoxSetAdjust.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.CheckBoxSetAdjust.Checked = True
        Me.CheckBoxSetAdjust.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSetAdjust.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBoxSetAdjust.ForeColor = System.Drawing.Color.White
        Me.CheckBoxSetAdjust.Location = New System.Drawing.Point(255, 437)
        Me.CheckBoxSetAdjust.Name = "CheckBoxSetAdjust"
        Me.CheckBoxSetAdjust.Size = New System.Drawing.Size(380, 32)
        Me.CheckBoxSetAdjust.TabIndex = 0
        Me.CheckBoxSetAdjust.Text = "ALLOW ADJUSTMENTS"
        'Label46
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Location = New System.Drawing.Point(1, 1)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(795, 45)
        'PanelMenuInner
        Me.PanelMenuInner.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.PanelMenuInner.Location = New System.Drawing.Point(3, 3)
        Me.PanelMenuInner.Name = "PanelMenuInner"
        Me.PanelMenuInner.Size = New System.Drawing.Size(644, 392)
        'panelButtons
        Me.panelButtons.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.panelButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelButtons.Location = New System.Drawing.Point(659, 0)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(141, 480)
        'Panel2
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Controls.Add(Me.labelProcedureStatus)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.labelIcon1)
        Me.Panel2.Controls.Add(Me.LabelTestHeading)
        Me.Panel2.Location = New System.Drawing.Point(3, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(647, 31)
        'labelProcedureStatus
        Me.labelProcedureStatus.Font = New System.Drawing.Font("Meiryo", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelProcedureStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelProcedureStatus.Location = New System.Drawing.Point(418, 3)
        Me.labelProcedureStatus.Name = "labelProcedureStatus"
        Me.labelProcedureStatus.Size = New System.Drawing.Size(217, 24)
        Me.labelProcedureStatus.Text = "TEST X OF X"
        Me.labelProcedureStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Label13
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(16, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(10, 10)
        'Label14
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(4, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 10)
        'Label15
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(16, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 10)
        'labelIcon1
        Me.labelIcon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelIcon1.Location = New System.Drawing.Point(4, 5)
        Me.labelIcon1.Name = "labelIcon1"
        Me.labelIcon1.Size = New System.Drawing.Size(10, 10)
        'LabelTestHeading
        Me.LabelTestHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelTestHeading.Font = New System.Drawing.Font("Meiryo", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTestHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelTestHeading.Location = New System.Drawing.Point(32, 2)
        Me.LabelTestHeading.Name = "LabelTestHeading"
        Me.LabelTestHeading.Size = New System.Drawing.Size(451, 24)
        Me.LabelTestHeading.Text = "Status"
        'labelHeading
        Me.labelHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelHeading.Font = New System.Drawing.Font("Meiryo", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelHeading.Location = New System.Drawing.Point(24, 1)
        Me.labelHeading.Name = "labelHeading"
        Me.labelHeading.Size = New System.Drawing.Size(615, 16)
        Me.labelHeading.Text = "PROCEDURE :"
        'Panel4
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Controls.Add(Me.labelOutputState)
        Me.Panel4.Controls.Add(Me.buttonHelp)
        Me.Panel4.Controls.Add(Me.LabelOutputEvent)
        Me.Panel4.Controls.Add(Me.pictureOutputError)
        Me.Panel4.Controls.Add(Me.labelHeading)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.LabelPrompt)
        Me.Panel4.Location = New System.Drawing.Point(3, 420)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(647, 60)
        'Label30
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(0, 18)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(647, 1)
        'labelOutputState
        Me.labelOutputState.BackColor = System.Drawing.Color.Red
        Me.labelOutputState.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.labelOutputState.ForeColor = System.Drawing.Color.White
        Me.labelOutputState.Location = New System.Drawing.Point(6, 28)
        Me.labelOutputState.Name = "labelOutputState"
        Me.labelOutputState.Size = New System.Drawing.Size(122, 22)
        Me.labelOutputState.Text = "STANDBY"
        Me.labelOutputState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'buttonHelp
        Me.buttonHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.buttonHelp.Font = New System.Drawing.Font("Meiryo", 9.0!, System.Drawing.FontStyle.Bold)
        Me.buttonHelp.ForeColor = System.Drawing.Color.White
        Me.buttonHelp.Location = New System.Drawing.Point(626, 5)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(17, 50)
        Me.buttonHelp.TabIndex = 62
        Me.buttonHelp.Text = "CONNECTION HELP"
        Me.buttonHelp.Visible = False
        'LabelOutputEvent
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(230, 28)
        Me.LabelOutputEvent.Name = "LabelOutputEvent"
        Me.LabelOutputEvent.Size = New System.Drawing.Size(242, 22)
        Me.LabelOutputEvent.Text = "OVER COMPLIANCE"
        Me.LabelOutputEvent.Visible = False
        'pictureOutputError
        Me.pictureOutputError.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureOutputError.Image = CType(resources.GetObject("pictureOutputError.Image"), System.Drawing.Image)
        Me.pictureOutputError.Location = New System.Drawing.Point(181, 23)
        Me.pictureOutputError.Name = "pictureOutputError"
        Me.pictureOutputError.Size = New System.Drawing.Size(38, 33)
        Me.pictureOutputError.Visible = False
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(7, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(5, 5)
        'Label27
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(14, 10)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(5, 5)
        'Label28
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(14, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(5, 5)
        'Label29
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(7, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(5, 5)
        'LabelPrompt
        Me.LabelPrompt.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelPrompt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPrompt.ForeColor = System.Drawing.Color.White
        Me.LabelPrompt.Location = New System.Drawing.Point(136, 28)
        Me.LabelPrompt.Name = "LabelPrompt"
        Me.LabelPrompt.Size = New System.Drawing.Size(503, 22)
        Me.LabelPrompt.Text = "OVER COMPLIANCE"
        Me.LabelPrompt.Visible = False
        'PanelFinish
        Me.PanelFinish.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelFinish.Controls.Add(Me.LabelDescription)
        Me.PanelFinish.Controls.Add(Me.PanelSave)
        Me.PanelFinish.Controls.Add(Me.DataGridReview)
        Me.PanelFinish.Controls.Add(Me.LabelSelectedTest)
        Me.PanelFinish.Controls.Add(Me.Label3)
        Me.PanelFinish.Controls.Add(Me.Label6)
        Me.PanelFinish.Controls.Add(Me.Label7)
        Me.PanelFinish.Controls.Add(Me.Label8)
        Me.PanelFinish.Controls.Add(Me.LabelFinishHeading)
        Me.PanelFinish.Controls.Add(Me.Label9)
        Me.PanelFinish.Location = New System.Drawing.Point(3, 319)
        Me.PanelFinish.Name = "PanelFinish"
        Me.PanelFinish.Size = New System.Drawing.Size(92, 49)
        Me.PanelFinish.Visible = False
        'LabelDescription
        Me.LabelDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelDescription.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelDescription.Location = New System.Drawing.Point(35, 29)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(604, 23)
        Me.LabelDescription.Text = "FOR FLUKE 1234 DIGITAL MULTIMETER"
        'PanelSave
        Me.PanelSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelSave.Controls.Add(Me.ProgressBarSave)
        Me.PanelSave.Controls.Add(Me.Label1)
        Me.PanelSave.Controls.Add(Me.Label18)
        Me.PanelSave.Controls.Add(Me.Label19)
        Me.PanelSave.Controls.Add(Me.Label22)
        Me.PanelSave.Controls.Add(Me.Label25)
        Me.PanelSave.Location = New System.Drawing.Point(16, 185)
        Me.PanelSave.Name = "PanelSave"
        Me.PanelSave.Size = New System.Drawing.Size(615, 72)
        Me.PanelSave.Visible = False
        'ProgressBarSave
        Me.ProgressBarSave.Location = New System.Drawing.Point(4, 34)
        Me.ProgressBarSave.Name = "ProgressBarSave"
        Me.ProgressBarSave.Size = New System.Drawing.Size(608, 30)
        'Label1
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(18, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 10)
        'Label18
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(6, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(10, 10)
        'Label19
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(18, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(10, 10)
        'Label22
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(6, 6)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(10, 10)
        'Label25
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(34, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(295, 26)
        Me.Label25.Text = "SAVING CALIBRATION DATA"
        'DataGridReview
        Me.DataGridReview.BackgroundColor = System.Drawing.Color.White
        Me.DataGridReview.Enabled = False
        Me.DataGridReview.Font = New System.Drawing.Font("Arial", 13.0!, System.Drawing.FontStyle.Regular)
        Me.DataGridReview.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataGridReview.HeaderForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.DataGridReview.Location = New System.Drawing.Point(6, 55)
        Me.DataGridReview.Name = "DataGridReview"
        Me.DataGridReview.RowHeadersVisible = False
        Me.DataGridReview.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.DataGridReview.Size = New System.Drawing.Size(634, 331)
        Me.DataGridReview.TabIndex = 12
        'LabelSelectedTest
        Me.LabelSelectedTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelSelectedTest.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelSelectedTest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSelectedTest.Location = New System.Drawing.Point(6, 389)
        Me.LabelSelectedTest.Name = "LabelSelectedTest"
        Me.LabelSelectedTest.Size = New System.Drawing.Size(634, 19)
        Me.LabelSelectedTest.Text = "SELECTED TEST :"
        'Label3
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(19, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 10)
        'Label6
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 10)
        'Label7
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(19, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 10)
        'Label8
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(7, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(10, 10)
        'LabelFinishHeading
        Me.LabelFinishHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelFinishHeading.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFinishHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelFinishHeading.Location = New System.Drawing.Point(35, 3)
        Me.LabelFinishHeading.Name = "LabelFinishHeading"
        Me.LabelFinishHeading.Size = New System.Drawing.Size(604, 26)
        Me.LabelFinishHeading.Text = "PROCEDURE SUMMARY (USE DIGITAL CONTROL TO BROWSE)"
        'Label9
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(647, 31)
        'PanelReading
        Me.PanelReading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelReading.Controls.Add(Me.LabelKeyInput)
        Me.PanelReading.Controls.Add(Me.LabelReading)
        Me.PanelReading.Location = New System.Drawing.Point(3, 238)
        Me.PanelReading.Name = "PanelReading"
        Me.PanelReading.Size = New System.Drawing.Size(647, 27)
        Me.PanelReading.Visible = False
        'LabelReading
        Me.LabelReading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelReading.Font = New System.Drawing.Font("Meiryo", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelReading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelReading.Location = New System.Drawing.Point(4, 2)
        Me.LabelReading.Name = "LabelReading"
        Me.LabelReading.Size = New System.Drawing.Size(635, 26)
        Me.LabelReading.Text = "MEASUREMENT :"
        'PanelAdvanced
        Me.PanelAdvanced.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelAdvanced.Controls.Add(Me.Label26)
        Me.PanelAdvanced.Controls.Add(Me.LabelIPType)
        Me.PanelAdvanced.Controls.Add(Me.Label12)
        Me.PanelAdvanced.Controls.Add(Me.LabelTol)
        Me.PanelAdvanced.Controls.Add(Me.Label21)
        Me.PanelAdvanced.Controls.Add(Me.Label20)
        Me.PanelAdvanced.Controls.Add(Me.LabelPreTest)
        Me.PanelAdvanced.Controls.Add(Me.LabelPostTest)
        Me.PanelAdvanced.Controls.Add(Me.Label23)
        Me.PanelAdvanced.Controls.Add(Me.LabelType)
        Me.PanelAdvanced.Controls.Add(Me.Label17)
        Me.PanelAdvanced.Controls.Add(Me.LabelFunc)
        Me.PanelAdvanced.Controls.Add(Me.LabelAuto)
        Me.PanelAdvanced.Controls.Add(Me.CheckBoxDual)
        Me.PanelAdvanced.Controls.Add(Me.CheckBoxPeak)
        Me.PanelAdvanced.Controls.Add(Me.LabelInfoAuto)
        Me.PanelAdvanced.Controls.Add(Me.CheckBox1)
        Me.PanelAdvanced.Controls.Add(Me.CheckBoxAdjust)
        Me.PanelAdvanced.Controls.Add(Me.Label16)
        Me.PanelAdvanced.Controls.Add(Me.LabelDP)
        Me.PanelAdvanced.Controls.Add(Me.LabelInfoFreq)
        Me.PanelAdvanced.Controls.Add(Me.LabelFreq)
        Me.PanelAdvanced.Controls.Add(Me.Label11)
        Me.PanelAdvanced.Controls.Add(Me.LabelNom)
        Me.PanelAdvanced.Controls.Add(Me.Label10)
        Me.PanelAdvanced.Controls.Add(Me.LabelTitle)
        Me.PanelAdvanced.Location = New System.Drawing.Point(3, 372)
        Me.PanelAdvanced.Name = "PanelAdvanced"
        Me.PanelAdvanced.Size = New System.Drawing.Size(92, 42)
        Me.PanelAdvanced.Visible = False
        'Label26
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.Location = New System.Drawing.Point(11, 51)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 21)
        Me.Label26.Text = "Input Type"
        'LabelIPType
        Me.LabelIPType.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelIPType.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelIPType.Location = New System.Drawing.Point(114, 51)
        Me.LabelIPType.Name = "LabelIPType"
        Me.LabelIPType.Size = New System.Drawing.Size(124, 21)
        Me.LabelIPType.Text = "Deviate"
        'Label12
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(317, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 21)
        Me.Label12.Text = "Tolerance:"
        'LabelTol
        Me.LabelTol.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelTol.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTol.Location = New System.Drawing.Point(417, 51)
        Me.LabelTol.Name = "LabelTol"
        Me.LabelTol.Size = New System.Drawing.Size(180, 21)
        Me.LabelTol.Text = "Nominal"
        'Label21
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(317, 97)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(94, 21)
        Me.Label21.Text = "Post Test:"
        'Label20
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(317, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 21)
        Me.Label20.Text = "Pre Test:"
        'LabelPreTest
        Me.LabelPreTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelPreTest.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPreTest.Location = New System.Drawing.Point(417, 73)
        Me.LabelPreTest.Name = "LabelPreTest"
        Me.LabelPreTest.Size = New System.Drawing.Size(223, 21)
        Me.LabelPreTest.Text = "Pre Test"
        'LabelPostTest
        Me.LabelPostTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelPostTest.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPostTest.Location = New System.Drawing.Point(417, 96)
        Me.LabelPostTest.Name = "LabelPostTest"
        Me.LabelPostTest.Size = New System.Drawing.Size(223, 21)
        Me.LabelPostTest.Text = "Post Test"
        'Label23
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(11, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 21)
        Me.Label23.Text = "Type:"
        'LabelType
        Me.LabelType.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelType.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelType.Location = New System.Drawing.Point(114, 5)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(180, 21)
        Me.LabelType.Text = "Type"
        'Label17
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(317, 5)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(85, 21)
        Me.Label17.Text = "Function:"
        'LabelFunc
        Me.LabelFunc.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelFunc.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFunc.Location = New System.Drawing.Point(418, 5)
        Me.LabelFunc.Name = "LabelFunc"
        Me.LabelFunc.Size = New System.Drawing.Size(154, 21)
        Me.LabelFunc.Text = "Function"
        'LabelAuto
        Me.LabelAuto.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelAuto.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelAuto.Location = New System.Drawing.Point(417, 28)
        Me.LabelAuto.Name = "LabelAuto"
        Me.LabelAuto.Size = New System.Drawing.Size(55, 21)
        Me.LabelAuto.Text = "AUTO"
        'CheckBoxDual
        Me.CheckBoxDual.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.CheckBoxDual.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBoxDual.Location = New System.Drawing.Point(511, 120)
        Me.CheckBoxDual.Name = "CheckBoxDual"
        Me.CheckBoxDual.Size = New System.Drawing.Size(129, 21)
        Me.CheckBoxDual.TabIndex = 25
        Me.CheckBoxDual.Text = "Dual Units"
        'CheckBoxPeak
        Me.CheckBoxPeak.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.CheckBoxPeak.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBoxPeak.Location = New System.Drawing.Point(376, 120)
        Me.CheckBoxPeak.Name = "CheckBoxPeak"
        Me.CheckBoxPeak.Size = New System.Drawing.Size(129, 21)
        Me.CheckBoxPeak.TabIndex = 22
        Me.CheckBoxPeak.Text = "Peak Hold"
        'LabelInfoAuto
        Me.LabelInfoAuto.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInfoAuto.Location = New System.Drawing.Point(317, 28)
        Me.LabelInfoAuto.Name = "LabelInfoAuto"
        Me.LabelInfoAuto.Size = New System.Drawing.Size(96, 21)
        Me.LabelInfoAuto.Text = "Autostep:"
        'CheckBox1
        Me.CheckBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.CheckBox1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBox1.Location = New System.Drawing.Point(241, 120)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(129, 21)
        Me.CheckBox1.TabIndex = 15
        Me.CheckBox1.Text = "Auto Adjust"
        'CheckBoxAdjust
        Me.CheckBoxAdjust.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.CheckBoxAdjust.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CheckBoxAdjust.Location = New System.Drawing.Point(244, 120)
        Me.CheckBoxAdjust.Name = "CheckBoxAdjust"
        Me.CheckBoxAdjust.Size = New System.Drawing.Size(129, 21)
        Me.CheckBoxAdjust.TabIndex = 15
        Me.CheckBoxAdjust.Text = "Auto Adjust"
        'Label16
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(11, 120)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 21)
        Me.Label16.Text = "No. DP:"
        'LabelDP
        Me.LabelDP.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelDP.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDP.Location = New System.Drawing.Point(114, 120)
        Me.LabelDP.Name = "LabelDP"
        Me.LabelDP.Size = New System.Drawing.Size(124, 21)
        Me.LabelDP.Text = "DP"
        'LabelInfoFreq
        Me.LabelInfoFreq.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInfoFreq.Location = New System.Drawing.Point(11, 97)
        Me.LabelInfoFreq.Name = "LabelInfoFreq"
        Me.LabelInfoFreq.Size = New System.Drawing.Size(99, 21)
        Me.LabelInfoFreq.Text = "Frequency:"
        'LabelFreq
        Me.LabelFreq.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelFreq.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFreq.Location = New System.Drawing.Point(114, 97)
        Me.LabelFreq.Name = "LabelFreq"
        Me.LabelFreq.Size = New System.Drawing.Size(124, 21)
        Me.LabelFreq.Text = "Frequency"
        'Label11
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(11, 74)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 21)
        Me.Label11.Text = "Nominal:"
        'LabelNom
        Me.LabelNom.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelNom.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelNom.Location = New System.Drawing.Point(114, 74)
        Me.LabelNom.Name = "LabelNom"
        Me.LabelNom.Size = New System.Drawing.Size(180, 21)
        Me.LabelNom.Text = "Nominal"
        'Label10
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(11, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 21)
        Me.Label10.Text = "Title:"
        'LabelTitle
        Me.LabelTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.LabelTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTitle.Location = New System.Drawing.Point(114, 28)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(180, 21)
        Me.LabelTitle.Text = "Title"
        'LabelBarLow
        Me.LabelBarLow.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelBarLow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelBarLow.Location = New System.Drawing.Point(120, 1)
        Me.LabelBarLow.Name = "LabelBarLow"
        Me.LabelBarLow.Size = New System.Drawing.Size(113, 22)
        Me.LabelBarLow.Text = "LOW"
        'LabelBarHigh
        Me.LabelBarHigh.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelBarHigh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelBarHigh.Location = New System.Drawing.Point(418, 1)
        Me.LabelBarHigh.Name = "LabelBarHigh"
        Me.LabelBarHigh.Size = New System.Drawing.Size(113, 22)
        Me.LabelBarHigh.Text = "HIGH"
        Me.LabelBarHigh.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LabelBarNom
        Me.LabelBarNom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelBarNom.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelBarNom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelBarNom.Location = New System.Drawing.Point(239, 1)
        Me.LabelBarNom.Name = "LabelBarNom"
        Me.LabelBarNom.Size = New System.Drawing.Size(170, 22)
        Me.LabelBarNom.Text = "NOMINAL"
        Me.LabelBarNom.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'PictureBoxLow
        Me.PictureBoxLow.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PictureBoxLow.Image = CType(resources.GetObject("PictureBoxLow.Image"), System.Drawing.Image)
        Me.PictureBoxLow.Location = New System.Drawing.Point(1, 55)
        Me.PictureBoxLow.Name = "PictureBoxLow"
        Me.PictureBoxLow.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxLow.Visible = False
        'PictureBoxHigh
        Me.PictureBoxHigh.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PictureBoxHigh.Image = CType(resources.GetObject("PictureBoxHigh.Image"), System.Drawing.Image)
        Me.PictureBoxHigh.Location = New System.Drawing.Point(626, 55)
        Me.PictureBoxHigh.Name = "PictureBoxHigh"
        Me.PictureBoxHigh.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxHigh.Visible = False
        'PanelRead
        Me.PanelRead.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelRead.Controls.Add(Me.LabelStability)
        Me.PanelRead.Controls.Add(Me.LabelHigh)
        Me.PanelRead.Controls.Add(Me.LabelLow)
        Me.PanelRead.Controls.Add(Me.PictureBoxHigh)
        Me.PanelRead.Controls.Add(Me.PictureBoxLow)
        Me.PanelRead.Controls.Add(Me.Label24)
        Me.PanelRead.Controls.Add(Me.Label5)
        Me.PanelRead.Controls.Add(Me.PictureBoxReadPointer)
        Me.PanelRead.Controls.Add(Me.LabelBarNom)
        Me.PanelRead.Controls.Add(Me.LabelBarHigh)
        Me.PanelRead.Controls.Add(Me.LabelBarLow)
        Me.PanelRead.Controls.Add(Me.PictureBox1)
        Me.PanelRead.Location = New System.Drawing.Point(3, 157)
        Me.PanelRead.Name = "PanelRead"
        Me.PanelRead.Size = New System.Drawing.Size(647, 77)
        'LabelStability
        Me.LabelStability.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelStability.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelStability.ForeColor = System.Drawing.Color.White
        Me.LabelStability.Location = New System.Drawing.Point(149, 29)
        Me.LabelStability.Name = "LabelStability"
        Me.LabelStability.Size = New System.Drawing.Size(352, 23)
        Me.LabelStability.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'LabelHigh
        Me.LabelHigh.BackColor = System.Drawing.Color.Red
        Me.LabelHigh.Font = New System.Drawing.Font("Meiryo", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHigh.ForeColor = System.Drawing.Color.White
        Me.LabelHigh.Location = New System.Drawing.Point(570, 55)
        Me.LabelHigh.Name = "LabelHigh"
        Me.LabelHigh.Size = New System.Drawing.Size(58, 20)
        Me.LabelHigh.Text = "HIGH"
        Me.LabelHigh.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelHigh.Visible = False
        'LabelLow
        Me.LabelLow.BackColor = System.Drawing.Color.Red
        Me.LabelLow.Font = New System.Drawing.Font("Meiryo", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLow.ForeColor = System.Drawing.Color.White
        Me.LabelLow.Location = New System.Drawing.Point(20, 55)
        Me.LabelLow.Name = "LabelLow"
        Me.LabelLow.Size = New System.Drawing.Size(58, 20)
        Me.LabelLow.Text = "LOW"
        Me.LabelLow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelLow.Visible = False
        'Label24
        Me.Label24.BackColor = System.Drawing.Color.Red
        Me.Label24.Font = New System.Drawing.Font("Meiryo", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(607, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 31)
        Me.Label24.Text = "FAIL HIGH"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Label5
        Me.Label5.BackColor = System.Drawing.Color.Red
        Me.Label5.Font = New System.Drawing.Font("Meiryo", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(1, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 31)
        Me.Label5.Text = "FAIL LOW"
        'PictureBoxReadPointer
        Me.PictureBoxReadPointer.Image = CType(resources.GetObject("PictureBoxReadPointer.Image"), System.Drawing.Image)
        Me.PictureBoxReadPointer.Location = New System.Drawing.Point(314, 55)
        Me.PictureBoxReadPointer.Name = "PictureBoxReadPointer"
        Me.PictureBoxReadPointer.Size = New System.Drawing.Size(20, 20)
        'PictureBox1
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(647, 69)
        'TimerReadback
        Me.TimerReadback.Enabled = True
        Me.TimerReadback.Interval = 1500
        'panel_connect_dmm
        Me.panel_connect_dmm.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panel_connect_dmm.Controls.Add(Me.label_8000_prompt)
        Me.panel_connect_dmm.Controls.Add(Me.Label39)
        Me.panel_connect_dmm.Controls.Add(Me.label_hide_2)
        Me.panel_connect_dmm.Controls.Add(Me.label_hide_1)
        Me.panel_connect_dmm.Controls.Add(Me.label_connect_dmm)
        Me.panel_connect_dmm.Controls.Add(Me.label_4000_prompt)
        Me.panel_connect_dmm.Controls.Add(Me.PictureBox3)
        Me.panel_connect_dmm.Location = New System.Drawing.Point(0, 0)
        Me.panel_connect_dmm.Name = "panel_connect_dmm"
        Me.panel_connect_dmm.Size = New System.Drawing.Size(151, 76)
        Me.panel_connect_dmm.Visible = False
        'label_8000_prompt
        Me.label_8000_prompt.BackColor = System.Drawing.Color.White
        Me.label_8000_prompt.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_8000_prompt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_8000_prompt.Location = New System.Drawing.Point(19, 322)
        Me.label_8000_prompt.Name = "label_8000_prompt"
        Me.label_8000_prompt.Size = New System.Drawing.Size(307, 46)
        Me.label_8000_prompt.Text = "CONNECT TO 8000 REAR PANEL USB PORT"
        'Label39
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label39.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(9, 31)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(637, 15)
        Me.Label39.Text = "IF DMM IS ALREADY CONNECTED, DISCONNECT THEN RECONNECT DMM USB LEAD"
        'label_hide_2
        Me.label_hide_2.BackColor = System.Drawing.Color.White
        Me.label_hide_2.Location = New System.Drawing.Point(431, 323)
        Me.label_hide_2.Name = "label_hide_2"
        Me.label_hide_2.Size = New System.Drawing.Size(121, 135)
        Me.label_hide_2.Visible = False
        'label_hide_1
        Me.label_hide_1.BackColor = System.Drawing.Color.White
        Me.label_hide_1.Location = New System.Drawing.Point(324, 232)
        Me.label_hide_1.Name = "label_hide_1"
        Me.label_hide_1.Size = New System.Drawing.Size(209, 135)
        Me.label_hide_1.Visible = False
        'label_connect_dmm
        Me.label_connect_dmm.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.label_connect_dmm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_connect_dmm.Location = New System.Drawing.Point(7, 0)
        Me.label_connect_dmm.Name = "label_connect_dmm"
        Me.label_connect_dmm.Size = New System.Drawing.Size(637, 35)
        Me.label_connect_dmm.Text = "PLEASE CONNECT DMM..."
        'label_4000_prompt
        Me.label_4000_prompt.BackColor = System.Drawing.Color.White
        Me.label_4000_prompt.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_4000_prompt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_4000_prompt.Location = New System.Drawing.Point(19, 230)
        Me.label_4000_prompt.Name = "label_4000_prompt"
        Me.label_4000_prompt.Size = New System.Drawing.Size(307, 139)
        Me.label_4000_prompt.Text = "CONNECT TO 4000 FRONT PANEL USB PORT"
        'PictureBox3
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(7, 50)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(637, 427)
        'FormMeasure
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.panel_connect_dmm)
        Me.Controls.Add(Me.PanelMenu)
        Me.Controls.Add(Me.PanelFinish)
        Me.Controls.Add(Me.PanelAdvanced)
        Me.Controls.Add(Me.PanelReading)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PanelRead)
        Me.Controls.Add(Me.panelProcedureSummary)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.panelButtons)
        Me.Controls.Add(Me.panelDigits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMeasure"
        Me.Text = "FormProcedure"
        Me.panelDigits.ResumeLayout(False)
        Me.panelProcedureSummary.ResumeLayout(False)
        Me.PanelMenu.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelFinish.ResumeLayout(False)
        Me.PanelSave.ResumeLayout(False)
        Me.PanelReading.ResumeLayout(False)
        Me.PanelAdvanced.ResumeLayout(False)
        Me.PanelRead.ResumeLayout(False)
        Me.panel_connect_dmm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
