Partial Public Class FormAdapterMeasure
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAdapterMeasure))
        Me.ReadingTimer = New System.Windows.Forms.Timer
        Me.PanelStatus = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.LabelOutputState = New System.Windows.Forms.Label
        Me.LabelOutputEvent = New System.Windows.Forms.Label
        Me.pictureOutputError = New System.Windows.Forms.PictureBox
        Me.LabelStatusHeader = New System.Windows.Forms.Label
        Me.PanelDigits = New System.Windows.Forms.Panel
        Me.label_hv = New System.Windows.Forms.Label
        Me.image_hv = New System.Windows.Forms.PictureBox
        Me.image_press = New System.Windows.Forms.PictureBox
        Me.label_test_data = New System.Windows.Forms.Label
        Me.LabelAValue = New System.Windows.Forms.Label
        Me.LabelRemote = New System.Windows.Forms.Label
        Me.panel_op_res = New System.Windows.Forms.Panel
        Me.label_v_drop = New System.Windows.Forms.Label
        Me.label_v_drop_title = New System.Windows.Forms.Label
        Me.label_op_ohms_title = New System.Windows.Forms.Label
        Me.label_v_load_off = New System.Windows.Forms.Label
        Me.label_v_load_on = New System.Windows.Forms.Label
        Me.label_v_load_on_title = New System.Windows.Forms.Label
        Me.label_v_load_off_title = New System.Windows.Forms.Label
        Me.label_op_ohms = New System.Windows.Forms.Label
        Me.LabelMainDigits = New System.Windows.Forms.Label
        Me.Labelmode = New System.Windows.Forms.Label
        Me.labelAuxDigits = New System.Windows.Forms.Label
        Me.panel_min = New System.Windows.Forms.Panel
        Me.label_min = New System.Windows.Forms.Label
        Me.label_min_header = New System.Windows.Forms.Label
        Me.label_max = New System.Windows.Forms.Label
        Me.label_max_header = New System.Windows.Forms.Label
        Me.LabelSample = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.label_null_inf = New System.Windows.Forms.Label
        Me.LabelFilter = New System.Windows.Forms.Label
        Me.LabelAuto = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.labelRange = New System.Windows.Forms.Label
        Me.panelFunctions = New System.Windows.Forms.Panel
        Me.PanelKeyInput = New System.Windows.Forms.Panel
        Me.labelKeyInput = New System.Windows.Forms.Label
        Me.panelAux = New System.Windows.Forms.Panel
        Me.PanelMCJ = New System.Windows.Forms.Panel
        Me.LabelCJUnits = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.LabelMCJ = New System.Windows.Forms.Label
        Me.LabelMCJHeader = New System.Windows.Forms.Label
        Me.PanelVoltage = New System.Windows.Forms.Panel
        Me.LabelVHeader = New System.Windows.Forms.Label
        Me.LabelRHeader = New System.Windows.Forms.Label
        Me.PanelLoad = New System.Windows.Forms.Panel
        Me.label_psu_I_3 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.label_psu_I_6 = New System.Windows.Forms.Label
        Me.label_psu_I_5 = New System.Windows.Forms.Label
        Me.label_psu_I_4 = New System.Windows.Forms.Label
        Me.label_psu_I_2 = New System.Windows.Forms.Label
        Me.label_psu_I_7 = New System.Windows.Forms.Label
        Me.label_psu_I_1 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.label_psu_I_marker = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.panel_max = New System.Windows.Forms.Panel
        Me.PanelMem = New System.Windows.Forms.Panel
        Me.Label27 = New System.Windows.Forms.Label
        Me.LabelMemInfo1 = New System.Windows.Forms.Label
        Me.labelmemheader = New System.Windows.Forms.Label
        Me.PanelStatus.SuspendLayout()
        Me.PanelDigits.SuspendLayout()
        Me.panel_op_res.SuspendLayout()
        Me.panel_min.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanelKeyInput.SuspendLayout()
        Me.PanelMCJ.SuspendLayout()
        Me.PanelLoad.SuspendLayout()
        Me.panel_max.SuspendLayout()
        Me.PanelMem.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReadingTimer
        '
        Me.ReadingTimer.Interval = 3000
        '
        'PanelStatus
        '
        Me.PanelStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelStatus.Controls.Add(Me.Label2)
        Me.PanelStatus.Controls.Add(Me.Label14)
        Me.PanelStatus.Controls.Add(Me.Label15)
        Me.PanelStatus.Controls.Add(Me.Label13)
        Me.PanelStatus.Controls.Add(Me.Label12)
        Me.PanelStatus.Controls.Add(Me.LabelOutputState)
        Me.PanelStatus.Controls.Add(Me.LabelOutputEvent)
        Me.PanelStatus.Controls.Add(Me.pictureOutputError)
        Me.PanelStatus.Controls.Add(Me.LabelStatusHeader)
        Me.PanelStatus.Location = New System.Drawing.Point(9, 420)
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
        'LabelOutputState
        '
        Me.LabelOutputState.BackColor = System.Drawing.Color.Red
        Me.LabelOutputState.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputState.ForeColor = System.Drawing.Color.White
        Me.LabelOutputState.Location = New System.Drawing.Point(7, 29)
        Me.LabelOutputState.Name = "LabelOutputState"
        Me.LabelOutputState.Size = New System.Drawing.Size(118, 22)
        Me.LabelOutputState.Text = "STANDBY"
        Me.LabelOutputState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelOutputEvent
        '
        Me.LabelOutputEvent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOutputEvent.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOutputEvent.ForeColor = System.Drawing.Color.Red
        Me.LabelOutputEvent.Location = New System.Drawing.Point(227, 28)
        Me.LabelOutputEvent.Name = "LabelOutputEvent"
        Me.LabelOutputEvent.Size = New System.Drawing.Size(273, 22)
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
        Me.LabelStatusHeader.Size = New System.Drawing.Size(453, 17)
        Me.LabelStatusHeader.Text = "Status"
        '
        'PanelDigits
        '
        Me.PanelDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelDigits.Controls.Add(Me.label_hv)
        Me.PanelDigits.Controls.Add(Me.image_hv)
        Me.PanelDigits.Controls.Add(Me.image_press)
        Me.PanelDigits.Controls.Add(Me.label_test_data)
        Me.PanelDigits.Controls.Add(Me.LabelAValue)
        Me.PanelDigits.Controls.Add(Me.LabelRemote)
        Me.PanelDigits.Controls.Add(Me.panel_op_res)
        Me.PanelDigits.Controls.Add(Me.LabelMainDigits)
        Me.PanelDigits.Controls.Add(Me.Labelmode)
        Me.PanelDigits.Controls.Add(Me.labelAuxDigits)
        Me.PanelDigits.Location = New System.Drawing.Point(9, 41)
        Me.PanelDigits.Name = "PanelDigits"
        Me.PanelDigits.Size = New System.Drawing.Size(646, 158)
        '
        'label_hv
        '
        Me.label_hv.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_hv.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.label_hv.ForeColor = System.Drawing.Color.White
        Me.label_hv.Location = New System.Drawing.Point(0, 104)
        Me.label_hv.Name = "label_hv"
        Me.label_hv.Size = New System.Drawing.Size(121, 25)
        Me.label_hv.Text = "1000V"
        Me.label_hv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.label_hv.Visible = False
        '
        'image_hv
        '
        Me.image_hv.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.image_hv.Image = CType(resources.GetObject("image_hv.Image"), System.Drawing.Image)
        Me.image_hv.Location = New System.Drawing.Point(1, 40)
        Me.image_hv.Name = "image_hv"
        Me.image_hv.Size = New System.Drawing.Size(120, 26)
        Me.image_hv.Visible = False
        '
        'image_press
        '
        Me.image_press.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.image_press.Image = CType(resources.GetObject("image_press.Image"), System.Drawing.Image)
        Me.image_press.Location = New System.Drawing.Point(0, 69)
        Me.image_press.Name = "image_press"
        Me.image_press.Size = New System.Drawing.Size(121, 31)
        Me.image_press.Visible = False
        '
        'label_test_data
        '
        Me.label_test_data.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_test_data.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.label_test_data.ForeColor = System.Drawing.Color.DarkGreen
        Me.label_test_data.Location = New System.Drawing.Point(37, 4)
        Me.label_test_data.Name = "label_test_data"
        Me.label_test_data.Size = New System.Drawing.Size(57, 31)
        Me.label_test_data.Text = "TEST DATA"
        Me.label_test_data.Visible = False
        '
        'LabelAValue
        '
        Me.LabelAValue.BackColor = System.Drawing.Color.White
        Me.LabelAValue.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelAValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelAValue.Location = New System.Drawing.Point(3, 134)
        Me.LabelAValue.Name = "LabelAValue"
        Me.LabelAValue.Size = New System.Drawing.Size(261, 22)
        Me.LabelAValue.Text = "ADAPTER VALUE"
        Me.LabelAValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelAValue.Visible = False
        '
        'LabelRemote
        '
        Me.LabelRemote.BackColor = System.Drawing.Color.Red
        Me.LabelRemote.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRemote.ForeColor = System.Drawing.Color.White
        Me.LabelRemote.Location = New System.Drawing.Point(4, 135)
        Me.LabelRemote.Name = "LabelRemote"
        Me.LabelRemote.Size = New System.Drawing.Size(145, 20)
        Me.LabelRemote.Text = "REMOTE MODE"
        Me.LabelRemote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelRemote.Visible = False
        '
        'panel_op_res
        '
        Me.panel_op_res.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panel_op_res.Controls.Add(Me.label_v_drop)
        Me.panel_op_res.Controls.Add(Me.label_v_drop_title)
        Me.panel_op_res.Controls.Add(Me.label_op_ohms_title)
        Me.panel_op_res.Controls.Add(Me.label_v_load_off)
        Me.panel_op_res.Controls.Add(Me.label_v_load_on)
        Me.panel_op_res.Controls.Add(Me.label_v_load_on_title)
        Me.panel_op_res.Controls.Add(Me.label_v_load_off_title)
        Me.panel_op_res.Controls.Add(Me.label_op_ohms)
        Me.panel_op_res.Location = New System.Drawing.Point(3, 4)
        Me.panel_op_res.Name = "panel_op_res"
        Me.panel_op_res.Size = New System.Drawing.Size(28, 30)
        Me.panel_op_res.Visible = False
        '
        'label_v_drop
        '
        Me.label_v_drop.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_drop.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_drop.ForeColor = System.Drawing.Color.Yellow
        Me.label_v_drop.Location = New System.Drawing.Point(2, 73)
        Me.label_v_drop.Name = "label_v_drop"
        Me.label_v_drop.Size = New System.Drawing.Size(117, 18)
        Me.label_v_drop.Text = "000.000V"
        Me.label_v_drop.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_v_drop_title
        '
        Me.label_v_drop_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_drop_title.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_drop_title.ForeColor = System.Drawing.Color.White
        Me.label_v_drop_title.Location = New System.Drawing.Point(2, 60)
        Me.label_v_drop_title.Name = "label_v_drop_title"
        Me.label_v_drop_title.Size = New System.Drawing.Size(117, 13)
        Me.label_v_drop_title.Text = "VOLTAGE DROP"
        Me.label_v_drop_title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_op_ohms_title
        '
        Me.label_op_ohms_title.BackColor = System.Drawing.Color.White
        Me.label_op_ohms_title.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.label_op_ohms_title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_op_ohms_title.Location = New System.Drawing.Point(2, 90)
        Me.label_op_ohms_title.Name = "label_op_ohms_title"
        Me.label_op_ohms_title.Size = New System.Drawing.Size(117, 17)
        Me.label_op_ohms_title.Text = "OUTPUT OHMS"
        Me.label_op_ohms_title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_v_load_off
        '
        Me.label_v_load_off.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_load_off.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_load_off.ForeColor = System.Drawing.Color.Yellow
        Me.label_v_load_off.Location = New System.Drawing.Point(2, 44)
        Me.label_v_load_off.Name = "label_v_load_off"
        Me.label_v_load_off.Size = New System.Drawing.Size(117, 18)
        Me.label_v_load_off.Text = "000.000V"
        Me.label_v_load_off.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_v_load_on
        '
        Me.label_v_load_on.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_load_on.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_load_on.ForeColor = System.Drawing.Color.Yellow
        Me.label_v_load_on.Location = New System.Drawing.Point(2, 15)
        Me.label_v_load_on.Name = "label_v_load_on"
        Me.label_v_load_on.Size = New System.Drawing.Size(117, 18)
        Me.label_v_load_on.Text = "000.000V"
        Me.label_v_load_on.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_v_load_on_title
        '
        Me.label_v_load_on_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_load_on_title.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_load_on_title.ForeColor = System.Drawing.Color.White
        Me.label_v_load_on_title.Location = New System.Drawing.Point(2, 2)
        Me.label_v_load_on_title.Name = "label_v_load_on_title"
        Me.label_v_load_on_title.Size = New System.Drawing.Size(117, 13)
        Me.label_v_load_on_title.Text = "VOLTS (LOAD ON)"
        Me.label_v_load_on_title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_v_load_off_title
        '
        Me.label_v_load_off_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_v_load_off_title.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.label_v_load_off_title.ForeColor = System.Drawing.Color.White
        Me.label_v_load_off_title.Location = New System.Drawing.Point(2, 31)
        Me.label_v_load_off_title.Name = "label_v_load_off_title"
        Me.label_v_load_off_title.Size = New System.Drawing.Size(117, 13)
        Me.label_v_load_off_title.Text = "VOLTS (LOAD OFF)"
        Me.label_v_load_off_title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_op_ohms
        '
        Me.label_op_ohms.BackColor = System.Drawing.Color.White
        Me.label_op_ohms.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_op_ohms.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_op_ohms.Location = New System.Drawing.Point(2, 102)
        Me.label_op_ohms.Name = "label_op_ohms"
        Me.label_op_ohms.Size = New System.Drawing.Size(117, 22)
        Me.label_op_ohms.Text = "-100.999Ω"
        Me.label_op_ohms.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelMainDigits
        '
        Me.LabelMainDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelMainDigits.Font = New System.Drawing.Font("Tahoma", 54.0!, System.Drawing.FontStyle.Bold)
        Me.LabelMainDigits.ForeColor = System.Drawing.Color.Black
        Me.LabelMainDigits.Location = New System.Drawing.Point(4, -5)
        Me.LabelMainDigits.Name = "LabelMainDigits"
        Me.LabelMainDigits.Size = New System.Drawing.Size(627, 94)
        Me.LabelMainDigits.Text = "1.234A"
        Me.LabelMainDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Labelmode
        '
        Me.Labelmode.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Labelmode.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Labelmode.ForeColor = System.Drawing.Color.White
        Me.Labelmode.Location = New System.Drawing.Point(0, 132)
        Me.Labelmode.Name = "Labelmode"
        Me.Labelmode.Size = New System.Drawing.Size(646, 27)
        Me.Labelmode.Text = "INITIALISING...  "
        Me.Labelmode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelAuxDigits
        '
        Me.labelAuxDigits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelAuxDigits.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Bold)
        Me.labelAuxDigits.ForeColor = System.Drawing.Color.Maroon
        Me.labelAuxDigits.Location = New System.Drawing.Point(127, 81)
        Me.labelAuxDigits.Name = "labelAuxDigits"
        Me.labelAuxDigits.Size = New System.Drawing.Size(500, 49)
        Me.labelAuxDigits.Text = "1.234V"
        Me.labelAuxDigits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'panel_min
        '
        Me.panel_min.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panel_min.Controls.Add(Me.label_min)
        Me.panel_min.Controls.Add(Me.label_min_header)
        Me.panel_min.Location = New System.Drawing.Point(9, 51)
        Me.panel_min.Name = "panel_min"
        Me.panel_min.Size = New System.Drawing.Size(155, 53)
        Me.panel_min.Visible = False
        '
        'label_min
        '
        Me.label_min.BackColor = System.Drawing.Color.White
        Me.label_min.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_min.ForeColor = System.Drawing.Color.Black
        Me.label_min.Location = New System.Drawing.Point(2, 23)
        Me.label_min.Name = "label_min"
        Me.label_min.Size = New System.Drawing.Size(151, 28)
        Me.label_min.Text = "-"
        Me.label_min.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_min_header
        '
        Me.label_min_header.BackColor = System.Drawing.Color.White
        Me.label_min_header.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_min_header.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_min_header.Location = New System.Drawing.Point(2, 2)
        Me.label_min_header.Name = "label_min_header"
        Me.label_min_header.Size = New System.Drawing.Size(151, 21)
        Me.label_min_header.Text = "MINIMUM"
        Me.label_min_header.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_max
        '
        Me.label_max.BackColor = System.Drawing.Color.White
        Me.label_max.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_max.ForeColor = System.Drawing.Color.Black
        Me.label_max.Location = New System.Drawing.Point(2, 23)
        Me.label_max.Name = "label_max"
        Me.label_max.Size = New System.Drawing.Size(151, 28)
        Me.label_max.Text = "-"
        Me.label_max.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_max_header
        '
        Me.label_max_header.BackColor = System.Drawing.Color.White
        Me.label_max_header.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.label_max_header.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_max_header.Location = New System.Drawing.Point(2, 2)
        Me.label_max_header.Name = "label_max_header"
        Me.label_max_header.Size = New System.Drawing.Size(151, 21)
        Me.label_max_header.Text = "MAXIMUM"
        Me.label_max_header.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelSample
        '
        Me.LabelSample.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelSample.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelSample.ForeColor = System.Drawing.Color.White
        Me.LabelSample.Location = New System.Drawing.Point(622, 5)
        Me.LabelSample.Name = "LabelSample"
        Me.LabelSample.Size = New System.Drawing.Size(18, 22)
        Me.LabelSample.Text = "S"
        Me.LabelSample.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelSample.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Controls.Add(Me.label_null_inf)
        Me.Panel2.Controls.Add(Me.LabelFilter)
        Me.Panel2.Controls.Add(Me.LabelSample)
        Me.Panel2.Controls.Add(Me.LabelAuto)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.labelIcon1)
        Me.Panel2.Controls.Add(Me.labelRange)
        Me.Panel2.Location = New System.Drawing.Point(9, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(646, 31)
        '
        'label_null_inf
        '
        Me.label_null_inf.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_null_inf.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.label_null_inf.ForeColor = System.Drawing.Color.White
        Me.label_null_inf.Location = New System.Drawing.Point(438, 5)
        Me.label_null_inf.Name = "label_null_inf"
        Me.label_null_inf.Size = New System.Drawing.Size(50, 22)
        Me.label_null_inf.Text = "NULL"
        Me.label_null_inf.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.label_null_inf.Visible = False
        '
        'LabelFilter
        '
        Me.LabelFilter.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelFilter.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelFilter.ForeColor = System.Drawing.Color.White
        Me.LabelFilter.Location = New System.Drawing.Point(491, 5)
        Me.LabelFilter.Name = "LabelFilter"
        Me.LabelFilter.Size = New System.Drawing.Size(67, 22)
        Me.LabelFilter.Text = "FILTER"
        Me.LabelFilter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelFilter.Visible = False
        '
        'LabelAuto
        '
        Me.LabelAuto.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelAuto.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelAuto.ForeColor = System.Drawing.Color.White
        Me.LabelAuto.Location = New System.Drawing.Point(561, 5)
        Me.LabelAuto.Name = "LabelAuto"
        Me.LabelAuto.Size = New System.Drawing.Size(58, 22)
        Me.LabelAuto.Text = "AUTO"
        Me.LabelAuto.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelAuto.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(17, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 10)
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(5, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(10, 10)
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(17, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 10)
        '
        'labelIcon1
        '
        Me.labelIcon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelIcon1.Location = New System.Drawing.Point(5, 4)
        Me.labelIcon1.Name = "labelIcon1"
        Me.labelIcon1.Size = New System.Drawing.Size(10, 10)
        '
        'labelRange
        '
        Me.labelRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labelRange.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelRange.Location = New System.Drawing.Point(32, 3)
        Me.labelRange.Name = "labelRange"
        Me.labelRange.Size = New System.Drawing.Size(533, 23)
        Me.labelRange.Text = "RANGE"
        '
        'panelFunctions
        '
        Me.panelFunctions.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelFunctions.Location = New System.Drawing.Point(659, 0)
        Me.panelFunctions.Name = "panelFunctions"
        Me.panelFunctions.Size = New System.Drawing.Size(141, 480)
        '
        'PanelKeyInput
        '
        Me.PanelKeyInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelKeyInput.Controls.Add(Me.labelKeyInput)
        Me.PanelKeyInput.Location = New System.Drawing.Point(9, 202)
        Me.PanelKeyInput.Name = "PanelKeyInput"
        Me.PanelKeyInput.Size = New System.Drawing.Size(646, 38)
        '
        'labelKeyInput
        '
        Me.labelKeyInput.BackColor = System.Drawing.Color.White
        Me.labelKeyInput.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.labelKeyInput.ForeColor = System.Drawing.Color.Black
        Me.labelKeyInput.Location = New System.Drawing.Point(2, 2)
        Me.labelKeyInput.Name = "labelKeyInput"
        Me.labelKeyInput.Size = New System.Drawing.Size(642, 34)
        Me.labelKeyInput.Text = "1232342342342134"
        Me.labelKeyInput.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelAux
        '
        Me.panelAux.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelAux.Location = New System.Drawing.Point(9, 202)
        Me.panelAux.Name = "panelAux"
        Me.panelAux.Size = New System.Drawing.Size(646, 100)
        Me.panelAux.Visible = False
        '
        'PanelMCJ
        '
        Me.PanelMCJ.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelMCJ.Controls.Add(Me.LabelCJUnits)
        Me.PanelMCJ.Controls.Add(Me.Label1)
        Me.PanelMCJ.Controls.Add(Me.Label11)
        Me.PanelMCJ.Controls.Add(Me.Label16)
        Me.PanelMCJ.Controls.Add(Me.Label17)
        Me.PanelMCJ.Controls.Add(Me.LabelMCJ)
        Me.PanelMCJ.Controls.Add(Me.LabelMCJHeader)
        Me.PanelMCJ.Location = New System.Drawing.Point(9, 241)
        Me.PanelMCJ.Name = "PanelMCJ"
        Me.PanelMCJ.Size = New System.Drawing.Size(500, 164)
        Me.PanelMCJ.Visible = False
        '
        'LabelCJUnits
        '
        Me.LabelCJUnits.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelCJUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCJUnits.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelCJUnits.Location = New System.Drawing.Point(361, 72)
        Me.LabelCJUnits.Name = "LabelCJUnits"
        Me.LabelCJUnits.Size = New System.Drawing.Size(62, 45)
        Me.LabelCJUnits.Text = "°C"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 10)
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
        Me.LabelMCJHeader.Location = New System.Drawing.Point(37, 8)
        Me.LabelMCJHeader.Name = "LabelMCJHeader"
        Me.LabelMCJHeader.Size = New System.Drawing.Size(590, 26)
        Me.LabelMCJHeader.Text = "ENTER MANUAL COLD JUNCTION TEMPERATURE"
        '
        'PanelVoltage
        '
        Me.PanelVoltage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelVoltage.Location = New System.Drawing.Point(9, 311)
        Me.PanelVoltage.Name = "PanelVoltage"
        Me.PanelVoltage.Size = New System.Drawing.Size(31, 100)
        Me.PanelVoltage.Visible = False
        '
        'LabelVHeader
        '
        Me.LabelVHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelVHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelVHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelVHeader.Location = New System.Drawing.Point(10, 311)
        Me.LabelVHeader.Name = "LabelVHeader"
        Me.LabelVHeader.Size = New System.Drawing.Size(81, 14)
        Me.LabelVHeader.Text = " VOLTAGE"
        Me.LabelVHeader.Visible = False
        '
        'LabelRHeader
        '
        Me.LabelRHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelRHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LabelRHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelRHeader.Location = New System.Drawing.Point(9, 202)
        Me.LabelRHeader.Name = "LabelRHeader"
        Me.LabelRHeader.Size = New System.Drawing.Size(55, 14)
        Me.LabelRHeader.Text = " RANGE"
        Me.LabelRHeader.Visible = False
        '
        'PanelLoad
        '
        Me.PanelLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelLoad.Controls.Add(Me.label_psu_I_3)
        Me.PanelLoad.Controls.Add(Me.Label33)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_6)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_5)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_4)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_2)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_7)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_1)
        Me.PanelLoad.Controls.Add(Me.Label26)
        Me.PanelLoad.Controls.Add(Me.Label25)
        Me.PanelLoad.Controls.Add(Me.Label24)
        Me.PanelLoad.Controls.Add(Me.Label23)
        Me.PanelLoad.Controls.Add(Me.Label22)
        Me.PanelLoad.Controls.Add(Me.label_psu_I_marker)
        Me.PanelLoad.Controls.Add(Me.Label20)
        Me.PanelLoad.Controls.Add(Me.PictureBox1)
        Me.PanelLoad.Location = New System.Drawing.Point(459, 323)
        Me.PanelLoad.Name = "PanelLoad"
        Me.PanelLoad.Size = New System.Drawing.Size(196, 88)
        Me.PanelLoad.Visible = False
        '
        'label_psu_I_3
        '
        Me.label_psu_I_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_3.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_3.Location = New System.Drawing.Point(247, 58)
        Me.label_psu_I_3.Name = "label_psu_I_3"
        Me.label_psu_I_3.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_3.Text = "20A"
        Me.label_psu_I_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(610, 29)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(1, 20)
        '
        'label_psu_I_6
        '
        Me.label_psu_I_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_6.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_6.Location = New System.Drawing.Point(502, 58)
        Me.label_psu_I_6.Name = "label_psu_I_6"
        Me.label_psu_I_6.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_6.Text = "50A"
        Me.label_psu_I_6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_psu_I_5
        '
        Me.label_psu_I_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_5.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_5.Location = New System.Drawing.Point(417, 58)
        Me.label_psu_I_5.Name = "label_psu_I_5"
        Me.label_psu_I_5.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_5.Text = "40A"
        Me.label_psu_I_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_psu_I_4
        '
        Me.label_psu_I_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_4.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_4.Location = New System.Drawing.Point(332, 58)
        Me.label_psu_I_4.Name = "label_psu_I_4"
        Me.label_psu_I_4.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_4.Text = "30A"
        Me.label_psu_I_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_psu_I_2
        '
        Me.label_psu_I_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_2.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_2.Location = New System.Drawing.Point(162, 58)
        Me.label_psu_I_2.Name = "label_psu_I_2"
        Me.label_psu_I_2.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_2.Text = "10A"
        Me.label_psu_I_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_psu_I_7
        '
        Me.label_psu_I_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_7.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_7.Location = New System.Drawing.Point(587, 58)
        Me.label_psu_I_7.Name = "label_psu_I_7"
        Me.label_psu_I_7.Size = New System.Drawing.Size(47, 25)
        Me.label_psu_I_7.Text = "60A"
        Me.label_psu_I_7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label_psu_I_1
        '
        Me.label_psu_I_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label_psu_I_1.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label_psu_I_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_1.Location = New System.Drawing.Point(77, 58)
        Me.label_psu_I_1.Name = "label_psu_I_1"
        Me.label_psu_I_1.Size = New System.Drawing.Size(49, 25)
        Me.label_psu_I_1.Text = "0A"
        Me.label_psu_I_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(525, 29)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(1, 20)
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(440, 29)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(1, 20)
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(355, 29)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(1, 20)
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(270, 29)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(1, 20)
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(185, 29)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(1, 20)
        '
        'label_psu_I_marker
        '
        Me.label_psu_I_marker.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.label_psu_I_marker.Location = New System.Drawing.Point(101, 29)
        Me.label_psu_I_marker.Name = "label_psu_I_marker"
        Me.label_psu_I_marker.Size = New System.Drawing.Size(1, 20)
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(101, 39)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(510, 1)
        Me.Label20.Text = "Label20"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(63, 59)
        '
        'panel_max
        '
        Me.panel_max.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.panel_max.Controls.Add(Me.label_max)
        Me.panel_max.Controls.Add(Me.label_max_header)
        Me.panel_max.Location = New System.Drawing.Point(9, 110)
        Me.panel_max.Name = "panel_max"
        Me.panel_max.Size = New System.Drawing.Size(155, 53)
        Me.panel_max.Visible = False
        '
        'PanelMem
        '
        Me.PanelMem.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelMem.Controls.Add(Me.Label27)
        Me.PanelMem.Controls.Add(Me.LabelMemInfo1)
        Me.PanelMem.Controls.Add(Me.labelmemheader)
        Me.PanelMem.Location = New System.Drawing.Point(9, 44)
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
        Me.LabelMemInfo1.Visible = False
        '
        'labelmemheader
        '
        Me.labelmemheader.BackColor = System.Drawing.Color.White
        Me.labelmemheader.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labelmemheader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelmemheader.Location = New System.Drawing.Point(2, 2)
        Me.labelmemheader.Name = "labelmemheader"
        Me.labelmemheader.Size = New System.Drawing.Size(188, 16)
        Me.labelmemheader.Text = " MEMORY MONITOR"
        Me.labelmemheader.Visible = False
        '
        'FormAdapterMeasure
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelMem)
        Me.Controls.Add(Me.panel_max)
        Me.Controls.Add(Me.PanelKeyInput)
        Me.Controls.Add(Me.PanelMCJ)
        Me.Controls.Add(Me.PanelLoad)
        Me.Controls.Add(Me.LabelVHeader)
        Me.Controls.Add(Me.LabelRHeader)
        Me.Controls.Add(Me.PanelVoltage)
        Me.Controls.Add(Me.panel_min)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.panelFunctions)
        Me.Controls.Add(Me.panelAux)
        Me.Controls.Add(Me.PanelDigits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdapterMeasure"
        Me.Text = "Adapters"
        Me.PanelStatus.ResumeLayout(False)
        Me.PanelDigits.ResumeLayout(False)
        Me.panel_op_res.ResumeLayout(False)
        Me.panel_min.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PanelKeyInput.ResumeLayout(False)
        Me.PanelMCJ.ResumeLayout(False)
        Me.PanelLoad.ResumeLayout(False)
        Me.panel_max.ResumeLayout(False)
        Me.PanelMem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
