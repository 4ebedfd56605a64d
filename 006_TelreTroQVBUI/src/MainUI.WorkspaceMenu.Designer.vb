Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "


    Friend WithEvents mnuWorkspaceClearCellMessages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceClearCellContent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPasteSpecial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPasteSpecialCellFormattedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPasteSpecialCellTextValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPasteSpecialCellProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceValidateSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceSelectCellTypes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceSelectCellTypesButtons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypesDropdowns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypesCheckboxes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypesHyperlinks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypesPictures As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypesTextboxes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRunNamespaces As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypeSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceSelectCellTypeInput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypeRequired As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypeResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypeSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceSelectCellTypeCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSelectCellTypeLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnWorkspaceSelectCellType As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnEditPaste As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnEditPasteCellTextValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditPasteCellProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditPasteCellFormattedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceResetCells As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceTakeSnapshot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceRestoreSnapshot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceHTMLView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopupCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPopupSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPopupSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToCheckbox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToDropdown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToHyperlink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToPicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkspaceConvertToSep1 As System.Windows.Forms.ToolStripSeparator
#End Region
End Class
