Imports System.Collections.ObjectModel
Imports TelreTro.QVB.Common.Settings

''' <summary>Implemented by host objects passed into scripts; QVBHelper reads it to write the code text.</summary>
Public Interface IQVBObject
    Function SuggestedName() As String
    Function SampleEntries(ByVal compilerType As QVBCompilerType) As Collection(Of String)
    Function HasSampleEntries(ByVal compilerType As QVBCompilerType) As Boolean
    Function SuggestedImports() As Collection(Of String)
    Function HasSuggestedImports() As Boolean
    Function RequiredAssemblies() As Collection(Of String)
    Function HasRequiredAssemblies() As Boolean
End Interface
