' Names the sheet commands as a plain enum, marked with a Hidden attribute set to TriState.True.
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

#Region "Sheets"

Namespace SheetModel.Support

    <Hidden(TriState.True)> _
    Public Enum SheetCommand
        ''' <summary>
        ''' With no Flags attribute or explicit values, All is 0, None is 1 and AutoSizeRow is 9, so
        ''' members cannot combine.
        ''' </summary>
        All
        None
        ChangeBorder
        LockReadOnlyCells
        EnableCommands
        EnableHyperlinks
        ValidateRequiredInput
        ShowHiddenItems
        AutoSizeColumn
        AutoSizeRow
    End Enum


End Namespace

#End Region
