<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomMessageBox
    Inherits System.Windows.Forms.Form

    'Form/dialog overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomMessageBox))
        Me.cmdButton1 = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cmdButton2 = New System.Windows.Forms.Button
        Me.cmdButton3 = New System.Windows.Forms.Button
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdButton1
        '
        resources.ApplyResources(Me.cmdButton1, "cmdButton1")
        Me.cmdButton1.Name = "cmdButton1"
        Me.cmdButton1.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'cmdButton2
        '
        resources.ApplyResources(Me.cmdButton2, "cmdButton2")
        Me.cmdButton2.Name = "cmdButton2"
        Me.cmdButton2.UseVisualStyleBackColor = True
        '
        'cmdButton3
        '
        resources.ApplyResources(Me.cmdButton3, "cmdButton3")
        Me.cmdButton3.Name = "cmdButton3"
        Me.cmdButton3.UseVisualStyleBackColor = True
        '
        'picIcon
        '
        Me.picIcon.Image = Global.TelreTro.QVB.Common.My.Resources.Resources.generic_picture
        resources.ApplyResources(Me.picIcon, "picIcon")
        Me.picIcon.Name = "picIcon"
        Me.picIcon.TabStop = False
        '
        'pnlTop
        '
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.Controls.Add(Me.picIcon)
        Me.pnlTop.Controls.Add(Me.lblMessage)
        Me.pnlTop.Name = "pnlTop"
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "ErrorIcon")
        Me.imgList.Images.SetKeyName(1, "HelpIcon")
        Me.imgList.Images.SetKeyName(2, "InfoIcon")
        Me.imgList.Images.SetKeyName(3, "WarningIcon")
        Me.imgList.Images.SetKeyName(4, "KeysIcon")
        '
        'CustomMessageBox
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.cmdButton3)
        Me.Controls.Add(Me.cmdButton2)
        Me.Controls.Add(Me.cmdButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomMessageBox"
        Me.ShowInTaskbar = False
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdButton1 As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdButton2 As System.Windows.Forms.Button
    Friend WithEvents cmdButton3 As System.Windows.Forms.Button
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents imgList As System.Windows.Forms.ImageList
End Class
