<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FirmwareUpdateForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FirmwareUpdateForm))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblInstructionsTitle = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.cmdUpdateFirmware = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblToolTitle = New System.Windows.Forms.Label()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.cmdMinimize = New System.Windows.Forms.Button()
        Me.picToolHeader = New System.Windows.Forms.PictureBox()
        Me.cmdGetCurrentFirmwareVersion = New System.Windows.Forms.Button()
        Me.lblVersionNumber = New System.Windows.Forms.Label()
        Me.lblSupportedVersions = New System.Windows.Forms.Label()
        Me.lblSupportTitle = New System.Windows.Forms.Label()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picToolHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.PictureBox2.Image = Global.WindowsApplication1.My.Resources.Resources.GearIcon2
        Me.PictureBox2.Location = New System.Drawing.Point(636, 7)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 27)
        Me.PictureBox2.TabIndex = 128
        Me.PictureBox2.TabStop = False
        '
        'lblInstructionsTitle
        '
        Me.lblInstructionsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructionsTitle.ForeColor = System.Drawing.SystemColors.Control
        Me.lblInstructionsTitle.Location = New System.Drawing.Point(4, 240)
        Me.lblInstructionsTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInstructionsTitle.Name = "lblInstructionsTitle"
        Me.lblInstructionsTitle.Size = New System.Drawing.Size(192, 28)
        Me.lblInstructionsTitle.TabIndex = 127
        Me.lblInstructionsTitle.Text = "Instructions"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1200
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.SystemColors.Control
        Me.lblInstructions.Location = New System.Drawing.Point(9, 268)
        Me.lblInstructions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(699, 142)
        Me.lblInstructions.TabIndex = 126
        Me.lblInstructions.Text = resources.GetString("lblInstructions.Text")
        '
        'cmdUpdateFirmware
        '
        Me.cmdUpdateFirmware.BackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.cmdUpdateFirmware.FlatAppearance.BorderSize = 0
        Me.cmdUpdateFirmware.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUpdateFirmware.ForeColor = System.Drawing.Color.Black
        Me.cmdUpdateFirmware.Location = New System.Drawing.Point(515, 414)
        Me.cmdUpdateFirmware.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdUpdateFirmware.Name = "cmdUpdateFirmware"
        Me.cmdUpdateFirmware.Size = New System.Drawing.Size(193, 28)
        Me.cmdUpdateFirmware.TabIndex = 121
        Me.cmdUpdateFirmware.Text = "Update Camera Firmware"
        Me.cmdUpdateFirmware.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.Transparent
        Me.cmdClose.Location = New System.Drawing.Point(697, -1)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(35, 37)
        Me.cmdClose.TabIndex = 123
        Me.cmdClose.Text = "X"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblToolTitle
        '
        Me.lblToolTitle.AutoSize = True
        Me.lblToolTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.lblToolTitle.Font = New System.Drawing.Font("Century Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToolTitle.ForeColor = System.Drawing.Color.White
        Me.lblToolTitle.Location = New System.Drawing.Point(8, 91)
        Me.lblToolTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblToolTitle.Name = "lblToolTitle"
        Me.lblToolTitle.Size = New System.Drawing.Size(225, 23)
        Me.lblToolTitle.TabIndex = 122
        Me.lblToolTitle.Text = "Firmware Update Tool"
        '
        'Timer3
        '
        Me.Timer3.Interval = 8500
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'cmdMinimize
        '
        Me.cmdMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.cmdMinimize.FlatAppearance.BorderSize = 0
        Me.cmdMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMinimize.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMinimize.ForeColor = System.Drawing.Color.Transparent
        Me.cmdMinimize.Location = New System.Drawing.Point(665, -5)
        Me.cmdMinimize.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdMinimize.Name = "cmdMinimize"
        Me.cmdMinimize.Size = New System.Drawing.Size(32, 39)
        Me.cmdMinimize.TabIndex = 124
        Me.cmdMinimize.Text = "_"
        Me.cmdMinimize.UseVisualStyleBackColor = False
        '
        'picToolHeader
        '
        Me.picToolHeader.Image = Global.WindowsApplication1.My.Resources.Resources.LE5_Firmware_Updater_Header
        Me.picToolHeader.Location = New System.Drawing.Point(-1, -1)
        Me.picToolHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.picToolHeader.Name = "picToolHeader"
        Me.picToolHeader.Size = New System.Drawing.Size(550, 100)
        Me.picToolHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picToolHeader.TabIndex = 125
        Me.picToolHeader.TabStop = False
        '
        'cmdGetCurrentFirmwareVersion
        '
        Me.cmdGetCurrentFirmwareVersion.BackColor = System.Drawing.Color.Silver
        Me.cmdGetCurrentFirmwareVersion.FlatAppearance.BorderSize = 0
        Me.cmdGetCurrentFirmwareVersion.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGetCurrentFirmwareVersion.ForeColor = System.Drawing.Color.Black
        Me.cmdGetCurrentFirmwareVersion.Location = New System.Drawing.Point(11, 414)
        Me.cmdGetCurrentFirmwareVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdGetCurrentFirmwareVersion.Name = "cmdGetCurrentFirmwareVersion"
        Me.cmdGetCurrentFirmwareVersion.Size = New System.Drawing.Size(276, 28)
        Me.cmdGetCurrentFirmwareVersion.TabIndex = 129
        Me.cmdGetCurrentFirmwareVersion.Text = "Get Current Firmware Version on Camera"
        Me.cmdGetCurrentFirmwareVersion.UseVisualStyleBackColor = False
        '
        'lblVersionNumber
        '
        Me.lblVersionNumber.AutoSize = True
        Me.lblVersionNumber.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblVersionNumber.Location = New System.Drawing.Point(315, 425)
        Me.lblVersionNumber.Name = "lblVersionNumber"
        Me.lblVersionNumber.Size = New System.Drawing.Size(56, 17)
        Me.lblVersionNumber.TabIndex = 130
        Me.lblVersionNumber.Text = "Version"
        '
        'lblSupportedVersions
        '
        Me.lblSupportedVersions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupportedVersions.ForeColor = System.Drawing.SystemColors.Control
        Me.lblSupportedVersions.Location = New System.Drawing.Point(120, 142)
        Me.lblSupportedVersions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupportedVersions.Name = "lblSupportedVersions"
        Me.lblSupportedVersions.Size = New System.Drawing.Size(599, 81)
        Me.lblSupportedVersions.TabIndex = 131
        Me.lblSupportedVersions.Text = "* LE4 Version: v11.02.56" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "* LE4 mini Version: v12.02.56" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "* LE5 Version: v0.1.7" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "* LE5 Lite Version: v14.02.56"
        '
        'lblSupportTitle
        '
        Me.lblSupportTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupportTitle.ForeColor = System.Drawing.SystemColors.Control
        Me.lblSupportTitle.Location = New System.Drawing.Point(8, 139)
        Me.lblSupportTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupportTitle.Name = "lblSupportTitle"
        Me.lblSupportTitle.Size = New System.Drawing.Size(104, 28)
        Me.lblSupportTitle.TabIndex = 132
        Me.lblSupportTitle.Text = "Supports"
        '
        'FirmwareUpdateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(732, 468)
        Me.Controls.Add(Me.lblSupportTitle)
        Me.Controls.Add(Me.lblSupportedVersions)
        Me.Controls.Add(Me.lblVersionNumber)
        Me.Controls.Add(Me.cmdGetCurrentFirmwareVersion)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblInstructionsTitle)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.cmdUpdateFirmware)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblToolTitle)
        Me.Controls.Add(Me.cmdMinimize)
        Me.Controls.Add(Me.picToolHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FirmwareUpdateForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LE5 Firmware Update"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picToolHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblInstructionsTitle As Label
    Friend WithEvents Timer2 As Timer
    Friend WithEvents lblInstructions As Label
    Friend WithEvents cmdUpdateFirmware As Button
    Friend WithEvents cmdClose As Button
    Friend WithEvents lblToolTitle As Label
    Friend WithEvents Timer3 As Timer
    Friend WithEvents Timer1 As Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdMinimize As Button
    Friend WithEvents picToolHeader As PictureBox
    Friend WithEvents cmdGetCurrentFirmwareVersion As Button
    Friend WithEvents lblVersionNumber As Label
    Friend WithEvents lblSupportedVersions As Label
    Friend WithEvents lblSupportTitle As Label
End Class
