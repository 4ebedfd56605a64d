Option Explicit On
Option Strict On
Imports System.Reflection

Namespace Support

    '************************************************************************************************************************
    Public Class AssemblyInfo
        '********************************************************************************************************************
        Private mCallingAssembly As Assembly

        <System.ComponentModel.DefaultValue("QVBOB")>
        Public Property Title() As String = ""
        Public Property Description() As String = ""
        Public Property Product() As String = ""
        Public Property Company() As String = ""
        Public Property Copyright() As String = ""

        Public Property FileVersion() As String = ""
        Public Property AssemblyVersion() As String = ""
        Public Property FriendlyName() As String = ""
        Public Property Location() As String = ""
        Public Property FileDateTime() As String = ""

        Public Sub New(ByVal callingType As Type, ByVal friendlyName As String)

            If friendlyName Is Nothing Then
                Throw New ArgumentNullException("friendlyName")
            End If

            mCallingAssembly = Assembly.GetAssembly(callingType)
            SetAttributes()

            AssemblyVersion = mCallingAssembly.GetName().Version.ToString()
            Location = mCallingAssembly.Location
            FileDateTime = My.Computer.FileSystem.GetFileInfo(Location).LastWriteTime.ToString(Globalization.CultureInfo.CurrentCulture)

            If friendlyName.Trim() = "" Then
                _FriendlyName = Title
            Else
                _FriendlyName = friendlyName
            End If

        End Sub
        Public ReadOnly Property MajorMinor() As String
            Get
                Dim words() As String
                Dim result As String
                words = AssemblyVersion.Split("."c)
                result = words(0) & "." & words(1)
                Return result

            End Get

        End Property

#Region " Private Methods "

        Private Sub SetAttributes()
            For Each dataItem As CustomAttributeData In mCallingAssembly.GetCustomAttributesData
                Dim text As String
                If dataItem.ConstructorArguments.Count > 0 Then
                    text = dataItem.ConstructorArguments(0).Value.ToString
                Else
                    text = ""
                End If

                If dataItem.ToString.Contains("AssemblyTitleAttribute") Then
                    Title = text
                ElseIf dataItem.ToString.Contains("AssemblyDescriptionAttribute") Then
                    Description = text
                ElseIf dataItem.ToString.Contains("AssemblyCompanyAttribute") Then
                    Company = text
                ElseIf dataItem.ToString.Contains("AssemblyProductAttribute") Then
                    Product = text
                ElseIf dataItem.ToString.Contains("AssemblyCopyrightAttribute") Then
                    Copyright = text
                ElseIf dataItem.ToString.Contains("AssemblyTrademarkAttribute") Then
                    If Copyright = "" Then Copyright = text
                ElseIf dataItem.ToString.Contains("AssemblyFileVersionAttribute") Then
                    FileVersion = text
                End If
            Next

        End Sub

#End Region

    End Class 'AssemblyInfo

End Namespace
