<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertiesViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertiesViewer))
        Me.ppgProperties = New System.Windows.Forms.PropertyGrid
        Me.cmdClose = New System.Windows.Forms.Button
        Me.pnlProperties = New System.Windows.Forms.Panel
        Me.lblProperties = New System.Windows.Forms.Label
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.lblObject = New System.Windows.Forms.Label
        Me.txtObject = New System.Windows.Forms.RichTextBox
        Me.lblStackCount = New System.Windows.Forms.Label
        Me.lblParent = New System.Windows.Forms.Label
        Me.pnlProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'ppgProperties
        '
        resources.ApplyResources(Me.ppgProperties, "ppgProperties")
        Me.ppgProperties.Name = "ppgProperties"
        Me.ppgProperties.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.ppgProperties.ToolbarVisible = False
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'pnlProperties
        '
        resources.ApplyResources(Me.pnlProperties, "pnlProperties")
        Me.pnlProperties.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProperties.Controls.Add(Me.ppgProperties)
        Me.pnlProperties.Name = "pnlProperties"
        '
        'lblProperties
        '
        resources.ApplyResources(Me.lblProperties, "lblProperties")
        Me.lblProperties.Name = "lblProperties"
        '
        'cmdDetails
        '
        resources.ApplyResources(Me.cmdDetails, "cmdDetails")
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        resources.ApplyResources(Me.cmdBack, "cmdBack")
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'lblObject
        '
        resources.ApplyResources(Me.lblObject, "lblObject")
        Me.lblObject.Name = "lblObject"
        '
        'txtObject
        '
        resources.ApplyResources(Me.txtObject, "txtObject")
        Me.txtObject.Name = "txtObject"
        Me.txtObject.ReadOnly = True
        '
        'lblStackCount
        '
        resources.ApplyResources(Me.lblStackCount, "lblStackCount")
        Me.lblStackCount.Name = "lblStackCount"
        '
        'lblParent
        '
        Me.lblParent.AutoEllipsis = True
        resources.ApplyResources(Me.lblParent, "lblParent")
        Me.lblParent.Name = "lblParent"
        '
        'PropertiesViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.lblParent)
        Me.Controls.Add(Me.lblStackCount)
        Me.Controls.Add(Me.txtObject)
        Me.Controls.Add(Me.lblObject)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.lblProperties)
        Me.Controls.Add(Me.pnlProperties)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertiesViewer"
        Me.ShowInTaskbar = False
        Me.pnlProperties.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ppgProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents pnlProperties As System.Windows.Forms.Panel
    Friend WithEvents lblProperties As System.Windows.Forms.Label
    Friend WithEvents cmdDetails As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents lblObject As System.Windows.Forms.Label
    Friend WithEvents txtObject As System.Windows.Forms.RichTextBox
    Friend WithEvents lblStackCount As System.Windows.Forms.Label
    Friend WithEvents lblParent As System.Windows.Forms.Label
End Class
