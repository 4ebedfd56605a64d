' Shows a Boolean property as localized Yes/No text taken from the project resources and parses
' that text back, for use in a property grid. Parsing compares strings case-insensitively against
' the Yes and No resources and rejects anything else with a QVBException. Formatting maps the
' value through CBool. The standard-values members offer exactly True and False as an exclusive
' drop-down, and the grid displays those entries through ConvertTo.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support


    <SafetyMarkAttribute(SafetyMarkType.SafeForInitializing)> _
    Public Class YesNoConverter
        Inherits System.ComponentModel.TypeConverter

        Public Overrides Function CanConvertFrom( _
        ByVal context As ComponentModel.ITypeDescriptorContext, _
        ByVal sourceType As System.Type) As Boolean

            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)

        End Function


        Public Overrides Function CanConvertTo( _
        ByVal context As ComponentModel.ITypeDescriptorContext, _
        ByVal destinationType As System.Type) As Boolean

            If destinationType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertTo(context, destinationType)

        End Function

        Public Overrides Function ConvertFrom( _
        ByVal context As ComponentModel.ITypeDescriptorContext, _
        ByVal culture As System.Globalization.CultureInfo, _
        ByVal value As Object) As Object

            ' Only an exact String type is handled here; Nothing and other types go to the base
            ' TypeConverter, which throws NotSupportedException for types it cannot convert.
            If value IsNot Nothing AndAlso _
                value.GetType Is GetType(String) Then

                ' Both sides are upper-cased with the invariant culture, so any casing of the
                ' resource text matches regardless of the culture argument.
                If CType(value, String).ToUpperInvariant = My.Resources.Yes.ToUpperInvariant Then
                    Return True
                ElseIf CType(value, String).ToUpperInvariant = My.Resources.No.ToUpperInvariant Then
                    Return False
                Else
                    Throw New QVBException(My.Resources.ErrorValueMustBeYesOrNo)
                End If

            End If

            Return MyBase.ConvertFrom(context, culture, value)

        End Function

        Public Overrides Function ConvertTo( _
        ByVal context As ComponentModel.ITypeDescriptorContext, _
        ByVal culture As System.Globalization.CultureInfo, _
        ByVal value As Object, _
        ByVal destinationType As System.Type _
        ) As Object

            If destinationType Is GetType(String) Then
                ' CBool turns Nothing into False, so a missing value shows as No; IIf evaluates
                ' both resource strings before choosing.
                Return IIf(CBool(value), My.Resources.Yes, My.Resources.No)
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)

        End Function

        Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean

            Return True

        End Function

        Public Overrides Function GetStandardValues( _
        ByVal context As ComponentModel.ITypeDescriptorContext) _
        As ComponentModel.TypeConverter.StandardValuesCollection

            ' True comes before False, so the drop-down lists Yes first.
            Dim aryList() As Boolean = {True, False}
            Dim objStandard As New ComponentModel.TypeConverter.StandardValuesCollection(aryList)
            Return objStandard

        End Function

        Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean

            Return True

        End Function

    End Class
End Namespace
