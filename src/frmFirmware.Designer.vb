<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFirmware
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dataFirmware = New System.Windows.Forms.DataGridView()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.myversion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mydesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mylink = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.username = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.useradded = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.report = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.dataFirmware, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(872, 493)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 28)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "&Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dataFirmware
        '
        Me.dataFirmware.AllowUserToAddRows = False
        Me.dataFirmware.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataFirmware.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.myversion, Me.mydesc, Me.mylink, Me.username, Me.useradded, Me.report})
        Me.dataFirmware.Location = New System.Drawing.Point(14, 12)
        Me.dataFirmware.Name = "dataFirmware"
        Me.dataFirmware.ReadOnly = True
        Me.dataFirmware.Size = New System.Drawing.Size(957, 464)
        Me.dataFirmware.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(14, 493)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 28)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Add firmware"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'myversion
        '
        Me.myversion.HeaderText = "Version"
        Me.myversion.Name = "myversion"
        Me.myversion.ReadOnly = True
        '
        'mydesc
        '
        Me.mydesc.HeaderText = "Description"
        Me.mydesc.Name = "mydesc"
        Me.mydesc.ReadOnly = True
        Me.mydesc.Width = 300
        '
        'mylink
        '
        Me.mylink.HeaderText = "Link"
        Me.mylink.Name = "mylink"
        Me.mylink.ReadOnly = True
        Me.mylink.Width = 200
        '
        'username
        '
        Me.username.HeaderText = "posted by"
        Me.username.Name = "username"
        Me.username.ReadOnly = True
        Me.username.Width = 150
        '
        'useradded
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.NullValue = False
        Me.useradded.DefaultCellStyle = DataGridViewCellStyle1
        Me.useradded.HeaderText = "from User"
        Me.useradded.Name = "useradded"
        Me.useradded.ReadOnly = True
        Me.useradded.Width = 60
        '
        'report
        '
        Me.report.HeaderText = "Report link"
        Me.report.Name = "report"
        Me.report.ReadOnly = True
        Me.report.Text = "Report dead link"
        Me.report.UseColumnTextForButtonValue = True
        '
        'frmFirmware
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 533)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.dataFirmware)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFirmware"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Firmware"
        CType(Me.dataFirmware, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents dataFirmware As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents myversion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mydesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mylink As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents username As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents useradded As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents report As System.Windows.Forms.DataGridViewButtonColumn
End Class
