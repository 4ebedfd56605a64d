<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SecurityManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SecurityManager))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtUserKey = New System.Windows.Forms.TextBox()
        Me.cmdNewUserKey = New System.Windows.Forms.Button()
        Me.lblUserKeyChanged = New System.Windows.Forms.Label()
        Me.lblOrganizationKeyChanged = New System.Windows.Forms.Label()
        Me.txtOrganizationKey = New System.Windows.Forms.TextBox()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.optUserKey = New System.Windows.Forms.RadioButton()
        Me.optDeveloperKey = New System.Windows.Forms.RadioButton()
        Me.lblDeveloperKeyChanged = New System.Windows.Forms.Label()
        Me.txtDeveloperKey = New System.Windows.Forms.TextBox()
        Me.optOrganizationKey = New System.Windows.Forms.RadioButton()
        Me.tabSecurity = New System.Windows.Forms.TabControl()
        Me.tabSignatures = New System.Windows.Forms.TabPage()
        Me.chkSetKeyDefault = New System.Windows.Forms.CheckBox()
        Me.tabCurrentFile = New System.Windows.Forms.TabPage()
        Me.cmdShowFileKeyDetails = New System.Windows.Forms.Button()
        Me.cmdAddFileKeyToLocker = New System.Windows.Forms.Button()
        Me.picFileKey = New System.Windows.Forms.PictureBox()
        Me.picUserKey = New System.Windows.Forms.PictureBox()
        Me.lblCurrentFileInfo = New System.Windows.Forms.Label()
        Me.picCurrentFileInfo = New System.Windows.Forms.PictureBox()
        Me.lblFileKey = New System.Windows.Forms.Label()
        Me.lblFileKeyStatus = New System.Windows.Forms.Label()
        Me.lblUserKey = New System.Windows.Forms.Label()
        Me.lblUserKeyStatus = New System.Windows.Forms.Label()
        Me.tabKeyLocker = New System.Windows.Forms.TabPage()
        Me.lblKeyLockerCount = New System.Windows.Forms.Label()
        Me.cmdDeleteKey = New System.Windows.Forms.Button()
        Me.cmdShowDetails = New System.Windows.Forms.Button()
        Me.lblKeyLocker = New System.Windows.Forms.Label()
        Me.lstLocker = New System.Windows.Forms.ListView()
        Me.colType = New System.Windows.Forms.ColumnHeader()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colDateAdded = New System.Windows.Forms.ColumnHeader()
        Me.mnuLocker = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuLockerDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLockerSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLockerDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabAboutSecurity = New System.Windows.Forms.TabPage()
        Me.rtfAboutSecurity = New System.Windows.Forms.RichTextBox()
        Me.errSetDefault = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSecurityLock = New System.Windows.Forms.Label()
        Me.errKeyLocker = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tabSecurity.SuspendLayout()
        Me.tabSignatures.SuspendLayout()
        Me.tabCurrentFile.SuspendLayout()
        CType(Me.picFileKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUserKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCurrentFileInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKeyLocker.SuspendLayout()
        Me.mnuLocker.SuspendLayout()
        Me.tabAboutSecurity.SuspendLayout()
        CType(Me.errSetDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errKeyLocker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtUserKey
        '
        resources.ApplyResources(Me.txtUserKey, "txtUserKey")
        Me.txtUserKey.Name = "txtUserKey"
        Me.txtUserKey.ReadOnly = True
        '
        'cmdNewUserKey
        '
        resources.ApplyResources(Me.cmdNewUserKey, "cmdNewUserKey")
        Me.cmdNewUserKey.Name = "cmdNewUserKey"
        Me.cmdNewUserKey.UseVisualStyleBackColor = True
        '
        'lblUserKeyChanged
        '
        resources.ApplyResources(Me.lblUserKeyChanged, "lblUserKeyChanged")
        Me.lblUserKeyChanged.Name = "lblUserKeyChanged"
        '
        'lblOrganizationKeyChanged
        '
        resources.ApplyResources(Me.lblOrganizationKeyChanged, "lblOrganizationKeyChanged")
        Me.lblOrganizationKeyChanged.Name = "lblOrganizationKeyChanged"
        '
        'txtOrganizationKey
        '
        resources.ApplyResources(Me.txtOrganizationKey, "txtOrganizationKey")
        Me.txtOrganizationKey.Name = "txtOrganizationKey"
        Me.txtOrganizationKey.ReadOnly = True
        '
        'cmdImport
        '
        resources.ApplyResources(Me.cmdImport, "cmdImport")
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        resources.ApplyResources(Me.cmdClear, "cmdClear")
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        resources.ApplyResources(Me.cmdExport, "cmdExport")
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'optUserKey
        '
        resources.ApplyResources(Me.optUserKey, "optUserKey")
        Me.optUserKey.Name = "optUserKey"
        Me.optUserKey.TabStop = True
        Me.optUserKey.UseVisualStyleBackColor = True
        '
        'optDeveloperKey
        '
        resources.ApplyResources(Me.optDeveloperKey, "optDeveloperKey")
        Me.optDeveloperKey.Name = "optDeveloperKey"
        Me.optDeveloperKey.TabStop = True
        Me.optDeveloperKey.UseVisualStyleBackColor = True
        '
        'lblDeveloperKeyChanged
        '
        resources.ApplyResources(Me.lblDeveloperKeyChanged, "lblDeveloperKeyChanged")
        Me.lblDeveloperKeyChanged.Name = "lblDeveloperKeyChanged"
        '
        'txtDeveloperKey
        '
        resources.ApplyResources(Me.txtDeveloperKey, "txtDeveloperKey")
        Me.txtDeveloperKey.Name = "txtDeveloperKey"
        Me.txtDeveloperKey.ReadOnly = True
        '
        'optOrganizationKey
        '
        resources.ApplyResources(Me.optOrganizationKey, "optOrganizationKey")
        Me.optOrganizationKey.Name = "optOrganizationKey"
        Me.optOrganizationKey.TabStop = True
        Me.optOrganizationKey.UseVisualStyleBackColor = True
        '
        'tabSecurity
        '
        resources.ApplyResources(Me.tabSecurity, "tabSecurity")
        Me.tabSecurity.Controls.Add(Me.tabSignatures)
        Me.tabSecurity.Controls.Add(Me.tabCurrentFile)
        Me.tabSecurity.Controls.Add(Me.tabKeyLocker)
        Me.tabSecurity.Controls.Add(Me.tabAboutSecurity)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.SelectedIndex = 0
        '
        'tabSignatures
        '
        Me.tabSignatures.Controls.Add(Me.chkSetKeyDefault)
        Me.tabSignatures.Controls.Add(Me.optUserKey)
        Me.tabSignatures.Controls.Add(Me.optOrganizationKey)
        Me.tabSignatures.Controls.Add(Me.txtUserKey)
        Me.tabSignatures.Controls.Add(Me.optDeveloperKey)
        Me.tabSignatures.Controls.Add(Me.cmdNewUserKey)
        Me.tabSignatures.Controls.Add(Me.lblDeveloperKeyChanged)
        Me.tabSignatures.Controls.Add(Me.lblUserKeyChanged)
        Me.tabSignatures.Controls.Add(Me.txtOrganizationKey)
        Me.tabSignatures.Controls.Add(Me.txtDeveloperKey)
        Me.tabSignatures.Controls.Add(Me.lblOrganizationKeyChanged)
        Me.tabSignatures.Controls.Add(Me.cmdExport)
        Me.tabSignatures.Controls.Add(Me.cmdImport)
        Me.tabSignatures.Controls.Add(Me.cmdClear)
        resources.ApplyResources(Me.tabSignatures, "tabSignatures")
        Me.tabSignatures.Name = "tabSignatures"
        Me.tabSignatures.UseVisualStyleBackColor = True
        '
        'chkSetKeyDefault
        '
        resources.ApplyResources(Me.chkSetKeyDefault, "chkSetKeyDefault")
        Me.chkSetKeyDefault.Name = "chkSetKeyDefault"
        Me.chkSetKeyDefault.UseVisualStyleBackColor = True
        '
        'tabCurrentFile
        '
        Me.tabCurrentFile.Controls.Add(Me.cmdShowFileKeyDetails)
        Me.tabCurrentFile.Controls.Add(Me.cmdAddFileKeyToLocker)
        Me.tabCurrentFile.Controls.Add(Me.picFileKey)
        Me.tabCurrentFile.Controls.Add(Me.picUserKey)
        Me.tabCurrentFile.Controls.Add(Me.lblCurrentFileInfo)
        Me.tabCurrentFile.Controls.Add(Me.picCurrentFileInfo)
        Me.tabCurrentFile.Controls.Add(Me.lblFileKey)
        Me.tabCurrentFile.Controls.Add(Me.lblFileKeyStatus)
        Me.tabCurrentFile.Controls.Add(Me.lblUserKey)
        Me.tabCurrentFile.Controls.Add(Me.lblUserKeyStatus)
        resources.ApplyResources(Me.tabCurrentFile, "tabCurrentFile")
        Me.tabCurrentFile.Name = "tabCurrentFile"
        Me.tabCurrentFile.UseVisualStyleBackColor = True
        '
        'cmdShowFileKeyDetails
        '
        resources.ApplyResources(Me.cmdShowFileKeyDetails, "cmdShowFileKeyDetails")
        Me.cmdShowFileKeyDetails.Name = "cmdShowFileKeyDetails"
        Me.cmdShowFileKeyDetails.UseVisualStyleBackColor = True
        '
        'cmdAddFileKeyToLocker
        '
        resources.ApplyResources(Me.cmdAddFileKeyToLocker, "cmdAddFileKeyToLocker")
        Me.cmdAddFileKeyToLocker.Name = "cmdAddFileKeyToLocker"
        Me.cmdAddFileKeyToLocker.UseVisualStyleBackColor = True
        '
        'picFileKey
        '
        Me.picFileKey.Image = My.Resources.Flag_Green
        resources.ApplyResources(Me.picFileKey, "picFileKey")
        Me.picFileKey.Name = "picFileKey"
        Me.picFileKey.TabStop = False
        '
        'picUserKey
        '
        Me.picUserKey.Image = My.Resources.Flag_Green
        resources.ApplyResources(Me.picUserKey, "picUserKey")
        Me.picUserKey.Name = "picUserKey"
        Me.picUserKey.TabStop = False
        '
        'lblCurrentFileInfo
        '
        resources.ApplyResources(Me.lblCurrentFileInfo, "lblCurrentFileInfo")
        Me.lblCurrentFileInfo.Name = "lblCurrentFileInfo"
        '
        'picCurrentFileInfo
        '
        Me.picCurrentFileInfo.Image = My.Resources.Info24x24a
        resources.ApplyResources(Me.picCurrentFileInfo, "picCurrentFileInfo")
        Me.picCurrentFileInfo.Name = "picCurrentFileInfo"
        Me.picCurrentFileInfo.TabStop = False
        '
        'lblFileKey
        '
        resources.ApplyResources(Me.lblFileKey, "lblFileKey")
        Me.lblFileKey.Name = "lblFileKey"
        '
        'lblFileKeyStatus
        '
        resources.ApplyResources(Me.lblFileKeyStatus, "lblFileKeyStatus")
        Me.lblFileKeyStatus.Name = "lblFileKeyStatus"
        '
        'lblUserKey
        '
        resources.ApplyResources(Me.lblUserKey, "lblUserKey")
        Me.lblUserKey.Name = "lblUserKey"
        '
        'lblUserKeyStatus
        '
        resources.ApplyResources(Me.lblUserKeyStatus, "lblUserKeyStatus")
        Me.lblUserKeyStatus.Name = "lblUserKeyStatus"
        '
        'tabKeyLocker
        '
        Me.tabKeyLocker.Controls.Add(Me.lblKeyLockerCount)
        Me.tabKeyLocker.Controls.Add(Me.cmdDeleteKey)
        Me.tabKeyLocker.Controls.Add(Me.cmdShowDetails)
        Me.tabKeyLocker.Controls.Add(Me.lblKeyLocker)
        Me.tabKeyLocker.Controls.Add(Me.lstLocker)
        resources.ApplyResources(Me.tabKeyLocker, "tabKeyLocker")
        Me.tabKeyLocker.Name = "tabKeyLocker"
        Me.tabKeyLocker.UseVisualStyleBackColor = True
        '
        'lblKeyLockerCount
        '
        resources.ApplyResources(Me.lblKeyLockerCount, "lblKeyLockerCount")
        Me.lblKeyLockerCount.Name = "lblKeyLockerCount"
        '
        'cmdDeleteKey
        '
        resources.ApplyResources(Me.cmdDeleteKey, "cmdDeleteKey")
        Me.cmdDeleteKey.Name = "cmdDeleteKey"
        Me.cmdDeleteKey.UseVisualStyleBackColor = True
        '
        'cmdShowDetails
        '
        resources.ApplyResources(Me.cmdShowDetails, "cmdShowDetails")
        Me.cmdShowDetails.Name = "cmdShowDetails"
        Me.cmdShowDetails.UseVisualStyleBackColor = True
        '
        'lblKeyLocker
        '
        resources.ApplyResources(Me.lblKeyLocker, "lblKeyLocker")
        Me.lblKeyLocker.Name = "lblKeyLocker"
        '
        'lstLocker
        '
        Me.lstLocker.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colType, Me.colName, Me.colDateAdded})
        Me.lstLocker.ContextMenuStrip = Me.mnuLocker
        Me.lstLocker.FullRowSelect = True
        Me.lstLocker.GridLines = True
        Me.lstLocker.HideSelection = False
        resources.ApplyResources(Me.lstLocker, "lstLocker")
        Me.lstLocker.MultiSelect = False
        Me.lstLocker.Name = "lstLocker"
        Me.lstLocker.UseCompatibleStateImageBehavior = False
        Me.lstLocker.View = System.Windows.Forms.View.Details
        '
        'colType
        '
        resources.ApplyResources(Me.colType, "colType")
        '
        'colName
        '
        resources.ApplyResources(Me.colName, "colName")
        '
        'colDateAdded
        '
        resources.ApplyResources(Me.colDateAdded, "colDateAdded")
        '
        'mnuLocker
        '
        Me.mnuLocker.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLockerDelete, Me.mnuLockerSep1, Me.mnuLockerDetails})
        Me.mnuLocker.Name = "mnuLocker"
        resources.ApplyResources(Me.mnuLocker, "mnuLocker")
        '
        'mnuLockerDelete
        '
        Me.mnuLockerDelete.Name = "mnuLockerDelete"
        resources.ApplyResources(Me.mnuLockerDelete, "mnuLockerDelete")
        '
        'mnuLockerSep1
        '
        Me.mnuLockerSep1.Name = "mnuLockerSep1"
        resources.ApplyResources(Me.mnuLockerSep1, "mnuLockerSep1")
        '
        'mnuLockerDetails
        '
        resources.ApplyResources(Me.mnuLockerDetails, "mnuLockerDetails")
        Me.mnuLockerDetails.Name = "mnuLockerDetails"
        '
        'tabAboutSecurity
        '
        Me.tabAboutSecurity.Controls.Add(Me.rtfAboutSecurity)
        resources.ApplyResources(Me.tabAboutSecurity, "tabAboutSecurity")
        Me.tabAboutSecurity.Name = "tabAboutSecurity"
        Me.tabAboutSecurity.UseVisualStyleBackColor = True
        '
        'rtfAboutSecurity
        '
        Me.rtfAboutSecurity.BackColor = System.Drawing.SystemColors.Window
        Me.rtfAboutSecurity.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtfAboutSecurity, "rtfAboutSecurity")
        Me.rtfAboutSecurity.Name = "rtfAboutSecurity"
        Me.rtfAboutSecurity.ReadOnly = True
        '
        'errSetDefault
        '
        Me.errSetDefault.ContainerControl = Me
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "Flag_Green.png")
        Me.imgList.Images.SetKeyName(1, "Flag_red.png")
        Me.imgList.Images.SetKeyName(2, "Flag_yellow.png")
        '
        'lblSecurityLock
        '
        Me.lblSecurityLock.BackColor = System.Drawing.Color.Red
        Me.lblSecurityLock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblSecurityLock, "lblSecurityLock")
        Me.lblSecurityLock.ForeColor = System.Drawing.Color.White
        Me.lblSecurityLock.Name = "lblSecurityLock"
        '
        'errKeyLocker
        '
        Me.errKeyLocker.ContainerControl = Me
        '
        'SecurityManager
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.lblSecurityLock)
        Me.Controls.Add(Me.tabSecurity)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SecurityManager"
        Me.ShowInTaskbar = False
        Me.tabSecurity.ResumeLayout(False)
        Me.tabSignatures.ResumeLayout(False)
        Me.tabSignatures.PerformLayout()
        Me.tabCurrentFile.ResumeLayout(False)
        Me.tabCurrentFile.PerformLayout()
        CType(Me.picFileKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUserKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCurrentFileInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKeyLocker.ResumeLayout(False)
        Me.tabKeyLocker.PerformLayout()
        Me.mnuLocker.ResumeLayout(False)
        Me.tabAboutSecurity.ResumeLayout(False)
        CType(Me.errSetDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errKeyLocker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtUserKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdNewUserKey As System.Windows.Forms.Button
    Friend WithEvents lblUserKeyChanged As System.Windows.Forms.Label
    Friend WithEvents lblOrganizationKeyChanged As System.Windows.Forms.Label
    Friend WithEvents txtOrganizationKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents optUserKey As System.Windows.Forms.RadioButton
    Friend WithEvents optDeveloperKey As System.Windows.Forms.RadioButton
    Friend WithEvents lblDeveloperKeyChanged As System.Windows.Forms.Label
    Friend WithEvents txtDeveloperKey As System.Windows.Forms.TextBox
    Friend WithEvents optOrganizationKey As System.Windows.Forms.RadioButton
    Friend WithEvents tabSecurity As System.Windows.Forms.TabControl
    Friend WithEvents tabSignatures As System.Windows.Forms.TabPage
    Friend WithEvents tabCurrentFile As System.Windows.Forms.TabPage
    Friend WithEvents tabKeyLocker As System.Windows.Forms.TabPage
    Friend WithEvents tabAboutSecurity As System.Windows.Forms.TabPage
    Friend WithEvents chkSetKeyDefault As System.Windows.Forms.CheckBox
    Friend WithEvents errSetDefault As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblUserKeyStatus As System.Windows.Forms.Label
    Friend WithEvents lblUserKey As System.Windows.Forms.Label
    Friend WithEvents lblFileKey As System.Windows.Forms.Label
    Friend WithEvents lblFileKeyStatus As System.Windows.Forms.Label
    Friend WithEvents lblCurrentFileInfo As System.Windows.Forms.Label
    Friend WithEvents picCurrentFileInfo As System.Windows.Forms.PictureBox
    Friend WithEvents picUserKey As System.Windows.Forms.PictureBox
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents picFileKey As System.Windows.Forms.PictureBox
    Friend WithEvents lblKeyLocker As System.Windows.Forms.Label
    Friend WithEvents lstLocker As System.Windows.Forms.ListView
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDateAdded As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdAddFileKeyToLocker As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteKey As System.Windows.Forms.Button
    Friend WithEvents cmdShowDetails As System.Windows.Forms.Button
    Friend WithEvents cmdShowFileKeyDetails As System.Windows.Forms.Button
    Friend WithEvents lblSecurityLock As System.Windows.Forms.Label
    Friend WithEvents lblKeyLockerCount As System.Windows.Forms.Label
    Friend WithEvents errKeyLocker As System.Windows.Forms.ErrorProvider
    Friend WithEvents rtfAboutSecurity As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuLocker As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuLockerDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLockerDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLockerSep1 As System.Windows.Forms.ToolStripSeparator
End Class
