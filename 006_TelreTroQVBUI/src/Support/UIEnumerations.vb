Option Explicit On
Option Strict On
Option Infer Off

Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Support

    ''' <summary>
    ''' Current level of interface ''lockdown'' status
    ''' </summary>
    <HiddenAttribute(TriState.True)> Public Enum LockdownStyle
        ''' <summary>
        ''' Members take implicit values 0 to 6, so inserting or reordering one shifts the numbers
        ''' of the rest; None is 0 and is what an unset field reads as.
        ''' </summary>
        None
        FileCommands
        CodeFormatting
        Workspace
        CompileAndRun
        Options
        All
    End Enum

    ''' <summary>
    ''' Possible Auto-saving modes 
    ''' </summary>
    ''' <remarks>
    ''' <para>
    ''' <code>
    '''     Never          Auto-save disabled
    ''' </code>
    ''' </para>
    ''' <para>
    ''' <code>
    '''     Periodically   Save work every N Minutes
    ''' </code>
    ''' </para>
    ''' <para>
    ''' <code>
    '''     Always         Save work after every command
    ''' </code>
    ''' </para>
    ''' </remarks>
    <HiddenAttribute(TriState.True)> Public Enum AutoSaveType
        ''' <summary>
        ''' Settings store this enum by member name, and UIAutoSave defaults to "Always", so
        ''' renaming a member breaks that default and any value already saved.
        ''' </summary>
        [Never]
        [Periodically]
        [Always]
    End Enum

    ''' <summary>
    ''' IRB-specific print method
    ''' </summary>
    Interface IPrintRTB
        Function PrintRTB(charFrom As Integer, charTo As Integer, e As System.Drawing.Printing.PrintPageEventArgs) As Integer
        Function TextLengthA() As Integer
    End Interface

    Enum HelpMenuType
        QVBHelp
        QVBReadMe
        QVBLicense
        MSHelpViewer
        VBLibrary
        DotNETLibrary
    End Enum

End Namespace

''' <summary>
''' ''Paste'' mode used for PasteCells command
''' </summary>
Enum PasteContentType
    FromClipboard                   '' from current clipboard content
    ExternalClipboard               '' from ExternalClipboardObject
    WorkspaceClipboard              '' from WorkspaceOBJ.ClipboardOBJ
    CellFormattedText               '' from current clipboard, cell text values, text enriched with additional cell info
    CellTextValues                  '' from current clipboard, cell content values only
    CellProperties                  '' from current clipboard, cell CellSetting only
End Enum

''' <summary>
''' Special initial code content
''' </summary>
Public Enum InitialCodeType
    ''' <summary>
    ''' Empty is 0, so an unset field of this type reads as Empty.
    ''' </summary>
    Empty
    DefaultNew
    FromDataFile
    LoadFile
End Enum

''' <summary>
''' Startup Mode flag
''' </summary>
Enum UIStartMode
    ''' <summary>
    ''' StandAlone is 0 and is therefore the value of an unset field.
    ''' </summary>
    StandAlone
    SupportTool
End Enum
