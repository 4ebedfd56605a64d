' Holds the settings for one user-interface request, such as a message, a text or numeric input, a
' text viewer or editor, or a list, and passes itself to UIToolsContainer when Show is called.
' Every constructor sends its arguments, plus fixed defaults, into SetNew, so each instance is
' fully set before any property is read. The stored texts and bounds are kept as given. Truncation
' to MaxLength and rounding to integers are applied only when Text1, Text2, Min or Max are read,
' and only for the matching tool type or flag.
Option Explicit On
Option Strict On

Imports System.Drawing

Friend Class UIToolsBase
    Friend Const Accept As String = "ACCEPT"
    Friend Const No As String = "NO"
    Friend Const Cancel As String = "CANCEL"

    ''' <summary>
    ''' This works out to 32767, because Integer.MaxValue is &amp;H7FFFFFFF and the mask keeps only
    ''' the low 15 bits.
    ''' </summary>
    Private Const MAX_LENGTH As Integer = Integer.MaxValue And &H7FFF

    Friend Enum UIToolsType
        InfoMessage
        ErrorMessage
        WarningMessage
        ConfirmationMessage
        TextInput
        NumericInput
        TextViewer
        TextEditor
        MultiList
        OptionList
    End Enum

    Private _ToolsType As UIToolsType = UIToolsType.InfoMessage
    Private _TitleIcon As Icon
    Private _Text1 As String = ""
    Private _Text2 As String = ""
    Private _Text3 As String = ""
    Private _MaxLength As Integer = 0
    Private _Min As Double = 0
    Private _Max As Double = 0
    Private _Size As New Size
    Private _UseMinMax As Boolean = False
    Private _MinInclusive As Boolean = True
    Private _MaxInclusive As Boolean = True
    Private _IntegerOnly As Boolean = False
    Private _AllowEmpty As Boolean = False
    ''' <summary>
    ''' A comma is used unless the constructor that takes text3 is called with another character.
    ''' </summary>
    Private _Delimiter As Char = ","c

    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String)
        SetNew(size, titleIcon, uiToolsType, text1, "", "", 0, False, False, 0, True, 0, True, False, ","c)
    End Sub
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal text2 As String)
        SetNew(size, titleIcon, uiToolsType, text1, text2, "", 0, False, False, 0, True, 0, True, False, ","c)
    End Sub
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal text2 As String, ByVal text3 As String, ByVal delimiter As Char)
        SetNew(size, titleIcon, uiToolsType, text1, text2, text3, 0, False, False, 0, True, 0, True, False, delimiter)
    End Sub
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal text2 As String, ByVal maxLength As Integer)
        SetNew(size, titleIcon, uiToolsType, text1, text2, "", maxLength, False, False, 0, True, 0, True, False, ","c)
    End Sub
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal maxLength As Integer)
        ' text2 is read from the Text2 property here, which still returns its empty default, so
        ' this overload and the next start with Text2 set to "".
        SetNew(size, titleIcon, uiToolsType, text1, Text2, "", maxLength, False, False, 0, True, 0, True, False, ","c)
    End Sub
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal maxLength As Integer, ByVal allowEmpty As Boolean)
        SetNew(size, titleIcon, uiToolsType, text1, Text2, "", maxLength, allowEmpty, False, 0, True, 0, True, False, ","c)
    End Sub
    ''' <summary>
    ''' This is the only constructor that turns UseMinMax on, so it is the only way to set Min, Max,
    ''' the inclusive flags and IntegerOnly at construction.
    ''' </summary>
    Friend Sub New(ByVal size As Size, ByVal titleIcon As Icon, ByVal uiToolsType As UIToolsType, ByVal text1 As String, ByVal text2 As String, ByVal min As Double, ByVal minIncluseive As Boolean, ByVal max As Double, ByVal maxInclusive As Boolean, ByVal integerOnly As Boolean)
        SetNew(size, titleIcon, uiToolsType, text1, text2, "", 0, False, True, min, minIncluseive, max, maxInclusive, integerOnly, ","c)
    End Sub

    ''' <summary>
    ''' All constructors end here. Each field is assigned once, in a fixed order.
    ''' </summary>
    Private Sub SetNew(ByVal Size As Size, ByVal titleIcon As Icon, ByVal UIToolsType As UIToolsType, ByVal text1 As String, ByVal text2 As String, ByVal text3 As String, ByVal maxLength As Integer, ByVal allowEmpty As Boolean, ByVal UseMinMax As Boolean, ByVal min As Double, ByVal minIncluseive As Boolean, ByVal max As Double, ByVal maxInclusive As Boolean, ByVal IntegerOnly As Boolean, ByVal Delimiter As Char)
        _Size = Size
        _TitleIcon = titleIcon
        _ToolsType = UIToolsType
        _Text1 = text1
        _Text2 = text2
        _Text3 = text3
        _AllowEmpty = allowEmpty
        _Delimiter = Delimiter
        ' This goes through the property rather than the field, so negative values become 0 and
        ' values above 32767 become 32767.
        Me.MaxLength = maxLength
        _UseMinMax = UseMinMax
        ' When UseMinMax is False, the bounds, inclusive flags and IntegerOnly keep their field
        ' defaults of 0, True and False, whatever was passed.
        If UseMinMax Then
            _Min = min
            _MinInclusive = minIncluseive
            _Max = max
            _MaxInclusive = maxInclusive
            _IntegerOnly = IntegerOnly
        End If
    End Sub

    Friend Property UseMinMax() As Boolean
        Get
            Return _UseMinMax
        End Get
        Set(ByVal value As Boolean)
            _UseMinMax = value
        End Set
    End Property
    Friend Property MinInclusive() As Boolean
        Get
            Return _MinInclusive
        End Get
        Set(ByVal value As Boolean)
            _MinInclusive = value
        End Set
    End Property
    Friend Property MaxInclusive() As Boolean
        Get
            Return _MaxInclusive
        End Get
        Set(ByVal value As Boolean)
            _MaxInclusive = value
        End Set
    End Property
    Friend Property IntegerOnly() As Boolean
        Get
            Return _IntegerOnly
        End Get
        Set(ByVal value As Boolean)
            _IntegerOnly = value
        End Set
    End Property
    Friend Property AllowEmpty() As Boolean
        Get
            Return _AllowEmpty
        End Get
        Set(ByVal value As Boolean)
            _AllowEmpty = value
        End Set
    End Property
    Friend Property Delimiter() As Char
        Get
            Return _Delimiter
        End Get
        Set(ByVal value As Char)
            _Delimiter = value
        End Set
    End Property

    Friend Property Text1() As String
        Get
            ' The limit applies only to TextEditor, and a MaxLength of 0 means no limit. For
            ' example, with MaxLength 5 and a stored "abcdefgh", the getter returns "abcde" while
            ' _Text1 stays unchanged.
            If ToolsType = UIToolsType.TextEditor AndAlso (MaxLength <> 0 AndAlso _Text1.Length > MaxLength) Then
                Text1 = _Text1.Remove(MaxLength)
            Else
                Text1 = _Text1
            End If
        End Get
        Set(ByVal value As String)
            _Text1 = value
        End Set
    End Property
    Friend Property Text2() As String
        Get
            ' The same truncation applies to Text2, but only for TextInput. Other tool types
            ' always get the full stored text.
            If ToolsType = UIToolsType.TextInput AndAlso (MaxLength <> 0 AndAlso _Text2.Length > MaxLength) Then
                Text2 = _Text2.Remove(MaxLength)
            Else
                Text2 = _Text2
            End If
        End Get
        Set(ByVal value As String)
            _Text2 = value
        End Set
    End Property
    Friend Property Text3() As String
        Get
            Text3 = _Text3
        End Get
        Set(ByVal value As String)
            _Text3 = value
        End Set
    End Property
    Friend Property Min() As Double
        Get
            ' CType from Double to Integer rounds half to even, so a stored 2.5 reads as 2 and 3.5
            ' reads as 4. A value outside the Integer range throws OverflowException. _Min itself
            ' is never changed.
            If _IntegerOnly Then Min = CType(_Min, Integer) Else Min = _Min
        End Get
        Set(ByVal value As Double)
            _Min = value
        End Set
    End Property
    Friend Property Max() As Double
        Get
            ' This rounds the same way as Min. With IntegerOnly, a Max of 9.5 reads as 10, so the
            ' bound a caller sees can differ from the one stored.
            If _IntegerOnly Then Max = CType(_Max, Integer) Else Max = _Max
        End Get
        Set(ByVal value As Double)
            _Max = value
        End Set
    End Property
    Friend Property MaxLength() As Integer
        Get
            MaxLength = _MaxLength
        End Get
        Set(ByVal value As Integer)
            ' Clamping keeps MaxLength within 0 to 32767. Because 0 disables truncation in Text1
            ' and Text2, setting a negative value removes the limit.
            If value < 0 Then value = 0
            If value > MAX_LENGTH Then value = MAX_LENGTH
            _MaxLength = value
        End Set
    End Property

    Friend ReadOnly Property Size() As Size
        Get
            Size = _Size
        End Get
    End Property
    Friend ReadOnly Property ToolsType() As UIToolsType
        Get
            ToolsType = _ToolsType
        End Get
    End Property
    Friend ReadOnly Property IconName() As String
        Get
            ' TextViewer, TextEditor, MultiList and OptionList all fall to Case Else and get an
            ' empty name, so callers must handle "".
            Select Case ToolsType
                Case UIToolsType.ErrorMessage : IconName = "Annotate_Error.ico"
                Case UIToolsType.InfoMessage : IconName = "Annotate_info.ico"
                Case UIToolsType.NumericInput : IconName = "Annotate_Help.ico"
                Case UIToolsType.WarningMessage : IconName = "Annotate_Warning.ico"
                Case UIToolsType.TextInput : IconName = "Annotate_Help.ico"
                Case UIToolsType.ConfirmationMessage : IconName = "Annotate_Help.ico"
                Case Else : IconName = ""
            End Select
        End Get
    End Property
    Friend ReadOnly Property TitleIcon() As Icon
        Get
            TitleIcon = _TitleIcon
        End Get
    End Property

    ''' <summary>
    ''' This exposes the same 32767 ceiling that the MaxLength setter clamps to, without needing an
    ''' instance.
    ''' </summary>
    Friend Shared ReadOnly Property MaxTextLenghtValue() As Integer
        Get
            MaxTextLenghtValue = MAX_LENGTH
        End Get
    End Property

    ''' <summary>
    ''' The function returns "" if ShowMe does not assign a value. The Using block disposes the
    ''' container even when ShowMe throws. The returned string is exactly what ShowMe produces from
    ''' this instance's settings.
    ''' </summary>
    Friend Function Show() As String
        Show = ""
        Using us As New UIToolsContainer
            Show = us.ShowMe(Me)
        End Using
    End Function

End Class
