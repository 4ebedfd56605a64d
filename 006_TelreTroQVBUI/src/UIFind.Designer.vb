<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIFind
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIFind))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.txtReplace = New System.Windows.Forms.TextBox()
        Me.cmdReplace = New System.Windows.Forms.Button()
        Me.cmdReplaceAll = New System.Windows.Forms.Button()
        Me.chkWholeWord = New System.Windows.Forms.CheckBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.lblFindStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdFind
        '
        resources.ApplyResources(Me.cmdFind, "cmdFind")
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'lblFind
        '
        resources.ApplyResources(Me.lblFind, "lblFind")
        Me.lblFind.Name = "lblFind"
        '
        'lblReplace
        '
        resources.ApplyResources(Me.lblReplace, "lblReplace")
        Me.lblReplace.Name = "lblReplace"
        '
        'txtFind
        '
        resources.ApplyResources(Me.txtFind, "txtFind")
        Me.txtFind.Name = "txtFind"
        '
        'txtReplace
        '
        resources.ApplyResources(Me.txtReplace, "txtReplace")
        Me.txtReplace.Name = "txtReplace"
        '
        'cmdReplace
        '
        resources.ApplyResources(Me.cmdReplace, "cmdReplace")
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.UseVisualStyleBackColor = True
        '
        'cmdReplaceAll
        '
        resources.ApplyResources(Me.cmdReplaceAll, "cmdReplaceAll")
        Me.cmdReplaceAll.Name = "cmdReplaceAll"
        Me.cmdReplaceAll.UseVisualStyleBackColor = True
        '
        'chkWholeWord
        '
        resources.ApplyResources(Me.chkWholeWord, "chkWholeWord")
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        resources.ApplyResources(Me.chkMatchCase, "chkMatchCase")
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'lblFindStatus
        '
        resources.ApplyResources(Me.lblFindStatus, "lblFindStatus")
        Me.lblFindStatus.Name = "lblFindStatus"
        '
        'UIFind
        '
        Me.AcceptButton = Me.cmdFind
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.lblFindStatus)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.cmdReplaceAll)
        Me.Controls.Add(Me.cmdReplace)
        Me.Controls.Add(Me.txtReplace)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "UIFind"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents txtReplace As System.Windows.Forms.TextBox
    Friend WithEvents cmdReplace As System.Windows.Forms.Button
    Friend WithEvents cmdReplaceAll As System.Windows.Forms.Button
    Friend WithEvents chkWholeWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents lblFindStatus As System.Windows.Forms.Label
End Class
