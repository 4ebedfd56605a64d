Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SheetModel

    ''' <summary>
    ''' The look and behaviour a cell style gives its cells. Kept in the settings as XML through
    ''' the string forms of the colors and the font.
    ''' </summary>
    <Serializable(), TypeConverter(GetType(Support.CellStyleConverter))> _
    Public Class SheetCellStyle
        Implements IDisposable

        ''' <summary>
        ''' The defaults below give the Label look: a read-only textbox in system control colors
        ''' with a 9pt Segoe UI font. The typed constructor changes only what differs from this.
        ''' </summary>
        Public Property CellStyleType As SheetCellStyleType = SheetCellStyleType.Label
        ''' <summary>
        ''' Each DefaultValue matches its initializer. This lets the property grid tell a changed
        ''' value from the default, and lets XmlSerializer leave default values out of the XML.
        ''' </summary>
        <DefaultValue(GetType(SheetCellType), "Textbox")> Public Property CellType As SheetCellType = SheetCellType.Textbox
        ''' <summary>
        ''' XmlIgnore keeps the three colors and the font out of the XML. They are written through
        ''' BackColorString, ForeColorString, RequiredColorString and FontString instead.
        ''' </summary>
        <DefaultValue(GetType(Color), "Control"), XmlIgnore()> Public Property BackColor As Color = SystemColors.Control
        <DefaultValue(GetType(Color), "WindowText"), XmlIgnore()> Public Property ForeColor As Color = SystemColors.WindowText
        <DefaultValue(GetType(Color), "Info"), XmlIgnore()> Public Property RequiredColor As Color = SystemColors.Info
        <DefaultValue(GetType(Font), "Segoe UI, 9pt"), XmlIgnore()> Public Property Font As Font = New Font("Segoe UI", 9)
        ''' <summary>
        ''' Brackets are needed because ReadOnly is a Visual Basic keyword.
        ''' </summary>
        <DefaultValue(True)> Public Property [ReadOnly] As Boolean = True
        <DefaultValue(False)> Public Property Required As Boolean = False

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor. It leaves every property at its
        ''' initializer, so CellStyleType is Label.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>The built-in style of the given type.</summary>
        Public Sub New(ByVal styleType As SheetCellStyleType)
            ' The style type is always recorded. Any type without a Case below (Label,
            ' DefaultStyle, Custom, Unknown, AllStyles, Message) keeps the Label defaults.
            CellStyleType = styleType
            Select Case styleType
                ' Input and RequiredInput are both editable on the window color and differ only in
                ' Required. For example, RequiredInput gives ReadOnly False, BackColor Window and
                ' Required True.
                Case SheetCellStyleType.Input, SheetCellStyleType.RequiredInput
                    [ReadOnly] = False
                    BackColor = SystemColors.Window
                    Required = (styleType = SheetCellStyleType.RequiredInput)
                ' Result stays read-only; only its background changes, to the info color.
                Case SheetCellStyleType.Result
                    BackColor = SystemColors.Info
                Case SheetCellStyleType.Hyperlink
                    CellType = SheetCellType.Hyperlink
                ' DropDown and CheckBox become editable, and each gets the cell type of the same
                ' name.
                Case SheetCellStyleType.DropDown, SheetCellStyleType.CheckBox
                    [ReadOnly] = False
                    BackColor = SystemColors.Window
                    CellType = If(styleType = SheetCellStyleType.DropDown, SheetCellType.DropDown, SheetCellType.CheckBox)
                Case SheetCellStyleType.Picture
                    CellType = SheetCellType.Picture
                Case SheetCellStyleType.Button
                    CellType = SheetCellType.Button
            End Select
        End Sub

        ''' <summary>A custom style made from a cell's own settings.</summary>
        Public Sub New(ByVal backColor As Color, ByVal foreColor As Color, ByVal font As Font, ByVal [readOnly] As Boolean, _
                       ByVal required As Boolean, ByVal requiredColor As Color, ByVal cellType As SheetCellType)
            ' A custom style copies the cell's own values as given. The Font is the caller's
            ' instance, and Dispose on this style disposes that same instance.
            CellStyleType = SheetCellStyleType.Custom
            Me.BackColor = backColor
            Me.ForeColor = foreColor
            Me.Font = font
            Me.ReadOnly = [readOnly]
            Me.Required = required
            Me.RequiredColor = requiredColor
            Me.CellType = cellType
        End Sub

        ''' <summary>
        ''' Browsable(False) hides these string forms from the grid, which shows the Color
        ''' properties. Reading and writing them round-trips each color through CommonFunctions.
        ''' </summary>
        <Browsable(False)> Public Property BackColorString As String
            Get
                Return CommonFunctions.ColorToString(BackColor)
            End Get
            Set(ByVal value As String)
                BackColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        <Browsable(False)> Public Property ForeColorString As String
            Get
                Return CommonFunctions.ColorToString(ForeColor)
            End Get
            Set(ByVal value As String)
                ForeColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        <Browsable(False)> Public Property RequiredColorString As String
            Get
                Return CommonFunctions.ColorToString(RequiredColor)
            End Get
            Set(ByVal value As String)
                RequiredColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        ''' <summary>The font as invariant text, e.g. "Segoe UI, 9pt".</summary>
        <Browsable(False)> Public Property FontString As String
            Get
                ' The invariant converter keeps the text the same in every culture, so a file
                ' saved under one culture loads under another.
                Return TypeDescriptor.GetConverter(GetType(Font)).ConvertToInvariantString(Font)
            End Get
            Set(ByVal value As String)
                ' When the XML is loaded this setter replaces the font made by the initializer.
                ' DirectCast throws if the converter does not return a Font.
                Font = DirectCast(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(value), Font)
            End Set
        End Property

        Public Function CopyMe() As SheetCellStyle
            Return CommonFunctions.Clone(Me)
        End Function

        ''' <summary>The name a style type is shown with.</summary>
        Public Shared Function CellStyleName(ByVal styleType As SheetCellStyleType) As String
            ' Known types map to resource texts. Other types fall through to the enum name; for
            ' example, Custom gives "Custom".
            Select Case styleType
                Case SheetCellStyleType.Label : Return My.Resources.LabelCellStyle
                Case SheetCellStyleType.Input : Return My.Resources.InputCellStyle
                Case SheetCellStyleType.RequiredInput : Return My.Resources.RequiredInputCellStyle
                Case SheetCellStyleType.Result : Return My.Resources.ResultCellStyle
                Case SheetCellStyleType.Hyperlink : Return My.Resources.LinkCellStyle
                Case SheetCellStyleType.DropDown : Return My.Resources.DropDownCellStyle
                Case SheetCellStyleType.CheckBox : Return My.Resources.CheckBoxCellStyle
                Case SheetCellStyleType.Picture : Return My.Resources.PictureCellStyle
                Case SheetCellStyleType.Button : Return My.Resources.ButtonCellStyle
                Case Else : Return styleType.ToString()
            End Select
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Frees the font this style holds. That font may be shared with the caller that built
            ' a custom style.
            If Font IsNot Nothing Then Font.Dispose()
            GC.SuppressFinalize(Me)
        End Sub

    End Class

    ''' <summary>A column and row pair; Location is the A1 form of 1-based numbers.</summary>
    <Serializable()> _
    Public Class CellPosition

        ''' <summary>
        ''' Column and Row are 1-based: column 1 is A and row 1 is the first row.
        ''' </summary>
        Public Property Column As Integer
        Public Property Row As Integer

        Public Sub New(ByVal column As Integer, ByVal row As Integer)
            Me.Column = column
            Me.Row = row
        End Sub

        ''' <summary>Parses a location such as "B12".</summary>
        Public Sub New(ByVal location As String)
            ' Parsing "b12" gives "B12". The first digit is at index 1, so the column is
            ' GetColumnNumber("B") = 2 and the row is 12.
            Dim text As String = location.Trim().ToUpperInvariant()
            Dim digits As Integer = text.IndexOfAny("0123456789".ToCharArray())
            ' An index of -1 (no digit) or 0 (no letters, as in "12") throws. Text after the
            ' digits, such as "B1C", makes Integer.Parse throw instead.
            If digits < 1 Then Throw New SheetException(String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.CellLocationNotFound, location))
            Column = GetColumnNumber(text.Substring(0, digits))
            Row = Integer.Parse(text.Substring(digits), Globalization.CultureInfo.InvariantCulture)
        End Sub

        Public ReadOnly Property Location As String
            Get
                ' Rebuilt from Column and Row on each read; for example, (28, 3) gives "AB3".
                Return GetLocation(Column, Row)
            End Get
        End Property

        Public Shared Function GetPosition(ByVal location As String) As CellPosition
            Return New CellPosition(location)
        End Function

        Public Shared Function GetPosition(ByVal column As Integer, ByVal row As Integer) As CellPosition
            Return New CellPosition(column, row)
        End Function

        Public Shared Function GetLocation(ByVal column As Integer, ByVal row As Integer) As String
            ' The row uses the invariant culture, so the location never gets group separators.
            Return GetColumnLetter(column) & row.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>1 gives A, 26 gives Z, 27 gives AA.</summary>
        Public Shared Function GetColumnLetter(ByVal number As Integer) As String
            Dim letters As String = ""
            ' Letters have no zero digit, so 1 is subtracted before each step. For 28: (27 Mod 26)
            ' = 1 gives "B", and number becomes 27 \ 26 = 1. Then 0 Mod 26 gives "A", so the
            ' result is "AB". Zero or a negative number gives "".
            Do While number > 0
                letters = ChrW(AscW("A"c) + (number - 1) Mod 26) & letters
                number = (number - 1) \ 26
            Loop
            Return letters
        End Function

        Public Shared Function GetColumnNumber(ByVal letters As String) As Integer
            Dim number As Integer = 0
            For Each letter As Char In letters.Trim().ToUpperInvariant()
                ' The reverse of GetColumnLetter. For "AB": 0*26+1 = 1, then 1*26+2 = 28. An empty
                ' string gives 0.
                number = number * 26 + (AscW(letter) - AscW("A"c) + 1)
            Next
            Return number
        End Function

    End Class

    ''' <summary>A rectangle of cells on a sheet, named by its corners, e.g. "A1:C3".</summary>
    Public Class Range

        ''' <summary>
        ''' After construction mStart holds the smaller column and row and mEnd the larger, whatever
        ''' order the corners were given in.
        ''' </summary>
        Private ReadOnly mSheet As Sheet
        Private ReadOnly mStart As CellPosition
        Private ReadOnly mEnd As CellPosition

        ''' <summary>name is one location ("B2") or two joined by a colon ("A1:C3").</summary>
        Public Sub New(ByVal sheet As Sheet, ByVal name As String)
            ' The first and last colon-separated pieces become the corners. "B2" alone is used
            ' twice, giving B2:B2, and "A1:B2:C3" gives A1 and C3.
            Me.New(sheet, name.Split(":"c)(0), name.Split(":"c)(name.Split(":"c).Length - 1))
        End Sub

        Public Sub New(ByVal sheet As Sheet, ByVal startLocation As String, ByVal endLocation As String)
            Dim a As New CellPosition(startLocation)
            Dim b As New CellPosition(endLocation)
            mSheet = sheet
            ' The corners are normalized: "C1" with "A3" gives start A1 and end C3.
            mStart = New CellPosition(Math.Min(a.Column, b.Column), Math.Min(a.Row, b.Row))
            mEnd = New CellPosition(Math.Max(a.Column, b.Column), Math.Max(a.Row, b.Row))
        End Sub

        Public Sub New(ByVal sheet As Sheet, ByVal cellStart As Cell, ByVal cellEnd As Cell)
            ' Goes through each cell's Location text, which the next constructor parses again.
            Me.New(sheet, cellStart.Location, cellEnd.Location)
        End Sub

        Public Sub New(ByVal sheet As Sheet, ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer)
            ' The numbers are turned into locations and parsed back into normalized corners.
            Me.New(sheet, CellPosition.GetLocation(column1, row1), CellPosition.GetLocation(column2, row2))
        End Sub

        Public ReadOnly Property MinColumnNumber As Integer
            Get
                Return mStart.Column
            End Get
        End Property

        Public ReadOnly Property MinRowNumber As Integer
            Get
                Return mStart.Row
            End Get
        End Property

        Public ReadOnly Property MaxColumnNumber As Integer
            Get
                Return mEnd.Column
            End Get
        End Property

        Public ReadOnly Property MaxRowNumber As Integer
            Get
                Return mEnd.Row
            End Get
        End Property

        Public ReadOnly Property TopLeftCell As Cell
            Get
                ' Corner cells are looked up on the sheet on each read. They are not stored.
                Return mSheet.Cell(MinColumnNumber, MinRowNumber)
            End Get
        End Property

        Public ReadOnly Property TopRightCell As Cell
            Get
                Return mSheet.Cell(MaxColumnNumber, MinRowNumber)
            End Get
        End Property

        Public ReadOnly Property BottomLeftCell As Cell
            Get
                Return mSheet.Cell(MinColumnNumber, MaxRowNumber)
            End Get
        End Property

        ''' <summary>True when the range is a single cell.</summary>
        Public ReadOnly Property IsRangeCell As Boolean
            Get
                ' Compares the two location texts; a normalized B2:B2 gives True.
                Return mStart.Location = mEnd.Location
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                ' Always two parts, even for one cell, e.g. "B2:B2". Text gives the short form.
                Return mStart.Location & ":" & mEnd.Location
            End Get
        End Property

        Public Function CellCount() As Integer
            ' For B2:D4: (4-2+1) * (4-2+1) = 9.
            Return (MaxColumnNumber - MinColumnNumber + 1) * (MaxRowNumber - MinRowNumber + 1)
        End Function

        ''' <summary>The range as shown: one location for a single cell; a count above 1 is added.</summary>
        Public Function Text(Optional ByVal count As Integer = 0) As String
            ' For a single cell B2 with count 0 this gives "B2". For A1:C3 with count 3 it gives
            ' "A1:C3 (3)".
            Return If(IsRangeCell, mStart.Location, Name) & CountText(count)
        End Function

        ''' <summary>The columns as shown, e.g. "B:D (3)".</summary>
        Public Function ColumnText(ByVal count As Integer) As String
            Return CellPosition.GetColumnLetter(MinColumnNumber) & ":" & CellPosition.GetColumnLetter(MaxColumnNumber) & CountText(count)
        End Function

        ''' <summary>The rows as shown, e.g. "2:4 (3)".</summary>
        Public Function RowText(ByVal count As Integer) As String
            ' Row numbers here follow the current culture, while GetLocation uses the invariant
            ' culture.
            Return MinRowNumber.ToString(Globalization.CultureInfo.CurrentCulture) & ":" & MaxRowNumber.ToString(Globalization.CultureInfo.CurrentCulture) & CountText(count)
        End Function

        Private Shared Function CountText(ByVal count As Integer) As String
            ' Counts of 0 or 1 add nothing; only a count above 1 is shown.
            Return If(count > 1, " (" & count.ToString(Globalization.CultureInfo.CurrentCulture) & ")", "")
        End Function

    End Class

    ''' <summary>A range given by name alone, as typed in the property grid.</summary>
    <TypeConverter(GetType(Support.RangeNameConverter))> _
    Public Class RangeName
        Inherits Range

        Public Sub New(ByVal name As String)
            ' The name is parsed with no sheet, so only the corner numbers and texts come from it.
            MyBase.New(Nothing, name)
        End Sub

    End Class

    ''' <summary>The items of a DropDown cell's list.</summary>
    <Serializable()> _
    Public Class CellDropDownItemsCollection
        Inherits Collections.ObjectModel.Collection(Of String)
    End Class

End Namespace
