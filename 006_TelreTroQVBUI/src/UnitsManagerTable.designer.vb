<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class UnitsManagerTable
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitsManagerTable))
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvUnits = New System.Windows.Forms.DataGridView
        Me.colUnitsType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEnglishUnits = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMetricUnits = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colConversionFactor = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIntercept = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.lblSample = New System.Windows.Forms.Label
        Me.lblAppUnits = New System.Windows.Forms.Label
        Me.lnkChangeSample = New System.Windows.Forms.LinkLabel
        Me.lnkSwitchUnits = New System.Windows.Forms.LinkLabel
        Me.cmdResetToDefaults = New System.Windows.Forms.Button
        Me.chkSaveSettingsAsDefault = New System.Windows.Forms.CheckBox
        Me.errSaveDefault = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkAutoRound = New System.Windows.Forms.CheckBox
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errSaveDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvUnits
        '
        Me.dgvUnits.AllowUserToAddRows = False
        Me.dgvUnits.AllowUserToDeleteRows = False
        Me.dgvUnits.AllowUserToResizeColumns = False
        Me.dgvUnits.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvUnits, "dgvUnits")
        Me.dgvUnits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUnits.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUnitsType, Me.colEnglishUnits, Me.colMetricUnits, Me.colConversionFactor, Me.colIntercept})
        Me.dgvUnits.MultiSelect = False
        Me.dgvUnits.Name = "dgvUnits"
        Me.dgvUnits.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvUnits.ShowEditingIcon = False
        '
        'colUnitsType
        '
        Me.colUnitsType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.colUnitsType, "colUnitsType")
        Me.colUnitsType.MaxInputLength = 15
        Me.colUnitsType.Name = "colUnitsType"
        Me.colUnitsType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colEnglishUnits
        '
        Me.colEnglishUnits.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.colEnglishUnits, "colEnglishUnits")
        Me.colEnglishUnits.MaxInputLength = 15
        Me.colEnglishUnits.Name = "colEnglishUnits"
        Me.colEnglishUnits.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colMetricUnits
        '
        Me.colMetricUnits.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.colMetricUnits, "colMetricUnits")
        Me.colMetricUnits.MaxInputLength = 15
        Me.colMetricUnits.Name = "colMetricUnits"
        Me.colMetricUnits.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colConversionFactor
        '
        Me.colConversionFactor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.Format = "G8"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colConversionFactor.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.colConversionFactor, "colConversionFactor")
        Me.colConversionFactor.MaxInputLength = 15
        Me.colConversionFactor.Name = "colConversionFactor"
        Me.colConversionFactor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colIntercept
        '
        Me.colIntercept.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.Format = "G8"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colIntercept.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.colIntercept, "colIntercept")
        Me.colIntercept.MaxInputLength = 15
        Me.colIntercept.Name = "colIntercept"
        Me.colIntercept.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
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
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'cmdAdd
        '
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'lblSample
        '
        resources.ApplyResources(Me.lblSample, "lblSample")
        Me.lblSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSample.Name = "lblSample"
        '
        'lblAppUnits
        '
        resources.ApplyResources(Me.lblAppUnits, "lblAppUnits")
        Me.lblAppUnits.Name = "lblAppUnits"
        '
        'lnkChangeSample
        '
        resources.ApplyResources(Me.lnkChangeSample, "lnkChangeSample")
        Me.lnkChangeSample.Name = "lnkChangeSample"
        Me.lnkChangeSample.TabStop = True
        '
        'lnkSwitchUnits
        '
        resources.ApplyResources(Me.lnkSwitchUnits, "lnkSwitchUnits")
        Me.lnkSwitchUnits.Name = "lnkSwitchUnits"
        Me.lnkSwitchUnits.TabStop = True
        '
        'cmdResetToDefaults
        '
        resources.ApplyResources(Me.cmdResetToDefaults, "cmdResetToDefaults")
        Me.cmdResetToDefaults.Name = "cmdResetToDefaults"
        Me.cmdResetToDefaults.UseVisualStyleBackColor = True
        '
        'chkSaveSettingsAsDefault
        '
        resources.ApplyResources(Me.chkSaveSettingsAsDefault, "chkSaveSettingsAsDefault")
        Me.chkSaveSettingsAsDefault.Name = "chkSaveSettingsAsDefault"
        Me.chkSaveSettingsAsDefault.UseVisualStyleBackColor = True
        '
        'errSaveDefault
        '
        Me.errSaveDefault.ContainerControl = Me
        '
        'chkAutoRound
        '
        resources.ApplyResources(Me.chkAutoRound, "chkAutoRound")
        Me.chkAutoRound.Name = "chkAutoRound"
        Me.chkAutoRound.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.MaxInputLength = 15
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.MaxInputLength = 15
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.MaxInputLength = 15
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Format = "G8"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.MaxInputLength = 15
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.Format = "G8"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.MaxInputLength = 15
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'UnitsManagerTable
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.chkAutoRound)
        Me.Controls.Add(Me.dgvUnits)
        Me.Controls.Add(Me.chkSaveSettingsAsDefault)
        Me.Controls.Add(Me.cmdResetToDefaults)
        Me.Controls.Add(Me.lnkSwitchUnits)
        Me.Controls.Add(Me.lnkChangeSample)
        Me.Controls.Add(Me.lblAppUnits)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitsManagerTable"
        Me.ShowInTaskbar = False
        CType(Me.dgvUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errSaveDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvUnits As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents lblAppUnits As System.Windows.Forms.Label
    Friend WithEvents lnkChangeSample As System.Windows.Forms.LinkLabel
    Friend WithEvents colUnitsType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnglishUnits As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMetricUnits As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colConversionFactor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntercept As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lnkSwitchUnits As System.Windows.Forms.LinkLabel
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdResetToDefaults As System.Windows.Forms.Button
    Friend WithEvents chkSaveSettingsAsDefault As System.Windows.Forms.CheckBox
    Friend WithEvents errSaveDefault As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkAutoRound As System.Windows.Forms.CheckBox
End Class
