' Supplies the expandable-object property list for a settings object by replacing each descriptor
' the base converter finds with a SettingsPropertyDescriptor bound to that object, so category and
' display-name lookups can be asked of the settings object itself.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support


<ComVisible(False)> _
<SafetyMarkAttribute(SafetyMarkType.SafeForInitializing)> _
Partial Public NotInheritable Class SettingsConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function GetProperties( _
        ByVal context As System.ComponentModel.ITypeDescriptorContext, _
        ByVal value As Object, _
        ByVal attributes() As System.Attribute _
        ) As System.ComponentModel.PropertyDescriptorCollection

        Dim objCollection As PropertyDescriptorCollection = MyBase.GetProperties(context, value, attributes)
        Dim aryObjs(objCollection.Count - 1) As PropertyDescriptor

        Dim intPos As Integer = 0
        ' Nothing when the value does not implement ISettings; the wrappers then fall back to the
        ' base attribute text.
        Dim aSettings As ISettings = TryCast(value, ISettings)

        For Each objProperty As PropertyDescriptor In objCollection
            aryObjs(intPos) = New SettingsPropertyDescriptor(objProperty, aSettings)
            intPos = intPos + 1
        Next

        Return New PropertyDescriptorCollection(aryObjs, True)

    End Function

End Class
End Namespace
