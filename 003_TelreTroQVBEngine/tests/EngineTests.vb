Imports System.IO
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine

''' <summary>
''' Each test turns a HostObject's sample lines into script code through QVBHelper, then builds and
''' runs it in a QVBManager. The host's Items list is how a script reports back, so the assertions
''' read it once the manager is disposed.
''' </summary>
Public Class EngineTests

  ''' <summary>The last case builds with a warning only, which doesn't stop the run.</summary>
  <Theory>
  <InlineData(QVBCompilerType.VB, "Host.Items.Add(commands.FirstArg)", "Host.Items.Add(commands.SecondArg)")>
  <InlineData(QVBCompilerType.CSharp, "Host.Items.Add(commands.FirstArg())", "Host.Items.Add(commands.SecondArg())")>
  <InlineData(QVBCompilerType.CSharp, "int unused; Host.Items.Add(commands.FirstArg())", "Host.Items.Add(commands.SecondArg())")>
  Public Sub E1_ScriptChangesHostAndReadsCommands(compiler As QVBCompilerType, line1 As String, line2 As String)
    ' Both language arrays get the same two lines, because SampleEntries returns only the array
    ' that matches the case's compiler.
    Dim host As New HostObject({line1, line2}, {line1, line2})
    Dim helper As QVBHelper = NewHelper(host)
    Using manager As New QVBManager
      ' The quoted part of the command line stays one argument, so FirstArg and SecondArg add
      ' "alpha" and "New York".
      Dim result As ExecuteResult = BuildAndRun(manager, helper, compiler, "alpha ""New York""")
      Assert.False(result.IsErrors, result.ResultText)
      ' Building and running separately lets the compiled assembly run again with a new command
      ' line. Both runs share the same host, so Items keeps growing: "beta" and "gamma" are added
      ' after the first two.
      Dim built As ExecuteResult = manager.Build("Script", helper.CreateCodeText(compiler), helper.GetReferences, New CompilerSettings With {.CompilerType = compiler})
      Dim ran As ExecuteResult = manager.Run(built.CompileResult.CompiledAssembly, helper.Objects, helper.GetReferences, "beta gamma")
      Assert.False(ran.IsErrors, ran.ResultText)
    End Using
    Assert.Equal({"alpha", "New York", "beta", "gamma"}, host.Items)
  End Sub

  <Fact>
  Public Sub E2_BuildErrorLineBetweenMarkers()
    Dim helper As QVBHelper = NewHelper(New HostObject({"Host.Missing = 1"}, Nothing))
    Dim code As String() = helper.CreateCodeText(QVBCompilerType.VB).Split(CChar(vbLf))
    ' FindIndex is zero-based, so adding one gives the one-based line number the build error is
    ' expected to report.
    Dim lineNo As Integer = Array.FindIndex(code, Function(l) l.Contains("Host.Missing")) + 1
    Using manager As New QVBManager
      Dim result As ExecuteResult = BuildAndRun(manager, helper, QVBCompilerType.VB, "")
      Assert.True(result.IsErrors)
      Dim text As String = result.ResultText
      ' Only the text between BuildErrorStart and BuildErrorEnd is used. Its digits alone are
      ' compared, so the surrounding wording around the line number does not matter.
      Dim start As Integer = text.IndexOf(AssemblyBuilder.BuildErrorStart) + AssemblyBuilder.BuildErrorStart.Length
      Dim marked As String = text.Substring(start, text.IndexOf(AssemblyBuilder.BuildErrorEnd, start) - start)
      Assert.Equal(lineNo.ToString, New String(marked.Where(AddressOf Char.IsDigit).ToArray))
      ' The error text also quotes the failing source line.
      Assert.Contains("""Host.Missing = 1""", text)
    End Using
  End Sub

  <Fact>
  Public Sub E3_ReferenceFoundThroughCurrentFileFolder()
    ' A folder named by a dash-free GUID under the temp path keeps the probe DLL away from the
    ' test's output folder.
    Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(folder)
    Using cs As New Microsoft.CSharp.CSharpCodeProvider
      Dim parameters As New CodeDom.Compiler.CompilerParameters With {.OutputAssembly = Path.Combine(folder, "QVBProbe.dll")}
      ' The test goes on only if the small C# probe assembly compiled into that folder.
      Assert.False(cs.CompileAssemblyFromSource(parameters, "public class Probe { public static string Name() { return ""probe""; } }").Errors.HasErrors)
    End Using
    Dim host As New HostObject(Nothing, {"Host.Items.Add(Probe.Name())"})
    Using manager As New QVBManager
      ' The reference is given by file name only, so the build can find QVBProbe.dll only through
      ' the folder of this data file name.
      manager.CurrentDataFile.FileName = Path.Combine(folder, "script.dat")
      Dim result As ExecuteResult = BuildAndRun(manager, NewHelper(host, "QVBProbe.dll"), QVBCompilerType.CSharp, "")
      Assert.False(result.IsErrors, result.ResultText)
    End Using
    Assert.Equal({"probe"}, host.Items)
    Directory.Delete(folder, True)
  End Sub

  <Fact>
  Public Sub E4_SampleDllShapes()
    ' The script builds a 2 by 3 rectangle, a square of side 4 and a circle of radius 1, then adds
    ' one line joining their six measures.
    Dim host As New HostObject({"Dim r As New TelreTro.QVB.SampleDLL.Rectangle(2, 3)", "Dim s As New TelreTro.QVB.SampleDLL.Square(4)", "Dim c As New TelreTro.QVB.SampleDLL.Circle(1)",
      "Host.Items.Add(r.Area & "" "" & r.Perimeter & "" "" & s.Area & "" "" & s.Perimeter & "" "" & Math.Round(c.Area, 4) & "" "" & Math.Round(c.Circumference, 4))"}, Nothing)
    Using manager As New QVBManager
      Dim result As ExecuteResult = BuildAndRun(manager, NewHelper(host, "TelreTroQVBSampleDLL.dll"), QVBCompilerType.VB, "")
      Assert.False(result.IsErrors, result.ResultText)
    End Using
    ' Rectangle area 6 and perimeter 2*(2+3)=10. Square area and perimeter are both 16. The
    ' circle's area and circumference are pi and 2*pi, rounded to four places.
    Assert.Equal({"6 10 16 16 3.1416 6.2832"}, host.Items)
  End Sub

End Class
