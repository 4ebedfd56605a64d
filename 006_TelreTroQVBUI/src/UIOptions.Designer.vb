<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIOptions))
        Me.tabOptions = New System.Windows.Forms.TabControl()
        Me.tabUI = New System.Windows.Forms.TabPage()
        Me.lblTheme = New System.Windows.Forms.Label()
        Me.lblUISettings = New System.Windows.Forms.Label()
        Me.cmbTheme = New System.Windows.Forms.ComboBox()
        Me.chkFormatOnPropertChange = New System.Windows.Forms.CheckBox()
        Me.pnlUI = New System.Windows.Forms.Panel()
        Me.ppgUI = New System.Windows.Forms.PropertyGrid()
        Me.lblEditorSample = New System.Windows.Forms.Label()
        Me.pnlRTB = New System.Windows.Forms.Panel()
        Me.tabProject = New System.Windows.Forms.TabPage()
        Me.chkSaveProjectSettingsAsDefault = New System.Windows.Forms.CheckBox()
        Me.lblProjectSettings = New System.Windows.Forms.Label()
        Me.pnlProject = New System.Windows.Forms.Panel()
        Me.ppgProject = New System.Windows.Forms.PropertyGrid()
        Me.tabWorkspace = New System.Windows.Forms.TabPage()
        Me.chkSaveWorkspaceSettingsAsDefault = New System.Windows.Forms.CheckBox()
        Me.pnlSheet = New System.Windows.Forms.Panel()
        Me.ppgWorkspace = New System.Windows.Forms.PropertyGrid()
        Me.lblWorkspace = New System.Windows.Forms.Label()
        Me.tabCompiler = New System.Windows.Forms.TabPage()
        Me.pnlCompiler = New System.Windows.Forms.Panel()
        Me.ppgCompiler = New System.Windows.Forms.PropertyGrid()
        Me.lblCompiler = New System.Windows.Forms.Label()
        Me.tabReferences = New System.Windows.Forms.TabPage()
        Me.cmdCommon = New System.Windows.Forms.Button()
        Me.cmdEditReference = New System.Windows.Forms.Button()
        Me.cmdProperties = New System.Windows.Forms.Button()
        Me.pnlInfo2 = New System.Windows.Forms.Panel()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.picInfo2 = New System.Windows.Forms.PictureBox()
        Me.chkSaveReferencesAsDefault = New System.Windows.Forms.CheckBox()
        Me.lblReferences = New System.Windows.Forms.Label()
        Me.lstReferences = New System.Windows.Forms.ListView()
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRequired = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCheck = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuReferences = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReferencesEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReferencesRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReferencesSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReferencesProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAddReference = New System.Windows.Forms.Button()
        Me.cmdRemoveReference = New System.Windows.Forms.Button()
        Me.tabNameSpaces = New System.Windows.Forms.TabPage()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.txtNamespaces = New System.Windows.Forms.TextBox()
        Me.lblNamespaces = New System.Windows.Forms.Label()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdResetToDefaults = New System.Windows.Forms.Button()
        Me.errReferences = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errUI = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errCompiler = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errWorkspace = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errWorkspaceFont = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errProjectValue = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.errProject = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tabOptions.SuspendLayout()
        Me.tabUI.SuspendLayout()
        Me.pnlUI.SuspendLayout()
        Me.tabProject.SuspendLayout()
        Me.pnlProject.SuspendLayout()
        Me.tabWorkspace.SuspendLayout()
        Me.pnlSheet.SuspendLayout()
        Me.tabCompiler.SuspendLayout()
        Me.pnlCompiler.SuspendLayout()
        Me.tabReferences.SuspendLayout()
        Me.pnlInfo2.SuspendLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuReferences.SuspendLayout()
        Me.tabNameSpaces.SuspendLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errReferences, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errUI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errCompiler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errWorkspace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errWorkspaceFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errProjectValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errProject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        resources.ApplyResources(Me.tabOptions, "tabOptions")
        Me.tabOptions.Controls.Add(Me.tabUI)
        Me.tabOptions.Controls.Add(Me.tabProject)
        Me.tabOptions.Controls.Add(Me.tabWorkspace)
        Me.tabOptions.Controls.Add(Me.tabCompiler)
        Me.tabOptions.Controls.Add(Me.tabReferences)
        Me.tabOptions.Controls.Add(Me.tabNameSpaces)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        '
        'tabUI
        '
        Me.tabUI.Controls.Add(Me.lblTheme)
        Me.tabUI.Controls.Add(Me.lblUISettings)
        Me.tabUI.Controls.Add(Me.cmbTheme)
        Me.tabUI.Controls.Add(Me.chkFormatOnPropertChange)
        Me.tabUI.Controls.Add(Me.pnlUI)
        Me.tabUI.Controls.Add(Me.lblEditorSample)
        Me.tabUI.Controls.Add(Me.pnlRTB)
        resources.ApplyResources(Me.tabUI, "tabUI")
        Me.tabUI.Name = "tabUI"
        Me.tabUI.UseVisualStyleBackColor = True
        '
        'lblTheme
        '
        resources.ApplyResources(Me.lblTheme, "lblTheme")
        Me.lblTheme.Name = "lblTheme"
        '
        'lblUISettings
        '
        resources.ApplyResources(Me.lblUISettings, "lblUISettings")
        Me.lblUISettings.Name = "lblUISettings"
        '
        'cmbTheme
        '
        Me.cmbTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTheme.FormattingEnabled = True
        resources.ApplyResources(Me.cmbTheme, "cmbTheme")
        Me.cmbTheme.Name = "cmbTheme"
        Me.cmbTheme.Sorted = True
        '
        'chkFormatOnPropertChange
        '
        resources.ApplyResources(Me.chkFormatOnPropertChange, "chkFormatOnPropertChange")
        Me.chkFormatOnPropertChange.Name = "chkFormatOnPropertChange"
        Me.chkFormatOnPropertChange.UseVisualStyleBackColor = True
        '
        'pnlUI
        '
        resources.ApplyResources(Me.pnlUI, "pnlUI")
        Me.pnlUI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUI.Controls.Add(Me.ppgUI)
        Me.pnlUI.Name = "pnlUI"
        '
        'ppgUI
        '
        resources.ApplyResources(Me.ppgUI, "ppgUI")
        Me.ppgUI.Name = "ppgUI"
        '
        'lblEditorSample
        '
        resources.ApplyResources(Me.lblEditorSample, "lblEditorSample")
        Me.lblEditorSample.Name = "lblEditorSample"
        '
        'pnlRTB
        '
        resources.ApplyResources(Me.pnlRTB, "pnlRTB")
        Me.pnlRTB.Name = "pnlRTB"
        '
        'tabProject
        '
        Me.tabProject.Controls.Add(Me.chkSaveProjectSettingsAsDefault)
        Me.tabProject.Controls.Add(Me.lblProjectSettings)
        Me.tabProject.Controls.Add(Me.pnlProject)
        resources.ApplyResources(Me.tabProject, "tabProject")
        Me.tabProject.Name = "tabProject"
        Me.tabProject.UseVisualStyleBackColor = True
        '
        'chkSaveProjectSettingsAsDefault
        '
        resources.ApplyResources(Me.chkSaveProjectSettingsAsDefault, "chkSaveProjectSettingsAsDefault")
        Me.chkSaveProjectSettingsAsDefault.Name = "chkSaveProjectSettingsAsDefault"
        Me.chkSaveProjectSettingsAsDefault.UseVisualStyleBackColor = True
        '
        'lblProjectSettings
        '
        resources.ApplyResources(Me.lblProjectSettings, "lblProjectSettings")
        Me.lblProjectSettings.Name = "lblProjectSettings"
        '
        'pnlProject
        '
        resources.ApplyResources(Me.pnlProject, "pnlProject")
        Me.pnlProject.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProject.Controls.Add(Me.ppgProject)
        Me.pnlProject.Name = "pnlProject"
        '
        'ppgProject
        '
        resources.ApplyResources(Me.ppgProject, "ppgProject")
        Me.ppgProject.Name = "ppgProject"
        '
        'tabWorkspace
        '
        Me.tabWorkspace.Controls.Add(Me.chkSaveWorkspaceSettingsAsDefault)
        Me.tabWorkspace.Controls.Add(Me.pnlSheet)
        Me.tabWorkspace.Controls.Add(Me.lblWorkspace)
        resources.ApplyResources(Me.tabWorkspace, "tabWorkspace")
        Me.tabWorkspace.Name = "tabWorkspace"
        Me.tabWorkspace.UseVisualStyleBackColor = True
        '
        'chkSaveWorkspaceSettingsAsDefault
        '
        resources.ApplyResources(Me.chkSaveWorkspaceSettingsAsDefault, "chkSaveWorkspaceSettingsAsDefault")
        Me.chkSaveWorkspaceSettingsAsDefault.Name = "chkSaveWorkspaceSettingsAsDefault"
        Me.chkSaveWorkspaceSettingsAsDefault.UseVisualStyleBackColor = True
        '
        'pnlSheet
        '
        resources.ApplyResources(Me.pnlSheet, "pnlSheet")
        Me.pnlSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSheet.Controls.Add(Me.ppgWorkspace)
        Me.pnlSheet.Name = "pnlSheet"
        '
        'ppgWorkspace
        '
        resources.ApplyResources(Me.ppgWorkspace, "ppgWorkspace")
        Me.ppgWorkspace.Name = "ppgWorkspace"
        '
        'lblWorkspace
        '
        resources.ApplyResources(Me.lblWorkspace, "lblWorkspace")
        Me.lblWorkspace.Name = "lblWorkspace"
        '
        'tabCompiler
        '
        Me.tabCompiler.Controls.Add(Me.pnlCompiler)
        Me.tabCompiler.Controls.Add(Me.lblCompiler)
        resources.ApplyResources(Me.tabCompiler, "tabCompiler")
        Me.tabCompiler.Name = "tabCompiler"
        Me.tabCompiler.UseVisualStyleBackColor = True
        '
        'pnlCompiler
        '
        resources.ApplyResources(Me.pnlCompiler, "pnlCompiler")
        Me.pnlCompiler.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompiler.Controls.Add(Me.ppgCompiler)
        Me.pnlCompiler.Name = "pnlCompiler"
        '
        'ppgCompiler
        '
        resources.ApplyResources(Me.ppgCompiler, "ppgCompiler")
        Me.ppgCompiler.Name = "ppgCompiler"
        '
        'lblCompiler
        '
        resources.ApplyResources(Me.lblCompiler, "lblCompiler")
        Me.lblCompiler.Name = "lblCompiler"
        '
        'tabReferences
        '
        Me.tabReferences.Controls.Add(Me.cmdCommon)
        Me.tabReferences.Controls.Add(Me.cmdEditReference)
        Me.tabReferences.Controls.Add(Me.cmdProperties)
        Me.tabReferences.Controls.Add(Me.pnlInfo2)
        Me.tabReferences.Controls.Add(Me.chkSaveReferencesAsDefault)
        Me.tabReferences.Controls.Add(Me.lblReferences)
        Me.tabReferences.Controls.Add(Me.lstReferences)
        Me.tabReferences.Controls.Add(Me.cmdAddReference)
        Me.tabReferences.Controls.Add(Me.cmdRemoveReference)
        resources.ApplyResources(Me.tabReferences, "tabReferences")
        Me.tabReferences.Name = "tabReferences"
        Me.tabReferences.UseVisualStyleBackColor = True
        '
        'cmdCommon
        '
        resources.ApplyResources(Me.cmdCommon, "cmdCommon")
        Me.cmdCommon.Name = "cmdCommon"
        Me.cmdCommon.UseVisualStyleBackColor = True
        '
        'cmdEditReference
        '
        resources.ApplyResources(Me.cmdEditReference, "cmdEditReference")
        Me.cmdEditReference.Name = "cmdEditReference"
        Me.cmdEditReference.UseVisualStyleBackColor = True
        '
        'cmdProperties
        '
        resources.ApplyResources(Me.cmdProperties, "cmdProperties")
        Me.cmdProperties.Name = "cmdProperties"
        Me.cmdProperties.UseVisualStyleBackColor = True
        '
        'pnlInfo2
        '
        Me.pnlInfo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfo2.Controls.Add(Me.lblInfo2)
        Me.pnlInfo2.Controls.Add(Me.picInfo2)
        resources.ApplyResources(Me.pnlInfo2, "pnlInfo2")
        Me.pnlInfo2.Name = "pnlInfo2"
        '
        'lblInfo2
        '
        resources.ApplyResources(Me.lblInfo2, "lblInfo2")
        Me.lblInfo2.Name = "lblInfo2"
        '
        'picInfo2
        '
        resources.ApplyResources(Me.picInfo2, "picInfo2")
        Me.picInfo2.Image = My.Resources.Resources.tip
        Me.picInfo2.Name = "picInfo2"
        Me.picInfo2.TabStop = False
        '
        'chkSaveReferencesAsDefault
        '
        resources.ApplyResources(Me.chkSaveReferencesAsDefault, "chkSaveReferencesAsDefault")
        Me.chkSaveReferencesAsDefault.Name = "chkSaveReferencesAsDefault"
        Me.chkSaveReferencesAsDefault.UseVisualStyleBackColor = True
        '
        'lblReferences
        '
        resources.ApplyResources(Me.lblReferences, "lblReferences")
        Me.lblReferences.Name = "lblReferences"
        '
        'lstReferences
        '
        resources.ApplyResources(Me.lstReferences, "lstReferences")
        Me.lstReferences.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colRequired, Me.colCheck, Me.colPath})
        Me.lstReferences.ContextMenuStrip = Me.mnuReferences
        Me.lstReferences.FullRowSelect = True
        Me.lstReferences.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstReferences.HideSelection = False
        Me.lstReferences.MultiSelect = False
        Me.lstReferences.Name = "lstReferences"
        Me.lstReferences.ShowItemToolTips = True
        Me.lstReferences.UseCompatibleStateImageBehavior = False
        Me.lstReferences.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        resources.ApplyResources(Me.colName, "colName")
        '
        'colRequired
        '
        resources.ApplyResources(Me.colRequired, "colRequired")
        '
        'colCheck
        '
        resources.ApplyResources(Me.colCheck, "colCheck")
        '
        'colPath
        '
        resources.ApplyResources(Me.colPath, "colPath")
        '
        'mnuReferences
        '
        Me.mnuReferences.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReferencesEdit, Me.mnuReferencesRemove, Me.mnuReferencesSep1, Me.mnuReferencesProperties})
        Me.mnuReferences.Name = "mnuReferences"
        resources.ApplyResources(Me.mnuReferences, "mnuReferences")
        '
        'mnuReferencesEdit
        '
        resources.ApplyResources(Me.mnuReferencesEdit, "mnuReferencesEdit")
        Me.mnuReferencesEdit.Name = "mnuReferencesEdit"
        '
        'mnuReferencesRemove
        '
        Me.mnuReferencesRemove.Name = "mnuReferencesRemove"
        resources.ApplyResources(Me.mnuReferencesRemove, "mnuReferencesRemove")
        '
        'mnuReferencesSep1
        '
        Me.mnuReferencesSep1.Name = "mnuReferencesSep1"
        resources.ApplyResources(Me.mnuReferencesSep1, "mnuReferencesSep1")
        '
        'mnuReferencesProperties
        '
        resources.ApplyResources(Me.mnuReferencesProperties, "mnuReferencesProperties")
        Me.mnuReferencesProperties.Name = "mnuReferencesProperties"
        '
        'cmdAddReference
        '
        resources.ApplyResources(Me.cmdAddReference, "cmdAddReference")
        Me.cmdAddReference.Name = "cmdAddReference"
        Me.cmdAddReference.UseVisualStyleBackColor = True
        '
        'cmdRemoveReference
        '
        resources.ApplyResources(Me.cmdRemoveReference, "cmdRemoveReference")
        Me.cmdRemoveReference.Name = "cmdRemoveReference"
        Me.cmdRemoveReference.UseVisualStyleBackColor = True
        '
        'tabNameSpaces
        '
        Me.tabNameSpaces.Controls.Add(Me.lblInfo3)
        Me.tabNameSpaces.Controls.Add(Me.txtNamespaces)
        Me.tabNameSpaces.Controls.Add(Me.lblNamespaces)
        Me.tabNameSpaces.Controls.Add(Me.picInfo)
        resources.ApplyResources(Me.tabNameSpaces, "tabNameSpaces")
        Me.tabNameSpaces.Name = "tabNameSpaces"
        Me.tabNameSpaces.UseVisualStyleBackColor = True
        '
        'lblInfo3
        '
        resources.ApplyResources(Me.lblInfo3, "lblInfo3")
        Me.lblInfo3.Name = "lblInfo3"
        '
        'txtNamespaces
        '
        Me.txtNamespaces.AcceptsReturn = True
        resources.ApplyResources(Me.txtNamespaces, "txtNamespaces")
        Me.txtNamespaces.Name = "txtNamespaces"
        '
        'lblNamespaces
        '
        resources.ApplyResources(Me.lblNamespaces, "lblNamespaces")
        Me.lblNamespaces.Name = "lblNamespaces"
        '
        'picInfo
        '
        Me.picInfo.Image = My.Resources.Resources.tip
        resources.ApplyResources(Me.picInfo, "picInfo")
        Me.picInfo.Name = "picInfo"
        Me.picInfo.TabStop = False
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdResetToDefaults
        '
        resources.ApplyResources(Me.cmdResetToDefaults, "cmdResetToDefaults")
        Me.cmdResetToDefaults.Name = "cmdResetToDefaults"
        Me.cmdResetToDefaults.UseVisualStyleBackColor = True
        '
        'errReferences
        '
        Me.errReferences.ContainerControl = Me
        '
        'errUI
        '
        Me.errUI.ContainerControl = Me
        '
        'errCompiler
        '
        Me.errCompiler.ContainerControl = Me
        '
        'errWorkspace
        '
        Me.errWorkspace.ContainerControl = Me
        '
        'errWorkspaceFont
        '
        Me.errWorkspaceFont.ContainerControl = Me
        '
        'errProjectValue
        '
        Me.errProjectValue.ContainerControl = Me
        '
        'errProject
        '
        Me.errProject.ContainerControl = Me
        '
        'UIOptions
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdResetToDefaults)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UIOptions"
        Me.ShowInTaskbar = False
        Me.tabOptions.ResumeLayout(False)
        Me.tabUI.ResumeLayout(False)
        Me.tabUI.PerformLayout()
        Me.pnlUI.ResumeLayout(False)
        Me.tabProject.ResumeLayout(False)
        Me.tabProject.PerformLayout()
        Me.pnlProject.ResumeLayout(False)
        Me.tabWorkspace.ResumeLayout(False)
        Me.tabWorkspace.PerformLayout()
        Me.pnlSheet.ResumeLayout(False)
        Me.tabCompiler.ResumeLayout(False)
        Me.tabCompiler.PerformLayout()
        Me.pnlCompiler.ResumeLayout(False)
        Me.tabReferences.ResumeLayout(False)
        Me.tabReferences.PerformLayout()
        Me.pnlInfo2.ResumeLayout(False)
        Me.pnlInfo2.PerformLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuReferences.ResumeLayout(False)
        Me.tabNameSpaces.ResumeLayout(False)
        Me.tabNameSpaces.PerformLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errReferences, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errUI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errCompiler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errWorkspace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errWorkspaceFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errProjectValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errProject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents tabUI As System.Windows.Forms.TabPage
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlRTB As System.Windows.Forms.Panel
    Friend WithEvents lblEditorSample As System.Windows.Forms.Label
    Friend WithEvents lblUISettings As System.Windows.Forms.Label
    Friend WithEvents pnlUI As System.Windows.Forms.Panel
    Friend WithEvents chkFormatOnPropertChange As System.Windows.Forms.CheckBox
    Friend WithEvents tabCompiler As System.Windows.Forms.TabPage
    Friend WithEvents lblCompiler As System.Windows.Forms.Label
    Friend WithEvents pnlCompiler As System.Windows.Forms.Panel
    Friend WithEvents ppgCompiler As System.Windows.Forms.PropertyGrid
    Friend WithEvents tabReferences As System.Windows.Forms.TabPage
    Friend WithEvents lstReferences As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdAddReference As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveReference As System.Windows.Forms.Button
    Friend WithEvents lblReferences As System.Windows.Forms.Label
    Friend WithEvents colCheck As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRequired As System.Windows.Forms.ColumnHeader
    Friend WithEvents ppgUI As System.Windows.Forms.PropertyGrid
    Friend WithEvents chkSaveReferencesAsDefault As System.Windows.Forms.CheckBox
    Friend WithEvents tabNameSpaces As System.Windows.Forms.TabPage
    Friend WithEvents lblNamespaces As System.Windows.Forms.Label
    Friend WithEvents txtNamespaces As System.Windows.Forms.TextBox
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents cmdResetToDefaults As System.Windows.Forms.Button
    Friend WithEvents pnlInfo2 As System.Windows.Forms.Panel
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents picInfo2 As System.Windows.Forms.PictureBox
    Friend WithEvents errReferences As System.Windows.Forms.ErrorProvider
    Friend WithEvents errUI As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdProperties As System.Windows.Forms.Button
    Friend WithEvents cmdEditReference As System.Windows.Forms.Button
    Friend WithEvents errCompiler As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents tabWorkspace As System.Windows.Forms.TabPage
    Friend WithEvents pnlSheet As System.Windows.Forms.Panel
    Friend WithEvents ppgWorkspace As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblWorkspace As System.Windows.Forms.Label
    Friend WithEvents chkSaveWorkspaceSettingsAsDefault As System.Windows.Forms.CheckBox
    Friend WithEvents errWorkspace As System.Windows.Forms.ErrorProvider
    Friend WithEvents errWorkspaceFont As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmbTheme As System.Windows.Forms.ComboBox
    Friend WithEvents lblTheme As System.Windows.Forms.Label
    Friend WithEvents tabProject As System.Windows.Forms.TabPage
    Friend WithEvents lblProjectSettings As System.Windows.Forms.Label
    Friend WithEvents pnlProject As System.Windows.Forms.Panel
    Friend WithEvents ppgProject As System.Windows.Forms.PropertyGrid
    Friend WithEvents errProjectValue As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkSaveProjectSettingsAsDefault As System.Windows.Forms.CheckBox
    Friend WithEvents errProject As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdCommon As System.Windows.Forms.Button
    Friend WithEvents mnuReferences As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuReferencesEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReferencesRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReferencesSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReferencesProperties As System.Windows.Forms.ToolStripMenuItem
End Class
