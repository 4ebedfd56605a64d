' Wraps an existing PropertyDescriptor so that a subclass can override only the members it wants
' to change, while everything else behaves like the wrapped descriptor. The constructor gives the
' base the wrapped descriptor's name and a copied attribute array. Members not overridden here,
' such as Category and DisplayName, are therefore answered by the base from those attributes.
' Value access, reset, serialization checks, change notification, child properties and editor
' lookup all pass straight to the wrapped descriptor.
Imports System.ComponentModel
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support


<SafetyMarkAttribute(SafetyMarkType.SafeForInitializing)> _
Public Class ForwardingPropertyDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' The wrapped descriptor, set once in the constructor and the target of every forwarded call
    ''' below.
    ''' </summary>
    Private ReadOnly parent As PropertyDescriptor

    ''' <summary>
    ''' Friend, so only code in this assembly can build wrappers; the name and attributes passed to
    ''' the base come from the wrapped descriptor, so the wrapper's identity matches it.
    ''' </summary>
    Friend Sub New(ByVal parent As PropertyDescriptor)
        ' Pass the parent name/attributes to the base.
        MyBase.New(parent.Name, GetAttribs(parent))
        If parent Is Nothing Then
            Throw New ArgumentNullException("parent")
        End If
        Me.parent = parent
    End Sub

    ''' <summary>
    ''' Copies the wrapped descriptor's attributes into a new array of exactly Count elements; with
    ''' Count 0 the declaration Dim objResult(-1) yields an empty array, so CopyTo copies nothing.
    ''' </summary>
    Private Shared Function GetAttribs( _
        ByVal parent As PropertyDescriptor _
        ) As Attribute()
        If parent Is Nothing Then
            Return New Attribute() {}
        End If

        Dim aryAttributeCollection As AttributeCollection = parent.Attributes
        Dim objResult(aryAttributeCollection.Count - 1) As Attribute
        aryAttributeCollection.CopyTo(objResult, 0)
        Return objResult

    End Function

    Public Overrides Function ShouldSerializeValue(ByVal component As Object _
        ) As Boolean
        Return parent.ShouldSerializeValue(component)
    End Function
    Public Overrides Sub SetValue( _
        ByVal component As Object, _
        ByVal value As Object)
        parent.SetValue(component, value)
    End Sub
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return parent.GetValue(component)
    End Function
    Public Overrides Sub ResetValue(ByVal component As Object)
        parent.ResetValue(component)
    End Sub
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return parent.CanResetValue(component)
    End Function
    ''' <summary>
    ''' Forwarding these keeps the wrapper's reported type, editability and nested properties
    ''' identical to the wrapped descriptor's.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return parent.IsReadOnly
        End Get
    End Property
    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return parent.PropertyType
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return parent.ComponentType
        End Get
    End Property
    Public Overrides ReadOnly Property SupportsChangeEvents() As Boolean
        Get
            Return parent.SupportsChangeEvents
        End Get
    End Property
    Public Overrides Sub AddValueChanged( _
        ByVal component As Object, _
        ByVal handler As EventHandler)
        parent.AddValueChanged(component, handler)
    End Sub
    Public Overrides Sub RemoveValueChanged( _
        ByVal component As Object, _
        ByVal handler As EventHandler)
        parent.RemoveValueChanged(component, handler)
    End Sub
    Public Overrides Function GetChildProperties( _
        ByVal instance As Object, ByVal filter() As Attribute) _
        As PropertyDescriptorCollection
        Return parent.GetChildProperties(instance, filter)
    End Function
    Public Overrides Function GetEditor(ByVal editorBaseType As Type) As Object
        Return parent.GetEditor(editorBaseType)
    End Function
End Class
End Namespace
