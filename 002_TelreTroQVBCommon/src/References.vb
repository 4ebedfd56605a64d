Imports System.Globalization
Imports TelreTro.QVB.Common.CommonTypes

''' <summary>
''' An assembly a script references. FileName is what the user or host gave; SetTarget finds the
''' file in the reference folders and sets Target (what the compiler gets), TargetResolution (the
''' full path found) and Validity.
''' </summary>
<Serializable()>
Public Class ReferenceEntry

    ''' <summary>
    ''' FileName and Requirement are the only members the XML settings keep; the XmlIgnore members
    ''' below are results of SetTarget and are rebuilt after loading.
    ''' </summary>
    Public Property FileName As String = ""
    Public Property Requirement As ReferenceRequirement = ReferenceRequirement.Required
    <Xml.Serialization.XmlIgnore()> Public Property Target As String = ""
    <Xml.Serialization.XmlIgnore()> Public Property TargetResolution As String = ""
    <Xml.Serialization.XmlIgnore()> Public Property TargetSpecialType As ReferenceSpecialType = ReferenceSpecialType.None
    <Xml.Serialization.XmlIgnore()> Public Property Validity As ReferenceValidity = ReferenceValidity.Unknown

    ''' <summary>
    ''' The parameterless form leaves FileName "" and Requirement Required; XmlSerializer needs such
    ''' a constructor to rebuild entries from the settings.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal fileName As String)
        Me.New(fileName, ReferenceRequirement.Required)
    End Sub

    Public Sub New(ByVal fileName As String, ByVal requirement As ReferenceRequirement)
        ' The name is trimmed so stray spaces do not change KeyName or the file lookups; a Nothing
        ' name throws here.
        Me.FileName = fileName.Trim()
        Me.Requirement = requirement
    End Sub

    ''' <summary>The file title in upper case, e.g. SYSTEM.DLL: one entry per assembly file.</summary>
    Public ReadOnly Property KeyName As String
        Get
            ' Two entries with different folders but the same title share a key: C:\Lib\System.dll
            ' and System.dll both give SYSTEM.DLL, so a dictionary keeps only one of them.
            Return FileTitle.ToUpperInvariant()
        End Get
    End Property

    Public ReadOnly Property FileTitle As String
        Get
            Return CommonFunctions.GetFileTitle(FileName, False)
        End Get
    End Property

    ''' <summary>The folder part of FileName; "" for a plain file title.</summary>
    Public ReadOnly Property FilePath As String
        Get
            ' A bare title such as "System.dll" gives "" from GetDirectoryName, and VB treats a
            ' Nothing result as equal to "". SetTarget uses this to choose between checking the
            ' given path and searching the folders.
            Return If(IO.Path.GetDirectoryName(FileName) = "", "", CommonFunctions.GetFilePath(FileName))
        End Get
    End Property

    Public ReadOnly Property IsRequiredText As String
        Get
            ' Relies on the enum order: only ReqNeeded through ReqSystem give yes, while User,
            ' Optional and Required give no.
            Return CommonFunctions.YesNo(Requirement > ReferenceRequirement.Required)
        End Get
    End Property

    Public ReadOnly Property RequirementText As String
        Get
            ' The three user levels share one text; each higher level has its own, and Else covers
            ' numbers outside the enum.
            Select Case Requirement
                Case ReferenceRequirement.User, ReferenceRequirement.Optional, ReferenceRequirement.Required
                    Return My.Resources.ReferenceUser
                Case ReferenceRequirement.ReqNeeded
                    Return My.Resources.ReferenceNeeded
                Case ReferenceRequirement.ReqObj
                    Return My.Resources.ReferenceObjectHome
                Case ReferenceRequirement.ReqRole
                    Return My.Resources.ReferenceIQVBObjectTypeHome
                Case ReferenceRequirement.ReqRoleObj
                    Return My.Resources.ReferenceIQVBObjectHome
                Case ReferenceRequirement.ReqObjAssembly
                    Return My.Resources.ReferenceIQVBObjectRequired
                Case ReferenceRequirement.ReqSystem
                    Return My.Resources.ReferenceIQVBObjectMandetory
                Case Else
                    Return My.Resources.ReferenceUnknown
            End Select
        End Get
    End Property

    Public ReadOnly Property ValidityText As String
        Get
            Select Case Validity
                Case ReferenceValidity.Valid
                    Return My.Resources.OK
                Case ReferenceValidity.NotFound
                    Return My.Resources.NA
                Case Else
                    Return My.Resources.QuestionMark
            End Select
        End Get
    End Property

    Public ReadOnly Property PathText As String
        Get
            ' Framework references show the framework note instead of a folder; any other entry
            ' shows the not-available text until a resolution marks it Valid.
            If TargetSpecialType = ReferenceSpecialType.NETPath Then Return ReferencePathEntry.DotNETSystem
            If Validity <> ReferenceValidity.Valid Then Return My.Resources.NA
            Return CommonFunctions.GetFilePath(TargetResolution)
        End Get
    End Property

    ''' <summary>The assembly's full name, or "" when the file was not found.</summary>
    Public ReadOnly Property TargetFullName As String
        Get
            ' The guard keeps the assembly-name lookup off files that were not found; the pair's
            ' Value1 is the name returned.
            If Validity <> ReferenceValidity.Valid Then Return ""
            Return CommonFunctions.GetAssemblyFullName(TargetResolution).Value1
        End Get
    End Property

    ''' <summary>
    ''' Looks for the file: a name with a folder where it says, a title in each reference folder in
    ''' order. Framework assemblies are passed to the compiler by title, others by full path.
    ''' </summary>
    Public Sub SetTarget(ByVal referencePaths As ReferencePathsDictionary)
        ' Every result is reset first, so nothing from an earlier resolution survives; if no file
        ' is found the entry ends NotFound with both targets equal to FileName.
        Target = FileName
        TargetResolution = FileName
        TargetSpecialType = ReferenceSpecialType.None
        Validity = ReferenceValidity.NotFound
        ' A name with a folder is only checked where it points; the reference folders are never
        ' searched for it.
        If FilePath <> "" Then
            If IO.File.Exists(FileName) Then Validity = ReferenceValidity.Valid
            Return
        End If
        If referencePaths Is Nothing Then Return
        ' Folders are tried in the dictionary's enumeration order and the first one holding the
        ' title wins, so a title present in two folders resolves to the earlier one.
        For Each path As ReferencePathEntry In referencePaths.Values
            ' Folders with an empty Path are skipped; the candidate is the folder passed through
            ' FixPath with FileTitle appended.
            If path.Path <> "" AndAlso IO.File.Exists(CommonFunctions.FixPath(path.Path) & FileTitle) Then
                TargetResolution = CommonFunctions.FixPath(path.Path) & FileTitle
                TargetSpecialType = path.SpecialType
                ' From a framework folder Target keeps the bare name, e.g. "System.dll", while
                ' TargetResolution gets the full path; from any other folder both hold the full
                ' path.
                If path.SpecialType <> ReferenceSpecialType.NETPath Then Target = TargetResolution
                Validity = ReferenceValidity.Valid
                Return
            End If
        Next
    End Sub

    ''' <summary>Resolves the entry and describes it for the properties box.</summary>
    Public Function GetInfo(ByVal referencePaths As ReferencePathsDictionary) As Binary(Of ReferenceValidity, String)
        ' Resolving first makes the text match the current folders, and it also updates this
        ' entry's Target, TargetResolution and Validity as a side effect.
        SetTarget(referencePaths)
        Dim text As String = FileName & vbCrLf & RequirementText & vbCrLf & ValidityText & " " & TargetResolution & vbCrLf & TargetFullName
        If referencePaths IsNot Nothing Then
            text &= vbCrLf & vbCrLf & My.Resources.ReferencePathText & ":"
            For Each path As ReferencePathEntry In referencePaths.Values
                ' Hidden folders still take part in the search but are left out of this listing.
                If Not path.Hidden Then text &= vbCrLf & path.Name & ": " & path.PathText
            Next
        End If
        Return New Binary(Of ReferenceValidity, String)(Validity, text)
    End Function

    ''' <summary>Takes the other entry's values, keeping the higher of the two requirements.</summary>
    Public Sub CopyFrom(ByVal entry As ReferenceEntry)
        If entry Is Nothing Then Throw New ArgumentNullException("entry")
        ' The higher requirement is taken before any field is overwritten: Required against
        ' ReqSystem keeps ReqSystem, ReqObj against User keeps ReqObj.
        Dim higher As ReferenceRequirement = If(entry.Requirement > Requirement, entry.Requirement, Requirement)
        ' All other values, resolved ones included, come from the other entry, so the copy needs
        ' no new SetTarget.
        FileName = entry.FileName
        Target = entry.Target
        TargetResolution = entry.TargetResolution
        TargetSpecialType = entry.TargetSpecialType
        Validity = entry.Validity
        Requirement = higher
    End Sub

    Public Overrides Function ToString() As String
        Return FileName
    End Function

End Class

''' <summary>References keyed by KeyName (case-insensitive).</summary>
<Serializable()>
Public Class ReferenceDictionary
    Inherits Dictionary(Of String, ReferenceEntry)

    Public Sub New()
        ' The OrdinalIgnoreCase comparer makes lookups case-insensitive even for keys that were
        ' not upper-cased.
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Sub New(ByVal saveArray As ReferenceSaveArray)
        Me.New()
        If saveArray Is Nothing OrElse saveArray.ReferenceEntries Is Nothing Then Return
        For Each entry As ReferenceEntry In saveArray.ReferenceEntries
            ' An entry whose KeyName is already present is dropped, so the first of two System.dll
            ' entries wins; kept entries are rebuilt from FileName and Requirement only, staying
            ' Unknown until SetTargets.
            If Not ContainsKey(entry.KeyName) Then Add(entry.KeyName, New ReferenceEntry(entry.FileName, entry.Requirement))
        Next
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Sub SetTargets(ByVal referencePaths As ReferencePathsDictionary)
        For Each entry As ReferenceEntry In Values
            entry.SetTarget(referencePaths)
        Next
    End Sub

    ''' <summary>True when every reference was found by the last SetTargets.</summary>
    Public Function IsValid() As Boolean
        ' An empty dictionary counts as valid, because All is True when there are no entries.
        Return Values.All(Function(entry) entry.Validity = ReferenceValidity.Valid)
    End Function

    Public Function FindByTargetFullName(ByVal fullName As String) As ReferenceEntry
        ' Returns Nothing when no entry matches; unresolved entries have TargetFullName "", so an
        ' empty fullName matches the first of them.
        Return Values.FirstOrDefault(Function(entry) entry.TargetFullName = fullName)
    End Function

    Public Function CopyMe() As ReferenceDictionary
        Return CommonFunctions.Clone(Me)
    End Function

    ''' <summary>The form kept in the settings; requiredOnly keeps only the user's Required references.</summary>
    Public Function ToReferenceSaveArray(ByVal requiredOnly As Boolean) As ReferenceSaveArray
        Dim saveArray As New ReferenceSaveArray
        ' With requiredOnly the filter keeps exactly Requirement Required: User, Optional and
        ' every higher level are left out.
        saveArray.ReferenceEntries = Values.Where(Function(entry) Not requiredOnly OrElse entry.Requirement = ReferenceRequirement.Required).ToArray()
        Return saveArray
    End Function

End Class

''' <summary>Array form of a ReferenceDictionary, for XML settings.</summary>
<Serializable()>
Public Class ReferenceSaveArray
    ''' <summary>
    ''' A plain array is kept because XmlSerializer cannot write a Dictionary; ReferenceDictionary's
    ''' constructor turns it back into one.
    ''' </summary>
    Public Property ReferenceEntries As ReferenceEntry()
End Class

''' <summary>A folder searched for references.</summary>
<Serializable()>
Public Class ReferencePathEntry

    Public Property Name As String
    Public Property Path As String
    Public Property Hidden As Boolean
    Public Property SpecialType As ReferenceSpecialType

    Public Sub New(ByVal name As String, ByVal path As String, ByVal hidden As Boolean, ByVal specialType As ReferenceSpecialType)
        Me.Name = name
        Me.Path = path
        Me.Hidden = hidden
        Me.SpecialType = specialType
    End Sub

    Public Shared ReadOnly Property NoFileLoaded As String
        Get
            Return My.Resources.NoFileLoaded
        End Get
    End Property

    Public Shared ReadOnly Property DotNETSystem As String
        Get
            Return My.Resources.DotNETSystem
        End Get
    End Property

    Public ReadOnly Property KeyName As String
        Get
            Return Name.ToUpperInvariant()
        End Get
    End Property

    ''' <summary>The path shown to the user: the framework note, the no-file note or the folder.</summary>
    Public ReadOnly Property PathText As String
        Get
            ' The framework note takes precedence even for a framework entry whose Path is empty.
            If SpecialType = ReferenceSpecialType.NETPath Then Return DotNETSystem
            If Path = "" Then Return NoFileLoaded
            Return Path
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Path
    End Function

End Class

''' <summary>Reference folders keyed by KeyName (case-insensitive), searched in order.</summary>
<Serializable()>
Public Class ReferencePathsDictionary
    Inherits Dictionary(Of String, ReferencePathEntry)

    Public Sub New()
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class

''' <summary>Imported namespaces keyed by the upper-case name.</summary>
<Serializable()>
Public Class ImportedNamespaceDictionary
    Inherits Dictionary(Of String, String)

    Public Sub New()
    End Sub

    ''' <summary>One namespace per line, as kept in the settings.</summary>
    Public Sub New(ByVal namespaces As String)
        ' Lines may end in CR LF or LF alone; empty lines are dropped by the split,
        ' whitespace-only lines by the Trim test, and a Nothing string gives no entries.
        For Each line As String In If(namespaces, "").Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The key is the trimmed name in upper case, the value the trimmed name as written, so
            ' "System.Linq" then "system.linq" keeps one key SYSTEM.LINQ with value "System.Linq".
            If line.Trim() <> "" AndAlso Not ContainsKey(line.Trim().ToUpperInvariant()) Then Add(line.Trim().ToUpperInvariant(), line.Trim())
        Next
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
