<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UICredits
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()

                '
                'dispose of the images that we own
                '
                If mCreditsImage IsNot Nothing Then mCreditsImage.Dispose()
                If mStageImage IsNot Nothing Then mStageImage.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UICredits))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.picMusic = New System.Windows.Forms.PictureBox()
        Me.pnlCredits = New System.Windows.Forms.Panel()
        Me.picFinal = New System.Windows.Forms.PictureBox()
        Me.tmrCredits = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picMusic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCredits.SuspendLayout()
        CType(Me.picFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'picMusic
        '
        resources.ApplyResources(Me.picMusic, "picMusic")
        Me.picMusic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMusic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMusic.Image = My.Resources.MusicOn
        Me.picMusic.Name = "picMusic"
        Me.picMusic.TabStop = False
        '
        'pnlCredits
        '
        resources.ApplyResources(Me.pnlCredits, "pnlCredits")
        Me.pnlCredits.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCredits.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCredits.Controls.Add(Me.picFinal)
        Me.pnlCredits.Name = "pnlCredits"
        '
        'picFinal
        '
        resources.ApplyResources(Me.picFinal, "picFinal")
        Me.picFinal.Name = "picFinal"
        Me.picFinal.TabStop = False
        '
        'tmrCredits
        '
        Me.tmrCredits.Interval = 1000
        '
        'UICredits
        '
        Me.AcceptButton = Me.cmdClose
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.pnlCredits)
        Me.Controls.Add(Me.picMusic)
        Me.Controls.Add(Me.cmdClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UICredits"
        Me.ShowInTaskbar = False
        CType(Me.picMusic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCredits.ResumeLayout(False)
        CType(Me.picFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents picMusic As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCredits As System.Windows.Forms.Panel
    Friend WithEvents tmrCredits As System.Windows.Forms.Timer
    Friend WithEvents picFinal As System.Windows.Forms.PictureBox
End Class
