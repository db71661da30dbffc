<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateFile))
        Me.txtUpdateFileLocation = New System.Windows.Forms.TextBox()
        Me.lblUpdateFileLocation = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.updUpdateVersion = New System.Windows.Forms.NumericUpDown()
        Me.dataFiles = New System.Windows.Forms.DataGridView()
        Me.FileName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DestinationFolder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ForceOverwrite = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FileAction = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblFileDestinationShortcuts = New System.Windows.Forms.Label()
        Me.btnLoad = New System.Windows.Forms.Button()
        CType(Me.updUpdateVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtUpdateFileLocation
        '
        Me.txtUpdateFileLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdateFileLocation.Location = New System.Drawing.Point(124, 43)
        Me.txtUpdateFileLocation.Name = "txtUpdateFileLocation"
        Me.txtUpdateFileLocation.Size = New System.Drawing.Size(318, 21)
        Me.txtUpdateFileLocation.TabIndex = 3
        '
        'lblUpdateFileLocation
        '
        Me.lblUpdateFileLocation.AutoSize = True
        Me.lblUpdateFileLocation.Location = New System.Drawing.Point(12, 46)
        Me.lblUpdateFileLocation.Name = "lblUpdateFileLocation"
        Me.lblUpdateFileLocation.Size = New System.Drawing.Size(109, 13)
        Me.lblUpdateFileLocation.TabIndex = 2
        Me.lblUpdateFileLocation.Text = "Update Files Location"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(12, 18)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(80, 13)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "Update Version"
        '
        'updUpdateVersion
        '
        Me.updUpdateVersion.Location = New System.Drawing.Point(124, 16)
        Me.updUpdateVersion.Maximum = New Decimal(New Integer() {21000000, 0, 0, 0})
        Me.updUpdateVersion.Name = "updUpdateVersion"
        Me.updUpdateVersion.Size = New System.Drawing.Size(73, 21)
        Me.updUpdateVersion.TabIndex = 1
        Me.updUpdateVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dataFiles
        '
        Me.dataFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataFiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dataFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FileName, Me.DestinationFolder, Me.ForceOverwrite, Me.FileAction})
        Me.dataFiles.Location = New System.Drawing.Point(12, 70)
        Me.dataFiles.Name = "dataFiles"
        Me.dataFiles.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dataFiles.Size = New System.Drawing.Size(430, 190)
        Me.dataFiles.TabIndex = 4
        '
        'FileName
        '
        Me.FileName.DataPropertyName = "FileName"
        Me.FileName.HeaderText = "File Name"
        Me.FileName.Name = "FileName"
        '
        'DestinationFolder
        '
        Me.DestinationFolder.DataPropertyName = "FileDestination"
        Me.DestinationFolder.HeaderText = "Destination Folder"
        Me.DestinationFolder.Name = "DestinationFolder"
        '
        'ForceOverwrite
        '
        Me.ForceOverwrite.DataPropertyName = "ForceOverwrite"
        Me.ForceOverwrite.HeaderText = "Force Overwrite"
        Me.ForceOverwrite.Name = "ForceOverwrite"
        Me.ForceOverwrite.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ForceOverwrite.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FileAction
        '
        Me.FileAction.DataPropertyName = "FileAction"
        Me.FileAction.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.FileAction.HeaderText = "File Action"
        Me.FileAction.Items.AddRange(New Object() {"No Action", "Register File", "Is Installer"})
        Me.FileAction.Name = "FileAction"
        Me.FileAction.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FileAction.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(12, 266)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save As"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblFileDestinationShortcuts
        '
        Me.lblFileDestinationShortcuts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFileDestinationShortcuts.AutoSize = True
        Me.lblFileDestinationShortcuts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFileDestinationShortcuts.Location = New System.Drawing.Point(187, 271)
        Me.lblFileDestinationShortcuts.Name = "lblFileDestinationShortcuts"
        Me.lblFileDestinationShortcuts.Size = New System.Drawing.Size(255, 13)
        Me.lblFileDestinationShortcuts.TabIndex = 6
        Me.lblFileDestinationShortcuts.Text = "Destination folder shorthand {app},{pf},{pd},{sys}"
        '
        'btnLoad
        '
        Me.btnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLoad.Location = New System.Drawing.Point(93, 266)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnLoad.TabIndex = 7
        Me.btnLoad.Text = "Load File"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'frmCreateFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 301)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.lblFileDestinationShortcuts)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dataFiles)
        Me.Controls.Add(Me.updUpdateVersion)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblUpdateFileLocation)
        Me.Controls.Add(Me.txtUpdateFileLocation)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCreateFile"
        Me.Text = "Create File"
        CType(Me.updUpdateVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtUpdateFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblUpdateFileLocation As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents updUpdateVersion As System.Windows.Forms.NumericUpDown
    Friend WithEvents dataFiles As System.Windows.Forms.DataGridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblFileDestinationShortcuts As System.Windows.Forms.Label
    Friend WithEvents FileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DestinationFolder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ForceOverwrite As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents FileAction As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents btnLoad As System.Windows.Forms.Button
End Class
