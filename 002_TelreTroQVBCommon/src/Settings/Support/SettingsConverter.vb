' Type converter for settings objects that keeps them expandable in a property grid but always
' shows the fixed text "(none)" as their string form.
Imports System.ComponentModel

Namespace Settings.Support

Partial Public Class SettingsConverter
    Inherits ExpandableObjectConverter
          
     Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        If destType Is GetType(String) Then
            Return "(none)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function
End Class

End Namespace
