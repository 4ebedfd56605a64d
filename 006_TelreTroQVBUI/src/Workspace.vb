Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Globalization

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.SheetModel.Support
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Imports TelreTro.QVB.UI.Controls
Imports TelreTro.QVB.UI.My.Resources
Imports TelreTro.QVB.UI.Support

''' <summary>
''' The Workspace object provides basic access to the Workspace tab page.  Use of the Workspace 
''' properties and methods is the prefered way to access the Sheet object and to display information in Cells.
''' </summary>
<Serializable(), SafetyMark(SafetyMarkType.Safe)> <DefaultProperty("Sheet")> _
<Description("The Workspace object provides basic access to the Workspace tab page.  " & _
             "Use of the Workspace properties and methods is the prefered way to access the Sheet object " & _
             "and to display information in Cells.")>
Partial Public Class Workspace
    Inherits UIPage
    Implements IQVBObject


#Region "Constants and Instance Variables"


    ''' <summary>
    ''' Used by ClearCells. TextOnly clears editable text, ContentFields calls ClearContent and
    ''' ResetAll calls Reset.
    ''' </summary>
    Friend Enum ClearCellType
        TextOnly = 0
        ContentFields = 1
        ResetAll = 2
    End Enum

    Friend Enum WorkspaceObjectType
        Unknown = 0
        Sheet = 1
        [Column] = 2
        Row = 3
        Cell = 4
    End Enum

    ''' <summary>
    ''' Entry count passed to WorkspaceUndoManager by ResetUndoManager.
    ''' </summary>
    Private Const UndoManagerSize As Integer = 20
    Private Const SuggestedNameText As String = "Workspace"
    Private Const DoubleBufferedProperty As String = "DoubleBuffered"
    Private Const RequiredReference1 As String = "TelreTroQVBCommon.dll"
    Private Const TextPropertyNameText As String = "Text"

    Private _Sheet As Sheet
    Private _Snapshots As Dictionary(Of String, Snapshot)
    Private _MyUndoManager As WorkspaceUndoManager
    ''' <summary>
    ''' The current position is 1-based, and both fields are 0 until CreateNewSheet calls
    ''' ResetLocation. The increment methods write these fields directly and stay in range by
    ''' wrapping.
    ''' </summary>
    Private _Column As Integer
    Private _Row As Integer
    Private WithEvents mSheetEvents As SheetEvents
    Private _InUpdateCell As Boolean
    Private _InUpdateSelection As Boolean
    Private _InUpdateSheet As Boolean
    Private _InDGVSetup As Boolean
    Private _SuspendEvents As Boolean
    Private _CopyRange As CopyRange

#End Region ' Constants and Instance Variables

    Friend Sub New(ByRef Parent As UIManager, ByRef CurrentTabPage As TabPage, ByRef WorkspaceGrid As Control)
        MyBase.New(Parent, CurrentTabPage, WorkspaceGrid)
    End Sub


#Region "Workspace - Public Methods, Properties and Events"


    ''' <summary>
    ''' Replaces the sheet and its event source, drops all snapshots, rebuilds the grid and moves to
    ''' A1. _Sheet must be set first because SetupDataGridView sizes the grid from it. The undo
    ''' manager is kept; ResetUndoManager replaces it.
    ''' </summary>
    Friend Sub CreateNewSheet()

        _Sheet = New Sheet(Parent.UnitsManager, Parent.CommonSettings.WorkspaceSettings)
        ' Assigning the WithEvents field moves the Handles subs below onto the new sheet's events.
        mSheetEvents = _Sheet.SheetEvents
        _Snapshots = New Dictionary(Of String, Snapshot)
        SetupDataGridView()
        ResetLocation()

    End Sub

#Region "Workspace Properties"


    <Description("Returns a reference to the Sheet object.")>
    Public ReadOnly Property Sheet() As Sheet
        Get
            Return _Sheet
        End Get
    End Property

    <Description("Gets or sets the current column number (1 based) that is used by the Workspace object " & _
                "for writing information to Cells.")>
    Public Property Column() As Integer
        Get
            Return _Column
        End Get
        Set(ByVal value As Integer)
            ' Valid columns are 1 to 26 (A to Z); the increment methods wrap within the same
            ' range.
            If value < 1 Or value > 26 Then
                Throw New QVBException(Resources.BadCurrentColumn)
            End If

            _Column = value
        End Set
    End Property

    <Description("Gets or sets the current row number (1 based) that is used by the Workspace object " & _
                "for writing information to Cells.")>
    Public Property Row() As Integer
        Get
            Return _Row
        End Get
        Set(ByVal value As Integer)
            ' Valid rows are 1 to 99; the increment methods wrap within the same range.
            If value < 1 Or value > 99 Then
                Throw New QVBException(Resources.BadCurrentRow)
            End If

            _Row = value
        End Set
    End Property

    <Description("Gets or sets the current cell location, in Column letter - Row number format (ex. A1) " & _
                "that is used by the Workspace object " & _
                "for writing information to Cells.")>
    Public Property Location() As String
        Get
            Return CellPosition.GetLocation(Column, Row)
        End Get
        Set(ByVal value As String)
            Dim position As New CellPosition(value)

            ' Both parts are checked before either is assigned, so an out-of-range location leaves
            ' the current position unchanged.
            If position.Column < 1 Or position.Column > 26 Then
                Throw New QVBException(Resources.BadCurrentColumn)
            End If

            If position.Row < 1 Or position.Row > 99 Then
                Throw New QVBException(Resources.BadCurrentRow)
            End If

            Column = position.Column
            Row = position.Row
        End Set
    End Property

#End Region ' Workspace Properties



#End Region ' Workspace - Public Methods, Properties and Events


#Region "Workspace - Friend Methods, Properties and Events"

    Friend Enum WorkspaceSelectionType
        Sheet = 0
        [Columns] = 1
        ColumnCells = 2
        Rows = 3
        RowCells = 4
        Cells = 5
        CurrentCell = 6
    End Enum
    Friend Enum WorkspaceCommands
        None = 0
        ClearPage = 1
        ClearErrors = 2
        ClearMessages = 3
        ClearCells = 4
        ClearInputsAndResults = 5
        ShowValidationRules = 6
        SetErrors = 7
        SelectCellTypes = 8
        SelectAll = 9
        CopyCells = 10
        PasteCellsText = 11
        PasteSheetClipData = 12
        PasteCellsWorkspace = 13
        TakeSnapshot = 14
        RestoreSnapshot = 15
        UndoSheet = 16
        RedoSheet = 17
        ConvertTo = 18
    End Enum


#Region "Workspace Properties"

    '''<summary>
    ''' A Boolean field specifying whether the DataGridView control is processing the UpdateCell event.
    '''</summary>
    Friend Property InUpdateCell() As Boolean
        Get
            Return _InUpdateCell
        End Get
        Set(ByVal value As Boolean)
            _InUpdateCell = value
        End Set
    End Property

    '''<summary>
    ''' A Boolean field tracking the selection logic in the DataGridView
    ''' control.  When selecting a range of cells, the DataGridView tends to fire an event based
    ''' on the first cell in the range, then the last.  This causes the CurrentRange variable to
    ''' be updated from the first to the last, causing weird range selections to be used for Paste operations.
    ''' InUpdateSelection set to TRUE within the CellsSelected event of the DataGridView.
    ''' fires again (ie, if the user selects the first cell and then selects down two more rows).
    ''' The sub SelectRange has a Display optional parameters which indicates whether the selection process
    ''' is updating the screen with different cells selected.  This parameter should be false under the
    ''' conditions listed above.
    ''' InUpdateSelection sub is True in this condition, allowing the routine to exit.
    ''' </summary>
    Friend Property InUpdateSelection() As Boolean
        Get
            Return _InUpdateSelection
        End Get
        Set(ByVal value As Boolean)
            _InUpdateSelection = value
        End Set
    End Property

    '''<summary>
    ''' InUpdateSheet is a Boolean flag that prevents the code from firing unnecessarily when updating
    ''' the properties of the Sheet
    '''</summary>
    Friend Property InUpdateSheet() As Boolean
        Get
            Return _InUpdateSheet
        End Get
        Set(ByVal value As Boolean)
            _InUpdateSheet = value
        End Set
    End Property

    '''<summary>
    ''' Reset to TRUE whenever the DGV is loaded, changed or otherwise in error
    '''</summary>
    Friend Property InDGVSetup() As Boolean
        Get
            Return _InDGVSetup
        End Get
        Set(ByVal value As Boolean)
            _InDGVSetup = value
        End Set
    End Property

    '''<summary>
    ''' Indicates that methods and events are not to execute property setting and resetting routines
    '''</summary>
    Friend Property SuspendEvents() As Boolean
        Get
            Return _SuspendEvents
        End Get
        Set(ByVal value As Boolean)
            _SuspendEvents = value
        End Set
    End Property

    '''<summary>
    ''' Workspace copy and paste
    '''</summary>
    Friend Property CopyRange() As CopyRange
        Get
            Return _CopyRange
        End Get
        Set(ByVal value As CopyRange)
            _CopyRange = value
        End Set
    End Property

    Friend Overrides ReadOnly Property Name() As String
        Get
            Return Resources.Workspace
        End Get
    End Property

    Friend Overrides ReadOnly Property UIPageType() As CommonTypes.UIPageType
        Get
            Return CommonTypes.UIPageType.Workspace
        End Get
    End Property

    Friend Overrides ReadOnly Property TabOrder() As Integer
        Get
            Return 1
        End Get
    End Property

    Friend Overrides Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' This page cannot be made read-only; any assignment throws.
            Throw New QVBException(Resources.TabPageCannotBeReadOnly)
        End Set
    End Property

    Friend ReadOnly Property MyUIManager() As UIManager
        Get
            Return Parent
        End Get
    End Property

    Friend ReadOnly Property Snapshots() As Dictionary(Of String, Snapshot)
        Get
            Return _Snapshots
        End Get
    End Property

    Friend ReadOnly Property MyUndoManager() As WorkspaceUndoManager
        Get
            Return _MyUndoManager
        End Get
    End Property

    Friend Shared ReadOnly Property TextPropertyName() As String
        Get
            Return TextPropertyNameText
        End Get
    End Property

#End Region ' Workspace Properties


#End Region ' Workspace - Friend Methods, Properties and Events

#Region "IQVBObject Interface Implementation"


#Region "IQVBObject Methods and Properties"


    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function HasRequiredAssemblies() As Boolean Implements IQVBObject.HasRequiredAssemblies

        ' RequiredAssemblies always returns one entry, so this is always True.
        If RequiredAssemblies() IsNot Nothing AndAlso RequiredAssemblies().Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function HasSampleEntries(ByVal compilerType As QVBCompilerType) As Boolean Implements IQVBObject.HasSampleEntries

        If SampleEntries(compilerType) IsNot Nothing AndAlso SampleEntries(compilerType).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function HasSuggestedImports() As Boolean Implements IQVBObject.HasSuggestedImports

        ' SuggestedImports always returns Nothing, so this is always False.
        If SuggestedImports() IsNot Nothing AndAlso SuggestedImports().Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function RequiredAssemblies() As Collection(Of String) Implements IQVBObject.RequiredAssemblies

        Dim ra As New Collection(Of String)
        ra.Add(RequiredReference1)
        Return ra
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function SampleEntries(ByVal compilerType As QVBCompilerType) As Collection(Of String) Implements IQVBObject.SampleEntries

        ' Every compiler type other than VB gets the C# sample, and SuggestedName fills
        ' the sample's format placeholder.
        Select Case compilerType
            Case QVBCompilerType.VB
                SampleEntries = New Collection(Of String)
                SampleEntries.Add(String.Format(CultureInfo.InvariantCulture, My.Resources.WorkspaceSampleVB, SuggestedName))
            Case Else
                SampleEntries = New Collection(Of String)
                SampleEntries.Add(String.Format(CultureInfo.InvariantCulture, My.Resources.WorkspaceSampleCSharp, SuggestedName))
        End Select
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function SuggestedImports() As Collection(Of String) Implements IQVBObject.SuggestedImports
        Dim si As Collection(Of String) = Nothing
        Return si
    End Function

    <SafetyMark(SafetyMarkType.Hidden)> _
    Public Function SuggestedName() As String Implements IQVBObject.SuggestedName
        SuggestedName = Workspace.SuggestedNameText
    End Function

#End Region ' IQVBObject methods and properties


#End Region ' IQVBObject Interface Implementation


#Region "Workspace - Basic Public Methods, Properties and Events"


#Region "Workspace Properties and Methods"

    <Description("Returns the number of columns currently, and actually, visible in the Workspace tab page.")>
    Public Function VisibleColumns() As Integer
        Return DataGridView.Columns.Cast(Of DataGridViewColumn).Count(Function(c) c.Visible)
    End Function

    <Description("Returns the number of rows currently, and actually, visible in the Workspace tab page.")>
    Public Function VisibleRows() As Integer
        Return DataGridView.Rows.GetRowCount(DataGridViewElementStates.Visible)
    End Function

    <Description("Returns False if no Columns and no Rows are actually visible.")>
    Public Function HasVisibleCells() As Boolean
        If VisibleColumns() = 0 OrElse VisibleRows() = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    <Description("Clears all text from all cells in the Workspace (clears the Text property).")>
    Public Sub Clear()
        ClearPage()
    End Sub

    <Description("Clears all text from all Input and Result cells in the Workspace (clears the Text property).")>
    Public Sub ClearInputsAndResults()

        Dim clearedCells As New CellDictionary
        Dim SheetInstance As Sheet = Me.Sheet    'purely to make speed faster
        Me.InUpdateCell = True

        ' Only Input, Result and Message cells that hold text are cleared, with no CanEdit check,
        ' and only those cells are redrawn.
        For Each cell As Cell In Sheet.Cells.Values
            If (cell.CellStyle = SheetCellStyleType.Input Or _
            cell.CellStyle = SheetCellStyleType.Result Or _
            cell.CellStyle = SheetCellStyleType.Message) AndAlso _
            cell.Text <> "" Then

                cell.Text = ""
                clearedCells.Add(cell.Location, cell)
            End If
        Next
        Me.InUpdateCell = False

        UpdateCells(clearedCells)
        SheetInstance = Nothing

    End Sub

    <Description("Returns the current units of the application, U.S. English or Metric as a " & _
                 "SheetModel.BaseUnits enumeration.")>
    Public Function ApplicationUnits() As BaseUnits
        Return Sheet.WorkspaceSettings.ApplicationUnits
    End Function
    <Description("Returns the value opposite the current units of the application, " & _
                 "U.S. English or Metric as a " & _
                 "SheetModel.BaseUnits enumeration.")>
    Public Function NotApplicationUnits() As BaseUnits
        ' Any units other than USEnglish map to USEnglish.
        If ApplicationUnits() = BaseUnits.USEnglish Then
            Return BaseUnits.Metric
        Else
            Return BaseUnits.USEnglish
        End If
    End Function

    <Description("Returns a Cell object representing the current Workspace Cell")>
    Public Function Cell() As Cell
        Return Sheet.Cell(Column, Row)
    End Function

    <Description("Returns a Cell object representing the Workspace Cell at the position " & _
                "noted by column and row.")>
    Public Function Cell(ByVal column As Integer, ByVal row As Integer) As Cell
        Return Sheet.Cell(column, row)
    End Function

    <Description("Returns a Cell object representing the Workspace Cell at the position " & _
                "noted by location")>
    Public Function Cell(ByVal location As String) As Cell
        Return Sheet.Cell(location)
    End Function

    <Description("Returns a Cell object representing the Workspace Cell based on the cell's name.")>
    Public Function CellByName(ByVal name As String) As Cell
        Return Sheet.CellByName(name)
    End Function

    '''<summary>
    ''' Sets the current cell location to the string coded location (ex. A1).
    ''' This location is also used to set the focus within the DataGridView control.
    '''</summary>
    <Description("Sets the current cell location to that noted by the location string value.")>
    Public Sub SetLocation(ByVal location As String)
        Me.Location = location
    End Sub

    <Description("Sets the current cell location to that noted by the column and row integer values.")>
    Public Sub SetLocation(ByVal column As Integer, ByVal row As Integer)
        ' Both values are checked before either is assigned, so a bad row does not leave the
        ' column moved.
        If column < 1 Or column > 26 Then
            Throw New QVBException("Bad Current Column")
        End If

        If row < 1 Or row > 99 Then
            Throw New QVBException("Bad Current Row")
        End If

        Me.Column = column
        Me.Row = row
    End Sub

    <Description("Sets the current cell location to the top left cell (1,1 or A1)")>
    Public Sub ResetLocation()
        Column = 1
        Row = 1
    End Sub

#End Region ' Workspace Properties and Methods


#End Region ' Workspace Basic - Public Methods, Properties and Events


#Region "Workspace Cell Location Methods"


#Region "Workspace Location Properties"

    <Description("Increments the Column property value by 1. If Column > Sheet.MaxColumns, " & _
                 "then Column = 1.")>
    Public Sub IncrementColumn()
        ' Wraps Z back to A on the same row, unlike IncrementByColumn.
        _Column = _Column + 1
        If _Column > 26 Then
            _Column = 1
        End If
    End Sub

    <Description("Decrements the Column property value by 1. If Column < 1, " & _
                 "then Column = Sheet.MaxColumns.")>
    Public Sub DecrementColumn()
        _Column = _Column - 1
        If _Column < 1 Then
            _Column = 26
        End If
    End Sub

    <Description("Increments the Row property value by 1. If Row > Sheet.MaxRows, " & _
                 "then Row = 1.")>
    Public Sub IncrementRow()
        _Row = _Row + 1
        If _Row > 99 Then
            _Row = 1
        End If
    End Sub

    <Description("Decrements the Row property value by 1. If Row < 1, " & _
                 "then Row = Sheet.MaxRows.")>
    Public Sub DecrementRow()
        _Row = _Row - 1
        If _Row < 1 Then
            _Row = 99
        End If
    End Sub

    <Description("Increments the Column property value by 1. If Column > Sheet.MaxColumns, " & _
                 "then Column = 1 and IncrementRow.")>
    Public Sub IncrementByColumn()
        ' Walks across, then down. Z3 goes to A4, and Z99 goes to A1 because the row wraps too.
        _Column = _Column + 1
        If _Column > 26 Then
            _Column = 1
            IncrementRow()
        End If
    End Sub

    <Description("Increments the Row property value by 1. If Row > Sheet.MaxRows, " & _
                 "then Row = 1 and IncrementColumn.")>
    Public Sub IncrementByRow()
        ' Walks down, then across. A99 goes to B1, and Z99 goes to A1.
        _Row = _Row + 1
        If _Row > 99 Then
            _Row = 1
            IncrementColumn()
        End If
    End Sub

#End Region ' Workbook Location Properties


#End Region ' Workspace Cell Location Methods


#Region "Workspace Write Methods"


#Region "Write to Current Location"

    <Description("Writes a text string into the cell at the current Location.")>
    Public Overloads Sub Write(ByVal text As String)
        WriteText(text)
    End Sub

    <Description("Writes an Object.ToString into the cell at the current Location.")>
    Public Overloads Sub Write(ByVal value As Object)
        WriteText(ObjectText(value))
    End Sub

    <Description("If condition is True, writes a text string into the cell at the current Location.")>
    Public Overloads Sub WriteIf(ByVal condition As Boolean, ByVal text As String)
        If condition Then
            WriteText(text)
        End If
    End Sub

    <Description("Writes a text string into the cell at the current Location, " & _
                 "then IncrementByColumn")>
    Public Overloads Sub WriteColumn(ByVal text As String)
        WriteText(text)
        IncrementByColumn()
    End Sub

    <Description("Writes an Object.ToString into the cell at the current Location, " & _
                 "then IncrementByColumn")>
    Public Overloads Sub WriteColumn(ByVal value As Object)
        WriteText(ObjectText(value))
        IncrementByColumn()
    End Sub

    <Description("Writes a text string into the cell at the current Location, " & _
                 "then IncrementByRow")>
    Public Overloads Sub WriteRow(ByVal text As String)
        WriteText(text)
        IncrementByRow()
    End Sub

    <Description("Writes an Object.ToString into the cell at the current Location, " & _
                 "then IncrementByRow")>
    Public Overloads Sub WriteRow(ByVal value As Object)
        WriteText(ObjectText(value))
        IncrementByRow()
    End Sub

    <Description("Writes a text string into the cell at the current Location, " & _
                 "then IncrementByRow")>
    Public Overloads Sub WriteLine(ByVal text As String)
        WriteText(text)
        IncrementByRow()
    End Sub

    <Description("Writes an Object.ToString into the cell at the current Location, " & _
                 "then IncrementByRow")>
    Public Overloads Sub WriteLine(ByVal value As Object)
        WriteText(ObjectText(value))
        IncrementByRow()
    End Sub

    <Description("If condition is True, writes a text string into the cell at the current Location, " & _
                 "then IncrementByRow")>
    Public Overloads Sub WriteLineIf(ByVal condition As Boolean, ByVal text As String)
        If condition Then
            WriteText(text)
            IncrementByRow()
        End If
    End Sub

    <Description("Writes a parameter array of strings into a series of cells " & _
                 "starting at the current Location, incrementing by column for each item, then IncrementRow.")>
    Public Overloads Sub WriteLine(ByVal ParamArray text() As String)
        If text Is Nothing Then
            Throw New ArgumentNullException("text")
        End If

        ' Each item advances with IncrementByColumn, then IncrementRow moves down without
        ' resetting the column. WriteLine("a", "b") from A1 writes A1 and B1 and leaves the
        ' position at C2. An empty array writes nothing but still moves down one row.
        For Each item As String In text
            WriteText(item)
            IncrementByColumn()
        Next
        IncrementRow()
    End Sub

    <Description("Writes a parameter array of Object.ToStrings into a series of cells " & _
                 "starting at the current Location, incrementing by column for each item, then IncrementRow.")>
    Public Overloads Sub WriteLine(ByVal ParamArray value() As Object)
        If value Is Nothing Then
            Throw New ArgumentNullException("value")
        End If

        For Each value1 As Object In value
            WriteText(ObjectText(value1))
            IncrementByColumn()
        Next
        IncrementRow()
    End Sub

    <Description("Writes an array of strings into a series of cells " & _
                 "starting at the current Location, incrementing by column for each item, then IncrementRow.")>
    Public Overloads Sub WriteArray(ByVal text() As String)
        If text Is Nothing Then
            Throw New ArgumentNullException("text")
        End If

        ' Same walk as the ParamArray WriteLine, including the row step on an empty array.
        For Each item As String In text
            WriteText(item)
            IncrementByColumn()
        Next
        IncrementRow()
    End Sub

    <Description("Writes an array of Object.ToStrings into a series of cells " & _
                 "starting at the current Location, incrementing by column for each item, then IncrementRow.")>
    Public Overloads Sub WriteArray(ByVal value() As Object)
        If value Is Nothing Then
            Throw New ArgumentNullException("value")
        End If

        For Each value1 As Object In value
            WriteText(ObjectText(value1))
            IncrementByColumn()
        Next
        IncrementRow()
    End Sub

#End Region ' Write to Current Location


#Region "Write to Column and Row"

    <Description("Write a text string into the cell identified by column and row.")>
    Public Overloads Sub WriteCell(ByVal column As Integer, ByVal row As Integer, ByVal text As String)
        ' Moves the current location, so later Write and WriteLine calls continue from this cell.
        Me.Column = column
        Me.Row = row

        WriteText(text)
    End Sub

    <Description("Write a text string into the cell identified by the location string (ex. A1)")>
    Public Overloads Sub WriteCell(ByVal location As String, ByVal text As String)
        Me.Location = location

        WriteText(text)
    End Sub

    <Description("Write an Object.ToString into cell identified by column and row.")>
    Public Overloads Sub WriteCell(ByVal column As Integer, ByVal row As Integer, ByVal value As Object)
        Me.Column = column
        Me.Row = row

        WriteText(ObjectText(value))
    End Sub

    <Description("Write an Object.ToString into cell identified by the location string (ex. A1")>
    Public Overloads Sub WriteCell(ByVal location As String, ByVal value As Object)
        Me.Location = location

        WriteText(ObjectText(value))
    End Sub

    <Description("Write a text string into the cell identified by the cell's name (ex. ResultCell)")>
    Public Overloads Sub WriteCellByName(ByVal name As String, ByVal text As String)
        ' Moves the current location to the named cell, so later writes continue from there.
        Dim cell As Cell = Sheet.CellByName(name)
        Location = cell.Location
        WriteText(text)
    End Sub

    <Description("Write an Object.ToString into cell identified by the location string (ex. ResultCell")>
    Public Overloads Sub WriteCellByName(ByVal name As String, ByVal value As Object)
        Dim cell As Cell = Sheet.CellByName(name)
        Location = cell.Location
        WriteText(ObjectText(value))
    End Sub


#End Region ' Write to Column and Row


#End Region ' Workspace Write Methods


    Friend Overrides Sub Export()
        MyUIManager.ExportWorkspace(MyUIManager.QVBManager.CurrentDataFile.FileName, True, My.Resources.FileTypeWorkspaceExport)
    End Sub


#Region "Workspace - Friend Methods"

    ''' <summary>
    ''' Runs one workspace command. ClearCells and ConvertTo take a selected-cell collection plus a
    ''' ClearCellType or a SheetCellStyleType. SetErrors takes a location-to-message dictionary,
    ''' SelectCellTypes a SheetCellType and a SheetCellStyleType, and the three paste commands the
    ''' data plus a PasteContentType. Text-changing commands push an undo entry after they run;
    ''' ConvertTo, SetErrors, UndoSheet and RedoSheet do not.
    ''' </summary>
    Friend Overloads Sub Command(ByVal commandType As WorkspaceCommands, _
                                 ByVal ParamArray Parameters() As Object)

        Select Case commandType
            Case WorkspaceCommands.ClearPage
                ClearPage()
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.ClearErrors
                ClearErrors()
            Case WorkspaceCommands.ClearMessages
                ClearMessages()
            Case WorkspaceCommands.ClearCells
                ClearCells(CType(Parameters(0), DataGridViewSelectedCellCollection), CType(Parameters(1), ClearCellType))
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.ClearInputsAndResults
                ClearInputsAndResults()
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.ShowValidationRules
                ShowValidationRules()
            Case WorkspaceCommands.SetErrors
                SetErrors(CType(Parameters(0), Dictionary(Of String, String)))
            Case WorkspaceCommands.SelectCellTypes
                SelectCellTypes(CType(Parameters(0), SheetCellType), _
                                CType(Parameters(1), SheetCellStyleType))
            Case WorkspaceCommands.SelectAll
                SelectAll()
            Case WorkspaceCommands.CopyCells
                CopySelectedCells()
            Case WorkspaceCommands.PasteCellsText
                PasteExternalData(CType(Parameters(0), String), CType(Parameters(1), PasteContentType))
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.PasteSheetClipData
                PasteSheetClipData(CType(Parameters(0), SheetData), CType(Parameters(1), PasteContentType))
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.PasteCellsWorkspace
                PasteWorkspaceCells(CStr(Parameters(0)), CType(Parameters(1), PasteContentType))
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.TakeSnapshot
                TakeSnapshot()
            Case WorkspaceCommands.RestoreSnapshot
                RestoreSnapshot()
                SaveUndo(commandType.ToString)
            Case WorkspaceCommands.UndoSheet
                UndoSheet()
            Case WorkspaceCommands.RedoSheet
                RedoSheet()
            Case WorkspaceCommands.ConvertTo
                ConvertCellsTo(CType(Parameters(0), DataGridViewSelectedCellCollection), CType(Parameters(1), SheetCellStyleType))
            Case Else
                ' Any unlisted command, None included, throws.
                Throw New QVBException(Resources.ErrorUnknown)
        End Select
    End Sub

    ''' <summary>
    ''' Clears all editable text from all cells in the Workspace (clears the Text property).
    ''' </summary>
    ''' <remarks>
    ''' Does not clear:
    '''    Enabled
    '''    Cell Type
    '''    Cell Style
    ''' </remarks>
    Friend Overrides Sub ClearPage()

        Dim SheetInstance As Sheet = Sheet    'purely to make speed faster

        'Turn off UpdateCell events
        InUpdateCell = True

        ' Only editable, non-empty cells are cleared, but the whole sheet is redrawn below, not
        ' just the cleared cells.
        For Each cell As Cell In Sheet.Cells.Values
            If cell.CanEdit AndAlso cell.Text <> "" Then
                cell.Text = ""
            End If
        Next

        'Turn OFF UpdateCell Events
        InUpdateCell = False
        ' Runs after InUpdateCell is cleared so UpdateCell is not skipped. showUpdate is False
        ' here, so no percentage progress is shown.
        UpdateCells()

        SheetInstance = Nothing


    End Sub

    Friend Function GetCurrentWorkspaceObject() As Control
        ' Only a grid or a tab control counts. Any other active control gives Nothing, which
        ' GetCurrentWorkspaceObjectType reports as Unknown.
        Dim oControl As Control = ActiveControl(Parent.UI)
        If TypeOf oControl Is DataGridView Then
            Return oControl
        ElseIf TypeOf oControl Is TabControl Then
            Return oControl
        End If
        Return Nothing
    End Function
    Friend Function GetCurrentWorkspaceObjectType() As WorkspaceObjectType
        Dim oControl As Control = GetCurrentWorkspaceObject()
        If TypeOf oControl Is DataGridView Then
            Return WorkspaceObjectType.Cell
        ElseIf TypeOf oControl Is TabControl Then
            Return WorkspaceObjectType.Sheet
        End If
        Return WorkspaceObjectType.Unknown
    End Function


    ''' <summary>
    ''' Returns the bounding rectangle of the selected grid cells as a 1-based Range, or Nothing
    ''' when no cell is selected. A non-rectangular selection is widened to its enclosing rectangle,
    ''' so zero-based cells (2, 4) and (0, 1) give A2:C5.
    ''' </summary>
    Friend Function GetCurrentRange() As Range
        Dim minColumn As Integer = 26
        Dim maxColumn As Integer = 0
        Dim minRow As Integer = 99
        Dim maxRow As Integer = 0

        If DataGridView.SelectedCells.Count > 0 Then

            For Each dgvCell As DataGridViewCell In DataGridView.SelectedCells
                If dgvCell.ColumnIndex < minColumn Then
                    minColumn = dgvCell.ColumnIndex
                End If
                If dgvCell.ColumnIndex > maxColumn Then
                    maxColumn = dgvCell.ColumnIndex
                End If
                If dgvCell.RowIndex < minRow Then
                    minRow = dgvCell.RowIndex
                End If
                If dgvCell.RowIndex > maxRow Then
                    maxRow = dgvCell.RowIndex
                End If
            Next

            ' Grid indexes are zero-based and locations 1-based, hence the +1 on each bound.
            Return New Range(Sheet, _
                             CellPosition.GetLocation(minColumn + 1, minRow + 1), _
                             CellPosition.GetLocation(maxColumn + 1, maxRow + 1))
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Keys are 1-based column numbers. The sorted dictionary orders them and keeps one entry per
    ''' column however many of its cells are selected. Returns Nothing when no cell is selected.
    ''' </summary>
    Friend Function GetSelectedColumns() As SortedDictionary(Of Integer, Column)
        'returns index, Column items

        If DataGridView.SelectedCells.Count > 0 Then
            Dim ssColumns As New SortedDictionary(Of Integer, Column)
            For Each dgvCell As DataGridViewCell In DataGridView.SelectedCells
                If Not ssColumns.ContainsKey(dgvCell.ColumnIndex + 1) Then
                    ssColumns.Add(dgvCell.ColumnIndex + 1, Sheet.ColumnFromIndex(dgvCell.ColumnIndex))
                End If
            Next
            Return ssColumns
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Keys are 1-based row numbers, one entry per row in ascending order; returns Nothing when no
    ''' cell is selected.
    ''' </summary>
    Friend Function GetSelectedRows() As SortedDictionary(Of Integer, Row)
        'Returns index, Row item
        If DataGridView.SelectedCells.Count > 0 Then
            Dim ssRows As New SortedDictionary(Of Integer, Row)
            For Each dgvCell As DataGridViewCell In DataGridView.SelectedCells
                If Not ssRows.ContainsKey(dgvCell.RowIndex + 1) Then
                    ssRows.Add(dgvCell.RowIndex + 1, Sheet.RowFromIndex(dgvCell.RowIndex))
                End If
            Next
            Return ssRows
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Builds a grid of cell locations for the range, using the current selection when currentRange
    ''' is Nothing. Columns are tab-separated and rows CRLF-separated, so A1:B2 gives A1 tab B1,
    ''' CRLF, A2 tab B2. PasteWorkspaceCells parses this back with TextArray.
    ''' </summary>
    Friend Function GetSelectedCells(ByVal currentRange As Range) As String
        Dim cell As Cell
        Dim minColumn As Integer
        Dim maxColumn As Integer
        Dim minRow As Integer
        Dim maxRow As Integer
        Dim thisRange As Range


        If currentRange Is Nothing Then thisRange = GetCurrentRange() Else thisRange = currentRange

        ' A Range is a rectangle, so these three corners supply all four bounds.
        minRow = thisRange.TopLeftCell.Row.Number
        maxRow = thisRange.BottomLeftCell.Row.Number
        minColumn = thisRange.TopLeftCell.Column.Number
        maxColumn = thisRange.TopRightCell.Column.Number

        'Build selected cells string
        Dim rangeText As String = ""

        For r As Integer = minRow To maxRow
            For c As Integer = minColumn To maxColumn
                cell = Sheet.Cell(c, r)
                rangeText = rangeText & cell.Location
                If c < maxColumn Then rangeText = rangeText & vbTab
            Next
            If r < maxRow Then rangeText = rangeText & vbCrLf
        Next

        GetSelectedCells = rangeText

    End Function


    Friend Function CellsWithValidation() As Integer

        CellsWithValidation = 0

        For Each cell As Cell In Sheet.Cells.Values
            If cell.ValidationRules.Rules.Count > 0 Then
                CellsWithValidation = CellsWithValidation + 1
            End If
        Next
    End Function

#Region "UpdateCells"

    Friend Overloads Sub UpdateCells()
        UpdateCells(Sheet.Cells, ChangedPropertyType.All, False)
    End Sub

    Friend Overloads Sub UpdateCells(ByVal cells As CellDictionary)
        UpdateCells(cells, ChangedPropertyType.All, True)
    End Sub

    ''' <summary>
    ''' Updates the Text proerpty of cells
    ''' </summary>
    ''' <param name="cells">An object that is useful for supplying the range of cells
    ''' to update; returns True if completed succesfully.</param>
    ''' <remarks>Updates cells.Text based on the text values in the cells collection object</remarks>
    Friend Overloads Sub UpdateCells(ByVal cells As CellDictionary, _
                                ByVal propertyChanged As ChangedPropertyType, _
                                ByVal showUpdate As Boolean)


        'Argument Check
        If cells Is Nothing Then Exit Sub

        ' Pulls the current workspace settings into the sheet and refreshes the grid defaults
        ' before redrawing. UpdateCell compares each cell against DefaultCellStyle wherever the
        ' cell has no value of its own. A Nothing dictionary has already returned, before any
        ' progress starts.
        Sheet.WorkspaceSettings = MyUIManager.CommonSettings.WorkspaceSettings

        UpdateDefaultCellStyles()

        Dim TotalCount As Integer = cells.Count
        Dim CellCount As Integer = 0
        Dim Percent As Integer = 0

        MyUIManager.ProgressStart(Resources.UpdatingCells)

        For Each cell As Cell In cells.Values
            UpdateCell(cell, propertyChanged, False)

            'every 10 percent, FireEnvent
            If showUpdate = True AndAlso TotalCount > 100 Then
                ' Percentages are reported only with showUpdate and more than 100 cells. CInt
                ' rounds, so neighbouring cells can report the same step: with 250 cells, cells
                ' 24, 25 and 26 all give 10.
                CellCount = CellCount + 1
                Percent = CInt(CellCount / TotalCount * 100)
                If Percent Mod 10 = 0 Then
                    MyUIManager.ProgressUpdate(Resources.UpdatingCells, Percent)
                End If
            End If
        Next

        ' Refreshed once after the loop rather than per cell.
        Parent.UI.ppgWorkspace.Refresh()
        MyUIManager.ProgressEnd(Resources.CellsUpdated)
    End Sub
#End Region ' UpdateCells

    ''' <summary>
    ''' Uses the same key as TakeSnapshot. After switching units, a snapshot taken under the other
    ''' units becomes unavailable but is kept.
    ''' </summary>
    Friend Function SnapshotAvailable() As Boolean
        If Snapshots.Count > 0 AndAlso _
        Snapshots.ContainsKey(MyUIManager.CommonSettings.WorkspaceSettings.ApplicationUnits.ToString.ToUpperInvariant) Then
            Return True
        End If

        Return False
    End Function

    Friend Sub ResetUndoManager()
        _MyUndoManager = New WorkspaceUndoManager(Me, UndoManagerSize)
    End Sub

#Region "SheetText does not matter if SheetLevel or not"

    ''' <summary>
    ''' Gets the data in the current workspace
    ''' </summary>
    ''' <returns>An array of strings containing the text values of ALL of the cells in the 
    ''' Workspace</returns>
    ''' <remarks>For this routine to work properly, you must go to the Tab Page to 
    ''' force the Sheet to be populated with Cells objects.</remarks>
    Friend Function GetSheetTextArray(ByVal formattedText As Boolean) As String(,)
        Return GetSheetTextArray(1, 1, _
                                  26, 99, _
                                  formattedText)
    End Function

    ''' <summary>
    ''' Gets the data in the current workspace within the Range object
    ''' </summary>
    ''' <returns>An array of strings containing the text values of ALL of the cells in the 
    ''' Workspace</returns>
    ''' <remarks>For this routine to work properly, you must go to the Tab Page to 
    ''' force the Sheet to be populated with Cells objects.</remarks>
    Friend Function GetSheetTextArray(ByVal range As Range, _
                               ByVal formattedText As Boolean) As String(,)

        Return GetSheetTextArray(range.MinColumnNumber, range.MinRowNumber, _
                                  range.MaxColumnNumber, range.MaxRowNumber, _
                                  formattedText)
    End Function

    '''<summary>
    '''Gets the data in the current workspace
    '''</summary>
    '''<returns>An array of strings containing the text values of ALL of the cells in the 
    '''Workspace.  This works regardless of sheet level property value, 
    ''' as the selective access of cell infomation has already occurred</returns>
    '''<remarks>For this routine to work properly, you must go to the Tab Page to 
    '''force the Sheet to be populated with Cells objects.</remarks>
    Friend Function GetSheetTextArray(ByVal StartColumn As Integer, _
                                ByVal StartRow As Integer, _
                                ByVal EndColumn As Integer, _
                                ByVal EndRow As Integer, _
                                ByVal formattedText As Boolean) As String(,)

        ' Upper bounds are the spans, so each size is one more. The full sheet (1,1) to (26,99)
        ' gives s(25, 98), which holds 26 x 99 entries indexed (column, row).
        Dim s(EndColumn - StartColumn, EndRow - StartRow) As String

        For r As Integer = StartRow To EndRow
            For c As Integer = StartColumn To EndColumn
                If formattedText Then
                    s(c - StartColumn, r - StartRow) = Sheet.Cell(c, r).FormattedText
                Else
                    s(c - StartColumn, r - StartRow) = Sheet.Cell(c, r).Text
                End If
            Next
        Next

        Return s

    End Function

    ''' <summary>
    ''' Puts an array of text values into the text values of the curret sheet.  
    ''' Runs disardless of whether sheet level property is set to True or False
    ''' </summary>
    ''' <param name="a">Array used to populate the sheet.</param>
    ''' <remarks>Sheet.LockReadOnly property does not come into play in this routine.</remarks>
    Friend Sub PutSheetTextArray(ByVal a(,) As String, ByVal OriginalIsCell As Boolean)
        ' Columns 1 to 26 and rows 1 to 99, the same shape the full-sheet GetSheetTextArray
        ' returns, so undo and snapshot arrays fit exactly.
        PutSheetTextArray(1, 1, _
                          26, 99, _
                          a, OriginalIsCell)
    End Sub

    ''' <summary>
    ''' Puts an array of text values into the text values of the curret sheet.  
    ''' Runs disardless of whether sheet level property is set to True or False
    ''' </summary>
    ''' <param name="TargetRange">Range object that defines the range to paste into</param>
    ''' <param name="a">Array used to populate the sheet.</param>
    ''' <remarks>Sheet.LockReadOnly property does not come into play in this routine.</remarks>
    Friend Sub PutSheetTextArray(ByVal TargetRange As Range, _
                                  ByVal a(,) As String, ByVal OriginalIsCell As Boolean)

        With TargetRange
            PutSheetTextArray(.MinColumnNumber, .MinRowNumber, .MaxColumnNumber, .MaxRowNumber, _
                              a, OriginalIsCell)

        End With
    End Sub

    ''' <summary>
    ''' Puts an array of text values into the text values of the curret sheet.  
    ''' Runs disardless of whether sheet level property is set to True or False
    ''' </summary>
    ''' <param name="StartColumn">Top Left Cell Column Number of Target Range to paste into</param>
    ''' <param name="StartRow">Top Left Cell Row Number of Target Range to paste into</param>
    ''' <param name="EndColumn">Bottom Right Cell Column Number of Target Range to paste into</param>
    ''' <param name="EndRow">Bottom Right Cell Row Number of Target Range to paste into</param>
    ''' <param name="a">Array used to populate the sheet.</param>
    ''' <remarks>Sheet.LockReadOnly property does not come into play in this routine.</remarks>
    Friend Sub PutSheetTextArray(ByVal StartColumn As Integer, _
                                  ByVal StartRow As Integer, _
                                  ByVal endColumn As Integer, _
                                  ByVal endRow As Integer, _
                                  ByVal a(,) As String, _
                                  ByVal OriginalIsCell As Boolean)

        Me.InUpdateCell = True
        Dim strOrig As String
        Dim ValidationResults As String
        Dim cell As Cell
        Dim changedCells As New CellDictionary

        For r As Integer = StartRow To endRow
            For c As Integer = StartColumn To endColumn
                ' With a single source value, every cell in the range receives a(0,0). Otherwise a
                ' is indexed (column, row) from the range's top-left corner, so a must span the
                ' whole range.
                If OriginalIsCell Then
                    strOrig = a(0, 0)
                Else
                    strOrig = a(c - StartColumn, r - StartRow)
                End If

                cell = Sheet.Cell(c, r)
                ' Cells that cannot be edited keep their text and are not redrawn;
                ' ValidationResults holds the old text so only cells whose text really changed are
                ' collected.
                If cell.CanEdit Then
                    ValidationResults = cell.Text
                    cell.Text = strOrig

                    If strOrig <> ValidationResults Then
                        changedCells.Add(cell.Location, cell)
                    End If
                End If
            Next
        Next


        ' Must be cleared before UpdateCells, otherwise every UpdateCell call it makes returns at
        ' once and the grid keeps the old text.
        Me.InUpdateCell = False
        UpdateCells(changedCells, ChangedPropertyType.Text, True)

    End Sub

#End Region ' SheetText does not matter if SheetLevel or not


    ''' <summary>
    ''' Records the whole sheet's text after a command has run; Command calls this after each
    ''' text-changing command. Undo and redo write these arrays back through PutSheetTextArray, so
    ''' they restore Text only, not styles or other properties.
    ''' </summary>
    Friend Sub SaveUndo(ByVal command As String)
        ' Raw Text rather than FormattedText, so a restore writes back what was entered rather
        ' than its display form.
        Dim data As New SheetData(GetSheetTextArray(False))
        Call Me.MyUndoManager.Push(New Common.UndoEntry(data, command, 0))
    End Sub

    Friend Function SheetToHTML() As String
        ' The title combines the file title with the current local time, formatted in the current
        ' culture.
        Dim title As String = MyUIManager.GetFileTitleText() & " - " & Now.ToString(CultureInfo.CurrentCulture)
        Return Sheet.HTML(title, DataGridView.Font)
    End Function

    Friend Sub UpdateSheet()
        MyUIManager.ProgressStart(Resources.UpdatingSheet)

        UpdateSheet(SheetCommand.None)

        MyUIManager.ProgressEnd(Resources.SheetUpdated)
    End Sub

    Friend Sub UpdateColumns()
        Dim column As Column
        'Update all non-selected columns
        MyUIManager.ProgressStart(Resources.UpdatingColumns)

        ' showUpdate is False, so the whole pass reports one start and end with no per-column
        ' message.
        For Each column In Sheet.Columns
            UpdateColumn(column, False)
        Next

        MyUIManager.ProgressEnd(Resources.ColumnUpdated)
    End Sub
    Friend Sub UpdateRows()
        Dim row As Row
        'Update all non-selected rows
        MyUIManager.ProgressStart(Resources.UpdatingRows)

        For Each row In Sheet.Rows
            UpdateRow(row, False)
        Next

        MyUIManager.ProgressEnd(Resources.RowsUpdated)
    End Sub

#End Region ' Workspace - Friend Methods


#Region "Workspace - Private Methods"

    ''' <summary>
    ''' Writes the model only; this method touches no grid cell itself.
    ''' </summary>
    Private Sub WriteText(ByVal text As String)
        Sheet.Cell(_Column, _Row).Text = text
    End Sub

    Private Sub ConvertCellsTo(ByVal selectedCells As DataGridViewSelectedCellCollection, _
                               ByVal cellStyle As SheetCellStyleType)

        Dim changedCells As New CellDictionary
        Dim position As CellPosition
        Dim cell As Cell

        Me.InUpdateCell = True

        For Each dgvCell As DataGridViewCell In selectedCells
            'Format lncoming cell into Cell coords
            'Old and New are both 1 based
            position = New CellPosition(dgvCell.ColumnIndex + 1, dgvCell.RowIndex + 1)
            cell = Sheet.Cell(position.Column, position.Row)
            ' Style is set on every selected cell regardless of CanEdit, and no undo entry is
            ' pushed for it.
            cell.CellStyle = cellStyle
            changedCells.Add(cell.Location, cell)
        Next

        Me.InUpdateCell = False
        UpdateCells(changedCells)

    End Sub

    Private Sub ShowValidationRules()

        ' Existing error texts are cleared first, then each cell with rules shows its rule text as
        ' ErrorText.
        ClearMessages()

        If CellsWithValidation() > 0 Then
            'Populate Error Text for each Cell with Validation Rules
            For Each cell As Cell In Sheet.Cells.Values
                If cell.ValidationRules.Rules.Count > 0 Then
                    cell.ErrorText = cell.ValidationRules.ToString
                End If
            Next
        End If
    End Sub


    Private Sub SelectCellTypes(ByVal cellType As SheetCellType, ByVal style As SheetCellStyleType)
        ClearSelectedCells()

        'Find All Date in the Workspace
        Dim cells As New List(Of Cell)
        For Each cell As Cell In Sheet.Cells.Values
            ' A cell is taken when its type is cellType or style is AllStyles, and also when style
            ' is Unknown or equals the cell's style.
            If cellType = cell.CellType Or _
            style = SheetCellStyleType.AllStyles Then
                If style = SheetCellStyleType.Unknown OrElse _
                    style = cell.CellStyle Then
                    cells.Add(cell)
                End If
            End If
        Next

        'Select all cells of this type
        SelectCells(cells)
    End Sub

    Private Sub SelectAll()
        ' Same selection guard as SelectCells, around the grid's own SelectAll.
        _InUpdateSelection = True
        DataGridView.SelectAll()
        _InUpdateSelection = False
    End Sub

    ''' <summary>
    ''' Puts three formats on one data object: the grid's own clipboard content, the selection's
    ''' formatted text as SheetData, and the grid of source locations. The copied range is also kept
    ''' in CopyRange.
    ''' </summary>
    Private Sub CopySelectedCells()
        Clipboard.Clear()

        With DataGridView
            ' Header text is always included only when every sheet cell is selected; otherwise the
            ' grid's automatic header mode applies.
            If .SelectedCells.Count = Sheet.ColumnCount * Sheet.RowCount Then
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Else
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
            End If
        End With

        ' Needs a selection, because CurrentRange feeds the SheetData, the location grid and
        ' CopyRange.
        Dim CurrentRange As Range = GetCurrentRange()
        ' GetClipboardContent reads ClipboardCopyMode, so the mode must be set first.
        Dim clipSt As DataObject = New DataObject(DataGridView.GetClipboardContent)

        With clipSt
            'Sheet Data object
            Dim ssd As New SheetData(GetSheetTextArray(CurrentRange, True))
            .SetData(Resources.QVBWorkspaceFormattedTextValues, True, ssd)

            'Save exact cells method
            Dim cellRange As String = GetSelectedCells(CurrentRange)
            .SetData(Resources.QVBWorkspaceCells, True, cellRange)

            'Copy Range object
            CopyRange = New CopyRange(CurrentRange.Name, CurrentRange.Text)

        End With

        'Can not screw with this
        Clipboard.SetDataObject(clipSt, True, 10, 10)

    End Sub

    Private Sub ClearCells(ByVal selectedCells As DataGridViewSelectedCellCollection, ByVal ClearCellType As ClearCellType)

        Me.InUpdateCell = True

        Dim changedCells As New CellDictionary
        Dim cell As Cell

        For Each dgvCell As DataGridViewCell In selectedCells
            ' Each grid cell carries its sheet location in Tag, set in SetCells and
            ' UpdateCellType. Tag is the key into Sheet.Cells.
            cell = Sheet.Cells(dgvCell.Tag.ToString)

            'Process the Dictionary value
            Select Case ClearCellType
                ' ResetAll and ContentFields act on every selected cell; only the text-only clear
                ' checks CanEdit. Every selected cell is redrawn either way.
                Case ClearCellType.ResetAll
                    cell.Reset()
                Case ClearCellType.ContentFields
                    cell.ClearContent()
                Case Else
                    If cell.CanEdit Then
                        cell.Text = ""
                    End If
            End Select

            changedCells.Add(cell.Location, cell)
        Next
        Me.InUpdateCell = False


        UpdateCells(changedCells)

    End Sub
    ''' <summary>
    ''' All error texts are cleared first, so cells missing from validationResults lose their old
    ''' messages. Keys are cell locations into Sheet.Cells.
    ''' </summary>
    Private Sub SetErrors(ByVal validationResults As Dictionary(Of String, String))
        'Add Validation Rules
        '   Validation Rules Collection
        '   Validation Rules Message

        'Clear Old Errors
        ClearErrors()

        For Each result As KeyValuePair(Of String, String) In validationResults
            Sheet.Cells.Item(result.Key).ErrorText = result.Value
        Next

        Parent.UI.ppgWorkspace.Refresh()
    End Sub

    ''' <summary>
    ''' Same effect as ClearMessages: ErrorText is cleared on every cell.
    ''' </summary>
    Private Sub ClearErrors()
        'Clear Cell.ErrorText and Sheet.ErrorText
        ClearMessages()
    End Sub
    Private Sub ClearMessages()


        For Each cell As Cell In Sheet.Cells.Values
            If cell.ErrorText <> "" Then
                cell.ErrorText = ""
            End If
        Next
        Parent.UI.ppgWorkspace.Refresh()

    End Sub

    Private Sub ClearSelectedCells()
        DataGridView.ClearSelection()
    End Sub

    ''' <summary>
    ''' InUpdateSelection is held while the cells are selected so selection handling does not run
    ''' per cell; sheet properties are refreshed once afterwards.
    ''' </summary>
    Private Sub SelectCells(ByVal cells As List(Of Cell))
        'Lock Update
        Me.InUpdateSelection = True

        'Clears any selected cell first
        ClearSelectedCells()

        'Using the Workspace Collection, add cells to the dgv collection
        For Each cell As Cell In cells
            ' Column.Index and Row.Index are the zero-based grid indexes.
            DataGridView.Item(cell.Column.Index, cell.Row.Index).Selected = True
        Next

        'UnLock Update
        Me.InUpdateSelection = False

        'Reflect Current selection properties
        MyUIManager.UI.UpdateSheetProperties()

    End Sub

    ''' <summary>
    ''' Paste from the Clipboard to the affected cells in the Workspace
    ''' </summary>
    ''' <remarks>Receives a string from the Clipboard, parses it and then
    ''' passes that to the Paste and GetTargetRange routines.</remarks>
    Private Sub PasteExternalData(ByVal value As String, ByVal PasteType As PasteContentType)
        'Data is tab delimited, and carriage return/line feed delimited
        'based on tab and carriage spacing, build out the number of columns/rows
        Dim a(,) As String = TextArray(value)

        'Identify Columns and Rows transferred, find the target range
        'and replace that range with the original data
        Paste(a, PasteType)

    End Sub
    Private Sub PasteSheetClipData(ByVal SheetClipData As SheetData, ByVal PasteType As PasteContentType)
        Dim a(,) As String = SheetClipData.GetData()
        Paste(a, PasteType)
    End Sub

    Private Sub PasteWorkspaceCells(ByVal cellLocations As String, ByVal PasteType As PasteContentType)
        Dim a(,) As String = TextArray(cellLocations)
        Paste(a, PasteType)
    End Sub

    Private Sub Paste(ByVal a(,) As String, ByVal PasteType As PasteContentType)
        '1. Determine Size of Array  (Starting point for this routine)
        Dim origRows As Integer = a.GetUpperBound(1) + 1
        Dim origColumns As Integer = a.GetUpperBound(0) + 1

        '2. Determine if the array of values comes from one cell or more than one
        Dim OriginalIsCell As Boolean = (origColumns = 1) And (origRows = 1)

        'Determine Range to fill
        Dim targetRange As Range = GetTargetRange(a, OriginalIsCell)
        If Not targetRange Is Nothing Then

            ' The three Cell paste types expect a to hold cell locations and copy from those sheet
            ' cells; every other type treats a as plain text.
            Select Case PasteType
                Case PasteContentType.CellFormattedText, _
                    PasteContentType.CellTextValues, _
                    PasteContentType.CellProperties

                    'Loop throught the target range with cell property values
                    FillFromWorkspaceCells(a, targetRange, OriginalIsCell, PasteType)
                Case Else
                    'Loop through the target range with text values
                    PutSheetTextArray(targetRange, a, OriginalIsCell)
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Based on the number of columns and rows affected, build out a range paste onto the sheet
    ''' </summary>
    ''' <param name="a">An array of the values to put onto the sheet</param>
    ''' <returns>Returns a Range object based on the size of the array</returns>
    ''' <remarks>This object looks at the starting cell and builds either the array or the number of
    ''' cells being copied from; returns one based range</remarks>
    Private Function GetTargetRange(ByVal a(,) As String, ByVal OriginalIsCell As Boolean) As Range

        'Determine size of array
        Dim origRows As Integer = a.GetUpperBound(1) + 1
        ' Needs at least one selected grid cell, since GetCurrentRange returns Nothing when
        ' nothing is selected and its corners are read below.
        Dim origColumns As Integer = a.GetUpperBound(0) + 1

        'Get the tabbed layout of the data on the Workspace Sheet
        Dim currentRange As Range = GetCurrentRange()

        'Determine if the original and current layouts are single cell or multiple Cells
        Dim currentIsCell As Boolean = currentRange.IsRangeCell

        Dim targetColumn1 As Integer = currentRange.TopLeftCell.Column.Number
        Dim targetRow1 As Integer = currentRange.TopLeftCell.Row.Number
        Dim targetColumn2 As Integer
        Dim targetRow2 As Integer

        'Determine Size to Paste
        If OriginalIsCell Then
            ' A single source value fills the current selection at its full size.
            targetColumn2 = currentRange.TopRightCell.Column.Number
            targetRow2 = currentRange.BottomLeftCell.Row.Number
        Else
            If currentIsCell Then
                ' From one selected cell the target grows to the size of the source block, clipped
                ' to the sheet. Starting at column 3, row 98 with a 2-column, 3-row block gives
                ' column 4, row 100, and the row is cut back to Sheet.RowCount.
                targetColumn2 = targetColumn1 + origColumns - 1
                If targetColumn2 > Sheet.ColumnCount Then
                    targetColumn2 = Sheet.ColumnCount
                End If
                targetRow2 = targetRow1 + origRows - 1
                If targetRow2 > Sheet.RowCount Then
                    targetRow2 = Sheet.RowCount
                End If
            Else
                ' A larger multi-cell selection is shrunk to the source size and a smaller one is
                ' kept. The target therefore never exceeds the source block, and the fill loops
                ' always index inside a. A C2:H10 selection with a 2 x 3 block gives C2:D4.
                targetColumn2 = currentRange.TopRightCell.Column.Number
                If targetColumn2 - targetColumn1 >= origColumns Then
                    targetColumn2 = targetColumn1 + origColumns - 1
                End If
                targetRow2 = currentRange.BottomLeftCell.Row.Number
                If targetRow2 - targetRow1 >= origRows Then
                    targetRow2 = targetRow1 + origRows - 1
                End If
            End If
        End If

        Return New Range(Sheet, targetColumn1, targetRow1, targetColumn2, targetRow2)

    End Function

    ''' <summary>
    ''' Fills out the Target Range with a set of values from the Clipboard (a mutli-dimension array)
    ''' passing on a set of Workspace Cells to work with returned from the Clipboard
    ''' </summary>
    ''' <param name="a">Array of values filling the target range of cells</param>
    ''' <param name="TargetRange">Range object of cells to paste values to on the DataGridView</param>
    ''' <param name="OriginalIsCell">Boolean indicating whether Clipboard values are a single cell
    ''' </param>
    ''' <param name="PasteType">Indicates whether to paste all cell properties, the FormattedText or the 
    ''' cell's Text values</param>
    ''' <remarks>You always fill a range, we have to figure out how many cells over we go and what the range is
    ''' to put onto the Workspace DataGridView</remarks>
    Private Sub FillFromWorkspaceCells(ByVal a(,) As String, ByVal TargetRange As Range, ByVal OriginalIsCell As Boolean, ByVal PasteType As PasteContentType)


        Me.InUpdateCell = True
        'Load Data to Original Cell Array from Clipboard
        Dim OrigCell As Cell
        Dim TargetCell As Cell
        Dim TargetCells As New CellDictionary

        With TargetRange


            ' One entry per target cell, indexed (column, row) from the range's top-left corner; a
            ' target of B2:C4 gives upper bounds (1, 2).
            Dim ClipboardCellArray(.MaxColumnNumber - .MinColumnNumber, .MaxRowNumber - .MinRowNumber) As Cell

            For j As Integer = .MinRowNumber To .MaxRowNumber
                For i As Integer = .MinColumnNumber To .MaxColumnNumber
                    'Put Original Cell object as stored on the clipboard onto the Clipboard Array
                    If OriginalIsCell Then
                        ' Here a holds cell locations, as built by GetSelectedCells, not text;
                        ' each entry is resolved to the sheet cell at that location.
                        OrigCell = Sheet.Cell(a(0, 0))
                    Else
                        OrigCell = Sheet.Cell(a(i - .MinColumnNumber, j - .MinRowNumber))
                    End If
                    ' The first pass copies every source cell into a new Cell before any target is
                    ' written. A source range that overlaps the target is therefore read with its
                    ' original properties, not ones already pasted over it.
                    ClipboardCellArray(i - .MinColumnNumber, j - .MinRowNumber) = New Cell(OrigCell.Column.Number, OrigCell.Row.Number, Me.Sheet)
                    ClipboardCellArray(i - .MinColumnNumber, j - .MinRowNumber).CopyProperties(OrigCell)
                Next
            Next

            For j As Integer = .MinRowNumber To .MaxRowNumber
                For i As Integer = .MinColumnNumber To .MaxColumnNumber

                    OrigCell = ClipboardCellArray(i - .MinColumnNumber, j - .MinRowNumber)

                    'Changes to cells should not go the workspace clipboard for enter copy, cut and paste items


                    'Assign specific cell properties
                    TargetCell = Sheet.Cell(i, j)
                    If Not TargetCell Is Nothing Then
                        If TargetCell.CanEdit Then
                            ' Paste only sends the three Cell types here, so Case Else is
                            ' CellFormattedText: the source's FormattedText is written into the
                            ' target's Text.
                            Select Case PasteType
                                Case PasteContentType.CellProperties
                                    TargetCell.CopyProperties(OrigCell)
                                Case PasteContentType.CellTextValues
                                    TargetCell.Text = OrigCell.Text
                                Case Else
                                    TargetCell.Text = OrigCell.FormattedText
                            End Select
                            'Update the changed cell collection
                            TargetCells.Add(TargetCell.Location, TargetCell)
                        End If
                    End If
                Next
            Next

        End With

        Me.InUpdateCell = False

        ' The redraw is skipped when no target cell was editable; the grid is still refreshed
        ' below.
        If Not TargetCells Is Nothing AndAlso TargetCells.Count > 0 Then
            UpdateCells(TargetCells)
        End If

        MyUIManager.UI.ppgWorkspace.Refresh()

    End Sub
    ''' <summary>
    ''' Keeps at most one snapshot per unit system, keyed by the upper-case units name. A new
    ''' snapshot under the same units replaces the data of the old one.
    ''' </summary>
    Private Sub TakeSnapshot()
        'Have to take a picture of the data and title and units 
        'set to then current sheet
        '   a.  Closing or swapping units shuts down the snapshot
        '   b.  Cells.LockReadOnly must be false and UI.Sheet Read Only must be 0
        '   (automatically sets CellProperty.LockReadOnly = false for all cells

        'Key
        'Get Current Units Text to Upper Invariant Culture
        Dim key As String = MyUIManager.CommonSettings.WorkspaceSettings.ApplicationUnits.ToString.ToUpperInvariant

        'Add, if does not exist; Replace if does
        If Snapshots.Count > 0 AndAlso Snapshots.ContainsKey(key) Then
            Snapshots.Item(key).Data = GetSheetTextArray(False)
        Else
            Dim snapshot As New Snapshot(GetSheetTextArray(False), key)
            Snapshots.Add(key, snapshot)
        End If

    End Sub
    Private Sub RestoreSnapshot()


        'Get Current Units Text from UpperInvariant Culture
        Dim key As String = MyUIManager.CommonSettings.WorkspaceSettings.ApplicationUnits.ToString.ToUpperInvariant
        ' Uses the same key as TakeSnapshot. Item throws KeyNotFoundException when no snapshot
        ' exists for the current units, and SnapshotAvailable reports whether this lookup will
        ' succeed.
        PutSheetTextArray(Snapshots.Item(key).Data, False)

    End Sub

    ''' <summary>
    ''' Writes the entry's text back into editable cells only; cells that cannot be edited keep
    ''' their current text.
    ''' </summary>
    Private Sub UndoSheet()
        Dim thisEntry As UndoEntry = MyUndoManager.Undo
        PutSheetTextArray(thisEntry.UndoSheetData.GetData, False)
    End Sub
    Private Sub RedoSheet()
        Dim thisEntry As UndoEntry = MyUndoManager.Redo
        PutSheetTextArray(thisEntry.UndoSheetData.GetData, False)
    End Sub

    Private Sub SetupDataGridView()

        'Set Double Buffered to True with Reflection
        Dim dgvType As Type = DataGridView.GetType()
        ' DoubleBuffered is a protected member of Control, so it is set through reflection with
        ' NonPublic instance binding. Double buffering reduces flicker while the grid repaints.
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty(DoubleBufferedProperty, _
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(DataGridView, True, Nothing)

        ' Set Up Fundamental Settings for the DataGridView
        '     Column and Row Headers visible
        '     Columns Header and ReadOnly
        '     AllowUser False
        '     Selection Mode
        ' Create a set of columns Labeled A to Z (1 to 26)
        ' Create a set of rows labeled 1 to 99
        ' Set all cells to be incrementally edited
        ' Available reset throughout


        'Set the Column and Row Headers Visible
        'Since this is the first run, we need to define a base column header
        'Based on Column and Row scaling, new columns may or may not be visible

        With DataGridView

            'Hide Everything to allow GUI to rebuild
            'This is necessary for all purposes,
            'if columns are added, then are consistently not
            'populating in the GUI
            SuspendEvents = True
            ' SuspendEvents keeps sheet change events from redrawing a half-built grid until the
            ' end of setup.
            InDGVSetup = True

            'Set up basic sheet properties
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

            .Font = Parent.UI.Font
            .ColumnHeadersVisible = True
            .RowHeadersVisible = True
            .AllowUserToOrderColumns = False

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False

            'Set .ColumnCount
            If .ColumnCount <= 0 Then
                ' Columns are added only on the first build. Setting ColumnCount below then trims
                ' or extends the grid to the sheet's column count.
                For i As Integer = 0 To Sheet.ColumnCount - 1
                    Dim c As New DataGridViewColumn2
                    c.CellTemplate = New DataGridViewTextBoxCell2
                    .Columns.Add(c)
                Next
            End If
            .ColumnCount = Sheet.ColumnCount

            'Set .Rowcount 
            .RowCount = Sheet.RowCount
            .ShowEditingIcon = False

            'Setup Test Column
            ' Cell Custom Properties
            '   Cell.BackColor Settings
            '   Cell Error Icon
            '   Cell.FlatStyle
            '   Cell.ErrorInformation
            .EnableHeadersVisualStyles = True

            ' Set Visible, Min and Width, and Header Text WITHOUT graphics.
            'Which thrown an error
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            'This does not include the grid's auto complete feature.
            .SelectionMode = DataGridViewSelectionMode.CellSelect

            'Set Cell Properties for the DataGridView Default Cell
            .ShowCellToolTips = True
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = System.Drawing.SystemColors.ControlDark


            With .DefaultCellStyle
                ' Grid defaults come from the workspace label style; cells and columns with their
                ' own values override them.
                UpdateDefaultCellStyles()
                .Alignment = DataGridViewContentAlignment.MiddleLeft
                .WrapMode = DataGridViewTriState.False
            End With

            ' Columns and rows are configured before SetCells, which tags every grid cell with its
            ' sheet location and draws it.
            SetColumns(0, .ColumnCount - 1)
            SetRows(0, .RowCount - 1)

            'Set Each Cell Property
            SetCells(0, .ColumnCount - 1, 0, .RowCount - 1)

            'Set Focus to First Cell in upper right
            .ClearSelection()
            ' Leaves A1 as both the selected and the current cell.
            .Item(0, 0).Selected = True
            .CurrentCell = .Item(0, 0)

            'After everthing is built, set the amin view back to the normal
            'Make Everything Visible now.
            InDGVSetup = False
            SuspendEvents = False
        End With

    End Sub

    Private Sub SetColumns(ByVal columnStartIndex As Integer, ByVal columnEndIndex As Integer)
        'And col Header Text

        'Sets the basic column headings for the sheet unless already correctly set

        'Change DataGridView Columns to worksheet columns
        With DataGridView
            For c As Integer = columnStartIndex To columnEndIndex
                'Set Visible Column Properties including Column Headings
                .Columns.Item(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .Columns.Item(c).SortMode = DataGridViewColumnSortMode.NotSortable

                ';Set Column Header Word Wrap Property
                .Columns.Item(c).HeaderCell.Style.WrapMode = DataGridViewTriState.True
                .Columns.Item(c).HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Regular)
                .Columns.Item(c).Visible = True

                ' Column Width, Min With and Header Text
                Dim column As Column = Sheet.ColumnFromIndex(c)

                .Columns.Item(c).MinimumWidth = column.MinWidth
                .Columns.Item(c).Width = column.Width
                If .Columns.Item(c).HeaderText <> column.Text Then
                    .Columns.Item(c).HeaderText = column.Text
                End If

                'Column Alignment based on Sheet or Column Properties
                'Column Header should be centered if text if Left to Right, 
                'Top to Bottom
                Dim thisAlignment As TextAlignmentType = column.Alignment
                If thisAlignment = TextAlignmentType.UseDefault Then
                    thisAlignment = TextAlignmentType.MiddleCenter
                End If
                .Columns.Item(c).HeaderCell.Style.Alignment = CommonFunctions.GetDGVAlignment(thisAlignment)

                ';Column Freeze Property
                .Columns.Item(c).Frozen = False


                .Columns.Item(c).DefaultCellStyle.NullValue = ""
            Next
        End With
    End Sub
    Private Sub SetRows(ByVal rowStartIndex As Integer, ByVal rowEndIndex As Integer)
        'Set the Basic row headings for the sheet unless already set correctly
        With DataGridView

            For r As Integer = rowStartIndex To rowEndIndex
                ' Set Visible Row Prperties Including Headings 
                .Rows.Item(r).HeaderCell.Style.WrapMode = DataGridViewTriState.False
                .Rows.Item(r).HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Regular)
                .Rows.Item(r).Visible = True

                ' Row Height, Min Height
                'Set Text only when necessary as this maychange exact cell to a wrong one
                Dim row As Row = Sheet.RowFromIndex(r)
                .Rows.Item(r).MinimumHeight = row.MinHeight
                .Rows.Item(r).Height = row.Height + 1

                ' Header text is written only when it is empty or different.
                Dim strHeaderCell As Object = .Rows.Item(r).HeaderCell.Value
                If strHeaderCell Is Nothing OrElse strHeaderCell.ToString = "" Then
                    .Rows.Item(r).HeaderCell.Value = row.Text
                ElseIf strHeaderCell.ToString <> row.Text Then
                    .Rows.Item(r).HeaderCell.Value = row.Text
                End If

                'Row Alignment based on Sheet or Column Properties
                Dim thisAlignment As TextAlignmentType = row.Alignment
                If thisAlignment = TextAlignmentType.UseDefault Then
                    thisAlignment = TextAlignmentType.MiddleCenter
                End If
                .Rows.Item(r).HeaderCell.Style.Alignment = CommonFunctions.GetDGVAlignment(thisAlignment)

                '   Row Freeze Property
                .Rows.Item(r).Frozen = False

            Next

        End With

    End Sub
    Private Sub SetCells(ByVal columnStartIndex As Integer, ByVal columnEndIndex As Integer, ByVal rowStartIndex As Integer, ByVal rowEndIndex As Integer)

        'Set Cell Format Parameters
        With DataGridView
            Dim c As DataGridViewCell
            Dim cell As Cell
            For r As Integer = rowStartIndex To rowEndIndex
                For col As Integer = columnStartIndex To columnEndIndex
                    c = .Item(col, r)

                    ' Grid indexes are zero-based and sheet numbers 1-based.
                    cell = Sheet.Cell(col + 1, r + 1)
                    ' ClearCells uses this location to find the sheet cell behind a grid cell.
                    c.Tag = cell.Location

                    UpdateCell(cell, ChangedPropertyType.All, False)
                Next
            Next
        End With

    End Sub

    Private Sub UpdateSheet(ByVal command As SheetCommand)
        'Conditional Formatting Sets Values to GridView not Sheet

        InUpdateSheet = True

        MyUIManager.ProgressStart(Resources.UpdatingSheet)


        Dim SheetInstance As Sheet = Sheet    'purely to make speed faster

        ' None, used by the parameterless UpdateSheet, only refreshes grid lines and
        ' grid color; each other command touches just its own setting.
        Select Case command
            Case SheetCommand.ChangeBorder, SheetCommand.None
                If SheetInstance.ShowGrid = True Then
                    DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.Single
                Else
                    DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
                End If
                DataGridView.GridColor = SheetInstance.GridColor
            ' Grid cells are read-only only while the sheet locks read-only cells; otherwise every
            ' cell is editable. UpdateCell applies the same rule.
            Case SheetCommand.LockReadOnlyCells
                For Each cell As Cell In SheetInstance.Cells.Values
                    If SheetInstance.LockReadOnlyCells Then
                        'If Dictionary greater than DataGridView then something is not right and needs to be fixed 
                        DataGridView(cell.Column.Number - 1, cell.Row.Number - 1).ReadOnly = cell.ReadOnly
                    Else
                        DataGridView(cell.Column.Number - 1, cell.Row.Number - 1).ReadOnly = False
                    End If
                Next
            Case SheetCommand.All
                'Update All Columns
                For Each column As Column In SheetInstance.Columns
                    UpdateColumn(column, False)
                Next
                'Update All Rows
                For Each row As Row In SheetInstance.Rows
                    UpdateRow(row, False)
                Next
            Case SheetCommand.AutoSizeColumn
                If SheetInstance.AutoSizeColumns Then
                    DataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                Else
                    DataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                End If
            Case SheetCommand.AutoSizeRow
                If SheetInstance.AutoSizeRows Then
                    DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                Else
                    DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                End If

        End Select
        SheetInstance = Nothing

        'Do not need this for only changing the Workspace Cell Appearance
        MyUIManager.ProgressEnd(Resources.SheetUpdated)
        MyUIManager.UI.ppgWorkspace.Refresh()

        InUpdateSheet = False

    End Sub

    Private Sub UpdateDefaultCellStyles()
        'Since column formatting can happen before cell or cell after column
        'This cannot be a cell or column specific change.
        'This must be overriden if the cell property has ANY or a column has ANY set ANY value.
        'If BackColor is SystemColors.Window, no columns or cells can change this.
        'BUT Margin and Padding and other cell properties are set at the column level

        With DataGridView.DefaultCellStyle
            .Font = Parent.CommonSettings.WorkspaceSettings.LabelStyle.Font
            .BackColor = Parent.CommonSettings.WorkspaceSettings.LabelStyle.BackColor
            .ForeColor = Parent.CommonSettings.WorkspaceSettings.LabelStyle.ForeColor
        End With

    End Sub

    ''' <summary>
    ''' Redraws one grid cell from its model Cell. While InUpdateCell is True this whole method does
    ''' nothing, which is how batch edits stop each cell change from redrawing. Callers must clear
    ''' the flag before calling UpdateCells, or no cell is drawn.
    ''' </summary>
    Private Sub UpdateCell(ByVal cell As Cell, ByVal propertyChanged As ChangedPropertyType, ByVal UpdateProgress As Boolean)

        If InUpdateCell Then Exit Sub
        ' Set before any grid change so that work done here cannot re-enter this method for this
        ' or another cell.
        InUpdateCell = True

        'Readonly, WordWrap, Font, Padding, Alignment, Column,Row, Visible, Enabled, 
        UpdateCellType(cell)

        ' Fetched only after UpdateCellType, because that call may replace the grid cell object at
        ' this position. An earlier reference would point at the discarded cell.
        Dim dgvCell As DataGridViewCell = DataGridView(cell.Column.Number - 1, cell.Row.Number - 1)

        UpdateCellValue(dgvCell, cell)

        With dgvCell

        'Set Cell Properties - Items to do in UpdateCells
        'After Cell Creation
        '     Set Cell Parameters based on Cell Type Properties
        '
        'ErrorText, ToolTipText, Alignment, WordWrap, Margin, Padding, ForeColor, BackColor, Font, ReadOnly
        'TagString (set at Cell Type Creation)
        'Dropdowns (for Cell Comboboxes)
        'Pictures

            'Readonly - Grid.Readonly, GridColumn.Readonly, GridCell.Readonly
            'WordWrap - Grid.Defaultstyle, GridColumn.DefaultCellStyle,GridCell.DefaultStyle
            'Column Desired Setting   Cell Desired Setting
            'True    Not Set True
            'True    False     False
            'True    Not Set Not Set   (goes back to parent setting)  
            'False   Not Set False
            'False   True     True
            'False   Not Set  Not Set   

            'ErrorText
            ', ToolTipText, 
            'Alignment, WordWrap, 
            'Margin, Padding, ForeColor, BackColor, Font, ReadOnly

            If propertyChanged = ChangedPropertyType.ErrorText OrElse
                propertyChanged = ChangedPropertyType.All Then
                ' Each block below runs only for its own change kind or for All, which
                ' refreshes everything. Each compares against the effective value, own style else
                ' grid default, and assigns only when it differs.
                If .ErrorText <> cell.ErrorText Then
                    .ErrorText = cell.ErrorText
                    ' Mono does not redraw a cell whose error text changed.
                    .DataGridView.InvalidateCell(dgvCell)
                End If
            End If

            'ToolTipText 
            If propertyChanged = ChangedPropertyType.ToolTip OrElse
                propertyChanged = ChangedPropertyType.All Then
                If .ToolTipText <> cell.ToolTip Then
                    .ToolTipText = cell.ToolTip
                End If
            End If


            'DataGridView Alignment Values: 
            ' Bottom Left, Bottom Center, Bottom Right, 
            ' Middle Left, Middle Center, Middle Right,
            ' Top Left, Top Center, Top Right
            'Row/Column Alignment Values
            'Center Left, Center Center, Center Right, Wrap 
            'Alignment, 
            Dim alignment1 As DataGridViewContentAlignment
            Dim alignment2 As TextAlignmentType
            If propertyChanged = ChangedPropertyType.Alignment OrElse _
                propertyChanged = ChangedPropertyType.All Then


                ' if not set, the align the same as the DataGridView
                If .Style.Alignment = DataGridViewContentAlignment.NotSet Then
                    ' With no alignment of its own, the cell shows the grid default, so that is
                    ' the value compared.
                    alignment1 = .DataGridView.DefaultCellStyle.Alignment
                Else
                    alignment1 = .Style.Alignment
                End If

                'Text Alignment Types:
                ' TopLeft, TopCenter, TopRight
                ' CenterLeft, CenterCenter, CenterRight
                ' BottomLeft, BottomCenter, BottomRight
                'DGVAlignment values:
                'MiddleCenter, MiddleLeft, MiddleRight 
                'Therefore if unknown alignment when run through the GetDGVAlignment function
                ' will come back out as MiddleCenter so no need to generate an error. 
                alignment2 = cell.ActualAlignment
                If alignment1 <> CommonFunctions.GetDGVAlignment(alignment2) Then
                    .Style.Alignment = CommonFunctions.GetDGVAlignment(alignment2)
                End If
            End If

            'WordWrap 
            Dim ddgvt As DataGridViewTriState 'TriState.True, TriState.NotSet, TriState.False
            Dim currentWrap As DataGridViewTriState
            If propertyChanged = ChangedPropertyType.WordWrap OrElse _
                propertyChanged = ChangedPropertyType.All Then

                'If false, set to false, true set to true
                If cell.WordWrap Then
                    ddgvt = DataGridViewTriState.True
                Else
                    ddgvt = DataGridViewTriState.False
                End If

                'If the cell's WrapMode is NotSet, the WrapMode value from the
                'DataGridView.DefaultCellStyle.WrapMode property is used instead.
                If .Style.WrapMode = DataGridViewTriState.NotSet Then
                    currentWrap = .DataGridView.DefaultCellStyle.WrapMode
                Else
                    currentWrap = .Style.WrapMode
                End If
                If currentWrap <> ddgvt Then .Style.WrapMode = ddgvt

            End If

            'Font
            Dim fntOld As Font
            If propertyChanged = ChangedPropertyType.Font OrElse _
                propertyChanged = ChangedPropertyType.CellOverride OrElse _
                propertyChanged = ChangedPropertyType.All Then
                'Set property in cell font that has changed
                If .Style.Font Is Nothing Then
                    fntOld = .DataGridView.DefaultCellStyle.Font
                Else
                    fntOld = .Style.Font
                End If
                If Not fntOld.Equals(cell.Font) Then .Style.Font = cell.Font
            End If

            'ForeColor (Text properties)
            Dim clrOld As Color
            If propertyChanged = ChangedPropertyType.ForeColor OrElse _
                propertyChanged = ChangedPropertyType.CellOverride OrElse _
                propertyChanged = ChangedPropertyType.All Then
                'Returns SystemColors.Window.IsEmpty
                If .Style.ForeColor.Equals(Color.Empty) Then
                    clrOld = .DataGridView.DefaultCellStyle.ForeColor
                Else
                    clrOld = .Style.ForeColor
                End If
                If clrOld <> cell.ForeColor Then .Style.ForeColor = cell.ForeColor
            End If


            'BackColor
            Dim clrBkOld As Color
            ' BackColor follows ActualBackColor, which is re-read for style, type, text, enabled
            ' and override changes as well as for its own kind.
            If propertyChanged = ChangedPropertyType.BackColor OrElse _
                propertyChanged = ChangedPropertyType.CellOverride OrElse _
                propertyChanged = ChangedPropertyType.Enabled OrElse _
                propertyChanged = ChangedPropertyType.CellStyle OrElse _
                propertyChanged = ChangedPropertyType.Text OrElse _
                propertyChanged = ChangedPropertyType.CellType OrElse _
                propertyChanged = ChangedPropertyType.All Then


                If .Style.BackColor.Equals(Color.Empty) Then
                    clrBkOld = .DataGridView.DefaultCellStyle.BackColor
                Else
                    clrBkOld = .Style.BackColor
                End If
                Dim clrNew As Color = cell.ActualBackColor
                If clrBkOld <> clrNew Then .Style.BackColor = clrNew
            End If

            'Readonly
            Dim fReadOnly As Boolean
            If propertyChanged = ChangedPropertyType.ReadOnly OrElse _
                propertyChanged = ChangedPropertyType.CellOverride OrElse _
                propertyChanged = ChangedPropertyType.All Then
                ' The grid's read-only state mirrors cell.ReadOnly only while
                ' Sheet.LockReadOnlyCells is set.
                If Sheet.LockReadOnlyCells Then
                    fReadOnly = cell.ReadOnly
                Else
                    fReadOnly = False
                End If
                If .ReadOnly <> fReadOnly Then .ReadOnly = fReadOnly
            End If

            'Border for cell type
            If propertyChanged = ChangedPropertyType.ShowBorder OrElse
                propertyChanged = ChangedPropertyType.All Then
                ' Only text box and drop-down grid cells are the custom types with ShowBorder.
                ' UpdateCellType has already made the grid cell match cell.CellType, so each cast
                ' matches its branch.
                If cell.CellType = SheetCellType.Textbox Then
                    DirectCast(dgvCell, DataGridViewTextBoxCell2).ShowBorder = cell.ShowBorder
                ElseIf cell.CellType = SheetCellType.Dropdown Then
                    DirectCast(dgvCell, DataGridViewComboBoxCell2).ShowBorder = cell.ShowBorder
                End If
            End If
        End With

        ' A per-cell progress message appears only for single-cell updates; UpdateCells passes
        ' False.
        If UpdateProgress Then
            'Cell updated: 
            MyUIManager.ProgressEnd(String.Format(CultureInfo.CurrentCulture, Resources.CellUpdated, cell.Location))
        End If
        InUpdateCell = False

    End Sub

    ''' <summary>
    ''' Replaces the grid cell only when its type differs from cell.CellType, and tags each new cell
    ''' with the sheet location so ClearCells can still find it. Unknown types throw.
    ''' </summary>
    Private Sub UpdateCellType(ByVal cell As Cell)
        'Change cell type in DGV if sheet cell does not match

        With DataGridView
            Dim column As Integer = cell.Column.Number - 1
            Dim row As Integer = cell.Row.Number - 1

            Dim oldCell As DataGridViewCell = .Item(column, row)

            Select Case cell.CellType
                Case SheetCellType.Textbox
                    If Not TypeOf (oldCell) Is DataGridViewTextBoxCell2 Then
                        .Item(column, row) = New DataGridViewTextBoxCell2()
                        Dim newCell As DataGridViewTextBoxCell2 = DirectCast(.Item(column, row), DataGridViewTextBoxCell2)
                        newCell.Tag = cell.Location
                    End If
                Case SheetCellType.Hyperlink
                    If Not TypeOf (oldCell) Is DataGridViewLinkCell Then
                        .Item(column, row) = New DataGridViewLinkCell()
                        Dim newCell As DataGridViewLinkCell = DirectCast(.Item(column, row), DataGridViewLinkCell)
                        newCell.Tag = cell.Location
                    End If
                Case SheetCellType.Dropdown
                    If Not TypeOf (oldCell) Is DataGridViewComboBoxCell2 Then
                        .Item(column, row) = New DataGridViewComboBoxCell2()
                        Dim newCell As DataGridViewComboBoxCell2 = DirectCast(.Item(column, row), DataGridViewComboBoxCell2)
                        newCell.Tag = cell.Location
                        newCell.FlatStyle = FlatStyle.Popup
                    End If
                Case SheetCellType.Checkbox
                    If Not TypeOf (oldCell) Is DataGridViewCheckBoxCell Then
                        Try
                            .Item(column, row) = New DataGridViewCheckBoxCell()
                        Catch ex As Exception
                            Debug.Assert(True = False)
                        End Try
                        Dim newCell As DataGridViewCheckBoxCell = DirectCast(.Item(column, row), DataGridViewCheckBoxCell)
                        newCell.Tag = cell.Location
                    End If
                Case SheetCellType.Picture
                    If Not TypeOf (oldCell) Is DataGridViewImageCell Then
                        .Item(column, row) = New DataGridViewImageCell()
                        Dim newCell As DataGridViewImageCell = DirectCast(.Item(column, row), DataGridViewImageCell)
                        newCell.Tag = cell.Location
                        newCell.ImageLayout = DataGridViewImageCellLayout.Normal
                    End If
                Case SheetCellType.Button
                    If Not TypeOf (oldCell) Is DataGridViewButtonCell Then
                        .Item(column, row) = New DataGridViewButtonCell()
                        Dim newCell As DataGridViewButtonCell = DirectCast(.Item(column, row), DataGridViewButtonCell)
                        newCell.Tag = cell.Location
                    End If
                Case Else
                    Throw New QVBException(Resources.ErrorUnknown)
            End Select
            ' Mono inserts a cell set through Item instead of replacing it; drop the old one.
            If .Rows(row).Cells.Count > .ColumnCount Then .Rows(row).Cells.RemoveAt(column + 1)
        End With
    End Sub

    Private Shared Sub UpdateCellValue(ByVal dgvCell As DataGridViewCell, ByVal cell As Cell)
        'Set Text, Picture, Value, or BooleanValue

        'Ex. Cell.Value = "FormattedText"

        'ALL CELLS HAVE A VALUE!!!
        'DO NOT CHANGE A CELL VALUE UNLESS IT MUST BE and UNLESS IT IS NECESSARY
        'AS THIS TAKES A GREAT DEAL OF FINE TUNING TO GET PROPERLY FOR THE FORMATTED TEXT
        'WHENEVER THIS HAS BEEN CHANGED, IT HAS ALWAYS BROUGHT ABOUT DELETERIOUS AND UNEXPECTED RESULTS
        Dim cmb As DataGridViewComboBoxCell
        Dim strText As String

        With dgvCell
            Select Case cell.CellType
                Case SheetCellType.Dropdown
                    cmb = DirectCast(dgvCell, DataGridViewComboBoxCell)

                    ' DropDownItems or Text
                    strText = cell.Text
                    ' The value is cleared before the item list is replaced, so the combo cell is
                    ' not left holding a value missing from its new list.
                    cmb.Value = ""

                    'Combobox should be empty when Text = "" and DropDowns.Count = 0
                    cmb.Items.Clear()
                    ' With no drop-down items, non-empty text becomes the only item. This adds to
                    ' the model's DropDownItems, not just to the grid.
                    If cell.DropDownItems.Count = 0 AndAlso strText <> "" Then cell.DropDownItems.Add(strText)
                    cmb.Items.AddRange(cell.DropDownItems.ToArray)

                    If cell.DropDownItems.Contains(strText) Then
                        cmb.Value = strText
                    End If

                    If ObjectText(.Value) <> cell.FormattedText.ToString Then
                        .Value = cell.FormattedText
                    End If
                Case SheetCellType.Checkbox
                    'Boolean Field
                    .Value = cell.BooleanValue
                Case SheetCellType.Picture
                    ' A cell with no picture shows the placeholder image from the resources.
                    If cell.Picture Is Nothing Then
                        .Value = Resources.EmptyPictureCell
                    Else
                        .Value = cell.Picture
                    End If
                Case SheetCellType.Button, SheetCellType.Hyperlink, SheetCellType.Textbox
                    'Formatted Text - Button caption, link text, textbox text
                    If .Value Is Nothing OrElse _
                    ObjectText(.Value) <> cell.FormattedText.ToString Then
                        .Value = cell.FormattedText
                    End If
                Case Else
                    Throw New QVBException(Resources.ErrorUnknown)
            End Select


        End With

    End Sub

    ''' <summary>
    ''' Copies sheet column settings to the grid column, assigning only values that differ. The
    ''' header font is bold exactly when the column is frozen.
    ''' </summary>
    Private Sub UpdateColumn(ByVal column As Column, ByVal showUpdate As Boolean)
        Dim autoSizeColumnMode As DataGridViewAutoSizeColumnMode

        Dim DGVColumn As DataGridViewColumn = DataGridView.Columns.Item(column.Index)

        With DGVColumn

            If .Width <> column.Width Then .Width = column.Width
            If .MinimumWidth <> column.MinWidth Then
                .MinimumWidth = column.MinWidth
            End If

            'Column Alignment based on Sheet or Column Properties
            Dim thisAlignment As TextAlignmentType = column.ActualAlignment
            Dim thisDGVAlignment As DataGridViewContentAlignment = CommonFunctions.GetDGVAlignment(thisAlignment)

            If .HeaderCell.Style.Alignment <> thisDGVAlignment Then
                .HeaderCell.Style.Alignment = thisDGVAlignment
            End If

            'Set Column Freeze Property
            If .Frozen <> column.Frozen Then .Frozen = column.Frozen

            'Change of bold to freeze
            If .HeaderCell.Style.Font.Bold <> column.Frozen Then
                If .Frozen Then
                    'column.Freeze or column.Pin
                    .HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Bold)
                Else
                    .HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Regular)
                End If
            End If

            If .HeaderText <> column.ActualText Then .HeaderText = column.ActualText
            If .Visible <> column.ActualVisible Then .Visible = column.ActualVisible

            ' Column Autosize property is noted as a triget value (Not Set, set True, set 
            ' false) see also max and min autoresize rows and autoresize columns flags
            ' for available modes
            ' MSDN MODE OF AUTO SIZE COLUMNS IS NOT WORDBREAK IN MSDN DATAGRIDVIEW OBJECT.
            ' MUST BE CHECKED DUE TO ADDITIVE FUNCTIONALITY
            Dim autoSize As TriState = column.AutoSize
            ' True maps to AllCells and False to None; anything else is NotSet, so the grid-wide
            ' AutoSizeColumnsMode applies.
            If autoSize = TriState.True Then
                autoSizeColumnMode = DataGridViewAutoSizeColumnMode.AllCells
            ElseIf autoSize = TriState.False Then
                autoSizeColumnMode = DataGridViewAutoSizeColumnMode.None
            Else
                autoSizeColumnMode = DataGridViewAutoSizeColumnMode.NotSet
            End If

            If .AutoSizeMode <> autoSizeColumnMode Then .AutoSizeMode = autoSizeColumnMode

        End With

        'NOTIFY
        If showUpdate Then
            'Column updated.
            MyUIManager.ProgressEnd(String.Format(CultureInfo.CurrentCulture, Resources.ColumnUpdated, column.Letter))
        End If
    End Sub
    Private Sub UpdateRow(ByVal row As Row, ByVal showUpdate As Boolean)

        ' Same rules as UpdateColumn: only differing values are assigned, and the header is bold
        ' exactly when the row is frozen.
        Dim DGVRow As DataGridViewRow = DataGridView.Rows.Item(row.Index)
        With DGVRow
            If .Height <> row.Height Then .Height = row.Height
            If .MinimumHeight <> row.MinHeight Then .MinimumHeight = row.MinHeight

            ' Row Height, Min Height
            Dim thisAlignment As TextAlignmentType = row.ActualAlignment
            Dim AlignDGV As DataGridViewContentAlignment = CommonFunctions.GetDGVAlignment(thisAlignment)

            'MSDN CHANGE THIS VALUE PROPERTY INSTEAD
            If .HeaderCell.Style.Alignment <> AlignDGV Then .HeaderCell.Style.Alignment = AlignDGV

            If .Frozen <> row.Frozen Then .Frozen = row.Frozen

            If .HeaderCell.Style.Font.Bold <> row.Frozen Then
                If .Frozen Then
                    .HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Bold)
                Else
                    .HeaderCell.Style.Font = New Font(DataGridView.Font, FontStyle.Regular)
                End If
            End If

            Dim strHeaderCell As Object = .HeaderCell.Value
            If strHeaderCell.ToString <> row.ActualText Then .HeaderCell.Value = row.ActualText

            If .Visible <> row.ActualVisible Then .Visible = row.ActualVisible

        End With

        'ROW UPDATED
        If showUpdate Then MyUIManager.ProgressEnd(String.Format(CultureInfo.CurrentCulture, Resources.RowsUpdated, row.Number))

    End Sub

    Private Sub mSheetEvents_CellChanged(ByVal Sender As Object, _
                                         ByVal e As CellChangedEventArgs) _
                                         Handles mSheetEvents.CellChanged
        ' SuspendEvents suppresses only the redraw; the page is marked dirty either way.
        If Not SuspendEvents Then UpdateCell(e.Cell, e.ChangedProperty, True)
        MyUIManager.SetDirty(True)

        Return

    End Sub

    Private Sub mSheetEvents_ColumnChanged(ByVal Sender As Object, _
                                           ByVal e As ColumnChangedEventArgs) _
                                           Handles mSheetEvents.ColumnChanged
        If Not SuspendEvents Then
            'Show Column Updated here
            UpdateColumn(e.Column, True)
        End If
        MyUIManager.SetDirty(True)
        Return

    End Sub

    Private Sub mSheetEvents_DirtySet(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mSheetEvents.DirtySet
        MyUIManager.SetDirty(True)
    End Sub

    Private Sub mSheetEvents_RowChanged(ByVal Sender As Object, _
                                        ByVal e As RowChangedEventArgs) _
                                        Handles mSheetEvents.RowChanged
        If Not SuspendEvents Then
            'Show Row Updated here
            UpdateRow(e.Row, True)
        End If
        MyUIManager.SetDirty(True)
        Return

    End Sub

    Private Sub mSheetEvents_SheetChanged(ByVal Sender As Object, _
                                          ByVal e As SheetChangedEventArgs) _
                                          Handles mSheetEvents.SheetChanged
        If Not SuspendEvents Then
            UpdateSheet(e.Command)
        End If
        MyUIManager.SetDirty(True)
        Return

    End Sub

#End Region ' Workspace - Private Methods

End Class ' Workspace
