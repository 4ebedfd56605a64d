<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIAbout))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlAbout = New System.Windows.Forms.Panel()
        Me.lnkEMail = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lstModules = New System.Windows.Forms.ListBox()
        Me.lblModules = New System.Windows.Forms.Label()
        Me.lblAllRightsReserved = New System.Windows.Forms.Label()
        Me.lnkCredits = New System.Windows.Forms.LinkLabel()
        Me.pnlAbout.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'pnlAbout
        '
        Me.pnlAbout.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAbout.Controls.Add(Me.lnkEMail)
        Me.pnlAbout.Controls.Add(Me.cmdClose)
        resources.ApplyResources(Me.pnlAbout, "pnlAbout")
        Me.pnlAbout.Name = "pnlAbout"
        '
        'lnkEMail
        '
        resources.ApplyResources(Me.lnkEMail, "lnkEMail")
        Me.lnkEMail.Name = "lnkEMail"
        Me.lnkEMail.TabStop = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.QVBAbout
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'lblCopyright
        '
        resources.ApplyResources(Me.lblCopyright, "lblCopyright")
        Me.lblCopyright.Name = "lblCopyright"
        '
        'lstModules
        '
        resources.ApplyResources(Me.lstModules, "lstModules")
        Me.lstModules.BackColor = System.Drawing.Color.White
        Me.lstModules.ForeColor = System.Drawing.Color.Black
        Me.lstModules.FormattingEnabled = True
        Me.lstModules.Name = "lstModules"
        Me.lstModules.Sorted = True
        '
        'lblModules
        '
        resources.ApplyResources(Me.lblModules, "lblModules")
        Me.lblModules.Name = "lblModules"
        '
        'lblAllRightsReserved
        '
        resources.ApplyResources(Me.lblAllRightsReserved, "lblAllRightsReserved")
        Me.lblAllRightsReserved.Name = "lblAllRightsReserved"
        '
        'lnkCredits
        '
        resources.ApplyResources(Me.lnkCredits, "lnkCredits")
        Me.lnkCredits.Name = "lnkCredits"
        Me.lnkCredits.TabStop = True
        '
        'UIAbout
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.lnkCredits)
        Me.Controls.Add(Me.lblAllRightsReserved)
        Me.Controls.Add(Me.lblModules)
        Me.Controls.Add(Me.lstModules)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlAbout)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UIAbout"
        Me.ShowInTaskbar = False
        Me.pnlAbout.ResumeLayout(False)
        Me.pnlAbout.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents pnlAbout As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lstModules As System.Windows.Forms.ListBox
    Friend WithEvents lblModules As System.Windows.Forms.Label
    Friend WithEvents lnkEMail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAllRightsReserved As System.Windows.Forms.Label
    Friend WithEvents lnkCredits As System.Windows.Forms.LinkLabel
End Class
