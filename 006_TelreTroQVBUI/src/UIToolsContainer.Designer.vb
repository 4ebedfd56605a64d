<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIToolsContainer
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIToolsContainer))
        Me.txtMessageText = New System.Windows.Forms.TextBox()
        Me.lblMessageIcon = New System.Windows.Forms.Label()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblInputNote = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.txtInputValue = New System.Windows.Forms.TextBox()
        Me.txtInputText = New System.Windows.Forms.TextBox()
        Me.lblInputIcon = New System.Windows.Forms.Label()
        Me.lblList = New System.Windows.Forms.Label()
        Me.lblListIcon = New System.Windows.Forms.Label()
        Me.txtListMessage = New System.Windows.Forms.TextBox()
        Me.lstChecked = New System.Windows.Forms.CheckedListBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.pnlMessage = New System.Windows.Forms.Panel()
        Me.pnlInput = New System.Windows.Forms.Panel()
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.pnlUITool = New System.Windows.Forms.Panel()
        Me.pnlMessage.SuspendLayout()
        Me.pnlInput.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.pnlText.SuspendLayout()
        Me.pnlUITool.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMessageText
        '
        resources.ApplyResources(Me.txtMessageText, "txtMessageText")
        Me.txtMessageText.Name = "txtMessageText"
        Me.txtMessageText.ReadOnly = True
        '
        'lblMessageIcon
        '
        resources.ApplyResources(Me.lblMessageIcon, "lblMessageIcon")
        Me.lblMessageIcon.ImageList = Me.imgList
        Me.lblMessageIcon.Name = "lblMessageIcon"
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "Annotate_info.ico")
        Me.imgList.Images.SetKeyName(1, "Annotate_Help.ico")
        Me.imgList.Images.SetKeyName(2, "Annotate_Warning.ico")
        Me.imgList.Images.SetKeyName(3, "Annotate_Error.ico")
        Me.imgList.Images.SetKeyName(4, "Annotate_Complete.ico")
        '
        'lblInputNote
        '
        resources.ApplyResources(Me.lblInputNote, "lblInputNote")
        Me.lblInputNote.Name = "lblInputNote"
        '
        'lblInput
        '
        resources.ApplyResources(Me.lblInput, "lblInput")
        Me.lblInput.Name = "lblInput"
        '
        'txtInputValue
        '
        resources.ApplyResources(Me.txtInputValue, "txtInputValue")
        Me.txtInputValue.Name = "txtInputValue"
        '
        'txtInputText
        '
        resources.ApplyResources(Me.txtInputText, "txtInputText")
        Me.txtInputText.Name = "txtInputText"
        Me.txtInputText.ReadOnly = True
        '
        'lblInputIcon
        '
        resources.ApplyResources(Me.lblInputIcon, "lblInputIcon")
        Me.lblInputIcon.ImageList = Me.imgList
        Me.lblInputIcon.Name = "lblInputIcon"
        '
        'lblList
        '
        resources.ApplyResources(Me.lblList, "lblList")
        Me.lblList.Name = "lblList"
        '
        'lblListIcon
        '
        resources.ApplyResources(Me.lblListIcon, "lblListIcon")
        Me.lblListIcon.ImageList = Me.imgList
        Me.lblListIcon.Name = "lblListIcon"
        '
        'txtListMessage
        '
        resources.ApplyResources(Me.txtListMessage, "txtListMessage")
        Me.txtListMessage.Name = "txtListMessage"
        Me.txtListMessage.ReadOnly = True
        '
        'lstChecked
        '
        resources.ApplyResources(Me.lstChecked, "lstChecked")
        Me.lstChecked.CheckOnClick = True
        Me.lstChecked.FormattingEnabled = True
        Me.lstChecked.Name = "lstChecked"
        Me.lstChecked.Sorted = True
        '
        'txtText
        '
        resources.ApplyResources(Me.txtText, "txtText")
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAccept
        '
        resources.ApplyResources(Me.cmdAccept, "cmdAccept")
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        resources.ApplyResources(Me.cmdNo, "cmdNo")
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'pnlMessage
        '
        Me.pnlMessage.Controls.Add(Me.txtMessageText)
        Me.pnlMessage.Controls.Add(Me.lblMessageIcon)
        resources.ApplyResources(Me.pnlMessage, "pnlMessage")
        Me.pnlMessage.Name = "pnlMessage"
        '
        'pnlInput
        '
        Me.pnlInput.Controls.Add(Me.lblInputNote)
        Me.pnlInput.Controls.Add(Me.lblInputIcon)
        Me.pnlInput.Controls.Add(Me.txtInputValue)
        Me.pnlInput.Controls.Add(Me.lblInput)
        Me.pnlInput.Controls.Add(Me.txtInputText)
        resources.ApplyResources(Me.pnlInput, "pnlInput")
        Me.pnlInput.Name = "pnlInput"
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lstChecked)
        Me.pnlList.Controls.Add(Me.lblList)
        Me.pnlList.Controls.Add(Me.lblListIcon)
        Me.pnlList.Controls.Add(Me.txtListMessage)
        resources.ApplyResources(Me.pnlList, "pnlList")
        Me.pnlList.Name = "pnlList"
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.txtText)
        resources.ApplyResources(Me.pnlText, "pnlText")
        Me.pnlText.Name = "pnlText"
        '
        'pnlUITool
        '
        resources.ApplyResources(Me.pnlUITool, "pnlUITool")
        Me.pnlUITool.Controls.Add(Me.pnlMessage)
        Me.pnlUITool.Controls.Add(Me.pnlText)
        Me.pnlUITool.Controls.Add(Me.pnlInput)
        Me.pnlUITool.Controls.Add(Me.pnlList)
        Me.pnlUITool.Name = "pnlUITool"
        '
        'UIToolsContainer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.pnlUITool)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UIToolsContainer"
        Me.ShowInTaskbar = False
        Me.pnlMessage.ResumeLayout(False)
        Me.pnlMessage.PerformLayout()
        Me.pnlInput.ResumeLayout(False)
        Me.pnlInput.PerformLayout()
        Me.pnlList.ResumeLayout(False)
        Me.pnlList.PerformLayout()
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.pnlUITool.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdAccept As Button
    Friend WithEvents cmdNo As Button
    Friend WithEvents imgList As ImageList
    Friend WithEvents lblMessageIcon As Label
    Friend WithEvents txtMessageText As TextBox
    Friend WithEvents lblInputIcon As Label
    Friend WithEvents txtInputValue As TextBox
    Friend WithEvents txtInputText As TextBox
    Friend WithEvents lblInput As Label
    Friend WithEvents lblListIcon As Label
    Friend WithEvents txtListMessage As TextBox
    Friend WithEvents lstChecked As CheckedListBox
    Friend WithEvents lblList As Label
    Friend WithEvents txtText As TextBox
    Friend WithEvents lblInputNote As Label
    Friend WithEvents pnlMessage As Panel
    Friend WithEvents pnlInput As Panel
    Friend WithEvents pnlList As Panel
    Friend WithEvents pnlText As Panel
    Friend WithEvents pnlUITool As System.Windows.Forms.Panel
End Class
