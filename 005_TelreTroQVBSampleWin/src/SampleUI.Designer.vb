<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SampleUI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If disposing AndAlso _PictureBitmap IsNot Nothing Then
            _PictureBitmap.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SampleUI))
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.cmdRun = New System.Windows.Forms.Button
        Me.lblFilename = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.tabWin = New System.Windows.Forms.TabControl
        Me.tabCode = New System.Windows.Forms.TabPage
        Me.tabInputOutput = New System.Windows.Forms.TabPage
        Me.lblPictureBox = New System.Windows.Forms.Label
        Me.picPictureBox = New System.Windows.Forms.PictureBox
        Me.lblListBox = New System.Windows.Forms.Label
        Me.lstListBox = New System.Windows.Forms.ListBox
        Me.lblTextBox3 = New System.Windows.Forms.Label
        Me.txtTextBox3 = New System.Windows.Forms.TextBox
        Me.lblTextBox2 = New System.Windows.Forms.Label
        Me.txtTextBox2 = New System.Windows.Forms.TextBox
        Me.lblTextBox1 = New System.Windows.Forms.Label
        Me.txtTextBox1 = New System.Windows.Forms.TextBox
        Me.tabReferences = New System.Windows.Forms.TabPage
        Me.txtReferences = New System.Windows.Forms.TextBox
        Me.pnlReferences = New System.Windows.Forms.Panel
        Me.lblReferences = New System.Windows.Forms.Label
        Me.tabCompiler = New System.Windows.Forms.TabPage
        Me.ppgCompiler = New System.Windows.Forms.PropertyGrid
        Me.tabConsole = New System.Windows.Forms.TabPage
        Me.txtConsole = New System.Windows.Forms.TextBox
        Me.cmdSample = New System.Windows.Forms.Button
        Me.cmbLockdown = New System.Windows.Forms.ComboBox
        Me.lblLockdown = New System.Windows.Forms.Label
        Me.chkFunckyColors = New System.Windows.Forms.CheckBox
        Me.lblListObject = New System.Windows.Forms.Label
        Me.tabWin.SuspendLayout()
        Me.tabCode.SuspendLayout()
        Me.tabInputOutput.SuspendLayout()
        CType(Me.picPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReferences.SuspendLayout()
        Me.pnlReferences.SuspendLayout()
        Me.tabCompiler.SuspendLayout()
        Me.tabConsole.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCode
        '
        Me.txtCode.AcceptsTab = True
        resources.ApplyResources(Me.txtCode, "txtCode")
        Me.txtCode.Name = "txtCode"
        '
        'cmdRun
        '
        resources.ApplyResources(Me.cmdRun, "cmdRun")
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'lblFilename
        '
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        '
        'txtFile
        '
        resources.ApplyResources(Me.txtFile, "txtFile")
        Me.txtFile.Name = "txtFile"
        '
        'cmdBrowse
        '
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        resources.ApplyResources(Me.cmdLoad, "cmdLoad")
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        resources.ApplyResources(Me.cmdReset, "cmdReset")
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'tabWin
        '
        resources.ApplyResources(Me.tabWin, "tabWin")
        Me.tabWin.Controls.Add(Me.tabCode)
        Me.tabWin.Controls.Add(Me.tabInputOutput)
        Me.tabWin.Controls.Add(Me.tabReferences)
        Me.tabWin.Controls.Add(Me.tabCompiler)
        Me.tabWin.Controls.Add(Me.tabConsole)
        Me.tabWin.Name = "tabWin"
        Me.tabWin.SelectedIndex = 0
        '
        'tabCode
        '
        Me.tabCode.Controls.Add(Me.txtCode)
        resources.ApplyResources(Me.tabCode, "tabCode")
        Me.tabCode.Name = "tabCode"
        Me.tabCode.UseVisualStyleBackColor = True
        '
        'tabInputOutput
        '
        Me.tabInputOutput.Controls.Add(Me.lblListObject)
        Me.tabInputOutput.Controls.Add(Me.lblPictureBox)
        Me.tabInputOutput.Controls.Add(Me.picPictureBox)
        Me.tabInputOutput.Controls.Add(Me.lblListBox)
        Me.tabInputOutput.Controls.Add(Me.lstListBox)
        Me.tabInputOutput.Controls.Add(Me.lblTextBox3)
        Me.tabInputOutput.Controls.Add(Me.txtTextBox3)
        Me.tabInputOutput.Controls.Add(Me.lblTextBox2)
        Me.tabInputOutput.Controls.Add(Me.txtTextBox2)
        Me.tabInputOutput.Controls.Add(Me.lblTextBox1)
        Me.tabInputOutput.Controls.Add(Me.txtTextBox1)
        resources.ApplyResources(Me.tabInputOutput, "tabInputOutput")
        Me.tabInputOutput.Name = "tabInputOutput"
        Me.tabInputOutput.UseVisualStyleBackColor = True
        '
        'lblPictureBox
        '
        resources.ApplyResources(Me.lblPictureBox, "lblPictureBox")
        Me.lblPictureBox.Name = "lblPictureBox"
        '
        'picPictureBox
        '
        Me.picPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picPictureBox, "picPictureBox")
        Me.picPictureBox.Name = "picPictureBox"
        Me.picPictureBox.TabStop = False
        '
        'lblListBox
        '
        resources.ApplyResources(Me.lblListBox, "lblListBox")
        Me.lblListBox.Name = "lblListBox"
        '
        'lstListBox
        '
        Me.lstListBox.FormattingEnabled = True
        resources.ApplyResources(Me.lstListBox, "lstListBox")
        Me.lstListBox.Name = "lstListBox"
        '
        'lblTextBox3
        '
        resources.ApplyResources(Me.lblTextBox3, "lblTextBox3")
        Me.lblTextBox3.Name = "lblTextBox3"
        '
        'txtTextBox3
        '
        resources.ApplyResources(Me.txtTextBox3, "txtTextBox3")
        Me.txtTextBox3.Name = "txtTextBox3"
        '
        'lblTextBox2
        '
        resources.ApplyResources(Me.lblTextBox2, "lblTextBox2")
        Me.lblTextBox2.Name = "lblTextBox2"
        '
        'txtTextBox2
        '
        resources.ApplyResources(Me.txtTextBox2, "txtTextBox2")
        Me.txtTextBox2.Name = "txtTextBox2"
        '
        'lblTextBox1
        '
        resources.ApplyResources(Me.lblTextBox1, "lblTextBox1")
        Me.lblTextBox1.Name = "lblTextBox1"
        '
        'txtTextBox1
        '
        resources.ApplyResources(Me.txtTextBox1, "txtTextBox1")
        Me.txtTextBox1.Name = "txtTextBox1"
        '
        'tabReferences
        '
        Me.tabReferences.Controls.Add(Me.txtReferences)
        Me.tabReferences.Controls.Add(Me.pnlReferences)
        resources.ApplyResources(Me.tabReferences, "tabReferences")
        Me.tabReferences.Name = "tabReferences"
        Me.tabReferences.UseVisualStyleBackColor = True
        '
        'txtReferences
        '
        resources.ApplyResources(Me.txtReferences, "txtReferences")
        Me.txtReferences.Name = "txtReferences"
        '
        'pnlReferences
        '
        Me.pnlReferences.Controls.Add(Me.lblReferences)
        resources.ApplyResources(Me.pnlReferences, "pnlReferences")
        Me.pnlReferences.Name = "pnlReferences"
        '
        'lblReferences
        '
        resources.ApplyResources(Me.lblReferences, "lblReferences")
        Me.lblReferences.Name = "lblReferences"
        '
        'tabCompiler
        '
        Me.tabCompiler.Controls.Add(Me.ppgCompiler)
        resources.ApplyResources(Me.tabCompiler, "tabCompiler")
        Me.tabCompiler.Name = "tabCompiler"
        Me.tabCompiler.UseVisualStyleBackColor = True
        '
        'ppgCompiler
        '
        resources.ApplyResources(Me.ppgCompiler, "ppgCompiler")
        Me.ppgCompiler.Name = "ppgCompiler"
        '
        'tabConsole
        '
        Me.tabConsole.Controls.Add(Me.txtConsole)
        resources.ApplyResources(Me.tabConsole, "tabConsole")
        Me.tabConsole.Name = "tabConsole"
        Me.tabConsole.UseVisualStyleBackColor = True
        '
        'txtConsole
        '
        resources.ApplyResources(Me.txtConsole, "txtConsole")
        Me.txtConsole.Name = "txtConsole"
        Me.txtConsole.ReadOnly = True
        '
        'cmdSample
        '
        resources.ApplyResources(Me.cmdSample, "cmdSample")
        Me.cmdSample.Name = "cmdSample"
        Me.cmdSample.UseVisualStyleBackColor = True
        '
        'cmbLockdown
        '
        resources.ApplyResources(Me.cmbLockdown, "cmbLockdown")
        Me.cmbLockdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLockdown.FormattingEnabled = True
        Me.cmbLockdown.Name = "cmbLockdown"
        '
        'lblLockdown
        '
        resources.ApplyResources(Me.lblLockdown, "lblLockdown")
        Me.lblLockdown.Name = "lblLockdown"
        '
        'chkFunckyColors
        '
        resources.ApplyResources(Me.chkFunckyColors, "chkFunckyColors")
        Me.chkFunckyColors.Name = "chkFunckyColors"
        Me.chkFunckyColors.UseVisualStyleBackColor = True
        '
        'lblListObject
        '
        resources.ApplyResources(Me.lblListObject, "lblListObject")
        Me.lblListObject.Name = "lblListObject"
        '
        'SampleUI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.chkFunckyColors)
        Me.Controls.Add(Me.lblLockdown)
        Me.Controls.Add(Me.cmbLockdown)
        Me.Controls.Add(Me.cmdSample)
        Me.Controls.Add(Me.tabWin)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.lblFilename)
        Me.Controls.Add(Me.cmdRun)
        Me.MaximizeBox = False
        Me.Name = "SampleUI"
        Me.tabWin.ResumeLayout(False)
        Me.tabCode.ResumeLayout(False)
        Me.tabCode.PerformLayout()
        Me.tabInputOutput.ResumeLayout(False)
        Me.tabInputOutput.PerformLayout()
        CType(Me.picPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReferences.ResumeLayout(False)
        Me.tabReferences.PerformLayout()
        Me.pnlReferences.ResumeLayout(False)
        Me.pnlReferences.PerformLayout()
        Me.tabCompiler.ResumeLayout(False)
        Me.tabConsole.ResumeLayout(False)
        Me.tabConsole.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents tabWin As System.Windows.Forms.TabControl
    Friend WithEvents tabCode As System.Windows.Forms.TabPage
    Friend WithEvents tabReferences As System.Windows.Forms.TabPage
    Friend WithEvents tabCompiler As System.Windows.Forms.TabPage
    Friend WithEvents tabInputOutput As System.Windows.Forms.TabPage
    Friend WithEvents lblTextBox1 As System.Windows.Forms.Label
    Friend WithEvents txtTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTextBox3 As System.Windows.Forms.Label
    Friend WithEvents txtTextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents lblTextBox2 As System.Windows.Forms.Label
    Friend WithEvents txtTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdSample As System.Windows.Forms.Button
    Friend WithEvents lblPictureBox As System.Windows.Forms.Label
    Friend WithEvents picPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblListBox As System.Windows.Forms.Label
    Friend WithEvents lstListBox As System.Windows.Forms.ListBox
    Friend WithEvents tabConsole As System.Windows.Forms.TabPage
    Friend WithEvents txtConsole As System.Windows.Forms.TextBox
    Friend WithEvents ppgCompiler As System.Windows.Forms.PropertyGrid
    Friend WithEvents txtReferences As System.Windows.Forms.TextBox
    Friend WithEvents pnlReferences As System.Windows.Forms.Panel
    Friend WithEvents lblReferences As System.Windows.Forms.Label
    Friend WithEvents cmbLockdown As System.Windows.Forms.ComboBox
    Friend WithEvents lblLockdown As System.Windows.Forms.Label
    Friend WithEvents chkFunckyColors As System.Windows.Forms.CheckBox
    Friend WithEvents lblListObject As System.Windows.Forms.Label

End Class
