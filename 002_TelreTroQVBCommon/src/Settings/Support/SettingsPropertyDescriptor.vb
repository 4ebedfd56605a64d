' Lets an ISettings object override the category and display name a property grid shows for each
' property, while all other behaviour is forwarded to the wrapped descriptor.
Imports System.ComponentModel
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support


<SafetyMarkAttribute(SafetyMarkType.SafeForInitializing)> _
Public NotInheritable Class SettingsPropertyDescriptor
    Inherits ForwardingPropertyDescriptor

    Private ReadOnly mSettings As ISettings

    Friend Sub New( _
        ByVal parent As PropertyDescriptor, _
        ByVal Settings As ISettings _
        )
        MyBase.New(parent)
        mSettings = Settings
    End Sub

    Public Overrides ReadOnly Property Category() As String
        Get
            Dim objResult As String
            ' The settings object is asked by property name; a Nothing settings object or a
            ' Nothing answer falls back to the base value, which comes from the copied attributes.
            objResult = If(mSettings Is Nothing, Nothing, mSettings.GetCategory(Me.Name))
            Return If(objResult Is Nothing, MyBase.Category, objResult)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Dim objResult As String
            objResult = If(mSettings Is Nothing, Nothing, mSettings.GetDisplayName(Me.Name))
            Return If(objResult Is Nothing, MyBase.DisplayName, objResult)
        End Get
    End Property

End Class
End Namespace
