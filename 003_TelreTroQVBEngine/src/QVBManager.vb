' QVBManager keeps the currently loaded data file and a result object, and it fronts three jobs:
' packing, loading and saving data files, compiling or running code through AssemblyBuilder
' (always handing itself along), and resolving reference file names against a fixed set of
' folders. The constructor builds the reference path entries once and creates the per-user and
' shared folders among them. ReferencePaths then hands out a fresh dictionary on every read, with
' the current-file entry pointed at the folder of CurrentDataFile. Run and FindReference both read
' that dictionary, so their results follow whichever file is loaded at the moment of the call.
Imports System.Reflection
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.FileManager

Public Class QVBManager
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so AssemblyInfo is ready when
    ''' CreateReferencePaths reads FriendlyName from it; Me.GetType() gives the runtime type, so a
    ''' derived class reports itself.
    ''' </summary>
    Private _AssemblyInfo As New AssemblyInfo(Me.GetType(), My.Resources.FriendlyName)
    Private _CurrentDataFile As DataFile
    Private _ExecuteResult As ExecuteResult

#Region " IDisposable Support "
    ' http://msdn.microsoft.com/en-us/library/b1yfkh5e.aspx
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' CurrentDataFile must be set before anything reads ReferencePaths, because that getter
    ''' dereferences CurrentDataFile.FileName.
    ''' </summary>
    Public Sub New()
        CurrentDataFile = New DataFile
        ExecuteResult = New ExecuteResult
        ' Besides building the entries, this creates the shared, personal and local reference
        ' folders on disk, once per manager.
        mReferencePaths = CreateReferencePaths()
    End Sub

    Public Property CurrentDataFile() As DataFile
        Get
            Return _CurrentDataFile
        End Get
        Set(ByVal value As DataFile)
            _CurrentDataFile = value
        End Set
    End Property

    Public Property ExecuteResult() As ExecuteResult
        Get
            Return _ExecuteResult
        End Get
        Set(ByVal value As ExecuteResult)
            _ExecuteResult = value
        End Set
    End Property

    Public ReadOnly Property AssemblyInfo() As AssemblyInfo
        Get
            ' The same instance is returned each time, so changes made through it are seen by
            ' later callers and by DoCreateDataFile.
            Dim ai As AssemblyInfo = _AssemblyInfo
            Return ai
        End Get
    End Property

#Region " .DAT Files "
    Public Function CreateDataFile(ByVal codeText As String, _
                                  ByVal compilerSettings As CompilerSettings, _
                                  ByVal signatureSettings As SignatureSettings, _
                                  ByVal referencedAssemblies As ReferenceDictionary _
                                  ) As DataFile
        ' The short overload packs with an empty file name and no UI objects.
        Return DoCreateDataFile("", codeText, compilerSettings, signatureSettings, referencedAssemblies, Nothing)
    End Function

    Public Function CreateDataFile(ByVal fileName As String, _
                                  ByVal codeText As String, _
                                  ByVal compilerSettings As CompilerSettings, _
                                  ByVal signatureSettings As SignatureSettings, _
                                  ByVal referencedAssemblies As ReferenceDictionary, _
                                  ByVal uiObjects As DatFileUIObjects) As DataFile
        Return DoCreateDataFile(fileName, codeText, compilerSettings, signatureSettings, referencedAssemblies, uiObjects)
    End Function

    ''' <summary>
    ''' The code, settings and references are bundled and packed into a new DataFile along with this
    ''' manager's assembly info; CurrentDataFile is left untouched.
    ''' </summary>
    Private Function DoCreateDataFile(ByVal fileName As String, ByVal codeText As String, ByVal compilerSettings As CompilerSettings, ByVal signatureSettings As SignatureSettings, ByVal referencedAssemblies As ReferenceDictionary, ByVal UIObjects As DatFileUIObjects) As DataFile
        Dim qvbObjects As New DataFileQVBObjects(codeText, compilerSettings, signatureSettings, referencedAssemblies)
        Dim DataFile As New DataFile
        DataFile.Pack(AssemblyInfo, fileName, qvbObjects, UIObjects)
        Return DataFile
    End Function

    Public Sub LoadDataFile(ByVal fileName As String, ByVal callerId As String)
        ' The blank DataFile is replaced at once, but if LoadFile throws, CurrentDataFile is left
        ' as that blank file and not as the previously loaded one.
        CurrentDataFile = New DataFile
        CurrentDataFile = FileHandler.LoadFile(fileName, callerId)
    End Sub

    Public Sub LoadDataFile(ByVal fileName As String)
        CurrentDataFile = New DataFile
        CurrentDataFile = FileHandler.LoadFile(fileName)
    End Sub

    Public Sub SaveDataFile(ByVal fileName As String)
        FileHandler.SaveFile(fileName, CurrentDataFile)
    End Sub

    ''' <summary>
    ''' This shared overload saves any data file without needing a manager instance.
    ''' </summary>
    Public Shared Sub SaveDataFile(ByVal fileName As String, ByVal dataFile As DataFile)
        FileHandler.SaveFile(fileName, dataFile)
    End Sub
#End Region

#Region " Build / Load "
    ''' <summary>
    ''' This acts on whatever LoadDataFile last put in CurrentDataFile, so it must be called after a
    ''' load.
    ''' </summary>
    Public Sub UnpackDataFileWithoutSheet()
        CurrentDataFile.Unpack()
    End Sub

    Public Function Run(ByVal assembly As Assembly, ByVal objects As QVBObjectsDictionary, ByVal referencedAssemblies As ReferenceDictionary, ByVal commandLine As String) As ExecuteResult
        ' The check comes first so a missing dictionary fails with the parameter name instead of
        ' failing inside SetTargets.
        If referencedAssemblies Is Nothing Then Throw New ArgumentNullException("referencedAssemblies")
        ' A freshly built ReferencePaths is passed, so the current-file entry reflects the file
        ' loaded at this moment.
        referencedAssemblies.SetTargets(ReferencePaths)
        Return AssemblyBuilder.RunOnly(assembly, objects, commandLine, Me, referencedAssemblies)
    End Function

    Public Function Build(ByVal fileTitle As String, _
                          ByVal codeText As String, _
                          ByVal referencedAssemblies As ReferenceDictionary, _
                          ByVal compilerSettings As CompilerSettings) As ExecuteResult
        Return AssemblyBuilder.CompileOnly(fileTitle, codeText, Me, referencedAssemblies, compilerSettings)
    End Function

    Public Function BuildAndRun(ByVal fileTitle As String, _
                                ByVal codeText As String, _
                                ByVal objects As QVBObjectsDictionary, _
                                ByVal referencedAssemblies As ReferenceDictionary, _
                                ByVal compilerSettings As CompilerSettings, _
                                ByVal commandLine As String) As ExecuteResult
        Return AssemblyBuilder.CompileAndRun(fileTitle, codeText, objects, referencedAssemblies, compilerSettings, commandLine, Me)
    End Function
#End Region

#Region " References "
    ''' <summary>
    ''' Rebuilt on every read, so NETPath, AppPath, FindReference and Run each pay for a new
    ''' dictionary; lookups use the upper-cased resource name, matching how KeyName is compared
    ''' elsewhere.
    ''' </summary>
    Public ReadOnly Property ReferencePaths() As ReferencePathsDictionary
        Get
            Dim paths As New ReferencePathsDictionary
            Dim referencePathEntry As ReferencePathEntry
            For Each referencePathEntry In mReferencePaths.Values
                paths.Add(referencePathEntry.KeyName, referencePathEntry)
            Next
            ' The current-file entry is created with an empty path and only gets a real folder
            ' here, from the loaded file's name.
            Dim currentFilePathEntry As ReferencePathEntry = paths(My.Resources.CurrentFilePath.ToUpperInvariant)
            currentFilePathEntry.Path = CommonFunctions.GetFilePath(CurrentDataFile.FileName)
            Return paths
        End Get
    End Property

    ''' <summary>
    ''' Six entries are added in this order: the .NET folder, the application folder, the current
    ''' file's folder, then three folders named FriendlyName plus ReferenceFolderName under the
    ''' common app data, personal and local app data folders.
    ''' </summary>
    Private Function CreateReferencePaths() As ReferencePathsDictionary
        Dim referencePaths As New ReferencePathsDictionary
        Dim referencePathEntry As ReferencePathEntry
        With referencePaths
            referencePathEntry = New ReferencePathEntry(My.Resources.NETPath, CommonFunctions.NETFolder(), False, CommonTypes.ReferenceSpecialType.NETPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)

            referencePathEntry = New ReferencePathEntry(My.Resources.AppPath, My.Application.Info.DirectoryPath(), False, CommonTypes.ReferenceSpecialType.AppPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)

            ' The path stays empty here; the ReferencePaths getter fills it from CurrentDataFile
            ' each time.
            referencePathEntry = New ReferencePathEntry(My.Resources.CurrentFilePath, "", False, CommonTypes.ReferenceSpecialType.UserPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)

            Dim folderName As String
            folderName = Me.AssemblyInfo.FriendlyName + My.Resources.ReferenceFolderName
            ' FixPath is applied to the special folder before the folder name is appended to it.
            referencePathEntry = New ReferencePathEntry(My.Resources.CommonAppDataPath, CommonFunctions.FixPath(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) + folderName, False, CommonTypes.ReferenceSpecialType.UserPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)

            referencePathEntry = New ReferencePathEntry(My.Resources.PersonalFolderPath, CommonFunctions.FixPath(Environment.GetFolderPath(Environment.SpecialFolder.Personal)) + folderName, False, CommonTypes.ReferenceSpecialType.UserPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)

            referencePathEntry = New ReferencePathEntry(My.Resources.UserLocalAppDataPath, CommonFunctions.FixPath(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)) + folderName, False, CommonTypes.ReferenceSpecialType.UserPath)
            .Add(referencePathEntry.KeyName, referencePathEntry)
        End With
        ' The folders are created only here, so ones deleted later are not recreated while this
        ' manager lives.
        CreateReferenceFolders(referencePaths)
        Return referencePaths
    End Function

    Public ReadOnly Property NETPath() As String
        Get
            Return ReferencePaths(My.Resources.NETPath.ToUpperInvariant).ToString
        End Get
    End Property

    Public ReadOnly Property AppPath() As String
        Get
            Return ReferencePaths(My.Resources.AppPath.ToUpperInvariant).ToString
        End Get
    End Property

    Private Shared Sub CreateReferenceFolders(ByVal referencePaths As ReferencePathsDictionary)
        Dim referencePathEntry As ReferencePathEntry
        For Each referencePathEntry In referencePaths.Values
            ' Only the three folders built from FriendlyName are created; the .NET, application
            ' and current-file folders are left alone. Or evaluates all three comparisons, which
            ' only costs time.
            If referencePathEntry.KeyName = My.Resources.CommonAppDataPath.ToUpperInvariant Or _
            referencePathEntry.KeyName = My.Resources.PersonalFolderPath.ToUpperInvariant Or _
            referencePathEntry.KeyName = My.Resources.UserLocalAppDataPath.ToUpperInvariant Then
                If Not My.Computer.FileSystem.DirectoryExists(referencePathEntry.Path) Then
                    ' Failures are swallowed, so the folder may still be missing afterwards;
                    ' FindReference then simply finds nothing in it.
                    Try
                        My.Computer.FileSystem.CreateDirectory(referencePathEntry.Path)
                    Catch ex As Exception
                        'do nothing
                    End Try
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Filled once in the constructor and never replaced in this class; ReferencePaths copies its
    ''' entries into a new dictionary on each read.
    ''' </summary>
    Private mReferencePaths As ReferencePathsDictionary

    Public Function FindReference(ByVal fileName As String) As String
        If fileName Is Nothing Then Throw New ArgumentNullException("fileName")
        ' A name that GetFileTitle leaves unchanged, ignoring case, is treated as bare and
        ' searched for; any name it changes is returned exactly as given, unsearched.
        If CommonFunctions.GetFileTitle(fileName, False).ToUpperInvariant <> fileName.ToUpperInvariant Then
            'The string is not a filename. Return it as is
            Return fileName
        End If
        Dim referencePathEntry As ReferencePathEntry
        ' The first entry whose folder holds the file wins, so the search follows the dictionary's
        ' enumeration order.
        For Each referencePathEntry In ReferencePaths.Values
            If My.Computer.FileSystem.FileExists(CommonFunctions.FixPath(referencePathEntry.Path) + fileName) Then
                Return CommonFunctions.FixPath(referencePathEntry.Path) + fileName
            End If
        Next
        ' Nothing found gives an empty string, not Nothing, so callers must test for "".
        Return ""
    End Function
#End Region

End Class
