' Models one spreadsheet as a fixed grid of 26 columns by 99 rows. The constructors build every
' Column, Row and Cell up front and key each cell by its Location string. The public properties
' look cells up by 1-based numbers, column letters, location strings or cell names. Each flag
' setter stores its value and then notifies listeners through SheetEvents with a SheetCommand, and
' it does so only when the value really changes. The remaining methods run over all cells to
' validate the sheet, search it or refresh it. The HTML method and its shared helpers render the
' visible columns and rows as a table.
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel.Support
Imports System.ComponentModel
Imports System.Text

Namespace SheetModel

    ''' <summary>
    ''' Owns the complete grid and never adds or removes rows, columns or cells after construction.
    ''' Column and row objects sit at 0-based indexes in their collections, while the public lookups
    ''' by number take 1-based values.
    ''' </summary>
    <Serializable( _
    ), Description("The Sheet class provides access to the Rows, Columns and Cells within a sheet.  For general output, it is best to access Cells through the Workspace object." _
    ), ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Caution)> _
    Public Class Sheet

#Region " Constants "

        ''' <summary>
        ''' Valid column numbers run from 1 to 26, which is 0 to 25 as collection indexes. DoNew and
        ''' IsColumnRowInSheet both read this constant.
        ''' </summary>
        <Description("The maximum number of Columns in the Sheet.")> _
        Public Const MaxColumns As Integer = 26
        ''' <summary>
        ''' Valid row numbers run from 1 to 99. Together with the 26 columns, DoNew creates 26 × 99
        ''' = 2574 cells.
        ''' </summary>
        <Description("The maximum number of Rows in the Sheet.")> _
        Public Const MaxRows As Integer = 99

#End Region

#Region " Constructors "
        ' ******************************************************************
        ' NEW
        '
        ' public constructor
        ' Parameters: none
        ' Returns: none
        ' ******************************************************************
        <ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New()

            ' UnitsManager = null
            Me.DoNew(Nothing, New WorkspaceSettings())

        End Sub
        ''' <summary>
        ''' Stores both arguments exactly as given. The parameterless constructor passes Nothing for
        ''' the UnitsManager, so the rest of the class must tolerate a null manager.
        ''' </summary>
        <ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New(ByVal unitsManager As UnitsManager, ByVal workspaceSettings As WorkspaceSettings)

            ' All setup happens in DoNew so that both constructors build an identical grid.
            Me.DoNew(unitsManager, workspaceSettings)

        End Sub
#End Region

#Region " Members "

        ''' <summary>
        ''' Only DoNew assigns this field and mRowCount, each from its Max constant. ColumnCount and
        ''' RowCount therefore always equal MaxColumns and MaxRows.
        ''' </summary>
        Private mColumnCount As Integer = 0
        ''' <summary>
        ''' Holds Column objects at 0-based positions. The Column(number) property subtracts 1
        ''' before indexing, so column 1 is at index 0.
        ''' </summary>
        Private mColumns As ColumnsCollection = Nothing
        Private mAutoSizeColumns As Boolean = False
        Private mAutoSizeRows As Boolean = False
        Private mRowCount As Integer = 0
        Private mRows As RowsCollection = Nothing
        ''' <summary>
        ''' Keyed by each Cell's own Location. Cell(location) and Cell(column, row) both rely on
        ''' that key form to find cells.
        ''' </summary>
        Private mCells As CellDictionary = Nothing
        Private mShowGrid As Boolean = True
        ''' <summary>
        ''' Has no initializer; DoNew sets it to ControlDark.
        ''' </summary>
        Private mGridColor As Drawing.Color
        ''' <summary>
        ''' This field and the five flags below it are exactly the inputs CurrentDesignMode compares
        ''' to classify the sheet as run, design or custom mode.
        ''' </summary>
        Private mLockReadonlyCells As Boolean = False
        Private mCommandsEnabled As Boolean = False
        Private mHyperLinksEnabled As Boolean = True
        Private mValidationEnabled As Boolean = True
        Private mShowHiddenItems As Boolean = True
        Private mEditTextCellsOnly As Boolean = False
        ''' <summary>
        ''' May be Nothing, as after the parameterless constructor. SetUnitsManager can replace it
        ''' at any time.
        ''' </summary>
        Private mUnitsManager As UnitsManager
        Private mWorkspaceSettings As WorkspaceSettings
        ''' <summary>
        ''' Excluded from serialization. DoNew is its only assignment in this class, and every flag
        ''' setter reaches it through SheetChange.
        ''' </summary>
        <NonSerialized()> Private mSheetEvents As SheetEvents

#End Region

#Region " Methods "
        ' ******************************************************************
        ' private DoNew
        '
        ' called from the public constructors
        ' Parameters: unitsManager, workspaceSettings
        ' Returns: none
        ' ******************************************************************
        Private Sub DoNew(ByVal unitsManager As UnitsManager, ByVal workspaceSettings As WorkspaceSettings)

            ' create the events class
            Me.mSheetEvents = New SheetEvents(Me)

            ' set the column and row count
            Me.mColumnCount = Sheet.MaxColumns
            ' Both counts are set before the build loops below, because those loops read them back
            ' through ColumnCount and RowCount.
            Me.mRowCount = Sheet.MaxRows

            ' persist the engineering units manager
            Me.mUnitsManager = unitsManager

            ' persist the workspace settings
            mWorkspaceSettings = workspaceSettings

            ' set the grid default values
            Me.mGridColor = Drawing.SystemColors.ControlDark
            ' Writes the field rather than the ShowGrid property, so construction raises no
            ' ChangeBorder notification even though SheetEvents already exists.
            Me.mShowGrid = True

            ' create the correct number of columns
            Me.mColumns = New ColumnsCollection()
            ' Each Column receives its 0-based index and a reference back to this sheet.
            Dim columnIndex As Integer
            For columnIndex = 0 To Me.ColumnCount - 1
                ' The index passed here matches the column's position in mColumns, because the
                ' columns are added in order.
                Dim column As New Column(columnIndex, Me)
                Me.Columns.Add(column)
            Next

            ' create the correct number of rows
            Me.mRows = New RowsCollection()
            ' Rows are built the same way as columns, with 0-based indexes added in order.
            Dim rowIndex As Integer
            For rowIndex = 0 To Me.RowCount - 1
                ' The Row receives its 0-based index, so row number 1 is stored at index 0.
                Dim row As New Row(rowIndex, Me)
                Me.Rows.Add(row)
            Next

            ' create the correct number of cells
            Me.mCells = New CellDictionary

            ' Builds cells row by row, one per column, giving each a 1-based column and row
            ' number. For example, columnLoop 2 and rowLoop 4 produce Cell(3, 5).
            Dim rowLoop As Integer
            For rowLoop = 0 To Me.RowCount - 1
                Dim columnLoop As Integer
                For columnLoop = 0 To Me.ColumnCount - 1
                    ' The 1-based numbers here match the ranges accepted by IsColumnRowInSheet and
                    ' the Cell(columnNumber, rowNumber) property.
                    Dim c As Cell = New Cell(columnLoop + 1, rowLoop + 1, Me)
                    ' The key is whatever Location the new Cell reports. Lookups must therefore
                    ' build the same string, as Cell(column, row) does through
                    ' CellPosition.GetPosition.
                    Me.mCells.Add(c.Location, c)
                Next
            Next

        End Sub

        ' ******************************************************************
        ' private SheetChange
        '
        ' notifies sheetevent listeners of sheet changes
        ' ******************************************************************
        Private Sub SheetChange(ByVal command As SheetCommand)

            ' Every flag setter calls this only after storing its new value, so listeners read the
            ' updated state.
            Me.SheetEvents.SheetChange(command)

        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' There is no setter; the only way to replace the manager is SetUnitsManager.
        ''' </summary>
        <Description("Returns the instance of the UnitsManager used by the Sheet."), System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property UnitsManager() As UnitsManager
            Get
                Return Me.mUnitsManager
            End Get
        End Property

        ''' <summary>
        ''' Replaces the manager without raising any SheetChange notification.
        ''' </summary>
        <ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub SetUnitsManager(ByVal unitsManager As UnitsManager)

            Me.mUnitsManager = unitsManager

        End Sub

        ''' <summary>
        ''' Settings are replaced without notifying SheetEvents listeners, unlike the flag
        ''' properties below.
        ''' </summary>
        <System.ComponentModel.Browsable(False), ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property WorkspaceSettings() As WorkspaceSettings
            Get
                Return Me.mWorkspaceSettings
            End Get
            Set(ByVal value As WorkspaceSettings)
                Me.mWorkspaceSettings = value
            End Set
        End Property

        ''' <summary>
        ''' Listeners attach through this object, which DoNew creates with a reference to this
        ''' sheet.
        ''' </summary>
        <System.ComponentModel.Browsable(False), ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public ReadOnly Property SheetEvents() As SheetEvents
            Get
                Return Me.mSheetEvents
            End Get
        End Property

#Region " Grid "
        ''' <summary>
        ''' Toggling the grid raises ChangeBorder, the same command that GridColor raises.
        ''' </summary>
        <Description("Gets or sets a value indicating if the grid should be displayed in the Sheet."), System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValueAttribute(True)> _
        Public Property ShowGrid() As Boolean
            Get
                Return Me.mShowGrid
            End Get
            Set(ByVal value As Boolean)
                ' Comparing first means assigning the current value raises no notification. All
                ' the flag setters below follow the same pattern.
                If Me.mShowGrid <> value Then
                    Me.mShowGrid = value
                    Me.SheetChange(SheetCommand.ChangeBorder)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML serialization. GridColorString is the public read-write property that
        ''' carries the color as text.
        ''' </summary>
        <Description("Gets or sets a Drawing.Color value for the grid."), System.ComponentModel.Category("Appearance"), System.Xml.Serialization.XmlIgnore(), System.ComponentModel.DefaultValueAttribute(GetType(Drawing.Color), "ControlDark")> _
        Public Property GridColor() As System.Drawing.Color
            Get
                Return Me.mGridColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' Compares the full Color values; only an actual difference stores the value and
                ' raises ChangeBorder.
                If Me.mGridColor <> value Then
                    Me.mGridColor = value
                    Me.SheetChange(SheetCommand.ChangeBorder)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Converts through CommonFunctions in both directions.
        ''' </summary>
        <System.ComponentModel.Browsable(False), ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe), System.ComponentModel.DefaultValue("buttonshadow")> _
        Public Property GridColorString() As String
            Get
                Return CommonFunctions.ColorToString(Me.GridColor)
            End Get
            Set(ByVal value As String)
                ' Writes the field directly, bypassing the GridColor setter, so setting the color
                ' as a string raises no ChangeBorder notification.
                Me.mGridColor = CommonFunctions.StringToColor(value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Raises the LockReadOnlyCells command only when the value changes.
        ''' </summary>
        <Description("When True, locks read only text cells, such as label and result cells, to prevent user editing in the Workspace."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(False)> _
        Public Property LockReadOnlyCells() As Boolean
            Get
                Return Me.mLockReadonlyCells
            End Get
            Set(ByVal value As Boolean)
                If Me.mLockReadonlyCells <> value Then
                    Me.mLockReadonlyCells = value
                    Me.SheetChange(SheetCommand.LockReadOnlyCells)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A change raises EnableCommands. This flag also feeds CurrentDesignMode, where True is
        ''' required for RunMode and False for DesignMode.
        ''' </summary>
        <Description("When True, clicking on command enabled cells causes them to execute.  It is usually best to set to False when in design mode."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(False)> _
        Public Property CommandsEnabled() As Boolean
            Get
                Return Me.mCommandsEnabled
            End Get
            Set(ByVal value As Boolean)
                If Me.mCommandsEnabled <> value Then
                    Me.mCommandsEnabled = value
                    Me.SheetChange(SheetCommand.EnableCommands)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A change raises EnableHyperlinks. CurrentDesignMode requires True for both RunMode and
        ''' DesignMode.
        ''' </summary>
        <Description("When True, clicking on hyperlinks causes them to execute."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(True)> _
        Public Property HyperlinksEnabled() As Boolean
            Get
                Return Me.mHyperLinksEnabled
            End Get
            Set(ByVal value As Boolean)
                If Me.mHyperLinksEnabled <> value Then
                    Me.mHyperLinksEnabled = value
                    Me.SheetChange(SheetCommand.EnableHyperlinks)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A change raises SheetCommand.None, so listeners are told that something changed without
        ''' a specific command. ValidateSheet checks the per-cell ValidationEnabled, not this sheet
        ''' flag.
        ''' </summary>
        <Description("When True, the application will attempt to validate all cells before a run command is executed."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(True)> _
        Public Property ValidationEnabled() As Boolean
            Get
                Return Me.mValidationEnabled
            End Get
            Set(ByVal value As Boolean)
                If Me.mValidationEnabled <> value Then
                    Me.mValidationEnabled = value
                    Me.SheetChange(SheetCommand.None)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A change raises ShowHiddenItems. CurrentDesignMode expects False in RunMode and True in
        ''' DesignMode.
        ''' </summary>
        <Description("When True, hidden Rows and Columns will be visible."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(True)> _
        Public Property ShowHiddenItems() As Boolean
            Get
                Return Me.mShowHiddenItems
            End Get
            Set(ByVal value As Boolean)
                If Me.mShowHiddenItems <> value Then
                    Me.mShowHiddenItems = value
                    Me.SheetChange(SheetCommand.ShowHiddenItems)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like ValidationEnabled, a change raises only SheetCommand.None.
        ''' </summary>
        <Description("When True, only textbox based Workspace cells can be edited through standard edit menu commands, such as cut and paste.  Workspace menu and property pane actions are still valid."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute(False)> _
            Public Property EditTextCellsOnly() As Boolean
            Get
                Return Me.mEditTextCellsOnly
            End Get
            Set(ByVal value As Boolean)
                If Me.mEditTextCellsOnly <> value Then
                    Me.mEditTextCellsOnly = value
                    Me.SheetChange(SheetCommand.None)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read from resources on each call rather than stored, so there is no setter and nothing
        ''' to serialize.
        ''' </summary>
        <Description("Returns the name of the Sheet as a string."), System.ComponentModel.Category("Design"), System.ComponentModel.DefaultValueAttribute("Sheet"), System.ComponentModel.ParenthesizePropertyName(True)> _
        Public ReadOnly Property Name() As String
            Get
                Return My.Resources.Sheet
            End Get
        End Property

#Region " Sizing "

        ''' <summary>
        ''' A change raises AutoSizeColumn. This flag plays no part in CurrentDesignMode.
        ''' </summary>
        <Description("When True, Columns will automatically adjust their width based on their contents."), System.ComponentModel.Category("Layout"), System.ComponentModel.DefaultValue(False)> _
        Public Property AutoSizeColumns() As Boolean
            Get
                Return Me.mAutoSizeColumns
            End Get
            Set(ByVal value As Boolean)
                If Me.mAutoSizeColumns <> value Then
                    Me.mAutoSizeColumns = value
                    Me.SheetChange(SheetCommand.AutoSizeColumn)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A change raises AutoSizeRow. Like AutoSizeColumns, it does not affect CurrentDesignMode.
        ''' </summary>
        <Description("When True, Rows will automatically adjust their height based on their contents."), System.ComponentModel.Category("Layout"), System.ComponentModel.DefaultValue(False)> _
        Public Property AutoSizeRows() As Boolean
            Get
                Return Me.mAutoSizeRows
            End Get
            Set(ByVal value As Boolean)
                If Me.mAutoSizeRows <> value Then
                    Me.mAutoSizeRows = value
                    Me.SheetChange(SheetCommand.AutoSizeRow)
                End If
            End Set
        End Property
#End Region

#Region " Locations "

        ''' <summary>
        ''' Always equals MaxColumns, because DoNew is the only place the backing field is set.
        ''' </summary>
        <Description(("Returns the number of Columns in the Sheet.")), System.ComponentModel.Category("Layout"), System.ComponentModel.DefaultValue(Sheet.MaxColumns)> _
        Public ReadOnly Property ColumnCount() As Integer
            Get
                Return Me.mColumnCount
            End Get
        End Property

        <Description(("Returns the number of Rows in the Sheet.")), System.ComponentModel.DefaultValue(Sheet.MaxRows), System.ComponentModel.Category("Layout")> _
        Public ReadOnly Property RowCount() As Integer
            Get
                Return Me.mRowCount
            End Get
        End Property

#End Region

#End Region

#Region " Collections "

        ''' <summary>
        ''' The collection is indexed from 0, unlike the default Column property, which takes a
        ''' 1-based number.
        ''' </summary>
        <Description("Returns a ColumnsCollection representing all of the Columns in the Sheet."), System.ComponentModel.Editor(GetType(ReadOnlyCollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.Category("Layout"), System.Xml.Serialization.XmlIgnore()> _
            Public ReadOnly Property Columns() As ColumnsCollection
            Get
                Return Me.mColumns
            End Get
        End Property

        ''' <summary>
        ''' Converts a 1-based column number to a collection index; for example, 3 reads
        ''' mColumns(2). The setter is Friend, so outside assemblies can only read.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Default Property Column(ByVal columnNumber As Integer) As Column
            Get
                Return Columns.Item(columnNumber - 1)
            End Get
            Friend Set(ByVal value As Column)
                Me.mColumns(columnNumber - 1) = value
            End Set
        End Property

        ''' <summary>
        ''' CellPosition.GetColumnNumber turns the letter into a 1-based number, and subtracting 1
        ''' gives the collection index.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Default Property Column(ByVal columnLetter As String) As Column
            Get
                Return Columns.Item(CellPosition.GetColumnNumber(columnLetter) - 1)
            End Get
            Friend Set(ByVal value As Column)
                Me.mColumns(CellPosition.GetColumnNumber(columnLetter) - 1) = value
            End Set
        End Property

        ''' <summary>
        ''' Takes a 0-based index and uses it directly, with no conversion.
        ''' </summary>
        <Description("Returns a the Column in the Columns collection specified by an index (not number)."), System.ComponentModel.Browsable(False)> _
        Public Property ColumnFromIndex(ByVal columnIndex As Integer) As Column
            Get
                Return Columns.Item(columnIndex)
            End Get
            Friend Set(ByVal value As Column)
                Me.mColumns(columnIndex) = value
            End Set
        End Property

        <Description("Returns a RowsCollection representing all of the Rows in the Sheet."), System.ComponentModel.Editor(GetType(ReadOnlyCollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.Category("Layout"), System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property Rows() As RowsCollection
            Get
                Return Me.mRows
            End Get
        End Property

        ''' <summary>
        ''' Converts the 1-based number; row 1 reads index 0. The assert only runs in debug builds.
        ''' </summary>
        <Description("Returns the Row in the Sheet specified by the given rowNumber.")> _
        Public Property Row(ByVal rowNumber As Integer) As Row
            Get
                Debug.Assert(Me.mRows IsNot Nothing)
                Return Me.mRows.Item(rowNumber - 1)
            End Get
            Friend Set(ByVal value As Row)
                Me.mRows(rowNumber - 1) = value
            End Set
        End Property

        ''' <summary>
        ''' Takes a 0-based index with no conversion, which is the row counterpart of
        ''' ColumnFromIndex.
        ''' </summary>
        <Description("Returns the Row in the Rows collection specified by an index (not row number).")> _
        Public Property RowFromIndex(ByVal rowIndex As Integer) As Row
            Get
                Debug.Assert(Me.mRows IsNot Nothing)
                Return Me.mRows.Item(rowIndex)
            End Get
            Friend Set(ByVal value As Row)
                Me.mRows(rowIndex) = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the live dictionary that DoNew built, not a copy.
        ''' </summary>
        <Description("Returns a CellsCollection representing all Cells in the Sheet."), System.ComponentModel.Browsable(False), ObjectBrowser.BrowserAttributes.Hidden(TriState.False), System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property Cells() As CellDictionary
            Get
                Return Me.mCells
            End Get
        End Property

        ''' <summary>
        ''' Checks the key first so that an unknown location raises a SheetException with a
        ''' formatted resource message. The Friend setter writes by key without that check.
        ''' </summary>
        <Description("Returns the Cell with the provided Location.")> _
        Public Property Cell(ByVal location As String) As Cell
            Get
                If Me.mCells.ContainsKey(location) Then
                    Return Me.mCells(location)
                Else
                    Dim msg As String = My.Resources.CellLocationNotFound
                    Throw New SheetException(String.Format(System.Globalization.CultureInfo.CurrentCulture, msg, location))
                End If
            End Get
            Friend Set(ByVal value As Cell)
                mCells(location) = value
            End Set
        End Property

        ''' <summary>
        ''' Checks the bounds before building the key, which gives two distinct errors. For example,
        ''' (27, 1) fails the 1–26 column range and raises CellRowColumnInvalid. A position inside
        ''' the bounds whose key is missing raises CellPositionNotFound. The setter skips the bounds
        ''' check.
        ''' </summary>
        <Description("Returns the Cell as specified by column number and row number.")> _
        Public Property Cell(ByVal columnNumber As Integer, ByVal rowNumber As Integer) As Cell
            Get
                If IsColumnRowInSheet(columnNumber, rowNumber) = True Then
                    Dim cellLocation As String = CellPosition.GetPosition(columnNumber, rowNumber).Location
                    If Me.mCells.ContainsKey(cellLocation) Then
                        Return Me.mCells(cellLocation)
                    Else
                        Dim msg As String = My.Resources.CellPositionNotFound
                        Throw New SheetException(String.Format(System.Globalization.CultureInfo.CurrentCulture, msg, columnNumber, rowNumber))
                    End If
                Else
                    Dim msg As String = My.Resources.CellRowColumnInvalid
                    Throw New SheetException(String.Format(System.Globalization.CultureInfo.CurrentCulture, msg, columnNumber, rowNumber))
                End If
            End Get
            Friend Set(ByVal value As Cell)
                mCells(CellPosition.GetPosition(columnNumber, rowNumber).Location) = value
            End Set
        End Property

        ''' <summary>
        ''' Compares the trimmed, upper-cased forms of both names, so " total " matches "TOTAL". It
        ''' scans every cell in the dictionary until the first match.
        ''' </summary>
        <Description("Returns True of there is a cell on the sheet with the provided name, otherwise false (case insensitive).")> _
            Public Function IsCellNameInUse(ByVal name As String) As Boolean

            If name Is Nothing Then
                Throw New ArgumentNullException("name")
            End If

            For Each aCell As Cell In Me.Cells.Values
                If aCell.Name.ToUpperInvariant.Trim = name.ToUpperInvariant.Trim Then
                    Return True
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Uses the same trimmed, case-insensitive comparison as IsCellNameInUse. It returns the
        ''' first match in Values enumeration order and throws a SheetException when no cell
        ''' matches.
        ''' </summary>
        <Description("Returns a Cell based on the Cells Name property (case insensitive).")> _
            Public Function CellByName(ByVal name As String) As Cell

            If name Is Nothing Then
                Throw New ArgumentNullException("name")
            End If

            For Each aCell As Cell In Me.Cells.Values
                If aCell.Name.ToUpperInvariant.Trim = name.ToUpperInvariant.Trim Then
                    Return aCell
                End If
            Next

            Dim msg As String = My.Resources.CellNameNotFound
            Throw New SheetException(String.Format(System.Globalization.CultureInfo.CurrentCulture, msg, name))

        End Function

        ''' <summary>
        ''' Tries location first, then name. A name that is spelled like a location therefore
        ''' resolves to the cell at that location.
        ''' </summary>
        <Description("Returns a Cell based on the Cells Location or Name property (case insensitive).")> _
            Public Function CellByLocationOrName(ByVal locationOrName As String) As Cell

            If locationOrName Is Nothing Then
                Throw New ArgumentNullException("locationOrName")
            End If

            Dim cell As Cell

            Try
                ' Upper-cases the input before the key lookup. Any exception, including the
                ' SheetException raised for an unknown location, falls through to the name search.
                cell = Me.Cell(locationOrName.ToUpperInvariant)
                Return cell
            Catch ex As Exception
            End Try

            Try
                ' CellByName raises its own SheetException when nothing matches, and that
                ' exception is also swallowed here.
                cell = Me.CellByName(locationOrName)
                Return cell
            Catch ex As Exception
            End Try

            ' Reached only after both lookups have failed.
            Dim msg As String = My.Resources.CellLocationOrNameNotFound
            Throw New SheetException(String.Format(System.Globalization.CultureInfo.CurrentCulture, msg, locationOrName))

        End Function

#End Region

#Region " Methods "

        ''' <summary>
        ''' Shared, so it checks against the constants rather than an instance's counts. For
        ''' example, (26, 99) returns True, while (0, 5) and (1, 100) return False.
        ''' </summary>
        <Description("Returns True if the column number and row number are both within the bounds of the Sheet.")> _
        Public Shared Function IsColumnRowInSheet(ByVal column As Integer, ByVal row As Integer) As Boolean

            If column >= 1 And column <= Sheet.MaxColumns And row >= 1 And row <= Sheet.MaxRows Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns RunMode or DesignMode only for an exact combination of the six flags. Any other
        ''' combination is Custom; for example, design settings with ValidationEnabled set to False
        ''' give Custom. The grid and auto-size flags are not considered.
        ''' </summary>
        <ObjectBrowser.BrowserAttributes.SafetyMark(ObjectBrowser.BrowserAttributes.SafetyMarkType.Reading)> _
        Public Function CurrentDesignMode() As DesignModeState

            If Me.mCommandsEnabled = True And _
                Me.mEditTextCellsOnly = True And _
                Me.mHyperLinksEnabled = True And _
                Me.mLockReadonlyCells = True And _
                Me.mShowHiddenItems = False And _
                Me.mValidationEnabled = True Then
                Return DesignModeState.RunMode
            ElseIf Me.mCommandsEnabled = False And _
                Me.mEditTextCellsOnly = False And _
                Me.mHyperLinksEnabled = True And _
                Me.mLockReadonlyCells = False And _
                Me.mShowHiddenItems = True And _
                Me.mValidationEnabled = True Then
                Return DesignModeState.DesignMode
            Else
                Return DesignModeState.Custom
            End If

        End Function

        ''' <summary>
        ''' Refreshes columns first, then rows, then every cell.
        ''' </summary>
        <Description("Causes all content on the Sheet to be refreshed.")> _
        Public Sub Refresh()

            For Each column As Column In Me.Columns
                column.Refresh()
            Next

            For Each row As Row In Me.Rows
                row.Refresh()
            Next

            For Each cell As Cell In Me.Cells.Values
                cell.Refresh()
            Next

        End Sub

        ''' <summary>
        ''' Produces at most one message per cell, keyed by its location. A required cell with blank
        ''' text gets only its required message, and its rules are skipped. Otherwise the rules run
        ''' when the cell's ValidationEnabled is True or forceValidation is True, but only if the
        ''' cell has at least one rule.
        ''' </summary>
        <Description("Causes the Sheet to validate itself.")> _
            Public Function ValidateSheet(ByVal forceValidation As Boolean) As ValidationMessageDictionary

            Dim returnValue As New ValidationMessageDictionary

            For Each cell As Cell In Me.Cells.Values

                ' validate cell based on rules
                Dim errorFound As Boolean = False
                ' Trim makes whitespace-only text count as blank; for example, "   " trims to ""
                ' and records the required error.
                If cell.Required = True AndAlso cell.Text.Trim = "" Then
                    returnValue.Add(cell.Location, cell.RequiredErrorMessage)
                    errorFound = True
                End If

                If errorFound = False Then
                    ' forceValidation overrides a cell's own ValidationEnabled but cannot make an
                    ' empty rule set run.
                    If (cell.ValidationEnabled = True OrElse forceValidation = True) AndAlso cell.ValidationRules.Rules.Count > 0 Then

                        Dim result As ValidationResult = cell.ValidationRules.Validate()
                        If result.Value = False Then
                            returnValue.Add(cell.Location, result.ErrorMessage)
                        End If

                    End If
                End If

            Next

            Return returnValue

        End Function

#Region " Has Cell Type "

        ''' <summary>
        ''' Scans the cells and stops at the first match, so False is returned only after checking
        ''' every cell.
        ''' </summary>
        <Description("Returns True if the Sheet contains a Cell with the provided SheetCellType.")> _
        Public Function HasCellType(ByVal cellType As SheetCellType) As Boolean

            For Each cell As Cell In Me.Cells.Values
                If cell.CellType = cellType Then
                    Return True
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Uses the same early-exit scan as HasCellType, applied to CellStyle.
        ''' </summary>
        <Description("Returns True if the Sheet contains a Cell with the provided SheetCellStyleType.")> _
        Public Function HasCellStyle(ByVal cellStyle As SheetCellStyleType) As Boolean

            For Each c As Cell In Me.Cells.Values
                If c.CellStyle = cellStyle Then
                    Return True
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Uses the same early-exit scan, returning True at the first cell whose Required is True.
        ''' </summary>
        <Description("Returns True if the Sheet contains a Cell that has its Required property set to True.")> _
        Public Function HasRequiredSet() As Boolean

            For Each c As Cell In Me.Cells.Values
                If c.Required = True Then
                    Return True
                End If
            Next

            Return False

        End Function

#End Region

#Region " HTML "

        ''' <summary>
        ''' Builds a table whose first row holds a blank corner cell plus a header for each visible
        ''' column. Each visible row then gets its own header cell followed by the cells of the
        ''' visible columns. Hidden columns are skipped in both the header and the body, so the
        ''' cells stay aligned with their headers.
        ''' </summary>
        <Description("Returns an HTML representation of the entire Sheet.")> _
        Public Function HTML(ByVal headingText As String, ByVal baseFont As Drawing.Font) As String

            Dim cell As Cell = Nothing
            Const tdtemplate As String = "<td align='{0}' valign='{1}' bgcolor='{2}'>{3}</td>"

            Dim htmlTemplate As String = My.Resources.HTMLTableStyleTemplate
            htmlTemplate = htmlTemplate.Replace("{GridColor}", Me.HTMLGridColor)
            htmlTemplate = htmlTemplate.Replace("{GridWidth}", Me.HTMLGridWidth)

            Dim sbuild As New System.Text.StringBuilder

            Dim columnIndex As Integer
            Dim rowIndex As Integer

            ' headingText is placed inside the body, before the table, exactly as passed in.
            sbuild.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, "<html>{0}<body>{1}<table>", htmlTemplate, headingText))
            sbuild.AppendLine("<tr>")
            ' FromArgb(ToArgb) turns the named LightGray into an unnamed color, so
            ' ColorTranslator.ToHtml writes the hex form "#D3D3D3" instead of a color name.
            sbuild.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, tdtemplate, "center", "middle", System.Drawing.ColorTranslator.ToHtml(Drawing.Color.FromArgb(System.Drawing.Color.LightGray.ToArgb)), "&nbsp;"))
            For columnIndex = 0 To Me.ColumnCount - 1
                ' Columns(columnIndex) uses a 0-based collection index here, not the 1-based
                ' Column property.
                If Me.Columns(columnIndex).ActualVisible = True Then
                    sbuild.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, tdtemplate, Me.Columns(columnIndex).HTMLAlignH, Me.Columns(columnIndex).HTMLAlignV, System.Drawing.ColorTranslator.ToHtml(Drawing.Color.FromArgb(System.Drawing.Color.LightGray.ToArgb)), Me.Columns(columnIndex).HTMLFontAndText(baseFont)))
                End If
            Next
            sbuild.AppendLine("</tr>")
            ' A hidden row is left out completely, including its header cell.
            For rowIndex = 0 To Me.RowCount - 1
                If Me.Rows(rowIndex).ActualVisible = True Then
                    sbuild.AppendLine("<tr>")
                    sbuild.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, tdtemplate, Me.Rows(rowIndex).HTMLAlignH, Me.Rows(rowIndex).HTMLAlignV, System.Drawing.ColorTranslator.ToHtml(Drawing.Color.FromArgb(System.Drawing.Color.LightGray.ToArgb)), Me.Rows(rowIndex).HTMLFontAndText(baseFont)))
                    For columnIndex = 0 To Me.ColumnCount - 1
                        If Me.Columns(columnIndex).ActualVisible = True Then
                            ' Adds 1 to each loop index to match the 1-based Cell(column, row)
                            ' property. A missing cell would raise a SheetException and abort the
                            ' whole export.
                            cell = Me.Cell(columnIndex + 1, rowIndex + 1)
                            sbuild.AppendLine(String.Format(System.Globalization.CultureInfo.InvariantCulture, tdtemplate, cell.HTMLAlignH, cell.HTMLAlignV, cell.HTMLBackColor, cell.HTMLCell))
                        End If
                    Next
                    sbuild.AppendLine("</tr>")
                End If
            Next
            ' Closes the table, body and document opened at the start.
            sbuild.AppendLine("</table></body></html>")

            Return sbuild.ToString

        End Function

        ' ******************************************************************
        ' private HTMLGridColor
        '
        ' returns the color for the Sheet border
        ' Parameters: none
        ' Returns: GridColor
        ' ******************************************************************
        Private Function HTMLGridColor() As String

            ' Round-trips through FromArgb for the same reason as the header cells: ToHtml then
            ' writes the current hex value instead of a named or system color name.
            Return System.Drawing.ColorTranslator.ToHtml(Drawing.Color.FromArgb(Me.GridColor.ToArgb))

        End Function

        ' ******************************************************************
        ' private HTMLGridWidth
        '
        ' determines the sheet border width
        ' Parameters: none
        ' Returns: grid width
        ' ******************************************************************
        Private Function HTMLGridWidth() As String

            ' The returned string replaces the {GridWidth} placeholder in the style template.
            If Me.ShowGrid = True Then
                Return "1"
            Else
                Return "0"
            End If

        End Function

        ' ******************************************************************
        ' friend CreateRange
        '
        ' creates a Range object
        ' Parameter: cellStart, cellEnd
        ' Returns: Range
        ' ******************************************************************
        Friend Function CreateRange(ByVal cellStart As Cell, ByVal cellEnd As Cell) As Range

            ' Passes this sheet along with both corner cells.
            Return New Range(Me, cellStart, cellEnd)

        End Function

        ' ******************************************************************
        ' friend HTMLAlignH
        '
        ' gets the horizontal alignment as text in the way the browser will accept it
        ' Parameters: Alignment
        ' Returns: text
        ' ******************************************************************
        Friend Shared Function HTMLAlignH(ByVal Alignment As TextAlignmentType) As String

            ' The three center variants map to "center" and the three right variants to "right".
            ' Every other value, including all left variants, maps to "left".
            Select Case Alignment
                Case TextAlignmentType.TopCenter, TextAlignmentType.MiddleCenter, TextAlignmentType.BottomCenter
                    Return "center"
                Case TextAlignmentType.TopRight, TextAlignmentType.MiddleRight, TextAlignmentType.BottomRight
                    Return "right"
                Case Else
                    Return "left"
            End Select

        End Function

        ' ******************************************************************
        ' friend HTMLAlignV
        '
        ' gets the vertical alignment as text in the way the browser will accept it
        ' Parameters: Alignment
        ' Returns: text
        ' ******************************************************************
        Friend Shared Function HTMLAlignV(ByVal Alignment As TextAlignmentType) As String

            ' The top and bottom variants map to their own words; the middle variants and any
            ' unlisted value map to "middle".
            Select Case Alignment
                Case TextAlignmentType.TopLeft, TextAlignmentType.TopCenter, TextAlignmentType.TopRight
                    Return "top"
                Case TextAlignmentType.BottomLeft, TextAlignmentType.BottomCenter, TextAlignmentType.BottomRight
                    Return "bottom"
                Case Else
                    Return "middle"
            End Select

        End Function

        ' ******************************************************************
        ' friend HTMLHeaderFontAndText
        '
        ' returns the font with header information, in HTML format, and the text itself
        ' Parameters: Font, Frozen, ActualText
        ' Returns: Font and ActualTex
        ' ******************************************************************
        Friend Shared Function HTMLHeaderFontAndText(ByVal font As Drawing.Font, ByVal Frozen As Boolean, ByVal ActualText As String) As String

            ' Formats the point size with the invariant culture, so 8.25 is written as "8.25pt"
            ' under any culture. A frozen header is rendered bold.
            Const HeaderFontTemplate As String = "<DIV STYLE='font-size : {0}pt; font-family : {1}; font-weight: {2}'>{3}</DIV>"
            Return String.Format(System.Globalization.CultureInfo.InvariantCulture, HeaderFontTemplate, font.SizeInPoints.ToString(System.Globalization.CultureInfo.InvariantCulture), font.Name, HTMLHeaderWeight(Frozen), HTMLText(ActualText))

        End Function

        ' ******************************************************************
        ' private HTMLHeaderWeight
        '
        ' translates the provided boolean into a string used by HTML
        ' Parameters: Frozen
        ' Returns: HTML weight string
        ' ******************************************************************
        Private Shared Function HTMLHeaderWeight(ByVal Frozen As Boolean) As String

            ' Frozen headers render bold, while unfrozen headers stay normal weight.
            If Frozen = True Then
                Return "bold"
            Else
                Return "normal"
            End If

        End Function

        ' ******************************************************************
        ' private HTMLText
        '
        ' translates empty text into a acceptable html result
        ' Parameters: ActualText
        ' Returns: ActualText or invisible character
        ' ******************************************************************
        Private Shared Function HTMLText(ByVal ActualText As String) As String

            Dim returnValue As String = ActualText

            ' make sure not to output nothing!
            If returnValue = "" Then
                ' A non-breaking space keeps an empty cell from collapsing. In VB, comparing
                ' Nothing with "" is True, so a null string also takes this branch. Any other text
                ' is HTML-encoded, so "a<b" becomes "a&lt;b".
                returnValue = "&nbsp;"
            Else
                ' make sure to format correctly
                returnValue = System.Web.HttpUtility.HtmlEncode(returnValue)
            End If

            Return returnValue

        End Function

#End Region

#End Region

    End Class

End Namespace
