' Offers an integer property the fixed list 1 through 8 as a drop-down, while Int32Converter still
' handles converting between text and numbers.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support

    <SafetyMark(SafetyMarkType.SafeForInitializing)> _
    <ComVisible(False)> _
    Public Class TabCharsConverter
        Inherits Int32Converter


        Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean

            Return True

        End Function

        Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean

            ' True marks the list as exclusive, so a property grid offers only these values rather
            ' than free text entry.
            Return True

        End Function

        Public Overrides Function GetStandardValues( _
        ByVal context As ComponentModel.ITypeDescriptorContext) _
        As ComponentModel.TypeConverter.StandardValuesCollection
            Dim objList As New List(Of Integer)
            Dim intPos As Integer

            ' Builds eight entries, 1 to 8 inclusive, in ascending order.
            For intPos = 1 To 8
                objList.Add(intPos)
            Next

            Return New StandardValuesCollection(objList)

        End Function

    End Class

End Namespace
