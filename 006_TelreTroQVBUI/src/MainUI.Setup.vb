' Builds the main form's runtime controls and runs it as a modal dialog. The constructor calls
' InitializeComponent, then creates a code editor, a read-only output box, a read-only console box
' and a workspace grid, docking each into its tab or split panel with the shared popup menu. It
' then copies items from existing designer menus into a toolbar dropdown and two popup submenus.
' ShowMe stores the UIManager, hooks a thread exception handler and shows the form; after it
' closes, ShowMe returns a DataFile built from the editor text and current settings, or Nothing.
' UpdateMenusAndButtons refreshes the title, the status bar and chosen menu groups from UIManager
' state.
Option Explicit On
Option Infer On
Option Strict On

Imports System.Drawing.Text
Imports System.Globalization
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Objects
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.UI.CommonTypes
Imports TelreTro.QVB.UI.Settings
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Controls
Imports TelreTro.QVB.UI.Support

Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' These controls are created by field initializers, so they already exist when the
    ''' constructor's Add methods place them into containers; WithEvents lets Handles clauses
    ''' elsewhere attach to them.
    ''' </summary>
    Friend WithEvents rtbEditor As New CodeRTB
    Friend WithEvents rtbOutput As New PrintingRTB
    Friend WithEvents rtbConsole As New LinkingRTB
    Friend WithEvents dgvWorkspace As New DataGridView2
#End Region

#Region " Other Variable Declarations "


#Region " Workspace Variables "

    Private mCellValueChanged As Boolean = False
#End Region

#Region " Editor Variables "
#End Region

#Region " Output Variables "
#End Region

#Region " Console Variables "
#End Region

    ' UIManager variables
    Private WithEvents mUIManager As UIManager

#End Region

#Region " Workspace Function Code "
    ''' <summary>
    ''' ShowMe reads this after the dialog closes: True makes it build and return a DataFile, False
    ''' makes it return Nothing.
    ''' </summary>
    Private mCloseUpdateSelected As Boolean = False
#End Region

    Friend Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs after InitializeComponent because each Add method puts its control into a
        ' designer-created container (tab page or split panel) that must already exist.
        AddEditorRTB()
        AddWorkspace()
        AddOutputRTB()
        AddConsoleRTB()

        ' Called last because it reads the designer menus' DropDownItems to build the copied
        ' toolbar and popup submenus.
        SetButtonBarItems()

    End Sub

    Private Sub SetButtonBarItems()
        Dim item As ToolStripItem

        With btnWorkspaceSelectCellType
            ' Each menu item is copied as a new item with the same Text, Image and Name, and each
            ' separator as a new separator, because one ToolStripItem cannot belong to two menus
            ' at once.
            For Each item In mnuWorkspaceSelectCellTypes.DropDownItems
                If TypeOf item Is ToolStripMenuItem Then
                    mToolStripMenuItem = New ToolStripMenuItem(item.Text, item.Image)
                    mToolStripMenuItem.Name = item.Name
                    .DropDownItems.Add(mToolStripMenuItem)
                ElseIf TypeOf item Is ToolStripSeparator Then
                    mToolStripSeparator = New ToolStripSeparator
                    .DropDownItems.Add(mToolStripSeparator)
                End If
            Next
            ' Indexing item 0 requires the source menu to have at least one item. If its first
            ' item is "General", the button shows that item's image and SelectCellTypeOrStyle
            ' formatted with "General".
            .DefaultItem = .DropDownItems(0)
            .Image = .DropDownItems(0).Image
            .Text = String.Format(CultureInfo.CurrentCulture, My.Resources.SelectCellTypeOrStyle, .DropDownItems(0).Text)
        End With

        With mnuPopupPasteSpecial
            For Each item In mnuEditPasteSpecial.DropDownItems
                If TypeOf item Is ToolStripMenuItem Then
                    mToolStripMenuItem = New ToolStripMenuItem(item.Text, item.Image)
                    mToolStripMenuItem.Name = item.Name
                    .DropDownItems.Add(mToolStripMenuItem)
                    ' The new item is found again by its Name to wire the click; every copy shares
                    ' one handler, which can tell them apart by Name.
                    AddHandler .DropDownItems.Item(mToolStripMenuItem.Name).Click, AddressOf mnuPopupPasteSpecial_Click
                ElseIf TypeOf item Is ToolStripSeparator Then
                    mToolStripSeparator = New ToolStripSeparator
                    .DropDownItems.Add(mToolStripSeparator)
                End If
            Next
        End With

        With mnuPopupConvertTo
            For Each item In mnuWorkspaceConvertTo.DropDownItems
                If TypeOf item Is ToolStripMenuItem Then
                    mToolStripMenuItem = New ToolStripMenuItem(item.Text, item.Image)
                    mToolStripMenuItem.Name = item.Name
                    .DropDownItems.Add(mToolStripMenuItem)
                    ' Works like the paste-special copy above, but wires
                    ' mnuPopupEditConvertTo_Click to each copied item.
                    AddHandler .DropDownItems.Item(mToolStripMenuItem.Name).Click, AddressOf mnuPopupEditConvertTo_Click
                ElseIf TypeOf item Is ToolStripSeparator Then
                    mToolStripSeparator = New ToolStripSeparator
                    .DropDownItems.Add(mToolStripSeparator)
                End If
            Next
        End With
    End Sub

    Private Sub AddWorkspace()

        ' The grid fills the first split panel and uses the same popup menu as the three rich text
        ' boxes.
        spltWorkspace.Panel1.Controls.Add(dgvWorkspace)

        With dgvWorkspace
            .Name = dgvWorkspaceName
            .Dock = DockStyle.Fill
            .TabIndex = 1
            .ContextMenuStrip = mnuPopup
        End With
    End Sub

    Private Sub AddEditorRTB()
        tabEditor.Controls.Add(rtbEditor)
        With rtbEditor
            .BringToFront()
            .Name = rtbEditorName
            ' With wrapping off, long code lines stay on one line, and ForcedBoth keeps both
            ' scrollbars visible even when they are not needed.
            .WordWrap = False
            .Visible = True
            .BackColor = System.Drawing.SystemColors.Window
            .Dock = DockStyle.Fill
            .AcceptsTab = True
            .Font = New Font(DefaultFontName, DefaultFontSize)
            .HideSelection = False
            .ScrollBars = RichTextBoxScrollBars.ForcedBoth
            .TabIndex = 1
            .ContextMenuStrip = mnuPopup
        End With
    End Sub

    Private Sub AddOutputRTB()
        tabOutput.Controls.Add(rtbOutput)
        With rtbOutput
            .Name = rtbOutputName
            .WordWrap = False
            .Visible = True
            .Dock = DockStyle.Fill
            .AcceptsTab = True
            .Font = New Font(DefaultFontName, DefaultFontSize)
            .HideSelection = False
            .ScrollBars = RichTextBoxScrollBars.ForcedBoth
            .TabIndex = 6
            ' ReadOnly stops typing in the output box, while the shared popup menu still works on
            ' it.
            .ReadOnly = True
            .ContextMenuStrip = mnuPopup
        End With
    End Sub

    Private Sub AddConsoleRTB()
        tabConsole.Controls.Add(rtbConsole)
        With rtbConsole
            .Name = rtbConsoleName
            ' Unlike the editor and output boxes, the console wraps its lines, so its horizontal
            ' scrollbar is shown by ForcedBoth but rarely needed.
            .WordWrap = True
            .Visible = True
            .Dock = DockStyle.Fill
            .AcceptsTab = True
            .Font = New Font(DefaultFontName, DefaultFontSize)
            .HideSelection = False
            .ScrollBars = RichTextBoxScrollBars.ForcedBoth
            .TabIndex = 6
            .ReadOnly = True
            .ContextMenuStrip = mnuPopup
        End With
    End Sub

    Friend Function ShowMe(ByVal UIManager As UIManager) As DataFile
        Dim MyExceptionHandler As ThreadexceptionHandler

        '-----------------------------------------------------------------
        mUIManager = UIManager
        'add global exception handler
        MyExceptionHandler = New ThreadexceptionHandler(DefaultHandlerName)
        AddHandler Application.ThreadException, AddressOf MyExceptionHandler.Application_ThreadException
        'Note that some developers recommend that instead of creating a local 
        'variable of the class type considering that the garbage collector might 
        'dispose of a local variable which is still being used, you can add the 
        'variable to another object. This is possible if you know that your code 
        'is used extensively.

        'set controls and UI state
        Setup()
        'display the form
        Me.ShowDialog()

        If mCloseUpdateSelected Then

            ' Builds the result from the current file name, the editor text with CRLF line ends
            ' and outer whitespace trimmed, the compiler and signature settings, and the current
            ' references. A DatFileUIObjects bundles the project, workspace and units settings
            ' with the workspace sheet.
            Return mUIManager.QVBManager.CreateDataFile(mUIManager.QVBManager.CurrentDataFile.FileName, rtbEditor.CrLfText.Trim, mUIManager.CommonSettings.CompilerSettings, mUIManager.CommonSettings.SignatureSettings, mUIManager.GetCurrentReferences, New DatFileUIObjects(mUIManager.CommonSettings.ProjectSettings, mUIManager.CommonSettings.WorkspaceSettings, mUIManager.CommonSettings.UnitsManagerSettings, mUIManager.Workspace.Sheet))
        Else
            Return Nothing
        End If

    End Function

    Private Sub Setup()
        ' Gives the editor focus, so it is the active control when the dialog opens.
        rtbEditor.Select()

        UpdateMenusAndButtons()
    End Sub

#Region " Update Menus and Buttons "
    ''' <summary>
    ''' Updates All the ToolStrips in the UI
    ''' </summary>
    ''' <remarks>
    ''' This call updates the whole UI, it also enables or disbles Toolstrip buttons
    ''' in response to UI events
    ''' </remarks>
    Private Sub UpdateMenusAndButtons()
        ' Same as passing MenuType.AllMenus, which refreshes every menu group.
        UpdateMenusAndButtons(MenuType.AllMenus)
    End Sub

    ''' <summary>
    ''' Updates all the Toolstrips concerned with the particular item of the UI
    ''' </summary>
    Private Sub UpdateMenusAndButtons(ByVal MenuType As MenuType)
        ' Does nothing while the form is hidden, so calls made before ShowDialog makes it visible
        ' return at once without reading UIManager state.
        If Visible = False Then Return

        Dim UIPageType As UIPageType
        Dim CurrentRTB As RichTextBox

        ' Runs first so that the hidden workspace and any reset default run tab are already in
        ' place when the menu groups below are refreshed.
        UpdateForWorkspaceDisabled()

        UIPageType = mUIManager.GetCurrentUIPageType
        CurrentRTB = mUIManager.GetCurrentRTB

        'show or hide metrics
        If UIPageType = UIPageType.Editor Then
            ' Visible is checked before it is set, so the property is written only when it
            ' actually changes.
            If stbMetrics.Visible = False Then stbMetrics.Visible = True
        Else
            If stbMetrics.Visible Then stbMetrics.Visible = False
        End If

        'update titlebar

        Text = mUIManager.GetTitleBarText

        'statusbar items
        stbFilename.Text = mUIManager.GetStatusBarFileText
        stbCompiler.Text = mUIManager.GetStatusBarCompilerText
        stbUnits.Text = mUIManager.GetStatusBarUnitsText

        ' The title and status bar always refresh, but only matching menu groups do:
        ' MenuType.EditMenu refreshes only the edit menu, and AllMenus refreshes all seven groups.
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.FileMenu Then UpdateFileMenu(UIPageType)
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.EditMenu Then UpdateEditMenu(UIPageType, CurrentRTB)
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.ViewMenu Then UpdateViewMenu(UIPageType)
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.FormatMenu Then UpdateFormatMenu(UIPageType)
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.WorkspaceMenu Then UpdateWorkspaceMenu(UIPageType)
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.RunMenu Then UpdateRunMenu()
        If MenuType = MenuType.AllMenus OrElse MenuType = MenuType.ToolsMenu Then UpdateToolsMenu()

    End Sub

    Private Sub UpdateForWorkspaceDisabled()
        If mUIManager.SupportToolOptions.DisableWorkspaceOptions = True Then
            If mnuWorkspace.Visible = True Then mnuWorkspace.Visible = False
            If mUIManager.Workspace.Visible = True Then mUIManager.Workspace.Visible = False
            ' A default run tab of Workspace is reset to None so that it never points at the page
            ' hidden just above.
            If mUIManager.CommonSettings.ProjectSettings.DefaultRunTab = UIPageType.Workspace Then
                mUIManager.CommonSettings.ProjectSettings.DefaultRunTab = UIPageType.None
            End If
        End If
    End Sub

#End Region

End Class
