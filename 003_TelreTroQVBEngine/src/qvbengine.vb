Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.CodeDom.Compiler
Imports Microsoft.VisualBasic
Imports Microsoft.CSharp

Imports QVBCommon = TelreTro.QVB.Common
Imports TelreTro.QVB.ObjectBrowser

#Region "Build Results objects"

''' <summary>The result of compiling the script code.</summary>
Public NotInheritable Class CompileResult
    Inherits BuildResult
    Private _CompiledCode As String = ""
    Private _CompiledCodeLines As String()
    Private _CompiledAssembly As Assembly = Nothing
    Public Property CompiledAssembly() As Assembly
        Get
            Return _CompiledAssembly
        End Get
        Set(ByVal value As Assembly)
            _CompiledAssembly = value
        End Set
    End Property
    Public Property CompiledCode() As String
        Get
            Return _CompiledCode
        End Get
        Set(ByVal value As String)
            _CompiledCode = value
            ' Drops the cached split so the next CompiledCodeLines call reflects the new text.
            _CompiledCodeLines = Nothing
        End Set
    End Property
    Public Function CompiledCodeLines() As String()
        ' Split on vbLf only, so lines from CRLF text keep a trailing vbCr, which
        ' GetCompilerErrorEntry trims away. The clone keeps callers from altering the cached
        ' array.
        If _CompiledCodeLines Is Nothing Then _CompiledCodeLines = Split(CompiledCode, vbLf)
        Return CType(_CompiledCodeLines.Clone, String())
    End Function
End Class
''' <summary>The result of running the script code.</summary>
Public NotInheritable Class RunResult
    Inherits BuildResult
End Class
''' <summary>The result of a Compile or Run or Compile and Run operation.</summary> 
Public MustInherit Class BuildResult
    Private _IsError As Boolean
    Private _ErrorText As String
    Private _StatusText As String
    ''' <summary>
    ''' Starts with no error and ErrorText "". StatusText stays Nothing until it is set.
    ''' </summary>
    Protected Sub New()
        ClearError()
    End Sub
    Public ReadOnly Property IsError() As Boolean
        Get
            Return _IsError
        End Get
    End Property
    Public ReadOnly Property ErrorText() As String
        Get
            Return _ErrorText
        End Get
    End Property
    Public Sub SetError(ByVal errorText As String)
        _IsError = True
        _ErrorText = errorText
    End Sub
    Public Sub ClearError()
        _IsError = False
        _ErrorText = ""
    End Sub
    ''' <summary>Status information about the operation.</summary>
    Public Property StatusText() As String
        Get
            Return _StatusText
        End Get
        Set(ByVal value As String)
            _StatusText = value
        End Set
    End Property

End Class
''' <summary>The result of an AssemblyBuilder Compile, Run, or Compile and Run operation.</summary>
Public NotInheritable Class ExecuteResult
    ''' <summary>
    ''' Both results exist after construction, so ResultText and IsErrors read them without
    ''' checks. The setters accept Nothing, which breaks that.
    ''' </summary>
    Public Sub New()
        Me.CompileResult = New CompileResult
        Me.RunResult = New RunResult
    End Sub
    Private _CompileResult As CompileResult = Nothing
    Public Property CompileResult() As CompileResult
        Get
            Return _CompileResult
        End Get
        Set(ByVal value As CompileResult)
            _CompileResult = value
        End Set
    End Property
    Private _RunResult As RunResult = Nothing
    Public Property RunResult() As RunResult
        Get
            Return _RunResult
        End Get
        Set(ByVal value As RunResult)
            _RunResult = value
        End Set
    End Property

    ''' <summary>
    ''' Sections come in a fixed order (runtime errors, run status, build errors, build status),
    ''' each followed by a blank line. The result is "" when nothing was set.
    ''' </summary>
    Public Function ResultText() As String
        Dim Text As String = ""
        If Me.RunResult.IsError Then
            Text &= "---RUNTIME ERRORS---" & vbCrLf
            Text &= Me.RunResult.ErrorText & vbCrLf & vbCrLf
        End If
        ' Run status is shown only when the build succeeded. A StatusText that was never set
        ' is Nothing, which VB's <> treats as equal to "", so it is skipped.
        If Me.RunResult.StatusText <> "" AndAlso Not Me.CompileResult.IsError Then
            Text &= "---RUN STATUS---" & vbCrLf
            Text &= Me.RunResult.StatusText & vbCrLf & vbCrLf
        End If
        If Me.CompileResult.IsError Then
            Text &= "---BUILD ERRORS---" & vbCrLf
            Text &= Me.CompileResult.ErrorText & vbCrLf & vbCrLf
        End If
        If Me.CompileResult.StatusText <> "" Then
            Text &= "---BUILD STATUS---" & vbCrLf
            Text &= Me.CompileResult.StatusText & vbCrLf & vbCrLf
        End If
        Return Text
    End Function
    Public Function IsErrors() As Boolean
        If Me.CompileResult.IsError Or Me.RunResult.IsError Then Return True Else Return False
    End Function
End Class

#End Region

Public NotInheritable Class AssemblyBuilder

    ''' <summary>
    ''' Shared because the AssemblyResolve handler is shared and reads both fields. Every entry
    ''' point overwrites them, so the resolver always uses the values from the most recent call.
    ''' </summary>
    Private Shared mQVBManager As QVBManager = Nothing
    Private Shared mReferencedAssemblies As QVBCommon.ReferenceDictionary = Nothing

    Private Sub New()
    End Sub

    ''' <summary>Compiles the script code specified in the CodeText parameter of the object and creates an Assembly object in the CompiledAssembly property if successful.</summary>
    ''' <param name="fileTitle"></param>
    ''' <param name="codeText"></param>
    ''' <param name="qvbManager"></param>
    ''' <param name="referencedAssemblies"></param>
    ''' <param name="compilerSettings"></param>
    ''' <returns>Returns an ExecuteResult object with the results from the compilation.</returns>
    Friend Shared Function CompileOnly(ByVal fileTitle As String, ByVal codeText As String, _
     ByVal qvbManager As QVBManager, ByVal referencedAssemblies As QVBCommon.ReferenceDictionary, ByVal compilerSettings As QVBCommon.Settings.CompilerSettings) As ExecuteResult
        mQVBManager = qvbManager
        mReferencedAssemblies = referencedAssemblies
        ' Runs outside the Try, so a failure here, such as a Nothing reference dictionary,
        ' reaches the caller instead of the result.
        mReferencedAssemblies.SetTargets(mQVBManager.ReferencePaths)
        Dim result As New ExecuteResult
        Dim ObjAssembly As Assembly = Nothing
        Dim e As Exception
        With result
            Try
                ' Empty or whitespace-only code is reported as a build error, not thrown to
                ' the caller. A Nothing codeText also fails here and is reported with its
                ' stack trace.
                If codeText.Trim = "" Then
                    Throw New QVBCommon.QVBException(My.Resources.EmptyCodeTextErrorMessage)
                End If
                ' If Compile throws, CompileResult keeps the instance made by the
                ' ExecuteResult constructor, so the SetError below always has an object.
                .CompileResult = Compile(fileTitle, codeText, referencedAssemblies, compilerSettings, ObjAssembly)
                ' The assembly is attached only on a clean build, so a failed build leaves
                ' CompiledAssembly Nothing.
                If Not .CompileResult.IsError Then .CompileResult.CompiledAssembly = ObjAssembly
            Catch ex As Exception
                e = ex
                .CompileResult.SetError(GetAllErrors(e))
            End Try
        End With
        Return result
    End Function

    ''' <summary>Executes the Assembly specified in the CompiledAssembly property using the Objects and Assemblies specified in the constructor parameters. If successful the RunResult property of the ExecuteResult object returned will indicate whether any runtime errors occurred.</summary>
    ''' <param name="Assembly"></param>
    ''' <param name="Objects"></param>
    ''' <param name="commandLine"></param>
    ''' <param name="QVBManager"></param>
    ''' <param name="referencedAssemblies"></param>
    ''' <remarks></remarks>
    Friend Shared Function RunOnly(ByVal Assembly As Assembly, ByVal Objects As QVBObjectsDictionary, ByVal commandLine As String, ByVal QVBManager As QVBManager, ByVal referencedAssemblies As QVBCommon.ReferenceDictionary) As ExecuteResult
        mQVBManager = QVBManager
        mReferencedAssemblies = referencedAssemblies
        ' Also outside the Try, so the same failures reach the caller here.
        mReferencedAssemblies.SetTargets(mQVBManager.ReferencePaths)
        Dim result As New ExecuteResult
        Dim e As Exception
        With result
            Try
                .RunResult = Run(Assembly, Objects, commandLine)
                ' The run outcome is carried only by RunResult. CompileResult here just holds
                ' the assembly that was passed in.
                .CompileResult.CompiledAssembly = Assembly
            Catch ex As Exception
                e = ex
                .RunResult.SetError(GetAllErrors(e))
            End Try
        End With
        Return result
    End Function

    ''' <summary>Compiles the script code specified in the constructor parameters and executes the Assembly if compilation is successful. If compilation is successful, the CompiledAssembly property of the CompileResult object returned in the ExecuteResult object will contain the Assembly object and can be reused in any number of subsequent calls to the Run method. The RunResult.IsError property of the ExecuteResult object indicates whether any run time errors occurred.</summary>
    ''' <param name="FileTitle"></param>
    ''' <param name="CodeText"></param>
    ''' <param name="Objects"></param>
    ''' <param name="CompilerSettings"></param>
    ''' <param name="commandLine"></param>
    ''' <param name="QVBManager"></param>
    ''' <returns>Returns an ExecuteResult object with the results from the compilation and execution operations.</returns>
    Friend Shared Function CompileAndRun(ByVal FileTitle As String, ByVal CodeText As String, _
     ByVal Objects As QVBObjectsDictionary, ByVal referencedAssemblies As QVBCommon.ReferenceDictionary, ByVal CompilerSettings As QVBCommon.Settings.CompilerSettings, ByVal commandLine As String, ByVal QVBManager As QVBManager) As ExecuteResult
        mQVBManager = QVBManager
        mReferencedAssemblies = referencedAssemblies
        mReferencedAssemblies.SetTargets(mQVBManager.ReferencePaths)
        'do compile 
        With CompileOnly(FileTitle, CodeText, QVBManager, referencedAssemblies, CompilerSettings)
            'if compile successful do run
            Dim runResult As New ExecuteResult
            ' The run happens only after a clean build. Otherwise runResult stays a fresh
            ' ExecuteResult whose RunResult has no error and no status, so ResultText shows
            ' only the build sections.
            If Not .IsErrors Then runResult = RunOnly(.CompileResult.CompiledAssembly, Objects, commandLine, QVBManager, referencedAssemblies)
            'check execute result
            Dim result As New ExecuteResult
            result.CompileResult = .CompileResult
            result.RunResult = runResult.RunResult
            Return result
        End With
    End Function

    ''' <summary>Compiles the Script code and returns any errors in the CompileErrorText, TypeLibraryPath and ObjAssembly parameters.</summary>
    ''' <param name="FileTitle"></param>
    ''' <param name="CodeText"></param>
    ''' <param name="referencedAssemblies"></param>
    ''' <param name="CompilerSettings"></param>
    ''' <param name="objAssembly">Returns an Assembly representing the compiled code.</param>
    Private Shared Function Compile(ByVal FileTitle As String, ByVal CodeText As String, ByVal referencedAssemblies As QVBCommon.ReferenceDictionary, ByVal CompilerSettings As QVBCommon.Settings.CompilerSettings, ByRef objAssembly As Assembly) As CompileResult
        Dim cr As New CompileResult
        Dim compileErrors As New CompilerErrorCollection
        Dim provider As CodeDomProvider
        ' Any compiler type other than CSharp gets the VB provider.
        If CompilerSettings.CompilerType = QVBCommon.Settings.QVBCompilerType.CSharp Then provider = New CSharpCodeProvider() Else provider = New VBCodeProvider
        Using provider
            Try
                Dim startTime As Date
                Dim stopTime As Date
                With cr
                    Dim tempPath As String = QVBCommon.FileManager.FileHandler.CreateTempPath
                    Dim compParams As New CompilerParameters
                    objAssembly = Nothing
                    If Not referencedAssemblies Is Nothing Then
                        If referencedAssemblies.Count > 0 Then
                            For Each refEntry As QVBCommon.ReferenceEntry In referencedAssemblies.Values
                                ' Assemblies generated by QVB are referenced through their
                                ' resolved path instead of the stored target.
                                If refEntry.TargetSpecialType = QVBCommon.CommonTypes.ReferenceSpecialType.QVBGeneratedAssembly Then
                                    compParams.ReferencedAssemblies.Add(refEntry.TargetResolution)
                                Else
                                    compParams.ReferencedAssemblies.Add(refEntry.Target)
                                End If
                            Next
                        End If
                    End If
                    ' tempPath is joined by plain concatenation, so it must already end with a
                    ' directory separator.
                    compParams.OutputAssembly = tempPath & FileTitle & ".dll"
                    compParams.CompilerOptions = CompilerSettings.CompilerOptionsText()
                    compParams.GenerateInMemory = True
                    compParams.IncludeDebugInformation = False
                    Dim CodeToCompile As String = CodeText
                    .CompiledCode = CodeToCompile
                    ' The timing covers only CompileAssemblyFromSource. For example, a start
                    ' of 10:00:01.250 and a stop of 10:00:03.000 report 1.75 seconds.
                    startTime = Now
                    Dim results As CompilerResults = provider.CompileAssemblyFromSource(compParams, CodeToCompile)
                    stopTime = Now
                    ' Errors also holds warnings, so only real errors count here as a failed
                    ' build; a build with only warnings returns its assembly.
                    If Not results.Errors.HasErrors Then
                        .StatusText = String.Format(CultureInfo.CurrentCulture, My.Resources.BuildResultDateTimeMessage, _
                         My.Resources.BuildCompleteNotice, Now.ToString(CultureInfo.CurrentCulture), (stopTime - startTime).TotalSeconds)
                        objAssembly = results.CompiledAssembly
                    Else
                        .StatusText = String.Format(CultureInfo.CurrentCulture, My.Resources.BuildResultDateTimeMessage, _
                          My.Resources.BuildErrorNotice, Now.ToString(CultureInfo.CurrentCulture), (stopTime - startTime).TotalSeconds)
                        compileErrors = results.Errors
                        .SetError(GetCompilerErrorText(compileErrors, .CompiledCodeLines))
                    End If
                End With
            Catch ex As Exception
                ' Wrapping keeps the original as InnerException, so GetAllErrors lists this
                ' message without a trace and then the inner exception with its trace.
                Throw New QVBCommon.QVBException(ex.Message, ex)
            End Try
        End Using
        Return cr
    End Function
    ''' <summary>Runs the Script code and passes in a parameter specified in the Objects parameter, Assemblies specified in the Assemblies parameter, and command Line values specified in the commandLine parameter. If running the code generates an exception, it is caught by the method and the exception message and stack trace are returned in RunErrorText, otherwise RunErrorText remains an empty string. ObjAssembly represents the code to run. Run occurs within the current Process. The method returns True if no runtime errors occurred, False if runtime errors occurred.</summary>
    Private Shared Function Run(ByRef objAssembly As Assembly, ByRef Objects As QVBObjectsDictionary, ByVal commandLine As String) As RunResult
        Dim dummyCommands As String = Command() 'this let's the compiler know that this reserved word is used somewhere or it will throw a warning
        Dim rr As New RunResult
        Dim startTime As Date = Now
        Dim stopTime As Date
        rr.StatusText = "Runtime Errors"
        Dim domain As AppDomain = AppDomain.CurrentDomain
        ' The handler is attached only for the length of the run and removed in Finally, so it
        ' never outlives a run, even when the script throws.
        AddHandler domain.AssemblyResolve, AddressOf MyResolveEventHandler
        Try
            If objAssembly Is Nothing Then
                'this exception is thrown when an attempt is made to run a script when its code has not yet been compiled
                Throw New QVBCommon.QVBException(My.Resources.EmptyCodeTextErrorMessage)
            End If
            ' CreateInstance returns Nothing rather than throwing when the type is not found,
            ' hence the check below. It needs a public parameterless constructor; without one
            ' it throws instead.
            Dim obj As Object = objAssembly.CreateInstance(My.Resources.DefaultNamespaceName & "." & My.Resources.DefaultClassName)
            If obj Is Nothing Then
                Throw New QVBCommon.QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.ErrorInstanceIsNothing, My.Resources.DefaultNamespaceName, My.Resources.DefaultClassName))
            End If
            Dim objType As Type = obj.GetType
            ' GetMethod by name sees public methods only and throws AmbiguousMatchException if
            ' the name is overloaded. The entry method must take two parameters: the objects
            ' dictionary and a Commands instance.
            Dim method As MethodInfo = objType.GetMethod(My.Resources.DefaultSubMainName)
            If method Is Nothing Then
                Throw New QVBCommon.QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.ErrorMethodInfoIsNothing, My.Resources.DefaultSubMainName))
            End If
            Dim CommandInfo As New Commands(commandLine)
            Dim params(1) As Object  'pass in the Objects and the Command objects collection
            params(0) = Objects
            params(1) = CommandInfo
            startTime = Now
            ' Exceptions thrown by the script arrive wrapped in TargetInvocationException, and
            ' GetAllErrors drops that outer layer.
            method.Invoke(obj, params)
            stopTime = Now
            rr.StatusText = String.Format(CultureInfo.CurrentCulture, My.Resources.BuildResultDateTimeMessage, _
             My.Resources.RunCompleteNotice, Now.ToString(CultureInfo.CurrentCulture), (stopTime - startTime).TotalSeconds)
            rr.ClearError()
        Catch ex As Exception
            stopTime = Now
            rr.StatusText = String.Format(CultureInfo.CurrentCulture, My.Resources.BuildResultDateTimeMessage, _
             My.Resources.RunErrorNotice, Now.ToString(CultureInfo.CurrentCulture), (stopTime - startTime).TotalSeconds)
            rr.SetError(GetAllErrors(ex))
        Finally
            ' Uses the same delegate target as the AddHandler, so exactly that subscription is
            ' removed.
            RemoveHandler domain.AssemblyResolve, AddressOf MyResolveEventHandler
        End Try
        Return rr
    End Function
    ''' <summary>
    ''' Resolves a name only when the requesting assembly itself references it by that exact
    ''' full name, and only when the name is in the current reference dictionary. Returning
    ''' Nothing lets the load fail normally or lets another handler answer.
    ''' </summary>
    Private Shared Function MyResolveEventHandler(ByVal sender As Object, ByVal args As ResolveEventArgs) As [Assembly]
        Dim fName As String = ""
        Dim assyName As AssemblyName = Nothing
        Try
            ' RequestingAssembly can be Nothing, for example for a load by name with no
            ' calling assembly. Such requests are left alone.
            If args.RequestingAssembly Is Nothing Then Return Nothing
            For Each refName As AssemblyName In args.RequestingAssembly.GetReferencedAssemblies
                If refName.FullName = args.Name Then
                    assyName = refName
                    Exit For
                End If
            Next
            If assyName Is Nothing Then Return Nothing
            Dim refEntry As QVBCommon.ReferenceEntry = mReferencedAssemblies.FindByTargetFullName(assyName.FullName)
            If refEntry Is Nothing Then Return Nothing
            fName = mQVBManager.FindReference(refEntry.FileName)
            If fName = "" Then Return Nothing
            Return Assembly.LoadFrom(fName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Shared Function GetCompilerErrorText(ByVal CompileErrors As CompilerErrorCollection, ByVal CodeLines() As String) As String
        Dim text As String = ""
        Dim i As Integer
        For i = 0 To CompileErrors.Count - 1
            text &= GetCompilerErrorEntry(CompileErrors.Item(i), CodeLines) & vbCrLf
        Next
        Return QVBCommon.CommonFunctions.FixEnd(text, vbCrLf)
    End Function

    Public Shared ReadOnly Property BuildErrorStart() As String
        Get
            Return My.Resources.BuildErrorStart
        End Get
    End Property
    Public Shared ReadOnly Property BuildErrorEnd() As String
        Get
            Return My.Resources.BuildErrorEnd
        End Get
    End Property
    ''' <summary>Returns all information about a build error as a string.</summary>
    Public Shared Function GetCompilerErrorEntry(ByVal compError As CompilerError, ByVal codeLines() As String) As String
        If codeLines Is Nothing Then Throw New ArgumentNullException("codeLines")
        Dim Text As String = ""
        Dim codeText As String = ""
        If compError Is Nothing Then
            Text = My.Resources.ErrorUnknown
        Else
            With compError
                ' CompilerError.Line is 1-based and is 0 when the error has no source
                ' position, so only positive lines get the quoted source text.
                If .Line > 0 Then codeText = vbCrLf & vbTab & """" & codeLines(.Line - 1).Trim & """"
                Text = String.Format(CultureInfo.CurrentCulture, My.Resources.BuildErrorMessage, _
                 BuildErrorStart, .Line, BuildErrorEnd, " ", .ErrorText, codeText)
            End With
        End If
        Return Text
    End Function

    ''' <summary>Gets all exception and inner exception messages from an Exception.</summary>
    ''' <param name="ex">The exception to get all the messages from.</param>
    ''' <returns></returns>
    Public Shared Function GetAllErrors(ByVal ex As Exception) As String
        Dim ExError As String = ""
        Do While ex IsNot Nothing
            ' A TargetInvocationException is skipped only while nothing has been written yet.
            ' This hides the wrapper that Invoke puts around a script exception, so the
            ' script's own exception comes first; later entries are all kept.
            If ExError <> "" OrElse (ExError = "" And Not TypeOf ex Is TargetInvocationException) Then
                'add to error output as long as not a TargetInvocationException OR if it is the first error
                If ExError <> "" Then ExError &= "---Inner Exception---" & vbCrLf
                ExError &= ex.Message & vbCrLf
                ' get rid of stack trace for QVB errors
                If Not TypeOf ex Is QVBCommon.QVBException Then ExError &= ex.StackTrace & vbCrLf
            End If
            ex = ex.InnerException
        Loop
        ExError = QVBCommon.CommonFunctions.FixEnd(ExError, vbCrLf)
        Return ExError
    End Function

End Class

''' <summary>The QVBObjectsDictionary is used to pass objects into the QVB script code.</summary>
<ComVisible(False)> _
Public Class QVBObjectsDictionary
    Inherits SortedList(Of String, Object)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Duplicate keys are ignored silently, so the first value added for a key wins.
    ''' </summary>
    Public Sub AddObject(ByVal key As String, ByVal value As Object)
        If Not ContainsKey(key) Then
            MyBase.Add(key, value)
        End If
    End Sub
    ''' <summary>Don't call this method - this is a workaround to solve a problem! Call AddObject method instead.</summary>
    Public Overloads Sub Add(ByVal key As String, ByVal value As Object)
        ' Overloads hides the base Add only for callers typed as QVBObjectsDictionary. A call
        ' through a SortedList or IDictionary reference still reaches the base method.
        Throw New QVBCommon.QVBException("Call the AddObject method instead.")
    End Sub
End Class

''' <summary>The Commands object is used to pass command information into the QVB script code.</summary>
<BrowserAttributes.SafetyMarkAttribute(BrowserAttributes.SafetyMarkType.Safe), Description("The Commands object is used to pass command information into the QVB script code.")> _
Public Class Commands
    ''' <summary>Gets or sets the command line string passed into the QVB script code.</summary>
    <Description("Gets or sets the command line string passed into the QVB script code.")> _
    Public Property CommandLine() As String = ""
    ''' <summary>Instantiates a Commands object and parses the value passed into the commandLine parameter into separate parameters which are stored in the CommandLineArgs dictionary. Parameters in the CommandLine string must be separated by spaces. To pass in a parameter which has a space(s) in it's string value it must be enclosed in double quotes, eg. "New York".</summary>
    ''' <param name="commandLine"></param>
    <BrowserAttributes.SafetyMark(BrowserAttributes.SafetyMarkType.DesignTimeOnly)> _
    Public Sub New(ByVal commandLine As String)
        ' Run builds Commands inside its Try, so a Nothing command line is reported as a run
        ' error.
        If commandLine Is Nothing Then Throw New ArgumentNullException("commandLine")
        ' The stored CommandLine is trimmed, but parsing uses the raw text. Both give the same
        ' arguments because outer spaces are skipped.
        _CommandLine = commandLine.Trim
        _CommandLineArgs = ParseCommandLine(commandLine)
    End Sub
    ''' <summary>Returns a CommandArgsDictionary containing all of the arguments in the CommandLine.</summary>
    Private _CommandLineArgs As New CommandArgsDictionary
    ''' <summary>Returns a CommandArgsDictionary containing all of the arguments in the CommandLine.</summary>
    <Description("Returns a CommandArgsDictionary containing all of the arguments in the CommandLine.")> _
    Public ReadOnly Property CommandLineArgs() As CommandArgsDictionary
        Get
            Return _CommandLineArgs
        End Get
    End Property

    ''' <summary>Returns a CommandArgsDictionary containg all of the arguments in a string, separated by spaces.</summary>
    <Description("Returns a CommandArgsDictionary containg all of the arguments in a string, separated by spaces.")> _
    Private Shared Function ParseCommandLine(ByVal commandLine As String) As CommandArgsDictionary
        ' Double quotes toggle quoting and are dropped. Spaces inside quotes stay part of the
        ' argument, and runs of spaces outside quotes are ignored. Example: copy "New York" x
        ' gives 0=copy, 1=New York, 2=x. An unclosed quote takes the rest of the line, and a"b
        ' c"d is one argument, ab cd.
        Dim Quote As Boolean = False
        Dim p As String = ""
        ParseCommandLine = New CommandArgsDictionary
        If commandLine <> "" Then
            Dim pno As Integer = -1
            For Each c As String In commandLine
                If c = """" And Not Quote Then
                    'starting parameter value
                    Quote = True
                ElseIf c = """" And Quote Then
                    'ending parameter value
                    Quote = False
                ElseIf c = " " And Not Quote Then
                    'space outside parameter value
                    If p.Trim <> "" Then
                        pno += 1
                        ' Keys run from 0 with no gaps, so FirstArg and SecondArg can look up
                        ' keys 0 and 1 directly.
                        ParseCommandLine.Add(pno, p)
                        p = ""
                    End If
                Else
                    p &= c
                End If
            Next
            ' Stores the last argument, which has no trailing space to end it.
            If p.Trim <> "" Then
                pno += 1
                ParseCommandLine.Add(pno, p)
                p = ""
            End If
        End If
        Return ParseCommandLine
    End Function
    ''' <summary>Returns True if CommandLineArgs has at least one entry.</summary>
    <Description("Returns True if CommandLineArgs has at least one entry.")> _
    Public ReadOnly Property HasArgs() As Boolean
        Get
            If Me.ArgsCount > 0 Then Return True Else Return False
        End Get
    End Property
    ''' <summary>Returns the number of arguments in CommandLineArgs.</summary>
    <Description("Returns the number of arguments in CommandLineArgs.")> _
    Public ReadOnly Property ArgsCount() As Integer
        Get
            If CommandLineArgs IsNot Nothing Then Return CommandLineArgs.Count Else Return 0
        End Get
    End Property
    ''' <summary>Returns the first argument in CommandLineArgs if there is at least one entry, or an empty string.</summary>
    <Description("Returns the first argument in CommandLineArgs if there is at least one entry, or an empty string.")> _
    Public Function FirstArg() As String
        If Me.ArgsCount > 0 Then Return CommandLineArgs.Item(0) Else Return ""
    End Function
    ''' <summary>Returns the second argument in CommandLineArgs if there is at least two entries, or an empty string.</summary>
    <Description("Returns the second argument in CommandLineArgs if there is at least two entries, or an empty string.")> _
    Public Function SecondArg() As String
        If Me.ArgsCount > 1 Then Return CommandLineArgs.Item(1) Else Return ""
    End Function
    ''' <summary>Returns the value of CommandLine.</summary>
    <Description("Returns the value of CommandLine.")> _
    Public Overrides Function ToString() As String
        Return CommandLine
    End Function
End Class

''' <summary>The CommandArgsDictionary contains a list of all command arguments.</summary>
<ComVisible(False), _
Description("The CommandArgsDictionary contains a list of all command arguments."), _
BrowserAttributes.SafetyMarkAttribute(BrowserAttributes.SafetyMarkType.Safe)> _
Public Class CommandArgsDictionary
    Inherits SortedDictionary(Of Integer, String)
    ''' <summary>Creates a new instance of the CommandArgsDictionary class.</summary>
    <Description("Creates a new instance of the CommandArgsDictionary class.")> _
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>Returns all command arguments as string, each command separated by a vbCrLf.</summary>
    <Description("Returns all command arguments as string, each command separated by a vbCrLf.")> _
    Public Function ArgsList() As String
        Dim argList As String = ""
        If Me.Count > 0 Then
            ' Values come out in key order, which is argument order.
            For Each a As String In Me.Values
                argList &= a & vbCrLf
            Next
            argList = QVBCommon.CommonFunctions.FixEnd(argList, vbCrLf)
        End If
        Return argList
    End Function
End Class

Public Class Info
    Inherits QVBCommon.InfoBase
End Class
