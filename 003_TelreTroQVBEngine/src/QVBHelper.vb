Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings
Imports System.Globalization
Imports System.Reflection
Imports System.Text

''' <summary>
''' Helper functions that manage Objects, External Assemblies, Imported Namespaces and Create Code Text
''' for a Code Unit.
''' </summary>
''' <remarks></remarks>
Public Class QVBHelper

    Private mObjects As QVBObjectsDictionary
    Private mReferences As ReferenceDictionary
    Private mImportedNamespaces As ImportedNamespaceDictionary

#Region " Create New Public "

    ''' <summary>
    ''' Initializes a new instance of Helper with empty objects, references, imported namespaces.  System.Dll is
    ''' required and the System namespace is imported to support the If statement in creating code text.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        DoNew()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of Helper with the specified objects, references, imported namespaces.
    ''' </summary>
    ''' <param name="objects">The objects to be added.</param>
    ''' <param name="references">The required references to be added.</param>
    ''' <param name="importedNamespaces">The imported namespaces to be added.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objects As QVBObjectsDictionary, ByVal references As ReferenceDictionary, _
                   ByVal importedNamespaces As ImportedNamespaceDictionary)
        ' DoNew must run first, because the Add calls below need the collections it creates
        ' and must merge into the System.dll and System defaults.
        DoNew()
        AddObjects(objects)
        AddReferences(references)
        AddImportedNamespaces(importedNamespaces)
    End Sub

    ''' <summary>
    ''' DoNew initializes a new instance of Helper.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoNew()
        mObjects = New QVBObjectsDictionary()
        mReferences = New ReferenceDictionary()
        mImportedNamespaces = New ImportedNamespaceDictionary()
        ' System.dll and the System namespace are always present after construction, until one
        ' of the Clear methods removes them.
        AddReference("System.dll", ReferenceRequirement.ReqSystem)
        AddImportedNamespace("System")
    End Sub

#End Region

#Region " Objects Public "

    ''' <summary>
    ''' Adds the specified object and its assemblies to the Code Unit object.
    ''' </summary>
    ''' <param name="key">The unique key of the object.</param>
    ''' <param name="value">The object to add.</param>
    ''' <remarks>
    ''' When adding the object, add reference to the main assembly and add
    ''' imported namespace and suggested assemblies specified in the SuggestedNamespaces and
    ''' SuggestedAssemblies properties of the object if implementing IQVBObject.
    ''' </remarks>
    Public Sub AddObject(ByVal key As String, ByVal value As Object)
        ' A Nothing value is ignored silently, and no object or reference is added for it. The
        ' code text builder relies on this when it calls GetType on each stored value.
        If value IsNot Nothing Then
            mObjects.AddObject(key, value)
            Dim Assembly As Reflection.Assembly = Reflection.Assembly.GetAssembly(value.GetType())
            ' The reference is the file title of the assembly that defines the value's runtime
            ' type, taken from its Location.
            AddReference(CommonFunctions.GetFileTitle(Assembly.Location, False), ReferenceRequirement.ReqObj)
            If IsIQVBObject(value) = True Then
                ' The same file was just added as ReqObj. Because the key already exists, this
                ' call updates that entry through CopyFrom rather than adding a duplicate.
                AddReference(CommonFunctions.GetFileTitle(Assembly.Location, False), ReferenceRequirement.ReqRole)
                ' Assembly now points at the assembly that defines IQVBObject, not at the
                ' object's own assembly.
                Assembly = Reflection.Assembly.GetAssembly(GetType(IQVBObject))
                AddReference(CommonFunctions.GetFileTitle(Assembly.Location, False), ReferenceRequirement.ReqRoleObj)
                Dim QVBObject As IQVBObject = CastToIQVBObject(value)
                If QVBObject.HasRequiredAssemblies = True Then
                    ' Every required assembly of the object is recorded as ReqObjAssembly,
                    ' whatever requirement its name would otherwise get.
                    AddReferences(QVBObject.RequiredAssemblies, ReferenceRequirement.ReqObjAssembly)
                End If
                If QVBObject.HasSuggestedImports = True Then
                    AddImportedNamespaces(QVBObject.SuggestedImports)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the specified objects and their assemblies to the Code Unit object.
    ''' </summary>
    ''' <param name="objects">The objects to add.</param>
    ''' <remarks>
    ''' See AddObject(ByVal key As String, ByVal value As Object)
    ''' </remarks>
    Public Sub AddObjects(ByVal objects As QVBObjectsDictionary)
        ' Each entry goes through AddObject, so references and imports are gathered for each
        ' object as well.
        If objects IsNot Nothing AndAlso objects.Count > 0 Then
            Dim object_Renamed As KeyValuePair(Of String, Object)
            For Each object_Renamed In objects
                AddObject(object_Renamed.Key, object_Renamed.Value)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears objects.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearObjects()
        mObjects.Clear()
    End Sub

    ''' <summary>
    ''' Gets the objects.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Objects() As QVBObjectsDictionary
        Get
            Return mObjects
        End Get
    End Property

    ''' <summary>
    ''' Returns True if there is at least one object in the object collection.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasObjects() As Boolean
        If mObjects IsNot Nothing AndAlso mObjects.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Objects Private "

    ''' <summary>
    ''' Returns True if the object implements IQVBObject.
    ''' </summary>
    ''' <param name="value">The object to test.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsIQVBObject(ByVal value As Object) As Boolean
        ' Nothing is not an IQVBObject, so this returns False for Nothing.
        Dim QVBObject As IQVBObject = TryCast(value, IQVBObject)
        If QVBObject IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the object as IQVBObject, or Nothing if it does not implement IQVBObject.
    ''' </summary>
    ''' <param name="value">The object to cast.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CastToIQVBObject(ByVal value As Object) As IQVBObject
        If IsIQVBObject(value) = True Then
            ' DirectCast here cannot fail, because IsIQVBObject has just confirmed the
            ' interface.
            Return DirectCast(value, IQVBObject)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region " References Public "

    ''' <summary>
    ''' Adds the needed references specified in the collection.
    ''' </summary>
    ''' <param name="references">The references to be added. </param>
    ''' <remarks>
    ''' See AddNeededReference(ByVal fileName As String).
    ''' </remarks>
    Public Sub AddReferences(ByVal references As ReferenceDictionary)
        Dim reference As ReferenceEntry
        If references IsNot Nothing AndAlso references.Count > 0 Then
            For Each reference In references.Values
                AddReference(reference)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds all the references with a specified requirement.
    ''' </summary>
    ''' <param name="references">The references to be added. </param>
    ''' <param name="requirement">The requirement to be used.</param>
    ''' <remarks>
    ''' Used to quickly filter out "needed" references when generating imports and dim statements.
    ''' </remarks>
    Public Sub AddReferences(ByVal references As ReferenceDictionary, ByVal requirement As ReferenceRequirement)
        Dim reference As ReferenceEntry
        If references IsNot Nothing AndAlso references.Count > 0 Then
            For Each reference In references.Values
                ' The requirement is written onto each entry of the passed dictionary, so the
                ' caller's entries change too.
                AddReference(reference, requirement)
            Next reference
        End If
    End Sub

    ''' <summary>
    ''' Adds all the references with a specified requirement.
    ''' </summary>
    ''' <param name="references">The references to be added.</param>
    ''' <param name="requirement">The requirement to be used.</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub AddReferences(ByVal references As System.Collections.ObjectModel.Collection(Of String), ByVal requirement As ReferenceRequirement)
        Dim reference As String
        If references IsNot Nothing AndAlso references.Count > 0 Then
            For Each reference In references
                AddReference(reference, requirement)
            Next reference
        End If
    End Sub

    ''' <summary>
    ''' Adds the short file name to the collection of references.
    ''' </summary>
    ''' <param name="fileName">The reference to be added.</param>
    ''' <param name="requirement">The requirement of the reference.</param>
    ''' <remarks>
    ''' If the fileName (KeyName) already exists, then the requirment will be set to the maximum of the already
    ''' existing requirement or the one passed in.
    ''' </remarks>
    Public Sub AddReference(ByVal fileName As String, ByVal requirement As ReferenceRequirement)
        Dim NewReference As New ReferenceEntry(fileName, requirement)
        ' The key is the KeyName that ReferenceEntry derives from the file name, not the raw
        ' file name. A repeated file therefore updates one entry through CopyFrom instead of
        ' adding a second.
        If mReferences.ContainsKey(NewReference.KeyName) = False Then
            mReferences.Add(NewReference.KeyName, NewReference)
        Else
            Dim PreviousReference As ReferenceEntry = mReferences(NewReference.KeyName)
            PreviousReference.CopyFrom(New ReferenceEntry(fileName, requirement))
        End If
    End Sub

    ''' <summary>
    ''' Adds the short file name to the collection of references with the requirement specified.
    ''' </summary>
    ''' <param name="referenceEntry"></param>
    ''' <remarks></remarks>
    Public Sub AddReference(ByVal referenceEntry As ReferenceEntry, ByVal requirement As ReferenceRequirement)
        If referenceEntry Is Nothing Then
            Throw New ArgumentNullException("referenceEntry")
        End If
        ' This overwrites the Requirement of the caller's entry itself. When the key is new,
        ' that same instance is stored, so the caller's collection and this helper then share
        ' the entry.
        referenceEntry.Requirement = requirement
        AddReference(referenceEntry)
    End Sub

    ''' <summary>
    ''' Adds the short file name to the collection of references.
    ''' </summary>
    ''' <param name="referenceEntry"></param>
    ''' <remarks></remarks>
    Public Sub AddReference(ByVal referenceEntry As ReferenceEntry)
        AddReference(mReferences, referenceEntry)
    End Sub

    ''' <summary>
    ''' Adds a needed reference (required by object).
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <remarks></remarks>
    Public Sub AddNeededReference(ByVal fileName As String)
        ' This is a shorthand for adding a file with the ReqNeeded requirement.
        AddReference(fileName, ReferenceRequirement.ReqNeeded)
    End Sub

    ''' <summary>
    ''' Quickly clears references.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearReferences()
        ' This also removes the System.dll entry added by DoNew.
        mReferences.Clear()
    End Sub

    ''' <summary>
    ''' Quickly clears all references with a requirement.
    ''' </summary>
    ''' <param name="requirement">The requirement to be cleared.</param>
    ''' <remarks></remarks>
    Public Sub ClearReferences(ByVal requirement As ReferenceRequirement)
        ' Values are copied to an array first because removing from the dictionary while
        ' enumerating it directly would throw InvalidOperationException.
        Dim ReferenceArray As Array = mReferences.Values.ToArray()
        For Each referenceEntry As ReferenceEntry In ReferenceArray
            If referenceEntry.Requirement = requirement Then
                ' Entries are removed by their KeyName, the same key used when they were
                ' added.
                mReferences.Remove(referenceEntry.KeyName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gets references.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetReferences() As Common.ReferenceDictionary
        ' This is the live collection, so changes made through it affect this helper directly.
        Return mReferences
    End Function

    ''' <summary>
    ''' Gets references with a certain requirement.
    ''' </summary>
    ''' <param name="requirement">The requirement to be gotten.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetReferences(ByVal requirement As ReferenceRequirement) As ReferenceDictionary
        ' The returned dictionary is new, but its entries are the same objects held in
        ' mReferences, so changing one changes both.
        Dim references As New ReferenceDictionary()
        Dim reference As ReferenceEntry
        For Each reference In mReferences.Values
            If reference.Requirement = requirement Then
                references.Add(reference.KeyName, reference)
            End If
        Next
        Return references
    End Function

    ''' <summary>
    ''' Returns True if there is at least one reference in the reference collection.
    ''' </summary>
    ''' <returns>True if there is at least one reference in the reference collection.</returns>
    ''' <remarks></remarks>
    Public Function HasReferences() As Boolean
        If mReferences IsNot Nothing AndAlso mReferences.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " References Private "

    ''' <summary>
    ''' Adds all the references from one collection to another.
    ''' </summary>
    ''' <param name="newReferences"></param>
    ''' <param name="originalReferences"></param>
    ''' <remarks>
    ''' This is useful if you want to add the existing rererences from another code unit into one multi
    ''' code unit project.
    ''' </remarks>
    Public Shared Sub AddReferences(ByVal newReferences As ReferenceDictionary, ByVal originalReferences As ReferenceDictionary)
        ' An empty or Nothing source is a no-op even when newReferences is Nothing. A
        ' non-empty source with Nothing as the target throws ArgumentNullException from
        ' AddReference.
        If originalReferences IsNot Nothing AndAlso originalReferences.Count > 0 Then
            For Each reference As ReferenceEntry In originalReferences.Values
                AddReference(newReferences, reference)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a reference to the references collection.
    ''' </summary>
    ''' <param name="references">The collection to add the reference to.</param>
    ''' <param name="referenceEntry">The reference to add to the collection.</param>
    ''' <remarks>
    ''' The reference will be added with the specified requirement.  If the reference already existed,
    ''' the existing requirement will be changed to the larger of the specified and the existing.
    ''' </remarks>
    Public Shared Sub AddReference(ByVal references As ReferenceDictionary, ByVal referenceEntry As ReferenceEntry)
        If references Is Nothing Then
            Throw New ArgumentNullException("references")
        End If
        If referenceEntry Is Nothing Then
            Throw New ArgumentNullException("referenceEntry")
        End If
        If references.ContainsKey(referenceEntry.KeyName) = False Then
            ' The passed instance is stored, not a copy. A later SetRequirement or CopyFrom on
            ' it is seen by every collection holding the entry.
            references.Add(referenceEntry.KeyName, referenceEntry)
        Else
            ' An existing key keeps its original ReferenceEntry object and is updated in place
            ' through CopyFrom. Other holders of that object see the change.
            Dim existingEntry As ReferenceEntry = references(referenceEntry.KeyName)
            existingEntry.CopyFrom(referenceEntry)
        End If
    End Sub

    ''' <summary>
    ''' Sets the requirement of references in a collection.
    ''' </summary>
    ''' <param name="references"></param>
    ''' <param name="requirement"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetRequirement(ByVal references As ReferenceDictionary, ByVal requirement As ReferenceRequirement)
        If references IsNot Nothing AndAlso references.Count > 0 Then
            For Each reference As ReferenceEntry In references.Values
                ' Entries are changed in place. Any collection sharing these ReferenceEntry
                ' objects sees the new requirement.
                reference.Requirement = requirement
            Next
        End If
    End Sub

#End Region

#Region " Imported Namespaces Public "

    ''' <summary>
    ''' Adds an imported namespace to the collection.
    ''' </summary>
    ''' <param name="importedNamespace">The namespace to add.</param>
    ''' <remarks>
    ''' If the namespace already exists, you will not get a duplicate namespace but no error will occur.
    ''' </remarks>
    Public Sub AddImportedNamespace(ByVal importedNamespace As String)
        ' In VB, comparing a string with Nothing treats Nothing as "", so this test rejects
        ' both Nothing and empty strings. Trim then rejects whitespace-only names. The key is
        ' upper-cased with the invariant culture, so a name differing only in case is silently
        ' skipped and the casing added first is kept. The stored value itself is not trimmed.
        If importedNamespace <> Nothing AndAlso importedNamespace.Trim.Length > 0 AndAlso mImportedNamespaces.ContainsKey(importedNamespace.ToUpperInvariant) = False Then
            mImportedNamespaces.Add(importedNamespace.ToUpperInvariant(), importedNamespace)
        End If
    End Sub

    ''' <summary>
    ''' Adds imported namespaces to the collection.
    ''' </summary>
    ''' <param name="importedNamespaces">The namespaces to add.</param>
    ''' <remarks></remarks>
    Public Sub AddImportedNamespaces(ByVal importedNamespaces As System.Collections.ObjectModel.Collection(Of String))
        If importedNamespaces IsNot Nothing AndAlso importedNamespaces.Count > 0 Then
            Dim importedNamespace As String
            For Each importedNamespace In importedNamespaces
                AddImportedNamespace(importedNamespace)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds imported namespaces to the collection.
    ''' </summary>
    ''' <param name="importedNamespaces">The namespaces to add.</param>
    ''' <remarks></remarks>
    Public Sub AddImportedNamespaces(ByVal importedNamespaces As ImportedNamespaceDictionary)
        If importedNamespaces IsNot Nothing AndAlso importedNamespaces.Count > 0 Then
            Dim importedNamespace As String
            For Each importedNamespace In importedNamespaces.Values
                AddImportedNamespace(importedNamespace)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears all imported namespaces in the collection.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearImportedNamespaces()
        ' This also removes the System namespace added by DoNew. ShortTypeText then has
        ' nothing to loop over when VB code text is created.
        mImportedNamespaces.Clear()
    End Sub

    ''' <summary>
    ''' Gets the collection of imported namespaces.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ImportedNamespaces() As ImportedNamespaceDictionary
        Get
            Return mImportedNamespaces
        End Get
    End Property

    ''' <summary>
    ''' Gets the a list of imported namespaces in the collection.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImportedNamespacesList() As String()
        If mImportedNamespaces IsNot Nothing AndAlso mImportedNamespaces.Count > 0 Then
            ' VB array bounds are upper bounds, so a Count of 3 gives indices 0 to 2.
            Dim Namespaces(mImportedNamespaces.Count - 1) As String
            Dim Counter As Integer = 0
            Dim importedNamespace As String
            For Each importedNamespace In mImportedNamespaces.Values
                Namespaces(Counter) = importedNamespace
                Counter += 1
            Next
            Return Namespaces
        Else
            ' Callers get Nothing, not an empty array, when there are no namespaces.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets the list of imported namespaces in scope order.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This method is used to remove the longest matching leading namespaces first.</remarks>
    Public Function GetImportedNamespacesByDepth() As String()
        If HasImportedNamespaces() = True Then

            'Load a sorted array of namespaces by depth
            Dim SortedDictionary As New SortedDictionary(Of String, String)
            Dim importedNamespace As String
            For Each importedNamespace In mImportedNamespaces.Values
                Dim SplitNames As String() = Split(importedNamespace, ".")
                ' The key is the dot-separated segment count padded to six digits, then "_"
                ' and the name, so string order matches depth order. For example,
                ' "System.Text" becomes "000002_System.Text". Without the padding, a depth of
                ' 10 would sort before a depth of 9. Keys cannot collide, because
                ' AddImportedNamespace already rejects names that differ only in case.
                Dim Index As String = Format(SplitNames.Length, "000000") & "_" & importedNamespace
                SortedDictionary.Add(Index, importedNamespace)
            Next importedNamespace

            'Create a reverse array by depth
            Dim SortedArray(SortedDictionary.Count - 1) As String
            ' Filling the array from the last index down reverses the ascending dictionary
            ' order, so the deepest namespaces come first. For example, System, System.Text
            ' and TelreTro.QVB.Common come out as TelreTro.QVB.Common, System.Text, System.
            Dim Counter As Integer = SortedDictionary.Count - 1
            Dim Namespace2 As String
            For Each Namespace2 In SortedDictionary.Values
                SortedArray(Counter) = Namespace2
                Counter -= 1
            Next Namespace2
            Return SortedArray
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True if there is at least one imported namespace in the collection.
    ''' </summary>
    ''' <returns>True if there is at least one imported namespace in the collection.</returns>
    ''' <remarks></remarks>
    Public Function HasImportedNamespaces() As Boolean
        If mImportedNamespaces IsNot Nothing AndAlso mImportedNamespaces.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Imported Namespaces Private "


#End Region

#Region " Code Text Public "

    ''' <summary>
    ''' Creates a code text string with the assumption that the current compiler selection is the one
    ''' to be used.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateCodeText(ByVal compiler As QVBCompilerType) As String
        ' Any compiler value other than VB produces C# text.
        If compiler = QVBCompilerType.VB Then
            Return CreateCodeTextVB()
        Else
            Return CreateCodeTextCSharp()
        End If
    End Function

#End Region

#Region " Code Text Private "

    ''' <summary>
    ''' Creates a code text string for VB.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateCodeTextVB() As String
        Dim codePack As New CodePack()
        codePack.CompilerType = QVBCompilerType.VB
        codePack.CompilerNamespace = "Imports " & My.Resources.DefaultImportedNamespaceVB
        codePack.ImportsComment = "'Add Imports statements here.  References can be set from Options|References."
        codePack.ImportsKeyword = "Imports {0}"
        codePack.NamespaceComment = "'Namespace {0}, Class {1} and Sub {2} must be exact."
        codePack.NamespaceKeyword = "Namespace {0}"
        codePack.ClassKeyword = "Public Class {0}"
        ' The VB signature carries its own line break because it is appended without one. The
        ' C# version ends with the opening brace instead.
        codePack.SubMainKeyword = vbTab & "Public Sub {0}({1})" & vbCrLf
        codePack.SubMainParameters = "ByRef objects As {0}, ByVal commands As {1}"
        codePack.ExternalLinksComment1 = "'This section is required to access internal and external objects."
        codePack.ExternalLinksComment2 = "'Comment out UI objects such as Output and Workspace if running code outside the editor."
        codePack.ExternalLinks1 = vbTab & vbTab & "Dim {0} As {1} = "
        codePack.ExternalLinks2 = "DirectCast(objects.Item(""{0}""), {1})"
        codePack.SampleCodeComment = "'Insert your code here.  Sample(s) below."
        codePack.SampleEntry = vbTab & vbTab & "{0}"
        codePack.SampleEntryAsComment = vbTab & vbTab & "'{0}.SampleProperty = ""Hello World"""
        ' This line is appended as is, not formatted, so it needs no placeholders or escaped
        ' braces.
        codePack.SampleCommandLineAsComment = vbTab & vbTab & "'Dim Arg as String = commands.FirstArg"
        codePack.EndSubKeyword = vbTab & "End Sub"
        codePack.AddMoreCodeComment = "'Add new Functions or Methods here."
        codePack.EndClassKeyword = "End Class"
        codePack.AddMoreClassesComment = "'Add new Classes here."
        codePack.EndNamespaceComment = "'This must be the last line."
        codePack.EndNamespaceKeyword = "End Namespace"
        Dim CodeText As String = CreateCodeTextMain(codePack)
        Return CodeText
    End Function


    ''' <summary>
    ''' Creates a code text string for C#.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateCodeTextCSharp() As String
        Dim codePack As New CodePack()
        codePack.CompilerType = QVBCompilerType.CSharp
        codePack.CompilerNamespace = "using " & My.Resources.DefaultImportedNamespaceCSharp & ";"
        codePack.ImportsComment = "//Add using statements here.  References can be set from Options|References."
        codePack.ImportsKeyword = "using {0};"
        codePack.NamespaceComment = "//namespace {0}, class {1} and {2}() must be exact."
        ' "{{" is the escape for a literal "{", because this string goes through
        ' String.Format. End strings such as EndSubKeyword are appended without formatting and
        ' use single braces.
        codePack.NamespaceKeyword = "namespace {0}" & vbCrLf & "{{"
        codePack.ClassKeyword = "public class {0}" & vbCrLf & "{{"
        codePack.SubMainKeyword = vbTab & "public void {0}({1})" & vbCrLf & vbTab & "{{"
        codePack.SubMainParameters = "ref {0} objects, {1} commands"
        codePack.ExternalLinksComment1 = "//This section is required to access internal and external objects."
        codePack.ExternalLinksComment2 = "//Comment out UI objects such as Output and Workspace if running code outside the editor."
        ' In every ExternalLinks template, {0} is the variable name and {1} is the type. C#
        ' swaps their positions in the text.
        codePack.ExternalLinks1 = vbTab & vbTab & "{1} {0} = "
        codePack.ExternalLinks2 = "({1})objects[""{0}""];"
        codePack.SampleCodeComment = "//Insert your code here.  Sample(s) below."
        codePack.SampleEntry = vbTab & vbTab & "{0};"
        codePack.SampleEntryAsComment = vbTab & vbTab & "//{0}.SampleProperty = ""Hello World"""
        codePack.SampleCommandLineAsComment = vbTab & vbTab & "//String Arg = commands.FirstArg();"
        codePack.EndSubKeyword = vbTab & "} //End Sub"
        codePack.AddMoreCodeComment = "//Add new Functions or Methods here."
        codePack.AddMoreClassesComment = "//Add new Classes here."
        codePack.EndClassKeyword = "}"
        codePack.EndNamespaceComment = "//This must be the last line."
        codePack.EndNamespaceKeyword = "} //End Namespace"
        Dim CodeText As String = CreateCodeTextMain(codePack)
        Return CodeText
    End Function

    ''' <summary>
    ''' Creates code based on a code pack.
    ''' </summary>
    ''' <param name="codePack"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateCodeTextMain(ByVal codePack As CodePack) As String
        Dim sb As New StringBuilder("")

        'Add compiler namespace
        sb.Append(codePack.ImportsComment & vbCrLf)
        sb.Append(codePack.CompilerNamespace & vbCrLf)

        'Add the namespaces
        If HasImportedNamespaces() Then
            Dim ImportedNamespaces As String() = GetImportedNamespacesList()
            Dim NamespaceEntry As String
            For Each NamespaceEntry In ImportedNamespaces
                sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ImportsKeyword, NamespaceEntry) & vbCrLf)
            Next
        End If

        'Add the Namespace, Class and Sub/Main
        sb.Append(vbCrLf)
        sb.Append(String.Format(CultureInfo.CurrentCulture, codePack.NamespaceComment, My.Resources.DefaultNamespaceName, My.Resources.DefaultClassName, My.Resources.DefaultSubMainName) & vbCrLf)
        sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.NamespaceKeyword, My.Resources.DefaultNamespaceName) & vbCrLf & vbCrLf)
        sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ClassKeyword, My.Resources.DefaultClassName) & vbCrLf)

        'Add the Sub
        sb.Append(vbCrLf)
        ' These parameter types go through ShortTypeText, so in VB an imported namespace
        ' shortens them like any other type.
        Dim ObjectsType As Type = GetType(QVBObjectsDictionary)
        Dim CommandsType As Type = GetType(Commands)
        Dim SubMainParams As String = String.Format(CultureInfo.InvariantCulture, codePack.SubMainParameters, ShortTypeText(ObjectsType, codePack.CompilerType), ShortTypeText(CommandsType, codePack.CompilerType))
        sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.SubMainKeyword, My.Resources.DefaultSubMainName, SubMainParams))

        'Add the links to external objects
        sb.Append(vbCrLf)
        If mObjects IsNot Nothing AndAlso mObjects.Count > 0 Then
            sb.Append(vbTab & vbTab & codePack.ExternalLinksComment1 & vbCrLf)
            sb.Append(vbTab & vbTab & codePack.ExternalLinksComment2 & vbCrLf)
            Dim obj As KeyValuePair(Of String, Object)
            For Each obj In mObjects
                ' IQVBObject values are named by SuggestedName. Other values use their
                ' dictionary key as the variable name.
                If IsIQVBObject(obj.Value) = True Then
                    Dim QVBObject As IQVBObject = CastToIQVBObject(obj.Value)
                    Dim SuggestedName As String = QVBObject.SuggestedName()
                    sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ExternalLinks1, SuggestedName, ShortTypeText(QVBObject.GetType(), codePack.CompilerType)))
                    sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ExternalLinks2, SuggestedName, ShortTypeText(QVBObject.GetType(), codePack.CompilerType)) & vbCrLf)
                Else
                    Dim Value As Object = obj.Value
                    Dim Key As String = obj.Key
                    ' AddObject never stores Nothing, which this GetType call depends on.
                    sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ExternalLinks1, Key, ShortTypeText(Value.GetType(), codePack.CompilerType)))
                    sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.ExternalLinks2, Key, ShortTypeText(Value.GetType(), codePack.CompilerType)) & vbCrLf)
                End If
            Next obj
            sb.Append(vbCrLf)
        End If

        'Add sample code
        sb.Append(vbTab & vbTab & codePack.SampleCodeComment & vbCrLf)
        If mObjects IsNot Nothing AndAlso mObjects.Count > 0 Then
            Dim obj As KeyValuePair(Of String, Object)
            For Each obj In mObjects
                Dim QVBObject As IQVBObject = TryCast(obj.Value, IQVBObject)
                ' Sample lines are written only when the object supplies a non-empty list for
                ' this compiler. Otherwise one commented placeholder line is written, using
                ' the object's key.
                If QVBObject IsNot Nothing AndAlso QVBObject.SampleEntries(codePack.CompilerType) IsNot Nothing AndAlso QVBObject.SampleEntries(codePack.CompilerType).Count > 0 Then
                    Dim sampleEntry As String
                    For Each sampleEntry In QVBObject.SampleEntries(codePack.CompilerType)
                        sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.SampleEntry, sampleEntry) & vbCrLf)
                    Next
                Else
                    sb.Append(String.Format(CultureInfo.InvariantCulture, codePack.SampleEntryAsComment, obj.Key) & vbCrLf)
                End If
            Next
        End If
        ' The command line sample is written even when there are no objects.
        sb.Append(codePack.SampleCommandLineAsComment & vbCrLf)

        'End the sub/main
        sb.Append(vbCrLf)
        sb.Append(codePack.EndSubKeyword & vbCrLf)
        sb.Append(vbCrLf)

        'End the class and namespace
        sb.Append(vbTab & codePack.AddMoreCodeComment & vbCrLf)
        sb.Append(vbCrLf)
        sb.Append(codePack.EndClassKeyword & vbCrLf)
        sb.Append(vbCrLf)
        sb.Append(codePack.AddMoreClassesComment & vbCrLf)
        sb.Append(vbCrLf)
        sb.Append(codePack.EndNamespaceComment & vbCrLf)
        sb.Append(codePack.EndNamespaceKeyword & vbCrLf)

        'Return the text string
        Return sb.ToString
    End Function

    Private Function ShortTypeText(ByVal Type As Type, ByVal CompilerType As QVBCompilerType) As String
        Dim LongName As String = Type.ToString
        ' Only VB output is shortened; C# text always gets the full name from Type.ToString.
        If CompilerType = QVBCompilerType.VB AndAlso HasImportedNamespaces() Then
            Dim importedNamespace As String
            ' Deepest namespaces are tried first so the longest matching prefix is removed.
            ' With System and System.Text imported, "System.Text.StringBuilder" becomes
            ' "StringBuilder". If System were removed first, "Text.StringBuilder" would be
            ' left and would no longer match System.Text. GetImportedNamespacesByDepth returns
            ' Nothing when there are no imported namespaces, so the loop is skipped then.
            For Each importedNamespace In GetImportedNamespacesByDepth()
                ' The trailing "." keeps "System" from matching a type in a namespace such as
                ' "SystemX". The match ignores case, like the upper-cased keys of the
                ' namespace collection.
                If LongName.StartsWith(importedNamespace & ".", System.StringComparison.OrdinalIgnoreCase) = True Then
                    LongName = LongName.Remove(0, importedNamespace.Length + 1)
                End If
            Next importedNamespace
        End If
        Return LongName
    End Function

#End Region

    ''' <summary>
    ''' Holds one language's text templates for CreateCodeTextMain. Fields named Keyword or
    ''' Links are String.Format patterns whose placeholders must match the arguments supplied
    ''' there.
    ''' </summary>
    Private Structure CodePack
        Friend CompilerType As QVBCompilerType
        Friend CompilerNamespace As String
        Friend ImportsComment As String
        Friend ImportsKeyword As String
        Friend NamespaceComment As String
        Friend NamespaceKeyword As String
        Friend ClassKeyword As String
        Friend SubMainKeyword As String
        Friend SubMainParameters As String
        Friend ExternalLinksComment1 As String
        Friend ExternalLinksComment2 As String
        Friend ExternalLinks1 As String
        Friend ExternalLinks2 As String
        Friend SampleCodeComment As String
        Friend SampleEntry As String
        Friend SampleEntryAsComment As String
        Friend SampleCommandLineAsComment As String
        Friend EndSubKeyword As String
        Friend AddMoreCodeComment As String
        Friend EndClassKeyword As String
        Friend AddMoreClassesComment As String
        Friend EndNamespaceComment As String
        Friend EndNamespaceKeyword As String
    End Structure

End Class
