<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.lblDevice = New System.Windows.Forms.Label()
        Me.popupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MytextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCheck = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhatsNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GiveFeedbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatisticToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeFontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdFav = New System.Windows.Forms.Button()
        Me.cmdfilldata = New System.Windows.Forms.Button()
        Me.cmdAddcust = New System.Windows.Forms.Button()
        Me.lstFirmware = New System.Windows.Forms.ListView()
        Me.mRegion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Branding = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CustNr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Version = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.build = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.url = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picXDA = New System.Windows.Forms.PictureBox()
        Me.tpTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.popupMenu.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picXDA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.FormattingEnabled = True
        Me.cmbDevice.Items.AddRange(New Object() {"C2104 (Xperia L)", "C2105 (Xperia L)", "C5303 (Xperia SP)", "C6602 (Xperia Z)", "C6603 (Xperia Z)"})
        Me.cmbDevice.Location = New System.Drawing.Point(20, 56)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(169, 21)
        Me.cmbDevice.Sorted = True
        Me.cmbDevice.TabIndex = 0
        '
        'lblDevice
        '
        Me.lblDevice.AutoSize = True
        Me.lblDevice.Location = New System.Drawing.Point(17, 40)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblDevice.TabIndex = 1
        Me.lblDevice.Text = "Device"
        '
        'popupMenu
        '
        Me.popupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MytextToolStripMenuItem})
        Me.popupMenu.Name = "ContextMenuStrip1"
        Me.popupMenu.Size = New System.Drawing.Size(175, 26)
        '
        'MytextToolStripMenuItem
        '
        Me.MytextToolStripMenuItem.Name = "MytextToolStripMenuItem"
        Me.MytextToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.MytextToolStripMenuItem.Text = "Set/unset favourite"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "1392051858_6092.ico")
        '
        'cmdCheck
        '
        Me.cmdCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCheck.Location = New System.Drawing.Point(636, 555)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(116, 40)
        Me.cmdCheck.TabIndex = 3
        Me.cmdCheck.Text = "Check for updates"
        Me.cmdCheck.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(20, 569)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(488, 26)
        Me.ProgressBar1.TabIndex = 4
        Me.ProgressBar1.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(636, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 40)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Check for firmwares"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InformationToolStripMenuItem, Me.DebugToolStripMenuItem, Me.CSVImportToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(764, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'InformationToolStripMenuItem
        '
        Me.InformationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WhatsNewToolStripMenuItem, Me.CreditsToolStripMenuItem, Me.GiveFeedbackToolStripMenuItem, Me.ToolStripSeparator1, Me.StatisticToolStripMenuItem1, Me.AboutToolStripMenuItem2})
        Me.InformationToolStripMenuItem.Name = "InformationToolStripMenuItem"
        Me.InformationToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.InformationToolStripMenuItem.Text = "Info"
        '
        'WhatsNewToolStripMenuItem
        '
        Me.WhatsNewToolStripMenuItem.Name = "WhatsNewToolStripMenuItem"
        Me.WhatsNewToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.WhatsNewToolStripMenuItem.Text = "Whats new..."
        '
        'CreditsToolStripMenuItem
        '
        Me.CreditsToolStripMenuItem.Name = "CreditsToolStripMenuItem"
        Me.CreditsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.CreditsToolStripMenuItem.Text = "Credits"
        '
        'GiveFeedbackToolStripMenuItem
        '
        Me.GiveFeedbackToolStripMenuItem.Name = "GiveFeedbackToolStripMenuItem"
        Me.GiveFeedbackToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.GiveFeedbackToolStripMenuItem.Text = "Give feedback"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'StatisticToolStripMenuItem1
        '
        Me.StatisticToolStripMenuItem1.Name = "StatisticToolStripMenuItem1"
        Me.StatisticToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.StatisticToolStripMenuItem1.Text = "Statistic"
        Me.StatisticToolStripMenuItem1.Visible = False
        '
        'AboutToolStripMenuItem2
        '
        Me.AboutToolStripMenuItem2.Name = "AboutToolStripMenuItem2"
        Me.AboutToolStripMenuItem2.Size = New System.Drawing.Size(148, 22)
        Me.AboutToolStripMenuItem2.Text = "About"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeFontToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'ChangeFontToolStripMenuItem
        '
        Me.ChangeFontToolStripMenuItem.Name = "ChangeFontToolStripMenuItem"
        Me.ChangeFontToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ChangeFontToolStripMenuItem.Text = "Change font"
        '
        'CSVImportToolStripMenuItem
        '
        Me.CSVImportToolStripMenuItem.Name = "CSVImportToolStripMenuItem"
        Me.CSVImportToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.CSVImportToolStripMenuItem.Text = "CSV-Import"
        Me.CSVImportToolStripMenuItem.Visible = False
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        Me.ToolsToolStripMenuItem.Visible = False
        '
        'cmdFav
        '
        Me.cmdFav.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFav.Location = New System.Drawing.Point(514, 555)
        Me.cmdFav.Name = "cmdFav"
        Me.cmdFav.Size = New System.Drawing.Size(116, 40)
        Me.cmdFav.TabIndex = 8
        Me.cmdFav.Text = "Check favourite updates"
        Me.cmdFav.UseVisualStyleBackColor = True
        '
        'cmdfilldata
        '
        Me.cmdfilldata.Location = New System.Drawing.Point(93, 27)
        Me.cmdfilldata.Name = "cmdfilldata"
        Me.cmdfilldata.Size = New System.Drawing.Size(96, 24)
        Me.cmdfilldata.TabIndex = 9
        Me.cmdfilldata.Text = "filldata"
        Me.cmdfilldata.UseVisualStyleBackColor = True
        Me.cmdfilldata.Visible = False
        '
        'cmdAddcust
        '
        Me.cmdAddcust.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddcust.Location = New System.Drawing.Point(484, 40)
        Me.cmdAddcust.Name = "cmdAddcust"
        Me.cmdAddcust.Size = New System.Drawing.Size(146, 40)
        Me.cmdAddcust.TabIndex = 10
        Me.cmdAddcust.Text = "Add customization number"
        Me.cmdAddcust.UseVisualStyleBackColor = True
        '
        'lstFirmware
        '
        Me.lstFirmware.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFirmware.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.mRegion, Me.Branding, Me.CustNr, Me.Version, Me.build, Me.ID, Me.url})
        Me.lstFirmware.ContextMenuStrip = Me.popupMenu
        Me.lstFirmware.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFirmware.FullRowSelect = True
        Me.lstFirmware.GridLines = True
        Me.lstFirmware.LargeImageList = Me.ImageList1
        Me.lstFirmware.Location = New System.Drawing.Point(20, 86)
        Me.lstFirmware.Name = "lstFirmware"
        Me.lstFirmware.Size = New System.Drawing.Size(732, 463)
        Me.lstFirmware.SmallImageList = Me.ImageList1
        Me.lstFirmware.TabIndex = 11
        Me.lstFirmware.UseCompatibleStateImageBehavior = False
        Me.lstFirmware.View = System.Windows.Forms.View.Details
        '
        'mRegion
        '
        Me.mRegion.Text = "Region"
        Me.mRegion.Width = 124
        '
        'Branding
        '
        Me.Branding.Text = "Branding"
        Me.Branding.Width = 200
        '
        'CustNr
        '
        Me.CustNr.Text = "CustNr"
        Me.CustNr.Width = 108
        '
        'Version
        '
        Me.Version.Text = "Version"
        Me.Version.Width = 155
        '
        'build
        '
        Me.build.Text = "Build"
        '
        'ID
        '
        Me.ID.Text = "ID"
        Me.ID.Width = 70
        '
        'url
        '
        Me.url.Text = "url"
        Me.url.Width = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(344, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(134, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'picXDA
        '
        Me.picXDA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picXDA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picXDA.Image = CType(resources.GetObject("picXDA.Image"), System.Drawing.Image)
        Me.picXDA.Location = New System.Drawing.Point(195, 30)
        Me.picXDA.Name = "picXDA"
        Me.picXDA.Size = New System.Drawing.Size(53, 47)
        Me.picXDA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picXDA.TabIndex = 13
        Me.picXDA.TabStop = False
        Me.tpTooltip.SetToolTip(Me.picXDA, "sdfsdf")
        Me.picXDA.Visible = False
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 607)
        Me.Controls.Add(Me.picXDA)
        Me.Controls.Add(Me.lstFirmware)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdAddcust)
        Me.Controls.Add(Me.cmdFav)
        Me.Controls.Add(Me.cmdfilldata)
        Me.Controls.Add(Me.lblDevice)
        Me.Controls.Add(Me.cmbDevice)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.cmdCheck)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XperiaL Update Checker by Norsaza"
        Me.popupMenu.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picXDA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents cmdCheck As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents InformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhatsNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents popupMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MytextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFav As System.Windows.Forms.Button
    Friend WithEvents GiveFeedbackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdfilldata As System.Windows.Forms.Button
    Friend WithEvents cmdAddcust As System.Windows.Forms.Button
    Friend WithEvents lstFirmware As System.Windows.Forms.ListView
    Friend WithEvents mRegion As System.Windows.Forms.ColumnHeader
    Friend WithEvents Branding As System.Windows.Forms.ColumnHeader
    Friend WithEvents CustNr As System.Windows.Forms.ColumnHeader
    Friend WithEvents Version As System.Windows.Forms.ColumnHeader
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Private WithEvents url As System.Windows.Forms.ColumnHeader
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents build As System.Windows.Forms.ColumnHeader
    Friend WithEvents picXDA As System.Windows.Forms.PictureBox
    Friend WithEvents tpTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatisticToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

End Class
