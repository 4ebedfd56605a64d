<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidationRulesManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValidationRulesManager))
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbValidationSet = New System.Windows.Forms.GroupBox()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.lstValidationEntries = New System.Windows.Forms.ListView()
        Me.colOrder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRule = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStopType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCustomError = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuValidation = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtEvaluation = New System.Windows.Forms.TextBox()
        Me.lblErrorText = New System.Windows.Forms.Label()
        Me.lblEvaluation = New System.Windows.Forms.Label()
        Me.txtErrorText = New System.Windows.Forms.TextBox()
        Me.chkCustomError = New System.Windows.Forms.CheckBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.gbValidationSet.SuspendLayout()
        Me.mnuValidation.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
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
        'gbValidationSet
        '
        resources.ApplyResources(Me.gbValidationSet, "gbValidationSet")
        Me.gbValidationSet.Controls.Add(Me.cmdDown)
        Me.gbValidationSet.Controls.Add(Me.cmdUp)
        Me.gbValidationSet.Controls.Add(Me.lstValidationEntries)
        Me.gbValidationSet.Controls.Add(Me.cmdEdit)
        Me.gbValidationSet.Controls.Add(Me.cmdDelete)
        Me.gbValidationSet.Controls.Add(Me.cmdAdd)
        Me.gbValidationSet.Name = "gbValidationSet"
        Me.gbValidationSet.TabStop = False
        '
        'cmdDown
        '
        resources.ApplyResources(Me.cmdDown, "cmdDown")
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        resources.ApplyResources(Me.cmdUp, "cmdUp")
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'lstValidationEntries
        '
        resources.ApplyResources(Me.lstValidationEntries, "lstValidationEntries")
        Me.lstValidationEntries.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colOrder, Me.colRule, Me.colStopType, Me.colCustomError})
        Me.lstValidationEntries.ContextMenuStrip = Me.mnuValidation
        Me.lstValidationEntries.FullRowSelect = True
        Me.lstValidationEntries.GridLines = True
        Me.lstValidationEntries.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstValidationEntries.HideSelection = False
        Me.lstValidationEntries.MultiSelect = False
        Me.lstValidationEntries.Name = "lstValidationEntries"
        Me.lstValidationEntries.ShowItemToolTips = True
        Me.lstValidationEntries.UseCompatibleStateImageBehavior = False
        Me.lstValidationEntries.View = System.Windows.Forms.View.Details
        '
        'colOrder
        '
        resources.ApplyResources(Me.colOrder, "colOrder")
        '
        'colRule
        '
        resources.ApplyResources(Me.colRule, "colRule")
        '
        'colStopType
        '
        resources.ApplyResources(Me.colStopType, "colStopType")
        '
        'colCustomError
        '
        resources.ApplyResources(Me.colCustomError, "colCustomError")
        '
        'mnuValidation
        '
        resources.ApplyResources(Me.mnuValidation, "mnuValidation")
        Me.mnuValidation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuEdit, Me.mnuDelete, Me.mnuSep1, Me.mnuUp, Me.mnuDown})
        Me.mnuValidation.Name = "mnuValidation"
        '
        'mnuAdd
        '
        resources.ApplyResources(Me.mnuAdd, "mnuAdd")
        Me.mnuAdd.Name = "mnuAdd"
        '
        'mnuEdit
        '
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        Me.mnuEdit.Name = "mnuEdit"
        '
        'mnuDelete
        '
        resources.ApplyResources(Me.mnuDelete, "mnuDelete")
        Me.mnuDelete.Name = "mnuDelete"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        resources.ApplyResources(Me.mnuSep1, "mnuSep1")
        '
        'mnuUp
        '
        resources.ApplyResources(Me.mnuUp, "mnuUp")
        Me.mnuUp.Name = "mnuUp"
        '
        'mnuDown
        '
        resources.ApplyResources(Me.mnuDown, "mnuDown")
        Me.mnuDown.Name = "mnuDown"
        '
        'txtEvaluation
        '
        resources.ApplyResources(Me.txtEvaluation, "txtEvaluation")
        Me.txtEvaluation.Name = "txtEvaluation"
        Me.txtEvaluation.ReadOnly = True
        '
        'lblErrorText
        '
        resources.ApplyResources(Me.lblErrorText, "lblErrorText")
        Me.lblErrorText.Name = "lblErrorText"
        '
        'lblEvaluation
        '
        resources.ApplyResources(Me.lblEvaluation, "lblEvaluation")
        Me.lblEvaluation.Name = "lblEvaluation"
        '
        'txtErrorText
        '
        Me.txtErrorText.AcceptsReturn = True
        resources.ApplyResources(Me.txtErrorText, "txtErrorText")
        Me.txtErrorText.Name = "txtErrorText"
        Me.txtErrorText.ReadOnly = True
        '
        'chkCustomError
        '
        resources.ApplyResources(Me.chkCustomError, "chkCustomError")
        Me.chkCustomError.Name = "chkCustomError"
        Me.chkCustomError.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        resources.ApplyResources(Me.cmdReset, "cmdReset")
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'ValidationRulesManager
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.chkCustomError)
        Me.Controls.Add(Me.txtErrorText)
        Me.Controls.Add(Me.lblEvaluation)
        Me.Controls.Add(Me.lblErrorText)
        Me.Controls.Add(Me.txtEvaluation)
        Me.Controls.Add(Me.gbValidationSet)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ValidationRulesManager"
        Me.ShowInTaskbar = False
        Me.gbValidationSet.ResumeLayout(False)
        Me.mnuValidation.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents gbValidationSet As System.Windows.Forms.GroupBox
    Friend WithEvents lstValidationEntries As System.Windows.Forms.ListView
    Friend WithEvents colRule As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStopType As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents colCustomError As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtEvaluation As System.Windows.Forms.TextBox
    Friend WithEvents lblErrorText As System.Windows.Forms.Label
    Friend WithEvents lblEvaluation As System.Windows.Forms.Label
    Friend WithEvents txtErrorText As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomError As System.Windows.Forms.CheckBox
    Friend WithEvents mnuValidation As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdReset As System.Windows.Forms.Button
End Class
