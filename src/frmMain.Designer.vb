<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnFindFile = New System.Windows.Forms.Button()
        Me.lblSourceFileLocation = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.txtComplete = New System.Windows.Forms.RichTextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.EquipmentPictureBox = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.numOffsetSecond = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstMergedFiles = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblP10OffsetInstructions = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpEquipmentInput = New System.Windows.Forms.GroupBox()
        Me.rdoGPXFiles = New System.Windows.Forms.RadioButton()
        Me.rdoP10 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numTimeZoneHours = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox_5Sec = New System.Windows.Forms.CheckBox()
        Me.Label_Wait = New System.Windows.Forms.Label()
        CType(Me.EquipmentPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOffsetSecond, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.grpEquipmentInput.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.numTimeZoneHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFindFile
        '
        Me.btnFindFile.Location = New System.Drawing.Point(216, 27)
        Me.btnFindFile.Name = "btnFindFile"
        Me.btnFindFile.Size = New System.Drawing.Size(136, 23)
        Me.btnFindFile.TabIndex = 0
        Me.btnFindFile.Text = "Find Input File(s)"
        Me.btnFindFile.UseVisualStyleBackColor = True
        '
        'lblSourceFileLocation
        '
        Me.lblSourceFileLocation.AutoSize = True
        Me.lblSourceFileLocation.Location = New System.Drawing.Point(217, 60)
        Me.lblSourceFileLocation.Name = "lblSourceFileLocation"
        Me.lblSourceFileLocation.Size = New System.Drawing.Size(29, 13)
        Me.lblSourceFileLocation.TabIndex = 1
        Me.lblSourceFileLocation.Text = "Path"
        Me.lblSourceFileLocation.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtComplete
        '
        Me.txtComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComplete.Location = New System.Drawing.Point(412, 109)
        Me.txtComplete.Name = "txtComplete"
        Me.txtComplete.ReadOnly = True
        Me.txtComplete.Size = New System.Drawing.Size(342, 584)
        Me.txtComplete.TabIndex = 6
        Me.txtComplete.TabStop = False
        Me.txtComplete.Text = ""
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "P10Pro.jpeg")
        Me.ImageList1.Images.SetKeyName(1, "GPXFilePic.png")
        '
        'EquipmentPictureBox
        '
        Me.EquipmentPictureBox.Image = CType(resources.GetObject("EquipmentPictureBox.Image"), System.Drawing.Image)
        Me.EquipmentPictureBox.Location = New System.Drawing.Point(12, 180)
        Me.EquipmentPictureBox.Name = "EquipmentPictureBox"
        Me.EquipmentPictureBox.Size = New System.Drawing.Size(184, 208)
        Me.EquipmentPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.EquipmentPictureBox.TabIndex = 7
        Me.EquipmentPictureBox.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(659, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(82, 99)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'numOffsetSecond
        '
        Me.numOffsetSecond.Font = New System.Drawing.Font("Microsoft Sans Serif", 15!)
        Me.numOffsetSecond.Location = New System.Drawing.Point(113, 6)
        Me.numOffsetSecond.Maximum = New Decimal(New Integer() {7210, 0, 0, 0})
        Me.numOffsetSecond.Minimum = New Decimal(New Integer() {7210, 0, 0, -2147483648})
        Me.numOffsetSecond.Name = "numOffsetSecond"
        Me.numOffsetSecond.Size = New System.Drawing.Size(47, 30)
        Me.numOffsetSecond.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Offset Seconds"
        '
        'lstMergedFiles
        '
        Me.lstMergedFiles.FormattingEnabled = True
        Me.lstMergedFiles.Location = New System.Drawing.Point(208, 180)
        Me.lstMergedFiles.Name = "lstMergedFiles"
        Me.lstMergedFiles.Size = New System.Drawing.Size(188, 212)
        Me.lstMergedFiles.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(315, 159)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Files worked on"
        '
        'lblP10OffsetInstructions
        '
        Me.lblP10OffsetInstructions.Location = New System.Drawing.Point(176, 6)
        Me.lblP10OffsetInstructions.Name = "lblP10OffsetInstructions"
        Me.lblP10OffsetInstructions.Size = New System.Drawing.Size(187, 42)
        Me.lblP10OffsetInstructions.TabIndex = 15
        Me.lblP10OffsetInstructions.Text = "Offset Subtracts Seconds from the Arrival Time at each position"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(419, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 13)
        Me.Label5.TabIndex = 16
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label_Wait)
        Me.Panel1.Controls.Add(Me.grpEquipmentInput)
        Me.Panel1.Controls.Add(Me.btnFindFile)
        Me.Panel1.Controls.Add(Me.lblSourceFileLocation)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(754, 109)
        Me.Panel1.TabIndex = 18
        '
        'grpEquipmentInput
        '
        Me.grpEquipmentInput.Controls.Add(Me.rdoGPXFiles)
        Me.grpEquipmentInput.Controls.Add(Me.rdoP10)
        Me.grpEquipmentInput.Location = New System.Drawing.Point(26, 13)
        Me.grpEquipmentInput.Name = "grpEquipmentInput"
        Me.grpEquipmentInput.Size = New System.Drawing.Size(184, 77)
        Me.grpEquipmentInput.TabIndex = 18
        Me.grpEquipmentInput.TabStop = False
        Me.grpEquipmentInput.Text = "Equipment Input"
        '
        'rdoGPXFiles
        '
        Me.rdoGPXFiles.AutoSize = True
        Me.rdoGPXFiles.Location = New System.Drawing.Point(6, 43)
        Me.rdoGPXFiles.Name = "rdoGPXFiles"
        Me.rdoGPXFiles.Size = New System.Drawing.Size(71, 17)
        Me.rdoGPXFiles.TabIndex = 1
        Me.rdoGPXFiles.Text = "GPX Files"
        Me.rdoGPXFiles.UseVisualStyleBackColor = True
        '
        'rdoP10
        '
        Me.rdoP10.AutoSize = True
        Me.rdoP10.Checked = True
        Me.rdoP10.Location = New System.Drawing.Point(6, 20)
        Me.rdoP10.Name = "rdoP10"
        Me.rdoP10.Size = New System.Drawing.Size(93, 17)
        Me.rdoP10.TabIndex = 0
        Me.rdoP10.TabStop = True
        Me.rdoP10.Text = "P10 Columbus"
        Me.rdoP10.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.numTimeZoneHours)
        Me.Panel2.Controls.Add(Me.CheckBox_5Sec)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.EquipmentPictureBox)
        Me.Panel2.Controls.Add(Me.numOffsetSecond)
        Me.Panel2.Controls.Add(Me.lstMergedFiles)
        Me.Panel2.Controls.Add(Me.lblP10OffsetInstructions)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 109)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(412, 584)
        Me.Panel2.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(176, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(187, 42)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "South Africa= +2 Hours"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 30)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Time Zone Hours"
        '
        'numTimeZoneHours
        '
        Me.numTimeZoneHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 15!)
        Me.numTimeZoneHours.Location = New System.Drawing.Point(113, 63)
        Me.numTimeZoneHours.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numTimeZoneHours.Minimum = New Decimal(New Integer() {3, 0, 0, -2147483648})
        Me.numTimeZoneHours.Name = "numTimeZoneHours"
        Me.numTimeZoneHours.Size = New System.Drawing.Size(47, 30)
        Me.numTimeZoneHours.TabIndex = 19
        '
        'CheckBox_5Sec
        '
        Me.CheckBox_5Sec.AutoSize = True
        Me.CheckBox_5Sec.Checked = True
        Me.CheckBox_5Sec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_5Sec.Location = New System.Drawing.Point(12, 141)
        Me.CheckBox_5Sec.Name = "CheckBox_5Sec"
        Me.CheckBox_5Sec.Size = New System.Drawing.Size(235, 17)
        Me.CheckBox_5Sec.TabIndex = 18
        Me.CheckBox_5Sec.Text = "Only Keep logs with 5 seconds gaps or more"
        Me.CheckBox_5Sec.UseVisualStyleBackColor = True
        '
        'Label_Wait
        '
        Me.Label_Wait.AutoSize = True
        Me.Label_Wait.Font = New System.Drawing.Font("Microsoft Sans Serif", 15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Wait.Location = New System.Drawing.Point(248, 80)
        Me.Label_Wait.Name = "Label_Wait"
        Me.Label_Wait.Size = New System.Drawing.Size(147, 25)
        Me.Label_Wait.TabIndex = 19
        Me.Label_Wait.Text = "Please Wait......"
        Me.Label_Wait.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 693)
        Me.Controls.Add(Me.txtComplete)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set in code"
        CType(Me.EquipmentPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOffsetSecond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpEquipmentInput.ResumeLayout(False)
        Me.grpEquipmentInput.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.numTimeZoneHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnFindFile As Button
    Friend WithEvents lblSourceFileLocation As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents txtComplete As RichTextBox
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents EquipmentPictureBox As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents numOffsetSecond As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents lstMergedFiles As ListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblP10OffsetInstructions As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CheckBox_5Sec As CheckBox
    Friend WithEvents grpEquipmentInput As GroupBox
    Friend WithEvents rdoGPXFiles As RadioButton
    Friend WithEvents rdoP10 As RadioButton
    Friend WithEvents Label4 As Label
    Friend WithEvents numTimeZoneHours As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents Label_Wait As Label
End Class
