<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIModifyReferences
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIModifyReferences))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.tabReferences = New System.Windows.Forms.TabControl()
        Me.tabSingleReference = New System.Windows.Forms.TabPage()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.tabCommonReferences = New System.Windows.Forms.TabPage()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.picInfo2 = New System.Windows.Forms.PictureBox()
        Me.lblCommonReferences = New System.Windows.Forms.Label()
        Me.lstCommonReferences = New System.Windows.Forms.CheckedListBox()
        Me.tabReferencePaths = New System.Windows.Forms.TabPage()
        Me.lstReferencePaths = New System.Windows.Forms.ListView()
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuReferencePaths = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReferencePathsOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.picInfo3 = New System.Windows.Forms.PictureBox()
        Me.lblReferencePaths = New System.Windows.Forms.Label()
        Me.cmdProperties = New System.Windows.Forms.Button()
        Me.errFilename = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmdOpenFolder = New System.Windows.Forms.Button()
        Me.tabReferences.SuspendLayout()
        Me.tabSingleReference.SuspendLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCommonReferences.SuspendLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReferencePaths.SuspendLayout()
        Me.mnuReferencePaths.SuspendLayout()
        CType(Me.picInfo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errFilename, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'tabReferences
        '
        resources.ApplyResources(Me.tabReferences, "tabReferences")
        Me.tabReferences.Controls.Add(Me.tabSingleReference)
        Me.tabReferences.Controls.Add(Me.tabCommonReferences)
        Me.tabReferences.Controls.Add(Me.tabReferencePaths)
        Me.tabReferences.Name = "tabReferences"
        Me.tabReferences.SelectedIndex = 0
        '
        'tabSingleReference
        '
        Me.tabSingleReference.Controls.Add(Me.cmdBrowse)
        Me.tabSingleReference.Controls.Add(Me.lblInfo)
        Me.tabSingleReference.Controls.Add(Me.picInfo)
        Me.tabSingleReference.Controls.Add(Me.lblFilename)
        Me.tabSingleReference.Controls.Add(Me.txtFilename)
        resources.ApplyResources(Me.tabSingleReference, "tabSingleReference")
        Me.tabSingleReference.Name = "tabSingleReference"
        Me.tabSingleReference.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'picInfo
        '
        Me.picInfo.Image = My.Resources.tip
        resources.ApplyResources(Me.picInfo, "picInfo")
        Me.picInfo.Name = "picInfo"
        Me.picInfo.TabStop = False
        '
        'lblFilename
        '
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        '
        'txtFilename
        '
        resources.ApplyResources(Me.txtFilename, "txtFilename")
        Me.txtFilename.Name = "txtFilename"
        '
        'tabCommonReferences
        '
        Me.tabCommonReferences.Controls.Add(Me.lblInfo2)
        Me.tabCommonReferences.Controls.Add(Me.picInfo2)
        Me.tabCommonReferences.Controls.Add(Me.lblCommonReferences)
        Me.tabCommonReferences.Controls.Add(Me.lstCommonReferences)
        resources.ApplyResources(Me.tabCommonReferences, "tabCommonReferences")
        Me.tabCommonReferences.Name = "tabCommonReferences"
        Me.tabCommonReferences.UseVisualStyleBackColor = True
        '
        'lblInfo2
        '
        resources.ApplyResources(Me.lblInfo2, "lblInfo2")
        Me.lblInfo2.Name = "lblInfo2"
        '
        'picInfo2
        '
        resources.ApplyResources(Me.picInfo2, "picInfo2")
        Me.picInfo2.Image = My.Resources.tip
        Me.picInfo2.Name = "picInfo2"
        Me.picInfo2.TabStop = False
        '
        'lblCommonReferences
        '
        resources.ApplyResources(Me.lblCommonReferences, "lblCommonReferences")
        Me.lblCommonReferences.Name = "lblCommonReferences"
        '
        'lstCommonReferences
        '
        resources.ApplyResources(Me.lstCommonReferences, "lstCommonReferences")
        Me.lstCommonReferences.CheckOnClick = True
        Me.lstCommonReferences.FormattingEnabled = True
        Me.lstCommonReferences.Name = "lstCommonReferences"
        '
        'tabReferencePaths
        '
        Me.tabReferencePaths.Controls.Add(Me.lstReferencePaths)
        Me.tabReferencePaths.Controls.Add(Me.lblInfo3)
        Me.tabReferencePaths.Controls.Add(Me.picInfo3)
        Me.tabReferencePaths.Controls.Add(Me.lblReferencePaths)
        resources.ApplyResources(Me.tabReferencePaths, "tabReferencePaths")
        Me.tabReferencePaths.Name = "tabReferencePaths"
        Me.tabReferencePaths.UseVisualStyleBackColor = True
        '
        'lstReferencePaths
        '
        resources.ApplyResources(Me.lstReferencePaths, "lstReferencePaths")
        Me.lstReferencePaths.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colType, Me.colPath})
        Me.lstReferencePaths.ContextMenuStrip = Me.mnuReferencePaths
        Me.lstReferencePaths.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lstReferencePaths.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstReferencePaths.HideSelection = False
        Me.lstReferencePaths.Name = "lstReferencePaths"
        Me.lstReferencePaths.UseCompatibleStateImageBehavior = False
        Me.lstReferencePaths.View = System.Windows.Forms.View.Details
        '
        'colType
        '
        resources.ApplyResources(Me.colType, "colType")
        '
        'colPath
        '
        resources.ApplyResources(Me.colPath, "colPath")
        '
        'mnuReferencePaths
        '
        resources.ApplyResources(Me.mnuReferencePaths, "mnuReferencePaths")
        Me.mnuReferencePaths.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReferencePathsOpenFolder})
        Me.mnuReferencePaths.Name = "mnuReferencePaths"
        '
        'mnuReferencePathsOpenFolder
        '
        Me.mnuReferencePathsOpenFolder.Name = "mnuReferencePathsOpenFolder"
        resources.ApplyResources(Me.mnuReferencePathsOpenFolder, "mnuReferencePathsOpenFolder")
        '
        'lblInfo3
        '
        resources.ApplyResources(Me.lblInfo3, "lblInfo3")
        Me.lblInfo3.Name = "lblInfo3"
        '
        'picInfo3
        '
        resources.ApplyResources(Me.picInfo3, "picInfo3")
        Me.picInfo3.Image = My.Resources.tip
        Me.picInfo3.Name = "picInfo3"
        Me.picInfo3.TabStop = False
        '
        'lblReferencePaths
        '
        resources.ApplyResources(Me.lblReferencePaths, "lblReferencePaths")
        Me.lblReferencePaths.Name = "lblReferencePaths"
        '
        'cmdProperties
        '
        resources.ApplyResources(Me.cmdProperties, "cmdProperties")
        Me.cmdProperties.Name = "cmdProperties"
        Me.cmdProperties.UseVisualStyleBackColor = True
        '
        'errFilename
        '
        Me.errFilename.ContainerControl = Me
        '
        'cmdOpenFolder
        '
        resources.ApplyResources(Me.cmdOpenFolder, "cmdOpenFolder")
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.UseVisualStyleBackColor = True
        '
        'UIModifyReferences
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdOpenFolder)
        Me.Controls.Add(Me.cmdProperties)
        Me.Controls.Add(Me.tabReferences)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UIModifyReferences"
        Me.ShowInTaskbar = False
        Me.tabReferences.ResumeLayout(False)
        Me.tabSingleReference.ResumeLayout(False)
        Me.tabSingleReference.PerformLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCommonReferences.ResumeLayout(False)
        Me.tabCommonReferences.PerformLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReferencePaths.ResumeLayout(False)
        Me.tabReferencePaths.PerformLayout()
        Me.mnuReferencePaths.ResumeLayout(False)
        CType(Me.picInfo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errFilename, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents tabReferences As System.Windows.Forms.TabControl
    Friend WithEvents tabSingleReference As System.Windows.Forms.TabPage
    Friend WithEvents tabCommonReferences As System.Windows.Forms.TabPage
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblCommonReferences As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents picInfo2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents errFilename As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdProperties As System.Windows.Forms.Button
    Friend WithEvents tabReferencePaths As System.Windows.Forms.TabPage
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents picInfo3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblReferencePaths As System.Windows.Forms.Label
    Friend WithEvents lstCommonReferences As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstReferencePaths As System.Windows.Forms.ListView
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOpenFolder As System.Windows.Forms.Button
    Friend WithEvents mnuReferencePaths As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuReferencePathsOpenFolder As System.Windows.Forms.ToolStripMenuItem

End Class
