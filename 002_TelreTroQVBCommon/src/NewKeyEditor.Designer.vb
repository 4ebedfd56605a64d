<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewKeyEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewKeyEditor))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tabNewKey = New System.Windows.Forms.TabControl()
        Me.tabUserKey = New System.Windows.Forms.TabPage()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.tabDeveloperKey = New System.Windows.Forms.TabPage()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.picInfo2 = New System.Windows.Forms.PictureBox()
        Me.txtDeveloperID = New System.Windows.Forms.TextBox()
        Me.lblDeveloperID = New System.Windows.Forms.Label()
        Me.tabOrganizationKey = New System.Windows.Forms.TabPage()
        Me.pnlInfoOrg = New System.Windows.Forms.Panel()
        Me.lnkHideInfoOrg = New System.Windows.Forms.LinkLabel()
        Me.picInfoOrg = New System.Windows.Forms.PictureBox()
        Me.lblInfoOrg = New System.Windows.Forms.Label()
        Me.pnlOrganizationKey = New System.Windows.Forms.Panel()
        Me.picInfo3 = New System.Windows.Forms.PictureBox()
        Me.lblOrganization = New System.Windows.Forms.Label()
        Me.lnkInfo3 = New System.Windows.Forms.LinkLabel()
        Me.txtOrganization = New System.Windows.Forms.TextBox()
        Me.lblAddress1 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblAddress2 = New System.Windows.Forms.Label()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.lblStateProvince = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.txtStateProvince = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.lblZIPPostalCode = New System.Windows.Forms.Label()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.txtZIPPostalCode = New System.Windows.Forms.TextBox()
        Me.lblSecurityLock = New System.Windows.Forms.Label()
        Me.tabNewKey.SuspendLayout()
        Me.tabUserKey.SuspendLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDeveloperKey.SuspendLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOrganizationKey.SuspendLayout()
        Me.pnlInfoOrg.SuspendLayout()
        CType(Me.picInfoOrg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrganizationKey.SuspendLayout()
        CType(Me.picInfo3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'tabNewKey
        '
        resources.ApplyResources(Me.tabNewKey, "tabNewKey")
        Me.tabNewKey.Controls.Add(Me.tabUserKey)
        Me.tabNewKey.Controls.Add(Me.tabDeveloperKey)
        Me.tabNewKey.Controls.Add(Me.tabOrganizationKey)
        Me.tabNewKey.Name = "tabNewKey"
        Me.tabNewKey.SelectedIndex = 0
        '
        'tabUserKey
        '
        Me.tabUserKey.Controls.Add(Me.lblInfo1)
        Me.tabUserKey.Controls.Add(Me.picInfo)
        resources.ApplyResources(Me.tabUserKey, "tabUserKey")
        Me.tabUserKey.Name = "tabUserKey"
        Me.tabUserKey.UseVisualStyleBackColor = True
        '
        'lblInfo1
        '
        resources.ApplyResources(Me.lblInfo1, "lblInfo1")
        Me.lblInfo1.Name = "lblInfo1"
        '
        'picInfo
        '
        Me.picInfo.Image = My.Resources.Info48x48a
        resources.ApplyResources(Me.picInfo, "picInfo")
        Me.picInfo.Name = "picInfo"
        Me.picInfo.TabStop = False
        '
        'tabDeveloperKey
        '
        Me.tabDeveloperKey.Controls.Add(Me.lblInfo2)
        Me.tabDeveloperKey.Controls.Add(Me.picInfo2)
        Me.tabDeveloperKey.Controls.Add(Me.txtDeveloperID)
        Me.tabDeveloperKey.Controls.Add(Me.lblDeveloperID)
        resources.ApplyResources(Me.tabDeveloperKey, "tabDeveloperKey")
        Me.tabDeveloperKey.Name = "tabDeveloperKey"
        Me.tabDeveloperKey.UseVisualStyleBackColor = True
        '
        'lblInfo2
        '
        resources.ApplyResources(Me.lblInfo2, "lblInfo2")
        Me.lblInfo2.Name = "lblInfo2"
        '
        'picInfo2
        '
        Me.picInfo2.Image = My.Resources.Info48x48a
        resources.ApplyResources(Me.picInfo2, "picInfo2")
        Me.picInfo2.Name = "picInfo2"
        Me.picInfo2.TabStop = False
        '
        'txtDeveloperID
        '
        resources.ApplyResources(Me.txtDeveloperID, "txtDeveloperID")
        Me.txtDeveloperID.BackColor = System.Drawing.SystemColors.Info
        Me.txtDeveloperID.Name = "txtDeveloperID"
        '
        'lblDeveloperID
        '
        resources.ApplyResources(Me.lblDeveloperID, "lblDeveloperID")
        Me.lblDeveloperID.Name = "lblDeveloperID"
        '
        'tabOrganizationKey
        '
        Me.tabOrganizationKey.Controls.Add(Me.pnlInfoOrg)
        Me.tabOrganizationKey.Controls.Add(Me.pnlOrganizationKey)
        resources.ApplyResources(Me.tabOrganizationKey, "tabOrganizationKey")
        Me.tabOrganizationKey.Name = "tabOrganizationKey"
        Me.tabOrganizationKey.UseVisualStyleBackColor = True
        '
        'pnlInfoOrg
        '
        Me.pnlInfoOrg.Controls.Add(Me.lnkHideInfoOrg)
        Me.pnlInfoOrg.Controls.Add(Me.picInfoOrg)
        Me.pnlInfoOrg.Controls.Add(Me.lblInfoOrg)
        resources.ApplyResources(Me.pnlInfoOrg, "pnlInfoOrg")
        Me.pnlInfoOrg.Name = "pnlInfoOrg"
        '
        'lnkHideInfoOrg
        '
        resources.ApplyResources(Me.lnkHideInfoOrg, "lnkHideInfoOrg")
        Me.lnkHideInfoOrg.Name = "lnkHideInfoOrg"
        Me.lnkHideInfoOrg.TabStop = True
        '
        'picInfoOrg
        '
        Me.picInfoOrg.Image = My.Resources.Info48x48a
        resources.ApplyResources(Me.picInfoOrg, "picInfoOrg")
        Me.picInfoOrg.Name = "picInfoOrg"
        Me.picInfoOrg.TabStop = False
        '
        'lblInfoOrg
        '
        resources.ApplyResources(Me.lblInfoOrg, "lblInfoOrg")
        Me.lblInfoOrg.Name = "lblInfoOrg"
        '
        'pnlOrganizationKey
        '
        Me.pnlOrganizationKey.Controls.Add(Me.picInfo3)
        Me.pnlOrganizationKey.Controls.Add(Me.lblOrganization)
        Me.pnlOrganizationKey.Controls.Add(Me.lnkInfo3)
        Me.pnlOrganizationKey.Controls.Add(Me.txtOrganization)
        Me.pnlOrganizationKey.Controls.Add(Me.lblAddress1)
        Me.pnlOrganizationKey.Controls.Add(Me.txtAddress1)
        Me.pnlOrganizationKey.Controls.Add(Me.txtEmail)
        Me.pnlOrganizationKey.Controls.Add(Me.lblAddress2)
        Me.pnlOrganizationKey.Controls.Add(Me.lblEMail)
        Me.pnlOrganizationKey.Controls.Add(Me.txtAddress2)
        Me.pnlOrganizationKey.Controls.Add(Me.txtCountry)
        Me.pnlOrganizationKey.Controls.Add(Me.lblStateProvince)
        Me.pnlOrganizationKey.Controls.Add(Me.lblCountry)
        Me.pnlOrganizationKey.Controls.Add(Me.txtStateProvince)
        Me.pnlOrganizationKey.Controls.Add(Me.txtCity)
        Me.pnlOrganizationKey.Controls.Add(Me.lblZIPPostalCode)
        Me.pnlOrganizationKey.Controls.Add(Me.lblCity)
        Me.pnlOrganizationKey.Controls.Add(Me.txtZIPPostalCode)
        resources.ApplyResources(Me.pnlOrganizationKey, "pnlOrganizationKey")
        Me.pnlOrganizationKey.Name = "pnlOrganizationKey"
        '
        'picInfo3
        '
        Me.picInfo3.Image = My.Resources.Info24x24a
        resources.ApplyResources(Me.picInfo3, "picInfo3")
        Me.picInfo3.Name = "picInfo3"
        Me.picInfo3.TabStop = False
        '
        'lblOrganization
        '
        resources.ApplyResources(Me.lblOrganization, "lblOrganization")
        Me.lblOrganization.Name = "lblOrganization"
        '
        'lnkInfo3
        '
        resources.ApplyResources(Me.lnkInfo3, "lnkInfo3")
        Me.lnkInfo3.Name = "lnkInfo3"
        Me.lnkInfo3.TabStop = True
        '
        'txtOrganization
        '
        resources.ApplyResources(Me.txtOrganization, "txtOrganization")
        Me.txtOrganization.BackColor = System.Drawing.SystemColors.Info
        Me.txtOrganization.Name = "txtOrganization"
        '
        'lblAddress1
        '
        resources.ApplyResources(Me.lblAddress1, "lblAddress1")
        Me.lblAddress1.Name = "lblAddress1"
        '
        'txtAddress1
        '
        resources.ApplyResources(Me.txtAddress1, "txtAddress1")
        Me.txtAddress1.BackColor = System.Drawing.SystemColors.Info
        Me.txtAddress1.Name = "txtAddress1"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.BackColor = System.Drawing.SystemColors.Info
        Me.txtEmail.Name = "txtEmail"
        '
        'lblAddress2
        '
        resources.ApplyResources(Me.lblAddress2, "lblAddress2")
        Me.lblAddress2.Name = "lblAddress2"
        '
        'lblEMail
        '
        resources.ApplyResources(Me.lblEMail, "lblEMail")
        Me.lblEMail.Name = "lblEMail"
        '
        'txtAddress2
        '
        resources.ApplyResources(Me.txtAddress2, "txtAddress2")
        Me.txtAddress2.Name = "txtAddress2"
        '
        'txtCountry
        '
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.BackColor = System.Drawing.SystemColors.Info
        Me.txtCountry.Name = "txtCountry"
        '
        'lblStateProvince
        '
        resources.ApplyResources(Me.lblStateProvince, "lblStateProvince")
        Me.lblStateProvince.Name = "lblStateProvince"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        '
        'txtStateProvince
        '
        resources.ApplyResources(Me.txtStateProvince, "txtStateProvince")
        Me.txtStateProvince.BackColor = System.Drawing.SystemColors.Info
        Me.txtStateProvince.Name = "txtStateProvince"
        '
        'txtCity
        '
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.BackColor = System.Drawing.SystemColors.Info
        Me.txtCity.Name = "txtCity"
        '
        'lblZIPPostalCode
        '
        resources.ApplyResources(Me.lblZIPPostalCode, "lblZIPPostalCode")
        Me.lblZIPPostalCode.Name = "lblZIPPostalCode"
        '
        'lblCity
        '
        resources.ApplyResources(Me.lblCity, "lblCity")
        Me.lblCity.Name = "lblCity"
        '
        'txtZIPPostalCode
        '
        resources.ApplyResources(Me.txtZIPPostalCode, "txtZIPPostalCode")
        Me.txtZIPPostalCode.BackColor = System.Drawing.SystemColors.Info
        Me.txtZIPPostalCode.Name = "txtZIPPostalCode"
        '
        'lblSecurityLock
        '
        Me.lblSecurityLock.BackColor = System.Drawing.Color.Red
        Me.lblSecurityLock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblSecurityLock, "lblSecurityLock")
        Me.lblSecurityLock.ForeColor = System.Drawing.Color.White
        Me.lblSecurityLock.Name = "lblSecurityLock"
        '
        'NewKeyEditor
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.lblSecurityLock)
        Me.Controls.Add(Me.tabNewKey)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewKeyEditor"
        Me.ShowInTaskbar = False
        Me.tabNewKey.ResumeLayout(False)
        Me.tabUserKey.ResumeLayout(False)
        Me.tabUserKey.PerformLayout()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDeveloperKey.ResumeLayout(False)
        Me.tabDeveloperKey.PerformLayout()
        CType(Me.picInfo2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOrganizationKey.ResumeLayout(False)
        Me.pnlInfoOrg.ResumeLayout(False)
        Me.pnlInfoOrg.PerformLayout()
        CType(Me.picInfoOrg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrganizationKey.ResumeLayout(False)
        Me.pnlOrganizationKey.PerformLayout()
        CType(Me.picInfo3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tabNewKey As System.Windows.Forms.TabControl
    Friend WithEvents tabUserKey As System.Windows.Forms.TabPage
    Friend WithEvents tabDeveloperKey As System.Windows.Forms.TabPage
    Friend WithEvents tabOrganizationKey As System.Windows.Forms.TabPage
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtZIPPostalCode As System.Windows.Forms.TextBox
    Friend WithEvents lblZIPPostalCode As System.Windows.Forms.Label
    Friend WithEvents txtStateProvince As System.Windows.Forms.TextBox
    Friend WithEvents lblStateProvince As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtOrganization As System.Windows.Forms.TextBox
    Friend WithEvents lblOrganization As System.Windows.Forms.Label
    Friend WithEvents txtDeveloperID As System.Windows.Forms.TextBox
    Friend WithEvents lblDeveloperID As System.Windows.Forms.Label
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents picInfo2 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkInfo3 As System.Windows.Forms.LinkLabel
    Friend WithEvents picInfo3 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlInfoOrg As System.Windows.Forms.Panel
    Friend WithEvents lnkHideInfoOrg As System.Windows.Forms.LinkLabel
    Friend WithEvents picInfoOrg As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfoOrg As System.Windows.Forms.Label
    Friend WithEvents pnlOrganizationKey As System.Windows.Forms.Panel
    Friend WithEvents lblSecurityLock As System.Windows.Forms.Label
End Class
