Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Xml.Serialization
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Common.SheetModel.Support
Imports CommonLang = TelreTro.QVB.Common.My.Resources

Namespace SheetModel
    ''' <summary>The Row object represents a single horizontal row in the Sheet.</summary>
    <Serializable()> _
    <Description("The Row object represents a single horizontal row in the Sheet.")> _
    <TypeConverter(GetType(RowConverter))> _
    <SafetyMark(SafetyMarkType.Relaxed)> _
    Public Class Row

#Region "Private constants"
        ''' <summary>
        ''' Prefix for ToString, which gives "Row " followed by the 1-based number.
        ''' </summary>
        Private Const TXT_ROW As String = "Row "
        Private Const CAT_DESIGN As String = "Design"
        Private Const CAT_APPEARANCE As String = "Appearance"

        Private Const DEF_TEXT As String = ""
        Private Const DEF_HEIGHT As Integer = 22
        Private Const DEF_MINHEIGHT As Integer = 5
        Private Const DEF_VISIBLE As Boolean = True
        Private Const DEF_FROZEN As Boolean = False
        Private Const DEF_ALIGNMENT As TextAlignmentType = TextAlignmentType.UseDefault
        Private Const DEF_ALIGNMENTTEXT As String = "UseDefault"

#End Region

        ''' <summary>Initializes a new instance of the Row class.</summary>
        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub New()
            DoNew(-1, Nothing)
        End Sub

        ''' <summary>Initializes a new instance of the Row class with the specified Sheet parent and the specified index.</summary>
        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub New(ByVal index As Integer, ByVal parent As Sheet)
            DoNew(index, parent)
        End Sub

        ''' <summary>
        ''' Both constructors run this. The parameterless one passes -1 and Nothing, which gives a
        ''' standalone row with empty text and no sheet to notify.
        ''' </summary>
        Private Sub DoNew(ByVal index As Integer, ByVal parent As Sheet) ' arguments may be Nothing/-1
            mParent = parent
            mIndex = index
            ' These fields are declared below, but their initializers still run before this body.
            ' The assignments here set the starting height of 22 and minimum height of 5.
            mHeight = DEF_HEIGHT
            mMinHeight = DEF_MINHEIGHT
            mVisible = DEF_VISIBLE
            mFrozen = DEF_FROZEN
            mAlignment = DEF_ALIGNMENT
            ' Header text starts as the 1-based number in invariant culture, so index 6 gives "7".
            ' With index -1 the text stays empty.
            If index > -1 Then mText = Me.Number.ToString(CultureInfo.InvariantCulture)
        End Sub

        Private mParent As Sheet
        Private mIndex As Integer = 0
        Private mText As String = ""
        Private mHeight As Integer = DEF_HEIGHT
        Private mMinHeight As Integer = DEF_MINHEIGHT
        Private mVisible As Boolean = True
        Private mFrozen As Boolean = False
        Private mAlignment As TextAlignmentType = TextAlignmentType.UseDefault

        <Browsable(False)> _
        Public Shared ReadOnly Property ClassName() As String
            Get
                Return "Row".ToUpperInvariant()
            End Get
        End Property

        ''' <summary>The Sheet object used to create the Row.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Sheet() As Sheet
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The Sheet object used to create the Row.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Parent() As Sheet
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The Index of the current Row object.  Row indexes are Zero-based (Index = Number - 1).</summary>
        <Browsable(False)> _
        <Hidden(TriState.False)> _
        <Description("The Index of the current Row object.  Row indexes are Zero-based (Index = Number - 1).")> _
        Public ReadOnly Property Index() As Integer
            Get
                Return mIndex
            End Get
        End Property

        ''' <summary>The Number of the current Row object.  Row numbers are 1-based (Number = Index + 1 ).</summary>
        <Description("The Number of the current Row object.  Row numbers are 1-based (Number = Index + 1 ).")> _
        <Category(CAT_DESIGN)> _
        <DefaultValue(0)> _
        Public ReadOnly Property Number() As Integer
            Get
                Return mIndex + 1
            End Get
        End Property

        ''' <summary>Gets or sets the text value for the Row.  The text value is same as the row header.</summary>
        <Description("Gets or sets the text value for the Row.  The text value is same as the row header.")> _
        <Category(CAT_APPEARANCE)> _
        <XmlIgnore()> _
        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                ' Surrounding whitespace is trimmed before the 50-character check, and text that
                ' is only whitespace becomes empty.
                value = value.Trim()
                If value.Length > 50 Then Throw New SheetException("Text must be 50 characters or less.")
                If mText <> value Then
                    mText = value
                    RowChange()
                End If
            End Set
        End Property

        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Function ShouldSerializeText() As Boolean
            ' Designer serialization finds this method and ResetText by name. Text is persisted
            ' only when it differs from the row number, so row index 4 with text "5" is not
            ' written.
            Return mText <> Me.Number.ToString(CultureInfo.InvariantCulture)
        End Function

        <SafetyMark(SafetyMarkType.Ultra)> _
        Public Sub ResetText()
            mText = Me.Number.ToString(CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>Gets or sets the actual height of a Row in pixels.</summary>
        <Description("Gets or sets the actual height of a Row in pixels.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_HEIGHT)> _
        Public Property Height() As Integer
            Get
                Return mHeight
            End Get
            Set(ByVal value As Integer)
                ' Values below the minimum are clamped rather than rejected. With MinHeight 5,
                ' setting 2 stores 5. There is no upper bound.
                If value < mMinHeight Then value = mMinHeight
                If mHeight <> value Then
                    mHeight = value
                    RowChange()
                End If
            End Set
        End Property

        ''' <summary>Gets or sets the minimum height of a Row in pixels.</summary>
        <Description("Gets or sets the minimum height of a Row in pixels.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_MINHEIGHT)> _
        Public Property MinHeight() As Integer
            Get
                Return mMinHeight
            End Get
            Set(ByVal value As Integer)
                If mMinHeight <> value Then
                    ' The allowed range is 2 to 1000 inclusive. A current Height below a newly
                    ' raised minimum is left unchanged until Height is next set.
                    If value < 2 Or value > 1000 Then
                        Throw New SheetException(CommonLang.ErrorRowMinHeight)
                    Else
                        mMinHeight = value
                        RowChange()
                    End If
                End If
            End Set
        End Property

        ''' <summary>When True, the Row is visible, otherwise the Row is hidden. If Sheet.ShowHiddenItems is True, this value is ignored.</summary>
        <Description("When True, the Row is visible, otherwise the Row is hidden. If Sheet.ShowHiddenItems is True, this value is ignored.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_VISIBLE)> _
        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)

                If mVisible <> value Then
                    mVisible = value
                    RowChange()
                End If
            End Set
        End Property

        ''' <summary>When True, this Row, and all Rows above, are frozen and always visible when scrolling up and down.</summary>
        <Description("When True, this Row, and all Rows above, are frozen and always visible when scrolling up and down.")> _
        <Category("Layout")> _
        <DefaultValue(DEF_FROZEN)> _
        Public Property Frozen() As Boolean
            Get
                Return mFrozen
            End Get
            Set(ByVal value As Boolean)
                If mFrozen <> value Then
                    ' The cascade runs before this row's own flag changes. Freezing index 3
                    ' freezes rows 0 to 2, and unfreezing index 3 unfreezes rows 4 and up. This
                    ' row is skipped by the loop and then set here.
                    CascadeFrozen(value, Index)
                    mFrozen = value
                    RowChange()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sets the flag without cascading, so rows changed by CascadeFrozen do not trigger further
        ''' cascades.
        ''' </summary>
        Private Sub SetFrozen(ByVal value As Boolean)
            If mFrozen <> value Then
                mFrozen = value
                RowChange()
            End If
        End Sub

        Private Sub CascadeFrozen(ByVal value As Boolean, ByVal TargetIndex As Integer)
            If Me.Sheet IsNot Nothing Then
                For Each row As Row In Me.Sheet.Rows
                    If value Then
                        If row.Index < TargetIndex Then row.SetFrozen(value)
                    Else
                        If row.Index > TargetIndex Then row.SetFrozen(value)
                    End If
                Next
            End If
        End Sub

        ''' <summary>Gets or sets the TextAlignmentType for the row header text.</summary>
        <Description("Gets or sets the TextAlignmentType for the row header text.")> _
        <Category("Appearance")> _
        <DefaultValue(GetType(TextAlignmentType), DEF_ALIGNMENTTEXT)> _
        Public Property Alignment() As TextAlignmentType
            Get
                Return mAlignment
            End Get
            Set(ByVal value As TextAlignmentType)
                If mAlignment <> value Then
                    mAlignment = value
                    RowChange()
                End If
            End Set
        End Property

        ''' <summary>Returns a string representation of the Row object.</summary>
        <Description("Returns a string representation of the Row object.")> _
        Public Overrides Function ToString() As String
            Return TXT_ROW & Me.Number.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Cause the Row to refresh all content.</summary>
        <Description("Cause the Row to refresh all content.")> _
        Public Sub Refresh()
            RowChange()
        End Sub

        ''' <summary>Returns the actual TextAlignmentType if Alignment is set to TextAlignmentType.Default.</summary>
        <Description("Returns the actual TextAlignmentType if Alignment is set to TextAlignmentType.Default.")> _
        Public Function ActualAlignment() As TextAlignmentType
            ' UseDefault resolves to MiddleCenter, so the HTML helpers never receive UseDefault.
            Return If(Me.Alignment = TextAlignmentType.UseDefault, TextAlignmentType.MiddleCenter, Me.Alignment)
        End Function

        ''' <summary>Returns False only if a Row is actually not visible (i.e. Sheet.ShowHiddenItems = False).</summary>
        <Description("Returns False only if a Row is actually not visible (i.e. Sheet.ShowHiddenItems = False).")> _
        Public Function ActualVisible() As Boolean
            ' Equivalent to Visible OrElse Sheet.ShowHiddenItems. Requires a parent sheet, because
            ' Me.Sheet is dereferenced without a check.
            Return Not (Not Me.Visible AndAlso Not Me.Sheet.ShowHiddenItems)
        End Function

        ''' <summary>Returns the actual text displayed in the row header.</summary>
        <Description("Returns the actual text displayed in the row header.")> _
        Public Function ActualText() As String
            ' Hidden rows show their text in braces, so a hidden row 7 reads "{7}".
            Return If(Visible, Text, "{" & Text & "}")
        End Function

#Region "Shared HTML Methods"
        Friend Function HTMLAlignH() As String
            Return Sheet.HTMLAlignH(Me.ActualAlignment)
        End Function

        Friend Function HTMLAlignV() As String
            Return Sheet.HTMLAlignV(Me.ActualAlignment)
        End Function

        Friend Function HTMLFontAndText(ByVal font As Font) As String
            Return Sheet.HTMLHeaderFontAndText(font, Me.Frozen, Me.ActualText)
        End Function
#End Region

        Private Sub RowChange()
            ' Rows without a sheet change silently. Every setter calls this only after its value
            ' has actually changed.
            If Me.Sheet IsNot Nothing Then Me.Sheet.SheetEvents.RowChange(Me)
        End Sub
    End Class ' Row
End Namespace
