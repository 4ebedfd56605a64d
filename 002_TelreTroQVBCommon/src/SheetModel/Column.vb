Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Common.SheetModel.Support
Imports CommonLang = TelreTro.QVB.Common.My.Resources

Namespace SheetModel
    ''' <summary>The Column object represents a single vertical column in the Sheet.</summary>
    <Serializable()> _
    <Description("The Column object represents a single vertical column in the Sheet.")> _
    <TypeConverter(GetType(ColumnConverter))> _
    <SafetyMark(SafetyMarkType.Relaxed)> _
    Public Class Column

#Region "Private constants"
        ''' <summary>
        ''' Prefix for ToString, which gives "Column " followed by the letter.
        ''' </summary>
        Private Const TXT_COLUMN As String = "Column "

        Private Const CAT_DESIGN As String = "Design"
        Private Const CAT_APPEARANCE As String = "Appearance"

        Private Const DEF_TEXT As String = ""
        Private Const DEF_MINWIDTH As Integer = 5
        Private Const DEF_WIDTH As Integer = 50
        Private Const DEF_VISIBLE As Boolean = True
        Private Const DEF_FROZEN As Boolean = False
        Private Const DEF_ALIGNMENT As TextAlignmentType = TextAlignmentType.UseDefault
        Private Const DEF_ALIGNMENTTEXT As String = "UseDefault"
        Private Const DEF_AUTOSIZE As TriState = TriState.UseDefault

#End Region

        ''' <summary>Initializes a new instance of the Column class.</summary>
        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub New()
            DoNew(-1, Nothing)
        End Sub

        ''' <summary>Initializes a new instance of the Column class with the specified Sheet parent and the specified index.</summary>
        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub New(ByVal index As Integer, ByVal parent As Sheet)
            DoNew(index, parent)
        End Sub

        Private mParent As Sheet
        Private mIndex As Integer = 0
        Private mText As String = ""
        Private mMinWidth As Integer = DEF_WIDTH
        Private mWidth As Integer = DEF_MINWIDTH
        Private mVisible As Boolean = True
        Private mFrozen As Boolean = False
        Private mAlignment As TextAlignmentType = TextAlignmentType.UseDefault
        Private mAutoSize As TriState = TriState.UseDefault

        ''' <summary>
        ''' Both constructors run this. The parameterless one passes -1 and Nothing, which gives a
        ''' standalone column with empty text and no sheet to notify.
        ''' </summary>
        Private Sub DoNew(ByVal index As Integer, ByVal parent As Sheet) ' arguments may be Nothing/-1
            mParent = parent
            mIndex = index
            ' Field initializers run before this body, so these assignments decide the starting
            ' values. The defaults are a width of 50 and a minimum width of 5.
            mWidth = DEF_WIDTH
            mMinWidth = DEF_MINWIDTH
            mVisible = DEF_VISIBLE
            mFrozen = DEF_FROZEN
            mAlignment = DEF_ALIGNMENT
            mAutoSize = DEF_AUTOSIZE
            ' Header text starts as the column letter only when a real index is given. With index
            ' -1 the text stays empty.
            If index > -1 Then mText = Letter
        End Sub

        <Browsable(False)> _
        Public Shared ReadOnly Property ClassName() As String
            Get
                Return "Column".ToUpperInvariant()
            End Get
        End Property

        ''' <summary>The Sheet object used to create the Column.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Sheet() As Sheet
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The Sheet object used to create the Column.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Parent() As Sheet
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The Index of the current Column object.  Column indexes are Zero-based (Index = Number - 1).</summary>
        <Browsable(False)> _
        <Hidden(TriState.False)> _
        <Description("The Index of the current Column object.  Column indexes are Zero-based (Index = Number - 1).")> _
        Public ReadOnly Property Index() As Integer
            Get
                Return mIndex
            End Get
        End Property

        ''' <summary>The letter of the current Column object, A through Z.</summary>
        <Description("The letter of the current Column object, A through Z.")> _
        <DefaultValue(DEF_TEXT)> _
        <Category(CAT_DESIGN)> _
        Public ReadOnly Property Letter() As String
            Get
                ' Derived from Number, which is Index + 1, so index 0 asks for column 1.
                Return CellPosition.GetColumnLetter(Number)
            End Get
        End Property

        ''' <summary>The Number of the current Column object.  Column numbers are 1-based (Number = Index +1).</summary>
        <Description("The Number of the current Column object.  Column numbers are 1-based (Number = Index +1).")> _
        <Category(CAT_DESIGN)> _
        <DefaultValue(0)> _
        Public ReadOnly Property Number() As Integer
            Get
                Return mIndex + 1
            End Get
        End Property

        ''' <summary>Gets or sets the text value for the Column.  The text value is same as the column header.</summary>
        <Description("Gets or sets the text value for the Column.  The text value is same as the column header.")> _
        <Category(CAT_APPEARANCE)> _
        <XmlIgnore()> _
        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                ' Surrounding whitespace is trimmed before the length check. "  Total  " is stored
                ' as "Total", and text that is only whitespace becomes empty.
                value = value.Trim()
                ' The limit is DEF_WIDTH, which is 50. Changing the default width would also
                ' change the allowed text length.
                If value.Length > DEF_WIDTH Then Throw New SheetException("Text must be 50 characters or less.")
                ' Setting the same trimmed text raises no change notification.
                If mText <> value Then
                    mText = value
                    ColumnChange()
                End If
            End Set
        End Property

        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Function ShouldSerializeText() As Boolean
            ' Designer serialization and PropertyGrid find this method and ResetText by name. Text
            ' is persisted only when it differs from the column letter.
            Return mText <> Me.Letter
        End Function

        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub ResetText()
            mText = Me.Letter
        End Sub

        ''' <summary>Gets or sets the minimum width of a Column in pixels.</summary>
        <Description("Gets or sets the minimum width of a Column in pixels.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_MINWIDTH)> _
        Public Property MinWidth() As Integer
            Get
                Return mMinWidth
            End Get
            Set(ByVal value As Integer)
                ' An unchanged value returns early, so only a real change is range-checked.
                If mMinWidth <> value Then
                    ' The allowed range is 2 to 1000 inclusive. Raising the minimum does not
                    ' adjust a current Width that is below it; the clamp applies only when Width
                    ' is next set.
                    If value < 2 Or value > 1000 Then
                        Throw New SheetException(CommonLang.ErrorColumnMinWidth)
                    Else
                        mMinWidth = value
                        ColumnChange()
                    End If
                End If
            End Set
        End Property

        ''' <summary>Gets or sets the actual width of a Column in pixels.  This value is ignored if AutoSize is True.</summary>
        <Description("Gets or sets the actual width of a Column in pixels.  This value is ignored if AutoSize is True.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_WIDTH)> _
        Public Property Width() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                ' Values below the minimum are clamped rather than rejected. With MinWidth 5,
                ' setting 3 stores 5. There is no upper bound.
                If value < mMinWidth Then value = mMinWidth
                If mWidth <> value Then
                    mWidth = value
                    ColumnChange()
                End If
            End Set
        End Property

        ''' <summary>When True, the Column is visible, otherwise the Column is hidden. If Sheet.ShowHiddenItems is True, this value is ignored.</summary>
        <Description("When True, the Column is visible, otherwise the Column is hidden. If Sheet.ShowHiddenItems is True, this value is ignored.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_VISIBLE)> _
        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                If mVisible <> value Then
                    mVisible = value
                    ColumnChange()
                End If
            End Set
        End Property

        ''' <summary>When True, this Column, and all Columns to the left, are frozen and always visible when scrolling left and right.</summary>
        <Description("When True, this Column, and all Columns to the left, are frozen and always visible when scrolling left and right.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_FROZEN)> _
        Public Property Frozen() As Boolean
            Get
                Return mFrozen
            End Get
            Set(ByVal value As Boolean)
                If mFrozen <> value Then
                    ' The cascade runs before this column's own flag changes. Freezing index 3
                    ' freezes indexes 0 to 2, and unfreezing index 3 unfreezes indexes 4 and up.
                    ' Each affected column raises its own change first, then this one. This column
                    ' is skipped by the loop because its index is neither less nor greater than
                    ' the target.
                    CascadeFrozen(value, Index)
                    mFrozen = value
                    ColumnChange()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sets the flag without cascading, so the columns changed by CascadeFrozen do not trigger
        ''' further cascades.
        ''' </summary>
        Private Sub SetFrozen(ByVal value As Boolean)
            If mFrozen <> value Then
                mFrozen = value
                ColumnChange()
            End If
        End Sub

        Private Sub CascadeFrozen(ByVal value As Boolean, ByVal TargetIndex As Integer)
            ' Without a sheet there are no sibling columns, and only this column's flag changes.
            If Me.Sheet IsNot Nothing Then
                For Each column As Column In Me.Sheet.Columns
                    If value Then
                        If column.Index < TargetIndex Then column.SetFrozen(value)
                    Else
                        If column.Index > TargetIndex Then column.SetFrozen(value)
                    End If
                Next
            End If
        End Sub

        ''' <summary>Gets or sets the TextAlignmentType for the column header text.</summary>
        <Description("Gets or sets the TextAlignmentType for the column header text.")> _
        <Category("Appearance")> _
        <DefaultValue(GetType(TextAlignmentType), DEF_ALIGNMENTTEXT)> _
        Public Property Alignment() As TextAlignmentType
            Get
                Return mAlignment
            End Get
            Set(ByVal value As TextAlignmentType)
                If mAlignment <> value Then
                    mAlignment = value
                    ColumnChange()
                End If
            End Set
        End Property

        ''' <summary>When True, the Column width is adjusted based on the content of the column.  If AutoSize is set to TriState.UseDefault then the value of Sheet.AutoSizeColumns is used.</summary>
        <Description("When True, the Column width is adjusted based on the content of the column.  If AutoSize is set to TriState.UseDefault then the value of Sheet.AutoSizeColumns is used.")> _
        <Category("Layout")> _
        <DefaultValue(GetType(TriState), "UseDefault")> _
        Public Property AutoSize() As TriState
            Get
                Return mAutoSize
            End Get
            Set(ByVal value As TriState)
                If mAutoSize <> value Then
                    mAutoSize = value
                    ColumnChange()
                End If
            End Set
        End Property

        ''' <summary>Returns a string representation of the Column object.</summary>
        <Description("Returns a string representation of the Column object.")> _
        Public Overrides Function ToString() As String
            Return TXT_COLUMN & Me.Letter
        End Function

        ''' <summary>Cause the Column to refresh all content.</summary>
        <Description("Cause the Column to refresh all content.")> _
        Public Sub Refresh()
            ColumnChange()
        End Sub

        ''' <summary>Returns the actual TextAlignmentType if Alignment is set to TextAlignmentType.Default.</summary>
        <Description("Returns the actual TextAlignmentType if Alignment is set to TextAlignmentType.Default.")> _
        Public Function ActualAlignment() As TextAlignmentType
            ' UseDefault resolves to MiddleCenter, so callers and the HTML helpers never receive
            ' UseDefault.
            Return If(Me.Alignment = TextAlignmentType.UseDefault, TextAlignmentType.MiddleCenter, Me.Alignment)
        End Function

        ''' <summary>Returns the actual text displayed in the column header.</summary>
        <Description("Returns the actual text displayed in the column header.")> _
        Public Function ActualText() As String
            ' Hidden columns show their text in braces, so a hidden "Total" header reads
            ' "{Total}".
            Return If(Visible, Text, "{" & Text & "}")
        End Function

        ''' <summary>Returns False only if a Column is actually not visible (i.e. Sheet.ShowHiddenItems = False).</summary>
        <Description("Returns False only if a Column is actually not visible (i.e. Sheet.ShowHiddenItems = False).")> _
        Public Function ActualVisible() As Boolean
            ' Equivalent to Visible OrElse Sheet.ShowHiddenItems. Requires a parent sheet, because
            ' Me.Sheet is dereferenced without a check.
            Return Not (Not Me.Visible AndAlso Not Me.Sheet.ShowHiddenItems)
        End Function

#Region "Shared HTML Methods"
        Friend Function HTMLAlignH() As String
            Return Sheet.HTMLAlignH(Me.ActualAlignment)
        End Function

        Friend Function HTMLAlignV() As String
            Return Sheet.HTMLAlignV(Me.ActualAlignment)
        End Function

        Friend Function HTMLFontAndText(ByVal font As Font) As String
            ' Passes the frozen state and the braced text used for hidden columns.
            Return Sheet.HTMLHeaderFontAndText(font, Me.Frozen, Me.ActualText)
        End Function
#End Region

        Private Sub ColumnChange()
            ' Columns without a sheet change silently. Every setter routes through here only after
            ' its value has actually changed.
            If Me.Sheet IsNot Nothing Then Me.Sheet.SheetEvents.ColumnChange(Me)
        End Sub

    End Class ' Column

End Namespace
