Imports System.Data
Imports System.Security.Cryptography
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel
Imports System.Text

Namespace FileManager


    ''' <summary>
    ''' Keeps named tables in one DataSet: settings tables keyed by section and property, record
    ''' tables keyed by Key with string fields F0 to Fn-1, and image tables keyed by Key with a byte
    ''' array. Most methods that take a table name also make it the current table, so later calls
    ''' without a name use it.
    ''' </summary>
    <Serializable()> Public Class DataStoreManager
#Region " Constants "
        Private Const TABLE_HASH As String = "HashTable"
        Private Const TXT_FILESETTINGS As String = "DataStoreManager"
        Private Const TXT_SECTION As String = "Section"
        Private Const TXT_PROPERTY As String = "Property"
        Private Const TXT_VALUE As String = "value"
        Private Const TXT_KEY As String = "Key"
        Private Const TXT_SETTINGFILTER As String = "Section = '{0}' and Property = '{1}'"
        Private Const TXT_RECORDFILTER As String = "Key = '{0}'"
#End Region

#Region " Members "
        Private _CurrentTable As String = ""
        Private _DataStore As System.Data.DataSet
        Private _CurrentSection As String = ""
#End Region

#Region " Public Methods "

        Public Sub New()
            _DataStore = New DataSet(TXT_FILESETTINGS)
            ' An invariant locale keeps Select filters and string comparisons in the store
            ' independent of the machine's culture, so settings saved on one machine read the same
            ' on another.
            Me._DataStore.Locale = Globalization.CultureInfo.InvariantCulture
        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Table used to store the Hash keys
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property HashtableName() As String
            Get
                Return TABLE_HASH
            End Get
        End Property


        Public Property DataStore() As System.Data.DataSet
            Get
                Return _DataStore
            End Get
            Set(ByVal Value As System.Data.DataSet)
                _DataStore = Value
            End Set
        End Property

        ''' <summary>
        ''' Current Tables
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Changing tables on a Datastorage file wil only change the Current datastore table. 
        ''' This is usefull to handle different set of values on the same DataStore. One use is 
        ''' persistent workarea properties</remarks>
        <Xml.Serialization.XmlIgnore()> _
        Public Property CurrentTable() As String
            Get
                Return _CurrentTable
            End Get
            Set(ByVal Value As String)
                ' The setter creates a table only when the name changes, and it always creates a
                ' settings table with Section, Property and value columns. Record and image tables
                ' must therefore be made with CreateRecordTable or CreateImageTable before their
                ' first save or read, or they get the settings layout. Assigning the same name,
                ' including the initial empty name, creates nothing.
                If Value <> _CurrentTable Then
                    If Not IsTable(Value) Then
                        CreateTable(Value)
                    End If
                    _CurrentTable = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CurrentTable and CurrentSection are left out of XML serialization, so after such a load
        ''' both start empty and must be set before using the overloads that rely on them.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property CurrentSection() As String
            Get
                Return _CurrentSection
            End Get
            Set(ByVal Value As String)
                _CurrentSection = Value
            End Set
        End Property
#End Region

#Region " Internal Methods "

        '''<summary>Begin Load Data Operation</summary>
        Friend Sub BeginLoadData()
            ' CurrentTable must name an existing table; an unknown or empty name gives Nothing
            ' here. Each BeginLoadData needs a matching EndLoadData, which re-enables constraint
            ' checks and may throw on rows loaded in between.
            Me.DataStore.Tables(Me.CurrentTable).BeginLoadData()
        End Sub

        '''<summary>End Load Data Operation</summary>
        Friend Sub EndLoadData()
            Me.DataStore.Tables(Me.CurrentTable).EndLoadData()
        End Sub

        '''<summary>SaveRecord in CurrentTable</summary>
        Friend Sub SaveRecord(ByVal key As String, ByVal fields() As Object)
            SaveRecord(Me.CurrentTable, key, fields)
        End Sub

        '''<summary>SaveRecord</summary>
        Friend Sub SaveRecord(ByVal tableName As String, ByVal key As String, ByVal fields() As Object)
            Me.CurrentTable = tableName
            AddRecord(tableName, key, fields)
        End Sub

        '''<summary>SaveImage in CurrentTable</summary>
        Friend Sub SaveImage(ByVal key As String, ByVal image As Byte())
            SaveImage(Me.CurrentTable, key, image)
        End Sub

        '''<summary>SaveImage</summary>
        Friend Sub SaveImage(ByVal tableName As String, ByVal key As String, ByVal image As Byte())
            Me.CurrentTable = tableName
            AddImageEntry(tableName, key, image)
        End Sub

        '''<summary>
        ''' Create New Image Table
        ''' </summary>
        ''' <param name="tableName">Name of the table to be created</param>
        ''' <remarks></remarks>
        Friend Sub CreateImageTable(ByVal tableName As String)
            If IsTable(tableName) Then Throw New QVBException("Table already exists.")
            With _DataStore.Tables.Add(tableName)
                .Columns.Add(TXT_KEY, GetType(System.String))
                .Columns.Add("Image", GetType(System.Byte()))
                Dim keys(0) As DataColumn
                ' Column lookup by name is case-insensitive when no other column differs only in
                ' case, so "key" finds the Key column added above.
                keys(0) = .Columns("key")
                .PrimaryKey = keys
            End With
        End Sub

        '''<summary>ReadRecord from CurrentTable</summary>
        Friend Function ReadRecord(ByVal key As String) As String()
            Return ReadRecord(CurrentTable, key, Nothing)
        End Function

        '''<summary>ReadRecord from CurrentTable</summary>
        Friend Function ReadRecord(ByVal key As String, ByVal defaultRecord As String()) As String()
            Return ReadRecord(Me.CurrentTable, key, defaultRecord)
        End Function

        '''<summary>ReadRecord</summary>
        Friend Function ReadRecord(ByVal tableName As String, ByVal key As String, ByVal defaultRecord As String()) As String()
            Me.CurrentTable = tableName
            Return GetRecord(tableName, key, defaultRecord)
        End Function

        '''<summary>
        ''' Create a Record Table
        ''' </summary>
        ''' <param name="tableName"> Unique name for the table to be created</param>
        ''' <remarks>Records are a complete set of values that are treated as single logical unit.
        ''' Example: Color (Alpha, red, green, and blue values)</remarks>
        Friend Sub CreateRecordTable(ByVal tableName As String, ByVal fieldCount As Integer)
            If IsTable(tableName) Then Throw New QVBException("Table already exists.")
            With _DataStore.Tables.Add(tableName)
                .Columns.Add(TXT_KEY, GetType(System.String))
                For i As Integer = 0 To fieldCount - 1
                    .Columns.Add("F" + i.ToString(Globalization.CultureInfo.InvariantCulture), GetType(System.String))
                Next
                Dim Keys(0) As DataColumn
                Keys(0) = .Columns("key")
                .PrimaryKey = Keys
            End With
        End Sub

        '''<summary>Add a Record to a Table</summary>
        Private Sub AddRecord(ByVal tableName As String, ByVal key As String, ByVal fields() As Object)
            With _DataStore.Tables(tableName)
                ' VB array bounds are upper bounds, so this holds fields.Count + 1 items: the key
                ' at 0 and the fields after it. Example: three fields give newRecord(0 To 3). More
                ' fields than the table has F columns makes Rows.Add throw, and a key already
                ' present throws ConstraintException because Key is the primary key.
                Dim newRecord(fields.Count) As Object
                newRecord(0) = key 'First column is the key
                For i As Integer = 0 To fields.Count - 1
                    newRecord(i + 1) = fields(i)
                Next
                .Rows.Add(newRecord)
            End With
        End Sub


        '''<summary>SaveSetting in CurrentTable</summary>
        Friend Sub SaveSetting(ByVal propertyName As String, ByVal value As String)
            SaveSetting(Me.CurrentTable, Me.CurrentSection, propertyName, value)
        End Sub

        '''<summary>SaveSetting in CurrentTable</summary>
        Friend Sub SaveSetting(ByVal sectionName As String, ByVal propertyName As String, ByVal value As String)
            SaveSetting(Me.CurrentTable, sectionName, propertyName, value)
        End Sub

        '''<summary>SaveSetting in CurrentTable</summary>
        Friend Sub SaveSetting(ByVal tableName As String, ByVal sectionName As String, ByVal propertyName As String, ByVal value As String)
            Me.CurrentTable = tableName
            Me.CurrentSection = sectionName
            ' Covers the case where the name was already current but its table is not in the
            ' store, such as after DataStore is replaced; the setter above creates tables only on
            ' a name change.
            If Not IsTable(tableName) Then
                CreateTable(tableName)
            End If
            AddEntry(tableName, sectionName, propertyName, value)
        End Sub


        '''<summary>SaveSetting2 in CurrentTable</summary>
        ''' <remarks>Save the Current Value and the Current Section Do not change the Current Section</remarks>
        Friend Sub SaveSetting2(ByVal propertyState As DataStorePropertyState)
            SaveSetting2(Me.CurrentTable, Me.CurrentSection, propertyState)
        End Sub

        '''<summary>SaveSetting2 in CurrentTable</summary>
        ''' <remarks>Save the Current Value and the Section</remarks>
        Friend Sub SaveSetting2(ByVal sectionName As String, ByVal propertyState As DataStorePropertyState)
            SaveSetting2(Me.CurrentTable, sectionName, propertyState)
        End Sub

        '''<summary>SaveSetting2 in CurrentTable</summary>
        ''' <remarks>Save the Current Value. Change the Current Section and the Current Table</remarks>
        Friend Sub SaveSetting2(ByVal tableName As String, ByVal sectionName As String, ByVal propertyState As DataStorePropertyState)
            Me.CurrentTable = tableName
            Me.CurrentSection = sectionName
            With propertyState
                ' Only values that differ from the default are written, compared as strings.
                ' Example: a default of 10 and a current value of 10 store no row, and
                ' ReadSetting2 later returns the default for the missing row. AddEntry2 adds a row
                ' rather than replacing one, unlike SaveSetting.
                If .CurrentValueString <> .DefaultValueString Then AddEntry2(tableName, sectionName, .PropertyName, .CurrentValueString)
            End With
        End Sub


        '''<summary>Read a Setting From CurrentTable</summary>
        Friend Function ReadSetting(ByVal sectionName As String, ByVal propertyName As String, ByVal defaultValue As String) As String
            Return ReadSetting(CurrentTable, sectionName, propertyName, defaultValue)
        End Function

        '''<summary>Read a Setting From</summary>
        Friend Function ReadSetting(ByVal tableName As String, ByVal sectionName As String, ByVal propertyName As String, ByVal defaultValue As String) As String
            Me.CurrentTable = tableName
            Me.CurrentSection = sectionName
            ' The CurrentTable assignment above already creates a missing table when the name
            ' changes, so a read can add an empty table to the store, and that table then takes
            ' part in GetHash. This check only returns the default when the name was already
            ' current but its table is absent.
            If Not IsTable(tableName) Then Return defaultValue
            Return GetValue(tableName, sectionName, propertyName, defaultValue)
        End Function

        '''<summary>ReadSetting2 in CurrentTable</summary>
        ''' <remarks>Read the Current Value and the Current Section Do not change the Current Section</remarks>
        Friend Function ReadSetting2(ByVal propertyState As DataStorePropertyState) As String
            Return ReadSetting2(Me.CurrentTable, Me.CurrentSection, propertyState)
        End Function

        '''<summary>ReadSetting2 in CurrentTable</summary>
        ''' <remarks>Read the Current Value. Do not change the Current Table or Current Section</remarks>
        Friend Function ReadSetting2(ByVal sectionName As String, ByVal propertyState As DataStorePropertyState) As String
            Return ReadSetting2(Me.CurrentTable, sectionName, propertyState)
        End Function

        '''<summary>ReadSetting2 in CurrentTable</summary>
        ''' <remarks>Read the Current Value. Changes the Current Table and Current Section to the ones passed</remarks>
        Friend Function ReadSetting2(ByVal tableName As String, ByVal sectionName As String, ByVal propertyState As DataStorePropertyState) As String
            Me.CurrentTable = tableName
            Me.CurrentSection = sectionName
            Dim defaultValue As String = propertyState.DefaultValue.ToString
            If Not IsTable(tableName) Then Return defaultValue
            Return GetValue(tableName, sectionName, propertyState.PropertyName, defaultValue)
        End Function

        '''<summary>ReadImage from CurrentTable</summary>
        Friend Function ReadImage(ByVal key As String) As Byte()
            Return ReadImage(CurrentTable, key)
        End Function

        '''<summary>ReadImage</summary>
        Friend Function ReadImage(ByVal tableName As String, ByVal key As String) As Byte()
            Me.CurrentTable = tableName
            Return GetImage(tableName, key)
        End Function

        Friend Function IsTable(ByVal tableName As String) As Boolean
            Return _DataStore.Tables.Contains(tableName)
        End Function

#End Region

#Region " Private Methods "

        Private Sub CreateTable(ByVal tableName As String)
            With _DataStore.Tables.Add(tableName)
                Dim Keys(2) As DataColumn
                Keys(0) = .Columns.Add(TXT_SECTION, GetType(System.String))
                Keys(0).DefaultValue = ""
                Keys(1) = .Columns.Add(TXT_PROPERTY, GetType(System.String))
                Keys(1).DefaultValue = ""
                Dim col3 As DataColumn = .Columns.Add(TXT_VALUE, GetType(System.String))
                col3.DefaultValue = ""
                .PrimaryKey = Keys
            End With
        End Sub

        '''<summary>Escapes a value used inside a quoted filter expression</summary>
        Private Shared Function EscapeFilterValue(ByVal value As String) As String
            If value Is Nothing Then Return Nothing
            ' Doubling single quotes keeps the value inside the quoted literal of the Select
            ' filter. Example: it's becomes 'it''s'. A Nothing value formats as an empty literal,
            ' giving Key = ''.
            Return value.Replace("'", "''")
        End Function

        '''<summary>Add Image (without replacing existing image)</summary>
        Private Sub AddImageEntry(ByVal tableName As String, ByVal key As String, ByVal image As Byte())
            With _DataStore.Tables(tableName)
                Dim newSetting As Object() = {key, image}
                ' Rows.Add never replaces: saving an image under a key already present throws
                ' ConstraintException because Key is the primary key.
                .Rows.Add(newSetting)
            End With
        End Sub

        Private Function GetImage(ByVal tableName As String, ByVal key As String) As Byte()
            With _DataStore.Tables(tableName)
                Dim filter As String = String.Format(Globalization.CultureInfo.InvariantCulture, TXT_RECORDFILTER, EscapeFilterValue(key))
                Dim found() As DataRow = .Select(filter)
                If found.Count > 0 Then
                    ' A row found with no image holds DBNull, which this cast rejects with
                    ' InvalidCastException. A missing key throws QVBException rather than
                    ' returning Nothing.
                    Return CType(found(0)("Image"), Byte())
                Else
                    Throw New QVBException("Row not Found")
                End If
            End With
        End Function

        '''<summary>Add Setting with replacement allowed</summary>
        Private Sub AddEntry(ByVal tableName As String, ByVal sectionName As String, ByVal propertyName As String, ByVal value As String)
            With _DataStore.Tables(tableName)
                Dim newSetting As Object() = {sectionName, propertyName, value}
                .BeginLoadData()
                ' LoadDataRow with acceptChanges True updates the row whose primary key matches
                ' these values and adds one otherwise, which is what lets SaveSetting overwrite.
                ' BeginLoadData suspends constraint checks; EndLoadData checks them again and
                ' raises any violation there.
                .LoadDataRow(newSetting, True)
                .EndLoadData()
            End With
        End Sub

        '''<summary>Add Setting (without replacing existing setting)</summary>
        Private Sub AddEntry2(ByVal tableName As String, ByVal sectionName As String, ByVal propertyName As String, ByVal value As String)
            With _DataStore.Tables(tableName)
                Dim newSetting As Object() = {sectionName, propertyName, value}
                .Rows.Add(newSetting)
            End With
        End Sub

        Private Function GetValue(ByVal tableName As String, ByVal sectionName As String, ByVal propertyName As String, ByVal defaultValue As String) As String
            With _DataStore.Tables(tableName)
                Dim filter As String = String.Format(Globalization.CultureInfo.InvariantCulture, TXT_SETTINGFILTER, EscapeFilterValue(sectionName), EscapeFilterValue(propertyName))
                Dim found() As DataRow = .Select(filter)
                If found.Count > 0 Then
                    Return found(0)(TXT_VALUE).ToString
                Else
                    Return defaultValue
                End If
            End With
        End Function

        Private Function GetRecord(ByVal tableName As String, ByVal key As String, ByVal defaultRecord As String()) As String()
            With _DataStore.Tables(tableName)
                Dim filter As String = String.Format(Globalization.CultureInfo.InvariantCulture, TXT_RECORDFILTER, EscapeFilterValue(key))
                Dim found() As DataRow = .Select(filter)
                If found.Count > 0 Then
                    ' The copy includes the key column, so values(0) is the key and field Fn is
                    ' values(n + 1). Example: a table created with fieldCount 4 returns five
                    ' strings. Every cell must hold a string; a DBNull left by a save with fewer
                    ' fields makes CopyTo throw InvalidCastException.
                    Dim values(found(0).ItemArray.Length() - 1) As String
                    found(0).ItemArray.CopyTo(values, 0)
                    Return values
                ElseIf defaultRecord IsNot Nothing Then
                    Return defaultRecord
                Else
                    Throw New QVBException("Row not Found")
                End If
            End With
        End Function
#End Region

#Region " Public Security Methods "

        ''' <summary>
        ''' Generate a Hash Key for this Object using the non system tables
        ''' of this dataset
        ''' </summary>
        ''' <returns>Hash of the Dataset as a hex string</returns>
        ''' <remarks>All the non system tables are written as XML, concatenated, and then 
        ''' use to generate the Hash. The XML format provides the required organizations
        ''' while making easier the code to generate the XML on a system independent manner
        ''' for both Unicode, non-Unicode, big endian and little endian systems</remarks>
        Friend Function GetHash() As String
            Dim stringBuffer As New StringBuilder("")
            For Each table As DataTable In _DataStore.Tables
                ' The hash table is skipped so that writing the computed hash into the store does
                ' not change the hash itself. Every other table counts, in collection order, so
                ' adding any table, even an empty one created by a read, or changing table or row
                ' order changes the result.
                If table.TableName <> HashtableName Then
                    ' The invariant writer keeps the XML text, and so the hash, the same under
                    ' every machine culture.
                    Using sw As New IO.StringWriter(Globalization.CultureInfo.InvariantCulture)
                        table.WriteXml(sw)
                        stringBuffer.Append(sw.ToString)
                    End Using
                End If
            Next
            Return Crypto.HashText(stringBuffer.ToString)
        End Function

#End Region

    End Class

    <Serializable()> Public Class DataFileQVBObjects

#Region "  Private Members "

        Private _ReferencedAssemblies As ReferenceDictionary = Nothing

        Private _CodeText As String = ""
        Private _CompilerSettings As TelreTro.QVB.Common.Settings.CompilerSettings
        Private _SignatureSettings As TelreTro.QVB.Common.Settings.SignatureSettings = Nothing

#End Region

#Region "  Public Properties "

        Public Property CodeText() As String
            Get
                Return _CodeText
            End Get
            Set(ByVal value As String)
                _CodeText = value
            End Set
        End Property

        Public Property CompilerSettings() As CompilerSettings
            Get
                Return _CompilerSettings
            End Get
            Set(ByVal Value As CompilerSettings)
                _CompilerSettings = Value
            End Set
        End Property

        Public Property SignatureSettings() As SignatureSettings
            Get
                Return _SignatureSettings
            End Get
            Set(ByVal Value As SignatureSettings)
                _SignatureSettings = Value
            End Set
        End Property
#End Region

#Region " Public Methods "

        Public Sub New()
            ' Creates a empty datafqv object
        End Sub

        Public Sub New(ByVal codeText As String, ByVal compilerSettings As TelreTro.QVB.Common.Settings.CompilerSettings, ByVal signatureSettings As TelreTro.QVB.Common.Settings.SignatureSettings, ByVal referencedAssemblies As ReferenceDictionary)
            _CodeText = codeText
            _CompilerSettings = compilerSettings
            _SignatureSettings = signatureSettings
            _ReferencedAssemblies = referencedAssemblies
        End Sub

        Public ReadOnly Property ReferencedAssemblies() As ReferenceDictionary
            Get
                Return _ReferencedAssemblies
            End Get
        End Property

        Public Sub SetReferencedAssemblies(ByVal referencedAssemblies As ReferenceDictionary)
            _ReferencedAssemblies = referencedAssemblies
        End Sub

        Public Function CopyMe() As DataFileQVBObjects
            Return Clone(Of DataFileQVBObjects)(Me)
        End Function

#End Region

        ''' <summary>
        ''' Generates as String containning all text from the fields that 
        ''' should be included in the hash generation
        ''' </summary>
        ''' <returns>a string with all the text for Hash Generation</returns>
        ''' <remarks>NOTE: Only the Setting values that will be Hashed
        ''' on any implementation of this method are the Keys. 
        ''' Files that are decrypted prior hash compare,
        ''' then resave into QVB format with a different
        ''' encryption key that was used to share the file
        ''' ,will generate the same file hash and allow
        ''' verification on both the original and the 
        ''' encrypted version of the file. In other cases 
        ''' when a original unencrypted file is verified for 
        ''' changes or a encrypted file is verified using
        ''' the same signatureKey as the one it was
        ''' encrypted with. In both cases the hash should 
        '''match. It is not strictly required to store the 
        ''' signature objects into the file to verify the file
        ''' and or the user must to know the current encryption
        ''' key to decrypt prior to the hash comparissons. But
        ''' on workspace/workarea the current settings are stored on
        ''' the file so no interation with the user is required.
        ''' Even in this case the compiler settings easy to 
        ''' restore the same compiler settings as the original file
        '''</remarks>
        Public Function GetHashStrings() As String
            Dim str As String = ""
            ' Order is code text, then the user key, then the file key; changing the order or
            ' adding a field changes every stored hash. Compiler settings are left out, so
            ' changing them alone keeps the hash. A missing key adds nothing, since & treats
            ' Nothing as an empty string.
            str &= Me.CodeText
            If Me.SignatureSettings IsNot Nothing Then
                If Me.SignatureSettings.UserKey IsNot Nothing Then
                    str &= Me.SignatureSettings.UserKey.EncryptedValue
                End If
                If Me.SignatureSettings.GetFileKey IsNot Nothing Then
                    str &= Me.SignatureSettings.GetFileKey.EncryptedValue
                End If
            End If
            Return str
        End Function


    End Class

    <Serializable()> Public Class DatFileUIObjects

        Public Sub New()
            Me.ProjectSettings = Nothing
            Me.WorkspaceSettings = Nothing
            Me.UnitsManagerSettings = Nothing
            Me.Sheet = Nothing
            DoNew(Nothing, Nothing, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal projectSettings As ProjectSettings, ByVal workspaceSettings As WorkspaceSettings, ByVal unitsManagerSettings As UnitsManagerSettings, ByVal sheet As Sheet)
            Me.ProjectSettings = Nothing
            Me.WorkspaceSettings = Nothing
            Me.UnitsManagerSettings = Nothing
            Me.Sheet = Nothing
            DoNew(projectSettings, workspaceSettings, unitsManagerSettings, sheet)
        End Sub

        Public Sub New(ByVal projectSettings As ProjectSettings, ByVal workspaceSettings As WorkspaceSettings, ByVal unitsManagerSettings As UnitsManagerSettings)
            Me.ProjectSettings = Nothing
            Me.WorkspaceSettings = Nothing
            Me.UnitsManagerSettings = Nothing
            Me.Sheet = Nothing
            DoNew(projectSettings, workspaceSettings, unitsManagerSettings, Nothing)
        End Sub

        Private Sub DoNew(ByVal projectSettings As ProjectSettings, ByVal workspaceSettings As WorkspaceSettings, ByVal unitsManagerSettings As UnitsManagerSettings, ByVal sheet As Sheet)
            _ProjectSettings = projectSettings
            _WorkspaceSettings = workspaceSettings
            _UnitsManagerSettings = unitsManagerSettings
            _Sheet = sheet
        End Sub

        Private _ProjectSettings As TelreTro.QVB.Common.Settings.ProjectSettings
        Private _WorkspaceSettings As TelreTro.QVB.Common.Settings.WorkspaceSettings
        Private _UnitsManagerSettings As TelreTro.QVB.Common.Settings.UnitsManagerSettings
        Private _Sheet As TelreTro.QVB.Common.SheetModel.Sheet

        Public Property ProjectSettings() As TelreTro.QVB.Common.Settings.ProjectSettings
            Get
                Return _ProjectSettings
            End Get
            Set(ByVal Value As TelreTro.QVB.Common.Settings.ProjectSettings)
                _ProjectSettings = Value
            End Set
        End Property

        Public Property WorkspaceSettings() As TelreTro.QVB.Common.Settings.WorkspaceSettings
            Get
                Return _WorkspaceSettings
            End Get
            Set(ByVal Value As TelreTro.QVB.Common.Settings.WorkspaceSettings)
                _WorkspaceSettings = Value
            End Set
        End Property

        Public Property UnitsManagerSettings() As TelreTro.QVB.Common.Settings.UnitsManagerSettings
            Get
                Return _UnitsManagerSettings
            End Get
            Set(ByVal Value As TelreTro.QVB.Common.Settings.UnitsManagerSettings)
                _UnitsManagerSettings = Value
            End Set
        End Property

        Public Property Sheet() As TelreTro.QVB.Common.SheetModel.Sheet
            Get
                Return _Sheet
            End Get
            Set(ByVal Value As TelreTro.QVB.Common.SheetModel.Sheet)
                _Sheet = Value
            End Set
        End Property

        Public Function CopyMe() As DatFileUIObjects
            Return Clone(Of DatFileUIObjects)(Me)
        End Function

    End Class

    <Serializable()> Friend NotInheritable Class DataStorePropertyState
#Region " Constructors "
        Public Sub New()
        End Sub

        Friend Sub New(ByVal parentObject As Object, ByVal currentObject As Object, ByVal propertyName As String, ByVal defaultValue As Object)
            ' The key is the full type name of the parent object plus the property name; for
            ' example, a parent of type App.MainForm and property Width give "App.MainForm.Width".
            ' Two instances of the same type share a key.
            _Key = parentObject.GetType.ToString & "." & propertyName
            Me.PropertyName = propertyName
            Me.DefaultValue = defaultValue
            Me.CurrentValue = currentObject
        End Sub
#End Region

#Region "  Private Members "
        Private _Key As String = ""
        Private _DefaultValue As Object = Nothing
        Private _DefaultValueString As String = ""
        Private _CurrentValue As Object = Nothing
        Private _CurrentValueString As String = ""
        Private _PropertyName As String
#End Region

#Region "  Public Properties "

        Public ReadOnly Property Key() As String
            Get
                Return _Key
            End Get
        End Property

        Public Property DefaultValue() As Object
            Get
                Return _DefaultValue
            End Get
            Set(ByVal Value As Object)
                _DefaultValue = Value
                ' The string form is taken once, here, with ToString in the current culture; later
                ' changes inside the object are not seen, and a Nothing value throws. Example: 1.5
                ' as a Double becomes "1,5" under cultures with a comma decimal separator.
                _DefaultValueString = Value.ToString
            End Set
        End Property

        Public ReadOnly Property DefaultValueString() As String
            Get
                Return _DefaultValueString
            End Get
        End Property
        Public Property CurrentValue() As Object
            Get
                Return _CurrentValue
            End Get
            Set(ByVal Value As Object)
                _CurrentValue = Value
                ' Same rule as DefaultValue: the string is fixed at assignment, and Nothing
                ' throws.
                _CurrentValueString = CurrentValue.ToString
            End Set
        End Property

        Public ReadOnly Property CurrentValueString() As String
            Get
                Return _CurrentValueString
            End Get
        End Property

        Public Property PropertyName() As String
            Get
                Return _PropertyName
            End Get
            Set(ByVal Value As String)
                _PropertyName = Value
            End Set
        End Property

#End Region

    End Class


    <Serializable()> Public Structure DataFileInfo

#Region " Public Properties "

        Private _AppName As String
        ''' <summary>
        ''' Name of the application that generate the document
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AppName() As String
            Get
                Return Me._AppName
            End Get
            Set(ByVal value As String)
                Me._AppName = value
            End Set
        End Property

        Private _AppVersion As String
        ''' <summary>
        ''' AppVersion. This value is used to determined Backward 
        ''' compatibility if any. Databags should not be open in 
        ''' a different app that what they where created
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>This value determines backward compatibility
        ''' and it should not be confused with any 
        ''' customer version of the same document</remarks>
        Public Property AppVersion() As String
            Get
                Return Me._AppVersion
            End Get
            Set(ByVal value As String)
                Me._AppVersion = value
            End Set
        End Property

        Private _fileFormatVersion As String
        ''' <summary>
        ''' File Format Version
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FileFormatVersion() As String
            Get
                Return Me._fileFormatVersion
            End Get
            Set(ByVal value As String)
                Me._fileFormatVersion = value
            End Set
        End Property

        Private _IncludesUIObjects As Boolean
        ''' <summary>
        ''' Defines if UI have been included or not
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IncludesUIObjects() As Boolean
            Get
                Return Me._IncludesUIObjects
            End Get
            Set(ByVal value As Boolean)
                Me._IncludesUIObjects = value
            End Set
        End Property

        Private _IncludesWorkspace As Boolean
        ''' <summary>
        ''' Defines if Workspace is provided or no
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IncludesWorkspace() As Boolean
            Get
                Return Me._IncludesWorkspace
            End Get
            Set(ByVal value As Boolean)
                Me._IncludesWorkspace = value
            End Set
        End Property

        Private _EncryptedUserKey As String
        ''' <summary>
        ''' Encrypted User Key
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Blank String if no user key have been used to create this file.
        ''' Any other string for a User Key.</remarks>
        Public Property EncryptedUserKey() As String
            Get
                Return Me._EncryptedUserKey
            End Get
            Set(ByVal value As String)
                Me._EncryptedUserKey = value
            End Set
        End Property

        Private _EncryptedFileKey As String
        ''' <summary>
        ''' FileKey
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Blank String if no key has been Set.
        ''' Pro/Manager Key securityIDs may start with an 8 or an 1.
        ''' Developer key Security IDs may start with an F. They can 
        ''' be use to Verify developer distributed files (IP Protection)</remarks>
        Public Property EncryptedFileKey() As String
            Get
                Return Me._EncryptedFileKey
            End Get
            Set(ByVal value As String)
                Me._EncryptedFileKey = value
            End Set
        End Property

        Private _OpenInUIOnly As Boolean
        ''' <summary>
        ''' This flag tells if the file should be open in the design geometry designer 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Files that where saved from the designer are open open on the designer.</remarks>
        Public Property OpenInUIOnly() As Boolean
            Get
                Return Me._OpenInUIOnly
            End Get
            Set(ByVal value As Boolean)
                Me._OpenInUIOnly = value
            End Set
        End Property

        Private _Packed As Boolean
        ''' <summary>
        ''' Defines if the file have been packed or no
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Packed() As Boolean
            Get
                Return Me._Packed
            End Get
            Set(ByVal value As Boolean)
                Me._Packed = value
            End Set
        End Property

#End Region

#Region " Public Operators "

#Region " Equal Operators "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim equal As Boolean = True
            Dim v2 As DataFileInfo = CType(obj, DataFileInfo)
            If v2.AppName <> Me.AppName Then equal = False
            If v2.AppVersion <> Me.AppVersion Then equal = False
            If v2.FileFormatVersion <> Me.FileFormatVersion Then equal = False
            If v2.IncludesUIObjects <> Me.IncludesUIObjects Then equal = False
            If v2.IncludesWorkspace <> Me.IncludesWorkspace Then equal = False
            ' VB's <> on strings treats Nothing and "" as equal, so an unset key and a blank key
            ' compare equal.
            If v2.EncryptedUserKey <> Me.EncryptedUserKey Then equal = False
            If v2.EncryptedFileKey <> Me.EncryptedFileKey Then equal = False
            If v2.OpenInUIOnly <> Me.OpenInUIOnly Then equal = False
            If v2.Packed <> Me.Packed Then equal = False
            Return equal
        End Function

        Public Shared Operator =(ByVal value1 As DataFileInfo, ByVal value2 As DataFileInfo) As Boolean
            Return value1.Equals(value2)
        End Operator

#End Region

#Region " Not Equal Operators "

        Public Shared Operator <>(ByVal value1 As DataFileInfo, ByVal value2 As DataFileInfo) As Boolean
            Return Not value1.Equals(value2)
        End Operator

#End Region

#End Region

        Public Overrides Function GetHashCode() As Integer
            Return _
                If(Me.AppName, "").GetHashCode Xor _
                If(Me.AppVersion, "").GetHashCode Xor _
                If(Me.FileFormatVersion, "").GetHashCode Xor _
                Me.IncludesUIObjects.GetHashCode Xor _
                Me.IncludesWorkspace.GetHashCode Xor _
                If(Me.EncryptedUserKey, "").GetHashCode Xor _
                If(Me.EncryptedFileKey, "").GetHashCode Xor _
                Me.OpenInUIOnly.GetHashCode Xor _
                Me.Packed.GetHashCode
        End Function

#Region " Non exposed Public Methods"

        ''' <summary>The User Key Used on the File</summary>
        Private Function GetUserKey() As Security.SignatureKey
            ' A new key is parsed from the stored text on each call and nothing is cached, so the
            ' methods below parse the same key again every time they ask.
            Return New Security.SignatureKey(Me.EncryptedUserKey)
        End Function

        ''' <summary>The OrganizationKey or DeveloperKey Used on the File</summary>
        Private Function GetFileKey() As Security.SignatureKey
            Return New Security.SignatureKey(Me.EncryptedFileKey)
        End Function

        Public Function GetFileKeyText() As String
            Return Me.GetFileKey.GetDisplayText
        End Function

#End Region

        Public Function HasUserKey() As Boolean
            If Me.GetUserKey.KeyType = CommonTypes.SecurityKeyType.UserKey Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function HasFileKey() As Boolean
            If FileKeyType() = CommonTypes.SecurityKeyType.DeveloperKey Or FileKeyType() = CommonTypes.SecurityKeyType.OrganizationKey Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function UserKeyMatch(ByVal signatureSettings As Settings.SignatureSettings) As Boolean
            If signatureSettings Is Nothing Then Throw New ArgumentNullException("signatureSettings")
            ' VB string comparison treats Nothing as equal to "", so an unset key also returns
            ' False here.
            If Me.EncryptedUserKey = "" Then Return False
            Try
                Return signatureSettings.UserKey.IsEqual(Me.GetUserKey)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function FileKeyType() As CommonTypes.SecurityKeyType
            Dim keyType As CommonTypes.SecurityKeyType = Me.GetFileKey.KeyType
            Select Case keyType
                Case CommonTypes.SecurityKeyType.DeveloperKey, CommonTypes.SecurityKeyType.OrganizationKey, CommonTypes.SecurityKeyType.EmptyKey
                    Return keyType
                Case Else
                    ' Every other key type, UserKey included, is rejected, so HasFileKey,
                    ' FileKeyMatch and Is3DKey throw QVBException for such a file instead of
                    ' returning False.
                    Throw New QVBException("File Signature Key is Invalid.")
            End Select
        End Function

        Public Function FileKeyMatch(ByVal signatureSettings As Settings.SignatureSettings) As Boolean
            If signatureSettings Is Nothing Then Throw New ArgumentNullException("signatureSettings")
            ' Returns before FileKeyType parses the key, so an unset file key never reaches the
            ' QVBException in FileKeyType. Unlike UserKeyMatch, failures in the comparisons below
            ' are not caught.
            If Me.EncryptedFileKey = "" Then Return False
            If Me.FileKeyType() = CommonTypes.SecurityKeyType.EmptyKey Then Return False
            If Me.FileKeyType() = CommonTypes.SecurityKeyType.UserKey Then Return False
            If Me.FileKeyType() = CommonTypes.SecurityKeyType.DeveloperKey Then
                If signatureSettings.DeveloperKey.IsEqual(Me.GetFileKey) Then Return True
            End If
            If Me.FileKeyType() = CommonTypes.SecurityKeyType.OrganizationKey Then
                If signatureSettings.OrganizationKey.IsEqual(Me.GetFileKey) Then Return True
            End If
            Return False
        End Function

        Public Function Is3DKey() As Boolean
            If Me.EncryptedFileKey = "" Then Return False
            If Me.FileKeyType <> CommonTypes.SecurityKeyType.OrganizationKey Then Return False
            Return Me.GetFileKey.Is3DKey()
        End Function

    End Structure

End Namespace
