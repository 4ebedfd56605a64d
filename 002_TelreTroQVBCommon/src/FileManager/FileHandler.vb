Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports TelreTro.QVB.Common.Security

Namespace FileManager

  ''' <summary>
  ''' Writes and reads data files and the application's temporary folder. A data file is the
  ''' DataStoreManager's DataSet: binary (BinaryFormatter) for the ExtensionQVBB/ExtensionQVBBT extensions, XML
  ''' with its schema for any other extension.
  ''' </summary>
  Public NotInheritable Class FileHandler

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property AutoSaveFileName() As String
      Get
        Return My.Resources.AutoSaveFileName
      End Get
    End Property

    ''' <summary>The id the stand-alone editor passes to open files marked OpenInUIOnly.</summary>
    Public Shared Function CreateCallerId(ByVal callerName As String) As String
      Return Crypto.HashText(callerName)
    End Function

    ''' <summary>Loads a file; files marked OpenInUIOnly are refused.</summary>
    Public Shared Function LoadFile(ByVal fileName As String) As DataFile
      Dim dataFile As DataFile = ReadFile(fileName)
      If dataFile.OpenInUIOnly() Then Throw New QVBException(My.Resources.OpenInUIOnlyError)
      Return dataFile
    End Function

    ''' <summary>Loads any file for the caller holding the stand-alone editor's id.</summary>
    Public Shared Function LoadFile(ByVal fileName As String, ByVal callerId As String) As DataFile
      If callerId <> CreateCallerId(My.Resources.FileOpenID & My.Resources.StandAlone) Then
        Throw New QVBException(My.Resources.CallerIDError)
      End If
      Return ReadFile(fileName)
    End Function

    Public Shared Sub SaveFile(ByVal fileName As String, ByVal dataFile As DataFile)
      If dataFile Is Nothing Then Throw New ArgumentNullException("dataFile")
      Dim binary As Boolean = IsBinaryFile(fileName)
      Dim project As Settings.ProjectSettings = dataFile.UIObjects.ProjectSettings
      If Not binary AndAlso project IsNot Nothing AndAlso project.BinarySaveRequired Then
        Throw New QVBException(My.Resources.BinarySaveRequiredError)
      End If
      Using stream As New FileStream(fileName, FileMode.Create)
        If binary Then
          Call New BinaryFormatter().Serialize(stream, dataFile.DataStoreManager.DataStore)
        Else
          dataFile.DataStoreManager.DataStore.WriteXml(stream, XmlWriteMode.WriteSchema)
        End If
      End Using
      dataFile.FileName = fileName
    End Sub

    Public Shared Sub SaveTextFile(ByVal fileName As String, ByVal text As String)
      CommonFunctions.SaveTextFile(fileName, text)
    End Sub

    ''' <summary>Creates the temporary folder if needed and returns it, ending with a separator.</summary>
    Public Shared Function CreateTempPath() As String
      Dim path As String = CommonFunctions.AppTempPath()
      If Not Directory.Exists(path) Then
        Directory.CreateDirectory(path)
        SaveTextFile(path & My.Resources.SafeToDeleteFilename, My.Resources.SafeToDeleteText)
      End If
      Return path
    End Function

    ''' <summary>Deletes the files of the temporary folder; files still in use are left.</summary>
    Public Shared Sub CleanTempPath()
      Dim path As String = CommonFunctions.AppTempPath()
      If Not Directory.Exists(path) Then Return
      For Each file As String In Directory.GetFiles(path)
        Dim title As String = CommonFunctions.GetFileTitle(file, False)
        If title = My.Resources.SafeToDeleteFilename OrElse title = AutoSaveFileName Then Continue For
        Try
          IO.File.Delete(file)
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
      Next
    End Sub

    Private Shared Function IsBinaryFile(ByVal fileName As String) As Boolean
      Dim ext As String = CommonFunctions.GetExtension(fileName).ToUpperInvariant()
      Return ext = My.Resources.ExtensionQVBB.ToUpperInvariant() OrElse ext = My.Resources.ExtensionQVBBT.ToUpperInvariant()
    End Function

    Private Shared Function ReadFile(ByVal fileName As String) As DataFile
      If Not IO.File.Exists(fileName) Then Throw New QVBException(My.Resources.FileNotFound)
      Dim dataFile As New DataFile
      Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
        If IsBinaryFile(fileName) Then
          dataFile.DataStoreManager.DataStore = DirectCast(New BinaryFormatter().Deserialize(stream), DataSet)
        Else
          dataFile.DataStoreManager.DataStore.ReadXml(stream, XmlReadMode.ReadSchema)
        End If
      End Using
      dataFile.FileName = fileName
      Return dataFile
    End Function

  End Class

End Namespace
