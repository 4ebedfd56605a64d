' Collects the browser-related attributes found on one reflected member into flags and text
' properties. The constructor reads the member's custom attributes, inherited ones included,
' through SetAttributes. It then falls back to the parent's hidden state when no attribute decided
' it. Callers read the derived answers IsMarkedNotBrowsable, IsSafe and ParametersText, which
' combine the stored flags instead of going back to reflection.
Option Explicit On
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Reflection

Class AttributeProperties
    ''' <summary>
    ''' Holds parameter texts in the order the attributes were enumerated; it is recreated on every
    ''' SetAttributes call, so after construction it is never Nothing.
    ''' </summary>
    Private _ParametersText As List(Of String)

    Public Property SafetyMark() As BrowserAttributes.SafetyMarkType = BrowserAttributes.SafetyMarkType.NotSet
    ''' <summary>
    ''' UseDefault means neither a HiddenAttribute nor the parent's value decided visibility; True
    ''' and False are explicit choices.
    ''' </summary>
    Public Property IsHidden() As TriState = TriState.UseDefault
    Public Property NotEditorBrowsable() As Boolean = False
    Public Property NotByProperty() As Boolean = False
    Public Property NotBrowsable() As Boolean = False

    Public Property SummaryText() As String = ""
    Public Property ReturnsText() As String = ""
    Public Property RemarksText() As String = ""
    Public Property DescriptionText() As String = ""

    Public Sub New(ByVal memberInfo As MemberInfo, ByVal ParentIsHidden As TriState)
        If memberInfo Is Nothing Then
            Throw New ArgumentNullException("memberInfo")
        End If
        DoNew(memberInfo, ParentIsHidden)
    End Sub

    Private Sub DoNew(ByVal memberInfo As MemberInfo, ByVal ParentIsHidden As TriState)
        ' Attributes must be applied first, because the fallback below only runs when none of them
        ' set IsHidden.
        SetAttributes(memberInfo.GetCustomAttributes(True))

        If Me.IsHidden = TriState.UseDefault Then
            ' Don't import the base class's 'hidden' status -- we've already
            ' applied it to 'member' when member's declaring type was imported.
            ' (To operate otherwise would start to propagate IsHidden values
            ' across assemblies when applied to member of a base class.)

            If (memberInfo.DeclaringType Is Nothing OrElse _
                memberInfo.ReflectedType Is memberInfo.DeclaringType) Then

                ' Only members declared on the type being browsed take the parent's value; for
                ' example, a member reflected through a derived class but declared on its base
                ' keeps UseDefault.
                Me.IsHidden = ParentIsHidden
            End If
        End If
    End Sub

    Private Sub SetAttributes(ByVal CustomAttributes() As Object)
        Dim obj As Object
        Dim attributeType As Type

        _ParametersText = New List(Of String)
        If CustomAttributes.Length > 0 Then
            For Each obj In CustomAttributes
                attributeType = obj.GetType()

                ' Matches the exact runtime type, so subclasses of these attributes fall to Case
                ' Else; when one kind appears more than once, the last one enumerated wins, except
                ' parameter texts, which accumulate.
                Select Case attributeType
                    Case GetType(BrowserAttributes.SafetyMarkAttribute)
                        SafetyMark = CType(obj, ObjectBrowser.BrowserAttributes.SafetyMarkAttribute).SafetyMark

                    Case GetType(BrowserAttributes.HiddenAttribute)
                        IsHidden = CType(obj, ObjectBrowser.BrowserAttributes.HiddenAttribute).IsHidden

                    Case GetType(System.ComponentModel.EditorBrowsableAttribute)
                        ' Only the Never state sets the flag; Always and Advanced leave it False.
                        If CType(obj, System.ComponentModel.EditorBrowsableAttribute).State = ComponentModel.EditorBrowsableState.Never Then
                            NotEditorBrowsable = True
                        End If

                    Case GetType(System.Runtime.CompilerServices.AccessedThroughPropertyAttribute)
                        NotByProperty = True

                    Case GetType(System.ComponentModel.BrowsableAttribute)
                        ' Compares against the shared No instance by value equality, so any
                        ' BrowsableAttribute(False) counts.
                        If obj.Equals(System.ComponentModel.BrowsableAttribute.No) Then
                            NotBrowsable = True
                        End If

                    Case GetType(System.ComponentModel.DescriptionAttribute)
                        DescriptionText = CType(obj, System.ComponentModel.DescriptionAttribute).Description()
                        ' Description and summary text are passed through FixPeriod, while returns
                        ' and remarks text are stored as given.
                        DescriptionText = TelreTro.QVB.ObjectBrowser.Support.SharedFunctions.FixPeriod(DescriptionText)

                    Case GetType(BrowserAttributes.SummaryAttribute)
                        SummaryText = CType(obj, ObjectBrowser.BrowserAttributes.SummaryAttribute).SummaryText
                        SummaryText = TelreTro.QVB.ObjectBrowser.Support.SharedFunctions.FixPeriod(SummaryText)
                    Case GetType(BrowserAttributes.ReturnsAttribute)
                        ReturnsText = CType(obj, ObjectBrowser.BrowserAttributes.ReturnsAttribute).ReturnsText
                    Case GetType(BrowserAttributes.RemarksAttribute)
                        RemarksText = CType(obj, ObjectBrowser.BrowserAttributes.RemarksAttribute).RemarksText
                    Case GetType(BrowserAttributes.ParameterAttribute)
                        _ParametersText.Add(CType(obj, ObjectBrowser.BrowserAttributes.ParameterAttribute).ParameterText)

                    Case Else
                End Select
            Next  ' For Each obj In CustomAttributes
        End If
    End Sub

    Friend ReadOnly Property ParametersText() As ReadOnlyCollection(Of String)
        Get
            ' Wraps the live list in a new read-only view on each call, so callers cannot add to
            ' it.
            Return New ReadOnlyCollection(Of String)(_ParametersText)
        End Get
    End Property

    'Works so: IsHidden says show always(false) so this says safe enough 
    'to show always except here we don't care.
    ' We need to tell if the author has marked the UsageInformation 
    '       as not browsable despite the Hidden attribute.
    Friend ReadOnly Property IsMarkedNotBrowsable() As Boolean
        Get
            ' An explicit IsHidden False overrides every other flag: NotBrowsable True with
            ' IsHidden False gives False, while NotByProperty True with IsHidden UseDefault gives
            ' True.
            Return ((NotEditorBrowsable OrElse NotByProperty _
                OrElse IsHidden = TriState.True OrElse NotBrowsable()) _
                And Not IsHidden = TriState.False)
        End Get
    End Property

    Friend ReadOnly Property IsSafe() As Boolean
        Get
            ' Only an explicit Unsafe mark counts; NotSet and any other value give True.
            Return SafetyMark <> BrowserAttributes.SafetyMarkType.Unsafe
        End Get
    End Property
End Class 'AttributeProperties
