''' <summary>
''' Holds a file name and a full name; BrowserManager skips entries whose FullName is empty and
''' loads the rest with Assembly.Load by FullName.
''' </summary>
Public Class ReferenceFile

#Region " Construction Methods "
  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' ReferenceFile - Constructors
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  Public Sub New(fileName As String, fullName As String)
    _FileName = fileName
    _FullName = fullName
  End Sub
#End Region

#Region " Properties "
  Public Property FileName As String
  Public Property FullName As String
#End Region

End Class
