Partial Public Class FormCalibration
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCalibration))
        Me.panelFunctions = New System.Windows.Forms.Panel
        Me.PanelWizardMenu = New System.Windows.Forms.Panel
        Me.LabelWizMenu11 = New System.Windows.Forms.Label
        Me.LabelWizMenu9 = New System.Windows.Forms.Label
        Me.LabelWizMenu10 = New System.Windows.Forms.Label
        Me.LabelWizMenu7 = New System.Windows.Forms.Label
        Me.LabelWizMenu8 = New System.Windows.Forms.Label
        Me.LabelWizMenu6 = New System.Windows.Forms.Label
        Me.LabelWizMenu4 = New System.Windows.Forms.Label
        Me.LabelWizMenu5 = New System.Windows.Forms.Label
        Me.LabelWizMenu3 = New System.Windows.Forms.Label
        Me.LabelWizMenu1 = New System.Windows.Forms.Label
        Me.LabelWizMenu2 = New System.Windows.Forms.Label
        Me.LabelMenuMarker = New System.Windows.Forms.Label
        Me.LabelDial = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.LabelHeading = New System.Windows.Forms.Label
        Me.PictureDial = New System.Windows.Forms.PictureBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.PanelStatus = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.labelOutputState = New System.Windows.Forms.Label
        Me.LabelOutputEvent = New System.Windows.Forms.Label
        Me.pictureOutputError = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.panelDigits = New System.Windows.Forms.Panel
        Me.labelCalPoint = New System.Windows.Forms.Label
        Me.LabelRemote = New System.Windows.Forms.Label
        Me.labelCalFactor = New System.Windows.Forms.Label
        Me.Labelmode = New System.Windows.Forms.Label
        Me.PictureHV = New System.Windows.Forms.PictureBox
        Me.progressBarRamp = New System.Windows.Forms.ProgressBar
        Me.LabelDetails = New System.Windows.Forms.Label
        Me.labelDeviation = New System.Windows.Forms.Label
        Me.LabelCalc = New System.Windows.Forms.Label
        Me.labelNominal = New System.Windows.Forms.Label
        Me.listBoxRanges = New System.Windows.Forms.ListBox
        Me.LabelAdjustInfo = New System.Windows.Forms.Label
        Me.PanelAdvanced = New System.Windows.Forms.Panel
        Me.LabelCalcFactor = New System.Windows.Forms.Label
        Me.PictureBoxReset = New System.Windows.Forms.PictureBox
        Me.PanelCalPointButtons = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.ListBoxCalpoints = New System.Windows.Forms.ListBox
        Me.PanelRangeButtons = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonReset = New System.Windows.Forms.Button
        Me.PanelFunctionButtons = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.listBoxFunctions = New System.Windows.Forms.ListBox
        Me.LabelMeasured = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelMeasuredEntry = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.LabelWizMeasured = New System.Windows.Forms.Label
        Me.LabelMeasVal = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.LabelWizRange = New System.Windows.Forms.Label
        Me.LabelWizStep = New System.Windows.Forms.Label
        Me.PanelPass = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.LabelPassMask = New System.Windows.Forms.Label
        Me.LabelPass = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.timerAdapterRead = New System.Windows.Forms.Timer
        Me.PanelWizardMenu.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.panelDigits.SuspendLayout()
        Me.PanelAdvanced.SuspendLayout()
        Me.PanelCalPointButtons.SuspendLayout()
        Me.PanelRangeButtons.SuspendLayout()
        Me.PanelFunctionButtons.SuspendLayout()
        Me.PanelMeasuredEntry.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelPass.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelFunctions
        '
        Me.panelFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelFunctions.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelFunctions.Location = New System.Drawing.Point(659, 0)
        Me.panelFunctions.Name = "panelFunctions"
        Me.panelFunctions.Size = New System.Drawing.Size(141, 480)
        '
        'PanelWizardMenu
        '
        Me.PanelWizardMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu11)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu9)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu10)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu7)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu8)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu6)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu4)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu5)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu3)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu1)
        Me.PanelWizardMenu.Controls.Add(Me.LabelWizMenu2)
        Me.PanelWizardMenu.Controls.Add(Me.LabelMenuMarker)
        Me.PanelWizardMenu.Controls.Add(Me.LabelDial)
        Me.PanelWizardMenu.Controls.Add(Me.Panel3)
        Me.PanelWizardMenu.Controls.Add(Me.PictureDial)
        Me.PanelWizardMenu.Controls.Add(Me.Label16)
        Me.PanelWizardMenu.Controls.Add(Me.Label17)
        Me.PanelWizardMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelWizardMenu.Name = "PanelWizardMenu"
        Me.PanelWizardMenu.Size = New System.Drawing.Size(216, 80)
        '
        'LabelWizMenu11
        '
        Me.LabelWizMenu11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu11.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu11.ForeColor = System.Drawing.Color.DarkGray
        Me.LabelWizMenu11.Location = New System.Drawing.Point(112, 444)
        Me.LabelWizMenu11.Name = "LabelWizMenu11"
        Me.LabelWizMenu11.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu11.Text = "MORE >"
        '
        'LabelWizMenu9
        '
        Me.LabelWizMenu9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu9.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu9.Location = New System.Drawing.Point(112, 364)
        Me.LabelWizMenu9.Name = "LabelWizMenu9"
        Me.LabelWizMenu9.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu9.Text = "SIMULATED CAPACITANCE CALIBRATION"
        '
        'LabelWizMenu10
        '
        Me.LabelWizMenu10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu10.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu10.Location = New System.Drawing.Point(112, 404)
        Me.LabelWizMenu10.Name = "LabelWizMenu10"
        Me.LabelWizMenu10.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu10.Text = "INDUCTANCE CALIBRATION"
        '
        'LabelWizMenu7
        '
        Me.LabelWizMenu7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu7.Location = New System.Drawing.Point(112, 284)
        Me.LabelWizMenu7.Name = "LabelWizMenu7"
        Me.LabelWizMenu7.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu7.Text = "SIMULATED RESISTANCE CALIBRATION"
        '
        'LabelWizMenu8
        '
        Me.LabelWizMenu8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu8.Location = New System.Drawing.Point(112, 324)
        Me.LabelWizMenu8.Name = "LabelWizMenu8"
        Me.LabelWizMenu8.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu8.Text = "PASSIVE CAPACITANCE CALIBRATION"
        '
        'LabelWizMenu6
        '
        Me.LabelWizMenu6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu6.Location = New System.Drawing.Point(112, 244)
        Me.LabelWizMenu6.Name = "LabelWizMenu6"
        Me.LabelWizMenu6.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu6.Text = "4-WIRE RESISTANCE CALIBRATION"
        '
        'LabelWizMenu4
        '
        Me.LabelWizMenu4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu4.Location = New System.Drawing.Point(112, 164)
        Me.LabelWizMenu4.Name = "LabelWizMenu4"
        Me.LabelWizMenu4.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu4.Text = "AC CURRENT CALIBRATION"
        '
        'LabelWizMenu5
        '
        Me.LabelWizMenu5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu5.Location = New System.Drawing.Point(112, 204)
        Me.LabelWizMenu5.Name = "LabelWizMenu5"
        Me.LabelWizMenu5.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu5.Text = "2-WIRE RESISTANCE CALIBRATION"
        '
        'LabelWizMenu3
        '
        Me.LabelWizMenu3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu3.Location = New System.Drawing.Point(112, 124)
        Me.LabelWizMenu3.Name = "LabelWizMenu3"
        Me.LabelWizMenu3.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu3.Text = "AC VOLTAGE CALIBRATION"
        '
        'LabelWizMenu1
        '
        Me.LabelWizMenu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu1.ForeColor = System.Drawing.Color.White
        Me.LabelWizMenu1.Location = New System.Drawing.Point(112, 43)
        Me.LabelWizMenu1.Name = "LabelWizMenu1"
        Me.LabelWizMenu1.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu1.Text = "DC VOLTAGE CALIBRATION"
        '
        'LabelWizMenu2
        '
        Me.LabelWizMenu2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizMenu2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMenu2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizMenu2.Location = New System.Drawing.Point(112, 84)
        Me.LabelWizMenu2.Name = "LabelWizMenu2"
        Me.LabelWizMenu2.Size = New System.Drawing.Size(525, MAXCALPOINTS)
        Me.LabelWizMenu2.Text = "DC CURRENT CALIBRATION"
        '
        'LabelMenuMarker
        '
        Me.LabelMenuMarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenuMarker.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LabelMenuMarker.Location = New System.Drawing.Point(45, 56)
        Me.LabelMenuMarker.Name = "LabelMenuMarker"
        Me.LabelMenuMarker.Size = New System.Drawing.Size(80, 3)
        '
        'LabelDial
        '
        Me.LabelDial.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDial.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelDial.Location = New System.Drawing.Point(25, 253)
        Me.LabelDial.Name = "LabelDial"
        Me.LabelDial.Size = New System.Drawing.Size(40, 15)
        Me.LabelDial.Text = "11/11"
        Me.LabelDial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelDial.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.LabelHeading)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(637, 31)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(17, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 10)
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(5, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(10, 10)
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(17, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(10, 10)
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(5, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(10, 10)
        '
        'LabelHeading
        '
        Me.LabelHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelHeading.Location = New System.Drawing.Point(MAXCALPOINTS, 3)
        Me.LabelHeading.Name = "LabelHeading"
        Me.LabelHeading.Size = New System.Drawing.Size(510, 23)
        Me.LabelHeading.Text = "CALIBRATION MENU"
        '
        'PictureDial
        '
        Me.PictureDial.Image = CType(resources.GetObject("PictureDial.Image"), System.Drawing.Image)
        Me.PictureDial.Location = New System.Drawing.Point(2, 218)
        Me.PictureDial.Name = "PictureDial"
        Me.PictureDial.Size = New System.Drawing.Size(87, 83)
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(0, 45)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 428)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(0, 42)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 434)
        '
        'PanelStatus
        '
        Me.PanelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelStatus.Controls.Add(Me.Label3)
        Me.PanelStatus.Controls.Add(Me.labelOutputState)
        Me.PanelStatus.Controls.Add(Me.LabelOutputEvent)
        Me.PanelStatus.Controls.Add(Me.pictureOutputError)
        Me.PanelStatus.Controls.Add(Me.Label4)
        Me.PanelStatus.Controls.Add(Me.Label21)
        Me.PanelStatus.Controls.Add(Me.Label26)
        Me.PanelStatus.Controls.Add(Me.Label27)
        Me.PanelStatus.Controls.Add(Me.Label28)
        Me.PanelStatus.Location = New System.Drawing.Point(8, 420)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(647, 60)
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(10, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(5, 5)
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
        'LabelOutputEvent
        '
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(227, 30)
        Me.LabelOutputEvent.Name = "LabelOutputEvent"
        Me.LabelOutputEvent.Size = New System.Drawing.Size(242, 22)
        Me.LabelOutputEvent.Text = "OVER COMPLIANCE"
        Me.LabelOutputEvent.Visible = False
        '
        'pictureOutputError
        '
        Me.pictureOutputError.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pictureOutputError.Image = CType(resources.GetObject("pictureOutputError.Image"), System.Drawing.Image)
        Me.pictureOutputError.Location = New System.Drawing.Point(181, 24)
        Me.pictureOutputError.Name = "pictureOutputError"
        Me.pictureOutputError.Size = New System.Drawing.Size(38, 33)
        Me.pictureOutputError.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(27, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 15)
        Me.Label4.Text = "Status"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(17, 11)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(5, 5)
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(17, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(5, 5)
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(10, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(5, 5)
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(0, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(500, 1)
        '
        'panelDigits
        '
        Me.panelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelDigits.Controls.Add(Me.labelCalPoint)
        Me.panelDigits.Controls.Add(Me.LabelRemote)
        Me.panelDigits.Controls.Add(Me.labelCalFactor)
        Me.panelDigits.Controls.Add(Me.Labelmode)
        Me.panelDigits.Controls.Add(Me.PictureHV)
        Me.panelDigits.Controls.Add(Me.progressBarRamp)
        Me.panelDigits.Controls.Add(Me.LabelDetails)
        Me.panelDigits.Controls.Add(Me.labelDeviation)
        Me.panelDigits.Controls.Add(Me.LabelCalc)
        Me.panelDigits.Controls.Add(Me.labelNominal)
        Me.panelDigits.Location = New System.Drawing.Point(9, 41)
        Me.panelDigits.Name = "panelDigits"
        Me.panelDigits.Size = New System.Drawing.Size(646, 173)
        '
        'labelCalPoint
        '
        Me.labelCalPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelCalPoint.Font = New System.Drawing.Font("Tahoma", 22.0!, System.Drawing.FontStyle.Bold)
        Me.labelCalPoint.ForeColor = System.Drawing.Color.Red
        Me.labelCalPoint.Location = New System.Drawing.Point(112, 79)
        Me.labelCalPoint.Name = "labelCalPoint"
        Me.labelCalPoint.Size = New System.Drawing.Size(519, 35)
        Me.labelCalPoint.Text = "100 Hz"
        Me.labelCalPoint.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelRemote
        '
        Me.LabelRemote.BackColor = System.Drawing.Color.Red
        Me.LabelRemote.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRemote.ForeColor = System.Drawing.Color.White
        Me.LabelRemote.Location = New System.Drawing.Point(6, 130)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(96, 40)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'labelCalFactor
        '
        Me.labelCalFactor.BackColor = System.Drawing.Color.Red
        Me.labelCalFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelCalFactor.ForeColor = System.Drawing.Color.White
        Me.labelCalFactor.Location = New System.Drawing.Point(487, 119)
        Me.labelCalFactor.Name = "labelCalFactor"
        Me.labelCalFactor.Size = New System.Drawing.Size(144, 26)
        Me.labelCalFactor.Text = "CAL FACTOR"
        Me.labelCalFactor.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.labelCalFactor.Visible = False
        '
        'Labelmode
        '
        Me.Labelmode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Labelmode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Labelmode.ForeColor = System.Drawing.Color.White
        Me.Labelmode.Location = New System.Drawing.Point(343, 148)
        Me.Labelmode.Name = "Labelmode"
        Me.Labelmode.Size = New System.Drawing.Size(288, 22)
        Me.Labelmode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Labelmode.Visible = False
        '
        'PictureHV
        '
        Me.PictureHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PictureHV.Image = CType(resources.GetObject("PictureHV.Image"), System.Drawing.Image)
        Me.PictureHV.Location = New System.Drawing.Point(204, 13)
        Me.PictureHV.Name = "PictureHV"
        Me.PictureHV.Size = New System.Drawing.Size(67, 58)
        Me.PictureHV.Visible = False
        '
        'progressBarRamp
        '
        Me.progressBarRamp.Location = New System.Drawing.Point(112, 148)
        Me.progressBarRamp.Name = "progressBarRamp"
        Me.progressBarRamp.Size = New System.Drawing.Size(519, 22)
        Me.progressBarRamp.Visible = False
        '
        'LabelDetails
        '
        Me.LabelDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelDetails.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDetails.ForeColor = System.Drawing.Color.Black
        Me.LabelDetails.Location = New System.Drawing.Point(7, 97)
        Me.LabelDetails.Name = "LabelDetails"
        Me.LabelDetails.Size = New System.Drawing.Size(95, 22)
        Me.LabelDetails.Visible = False
        '
        'labelDeviation
        '
        Me.labelDeviation.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelDeviation.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelDeviation.ForeColor = System.Drawing.Color.Black
        Me.labelDeviation.Location = New System.Drawing.Point(112, 117)
        Me.labelDeviation.Name = "labelDeviation"
        Me.labelDeviation.Size = New System.Drawing.Size(142, 24)
        Me.labelDeviation.Text = "Deviation"
        Me.labelDeviation.Visible = False
        '
        'LabelCalc
        '
        Me.LabelCalc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCalc.Location = New System.Drawing.Point(5, 13)
        Me.LabelCalc.Name = "LabelCalc"
        Me.LabelCalc.Size = New System.Drawing.Size(119, 109)
        Me.LabelCalc.Text = "-"
        '
        'labelNominal
        '
        Me.labelNominal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelNominal.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Bold)
        Me.labelNominal.ForeColor = System.Drawing.Color.Black
        Me.labelNominal.Location = New System.Drawing.Point(78, 2)
        Me.labelNominal.Name = "labelNominal"
        Me.labelNominal.Size = New System.Drawing.Size(553, 77)
        Me.labelNominal.Text = "1234.56789 mV"
        Me.labelNominal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'listBoxRanges
        '
        Me.listBoxRanges.BackColor = System.Drawing.Color.White
        Me.listBoxRanges.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.listBoxRanges.ForeColor = System.Drawing.Color.Black
        Me.listBoxRanges.Location = New System.Drawing.Point(0, 23)
        Me.listBoxRanges.Name = "listBoxRanges"
        Me.listBoxRanges.Size = New System.Drawing.Size(156, 154)
        Me.listBoxRanges.TabIndex = 12
        '
        'LabelAdjustInfo
        '
        Me.LabelAdjustInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelAdjustInfo.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelAdjustInfo.ForeColor = System.Drawing.Color.Red
        Me.LabelAdjustInfo.Location = New System.Drawing.Point(4, 111)
        Me.LabelAdjustInfo.Name = "LabelAdjustInfo"
        Me.LabelAdjustInfo.Size = New System.Drawing.Size(637, 25)
        Me.LabelAdjustInfo.Text = "OUTPUT ADJUSTED"
        Me.LabelAdjustInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelAdjustInfo.Visible = False
        '
        'PanelAdvanced
        '
        Me.PanelAdvanced.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelAdvanced.Controls.Add(Me.LabelCalcFactor)
        Me.PanelAdvanced.Controls.Add(Me.PictureBoxReset)
        Me.PanelAdvanced.Controls.Add(Me.PanelCalPointButtons)
        Me.PanelAdvanced.Controls.Add(Me.PanelRangeButtons)
        Me.PanelAdvanced.Controls.Add(Me.ButtonReset)
        Me.PanelAdvanced.Controls.Add(Me.PanelFunctionButtons)
        Me.PanelAdvanced.Controls.Add(Me.LabelMeasured)
        Me.PanelAdvanced.Controls.Add(Me.Label1)
        Me.PanelAdvanced.Location = New System.Drawing.Point(9, 307)
        Me.PanelAdvanced.Name = "PanelAdvanced"
        Me.PanelAdvanced.Size = New System.Drawing.Size(577, 110)
        Me.PanelAdvanced.Visible = False
        '
        'LabelCalcFactor
        '
        Me.LabelCalcFactor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelCalcFactor.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCalcFactor.ForeColor = System.Drawing.Color.Red
        Me.LabelCalcFactor.Location = New System.Drawing.Point(486, 106)
        Me.LabelCalcFactor.Name = "LabelCalcFactor"
        Me.LabelCalcFactor.Size = New System.Drawing.Size(156, 30)
        Me.LabelCalcFactor.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBoxReset
        '
        Me.PictureBoxReset.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PictureBoxReset.Image = CType(resources.GetObject("PictureBoxReset.Image"), System.Drawing.Image)
        Me.PictureBoxReset.Location = New System.Drawing.Point(491, 150)
        Me.PictureBoxReset.Name = "PictureBoxReset"
        Me.PictureBoxReset.Size = New System.Drawing.Size(26, 23)
        '
        'PanelCalPointButtons
        '
        Me.PanelCalPointButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelCalPointButtons.Controls.Add(Me.Label12)
        Me.PanelCalPointButtons.Controls.Add(Me.ListBoxCalpoints)
        Me.PanelCalPointButtons.Location = New System.Drawing.Point(324, 8)
        Me.PanelCalPointButtons.Name = "PanelCalPointButtons"
        Me.PanelCalPointButtons.Size = New System.Drawing.Size(156, 187)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(0, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(156, 22)
        Me.Label12.Text = "CAL POINT"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ListBoxCalpoints
        '
        Me.ListBoxCalpoints.BackColor = System.Drawing.Color.White
        Me.ListBoxCalpoints.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ListBoxCalpoints.Location = New System.Drawing.Point(0, 23)
        Me.ListBoxCalpoints.Name = "ListBoxCalpoints"
        Me.ListBoxCalpoints.Size = New System.Drawing.Size(156, 154)
        Me.ListBoxCalpoints.TabIndex = 13
        '
        'PanelRangeButtons
        '
        Me.PanelRangeButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelRangeButtons.Controls.Add(Me.listBoxRanges)
        Me.PanelRangeButtons.Controls.Add(Me.Label7)
        Me.PanelRangeButtons.Controls.Add(Me.Label8)
        Me.PanelRangeButtons.Controls.Add(Me.Label5)
        Me.PanelRangeButtons.Controls.Add(Me.Label2)
        Me.PanelRangeButtons.Location = New System.Drawing.Point(165, 8)
        Me.PanelRangeButtons.Name = "PanelRangeButtons"
        Me.PanelRangeButtons.Size = New System.Drawing.Size(156, 187)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(0, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(158, 22)
        Me.Label7.Text = "RANGE"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(247, 377)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 22)
        Me.Label8.Text = "CAL POINT"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(126, 377)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 22)
        Me.Label5.Text = "RANGE"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(5, 377)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 22)
        Me.Label2.Text = "FUNCTION"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ButtonReset
        '
        Me.ButtonReset.BackColor = System.Drawing.Color.Red
        Me.ButtonReset.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonReset.ForeColor = System.Drawing.Color.White
        Me.ButtonReset.Location = New System.Drawing.Point(486, 139)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(156, 46)
        Me.ButtonReset.TabIndex = 42
        Me.ButtonReset.Text = "       RESET CAL FACTOR"
        '
        'PanelFunctionButtons
        '
        Me.PanelFunctionButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelFunctionButtons.Controls.Add(Me.Label6)
        Me.PanelFunctionButtons.Controls.Add(Me.listBoxFunctions)
        Me.PanelFunctionButtons.Location = New System.Drawing.Point(5, 8)
        Me.PanelFunctionButtons.Name = "PanelFunctionButtons"
        Me.PanelFunctionButtons.Size = New System.Drawing.Size(156, 187)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(2, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 22)
        Me.Label6.Text = "FUNCTION"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'listBoxFunctions
        '
        Me.listBoxFunctions.BackColor = System.Drawing.Color.White
        Me.listBoxFunctions.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.listBoxFunctions.ForeColor = System.Drawing.Color.Black
        Me.listBoxFunctions.Location = New System.Drawing.Point(0, 23)
        Me.listBoxFunctions.Name = "listBoxFunctions"
        Me.listBoxFunctions.Size = New System.Drawing.Size(156, 154)
        Me.listBoxFunctions.TabIndex = 11
        '
        'LabelMeasured
        '
        Me.LabelMeasured.BackColor = System.Drawing.Color.White
        Me.LabelMeasured.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMeasured.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelMeasured.Location = New System.Drawing.Point(487, 71)
        Me.LabelMeasured.Name = "LabelMeasured"
        Me.LabelMeasured.Size = New System.Drawing.Size(156, 29)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(486, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 62)
        Me.Label1.Text = "TYPE IN MEASURED VALUE THEN PRESS ENTER"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelMeasuredEntry
        '
        Me.PanelMeasuredEntry.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelMeasuredEntry.Controls.Add(Me.Label9)
        Me.PanelMeasuredEntry.Controls.Add(Me.Label10)
        Me.PanelMeasuredEntry.Controls.Add(Me.Label11)
        Me.PanelMeasuredEntry.Controls.Add(Me.Label15)
        Me.PanelMeasuredEntry.Controls.Add(Me.LabelWizMeasured)
        Me.PanelMeasuredEntry.Controls.Add(Me.LabelMeasVal)
        Me.PanelMeasuredEntry.Controls.Add(Me.LabelAdjustInfo)
        Me.PanelMeasuredEntry.Location = New System.Drawing.Point(9, 248)
        Me.PanelMeasuredEntry.Name = "PanelMeasuredEntry"
        Me.PanelMeasuredEntry.Size = New System.Drawing.Size(646, 141)
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(21, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 10)
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(9, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 10)
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(21, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(10, 10)
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(9, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 10)
        '
        'LabelWizMeasured
        '
        Me.LabelWizMeasured.BackColor = System.Drawing.Color.White
        Me.LabelWizMeasured.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizMeasured.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelWizMeasured.Location = New System.Drawing.Point(141, 45)
        Me.LabelWizMeasured.Name = "LabelWizMeasured"
        Me.LabelWizMeasured.Size = New System.Drawing.Size(357, 51)
        '
        'LabelMeasVal
        '
        Me.LabelMeasVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelMeasVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMeasVal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMeasVal.Location = New System.Drawing.Point(37, 8)
        Me.LabelMeasVal.Name = "LabelMeasVal"
        Me.LabelMeasVal.Size = New System.Drawing.Size(590, 25)
        Me.LabelMeasVal.Text = "Type in Measured Value && Press ENTER to Adjust"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(8, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 38)
        Me.Label13.Text = "OUTPUT VALUE"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.LabelWizRange)
        Me.Panel1.Controls.Add(Me.LabelWizStep)
        Me.Panel1.Location = New System.Drawing.Point(9, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(646, 31)
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(16, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(10, 10)
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(4, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(10, 10)
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(16, 5)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(10, 10)
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(4, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(10, 10)
        '
        'LabelWizRange
        '
        Me.LabelWizRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizRange.Location = New System.Drawing.Point(MAXCALPOINTS, 3)
        Me.LabelWizRange.Name = "LabelWizRange"
        Me.LabelWizRange.Size = New System.Drawing.Size(355, 26)
        Me.LabelWizRange.Text = "RANGE"
        '
        'LabelWizStep
        '
        Me.LabelWizStep.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelWizStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWizStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelWizStep.Location = New System.Drawing.Point(400, 3)
        Me.LabelWizStep.Name = "LabelWizStep"
        Me.LabelWizStep.Size = New System.Drawing.Size(244, 26)
        Me.LabelWizStep.Text = "STEP"
        Me.LabelWizStep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelPass
        '
        Me.PanelPass.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelPass.Controls.Add(Me.Panel6)
        Me.PanelPass.Location = New System.Drawing.Point(0, 127)
        Me.PanelPass.Name = "PanelPass"
        Me.PanelPass.Size = New System.Drawing.Size(133, 59)
        Me.PanelPass.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel6.Controls.Add(Me.LabelPassMask)
        Me.Panel6.Controls.Add(Me.LabelPass)
        Me.Panel6.Controls.Add(Me.Label32)
        Me.Panel6.Controls.Add(Me.Label33)
        Me.Panel6.Controls.Add(Me.Label34)
        Me.Panel6.Controls.Add(Me.Label35)
        Me.Panel6.Controls.Add(Me.Label36)
        Me.Panel6.Controls.Add(Me.Label37)
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(641, 134)
        '
        'LabelPassMask
        '
        Me.LabelPassMask.BackColor = System.Drawing.Color.White
        Me.LabelPassMask.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPassMask.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelPassMask.Location = New System.Drawing.Point(296, 72)
        Me.LabelPassMask.Name = "LabelPassMask"
        Me.LabelPassMask.Size = New System.Drawing.Size(156, 28)
        '
        'LabelPass
        '
        Me.LabelPass.BackColor = System.Drawing.Color.White
        Me.LabelPass.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPass.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelPass.Location = New System.Drawing.Point(296, 72)
        Me.LabelPass.Name = "LabelPass"
        Me.LabelPass.Size = New System.Drawing.Size(156, 28)
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(58, 72)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(225, 28)
        Me.Label32.Text = "ENTER PASSCODE"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(58, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(363, 28)
        Me.Label33.Text = "SYSTEM SECURITY"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(34, 29)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(15, 15)
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label35.Location = New System.Drawing.Point(17, 29)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(15, 15)
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(34, 12)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(15, 15)
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(17, 12)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(15, 15)
        '
        'timerAdapterRead
        '
        Me.timerAdapterRead.Interval = 1000
        '
        'FormCalibration
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelPass)
        Me.Controls.Add(Me.PanelWizardMenu)
        Me.Controls.Add(Me.PanelAdvanced)
        Me.Controls.Add(Me.panelDigits)
        Me.Controls.Add(Me.PanelMeasuredEntry)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.panelFunctions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCalibration"
        Me.Text = "Calibration"
        Me.PanelWizardMenu.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.panelDigits.ResumeLayout(False)
        Me.PanelAdvanced.ResumeLayout(False)
        Me.PanelCalPointButtons.ResumeLayout(False)
        Me.PanelRangeButtons.ResumeLayout(False)
        Me.PanelFunctionButtons.ResumeLayout(False)
        Me.PanelMeasuredEntry.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelPass.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
