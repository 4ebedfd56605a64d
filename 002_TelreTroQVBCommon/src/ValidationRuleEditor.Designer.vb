<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidationRuleEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValidationRuleEditor))
        Me.gbValidation = New System.Windows.Forms.GroupBox()
        Me.cmbValueType = New System.Windows.Forms.ComboBox()
        Me.lblValueType = New System.Windows.Forms.Label()
        Me.txtOrderKey = New System.Windows.Forms.TextBox()
        Me.txtEvaluation = New System.Windows.Forms.TextBox()
        Me.lblEvaluation = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkCustomError = New System.Windows.Forms.CheckBox()
        Me.cmbStopType = New System.Windows.Forms.ComboBox()
        Me.lblStopType = New System.Windows.Forms.Label()
        Me.txtErrorText = New System.Windows.Forms.TextBox()
        Me.lblErrorText = New System.Windows.Forms.Label()
        Me.chkInclusive2 = New System.Windows.Forms.CheckBox()
        Me.chkInclusive1 = New System.Windows.Forms.CheckBox()
        Me.txtValue2 = New System.Windows.Forms.TextBox()
        Me.lblValue2 = New System.Windows.Forms.Label()
        Me.txtValue1 = New System.Windows.Forms.TextBox()
        Me.lblValue1 = New System.Windows.Forms.Label()
        Me.cmbCriteria = New System.Windows.Forms.ComboBox()
        Me.lblValidationCriteria = New System.Windows.Forms.Label()
        Me.cmbValidationType = New System.Windows.Forms.ComboBox()
        Me.lblValidationType = New System.Windows.Forms.Label()
        Me.txtCellLocation = New System.Windows.Forms.TextBox()
        Me.lblCellLocation = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbValidation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbValidation
        '
        resources.ApplyResources(Me.gbValidation, "gbValidation")
        Me.gbValidation.Controls.Add(Me.cmbValueType)
        Me.gbValidation.Controls.Add(Me.lblValueType)
        Me.gbValidation.Controls.Add(Me.txtOrderKey)
        Me.gbValidation.Controls.Add(Me.txtEvaluation)
        Me.gbValidation.Controls.Add(Me.lblEvaluation)
        Me.gbValidation.Controls.Add(Me.Label1)
        Me.gbValidation.Controls.Add(Me.chkCustomError)
        Me.gbValidation.Controls.Add(Me.cmbStopType)
        Me.gbValidation.Controls.Add(Me.lblStopType)
        Me.gbValidation.Controls.Add(Me.txtErrorText)
        Me.gbValidation.Controls.Add(Me.lblErrorText)
        Me.gbValidation.Controls.Add(Me.chkInclusive2)
        Me.gbValidation.Controls.Add(Me.chkInclusive1)
        Me.gbValidation.Controls.Add(Me.txtValue2)
        Me.gbValidation.Controls.Add(Me.lblValue2)
        Me.gbValidation.Controls.Add(Me.txtValue1)
        Me.gbValidation.Controls.Add(Me.lblValue1)
        Me.gbValidation.Controls.Add(Me.cmbCriteria)
        Me.gbValidation.Controls.Add(Me.lblValidationCriteria)
        Me.gbValidation.Controls.Add(Me.cmbValidationType)
        Me.gbValidation.Controls.Add(Me.lblValidationType)
        Me.gbValidation.Controls.Add(Me.txtCellLocation)
        Me.gbValidation.Controls.Add(Me.lblCellLocation)
        Me.gbValidation.Name = "gbValidation"
        Me.gbValidation.TabStop = False
        '
        'cmbValueType
        '
        Me.cmbValueType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValueType.FormattingEnabled = True
        resources.ApplyResources(Me.cmbValueType, "cmbValueType")
        Me.cmbValueType.Name = "cmbValueType"
        Me.cmbValueType.Sorted = True
        '
        'lblValueType
        '
        resources.ApplyResources(Me.lblValueType, "lblValueType")
        Me.lblValueType.Name = "lblValueType"
        '
        'txtOrderKey
        '
        resources.ApplyResources(Me.txtOrderKey, "txtOrderKey")
        Me.txtOrderKey.Name = "txtOrderKey"
        Me.txtOrderKey.ReadOnly = True
        '
        'txtEvaluation
        '
        resources.ApplyResources(Me.txtEvaluation, "txtEvaluation")
        Me.txtEvaluation.Name = "txtEvaluation"
        Me.txtEvaluation.ReadOnly = True
        '
        'lblEvaluation
        '
        resources.ApplyResources(Me.lblEvaluation, "lblEvaluation")
        Me.lblEvaluation.Name = "lblEvaluation"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkCustomError
        '
        resources.ApplyResources(Me.chkCustomError, "chkCustomError")
        Me.chkCustomError.Name = "chkCustomError"
        Me.chkCustomError.UseVisualStyleBackColor = True
        '
        'cmbStopType
        '
        Me.cmbStopType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopType.FormattingEnabled = True
        resources.ApplyResources(Me.cmbStopType, "cmbStopType")
        Me.cmbStopType.Name = "cmbStopType"
        Me.cmbStopType.Sorted = True
        '
        'lblStopType
        '
        resources.ApplyResources(Me.lblStopType, "lblStopType")
        Me.lblStopType.Name = "lblStopType"
        '
        'txtErrorText
        '
        Me.txtErrorText.AcceptsReturn = True
        resources.ApplyResources(Me.txtErrorText, "txtErrorText")
        Me.txtErrorText.Name = "txtErrorText"
        '
        'lblErrorText
        '
        resources.ApplyResources(Me.lblErrorText, "lblErrorText")
        Me.lblErrorText.Name = "lblErrorText"
        '
        'chkInclusive2
        '
        resources.ApplyResources(Me.chkInclusive2, "chkInclusive2")
        Me.chkInclusive2.Name = "chkInclusive2"
        Me.chkInclusive2.UseVisualStyleBackColor = True
        '
        'chkInclusive1
        '
        resources.ApplyResources(Me.chkInclusive1, "chkInclusive1")
        Me.chkInclusive1.Name = "chkInclusive1"
        Me.chkInclusive1.UseVisualStyleBackColor = True
        '
        'txtValue2
        '
        resources.ApplyResources(Me.txtValue2, "txtValue2")
        Me.txtValue2.Name = "txtValue2"
        '
        'lblValue2
        '
        resources.ApplyResources(Me.lblValue2, "lblValue2")
        Me.lblValue2.Name = "lblValue2"
        '
        'txtValue1
        '
        resources.ApplyResources(Me.txtValue1, "txtValue1")
        Me.txtValue1.Name = "txtValue1"
        '
        'lblValue1
        '
        resources.ApplyResources(Me.lblValue1, "lblValue1")
        Me.lblValue1.Name = "lblValue1"
        '
        'cmbCriteria
        '
        Me.cmbCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteria.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCriteria, "cmbCriteria")
        Me.cmbCriteria.Name = "cmbCriteria"
        Me.cmbCriteria.Sorted = True
        '
        'lblValidationCriteria
        '
        resources.ApplyResources(Me.lblValidationCriteria, "lblValidationCriteria")
        Me.lblValidationCriteria.Name = "lblValidationCriteria"
        '
        'cmbValidationType
        '
        Me.cmbValidationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValidationType.FormattingEnabled = True
        resources.ApplyResources(Me.cmbValidationType, "cmbValidationType")
        Me.cmbValidationType.Name = "cmbValidationType"
        Me.cmbValidationType.Sorted = True
        '
        'lblValidationType
        '
        resources.ApplyResources(Me.lblValidationType, "lblValidationType")
        Me.lblValidationType.Name = "lblValidationType"
        '
        'txtCellLocation
        '
        resources.ApplyResources(Me.txtCellLocation, "txtCellLocation")
        Me.txtCellLocation.Name = "txtCellLocation"
        Me.txtCellLocation.ReadOnly = True
        '
        'lblCellLocation
        '
        resources.ApplyResources(Me.lblCellLocation, "lblCellLocation")
        Me.lblCellLocation.Name = "lblCellLocation"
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
        'ValidationRuleEditor
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbValidation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ValidationRuleEditor"
        Me.ShowInTaskbar = False
        Me.gbValidation.ResumeLayout(False)
        Me.gbValidation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbValidation As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtCellLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblCellLocation As System.Windows.Forms.Label
    Friend WithEvents lblValidationType As System.Windows.Forms.Label
    Friend WithEvents cmbValidationType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCriteria As System.Windows.Forms.ComboBox
    Friend WithEvents lblValidationCriteria As System.Windows.Forms.Label
    Friend WithEvents txtValue2 As System.Windows.Forms.TextBox
    Friend WithEvents lblValue2 As System.Windows.Forms.Label
    Friend WithEvents txtValue1 As System.Windows.Forms.TextBox
    Friend WithEvents lblValue1 As System.Windows.Forms.Label
    Friend WithEvents chkInclusive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkInclusive1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtErrorText As System.Windows.Forms.TextBox
    Friend WithEvents lblErrorText As System.Windows.Forms.Label
    Friend WithEvents cmbStopType As System.Windows.Forms.ComboBox
    Friend WithEvents lblStopType As System.Windows.Forms.Label
    Friend WithEvents chkCustomError As System.Windows.Forms.CheckBox
    Friend WithEvents txtOrderKey As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbValueType As System.Windows.Forms.ComboBox
    Friend WithEvents lblValueType As System.Windows.Forms.Label
    Friend WithEvents lblEvaluation As System.Windows.Forms.Label
    Friend WithEvents txtEvaluation As System.Windows.Forms.TextBox
End Class
