' Type converters and one property descriptor that shape how sheet objects appear in a
' PropertyGrid. The ConvertTo overrides turn a cell style, column, row or range name into the
' one-line text shown beside an expandable entry. For any other value or target type they fall
' back to the base converter. RangeNameConverter also parses typed text back into a RangeName, and
' UnitsListConverter limits a text property to a fixed drop-down of units. CellConverter wraps
' each of a cell's property descriptors in a CellPropertyDescriptor holding that cell, so the cell
' can decide per property whether the grid allows editing.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Common.Settings.Support

Namespace SheetModel.Support

#Region "Converters (Including CellStyle and Cell (which requires a Converter)"

#Region "Cell Style Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class CellStyleConverter
        Inherits ExpandableObjectConverter
        Private Const TXT_CELLSTYLE As String = "Cell Style:"

        ''' <summary>
        ''' Lists only the values that differ from the defaults returned by
        ''' CommonFunctions.GetPropertyDefault, in this order: fore color, back color, font short
        ''' name, then required color. Required color appears only when Required is set. Each entry
        ''' adds a trailing ", " that is trimmed at the end. Example: a style with only ForeColor
        ''' changed to Red builds "Red, ", which is trimmed to "Red". A style with every value at
        ''' its default leaves an empty string and shows "(Default Values)".
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            Dim cs As SheetCellStyle
            Dim sVal As String = ""
            If destinationType Is GetType(String) And TypeOf value Is SheetCellStyle Then
                cs = CType(value, SheetCellStyle)
                With cs
                    If Not .ForeColor.Equals(CommonFunctions.GetPropertyDefault(cs, "ForeColor")) Then
                        sVal = sVal & .ForeColor.Name & ", "
                    End If
                    If Not .BackColor.Equals(CommonFunctions.GetPropertyDefault(cs, "BackColor")) Then
                        sVal = sVal & .BackColor.Name & ", "
                    End If
                    If Not .Font.Equals(CommonFunctions.GetPropertyDefault(cs, "Font")) Then
                        sVal = sVal & CommonFunctions.GetFontShortName(.Font) & ", "
                    End If
                    If .Required Then
                        If Not .RequiredColor.Equals(CommonFunctions.GetPropertyDefault(cs, "RequiredColor")) Then
                            sVal = sVal & .RequiredColor.Name & ", "
                        End If
                    End If
                    If Right(sVal, 2) = ", " Then
                        sVal = sVal.Remove(sVal.Length - 2)
                    End If
                    sVal = CommonFunctions.FixEnd(sVal, ", ")
                    If sVal.Trim = "" Then
                        sVal = "(Default Values)"
                    End If
                End With
                Return sVal
            Else
                Return MyBase.ConvertTo(context, culture, value, destinationType)
            End If
        End Function

    End Class
#End Region

#Region "Column Style Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class ColumnConverter
        Inherits ExpandableObjectConverter
        Private Const TXT_COLUMN As String = "Column"

        ''' <summary>
        ''' Builds the collapsed text for a column from its Letter and Number: Letter "C" with
        ''' Number 3 shows as "Column C (3)".
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            Dim col As Column
            If destinationType Is GetType(String) And TypeOf value Is Column Then
                col = CType(value, Column)
                With col
                    Return "Column " & .Letter & " (" & .Number & ")"
                End With
            Else
                Return MyBase.ConvertTo(context, culture, value, destinationType)
            End If
        End Function

    End Class
#End Region

#Region "Row Style Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class RowConverter
        Inherits ExpandableObjectConverter
        Private Const TXT_ROW As String = "Row"

        ''' <summary>
        ''' Shows only the row number, so Number 7 becomes "Row (7)".
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            Dim r As Row
            If destinationType Is GetType(String) And TypeOf value Is Row Then
                r = CType(value, Row)
                With r
                    Return "Row (" & .Number & ")"
                End With
            Else
                Return MyBase.ConvertTo(context, culture, value, destinationType)
            End If
        End Function

    End Class
#End Region

#Region "Range Name Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class RangeNameConverter
        Inherits ExpandableObjectConverter
        ''' <summary>
        ''' Accepting String lets the grid take typed text for the property and pass it on to
        ''' ConvertFrom.
        ''' </summary>
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function
        ''' <summary>
        ''' Parses typed text by constructing a RangeName from it. Any exception from that
        ''' constructor is replaced by a new ArgumentNullException built from the original message,
        ''' and the original exception is not kept as the inner one. Non-string values go to the
        ''' base converter.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Try
                    Return New RangeName(CStr(value))
                Catch ex As Exception
                    Throw New ArgumentNullException(ex.Message)
                End Try
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        ''' <summary>
        ''' Returns just the Name, which is the same kind of text that ConvertFrom passes to the
        ''' RangeName constructor.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            If destinationType Is GetType(String) And TypeOf value Is RangeName Then
                Dim r As RangeName = CType(value, RangeName)
                Return r.Name
            Else
                Return MyBase.ConvertTo(context, culture, value, destinationType)
            End If
        End Function

    End Class
#End Region

#Region "UnitsList (Homogenous) Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class UnitsListConverter
        Inherits StringConverter
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Together with the exclusive flag below, this makes the grid show a drop-down list and
        ''' accept only entries from it, not free text.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' The list is read from UnitsManager.UnitsList on every call, so the drop-down reflects
        ''' that list's contents each time it opens.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
            Return New StandardValuesCollection(UnitsManager.UnitsList)
        End Function

    End Class
#End Region

#Region "Cell Dropdown Converter"
    <SafetyMark(SafetyMarkType.Security)>
    Public Class CustomCellDropDownConverter
        Inherits TypeConverter

        ''' <summary>
        ''' Defers entirely to TypeConverter, so every conversion uses the base behaviour.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function

    End Class
#End Region

#Region "Cell Converter"
    <ComVisible(False), SafetyMark(SafetyMarkType.Security)>
    Public NotInheritable Class CellConverter
        Inherits ExpandableObjectConverter

        Public Sub New()
            MyBase.New()
        End Sub

        ' Property gets for the data members are set first, then the data
        ' members are converted  
        ' to PropertyDescriptors and added to a  
        ' PropertyDescriptorCollection. This collection is passed to 
        ' the caller.

        Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As System.Attribute) As Global.System.ComponentModel.PropertyDescriptorCollection
            'Get Properties normally from Base object
            Dim clist As PropertyDescriptorCollection = MyBase.GetProperties(context, value, attributes)
            ' The array is sized to the base collection so every descriptor gets a slot; an empty
            ' collection gives a zero-length array.
            Dim mySimpleArray(clist.Count - 1) As PropertyDescriptor
            Dim i As Integer = 0
            'Get Cell passed in if any.
            Dim cell As Cell
            ' TryCast leaves cell as Nothing when the object being shown is not a Cell. In that
            ' case each wrapper falls back to its parent descriptor's IsReadOnly.
            cell = TryCast(value, Cell)
            'Step through each normal Property in the BaseObject PropertyCLIST and
            'Convert to PropertyDescriptor, revectoring the IsReadOnly property
            For Each d As PropertyDescriptor In clist
                mySimpleArray(i) = New CellPropertyDescriptor(d, cell)
                i = i + 1
            Next
            ' The True argument makes the returned collection read-only, so callers cannot add or
            ' remove descriptors from it.
            Dim pdc As New PropertyDescriptorCollection(mySimpleArray, True)
            Return pdc
        End Function
    End Class
#End Region

#Region "Cell Property Descriptor"
    ''' <summary>
    ''' This overrides the property decriptor to give it the ability to change/override
    ''' the IsReadOnly Property.
    ''' We pass in a the cell that we are passing this down too, so But...
    ''' If IsReadOnly is called dynamically and ONLY for anything with a category of 'READONLY'
    ''' OTHER WISE USE BASE CLASS' IsReadOnly SO WE DON'T SCREW UP ANYTHING ELSE WHERE ELSE
    ''' 
    ''' Obviously, we need the cell to know what makes the row readOnly. 
    ''' Done in the 'cell' code via 'IsReadOnly' function 
    ''' </summary>
    <SafetyMark(SafetyMarkType.Security)>
    Public NotInheritable Class CellPropertyDescriptor : Inherits ForwardingPropertyDescriptor

        ''' <summary>
        ''' The cell whose properties are shown. It may be Nothing, in which case read-only checks
        ''' behave exactly as in the parent descriptor.
        ''' </summary>
        Private ReadOnly mCell As Cell
        Friend Sub New(parent As PropertyDescriptor, cell As Cell)
            MyBase.New(parent)
            mCell = cell
        End Sub
        ''' <summary>
        ''' Only a property whose Category equals Cell.ReadOnlyCategory() is decided by the cell,
        ''' through IsReadOnlyStyle with that category and the property name. The answer is worked
        ''' out on every read, not cached. All other properties keep the parent's setting.
        ''' </summary>
        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                If mCell Is Nothing Then
                    Return MyBase.IsReadOnly
                Else
                    If Me.Category = Cell.ReadOnlyCategory() Then
                        Return mCell.IsReadOnlyStyle(Me.Category, Me.Name)
                    Else
                        Return MyBase.IsReadOnly
                    End If
                End If
            End Get
        End Property

    End Class
#End Region

#End Region

End Namespace
