<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowserUI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BrowserUI))
        Me.tvwObjects = New System.Windows.Forms.TreeView
        Me.lvwMembers = New System.Windows.Forms.ListView
        Me.colMember = New System.Windows.Forms.ColumnHeader
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.tlbBrowser = New System.Windows.Forms.ToolStrip
        Me.cboAccess = New System.Windows.Forms.ToolStripComboBox
        Me.cboVisibility = New System.Windows.Forms.ToolStripComboBox
        Me.tlbBrowserSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdCopy = New System.Windows.Forms.ToolStripButton
        Me.cmdProperties = New System.Windows.Forms.ToolStripButton
        Me.splObjects = New System.Windows.Forms.SplitContainer
        Me.splMembers = New System.Windows.Forms.SplitContainer
        Me.tlbBrowser.SuspendLayout()
        CType(Me.splObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splObjects.Panel1.SuspendLayout()
        Me.splObjects.Panel2.SuspendLayout()
        Me.splObjects.SuspendLayout()
        CType(Me.splMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMembers.Panel1.SuspendLayout()
        Me.splMembers.Panel2.SuspendLayout()
        Me.splMembers.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwObjects
        '
        resources.ApplyResources(Me.tvwObjects, "tvwObjects")
        Me.tvwObjects.HideSelection = False
        Me.tvwObjects.Name = "tvwObjects"
        '
        'lvwMembers
        '
        resources.ApplyResources(Me.lvwMembers, "lvwMembers")
        Me.lvwMembers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMember})
        Me.lvwMembers.FullRowSelect = True
        Me.lvwMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwMembers.HideSelection = False
        Me.lvwMembers.MultiSelect = False
        Me.lvwMembers.Name = "lvwMembers"
        Me.lvwMembers.View = System.Windows.Forms.View.Details
        '
        'txtDetails
        '
        resources.ApplyResources(Me.txtDetails, "txtDetails")
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        '
        'tlbBrowser
        '
        Me.tlbBrowser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboAccess, Me.cboVisibility, Me.tlbBrowserSep1, Me.cmdCopy, Me.cmdProperties})
        resources.ApplyResources(Me.tlbBrowser, "tlbBrowser")
        Me.tlbBrowser.Name = "tlbBrowser"
        '
        'cboAccess
        '
        Me.cboAccess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccess.Name = "cboAccess"
        resources.ApplyResources(Me.cboAccess, "cboAccess")
        '
        'cboVisibility
        '
        Me.cboVisibility.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVisibility.Name = "cboVisibility"
        resources.ApplyResources(Me.cboVisibility, "cboVisibility")
        '
        'tlbBrowserSep1
        '
        Me.tlbBrowserSep1.Name = "tlbBrowserSep1"
        '
        'cmdCopy
        '
        Me.cmdCopy.Image = My.Resources.Copy
        Me.cmdCopy.Name = "cmdCopy"
        resources.ApplyResources(Me.cmdCopy, "cmdCopy")
        '
        'cmdProperties
        '
        Me.cmdProperties.Enabled = False
        Me.cmdProperties.Image = My.Resources.Properties
        Me.cmdProperties.Name = "cmdProperties"
        resources.ApplyResources(Me.cmdProperties, "cmdProperties")
        '
        'splObjects
        '
        resources.ApplyResources(Me.splObjects, "splObjects")
        Me.splObjects.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splObjects.Name = "splObjects"
        Me.splObjects.Panel1.Controls.Add(Me.tvwObjects)
        Me.splObjects.Panel2.Controls.Add(Me.splMembers)
        '
        'splMembers
        '
        resources.ApplyResources(Me.splMembers, "splMembers")
        Me.splMembers.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splMembers.Name = "splMembers"
        Me.splMembers.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splMembers.Panel1.Controls.Add(Me.lvwMembers)
        Me.splMembers.Panel2.Controls.Add(Me.txtDetails)
        '
        'BrowserUI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splObjects)
        Me.Controls.Add(Me.tlbBrowser)
        Me.MinimizeBox = False
        Me.Name = "BrowserUI"
        Me.ShowInTaskbar = False
        Me.tlbBrowser.ResumeLayout(False)
        Me.tlbBrowser.PerformLayout()
        Me.splObjects.Panel1.ResumeLayout(False)
        Me.splObjects.Panel2.ResumeLayout(False)
        CType(Me.splObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splObjects.ResumeLayout(False)
        Me.splMembers.Panel1.ResumeLayout(False)
        Me.splMembers.Panel2.ResumeLayout(False)
        CType(Me.splMembers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMembers.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvwObjects As System.Windows.Forms.TreeView
    Friend WithEvents lvwMembers As System.Windows.Forms.ListView
    Friend WithEvents colMember As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents tlbBrowser As System.Windows.Forms.ToolStrip
    Friend WithEvents cboAccess As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboVisibility As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tlbBrowserSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdProperties As System.Windows.Forms.ToolStripButton
    Friend WithEvents splObjects As System.Windows.Forms.SplitContainer
    Friend WithEvents splMembers As System.Windows.Forms.SplitContainer
End Class
