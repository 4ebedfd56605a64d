Imports System.ComponentModel

Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel.Support
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports System.Globalization
Imports System.Xml.Serialization
Imports System.IO
Imports System.Web


Namespace SheetModel

    ''' <summary>
    ''' The Cell object represents a single cell in the <see cref="Sheet"/>.
    ''' </summary>
    <TypeConverter(GetType(Support.CellConverter)), _
    Serializable(), _
   Description("The Cell object represents a single cell in the Sheet."), _
   SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.KeySafeMark)> _
   Public Class Cell

#Region " Private Class Constants "
        ''' <summary>
        ''' Category names group properties in the property grid; CAT_STYLE also decides which
        ''' properties IsReadOnlyStyle locks.
        ''' </summary>
        Private Const CAT_DESIGN As String = "Design"
        Private Const CAT_VALUE As String = "Value"
        Private Const CAT_FORMATTING As String = "Formatting"
        Private Const CAT_UNITS As String = "Units"
        Private Const CAT_MISC As String = "Appearance - Other"
        Private Const CAT_STYLE As String = "Appearance - Cell Style"
        Private Const CAT_CONTENT As String = "Content"
        Private Const CAT_VALIDATION As String = "Validation"
#End Region
        ''' <summary>
        ''' Applied to the trimmed name.
        ''' </summary>
        Private Const MAX_NAMELENGTH As Integer = 25

        Private mColumnNumber As Integer
        Private mRowNumber As Integer
        Private mParent As Sheet
        Private mName As String
        Private mLocation As String
        Private mText As String
        ''' <summary>
        ''' Cached US English value derived from Text. It must be recomputed whenever Text or
        ''' UnitsType changes.
        ''' </summary>
        Private mUSEnglishValue As Double

        Private mToolTip As String
        Private mHyperlink As String
        Private mErrorText As String
        Private mCommand As String
        Private mCommandEnabled As TriState
        Private mDropDownItems As CellDropDownItemsCollection
        Private mPicture As System.Drawing.Image

        Private mFormatType As CellFormatType
        ''' <summary>
        ''' This field and the other style fields hold the Custom style values. They take effect
        ''' only when mCellStyle is Custom.
        ''' </summary>
        Private mCellType As SheetCellType

        Private mCustomFormat As String
        Private mUnitsType As String
        Private mHideUnitsIfEmpty As Boolean

        Private mCellStyle As SheetCellStyleType
        Private mBackColor As System.Drawing.Color
        Private mForeColor As System.Drawing.Color
        Private mFont As System.Drawing.Font
        Private mReadOnly As Boolean
        Private mRequired As Boolean
        Private mRequiredColor As Color

        Private mAlignment As TextAlignmentType
        Private mWordWrap As Boolean
        Private mShowBorder As Boolean
        Private mLockText As Boolean

        Private mValidationRules As ValidationRules
        Private mValidationEnabled As Boolean
        Private mValidateCommand As Boolean

#Region " Constructors + SetNew() "
        ''' <summary>
        ''' Creates a new Cell object that points to its parent Sheet and has the
        ''' location of its Column Letter - Row Number (ex. A1).  In each case, 
        ''' Location, and Name are set with the same value.  The properties that
        ''' apply to the workspace are set with the workspace defaults.
        ''' </summary>
        ''' <param name="location">A string containing the Column Letter - Row Number of the cell.</param>
        ''' <param name="parent">The Sheet parent of the Cell.</param>
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub New(ByVal location As String, ByVal parent As Sheet)
            SetNew(location, parent)
        End Sub
        ''' <summary>
        ''' Creates a new Cell object that points to its parent Sheet and has the
        ''' location of its Column Letter - Row Number (ex. A1).  In each case, 
        ''' Location and Name are set with the same value.  The properties that
        ''' apply to the workspace are set with the workspace defaults.
        ''' </summary>
        ''' <param name="column">The column number of the cell.</param>
        ''' <param name="row">The row number of the cell.</param>
        ''' <param name="parent">The Sheet parent of the Cell.</param>
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub New(ByVal column As Integer, ByVal row As Integer, ByVal parent As Sheet)
            SetNew(CellPosition.GetLocation(column, row), parent)
        End Sub

        Private Sub SetNew(ByVal cellLocation As String, ByVal parentSheet As Sheet)
            ' The parent must be set before SetDefaultProperties, which reads the workspace label
            ' style from it. With no parent, the style fields stay at their type defaults: empty
            ' colors and no font.
            mParent = parentSheet
            mLocation = cellLocation
            mName = cellLocation

            ' Column and row numbers are parsed back from the location string, so the Integer
            ' constructor round-trips through CellPosition.GetLocation.
            mColumnNumber = CellPosition.GetPosition(cellLocation).Column
            mRowNumber = CellPosition.GetPosition(cellLocation).Row

            SetDefaultProperties(False)

        End Sub
        ''' <summary>
        ''' With contentOnly True (ClearContent), only text, error text, tool tip, hyperlink,
        ''' command, picture and drop-down items are reset; style, formatting, units and validation
        ''' stay. False (Reset and construction) resets everything. Fields are written directly, so
        ''' neither path raises change notifications or marks the sheet dirty.
        ''' </summary>
        Private Sub SetDefaultProperties(ByVal contentOnly As Boolean)

            With Me
                'Set Default Properties

                If (Not contentOnly) Then
                    ' New cells start with the Label style and copy its values into the custom
                    ' fields, so switching CellStyle to Custom later starts from the label look.
                    mCellStyle = SheetCellStyleType.Label
                    If (Not Me.Sheet Is Nothing) Then
                        With Me.Sheet.WorkspaceSettings.LabelStyle
                            mBackColor = .BackColor
                            mForeColor = .ForeColor
                            mFont = .Font
                            mReadOnly = .ReadOnly
                            mRequired = .Required
                            mRequiredColor = .RequiredColor
                            mCellType = .CellType
                        End With
                    End If

                    mAlignment = TextAlignmentType.UseDefault
                    mToolTip = ""
                    mWordWrap = False
                    mShowBorder = False
                    mCommandEnabled = TriState.UseDefault
                    mLockText = False

                    ' "{0}" makes Custom formatting show the value unchanged until a format is
                    ' set.
                    mCustomFormat = "{0}"
                    mFormatType = CellFormatType.Auto
                    mHideUnitsIfEmpty = True
                    mUSEnglishValue = 0
                    mUnitsType = UnitsManager.UnitsNone
                    ' Creates a rules object bound to this cell; Reset replaces any existing rules
                    ' with it.
                    mValidationRules = New ValidationRules(Me)
                    mValidationEnabled = True
                    mValidateCommand = True
                End If

                mHyperlink = ""
                mPicture = Nothing
                mCommand = ""
                mDropDownItems = New CellDropDownItemsCollection
                mErrorText = ""
                mToolTip = ""
                mText = ""

            End With
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Returns the Parent <see cref="Sheet"/> of a Cell.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property Parent() As Sheet
            Get
                Return mParent
            End Get
        End Property
        ''' <summary>
        ''' Returns the Parent <see cref="Sheet"/> of a Cell.
        ''' </summary>
        ''' <remarks>
        ''' Is not serialized to XML serialization.
        ''' </remarks>
        <Browsable(False), _
        XmlIgnore()> _
        Public ReadOnly Property Sheet As Sheet
            Get
                Return mParent
            End Get
        End Property
        ''' <summary>
        ''' Returns the Sheet's <see cref="UnitsManager"/> object that manages additional units.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property UnitsManager() As UnitsManager
            Get
                ' Needs a parent sheet; a cell returned by CopyMe has none.
                Return Sheet.UnitsManager
            End Get
        End Property

        ''' <summary>
        ''' Returns the <see cref="UnitsItem"/> object associated with the sheet's <see cref="UnitsManager"/> object.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property UnitsItem() As UnitsItem
            Get
                ' Resolved from UnitsType on every call.
                Return UnitsManager.GetUnitsItem(UnitsType)
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean determining if the text content of the cell can be changed.
        ''' </summary>
        <DefaultValue(False), _
        Description("Gets or sets a Boolean determining if the text content of the cell can be changed."), _
        Category(CAT_DESIGN)> _
        Public Property LockText() As Boolean
            Get
                Return mLockText
            End Get
            Set(ByVal value As Boolean)
                If value <> mLockText Then
                    mLockText = value
                    SetDirty()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the location of a Cell as a string in Column Letter - Row Number format (ex. A1).
        ''' </summary>
        <Category(CAT_DESIGN), _
        Description("Returns the location of a Cell as a string in Column Letter - Row Number format (ex. A1).")> _
        Public ReadOnly Property Location() As String
            Get
                Return mLocation
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the name of a cell as string.  A Cell can be referenced by its name.
        ''' </summary>
        <ParenthesizePropertyName(True), _
        MergableProperty(False), _
        Description("Gets or sets the name of a cell as string.  A Cell can be referenced by its name."), _
        Category(CAT_DESIGN)> _
        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                Else

                    ' Blank names fall back to the location, and a name equal to the location in
                    ' any case is normalised to upper case. For example, " b5 " on cell B5 becomes
                    ' "B5".
                    value = value.Trim

                    If value = "" Then
                        value = Location.ToUpperInvariant
                    ElseIf value.ToUpperInvariant = Location.ToUpperInvariant Then
                        value = Location.ToUpperInvariant
                    End If

                    ' Length is checked after trimming: 25 characters pass, 26 throw
                    ' SheetException.
                    If value.Length > MAX_NAMELENGTH Then
                        Dim msg As String

                        msg = String.Format(CultureInfo.CurrentCulture, _
                                            My.Resources.MaxNameLengthError, _
                                            New Object() {MAX_NAMELENGTH.ToString(CultureInfo.CurrentCulture)})
                        Throw New SheetException(msg)
                    ElseIf (value.ToUpperInvariant <> mName.ToUpperInvariant) AndAlso Me.Sheet.IsCellNameInUse(value) Then
                        Dim msg As String

                        msg = String.Format(CultureInfo.CurrentCulture, _
                                            My.Resources.CellNameIsInUse, _
                                            New Object() {value})
                        Throw New SheetException(msg)
                    ElseIf mName <> value Then
                        mName = value
                        CellChange(ChangedPropertyType.Name)
                    End If
                End If
            End Set
        End Property
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Function ShouldSerializeName() As Boolean
            ' A case-sensitive comparison, so only a name that differs from the location is
            ' persisted. The setter already upper-cases names that match the location.
            Return mName <> Location
        End Function

        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub ResetName()
            ' Writes the field directly, so there is no in-use check and no change notification.
            mName = Location
        End Sub

        ''' <summary>
        ''' Returns a formatted Name for a Cell.
        ''' </summary>
        ''' <remarks>
        ''' If the cell's name and location are the same, the location will be 
        ''' returned, e.g., "A1".
        ''' 
        ''' If the cell's name is different from the location, the location will be 
        ''' returned first followed by the name, e.g., "B5 (Velocity)".
        ''' </remarks>
        <MergableProperty(False), _
        Description("Returns a formatted Name for a Cell."), _
        Category(CAT_DESIGN)> _
        Public ReadOnly Property PrettyName() As String
            Get
                ' Cell B5 named "B5" gives "B5"; named "Velocity", it gives "B5 (Velocity)".
                If Name.ToUpperInvariant = Location.ToUpperInvariant Then
                    Return Location
                Else
                    Return Location & " (" & Name & ")"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the Column object for the column in which the Cell is located.
        ''' </summary>
        <Description("Returns the Column object for the column in which the Cell is located."), _
        Category(CAT_DESIGN), _
        [ReadOnly](True)> _
        Public ReadOnly Property Column() As Column
            Get
                ' Column numbers are 1-based while the sheet's collection is 0-based. Needs a
                ' parent sheet.
                Return Parent.Columns(mColumnNumber - 1)
            End Get
        End Property

        ''' <summary>
        ''' Returns the Row object for the row in which the Cell is located.
        ''' </summary>
        <Category(CAT_DESIGN), _
        Description("Returns the Row object for the row in which the Cell is located."), _
        [ReadOnly](True)> _
        Public ReadOnly Property Row() As Row
            Get
                ' Row numbers are 1-based while the sheet's collection is 0-based. Needs a parent
                ' sheet.
                Return Parent.Rows(mRowNumber - 1)
            End Get
        End Property


        ''' <summary>
        ''' Gets or sets the text content of a cell.
        ''' </summary>
        <ParenthesizePropertyName(True), _
        RefreshProperties(RefreshProperties.All), _
        Description("Gets or sets the text content of a cell."), _
        Category(CAT_CONTENT), _
        DefaultValue(""), _
        Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                ElseIf LockText Then
                    ' Null still throws above. Any other value is dropped without an error or
                    ' notification.
                    Exit Property
                Else
                    ' Stored text is trimmed and tabs become spaces, so a tab followed by "12 ft "
                    ' is stored as "12 ft".
                    value = value.Trim
                    value = value.Replace(vbTab, " ")

                    ' Setting identical text still counts as a change when units are set and the
                    ' parsed number differs from CurrentUnitsValue, for example after the
                    ' application units were switched. This refreshes the cached US English value.
                    If (mText <> value) OrElse (IsUnitsSet() AndAlso CommonFunctions.GetDouble(value) <> CurrentUnitsValue) Then
                        If CellType = SheetCellType.DropDown Then
                            ' On a DropDown cell with an empty list, the first non-empty value
                            ' seeds the list. Once the list has items, a non-empty value outside
                            ' it throws SheetException and leaves the cell unchanged. An empty
                            ' string is always accepted.
                            If value <> "" AndAlso Me.DropDownItems.Count = 0 Then
                                DropDownItems.Add(value)
                            ElseIf value <> "" AndAlso Me.DropDownItems.Contains(value) = False Then
                                Throw New SheetException(My.Resources.ErrorValueMustBeInDropdownCollection)
                            End If
                        End If

                        ' mText must be assigned before GetUSEnglishValue, which parses Text.
                        mText = value
                        mUSEnglishValue = GetUSEnglishValue()
                        ' Clears any earlier validation message. If the message was not empty,
                        ' this raises its own ErrorText change ahead of the Text change.
                        ErrorText = "" 'Reset error text when value is changed
                        CellChange(ChangedPropertyType.Text)
                    End If
                End If
            End Set
        End Property

        <Browsable(False), _
        DefaultValue(False), _
        Description("Returns True if a Cell has validation rules set."), _
        ObjectBrowser.BrowserAttributes.Hidden(TriState.False)> _
        Public ReadOnly Property HasValidationRules() As Boolean
            Get
                Return (Not mValidationRules Is Nothing) AndAlso mValidationRules.HasRules
            End Get
        End Property

        <Browsable(False), _
        DefaultValue(False)> _
        Public ReadOnly Property ShouldSaveValidationRules() As Boolean
            Get
                Return (Not mValidationRules Is Nothing) AndAlso mValidationRules.ShouldSave
            End Get
        End Property

        <MergableProperty(False), _
        Category(CAT_VALIDATION), _
        Editor(GetType(Support.CustomValidationRulesEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Property ValidationRules() As ValidationRules
            Get
                ' Rebinds the rules to this cell on every read, because the object may have been
                ' assigned from another cell.
                mValidationRules.SetCell(Me)
                Return mValidationRules
            End Get
            Set(ByVal value As ValidationRules)
                ' Stores the given instance without copying it. The assignment only marks the
                ' sheet dirty and raises no cell change.
                If Not (mValidationRules.Equals(value)) Then
                    mValidationRules = value
                    SetDirty()
                End If
            End Set
        End Property
        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Function ShouldSerializeValidationRules() As Boolean
            ' Only a cell with at least one rule writes its rules.
            Return mValidationRules.Rules.Count <> 0
        End Function
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub ResetValidationRules()
            mValidationRules = New ValidationRules(Me)
        End Sub

        ''' <summary>
        ''' Gets or sets a Boolean that determines if a Cell will be validated before executing 
        ''' the Run command.
        ''' </summary>
        <DefaultValue(True), _
        Description("Gets or sets a Boolean that determines if a Cell will be validated before executing the Run command."), _
        Category(CAT_VALIDATION)> _
        Public Property ValidationEnabled() As Boolean
            Get
                Return mValidationEnabled
            End Get
            Set(ByVal value As Boolean)
                If value <> mValidationEnabled Then
                    mValidationEnabled = value
                    SetDirty()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean that determines if clicking on a command enabled cell will 
        ''' start a validation before executing the Run command.
        ''' </summary>
        <Description("Gets or sets a Boolean that determines if clicking on a command enabled cell will start a validation before executing the Run command."), _
        Category(CAT_VALIDATION), _
        DefaultValue(True)> _
        Public Property ValidateCommand() As Boolean
            Get
                Return mValidateCommand
            End Get
            Set(ByVal value As Boolean)
                If value <> mValidateCommand Then
                    mValidateCommand = value
                    SetDirty()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Forces a cell to be validated.
        ''' </summary>
        <Description("Forces a cell to be validated.")> _
        Public Function Validate() As Boolean
            ' A Nothing result counts as a pass. A failure writes the message to ErrorText; a pass
            ' leaves any existing ErrorText in place.
            Dim result As ValidationResult = Me.ValidationRules.Validate()
            If Not (result Is Nothing) AndAlso Not (result.Value) Then
                ErrorText = result.ErrorMessage
                Return False
            Else
                'Cell passes validation
                Return True
            End If
        End Function

        ''' <summary>
        ''' Gets or sets a value for the cell's error text.  If ErrorText is not an
        ''' empty string, the cell shows an error icon and displays the message in
        ''' a ToolTip.
        ''' </summary>
        <Category(CAT_CONTENT), _
        Description("Gets or sets a value for the cell's error text.  If ErrorText is not an empty string, the cell shows an error icon and displays the message in a ToolTip."), _
        DefaultValue(""), _
        Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property ErrorText() As String
            Get
                Return mErrorText
            End Get
            Set(ByVal value As String)

                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                Else
                    value = value.Trim
                    If mErrorText <> value Then
                        mErrorText = value
                        CellChange(ChangedPropertyType.ErrorText)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a value for the cell's tool tip text.  If ToolTip is not an
        ''' empty string, the cell shows a Tool Tip icon and displays the message in
        ''' a ToolTip.  
        ''' </summary>
        <Category(CAT_CONTENT), _
        Description("Gets or sets a value for the cell's tool tip text.  If ToolTip is not an empty string, the cell shows a Tool Tip icon and displays the message in a ToolTip."), _
        DefaultValue(""), _
        Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property ToolTip() As String
            Get
                Return mToolTip
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                Else
                    value = value.Trim
                    If mToolTip <> value Then
                        mToolTip = value
                        CellChange(ChangedPropertyType.ToolTip)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for a command for a Hyperlink cell.  This is only valid if the 
        ''' CellType or CellStyle is a Hyperlink.  If empty, the default is the same as the 
        ''' Text value.
        ''' </summary>
        <Category(CAT_CONTENT), _
        Description("Gets or sets the value for a command for a Hyperlink cell.  This is only valid if the CellType or CellStyle is a Hyperlink.  If empty, the default is the same as the Text value."), _
        DefaultValue("")> _
        Public Property Hyperlink() As String
            Get
                ' A blank or whitespace-only stored link falls back to the cell text, so a
                ' Hyperlink cell whose text is the target needs no separate link.
                If mHyperlink.Trim = "" Then
                    Return mText
                Else
                    Return mHyperlink
                End If
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                Else
                    value = value.Trim
                    If mHyperlink <> value Then
                        mHyperlink = value
                        CellChange(ChangedPropertyType.Hyperlink)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the actual value for a command for a Hyperlink cell.  This is only valid if the 
        ''' CellType or CellStyle is a Hyperlink.  If empty, it returns an empty string.
        ''' </summary>
        <Browsable(False), _
        DefaultValue(""), _
        Description("Gets or sets the actual value for a command for a Hyperlink cell.  This is only valid if the CellType or CellStyle is a Hyperlink.  If empty, it returns an empty string.")> _
        Public Property ActualHyperlink() As String
            Get
                ' The raw stored value, without the fallback. Its setter neither trims, checks for
                ' null, nor notifies.
                Return mHyperlink
            End Get
            Set(ByVal value As String)
                mHyperlink = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for a command for a command enabled cell.  
        ''' This is only valid if the CellType or CellStyle is a Button, Checkbox, 
        ''' or Dropdown.  If empty, the default is the same as the Text value.
        ''' </summary>
        <Category(CAT_CONTENT), _
        Description("Gets or sets the value for a command for a command enabled cell.  This is only valid if the CellType or CellStyle is a Button, Checkbox, or Dropdown.  If empty, the default is the same as the Text value."), _
        DefaultValue("")> _
        Public Property Command() As String
            Get
                ' Only an exactly empty stored command falls back. The setter trims, so whitespace
                ' alone is never stored through it.
                If (mCommand = "") Then
                    Return DefaultCommand
                Else
                    Return mCommand
                End If
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException(My.Resources.ErrorValueCannotBeNothing)
                Else
                    value = value.Trim
                    If mCommand <> value Then
                        mCommand = value
                        CellChange(ChangedPropertyType.Command)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the default Command based on the value of the Text property if
        ''' the Command property is not set.
        ''' </summary>
        <Browsable(False), _
        Description("Returns the default Command based on the value of the Text property if the Command property is not set."), _
        DefaultValue("")> _
        Public ReadOnly Property DefaultCommand() As String
            Get
                Dim cnd = ""

                Dim enabled As String = ""
                ' Only DropDown cells prefix the cell name. Other types leave the prefix empty, so
                ' their result starts with a space.
                If CellType = SheetCellType.DropDown Then
                    enabled = Name
                    If enabled.Contains(" ") Then
                        enabled = """" & enabled & """"
                    End If
                End If

                Dim textValue = mText.Trim
                If textValue = "" Then
                    textValue = Name
                End If

                ' A DropDown cell named "Pipe Size" with text "2 in" gives "Pipe Size" and "2 in",
                ' each in double quotes, joined by a space. A Button named "Run" with empty text
                ' gives " Run".
                If textValue.Contains(" ") Then
                    textValue = """" & textValue & """"
                End If

                cnd = enabled & " " & textValue

                Return cnd
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the actual value for a command for a command enabled cell.  
        ''' This is only valid if the CellType or CellStyle is a Button, Checkbox, 
        ''' or DropDown.  If empty, it returns an empty string.
        ''' </summary>
        <Browsable(False), _
        DefaultValue(""), _
        Description("Gets or sets the actual value for a command for a command enabled cell.  This is only valid if the CellType or CellStyle is a Button, Checkbox, or DropDown.  If empty, it returns an empty string.")> _
        Public Property ActualCommand() As String
            Get
                Return mCommand
            End Get
            Set(ByVal value As String)
                ' Writes the raw field without trimming, null check or notification.
                mCommand = value
            End Set
        End Property

        ''' <summary>
        ''' Determines if the command function is enabled for this cell.  For Button cells,
        ''' 'UseDefault' is True, for CheckBox and DropDown cells, 'UseDefault' is False.  
        ''' Sheet.CommandsEnabled must be True for this to have any effect.
        ''' </summary>
        <Category(CAT_DESIGN), _
        DefaultValue(GetType(TriState), "UseDefault"), _
        Description("Determines if the command function is enabled for this cell.  For Button cells, 'UseDefault' is True, for CheckBox and DropDown cells, 'UseDefault' is False.  Sheet.CommandsEnabled must be True for this to have any effect.")> _
        Public Property CommandEnabled() As TriState
            Get
                Return mCommandEnabled
            End Get
            Set(ByVal value As TriState)
                If (mCommandEnabled <> value) Then
                    mCommandEnabled = value
                    SetDirty()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the actual CommandEnabled value for a cell for use when 
        ''' CommandEnabled is set to 'UseDefault'.
        ''' </summary>
        <Description("Returns the actual CommandEnabled value for a cell for use when CommandEnabled is set to 'UseDefault'.")> _
        Public Function ActualCommandEnabled() As TriState
            ' UseDefault resolves to True only for Button cells; CheckBox, DropDown and all other
            ' types resolve to False.
            If Me.CommandEnabled = TriState.UseDefault Then
                If Me.CellType = SheetCellType.Button Then
                    Return TriState.True
                Else
                    Return TriState.False
                End If
            Else
                Return Me.CommandEnabled
            End If
        End Function

        ''' <summary>
        ''' Returns a CellDropDownItemsCollection containing all items in the drop down list
        ''' of a DropDown cell.  This is only valid if the CellType or CellStyle is a DropDown.
        ''' </summary>
        <Category(CAT_CONTENT), _
        Description("Returns a CellDropDownItemsCollection containing all items in the drop down list of a DropDown cell.  This is only valid if the CellType or CellStyle is a DropDown."), _
        Editor(GetType(Support.CustomStringCollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        MergableProperty(False)> _
        Public Property DropDownItems() As CellDropDownItemsCollection
            Get
                Return mDropDownItems
            End Get
            Set(ByVal value As CellDropDownItemsCollection)
                ' Reference comparison: reassigning the same collection after editing it in place
                ' raises no change.
                If mDropDownItems IsNot value Then
                    mDropDownItems = value
                    CellChange(ChangedPropertyType.DropDownItems)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sets the contents of a DropDown list to the values in the CellDropDownItemsCollection.
        ''' </summary>
        <Description("Sets the contents of a DropDown list to the values in the CellDropDownItemsCollection.")> _
        Public Sub SetDropDownItems(ByVal value As CellDropDownItemsCollection)
            ' Same rule as the DropDownItems setter: only a different instance is stored and
            ' announced.
            If mDropDownItems IsNot value Then
                mDropDownItems = value
                CellChange(ChangedPropertyType.DropDownItems)
            End If
        End Sub


        ''' <summary>
        ''' Returns the contents of the DropDownItems property as a string separated by vbCrLf.
        ''' </summary>
        <Browsable(False), _
                Description("Returns the contents of the DropDownItems property as a string separated by vbCrLf."), _
                DefaultValue(""), _
                ObjectBrowser.BrowserAttributes.Hidden(TriState.False)> _
        Public Property DropDownItemsString() As String
            Get
                If (DropDownItems.Count > 0) Then
                    Dim itemsText As String = ""

                    For Each str As String In DropDownItems
                        itemsText += str & vbCrLf
                    Next

                    CommonFunctions.FixEnd(itemsText, vbCrLf)
                    Return itemsText
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' Always builds a new collection, even for identical text. Items are trimmed and
                ' blank lines dropped, so the lines "A", "" and " B " yield A and B. Only marks
                ' the sheet dirty; no DropDownItems change is raised.
                mDropDownItems = New CellDropDownItemsCollection
                Dim strItems As String() = Split(value, vbCrLf)

                For Each item As String In strItems
                    item = item.Trim()
                    If (item <> "") Then
                        mDropDownItems.Add(item)
                    End If
                Next
                SetDirty()
            End Set
        End Property
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Function ShouldSerializeDropDownItems() As Boolean
            ' Only a non-empty list is written.
            Return mDropDownItems.Count <> 0
        End Function

        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub ResetDropDownItems()
            ' Replaces the list without notification.
            mDropDownItems = New CellDropDownItemsCollection
        End Sub

        ''' <summary>
        ''' Gets or sets a Drawing.Image value for a Picture cell.  This is only valid if the 
        ''' CellType or CellStyle is an Image
        ''' </summary>
        <Category(CAT_CONTENT), _
                Description("Gets or sets a Drawing.Image value for a Picture cell.  This is only valid if the CellType or CellStyle is an Image"), _
                DefaultValue(GetType(System.Drawing.Image), "(none)")> _
        Public Property Picture() As System.Drawing.Image

            Get
                Return mPicture
            End Get

            Set(ByVal value As System.Drawing.Image)

                Dim flagChanged As Boolean = False

                ' A change is a switch between Nothing and an image, or two images that are not
                ' Equal. The previous image is dropped without being disposed here.
                If mPicture Is Nothing AndAlso value IsNot Nothing Then
                    flagChanged = True
                ElseIf value Is Nothing AndAlso mPicture IsNot Nothing Then
                    flagChanged = True
                ElseIf (mPicture IsNot Nothing AndAlso value IsNot Nothing) AndAlso Not mPicture.Equals(value) Then
                    flagChanged = True
                End If

                If flagChanged Then
                    mPicture = value
                    CellChange(ChangedPropertyType.Picture)
                End If

            End Set
        End Property


        ''' <summary>
        ''' Returns True of the Cell's Image property contains a picture.
        ''' </summary>
        <Description("Returns True of the Cell's Image property contains a picture."), _
        Browsable(False), _
        DefaultValue(False), _
        ObjectBrowser.BrowserAttributes.Hidden(TriState.False)> _
        Public ReadOnly Property HasPicture() As Boolean
            Get
                Return (mPicture IsNot Nothing)
            End Get
        End Property

        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Function GetPictureBytes() As Byte()
            Dim msPic As MemoryStream = Nothing

            Try
                msPic = New MemoryStream()

                ' Requires a picture, so check HasPicture first. The image is always re-encoded as
                ' JPEG whatever its source format, so pixel data can change on each save and
                ' reload, and transparency is not kept.
                mPicture.Save(msPic, Drawing.Imaging.ImageFormat.Jpeg)

                Return msPic.ToArray
            Finally
                If Not (msPic Is Nothing) Then
                    msPic.Close()
                End If
            End Try
        End Function

        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Sub SetPictureBytes(ByVal value As Byte())

            Dim msPic As MemoryStream = Nothing

            Try
                ' Assigns the field directly, so no change notification or dirty flag. A Nothing
                ' array throws from the MemoryStream constructor.
                msPic = New MemoryStream(value)
                Using loaded As Image = Image.FromStream(msPic)
                    mPicture = New Bitmap(loaded)
                End Using
                msPic.Close()
                ' Clearing the variable stops Finally from closing the stream again. Finally only
                ' closes it when FromStream threw.
                msPic = Nothing
            Finally
                If Not (msPic Is Nothing) Then
                    msPic.Close()
                End If
            End Try

        End Sub
        ''' <summary>
        ''' Returns the numeric value of a Cell converted to its U.S. English value.  This is
        ''' the same as the numeric value if units for the cell are not set.
        ''' </summary>
        <Description("Returns the numeric value of a Cell converted to its U.S. English value.  This is the same as the numeric value if units for the cell are not set."), _
        Category(CAT_VALUE)> _
        Public ReadOnly Property USEnglishValue() As Double
            Get
                ' A cached value, not computed on read. Text, UnitsType and ResetUSEnglishValue
                ' refresh it.
                Return mUSEnglishValue
            End Get
        End Property

        ''' <summary>
        ''' Returns the numeric value of a Cell converted to its metric value.  This is the same as the numeric
        ''' value if units for the cell are not set.
        ''' </summary>
        <Description("Returns the numeric value of a Cell converted to its metric value.  This is the same as the numeric value if units for the cell are not set."), _
        Category(CAT_VALUE)> _
        Public ReadOnly Property MetricValue() As Double
            Get
                ' Converted from the cached US English value using the UnitsManager's AutoRound
                ' setting.
                Return UnitsItem.ConvertFromTo(USEnglishValue, BaseUnits.USEnglish, BaseUnits.Metric, UnitsManager.AutoRound)
            End Get
        End Property


        ''' <summary>
        ''' Returns the numeric value of a Cell converted to either its U.S. English or Metric value, dependent
        ''' on the current application units setting.  This is the same as the numeric value if units for the cell are not set.
        ''' </summary>
        <Description("Returns the numeric value of a Cell converted to either its U.S. English or Metric value, dependent on the current application units setting.  This is the same as the numeric value if units for the cell are not set."), _
        Category(CAT_VALUE)> _
        Public ReadOnly Property CurrentUnitsValue() As Double
            Get
                ' Converts back to the current application units. If those changed since Text was
                ' set, this differs from the number that was typed.
                Return UnitsItem.ConvertFromTo(USEnglishValue, BaseUnits.USEnglish, _
                                               Me.Sheet.WorkspaceSettings.ApplicationUnits, _
                                               UnitsManager.AutoRound)
            End Get
        End Property

        ''' <summary>
        ''' Returns the numeric value of a Cell based on a parsing of the Text property.  If the
        ''' Text is not a number, returns Zero.
        ''' </summary>
        <Description("Returns the numeric value of a Cell based on a parsing of the Text property.  If the Text is not a number, returns Zero."), _
         Category(CAT_VALUE)> _
        Public ReadOnly Property NumericValue() As Double
            Get
                Return GetNumericValue()
            End Get
        End Property

        ''' <summary>
        ''' Returns the DateTime value of a Cell based on a parsing of the Text property.  If the
        ''' Text is not a date, returns DateTime.MinValue.
        ''' </summary>
        <Description("Returns the DateTime value of a Cell based on a parsing of the Text property.  If the Text is not a date, returns DateTime.MinValue."), _
        Category(CAT_VALUE)> _
        Public ReadOnly Property DateTimeValue() As DateTime
            Get
                Return GetDateTimeValue()
            End Get
        End Property

        ''' <summary>
        ''' Returns the Boolean value of a Cell based on a parsing of the Text property.  If the
        ''' Text is not a Boolean, returns False.
        ''' </summary>
        <Description("Returns the Boolean value of a Cell based on a parsing of the Text property.  If the Text is not a Boolean, returns False."), _
        Category(CAT_VALUE)> _
        Public ReadOnly Property BooleanValue() As Boolean
            Get
                Return GetBooleanValue()
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the formatting that will be applied to the Cell as a CellFormatType.
        ''' </summary>
        <Category(CAT_FORMATTING), _
        ParenthesizePropertyName(True), _
        DefaultValue(GetType(CellFormatType), "Auto"), _
        Description("Gets or sets the formatting that will be applied to the Cell as a CellFormatType.")> _
        Public Property FormatType() As CellFormatType
            Get
                Return mFormatType
            End Get
            Set(ByVal value As CellFormatType)
                If (mFormatType <> value) Then
                    mFormatType = value
                    CellChange(ChangedPropertyType.FormatType)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the formatted text for a Cell based on the FormatType.
        ''' </summary>
        <Description("Returns the formatted text for a Cell based on the FormatType."), _
        Category(CAT_FORMATTING)> _
        Public ReadOnly Property FormattedText() As String
            Get
                Return GetFormattedText()
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets a string representing the custom formatting to be applied when 
        ''' the FormatType is set to Custom.
        ''' </summary>
        <Category(CAT_FORMATTING), _
        ObjectBrowser.BrowserAttributes.Parameter("Value", "The value parameter is a composite format string similar to the formatting strings used by the .NET String.Format method, however, not all standard and custom formats are valid."), _
        Description("Gets or sets a string representing the custom formatting to be applied when the FormatType is set to Custom."), _
        DefaultValue("{0}")> _
        Public Property CustomFormat() As String
            Get
                Return mCustomFormat
            End Get

            Set(ByVal value As String)
                If (mCustomFormat <> value) Then
                    mCustomFormat = value
                    CellChange(ChangedPropertyType.CustomFormat)
                End If

            End Set
        End Property

        ''' <summary>
        ''' If True and the Cell's FormatType is set to UnitsLabel, then the units will not 
        ''' be displayed if the Text value is an empty string.
        ''' </summary>
        <Category(CAT_FORMATTING), _
        DefaultValue(True), _
        Description("If True and the Cell's FormatType is set to UnitsLabel, then the units will not be displayed if the Text value is an empty string.")> _
        Public Property HideUnitsIfEmpty() As Boolean
            Get
                Return mHideUnitsIfEmpty
            End Get
            Set(ByVal value As Boolean)
                If mHideUnitsIfEmpty <> value Then
                    mHideUnitsIfEmpty = value
                    CellChange(ChangedPropertyType.HideUnitsIfEmpty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a string representing the type of units that are applied to the cell.
        ''' </summary>
        <Category(CAT_UNITS), _
        ParenthesizePropertyName(True), _
        DefaultValue("(None)"), _
        TypeConverter(GetType(Support.UnitsListConverter)), _
        RefreshProperties(RefreshProperties.All), _
        Description("Gets or sets a string representing the type of units that are applied to the cell.")> _
        Public Property UnitsType() As String
            Get
                Return mUnitsType
            End Get
            Set(ByVal value As String)
                If (mUnitsType <> value) Then
                    mUnitsType = value
                    ' Changing the units type does not convert the displayed number. The same Text
                    ' is reinterpreted under the new units and the cached value recomputed.
                    mUSEnglishValue = GetUSEnglishValue()
                    CellChange(ChangedPropertyType.UnitsType)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the current units label for a cell, dependent on the cell's UnitsType 
        ''' and the application's current units setting.
        ''' </summary>
        <Category(CAT_UNITS), _
        DefaultValue(""), _
        Description("Returns the current units label for a cell, dependent on the cell's UnitsType and the application's current units setting.")> _
        Public ReadOnly Property CurrentUnitsLabel() As String
            Get
                Return GetUnitsLabel()
            End Get
        End Property

        ''' <summary>
        ''' Returns the current metric units label for a cell, dependent on the cell's UnitsType.
        ''' </summary>
        <Category(CAT_UNITS), _
        DefaultValue(""), _
        Description("Returns the current metric units label for a cell, dependent on the cell's UnitsType.")> _
        Public ReadOnly Property MetricUnitsLabel() As String
            Get
                Return GetUnitsLabel(BaseUnits.Metric)
            End Get
        End Property

        ''' <summary>
        ''' Returns the current U.S. English units label for a cell, dependent on the cell's UnitsType.
        ''' </summary>
        <Category(CAT_UNITS), _
        DefaultValue(""), _
        Description("Returns the current U.S. English units label for a cell, dependent on the cell's UnitsType.")> _
        Public ReadOnly Property USEnglishUnitsLabel() As String
            Get
                Return GetUnitsLabel(BaseUnits.USEnglish)
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the Cell's SheetCellStyleType.
        ''' </summary>
        <Description("Gets or sets the Cell's SheetCellStyleType."), _
        Category(CAT_STYLE), _
        ParenthesizePropertyName(True), _
        DefaultValue(GetType(SheetCellStyleType), "Label")> _
        Public Property CellStyle() As SheetCellStyleType
            Get
                Return mCellStyle
            End Get
            Set(ByVal value As SheetCellStyleType)
                If mCellStyle <> value Then
                    mCellStyle = value

                    ' A style change can alter every style-derived getter (type, colors, font,
                    ' read-only, required), hence a full refresh.
                    CellChange(ChangedPropertyType.All)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Cell's SheetCellType. The CellStyle property
        ''' must be Custom for user settings to have any affect.
        ''' </summary>
        <Description("Gets or sets the Cell's SheetCellType. The CellStyle property must be Custom for user settings to have any affect."), _
        Category(CAT_STYLE), _
        ParenthesizePropertyName(True), _
        DefaultValue(GetType(SheetCellType), "Textbox")> _
        Public Property CellType() As SheetCellType
            Get
                ' The effective type comes from the active style. The setter compares and stores
                ' only the custom value, so with any CellStyle other than Custom, setting CellType
                ' has no visible effect.
                Return MyStyle.CellType
            End Get
            Set(ByVal value As SheetCellType)
                If mCellType <> value Then
                    mCellType = value

                    ' The cell type drives rendering, editing, formatting and the default command,
                    ' hence a full refresh.
                    CellChange(ChangedPropertyType.All)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Cell's BackColor as a Drawing.Color. The CellStyle property 
        ''' must be Custom for user settings to have any affect.
        ''' </summary>
        <Description("Gets or sets the Cell's BackColor as a Drawing.Color. The CellStyle property must be Custom for user settings to have any affect."), _
        Category(CAT_STYLE), _
        DefaultValue(GetType(Color), "Control")> _
        Public Property BackColor() As System.Drawing.Color
            Get
                ' Reads the active style. The setter writes the custom color and notifies even
                ' when CellStyle is not Custom.
                Return MyStyle.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                If mBackColor <> value Then
                    mBackColor = value

                    CellChange(ChangedPropertyType.BackColor)

                End If

            End Set
        End Property
        <Browsable(False), _
        DefaultValue("[System].Control")> _
        Public Property BackColorString() As String
            Get
                ' The string form reads and writes the stored custom color, not the effective one,
                ' and setting it raises no notification.
                Return CommonFunctions.ColorToString(mBackColor)
            End Get
            Set(ByVal value As String)
                mBackColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Cell's text ForeColor as a Drawing.Color. The CellStyle property 
        ''' must be Custom for user settings to have any affect.
        ''' </summary>
        <Description("Gets or sets the Cell's text ForeColor as a Drawing.Color. The CellStyle property must be Custom for user settings to have any affect."), _
        Category(CAT_STYLE), _
        DefaultValue(GetType(Color), "WindowText")> _
        Public Property ForeColor() As System.Drawing.Color
            Get
                Return MyStyle.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                If (mForeColor <> value) Then
                    mForeColor = value

                    CellChange(ChangedPropertyType.ForeColor)

                End If

            End Set
        End Property
        <Browsable(False), _
        DefaultValue("[System].WindowText")> _
        Public Property ForeColorString() As String
            Get
                ' Same as BackColorString: reads and writes the stored custom color without
                ' notification.
                Return CommonFunctions.ColorToString(mForeColor)
            End Get
            Set(ByVal value As String)
                mForeColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Cell's font as a Drawing.Font. The CellStyle property 
        ''' must be Custom for user settings to have any affect.
        ''' </summary>
        <Description("Gets or sets the Cell's font as a Drawing.Font. The CellStyle property must be Custom for user settings to have any affect."), _
        Category(CAT_STYLE), _
        DefaultValue(GetType(Font), "Segoe UI, 9pt")> _
        Public Property Font() As System.Drawing.Font
            Get
                Return MyStyle.Font
            End Get
            Set(ByVal value As System.Drawing.Font)

                ' Reference comparison. What gets stored is the result of CommonFunctions.FixFont,
                ' which need not be the instance passed in.
                If mFont IsNot value Then
                    mFont = CommonFunctions.FixFont(value)
                    CellChange(ChangedPropertyType.Font)
                End If
            End Set
        End Property
        <Browsable(False), _
        DefaultValue("Segoe UI, 9pt")> _
        Public Property FontString() As String
            Get
                ' A single-entry cache shared by all cells: repeated reads with an equal font skip
                ' the TypeConverter.
                If mFont IsNot Nothing AndAlso mFont.Equals(mLastFontEntry.LastFont) Then
                    Return mLastFontEntry.LastFontString
                Else
                    Dim converter As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Drawing.Font))
                    Dim txt As String = converter.ConvertToInvariantString(mFont)
                    mLastFontEntry.LastFont = mFont
                    mLastFontEntry.LastFontString = txt
                    Return txt
                End If

            End Get
            Set(ByVal value As String)
                Dim converter As TypeConverter = TypeDescriptor.GetConverter(GetType(System.Drawing.Font))
                ' Parsed with the invariant culture, for example "Segoe UI, 9pt". Writes the field
                ' directly, without notification.
                mFont = DirectCast(converter.ConvertFromInvariantString(value), System.Drawing.Font)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean indicating if the Cell can be edited by the user. The CellStyle 
        ''' property must be Custom for user settings to have any affect.  Also, Sheet.LockReadOnlyCells
        ''' must be set to True.
        ''' </summary>

        <Description("Gets or sets a Boolean indicating if the Cell can be edited by the user. The CellStyle property must be Custom for user settings to have any affect.  Also, Sheet.LockReadOnlyCells must be set to True."), _
        Category(CAT_STYLE), _
        DefaultValue(True)> _
        Public Property [ReadOnly]() As Boolean
            Get
                Return MyStyle.ReadOnly
            End Get
            Set(ByVal value As Boolean)

                If mReadOnly <> value Then
                    mReadOnly = value
                    CellChange(ChangedPropertyType.ReadOnly)
                End If

            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean to determine if a Cell requires some type of entry. The CellStyle 
        ''' property must be Custom for user settings to have any affect.  Required cells are checked 
        ''' on validation and may change their back color based on user input.
        ''' </summary>
        <Category(CAT_STYLE), _
        Description("Gets or sets a Boolean to determine if a Cell requires some type of entry. The CellStyle property must be Custom for user settings to have any affect.  Required cells are checked on validation and may change their back color based on user input."), _
        DefaultValue(False)> _
        Public Property Required() As Boolean
            Get
                Return MyStyle.Required
            End Get
            Set(ByVal value As Boolean)

                If mRequired <> value Then
                    mRequired = value
                    CellChange(ChangedPropertyType.Required)
                End If

            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Drawing.Color to display if a Cell with Required set to True contains
        ''' no value. The CellStyle property must be Custom for user settings to have any affect.  Required
        ''' cells are check on validation and my change their back color based on user input. 
        ''' </summary>
        <Category(CAT_STYLE), _
        Description("Gets or sets a Drawing.Color to display if a Cell with Required set to True contains no value. The CellStyle property must be Custom for user settings to have any affect.  Required cells are check on validation and my change their back color based on user input."), _
        DefaultValue(GetType(Color), "Info")> _
        Public Property RequiredColor() As Color
            Get
                Return MyStyle.RequiredColor
            End Get
            Set(ByVal value As Color)
                If mRequiredColor <> value Then
                    mRequiredColor = value
                    CellChange(ChangedPropertyType.RequiredColor)
                End If
            End Set
        End Property
        <Browsable(False), _
        DefaultValue("[System].Info")> _
        Public Property RequiredColorString() As String
            Get
                ' Same as BackColorString: reads and writes the stored custom color without
                ' notification.
                Return CommonFunctions.ColorToString(mRequiredColor)
            End Get
            Set(ByVal value As String)
                mRequiredColor = CommonFunctions.StringToColor(value)
            End Set
        End Property

        ''' <summary>
        ''' Returns a Cell's style properties as a <see cref="SheetCellStyle"/> object.
        ''' </summary>
        <Browsable(False), _
        Category(CAT_STYLE)> _
        Public ReadOnly Property CustomStyle() As SheetCellStyle
            Get
                ' A new object is built from the stored custom fields on every read, so setting
                ' its properties does not change the cell.
                Return New SheetCellStyle( _
                        mBackColor,
                        mForeColor,
                        mFont,
                        mReadOnly,
                        mRequired,
                        mRequiredColor,
                        mCellType)

            End Get
        End Property

#Region " Misc Style Properties "

        ''' <summary>
        ''' Gets or sets a cell's TextAlignmentType which determines the alignment of text within a cell.
        ''' </summary>
        <Description("Gets or sets a cell's TextAlignmentType which determines the alignment of text within a cell."), _
        Category(CAT_MISC), _
        DefaultValue(GetType(TextAlignmentType), "UseDefault")> _
        Public Property Alignment() As TextAlignmentType
            Get
                Return mAlignment
            End Get
            Set(ByVal value As TextAlignmentType)
                If mAlignment <> value Then
                    mAlignment = value
                    CellChange(ChangedPropertyType.Alignment)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean which determines if a cell displays a border different than the sheets
        ''' normal grid.
        ''' </summary>
        <Description("Gets or sets a Boolean which determines if a cell displays a border different than the sheets normal grid."), _
        Category(CAT_MISC), _
        DefaultValue(False)> _
        Public Property ShowBorder() As Boolean
            Get
                Return mShowBorder
            End Get

            Set(ByVal value As Boolean)
                If mShowBorder <> value Then
                    mShowBorder = value
                    CellChange(ChangedPropertyType.ShowBorder)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets a Boolean which determines if the text contents of a cell wrap around 
        ''' to the next line based on the width of a cell.
        ''' </summary>
        <Description("Gets or sets a Boolean which determines if the text contents of a cell wrap around to the next line based on the width of a cell."), _
        Category(CAT_MISC), _
        DefaultValue(False)> _
        Public Property WordWrap() As Boolean
            Get
                Return mWordWrap
            End Get
            Set(ByVal value As Boolean)
                If mWordWrap <> value Then
                    mWordWrap = value
                    CellChange(ChangedPropertyType.WordWrap)
                End If
            End Set
        End Property

#End Region

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Resets a cell's properties to their default settings.
        ''' </summary>
        <Description("Resets a cell's properties to their default settings.")> _
        Public Sub Reset()
            SetDefaultProperties(False)
        End Sub

        ''' <summary>
        ''' Resets select content properties of a cell to their default settings.
        ''' </summary>
        <Description("Resets select content properties of a cell to their default settings.")> _
        Public Sub ClearContent()
            SetDefaultProperties(True)
        End Sub

        ''' <summary>
        ''' Returns a deep copy of the Cell.
        ''' </summary>
        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Function CopyMe() As Cell
            'Since this does a deep copy, we clear the parent object of the copy
            'so that it can't be mixed up!
            Dim c As Cell = CommonFunctions.Clone(Of Cell)(Me)
            ' Most setters notify through the parent, and the style, units and position getters
            ' read it. On the returned copy, only members that touch fields alone can be used.
            c.ClearParent()
            Return c
        End Function

        ''' <summary>
        ''' Returns the Cell's Location as string.
        ''' </summary>
        <Description("Returns the Cell's Location as string.")> _
        Public Overrides Function ToString() As String
            Return mLocation
        End Function

        ''' <summary>
        ''' Returns the Cell's Column and Row numbers as string.
        ''' </summary>
        <Description("Returns the Cell's Column and Row numbers as string.")> _
        Public Function ToText() As String
            ' The column comes from the stored number, the row through the Row object, which needs
            ' the parent sheet.
            Return mColumnNumber.ToString(CultureInfo.InvariantCulture) & ", " & Row.Number.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Cause the Cell to refresh all content.
        ''' </summary>
        <Description("Cause the Cell to refresh all content.")> _
        Public Sub Refresh()
            CellChange(ChangedPropertyType.All)
        End Sub

        ''' <summary>
        ''' Returns a Cell's default Drawing.Font, which is the same for all cells.
        ''' </summary>
        <Description("Returns a Cell's default Drawing.Font, which is the same for all cells.")> _
        Public Shared Function DefaultFont() As Font
            ' Returns a new Font on every call; the caller owns it and disposes it.
            Dim ft As New Font("Segoe UI", 9, FontStyle.Regular, GraphicsUnit.Point, 1)
            Return ft
        End Function

        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Sub ResetUSEnglishValue()
            ' Recomputes the cache from the current Text, units type and application units. No
            ' setter does this on its own for changes made outside the cell.
            mUSEnglishValue = GetUSEnglishValue()
        End Sub

        ''' <summary>
        ''' Returns True if the Cell's UnitsType is set to anything other than '(None)'.
        ''' </summary>
        <Description("Returns True if the Cell's UnitsType is set to anything other than '(None)'.")> _
        Public Function IsUnitsSet() As Boolean
            ' A case-insensitive comparison with UnitsManager.UnitsNone. Needs a parent sheet.
            If UnitsType.ToUpperInvariant = UnitsManager.UnitsNone.ToUpperInvariant Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Returns True if the Cell can be edited by the user.
        ''' </summary>
        <Description("Returns True if the Cell can be edited by the user.")> _
        Public Function CanEdit() As Boolean
            ' TextBox cells are blocked only when read-only and the sheet locks read-only cells.
            ' All other cell types ignore ReadOnly and are blocked only by the sheet's
            ' EditTextCellsOnly.
            If Me.CellType = SheetCellType.TextBox Then
                If Me.[ReadOnly] And Me.Sheet.LockReadOnlyCells = True Then
                    Return False
                Else
                    Return True
                End If
            Else
                'This is the global control for all cell types
                If Me.Sheet.EditTextCellsOnly Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function

        <ObjectBrowser.BrowserAttributes.Hidden(TriState.True)> _
        Public Function RequiredErrorMessage() As String
            Dim msg As String = My.Resources.ThisCellRequiresAnInputValue

            ' The notice is added only when validation is disabled for the whole sheet.
            If Me.Sheet.ValidationEnabled = False Then
                msg = msg & " " & My.Resources.SheetDisabled
            End If
            Return msg
        End Function

        ''' <summary>
        ''' Returns the actual TextAlignmentType of a cell for use when 
        ''' Alignment is set to 'UseDefault'.
        ''' </summary>
        <Description("Returns the actual TextAlignmentType of a cell for use when Alignment is set to 'UseDefault'.")> _
        Public Function ActualAlignment() As TextAlignmentType
            If (Me.Alignment = TextAlignmentType.UseDefault) Then
                ' Button, Hyperlink and CheckBox default to MiddleCenter and everything else to
                ' MiddleLeft. An explicit Alignment always wins.
                If (Me.CellType = SheetCellType.Button) Or _
                (Me.CellType = SheetCellType.Hyperlink) Or _
                (Me.CellType = SheetCellType.CheckBox) Then
                    'For buttons, links and checkboxes, we set an alignment of "MiddleCenter"
                    Return TextAlignmentType.MiddleCenter
                Else
                    'Otherwise, the alignment is "MiddleLeft"
                    Return TextAlignmentType.MiddleLeft
                End If
            Else
                Return Me.Alignment
            End If
        End Function

        ''' <summary>
        ''' Returns the actual back color of a cell as a Drawing.Color accounting
        ''' for any situational changes.
        ''' </summary>
        <Description("Returns the actual back color of a cell as a Drawing.Color accounting for any situational changes.")> _
        Public Function ActualBackColor() As Color
            ' Blankness is judged on FormattedText, not Text. An empty UnitsLabel cell with
            ' HideUnitsIfEmpty False shows its units label, so it is not blank. A CheckBox always
            ' formats as True or False and never shows RequiredColor.
            If Me.Required AndAlso (Me.FormattedText.Trim = "") Then
                Return Me.RequiredColor
            Else
                Return Me.BackColor
            End If
        End Function

        ''' <summary>
        ''' Returns the HTML link string for a Hyperlink cell in a webForm
        ''' </summary>
        Friend Function HTMLHyperlink() As String
            Return CommonFunctions.ModifyCommand(Me.Hyperlink)
        End Function

        ''' <summary>
        ''' Returns the HTML text string for a cell in a webForm
        ''' </summary>
        Friend Function HTMLText() As String
            ' The entity stops an empty cell from collapsing. The check further down skips
            ' encoding it, so it stays intact.
            Dim empty As String = "&nbsp;"
            Dim cellText As String = Me.FormattedText

            ' Picture cells render the image only when FormattedText is empty, which for them is
            ' Text. A Picture cell with text falls through and shows the encoded text.
            If cellText = "" AndAlso Not (Me.CellType = SheetCellType.Picture) Then
                cellText = empty
            ElseIf (cellText = "") AndAlso (Me.CellType = SheetCellType.Picture) Then
                'Create a JPG image in the temp folder and get the path name
                Dim strTempPath As String = FileManager.FileHandler.CreateTempPath()
                Dim strPrefix As String = "WSIMG"
                Dim cellLocation As String = Me.Location
                ' One file per cell location, for example WSIMGB5.jpg, so each render overwrites
                ' that cell's previous file. The src is a local file path.
                Dim picFile As String = CommonFunctions.FixPath(strTempPath) & strPrefix & cellLocation & ".jpg"

                If (Not Me.Picture Is Nothing) Then
                    Me.Picture.Save(picFile, System.Drawing.Imaging.ImageFormat.Jpeg)
                End If
                cellText = "<img src = """ & picFile & """/>"

            ElseIf (Me.CellType = SheetCellType.CheckBox) Then
                If (Me.BooleanValue = True) Then
                    ' Glyph codes for the Wingdings font that HTMLCell selects for CheckBox cells;
                    ' which one is used follows BooleanValue.
                    cellText = Chr(Convert.ToInt32("FE", 16))
                Else
                    cellText = Chr(Convert.ToInt32("A8", 16))
                End If

            ElseIf Me.CellType = SheetCellType.Hyperlink Then
                ' The link is attribute-encoded and its text HTML-encoded here. That is why
                ' Hyperlink cells are left out of the general encoding below.
                cellText = "<a href=""" & HttpUtility.HtmlAttributeEncode(Me.HTMLHyperlink) & """>" & HttpUtility.HtmlEncode(cellText) & "</a>"
            End If

            ' All other content is encoded exactly once here, the checkbox glyph included.
            If cellText <> empty AndAlso CellType <> SheetCellType.Hyperlink AndAlso Not (CellType = SheetCellType.Picture AndAlso Me.FormattedText = "") Then
                cellText = HttpUtility.HtmlEncode(cellText)
            End If

            If Me.WordWrap = True Then
                ' Runs after encoding, which leaves CR and LF alone, so the inserted tags are not
                ' escaped. Only vbCrLf pairs are converted; a lone LF stays.
                cellText = cellText.Replace(vbCrLf, "<br>")
            End If

            Return cellText
        End Function

        ''' <summary>
        ''' Returns the HTML div tag for the cell.in a webForm
        ''' </summary>
        Friend Function HTMLCell() As String
            ' {0} is the border CSS, {1} the font CSS from CommonFunctions.HTMLFont, and {2} the
            ' content from HTMLText.
            Dim HTMLDiv As String = "<DIV STYLE='{0}padding:2px; {1}'>{2}</DIV>"
            Dim HTMLBorder As String = "border: solid 0 darkgray; border-width:1px; "
            Dim HTMLButting As String = "border-left: solid 0 lightgray; border-top: solid 0 lightgray; border-right: solid 0 darkgray; border-bottom: solid 0 darkgray; border-width:3px; "
            Dim HTMLDropDown As String = "border-left: solid 0 darkgray; border-top: solid 0 darkgray; border-right: solid 0 darkgray; border-bottom: solid 0 darkgray; border-left-width:1px; border-top-width:1px; border-bottom-width:1px; border-right-width:16px; "
            Dim createdFont As Font = Nothing

            Try

                Dim border As String = ""

                ' Button and DropDown borders take precedence; ShowBorder applies only to other
                ' types.
                If Me.CellType = SheetCellType.Button Then
                    border = HTMLButting
                ElseIf Me.CellType = SheetCellType.DropDown Then
                    border = HTMLDropDown
                ElseIf Me.ShowBorder = True Then
                    border = HTMLBorder
                End If

                Dim cellFont As Font
                Dim fontColor As Color
                If Me.CellType = SheetCellType.CheckBox Then
                    ' This Wingdings font is created here and disposed in Finally. The font on the
                    ' other path belongs to the cell and is not disposed.
                    createdFont = New Font("Wingdings", Me.Font.Size, Me.Font.Style)
                    cellFont = createdFont
                    fontColor = Color.Black
                Else
                    cellFont = Me.Font
                    fontColor = Me.ForeColor
                End If

                Return String.Format(CultureInfo.InvariantCulture, HTMLDiv, border, _
                                     CommonFunctions.HTMLFont(cellFont, fontColor), _
                                     Me.HTMLText)

            Catch ex As Exception
                Throw
            Finally
                If createdFont IsNot Nothing Then
                    createdFont.Dispose()
                End If
            End Try
        End Function


        ''' <summary>
        ''' Returns the HTML text alignent variable for the cell in a webForm
        ''' </summary>
        ''' <returns>String in format of the HTML text alignment</returns>
        Friend Function HTMLAlignH() As String
            Return Sheet.HTMLAlignH(ActualAlignment())

        End Function

        ''' <summary>
        ''' Returns the HTML cell alignent variable for the cell in a webForm
        ''' </summary>
        ''' <returns>String in format of the HTML cell alignment</returns>
        Friend Function HTMLAlignV() As String
            Return Sheet.HTMLAlignV(ActualAlignment())

        End Function

        ''' <summary>
        ''' Returns the actual back cell color for the cell in a webForm
        ''' </summary>
        ''' <returns>String in format of the HTML back cell color</returns>
        Friend Function HTMLBackColor() As String
            ' Rebuilding the color from its ARGB value drops any known or system color name, so
            ' ColorTranslator.ToHtml writes "#RRGGBB". A cell using the system Control color comes
            ' out as its current hex value.
            Return ColorTranslator.ToHtml(Color.FromArgb(ActualBackColor.ToArgb()))
        End Function

        Friend Shared Function ReadOnlyCategory() As String
            Return CAT_STYLE
        End Function

        ''' <summary>
        ''' Returns the cell is a readonly property for specific cell style type.
        ''' Style other than "Custom" is a readonly property.
        ''' </summary>
        Friend Function IsReadOnlyStyle(ByVal Category As String, ByVal PropertyName As String) As Boolean
            ' Every property in the style category except CellStyle itself is read-only unless
            ' CellStyle is Custom, matching the getters that read the workspace style. The
            ' category match is case-sensitive; the property name match is not.
            If Category = CAT_STYLE AndAlso _
               PropertyName.ToUpperInvariant <> "CellStyle".ToUpperInvariant Then
                If (Me.CellStyle = SheetCellStyleType.Custom) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Copies all properties of a <see cref="Cell"/> into this Cell.
        ''' </summary>
        <SafetyMarkAttribute(ObjectBrowser.BrowserAttributes.SafetyMarkType.ErrorSafeMark)> _
        Public Sub CopyProperties(ByVal cellToCopy As Cell)
            ' Name, Location and ValidateCommand are not copied. Each setter that sees a different
            ' value raises its own notification on this cell's sheet.
            If cellToCopy Is Nothing Then
                Throw New ArgumentNullException("cellToCopy")
            Else
                With cellToCopy
                    With Me
                        ' Values are read through the effective getters. For a source whose
                        ' CellStyle is not Custom, the workspace style values are stored as this
                        ' cell's own custom values. CellStyle goes first so every later setter
                        ' works against the final style.
                        .CellStyle = cellToCopy.CellStyle
                        .BackColor = cellToCopy.BackColor
                        .CellType = cellToCopy.CellType
                        .Font = DirectCast(cellToCopy.Font.Clone(), Font)
                        .ForeColor = cellToCopy.ForeColor
                        .ReadOnly = cellToCopy.ReadOnly
                        .Required = cellToCopy.Required
                        .RequiredColor = cellToCopy.RequiredColor
                        .Alignment = cellToCopy.Alignment
                        ' Command and Hyperlink are read through their fallback getters. A source
                        ' that relies on DefaultCommand, or on its Text as the link, gives this
                        ' cell those results as explicit stored values.
                        .Command = cellToCopy.Command
                        .CommandEnabled = cellToCopy.CommandEnabled
                        ' The source's collection instance itself is stored, so afterwards both
                        ' cells refer to one drop-down list.
                        .SetDropDownItems(cellToCopy.DropDownItems)
                        .ErrorText = cellToCopy.ErrorText
                        .Hyperlink = cellToCopy.Hyperlink
                        ' When the source has no picture, this cell keeps whatever picture it
                        ' already had.
                        If cellToCopy.Picture IsNot Nothing Then
                            .Picture = DirectCast(cellToCopy.Picture.Clone(), Image)
                        End If
                        .ToolTip = cellToCopy.ToolTip
                        .WordWrap = cellToCopy.WordWrap
                        .ShowBorder = cellToCopy.ShowBorder
                        .LockText = cellToCopy.LockText
                        .CustomFormat = cellToCopy.CustomFormat
                        .FormatType = cellToCopy.FormatType
                        .HideUnitsIfEmpty = cellToCopy.HideUnitsIfEmpty
                        .UnitsType = cellToCopy.UnitsType
                        ' The source's rules object itself is handed over. Each cell's
                        ' ValidationRules getter calls SetCell on it, so it ends up bound to
                        ' whichever cell read it last.
                        .ValidationRules = cellToCopy.ValidationRules
                        .ValidationEnabled = cellToCopy.ValidationEnabled

                        ' Text is copied last, so CellType, DropDownItems and UnitsType already
                        ' match the source. The drop-down membership check and the US English
                        ' value then use the new settings. LockText is copied just before this, so
                        ' when the source has LockText True, this cell's text stays as it was: the
                        ' setter drops the value silently.
                        .Text = cellToCopy.Text
                    End With
                End With
            End If
        End Sub

#End Region

#Region " Private Methods "
        ''' <summary>
        ''' Clear object reference to prevent recursive loops when serializing to XML.   
        ''' </summary>
        Private Sub ClearParent()
            mParent = Nothing
        End Sub

        ''' <summary>
        ''' Return the formatted Cell text for display in a GridView cell.
        ''' </summary>
        Private Function GetFormattedText() As String
            Try
                ' TextBox cells are formatted. CheckBox cells show Boolean.ToString, that is
                ' "True" or "False". Other types show Text as stored, and any exception also falls
                ' back to the raw Text.
                Select Case CellType
                    Case SheetCellType.TextBox
                        Return GetTextboxFormattedText()
                    Case SheetCellType.CheckBox
                        Return BooleanValue.ToString
                    Case Else
                        Return Text
                End Select
            Catch
                Return Text
            End Try
        End Function
        Private Function GetTextboxFormattedText() As String
            Dim formatted As String = ""

            Try
                Dim txt As String = Text
                ' Both the date and the number are computed up front, whatever the FormatType.
                Dim dt As DateTime = DateTimeValue
                Dim number As Double

                ' With units set and numeric text, the number is the cached US English value
                ' converted back to the current application units, so the display follows the
                ' application units setting.
                If IsUnitsSet() AndAlso CommonFunctions.IsNumeric(txt) Then
                    number = CurrentUnitsValue
                Else
                    number = NumericValue
                End If

                Select Case FormatType
                    Case CellFormatType.Auto
                        If (CommonFunctions.IsNumeric(txt)) Then
                            ' For 3.14159265 under en-US: Auto gives "3.14159265", DecimalNumber
                            ' "3.1416", GeneralNumber "3.14159", IntegerNumber "3".
                            formatted = String.Format(CultureInfo.CurrentCulture, "{0:g}", New Object() {number})
                        ElseIf CommonFunctions.IsDate(txt) Then
                            formatted = DateFormat(txt, dt)
                        Else
                            formatted = String.Format(CultureInfo.CurrentCulture, "{0}", New Object() {txt})
                        End If
                    Case CellFormatType.Currency
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:c}", New Object() {number})
                    Case CellFormatType.Custom
                        If (CommonFunctions.IsNumeric(txt)) Then
                            ' CustomFormat is a composite format string. An invalid one such as
                            ' "{1}" throws FormatException, which the Catch turns into
                            ' "#Formatting Error!".
                            formatted = String.Format(CultureInfo.CurrentCulture, CustomFormat, New Object() {number})
                        ElseIf (CommonFunctions.IsDate(txt)) Then
                            formatted = String.Format(CultureInfo.CurrentCulture, CustomFormat, New Object() {dt})
                        Else
                            formatted = String.Format(CultureInfo.CurrentCulture, CustomFormat, New Object() {txt})
                        End If
                    Case CellFormatType.DateTime
                        formatted = DateFormat(txt, dt)
                    Case CellFormatType.DecimalNumber
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:f4}", New Object() {number})
                    Case CellFormatType.GeneralNumber
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:g6}", New Object() {number})
                    Case CellFormatType.IntegerNumber
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:f0}", New Object() {number})
                    Case CellFormatType.Percent
                        ' Percent multiplies by 100, so 0.25 shows as "25.00 %" under en-US.
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:p}", New Object() {number})
                    Case CellFormatType.Scientific
                        ' Scientific shows 12345 as "1.234500e+004".
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:e}", New Object() {number})
                    Case CellFormatType.ShortDate
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:d}", New Object() {dt})
                    Case CellFormatType.Time
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0:t}", New Object() {dt})
                    Case CellFormatType.UnitsLabel
                        If (txt.Trim = "") Then
                            formatted = CurrentUnitsLabel
                        ElseIf (CommonFunctions.IsNumeric(txt)) Then
                            ' With the label "ft": "12.5" gives "12.5 ft", "n/a" gives "n/a (ft)",
                            ' and empty text gives "ft" unless the check below blanks it.
                            formatted = String.Format(CultureInfo.CurrentCulture, "{0:g6} {1}", New Object() {number, CurrentUnitsLabel})
                        Else
                            formatted = txt.Trim & " (" & CurrentUnitsLabel & ")"
                        End If
                    Case Else
                        formatted = String.Format(CultureInfo.CurrentCulture, "{0}", New Object() {txt})
                End Select

                ' HideUnitsIfEmpty affects only UnitsLabel. The non-short-circuit And evaluates
                ' all three parts.
                If (Me.Text.Trim = "" And Me.HideUnitsIfEmpty = True And Me.FormatType = CellFormatType.UnitsLabel) Then
                    formatted = ""
                End If

            Catch
                formatted = "#Formatting Error!"
            Finally
                ' Assigned in Finally, so the error text set in the Catch is what gets returned.
                GetTextboxFormattedText = formatted
            End Try
        End Function

        Private Shared Function DateFormat(ByVal dateText As String, _
                                           ByVal dateValue As DateTime) As String
            ' Under en-US, "14:30:15" gives "2:30:15 PM" and "14:30" gives "2:30 PM". Date-only
            ' text gives the short date; date with time gives short date plus short time.
            If CommonFunctions.IsTimeOnly(dateText) Then
                If dateValue.Second > 0 Then
                    Return String.Format(CultureInfo.CurrentCulture, "{0:T}", New Object() {dateValue})
                Else
                    Return String.Format(CultureInfo.CurrentCulture, "{0:t}", New Object() {dateValue})
                End If
            ElseIf CommonFunctions.IsDateOnly(dateText) Then
                Return String.Format(CultureInfo.CurrentCulture, "{0:d}", New Object() {dateValue})
            Else
                Return String.Format(CultureInfo.CurrentCulture, "{0:g}", New Object() {dateValue})
            End If
        End Function

        Private Function GetUnitsLabel() As String
            Return UnitsItem.GetLabel(Me.Sheet.WorkspaceSettings.ApplicationUnits)
        End Function

        Private Function GetUnitsLabel(ByVal units As BaseUnits) As String
            Return UnitsItem.GetLabel(units)
        End Function


        Private Function GetUSEnglishValue() As Double
            Dim value As Double = 0

            ' Text is read as being in the current application units and converted to US English,
            ' with rounding per AutoRound.
            value = CommonFunctions.GetDouble(Text)
            Dim usvalue As Double = UnitsItem.ConvertFromTo(value, _
                                                             Me.Sheet.WorkspaceSettings.ApplicationUnits, BaseUnits.USEnglish, _
                                                             UnitsManager.AutoRound)
            Return usvalue
        End Function

        Private Function GetNumericValue() As Double
            Dim numValue As Double = CommonFunctions.GetDouble(Me.Text)
            Return numValue
        End Function

        Private Function GetDateTimeValue() As DateTime
            Dim dtValue As DateTime = CommonFunctions.GetDate(Me.Text)
            Return dtValue
        End Function

        Private Function GetBooleanValue() As Boolean
            Dim boolValue As Boolean = CommonFunctions.GetBoolean(Text)
            Return boolValue
        End Function

        ''' <summary>
        ''' Custom, and any value not listed, uses the cell's own stored settings. Every other style
        ''' reads the shared workspace style object, so changing a workspace style changes all cells
        ''' using it. Needs a parent sheet.
        ''' </summary>
        Private Function MyStyle() As SheetCellStyle
            Dim style As SheetCellStyle
            Dim workspace As WorkspaceSettings = Me.Sheet.WorkspaceSettings
            Select Case Me.CellStyle
                Case SheetCellStyleType.Label
                    style = workspace.LabelStyle
                Case SheetCellStyleType.Input
                    style = workspace.InputStyle
                Case SheetCellStyleType.RequiredInput
                    style = workspace.RequiredInputStyle
                Case SheetCellStyleType.Result
                    style = workspace.ResultStyle
                Case SheetCellStyleType.Hyperlink
                    style = workspace.LinkStyle
                Case SheetCellStyleType.DropDown
                    style = workspace.DropDownStyle
                Case SheetCellStyleType.CheckBox
                    style = workspace.CheckBoxStyle
                Case SheetCellStyleType.Picture
                    style = workspace.PictureStyle
                Case SheetCellStyleType.Button
                    style = workspace.ButtonStyle
                Case Else
                    style = CustomStyle
            End Select
            Return style
        End Function
#End Region

        'Pass event up to Sheet
        Private Sub CellChange(ByVal propertyChanged As ChangedPropertyType)
            ' Every notifying setter goes through here, so each of them needs a parent sheet.
            Me.Sheet.SheetEvents.CellChange(Me, propertyChanged)
        End Sub

        Private Sub SetDirty()
            ' Marks the sheet changed without a per-cell change event.
            Me.Sheet.SheetEvents.SetDirty()
        End Sub

#Region " Private Classes/Structure "
        Friend Structure strucFontStringEntry
            Friend LastFont As Font
            Friend LastFontString As String
        End Structure

        ''' <summary>
        ''' Shared by all Cell instances; holds only the most recent font and its string.
        ''' </summary>
        Private Shared mLastFontEntry As strucFontStringEntry

#End Region

    End Class

End Namespace
