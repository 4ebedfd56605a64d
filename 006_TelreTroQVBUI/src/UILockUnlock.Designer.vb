<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UILockUnlock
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UILockUnlock))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkConsoleVisibility = New System.Windows.Forms.CheckBox()
        Me.chkOutputVisibility = New System.Windows.Forms.CheckBox()
        Me.chkWorkspaceVisibility = New System.Windows.Forms.CheckBox()
        Me.chkEditorVisibility = New System.Windows.Forms.CheckBox()
        Me.chkEditorReadOnly = New System.Windows.Forms.CheckBox()
        Me.chkWorkspaceMode = New System.Windows.Forms.CheckBox()
        Me.lblLockUnlock = New System.Windows.Forms.Label()
        Me.chkPasswordRequired = New System.Windows.Forms.CheckBox()
        Me.lblPassword2 = New System.Windows.Forms.Label()
        Me.lblPassword1 = New System.Windows.Forms.Label()
        Me.txtPassword1 = New System.Windows.Forms.TextBox()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.picLock = New System.Windows.Forms.PictureBox()
        Me.pnlVisibility = New System.Windows.Forms.Panel()
        Me.lblTabVisibility = New System.Windows.Forms.Label()
        Me.chkWorkspaceProperties = New System.Windows.Forms.CheckBox()
        Me.lblDefaultTab = New System.Windows.Forms.Label()
        Me.cmbDefaultTab = New System.Windows.Forms.ComboBox()
        Me.errTabs = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkBinarySetting = New System.Windows.Forms.CheckBox()
        Me.chkOpenInSetting = New System.Windows.Forms.CheckBox()
        Me.lnkQuickSecurity = New System.Windows.Forms.LinkLabel()
        CType(Me.picLock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVisibility.SuspendLayout()
        CType(Me.errTabs, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'chkConsoleVisibility
        '
        resources.ApplyResources(Me.chkConsoleVisibility, "chkConsoleVisibility")
        Me.chkConsoleVisibility.Name = "chkConsoleVisibility"
        Me.chkConsoleVisibility.Tag = "False"
        Me.chkConsoleVisibility.UseVisualStyleBackColor = True
        '
        'chkOutputVisibility
        '
        resources.ApplyResources(Me.chkOutputVisibility, "chkOutputVisibility")
        Me.chkOutputVisibility.Name = "chkOutputVisibility"
        Me.chkOutputVisibility.Tag = "False"
        Me.chkOutputVisibility.UseVisualStyleBackColor = True
        '
        'chkWorkspaceVisibility
        '
        resources.ApplyResources(Me.chkWorkspaceVisibility, "chkWorkspaceVisibility")
        Me.chkWorkspaceVisibility.Name = "chkWorkspaceVisibility"
        Me.chkWorkspaceVisibility.Tag = "False"
        Me.chkWorkspaceVisibility.UseVisualStyleBackColor = True
        '
        'chkEditorVisibility
        '
        resources.ApplyResources(Me.chkEditorVisibility, "chkEditorVisibility")
        Me.chkEditorVisibility.Name = "chkEditorVisibility"
        Me.chkEditorVisibility.Tag = "False"
        Me.chkEditorVisibility.UseVisualStyleBackColor = True
        '
        'chkEditorReadOnly
        '
        resources.ApplyResources(Me.chkEditorReadOnly, "chkEditorReadOnly")
        Me.chkEditorReadOnly.Name = "chkEditorReadOnly"
        Me.chkEditorReadOnly.Tag = "False"
        Me.chkEditorReadOnly.UseVisualStyleBackColor = True
        '
        'chkWorkspaceMode
        '
        resources.ApplyResources(Me.chkWorkspaceMode, "chkWorkspaceMode")
        Me.chkWorkspaceMode.Name = "chkWorkspaceMode"
        Me.chkWorkspaceMode.Tag = "False"
        Me.chkWorkspaceMode.UseVisualStyleBackColor = True
        '
        'lblLockUnlock
        '
        resources.ApplyResources(Me.lblLockUnlock, "lblLockUnlock")
        Me.lblLockUnlock.Name = "lblLockUnlock"
        '
        'chkPasswordRequired
        '
        resources.ApplyResources(Me.chkPasswordRequired, "chkPasswordRequired")
        Me.chkPasswordRequired.Name = "chkPasswordRequired"
        Me.chkPasswordRequired.UseVisualStyleBackColor = True
        '
        'lblPassword2
        '
        resources.ApplyResources(Me.lblPassword2, "lblPassword2")
        Me.lblPassword2.Name = "lblPassword2"
        '
        'lblPassword1
        '
        resources.ApplyResources(Me.lblPassword1, "lblPassword1")
        Me.lblPassword1.Name = "lblPassword1"
        '
        'txtPassword1
        '
        resources.ApplyResources(Me.txtPassword1, "txtPassword1")
        Me.txtPassword1.Name = "txtPassword1"
        Me.txtPassword1.UseSystemPasswordChar = True
        '
        'txtPassword2
        '
        resources.ApplyResources(Me.txtPassword2, "txtPassword2")
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.UseSystemPasswordChar = True
        '
        'picLock
        '
        resources.ApplyResources(Me.picLock, "picLock")
        Me.picLock.Image = Global.TelreTro.QVB.UI.My.Resources.Resources.base_lock_32
        Me.picLock.Name = "picLock"
        Me.picLock.TabStop = False
        '
        'pnlVisibility
        '
        resources.ApplyResources(Me.pnlVisibility, "pnlVisibility")
        Me.pnlVisibility.Controls.Add(Me.chkWorkspaceVisibility)
        Me.pnlVisibility.Controls.Add(Me.chkEditorVisibility)
        Me.pnlVisibility.Controls.Add(Me.chkConsoleVisibility)
        Me.pnlVisibility.Controls.Add(Me.chkOutputVisibility)
        Me.pnlVisibility.Name = "pnlVisibility"
        '
        'lblTabVisibility
        '
        resources.ApplyResources(Me.lblTabVisibility, "lblTabVisibility")
        Me.lblTabVisibility.Name = "lblTabVisibility"
        '
        'chkWorkspaceProperties
        '
        resources.ApplyResources(Me.chkWorkspaceProperties, "chkWorkspaceProperties")
        Me.chkWorkspaceProperties.Name = "chkWorkspaceProperties"
        Me.chkWorkspaceProperties.Tag = "False"
        Me.chkWorkspaceProperties.UseVisualStyleBackColor = True
        '
        'lblDefaultTab
        '
        resources.ApplyResources(Me.lblDefaultTab, "lblDefaultTab")
        Me.lblDefaultTab.Name = "lblDefaultTab"
        '
        'cmbDefaultTab
        '
        resources.ApplyResources(Me.cmbDefaultTab, "cmbDefaultTab")
        Me.cmbDefaultTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefaultTab.FormattingEnabled = True
        Me.cmbDefaultTab.Name = "cmbDefaultTab"
        '
        'errTabs
        '
        Me.errTabs.ContainerControl = Me
        '
        'chkBinarySetting
        '
        resources.ApplyResources(Me.chkBinarySetting, "chkBinarySetting")
        Me.chkBinarySetting.Name = "chkBinarySetting"
        Me.chkBinarySetting.Tag = "False"
        Me.chkBinarySetting.UseVisualStyleBackColor = True
        '
        'chkOpenInSetting
        '
        resources.ApplyResources(Me.chkOpenInSetting, "chkOpenInSetting")
        Me.chkOpenInSetting.Name = "chkOpenInSetting"
        Me.chkOpenInSetting.Tag = "False"
        Me.chkOpenInSetting.UseVisualStyleBackColor = True
        '
        'lnkQuickSecurity
        '
        resources.ApplyResources(Me.lnkQuickSecurity, "lnkQuickSecurity")
        Me.lnkQuickSecurity.Name = "lnkQuickSecurity"
        Me.lnkQuickSecurity.TabStop = True
        '
        'UILockUnlock
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.lnkQuickSecurity)
        Me.Controls.Add(Me.chkOpenInSetting)
        Me.Controls.Add(Me.chkBinarySetting)
        Me.Controls.Add(Me.cmbDefaultTab)
        Me.Controls.Add(Me.lblDefaultTab)
        Me.Controls.Add(Me.chkWorkspaceProperties)
        Me.Controls.Add(Me.lblTabVisibility)
        Me.Controls.Add(Me.pnlVisibility)
        Me.Controls.Add(Me.picLock)
        Me.Controls.Add(Me.chkEditorReadOnly)
        Me.Controls.Add(Me.chkWorkspaceMode)
        Me.Controls.Add(Me.lblLockUnlock)
        Me.Controls.Add(Me.chkPasswordRequired)
        Me.Controls.Add(Me.lblPassword2)
        Me.Controls.Add(Me.lblPassword1)
        Me.Controls.Add(Me.txtPassword1)
        Me.Controls.Add(Me.txtPassword2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UILockUnlock"
        Me.ShowInTaskbar = False
        CType(Me.picLock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVisibility.ResumeLayout(False)
        Me.pnlVisibility.PerformLayout()
        CType(Me.errTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkConsoleVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents chkOutputVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents chkWorkspaceVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditorVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditorReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkWorkspaceMode As System.Windows.Forms.CheckBox
    Friend WithEvents lblLockUnlock As System.Windows.Forms.Label
    Friend WithEvents chkPasswordRequired As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword2 As System.Windows.Forms.Label
    Friend WithEvents lblPassword1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents picLock As System.Windows.Forms.PictureBox
    Friend WithEvents pnlVisibility As System.Windows.Forms.Panel
    Friend WithEvents lblTabVisibility As System.Windows.Forms.Label
    Friend WithEvents chkWorkspaceProperties As System.Windows.Forms.CheckBox
    Friend WithEvents lblDefaultTab As System.Windows.Forms.Label
    Friend WithEvents cmbDefaultTab As System.Windows.Forms.ComboBox
    Friend WithEvents errTabs As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkBinarySetting As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenInSetting As System.Windows.Forms.CheckBox
    Friend WithEvents lnkQuickSecurity As System.Windows.Forms.LinkLabel
End Class
