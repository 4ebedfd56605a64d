' Holds the compiler choice and per-language option flags, persists them to application settings,
' and turns them into a compiler options string. New instances start from defaults through Reset;
' Read and Save copy the properties to and from the CMP-prefixed My.Settings entries, and
' CompilerOptionsText picks the VB or C# resource template based on CompilerType. GetCategory and
' GetDisplayName give a category and a label for each property name.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Imports System.ComponentModel
Imports System.Globalization
Imports TelreTro.QVB.Common.Settings.Support


Namespace Settings

    ''' <summary>
    ''' Options for compilation
    ''' </summary>
    <Serializable, _
    TypeConverter(GetType(SettingsConverter))>
    Public NotInheritable Class CompilerSettings
        Implements ISettings

        Public Sub New()
            MyBase.New()
            ' Calling Reset here means every new instance, and every copy made from one, begins
            ' with the default values rather than the type defaults.
            Reset()
        End Sub


        ' VB-centric
        Private _CommandLine As String = ""


        <DefaultValue(GetType(QVBCompilerType), "VB")> _
        Public Property CompilerType() As QVBCompilerType


        <DefaultValue("")> _
        Public Property CommandLine() As String
            Get
                Dim Tmp As String = _CommandLine
                Return Tmp
            End Get
            Set(ByVal value As String)
                ' A null value is stored as an empty string and anything else is trimmed, so the
                ' getter never returns Nothing. For example, "  /debug  " is stored as "/debug".
                If value IsNot Nothing Then
                    value = value.Trim()
                Else
                    value = ""
                End If
                _CommandLine = value
            End Set
        End Property


        ' VB
        <DefaultValue(True), _
        TypeConverter(GetType(YesNoConverter))> _
        Public Property OptionExplicit() As Boolean

        <DefaultValue(True), _
        TypeConverter(GetType(YesNoConverter))> _
        Public Property OptionStrict() As Boolean

        <DefaultValue(True), _
        TypeConverter(GetType(YesNoConverter))> _
        Public Property OptionInfer() As Boolean

        <DefaultValue(GetType(QVBOptionCompareType), "Binary")> _
        Public Property OptionCompare() As QVBOptionCompareType


        ' C#
        <DefaultValue(False), _
        TypeConverter(GetType(YesNoConverter))> _
        Public Property WarnAsError() As Boolean


        Public Function CompilerOptionsText() As String
            ' Only CSharp selects the C# template. VB, and any other value cast in by Read, falls
            ' through to the VB template.
            Return If(CompilerType = QVBCompilerType.CSharp, _
                      GetCSharpOptionsText(), _
                      GetVBOptionsText())
        End Function

        Private Function GetVBOptionsText() As String
            Dim Tmp As String
            Dim Strict As String = CommonFunctions.PlusMinus(OptionExplicit)
            Dim Explicit As String = CommonFunctions.PlusMinus(OptionStrict)
            Dim Infer As String = CommonFunctions.PlusMinus(OptionInfer)
            Dim CompareType As String
            ' Every value other than Text, Binary included, selects the binary resource string.
            If OptionCompare = QVBOptionCompareType.Text Then
                CompareType = My.Resources.VBOptionCompareText
            Else
                CompareType = My.Resources.VBOptionCompareBinary
            End If
            ' Four values are formatted into the VBCompilerOptions resource in this order. The
            ' resource string's placeholders must match this order and count.
            Tmp = String.Format(CultureInfo.CurrentCulture, My.Resources.VBCompilerOptions, _
                                Strict, Explicit, Infer, CompareType)
            Return Tmp
        End Function

        Private Function GetCSharpOptionsText() As String
            Dim Tmp As String
            Dim WarnAsError As String
            ' When the flag is off, an empty string fills the template's placeholder, so the C#
            ' text then carries no warning option.
            If Me.WarnAsError Then
                WarnAsError = My.Resources.CSharpWarnAsError
            Else
                WarnAsError = ""
            End If

            Tmp = String.Format(CultureInfo.CurrentCulture, My.Resources.CSharpCompilerOptions, WarnAsError)
            Return Tmp
        End Function

        ''' <summary>
        ''' This makes the same copy as CopyMe but returns it as ISettings for interface callers.
        ''' </summary>
        Public Function CopyIMe() As ISettings Implements ISettings.CopyIMe
            Dim ME2 As CompilerSettings = CommonFunctions.Clone(Me)
            Return ME2
        End Function

        Public Function CopyMe() As CompilerSettings
            Dim ME2 As CompilerSettings = CommonFunctions.Clone(Me)
            Return ME2
        End Function


#Region " Save and Restore "

        Public Sub Read() Implements ISettings.Read
            With My.Settings
                ' The enums are stored as integers. CType does not check that a stored integer is
                ' a defined member of the enum, so an out-of-range value is kept as is.
                CompilerType = CType(.CMPCompilerType, QVBCompilerType)
                CommandLine = .CMPCommandLine
                OptionExplicit = .CMPOptionExplicit
                OptionStrict = .CMPOptionStrict
                OptionInfer = .CMPOptionInfer
                OptionCompare = CType(.CMPOptionCompare, QVBOptionCompareType)
                WarnAsError = .CMPWarnAsError
            End With
        End Sub

        Public Sub Save() Implements ISettings.Save
            With My.Settings
                .CMPCompilerType = CInt(CompilerType)
                .CMPCommandLine = CommandLine
                .CMPOptionExplicit = OptionExplicit
                .CMPOptionStrict = OptionStrict
                .CMPOptionInfer = OptionInfer
                .CMPOptionCompare = CInt(OptionCompare)
                .CMPWarnAsError = WarnAsError
            End With
        End Sub

        Public Sub Reset() Implements ISettings.Reset
            ' Each default is looked up by a literal property name. If a property is renamed,
            ' these strings must be updated to match.
            CompilerType = CType(CommonFunctions.GetPropertyDefault(Me, "CompilerType"), QVBCompilerType)
            CommandLine = CType(CommonFunctions.GetPropertyDefault(Me, "CommandLine"), String)
            OptionExplicit = CBool(CommonFunctions.GetPropertyDefault(Me, "OptionExplicit"))
            OptionStrict = CBool(CommonFunctions.GetPropertyDefault(Me, "OptionStrict"))
            OptionInfer = CBool(CommonFunctions.GetPropertyDefault(Me, "OptionInfer"))
            OptionCompare = CType(CommonFunctions.GetPropertyDefault(Me, "OptionCompare"), QVBOptionCompareType)
            WarnAsError = CType(CommonFunctions.GetPropertyDefault(Me, "WarnAsError"), Boolean)
        End Sub

#End Region


#Region " Interface "

        Public Function GetCategory(ByVal propertyName As String) As String Implements ISettings.GetCategory
            ' The cast is needed because GetAttributes is private and can only be reached through
            ' the interface.
            Return CType(Me, ISettings).GetAttributes(propertyName).Category
        End Function

        Public Function GetDisplayName(ByVal propertyName As String) As String Implements ISettings.GetDisplayName
            Return CType(Me, ISettings).GetAttributes(propertyName).DisplayName
        End Function

        Private Function GetAttributes(ByVal propertyName As String) As AttributePack _
                      Implements ISettings.GetAttributes
            ' In VB, comparing with Nothing is also true for an empty string, so both null and ""
            ' become "Unknown" before the name is upper-cased.
            If propertyName = Nothing Then
                propertyName = "Unknown"
            End If
            ' Matching is on invariant upper case, so names are case-insensitive. For example,
            ' "commandline" returns the display name "Command Line".
            Dim pn As String = propertyName.ToUpperInvariant()

            If pn = "CompilerType".ToUpperInvariant() Then
                Return New AttributePack("(General)", "Compiler")
            ElseIf pn = "CommandLine".ToUpperInvariant() Then
                Return New AttributePack("(General)", "Command Line")


            ElseIf pn = "OptionExplicit".ToUpperInvariant() Then
                Return New AttributePack("VB", "Option Explicit")
            ElseIf pn = "OptionStrict".ToUpperInvariant() Then
                Return New AttributePack("VB", "Option Strict")
            ElseIf pn = "OptionInfer".ToUpperInvariant() Then
                Return New AttributePack("VB", "Option Infer")
            ElseIf pn = "OptionCompare".ToUpperInvariant() Then
                Return New AttributePack("VB", "Option Compare")

            ElseIf pn = "WarnAsError".ToUpperInvariant() Then
                Return New AttributePack("C#", "Treat Warnings as Errors")

            Else
                ' An unrecognised name gets the category "General", without parentheses, and its
                ' own original text as the display name.
                Return New AttributePack("General", propertyName)
            End If
        End Function

#End Region

    End Class
End Namespace
