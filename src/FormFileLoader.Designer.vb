<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFileLoader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFileLoader))
        Me.listBoxFiles = New System.Windows.Forms.ListBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.labelIcon1 = New System.Windows.Forms.Label
        Me.labelHeading = New System.Windows.Forms.Label
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.LabelDial = New System.Windows.Forms.Label
        Me.PanelLoad = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LabelLoadHeading = New System.Windows.Forms.Label
        Me.LabelUpdate4 = New System.Windows.Forms.Label
        Me.LabelUpdate3 = New System.Windows.Forms.Label
        Me.LabelUpdate2 = New System.Windows.Forms.Label
        Me.LabelUpdate1 = New System.Windows.Forms.Label
        Me.LabelUpdate = New System.Windows.Forms.Label
        Me.LabelMenuMarker = New System.Windows.Forms.PictureBox
        Me.PictureDial = New System.Windows.Forms.PictureBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.PanelLoad.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'listBoxFiles
        '
        Me.listBoxFiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.listBoxFiles.Font = New System.Drawing.Font("Meiryo", 18.0!, System.Drawing.FontStyle.Bold)
        Me.listBoxFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.listBoxFiles.Location = New System.Drawing.Point(116, 43)
        Me.listBoxFiles.Name = "listBoxFiles"
        Me.listBoxFiles.Size = New System.Drawing.Size(524, 434)
        Me.listBoxFiles.TabIndex = 0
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
        Me.Panel2.Size = New System.Drawing.Size(640, 31)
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
        Me.labelHeading.Font = New System.Drawing.Font("Meiryo", 14.0!, System.Drawing.FontStyle.Bold)
        Me.labelHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.labelHeading.Location = New System.Drawing.Point(31, 3)
        Me.labelHeading.Name = "labelHeading"
        Me.labelHeading.Size = New System.Drawing.Size(510, 23)
        Me.labelHeading.Text = "SELECT A PROCEDURE"
        '
        'panelButtons
        '
        Me.panelButtons.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelButtons.Location = New System.Drawing.Point(659, 0)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(141, 480)
        '
        'LabelDial
        '
        Me.LabelDial.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDial.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelDial.Location = New System.Drawing.Point(28, 251)
        Me.LabelDial.Name = "LabelDial"
        Me.LabelDial.Size = New System.Drawing.Size(35, 26)
        Me.LabelDial.Text = "1"
        Me.LabelDial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelLoad
        '
        Me.PanelLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.PanelLoad.Controls.Add(Me.Panel1)
        Me.PanelLoad.Location = New System.Drawing.Point(0, 100)
        Me.PanelLoad.Name = "PanelLoad"
        Me.PanelLoad.Size = New System.Drawing.Size(110, 82)
        Me.PanelLoad.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.LabelLoadHeading)
        Me.Panel1.Controls.Add(Me.LabelUpdate4)
        Me.Panel1.Controls.Add(Me.LabelUpdate3)
        Me.Panel1.Controls.Add(Me.LabelUpdate2)
        Me.Panel1.Controls.Add(Me.LabelUpdate1)
        Me.Panel1.Controls.Add(Me.LabelUpdate)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 177)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(17, 144)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(601, 26)
        '
        'LabelLoadHeading
        '
        Me.LabelLoadHeading.Font = New System.Drawing.Font("Meiryo", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LabelLoadHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelLoadHeading.Location = New System.Drawing.Point(61, 14)
        Me.LabelLoadHeading.Name = "LabelLoadHeading"
        Me.LabelLoadHeading.Size = New System.Drawing.Size(363, 28)
        Me.LabelLoadHeading.Text = "Loading Procedure..."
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
        Me.LabelUpdate.Font = New System.Drawing.Font("Meiryo", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelUpdate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelUpdate.Location = New System.Drawing.Point(17, 61)
        Me.LabelUpdate.Name = "LabelUpdate"
        Me.LabelUpdate.Size = New System.Drawing.Size(601, 80)
        Me.LabelUpdate.Text = "-"
        '
        'LabelMenuMarker
        '
        Me.LabelMenuMarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.LabelMenuMarker.Location = New System.Drawing.Point(45, 58)
        Me.LabelMenuMarker.Name = "LabelMenuMarker"
        Me.LabelMenuMarker.Size = New System.Drawing.Size(75, 4)
        '
        'PictureDial
        '
        Me.PictureDial.Image = CType(resources.GetObject("PictureDial.Image"), System.Drawing.Image)
        Me.PictureDial.Location = New System.Drawing.Point(4, 221)
        Me.PictureDial.Name = "PictureDial"
        Me.PictureDial.Size = New System.Drawing.Size(85, 81)
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(0, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 434)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(0, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 440)
        '
        'FormFileLoader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelLoad)
        Me.Controls.Add(Me.listBoxFiles)
        Me.Controls.Add(Me.LabelMenuMarker)
        Me.Controls.Add(Me.LabelDial)
        Me.Controls.Add(Me.panelButtons)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PictureDial)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label12)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "FormFileLoader"
        Me.Text = "FormFileLoader"
        Me.Panel2.ResumeLayout(False)
        Me.PanelLoad.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private listBoxFiles As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Private WithEvents labelHeading As System.Windows.Forms.Label
    Private WithEvents panelButtons As System.Windows.Forms.Panel
    Friend WithEvents LabelDial As System.Windows.Forms.Label
    Friend WithEvents PanelLoad As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelLoadHeading As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate4 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate3 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate2 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate1 As System.Windows.Forms.Label
    Friend WithEvents LabelUpdate As System.Windows.Forms.Label
    Friend WithEvents LabelMenuMarker As System.Windows.Forms.PictureBox
    Friend WithEvents PictureDial As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
