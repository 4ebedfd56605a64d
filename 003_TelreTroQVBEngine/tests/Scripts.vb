Imports System.Collections.ObjectModel
Imports System.IO
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine

''' <summary>A host object as 005 and 006 pass them in; its sample lines are the script's body.</summary>
Public Class HostObject
  Implements IQVBObject

  ''' <summary>
  ''' Scripts add to this list through Host.Items, and tests read it after the run.
  ''' </summary>
  Public ReadOnly Property Items As New List(Of String)
  ''' <summary>
  ''' The VB and C# body lines are kept apart. A test passes Nothing for the language it does not
  ''' build.
  ''' </summary>
  Private ReadOnly mVB, mCSharp As String()

  Public Sub New(vbLines As String(), csharpLines As String())
    mVB = vbLines
    mCSharp = csharpLines
  End Sub

  Public Function SuggestedName() As String Implements IQVBObject.SuggestedName
    ' Scripts reach this object by this name, as in Host.Items.
    Return "Host"
  End Function
  Public Function SampleEntries(compilerType As QVBCompilerType) As Collection(Of String) Implements IQVBObject.SampleEntries
    ' Each call copies the chosen array into a new collection.
    Return New Collection(Of String)(If(compilerType = QVBCompilerType.VB, mVB, mCSharp).ToList())
  End Function
  Public Function HasSampleEntries(compilerType As QVBCompilerType) As Boolean Implements IQVBObject.HasSampleEntries
    Return True
  End Function
  Public Function SuggestedImports() As Collection(Of String) Implements IQVBObject.SuggestedImports
    ' There are no imports or required assemblies here; NewHelper adds references separately.
    Return Nothing
  End Function
  Public Function HasSuggestedImports() As Boolean Implements IQVBObject.HasSuggestedImports
    Return False
  End Function
  Public Function RequiredAssemblies() As Collection(Of String) Implements IQVBObject.RequiredAssemblies
    Return Nothing
  End Function
  Public Function HasRequiredAssemblies() As Boolean Implements IQVBObject.HasRequiredAssemblies
    Return False
  End Function
End Class

''' <summary>Builds and runs scripts the way 005 SampleUI and 006 UIManager do.</summary>
Friend Module Scripts

  ''' <summary>
  ''' The module's shared constructor runs before any of its members is first used, so PATH is
  ''' already changed before any build starts.
  ''' </summary>
  Sub New()
    ' Mono's VBCodeProvider starts vbnc from PATH: the repository's stubs/vbnc stands in for it.
    Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs"))
    ' The stubs folder is put first, so it is searched before every other PATH entry.
    Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
  End Sub

  ''' <summary>
  ''' The host is registered under its SuggestedName, so scripts address it as Host. Each extra file
  ''' name is added as a Required reference.
  ''' </summary>
  Friend Function NewHelper(host As HostObject, ParamArray references As String()) As QVBHelper
    Dim helper As New QVBHelper
    helper.AddObject(host.SuggestedName, host)
    For Each reference As String In references
      helper.AddReference(reference, ReferenceRequirement.Required)
    Next
    Return helper
  End Function

  Friend Function BuildAndRun(manager As QVBManager, helper As QVBHelper, compiler As QVBCompilerType, commandLine As String) As ExecuteResult
    ' The module is always named "Script". Apart from the compiler type, CompilerSettings keeps
    ' its defaults.
    Return manager.BuildAndRun("Script", helper.CreateCodeText(compiler), helper.Objects, helper.GetReferences, New CompilerSettings With {.CompilerType = compiler}, commandLine)
  End Function

End Module
