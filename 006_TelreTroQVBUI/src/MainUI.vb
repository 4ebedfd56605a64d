' Declares part of the main form: designer-generated menu items, separators, a status label, a
' button and a toolbar button, plus constants holding control names and the default font, and two
' private state fields. Because the controls are WithEvents fields, methods of this class can
' attach to their events with Handles clauses.
Option Explicit On
Imports QVBEngineToolkit
Imports QVBObjectBrowser
Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields detaches any Handles-bound
    ''' methods from the old control and attaches them to the new one, so replace controls through
    ''' the field rather than around it.
    ''' </summary>
    Friend WithEvents mnuRunDefaultTabConsole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRunDefaultTabSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRunDefaultTabNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRecentFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileRecentFiles1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stbUILock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuToolsSecurity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdHideProperties As System.Windows.Forms.Button
    Friend WithEvents btnSep8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnToolsUnitsManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuHelpLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkspaceClearInputsAndResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkSpaceSep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpMoreInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpMoreInfoMSHelpViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpMoreInfoMSDNVBLibrary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpMoreInfoMSDNDotNETLibrary As System.Windows.Forms.ToolStripMenuItem

    'Workspace control flags
    ''' <summary>
    ''' Each of these strings equals the name of a field in this class: mnuFileRecentFiles,
    ''' dgvWorkspace, rtbEditor, rtbOutput and rtbConsole. If a field is renamed, change its string
    ''' too, or any lookup by control name will stop finding it.
    ''' </summary>
    Private Const mnuRecentFilesName As String = "mnuFileRecentFiles"
    Private Const dgvWorkspaceName As String = "dgvWorkspace"
    Private Const rtbEditorName As String = "rtbEditor"
    Private Const rtbOutputName As String = "rtbOutput"
    Private Const rtbConsoleName As String = "rtbConsole"

    Private Const DefaultHandlerName As String = "DefaultHandler"

    ''' <summary>
    ''' These two constants are Friend, not Private, so any code in the assembly can build the same
    ''' default font, for example New Font(DefaultFontName, DefaultFontSize) gives 9.75-point
    ''' Consolas.
    ''' </summary>
    Friend Const DefaultFontName As String = "Consolas"
    Friend Const DefaultFontSize As Single = 9.75F

    ''' <summary>
    ''' A Boolean field starts as False.
    ''' </summary>
    Private mUpdatingSubs As Boolean
    ''' <summary>
    ''' This field starts as an empty string rather than Nothing, so string operations on it need no
    ''' null check before it is first assigned.
    ''' </summary>
    Private mNewTag As String = ""

    Private mToolStripMenuItem As ToolStripMenuItem
    Private mToolStripSeparator As ToolStripSeparator

End Class
