Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TelreTro.QVB.UI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _3DHouse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3DHouse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property AboutModule() As String
            Get
                Return ResourceManager.GetString("AboutModule", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AboutTitle() As String
            Get
                Return ResourceManager.GetString("AboutTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AddCommonReferences() As String
            Get
                Return ResourceManager.GetString("AddCommonReferences", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AddReference() As String
            Get
                Return ResourceManager.GetString("AddReference", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AllowOpenAnywhere() As String
            Get
                Return ResourceManager.GetString("AllowOpenAnywhere", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AllowXMLSaves() As String
            Get
                Return ResourceManager.GetString("AllowXMLSaves", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationCopyright() As String
            Get
                Return ResourceManager.GetString("ApplicationCopyright", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationCrashedBackupNotSaved() As String
            Get
                Return ResourceManager.GetString("ApplicationCrashedBackupNotSaved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationCrashedBackupSaved1() As String
            Get
                Return ResourceManager.GetString("ApplicationCrashedBackupSaved1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationCrashedBackupSaved2() As String
            Get
                Return ResourceManager.GetString("ApplicationCrashedBackupSaved2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationStarted() As String
            Get
                Return ResourceManager.GetString("ApplicationStarted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationTitle() As String
            Get
                Return ResourceManager.GetString("ApplicationTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationUnits() As String
            Get
                Return ResourceManager.GetString("ApplicationUnits", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ApplicationVersion() As String
            Get
                Return ResourceManager.GetString("ApplicationVersion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AppWindow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AppWindow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ASnapshotAlreadyExists() As String
            Get
                Return ResourceManager.GetString("ASnapshotAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AtLeastOneTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("AtLeastOneTabMustBeVisible", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AtLeastOneTabMustBeVisible1() As String
            Get
                Return ResourceManager.GetString("AtLeastOneTabMustBeVisible1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AutoSaveOnRun() As String
            Get
                Return ResourceManager.GetString("AutoSaveOnRun", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BadCurrentColumn() As String
            Get
                Return ResourceManager.GetString("BadCurrentColumn", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BadCurrentRow() As String
            Get
                Return ResourceManager.GetString("BadCurrentRow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BadSnapshotUnits() As String
            Get
                Return ResourceManager.GetString("BadSnapshotUnits", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BadWindowStartPositionMessage() As String
            Get
                Return ResourceManager.GetString("BadWindowStartPositionMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property base_lock_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("base_lock_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BinarySavesRequired() As String
            Get
                Return ResourceManager.GetString("BinarySavesRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BinarySavesRequiredErrorMessage() As String
            Get
                Return ResourceManager.GetString("BinarySavesRequiredErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BuildCOmplete() As String
            Get
                Return ResourceManager.GetString("BuildCOmplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BuildErrors() As String
            Get
                Return ResourceManager.GetString("BuildErrors", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Building() As String
            Get
                Return ResourceManager.GetString("Building", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonDontOpenFile() As String
            Get
                Return ResourceManager.GetString("ButtonDontOpenFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonOpenFile() As String
            Get
                Return ResourceManager.GetString("ButtonOpenFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonOpenFileAndSaveKey() As String
            Get
                Return ResourceManager.GetString("ButtonOpenFileAndSaveKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonsEnabledFalse() As String
            Get
                Return ResourceManager.GetString("ButtonsEnabledFalse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ButtonsEnabledTrue() As String
            Get
                Return ResourceManager.GetString("ButtonsEnabledTrue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Calculator() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculator", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property camera() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("camera", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CannotCallShowUIStandAlone() As String
            Get
                Return ResourceManager.GetString("CannotCallShowUIStandAlone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotLoadFileInSupportMode() As String
            Get
                Return ResourceManager.GetString("CannotLoadFileInSupportMode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotReplaceText() As String
            Get
                Return ResourceManager.GetString("CannotReplaceText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotReplaceTextMessage() As String
            Get
                Return ResourceManager.GetString("CannotReplaceTextMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotSelectHiddenCells() As String
            Get
                Return ResourceManager.GetString("CannotSelectHiddenCells", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryApplication() As String
            Get
                Return ResourceManager.GetString("CategoryApplication", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryConsole() As String
            Get
                Return ResourceManager.GetString("CategoryConsole", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryEditor() As String
            Get
                Return ResourceManager.GetString("CategoryEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryOutput() As String
            Get
                Return ResourceManager.GetString("CategoryOutput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryPaths() As String
            Get
                Return ResourceManager.GetString("CategoryPaths", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CategoryUIApplicaitonSettings() As String
            Get
                Return ResourceManager.GetString("CategoryUIApplicaitonSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellEndEdit() As String
            Get
                Return ResourceManager.GetString("CellEndEdit", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellNotANumber() As String
            Get
                Return ResourceManager.GetString("CellNotANumber", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellsUpdated() As String
            Get
                Return ResourceManager.GetString("CellsUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellTextEmpty() As String
            Get
                Return ResourceManager.GetString("CellTextEmpty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellTypeNotFound() As String
            Get
                Return ResourceManager.GetString("CellTypeNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellUpdated() As String
            Get
                Return ResourceManager.GetString("CellUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CellValidationEntry() As String
            Get
                Return ResourceManager.GetString("CellValidationEntry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CheckingDirtyStarted() As String
            Get
                Return ResourceManager.GetString("CheckingDirtyStarted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearAll() As String
            Get
                Return ResourceManager.GetString("ClearAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearCellContents() As String
            Get
                Return ResourceManager.GetString("ClearCellContents", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearCellContentsMessage() As String
            Get
                Return ResourceManager.GetString("ClearCellContentsMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ColumnsUpdated() As String
            Get
                Return ResourceManager.GetString("ColumnsUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ColumnUpdated() As String
            Get
                Return ResourceManager.GetString("ColumnUpdated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Comment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Comment", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CommentComplete() As String
            Get
                Return ResourceManager.GetString("CommentComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CommentLines() As String
            Get
                Return ResourceManager.GetString("CommentLines", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CommonReferences() As String
            Get
                Return ResourceManager.GetString("CommonReferences", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConfirmationMessage() As String
            Get
                Return ResourceManager.GetString("ConfirmationMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Console() As String
            Get
                Return ResourceManager.GetString("Console", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConsoleBackColor() As String
            Get
                Return ResourceManager.GetString("ConsoleBackColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConsoleFont() As String
            Get
                Return ResourceManager.GetString("ConsoleFont", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConsoleTextColor() As String
            Get
                Return ResourceManager.GetString("ConsoleTextColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ContentExported() As String
            Get
                Return ResourceManager.GetString("ContentExported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ContinueToOpen() As String
            Get
                Return ResourceManager.GetString("ContinueToOpen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_Box() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Box", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_Button() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Button", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_Checkbox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Checkbox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_Dropdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Dropdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_Label() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Label", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_LinkLabel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_LinkLabel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_PictureBox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_PictureBox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_TextBox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_TextBox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_TextBoxInput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_TextBoxInput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_TextBoxRequired() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_TextBoxRequired", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_TextBoxResult() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_TextBoxResult", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Control_ViewCode() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_ViewCode", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ConversionFactorZero() As String
            Get
                Return ResourceManager.GetString("ConversionFactorZero", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Convert1() As String
            Get
                Return ResourceManager.GetString("Convert1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Convert2() As String
            Get
                Return ResourceManager.GetString("Convert2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Credits() As String
            Get
                Return ResourceManager.GetString("Credits", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CreditsBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CreditsBottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CreditsMessageMarker() As String
            Get
                Return ResourceManager.GetString("CreditsMessageMarker", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreditsSizeString() As String
            Get
                Return ResourceManager.GetString("CreditsSizeString", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CSharp() As String
            Get
                Return ResourceManager.GetString("CSharp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CSharpCompilerOptions() As String
            Get
                Return ResourceManager.GetString("CSharpCompilerOptions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CSharpMessage() As String
            Get
                Return ResourceManager.GetString("CSharpMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CSharpWarnAsError() As String
            Get
                Return ResourceManager.GetString("CSharpWarnAsError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CurrentSettings() As String
            Get
                Return ResourceManager.GetString("CurrentSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CurrentTabCannotBeNone() As String
            Get
                Return ResourceManager.GetString("CurrentTabCannotBeNone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CurrentTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("CurrentTabMustBeVisible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Cut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultExtension() As String
            Get
                Return ResourceManager.GetString("DefaultExtension", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultProjectVersion() As String
            Get
                Return ResourceManager.GetString("DefaultProjectVersion", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultRunTabSetToNone() As String
            Get
                Return ResourceManager.GetString("DefaultRunTabSetToNone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("DefaultTabMustBeVisible", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultTabMustBeVisible1() As String
            Get
                Return ResourceManager.GetString("DefaultTabMustBeVisible1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultTabMustBeVissibleMessage() As String
            Get
                Return ResourceManager.GetString("DefaultTabMustBeVissibleMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DefaultUnitsRow() As String
            Get
                Return ResourceManager.GetString("DefaultUnitsRow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DesignModeMessage() As String
            Get
                Return ResourceManager.GetString("DesignModeMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DotNETSystem() As String
            Get
                Return ResourceManager.GetString("DotNETSystem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DoubleLeftArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleLeftArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DoubleRightArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleRightArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Edit_Redo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit_Redo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Edit_Undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit_Undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EditCode() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EditCode", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Editor() As String
            Get
                Return ResourceManager.GetString("Editor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorAutoFormat() As String
            Get
                Return ResourceManager.GetString("EditorAutoFormat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorAutoKeywordsIndent() As String
            Get
                Return ResourceManager.GetString("EditorAutoKeywordsIndent", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorBackColor() As String
            Get
                Return ResourceManager.GetString("EditorBackColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorCleared() As String
            Get
                Return ResourceManager.GetString("EditorCleared", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorFont() As String
            Get
                Return ResourceManager.GetString("EditorFont", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorReadOnly() As String
            Get
                Return ResourceManager.GetString("EditorReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorReadOnlyMark() As String
            Get
                Return ResourceManager.GetString("EditorReadOnlyMark", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorReadWrite() As String
            Get
                Return ResourceManager.GetString("EditorReadWrite", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorSampleText() As String
            Get
                Return ResourceManager.GetString("EditorSampleText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTabCharacters() As String
            Get
                Return ResourceManager.GetString("EditorTabCharacters", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTabCharactersError() As String
            Get
                Return ResourceManager.GetString("EditorTabCharactersError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorBaseText() As String
            Get
                Return ResourceManager.GetString("EditorTextColorBaseText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorBrackets() As String
            Get
                Return ResourceManager.GetString("EditorTextColorBrackets", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorComments() As String
            Get
                Return ResourceManager.GetString("EditorTextColorComments", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorErrors() As String
            Get
                Return ResourceManager.GetString("EditorTextColorErrors", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorErrorsBackColor() As String
            Get
                Return ResourceManager.GetString("EditorTextColorErrorsBackColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditorTextColorQuotedStrings() As String
            Get
                Return ResourceManager.GetString("EditorTextColorQuotedStrings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditReference() As String
            Get
                Return ResourceManager.GetString("EditReference", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditTextCellsOnlyFalse() As String
            Get
                Return ResourceManager.GetString("EditTextCellsOnlyFalse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EditTextCellsOnlyTrue() As String
            Get
                Return ResourceManager.GetString("EditTextCellsOnlyTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EmptyCodeTextErrorMessage() As String
            Get
                Return ResourceManager.GetString("EmptyCodeTextErrorMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmptyPictureCell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmptyPictureCell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property EnableConsoleToView() As String
            Get
                Return ResourceManager.GetString("EnableConsoleToView", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnglishAndMetricSame() As String
            Get
                Return ResourceManager.GetString("EnglishAndMetricSame", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EntensionQVBXT() As String
            Get
                Return ResourceManager.GetString("EntensionQVBXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnterAnIntegerValue() As String
            Get
                Return ResourceManager.GetString("EnterAnIntegerValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnterANumericValue() As String
            Get
                Return ResourceManager.GetString("EnterANumericValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnterATextValue() As String
            Get
                Return ResourceManager.GetString("EnterATextValue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EntityDataModel_property_with_key_16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EntityDataModel_property_with_key_16x16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Error1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Error1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorMessage1() As String
            Get
                Return ResourceManager.GetString("ErrorMessage1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorUnknown() As String
            Get
                Return ResourceManager.GetString("ErrorUnknown", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExitorTextColorKeywords() As String
            Get
                Return ResourceManager.GetString("ExitorTextColorKeywords", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExitText() As String
            Get
                Return ResourceManager.GetString("ExitText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Export() As String
            Get
                Return ResourceManager.GetString("Export", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExportFileAs() As String
            Get
                Return ResourceManager.GetString("ExportFileAs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExportingWorkspace() As String
            Get
                Return ResourceManager.GetString("ExportingWorkspace", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionDOC() As String
            Get
                Return ResourceManager.GetString("ExtensionDOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionQVBB() As String
            Get
                Return ResourceManager.GetString("ExtensionQVBB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionQVBBT() As String
            Get
                Return ResourceManager.GetString("ExtensionQVBBT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionQVBX() As String
            Get
                Return ResourceManager.GetString("ExtensionQVBX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionRTF() As String
            Get
                Return ResourceManager.GetString("ExtensionRTF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionTXT() As String
            Get
                Return ResourceManager.GetString("ExtensionTXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionTXT1() As String
            Get
                Return ResourceManager.GetString("ExtensionTXT1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExtensionXLS() As String
            Get
                Return ResourceManager.GetString("ExtensionXLS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ExternsionHTML() As String
            Get
                Return ResourceManager.GetString("ExternsionHTML", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileDoesNotContainUserKeyAndNotSigned() As String
            Get
                Return ResourceManager.GetString("FileDoesNotContainUserKeyAndNotSigned", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileDoesNotContainUserKeyButIsSigned() As String
            Get
                Return ResourceManager.GetString("FileDoesNotContainUserKeyButIsSigned", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileHasNeverBeenSaved() As String
            Get
                Return ResourceManager.GetString("FileHasNeverBeenSaved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileImported() As String
            Get
                Return ResourceManager.GetString("FileImported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileIsReadOnly() As String
            Get
                Return ResourceManager.GetString("FileIsReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileLoadError() As String
            Get
                Return ResourceManager.GetString("FileLoadError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileModifiedStandAlone() As String
            Get
                Return ResourceManager.GetString("FileModifiedStandAlone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileModifiedSupportTool() As String
            Get
                Return ResourceManager.GetString("FileModifiedSupportTool", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString("FileNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileNotFound1() As String
            Get
                Return ResourceManager.GetString("FileNotFound1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileOpened() As String
            Get
                Return ResourceManager.GetString("FileOpened", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileOpenError() As String
            Get
                Return ResourceManager.GetString("FileOpenError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileOpenError1() As String
            Get
                Return ResourceManager.GetString("FileOpenError1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileOpenID() As String
            Get
                Return ResourceManager.GetString("FileOpenID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileProperties() As String
            Get
                Return ResourceManager.GetString("FileProperties", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FilePropertiesTitle() As String
            Get
                Return ResourceManager.GetString("FilePropertiesTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileSaveCanceled() As String
            Get
                Return ResourceManager.GetString("FileSaveCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileSaved() As String
            Get
                Return ResourceManager.GetString("FileSaved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileSaveError() As String
            Get
                Return ResourceManager.GetString("FileSaveError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterExport() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterExport", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterExportEditor() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterExportEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterImport() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterImport", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterImportEditor() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterImportEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterOpen() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterOpen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterReference() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterReference", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeFilterSave() As String
            Get
                Return ResourceManager.GetString("FileTypeFilterSave", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FileTypeWorkspaceExport() As String
            Get
                Return ResourceManager.GetString("FileTypeWorkspaceExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Find() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Find", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FindNext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FindNext", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FindNext_VS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FindNext_VS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ForceEditorUpdateMessage() As String
            Get
                Return ResourceManager.GetString("ForceEditorUpdateMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatLine() As String
            Get
                Return ResourceManager.GetString("FormatLine", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatLines() As String
            Get
                Return ResourceManager.GetString("FormatLines", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormattingAll() As String
            Get
                Return ResourceManager.GetString("FormattingAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormattingComplete() As String
            Get
                Return ResourceManager.GetString("FormattingComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormattingLines() As String
            Get
                Return ResourceManager.GetString("FormattingLines", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FormRun() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FormRun", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FullScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FullScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GetDefaultCodeOnNew() As String
            Get
                Return ResourceManager.GetString("GetDefaultCodeOnNew", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GoLtr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GoLtr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GoToLine() As String
            Get
                Return ResourceManager.GetString("GoToLine", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GoToPrompt() As String
            Get
                Return ResourceManager.GetString("GoToPrompt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HasADeveloperKey() As String
            Get
                Return ResourceManager.GetString("HasADeveloperKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HasAnOrganizationKey() As String
            Get
                Return ResourceManager.GetString("HasAnOrganizationKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HasYourDeveloperKey() As String
            Get
                Return ResourceManager.GetString("HasYourDeveloperKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HasYourOrganizationKey() As String
            Get
                Return ResourceManager.GetString("HasYourOrganizationKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property HideConsole() As String
            Get
                Return ResourceManager.GetString("HideConsole", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HideEditor() As String
            Get
                Return ResourceManager.GetString("HideEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HideOutput() As String
            Get
                Return ResourceManager.GetString("HideOutput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HideWorkspace() As String
            Get
                Return ResourceManager.GetString("HideWorkspace", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HideWorkspacePropertiesPane() As String
            Get
                Return ResourceManager.GetString("HideWorkspacePropertiesPane", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HighSecurity() As String
            Get
                Return ResourceManager.GetString("HighSecurity", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HyperlinksEnabledTrue() As String
            Get
                Return ResourceManager.GetString("HyperlinksEnabledTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HyperlinksEnbaledTrue() As String
            Get
                Return ResourceManager.GetString("HyperlinksEnbaledTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Import() As String
            Get
                Return ResourceManager.GetString("Import", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ImportCanceled() As String
            Get
                Return ResourceManager.GetString("ImportCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ImportFile() As String
            Get
                Return ResourceManager.GetString("ImportFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ImportingFile() As String
            Get
                Return ResourceManager.GetString("ImportingFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Indent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Indent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IndentComplete() As String
            Get
                Return ResourceManager.GetString("IndentComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IndentLines() As String
            Get
                Return ResourceManager.GetString("IndentLines", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InformationMessage() As String
            Get
                Return ResourceManager.GetString("InformationMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Integer1() As String
            Get
                Return ResourceManager.GetString("Integer1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidPrinter() As String
            Get
                Return ResourceManager.GetString("InvalidPrinter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LaunchCodePrefix() As String
            Get
                Return ResourceManager.GetString("LaunchCodePrefix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LevelClassBegin() As String
            Get
                Return ResourceManager.GetString("LevelClassBegin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LevelClassEnd() As String
            Get
                Return ResourceManager.GetString("LevelClassEnd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LevelMethodBegin() As String
            Get
                Return ResourceManager.GetString("LevelMethodBegin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LibraryURLError() As String
            Get
                Return ResourceManager.GetString("LibraryURLError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LoadingFile() As String
            Get
                Return ResourceManager.GetString("LoadingFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LockingTheUIMessage() As String
            Get
                Return ResourceManager.GetString("LockingTheUIMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LockReadOnlyCellsFalse() As String
            Get
                Return ResourceManager.GetString("LockReadOnlyCellsFalse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LockReadOnlyCellsTrue() As String
            Get
                Return ResourceManager.GetString("LockReadOnlyCellsTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LockTheUI() As String
            Get
                Return ResourceManager.GetString("LockTheUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LockUI() As String
            Get
                Return ResourceManager.GetString("LockUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Main() As String
            Get
                Return ResourceManager.GetString("Main", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MaxUnitsEntries() As String
            Get
                Return ResourceManager.GetString("MaxUnitsEntries", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Metrics() As String
            Get
                Return ResourceManager.GetString("Metrics", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MetricsEntry() As String
            Get
                Return ResourceManager.GetString("MetricsEntry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSHelpViewerPathError() As String
            Get
                Return ResourceManager.GetString("MSHelpViewerPathError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MultiList() As String
            Get
                Return ResourceManager.GetString("MultiList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MusicOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MusicOff", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MusicOn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MusicOn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeGreaterThan() As String
            Get
                Return ResourceManager.GetString("MustBeGreaterThan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeGreaterThanOrEqualTo() As String
            Get
                Return ResourceManager.GetString("MustBeGreaterThanOrEqualTo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeLessThan() As String
            Get
                Return ResourceManager.GetString("MustBeLessThan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeLessThanOrEqualTo() As String
            Get
                Return ResourceManager.GetString("MustBeLessThanOrEqualTo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeOneUnitsEntry() As String
            Get
                Return ResourceManager.GetString("MustBeOneUnitsEntry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustEnterSomeText() As String
            Get
                Return ResourceManager.GetString("MustEnterSomeText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustSelectAtLeastOneItem() As String
            Get
                Return ResourceManager.GetString("MustSelectAtLeastOneItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustSelectOnlyOneItem() As String
            Get
                Return ResourceManager.GetString("MustSelectOnlyOneItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NamespaceCSharp() As String
            Get
                Return ResourceManager.GetString("NamespaceCSharp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NamespaceInfo() As String
            Get
                Return ResourceManager.GetString("NamespaceInfo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NamespaceVB() As String
            Get
                Return ResourceManager.GetString("NamespaceVB", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NewDocument() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewDocument", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NewFile() As String
            Get
                Return ResourceManager.GetString("NewFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewFileCanceled() As String
            Get
                Return ResourceManager.GetString("NewFileCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewFileCreated() As String
            Get
                Return ResourceManager.GetString("NewFileCreated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewProject() As String
            Get
                Return ResourceManager.GetString("NewProject", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewSampleMessage() As String
            Get
                Return ResourceManager.GetString("NewSampleMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewSamplePropertyName() As String
            Get
                Return ResourceManager.GetString("NewSamplePropertyName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to Byte[].
        '''</summary>
        Friend ReadOnly Property Nitrogen90k() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Nitrogen90k", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoCellsToValidate() As String
            Get
                Return ResourceManager.GetString("NoCellsToValidate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoCurrentCellMessage() As String
            Get
                Return ResourceManager.GetString("NoCurrentCellMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoDefaultPrinterConfigured() As String
            Get
                Return ResourceManager.GetString("NoDefaultPrinterConfigured", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoDefaultPrinterSet() As String
            Get
                Return ResourceManager.GetString("NoDefaultPrinterSet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoFileLoaded() As String
            Get
                Return ResourceManager.GetString("NoFileLoaded", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoncontiguousCellsMessage() As String
            Get
                Return ResourceManager.GetString("NoncontiguousCellsMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoTextToExportErrorMessage() As String
            Get
                Return ResourceManager.GetString("NoTextToExportErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Nothing1() As String
            Get
                Return ResourceManager.GetString("Nothing1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NReplacementsMade() As String
            Get
                Return ResourceManager.GetString("NReplacementsMade", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Number() As String
            Get
                Return ResourceManager.GetString("Number", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NumericInput() As String
            Get
                Return ResourceManager.GetString("NumericInput", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ObjectBroswer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ObjectBroswer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ObjectBrowserClosed() As String
            Get
                Return ResourceManager.GetString("ObjectBrowserClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ObjectBrowserOpen() As String
            Get
                Return ResourceManager.GetString("ObjectBrowserOpen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ok() As String
            Get
                Return ResourceManager.GetString("Ok", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpenAndAddToKeyLockerMessage() As String
            Get
                Return ResourceManager.GetString("OpenAndAddToKeyLockerMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OpenFile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OpenFile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OpenFile1() As String
            Get
                Return ResourceManager.GetString("OpenFile1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpenFileCanceled() As String
            Get
                Return ResourceManager.GetString("OpenFileCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpenFileCanceledNewFileCreated() As String
            Get
                Return ResourceManager.GetString("OpenFileCanceledNewFileCreated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property openfolder_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("openfolder_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OpeningFile() As String
            Get
                Return ResourceManager.GetString("OpeningFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpeningObjectBrowser() As String
            Get
                Return ResourceManager.GetString("OpeningObjectBrowser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpeningOptions() As String
            Get
                Return ResourceManager.GetString("OpeningOptions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpeningUnitsManager() As String
            Get
                Return ResourceManager.GetString("OpeningUnitsManager", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OpenInUIOnlyRequired() As String
            Get
                Return ResourceManager.GetString("OpenInUIOnlyRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OperationCanceled() As String
            Get
                Return ResourceManager.GetString("OperationCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OptionList() As String
            Get
                Return ResourceManager.GetString("OptionList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OptionsCanceled() As String
            Get
                Return ResourceManager.GetString("OptionsCanceled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OptionsClosed() As String
            Get
                Return ResourceManager.GetString("OptionsClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Outdent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Outdent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OutdentComplete() As String
            Get
                Return ResourceManager.GetString("OutdentComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutdentLines() As String
            Get
                Return ResourceManager.GetString("OutdentLines", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Output() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Output", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Output1() As String
            Get
                Return ResourceManager.GetString("Output1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutputBackColor() As String
            Get
                Return ResourceManager.GetString("OutputBackColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutputFont() As String
            Get
                Return ResourceManager.GetString("OutputFont", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutputSampleCSharp() As String
            Get
                Return ResourceManager.GetString("OutputSampleCSharp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutputSampleVB() As String
            Get
                Return ResourceManager.GetString("OutputSampleVB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OutputTextColor() As String
            Get
                Return ResourceManager.GetString("OutputTextColor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PageNone() As String
            Get
                Return ResourceManager.GetString("PageNone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PageNotVisible() As String
            Get
                Return ResourceManager.GetString("PageNotVisible", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PasswordNotCorrect() As String
            Get
                Return ResourceManager.GetString("PasswordNotCorrect", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PasswordsDoNotMatch() As String
            Get
                Return ResourceManager.GetString("PasswordsDoNotMatch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PasswordStartsOrEndsWithSpace() As String
            Get
                Return ResourceManager.GetString("PasswordStartsOrEndsWithSpace", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PasteComplete() As String
            Get
                Return ResourceManager.GetString("PasteComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PasteSpecialHighlightOff() As String
            Get
                Return ResourceManager.GetString("PasteSpecialHighlightOff", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PastingText() As String
            Get
                Return ResourceManager.GetString("PastingText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PathDoesNotExist() As String
            Get
                Return ResourceManager.GetString("PathDoesNotExist", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PathNotFound() As String
            Get
                Return ResourceManager.GetString("PathNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PathsDotNETLibraryURL() As String
            Get
                Return ResourceManager.GetString("PathsDotNETLibraryURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PathsMSHelpViewerPath() As String
            Get
                Return ResourceManager.GetString("PathsMSHelpViewerPath", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PathsVBLibraryURL() As String
            Get
                Return ResourceManager.GetString("PathsVBLibraryURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PostRun() As String
            Get
                Return ResourceManager.GetString("PostRun", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PrintPreview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PrintPreview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PrintPriview() As String
            Get
                Return ResourceManager.GetString("PrintPriview", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ProjectSaveDefaultMessage() As String
            Get
                Return ResourceManager.GetString("ProjectSaveDefaultMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Properties() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Properties", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PropertyGridTextChanged() As String
            Get
                Return ResourceManager.GetString("PropertyGridTextChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuickPrint() As String
            Get
                Return ResourceManager.GetString("QuickPrint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property QVBAbout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QVBAbout", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property QVBHelpError() As String
            Get
                Return ResourceManager.GetString("QVBHelpError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QVBLicenseError() As String
            Get
                Return ResourceManager.GetString("QVBLicenseError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QVBReadMeError() As String
            Get
                Return ResourceManager.GetString("QVBReadMeError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QVBScript() As String
            Get
                Return ResourceManager.GetString("QVBScript", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QVBWorkspaceCells() As String
            Get
                Return ResourceManager.GetString("QVBWorkspaceCells", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QVBWorkspaceFormattedTextValues() As String
            Get
                Return ResourceManager.GetString("QVBWorkspaceFormattedTextValues", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReadOnlyCanOnlyBeSetForEditor() As String
            Get
                Return ResourceManager.GetString("ReadOnlyCanOnlyBeSetForEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReadOnlyText() As String
            Get
                Return ResourceManager.GetString("ReadOnlyText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RecentFileEntry() As String
            Get
                Return ResourceManager.GetString("RecentFileEntry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReferenceAlreadyExists() As String
            Get
                Return ResourceManager.GetString("ReferenceAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReferenceInvalidMessage() As String
            Get
                Return ResourceManager.GetString("ReferenceInvalidMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReferenceProperties() As String
            Get
                Return ResourceManager.GetString("ReferenceProperties", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReferenceSaveDefaultMessage() As String
            Get
                Return ResourceManager.GetString("ReferenceSaveDefaultMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReplaceAll() As String
            Get
                Return ResourceManager.GetString("ReplaceAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RequireBinarySaves() As String
            Get
                Return ResourceManager.GetString("RequireBinarySaves", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ResetSelectedCells() As String
            Get
                Return ResourceManager.GetString("ResetSelectedCells", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ResetSelectedCellsMessage() As String
            Get
                Return ResourceManager.GetString("ResetSelectedCellsMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RestoreSnapshot() As String
            Get
                Return ResourceManager.GetString("RestoreSnapshot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RestoreSnapshotMessage() As String
            Get
                Return ResourceManager.GetString("RestoreSnapshotMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RestoringSnapshot() As String
            Get
                Return ResourceManager.GetString("RestoringSnapshot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RightArrowLong_Grey_16x16_72() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RightArrowLong_Grey_16x16_72", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RightArrowShort_Blue_16x16_72() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RightArrowShort_Blue_16x16_72", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RowInputError() As String
            Get
                Return ResourceManager.GetString("RowInputError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RowsUpdated() As String
            Get
                Return ResourceManager.GetString("RowsUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RowUpdated() As String
            Get
                Return ResourceManager.GetString("RowUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RunComplete() As String
            Get
                Return ResourceManager.GetString("RunComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RunModeMessage() As String
            Get
                Return ResourceManager.GetString("RunModeMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RunModeSettings() As String
            Get
                Return ResourceManager.GetString("RunModeSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Running() As String
            Get
                Return ResourceManager.GetString("Running", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RunResultsStatus() As String
            Get
                Return ResourceManager.GetString("RunResultsStatus", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RuntimeErrors() As String
            Get
                Return ResourceManager.GetString("RuntimeErrors", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SaveFileAs() As String
            Get
                Return ResourceManager.GetString("SaveFileAs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SavingFile() As String
            Get
                Return ResourceManager.GetString("SavingFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SecurityWarning() As String
            Get
                Return ResourceManager.GetString("SecurityWarning", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Select1() As String
            Get
                Return ResourceManager.GetString("Select1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectCellTypeOrStyle() As String
            Get
                Return ResourceManager.GetString("SelectCellTypeOrStyle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectOneItem() As String
            Get
                Return ResourceManager.GetString("SelectOneItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectOneOrMoreItems() As String
            Get
                Return ResourceManager.GetString("SelectOneOrMoreItems", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectReference() As String
            Get
                Return ResourceManager.GetString("SelectReference", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Sheet() As String
            Get
                Return ResourceManager.GetString("Sheet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SheetUpdated() As String
            Get
                Return ResourceManager.GetString("SheetUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SheetValidationErrors() As String
            Get
                Return ResourceManager.GetString("SheetValidationErrors", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowButtonBar() As String
            Get
                Return ResourceManager.GetString("ShowButtonBar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowConsole() As String
            Get
                Return ResourceManager.GetString("ShowConsole", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowEditor() As String
            Get
                Return ResourceManager.GetString("ShowEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowFindBar() As String
            Get
                Return ResourceManager.GetString("ShowFindBar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowHiddenItemsFalse() As String
            Get
                Return ResourceManager.GetString("ShowHiddenItemsFalse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowHiddenItemsTrue() As String
            Get
                Return ResourceManager.GetString("ShowHiddenItemsTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowOutput() As String
            Get
                Return ResourceManager.GetString("ShowOutput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowTabOnRun() As String
            Get
                Return ResourceManager.GetString("ShowTabOnRun", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowWorkspace() As String
            Get
                Return ResourceManager.GetString("ShowWorkspace", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ShowWorkspacePropertiesPane() As String
            Get
                Return ResourceManager.GetString("ShowWorkspacePropertiesPane", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithAKey() As String
            Get
                Return ResourceManager.GetString("SignedWithAKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithDeveloperKey() As String
            Get
                Return ResourceManager.GetString("SignedWithDeveloperKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithFileKeyNot() As String
            Get
                Return ResourceManager.GetString("SignedWithFileKeyNot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithOrganizationKey() As String
            Get
                Return ResourceManager.GetString("SignedWithOrganizationKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithYourKey() As String
            Get
                Return ResourceManager.GetString("SignedWithYourKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithYourUserKey() As String
            Get
                Return ResourceManager.GetString("SignedWithYourUserKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SignedWithYourUserKeyNot() As String
            Get
                Return ResourceManager.GetString("SignedWithYourUserKeyNot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SnapshotNotSaved() As String
            Get
                Return ResourceManager.GetString("SnapshotNotSaved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SnapshotRestored() As String
            Get
                Return ResourceManager.GetString("SnapshotRestored", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SnapshotTaken() As String
            Get
                Return ResourceManager.GetString("SnapshotTaken", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SpecialUnitsRow() As String
            Get
                Return ResourceManager.GetString("SpecialUnitsRow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SpecifiedTextFound() As String
            Get
                Return ResourceManager.GetString("SpecifiedTextFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SpecifiedTextNotFound() As String
            Get
                Return ResourceManager.GetString("SpecifiedTextNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property stage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property StartClassLevel() As String
            Get
                Return ResourceManager.GetString("StartClassLevel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StatusOk() As String
            Get
                Return ResourceManager.GetString("StatusOk", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SupportEMail() As String
            Get
                Return ResourceManager.GetString("SupportEMail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Table1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Table2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TabPageCannotBeReadOnly() As String
            Get
                Return ResourceManager.GetString("TabPageCannotBeReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TabPageReadOnly() As String
            Get
                Return ResourceManager.GetString("TabPageReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TakingSnapshot() As String
            Get
                Return ResourceManager.GetString("TakingSnapshot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TextEditor() As String
            Get
                Return ResourceManager.GetString("TextEditor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TextInput() As String
            Get
                Return ResourceManager.GetString("TextInput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TextViewer() As String
            Get
                Return ResourceManager.GetString("TextViewer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeC64() As String
            Get
                Return ResourceManager.GetString("ThemeC64", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeCurrentSettings() As String
            Get
                Return ResourceManager.GetString("ThemeCurrentSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeDefault() As String
            Get
                Return ResourceManager.GetString("ThemeDefault", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeDOS() As String
            Get
                Return ResourceManager.GetString("ThemeDOS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeHiC() As String
            Get
                Return ResourceManager.GetString("ThemeHiC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemePET() As String
            Get
                Return ResourceManager.GetString("ThemePET", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThemeVB6() As String
            Get
                Return ResourceManager.GetString("ThemeVB6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TelreTroSigned() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TelreTroSigned", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tip", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TitleBarText() As String
            Get
                Return ResourceManager.GetString("TitleBarText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TriFoil2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TriFoil2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UIToolsMaximumTextLength() As String
            Get
                Return ResourceManager.GetString("UIToolsMaximumTextLength", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UIToolsNumericNotice() As String
            Get
                Return ResourceManager.GetString("UIToolsNumericNotice", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UIToolsSampleCSharp() As String
            Get
                Return ResourceManager.GetString("UIToolsSampleCSharp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UIToolsSampleVB() As String
            Get
                Return ResourceManager.GetString("UIToolsSampleVB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UncommentComplete() As String
            Get
                Return ResourceManager.GetString("UncommentComplete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UncommentLines() As String
            Get
                Return ResourceManager.GetString("UncommentLines", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnicodeIndexValue() As String
            Get
                Return ResourceManager.GetString("UnicodeIndexValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsChange() As String
            Get
                Return ResourceManager.GetString("UnitsChange", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsError() As String
            Get
                Return ResourceManager.GetString("UnitsError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsManager() As String
            Get
                Return ResourceManager.GetString("UnitsManager", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsManagerClosed() As String
            Get
                Return ResourceManager.GetString("UnitsManagerClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsManagerOpen() As String
            Get
                Return ResourceManager.GetString("UnitsManagerOpen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsManagerSaveDefaultMessage() As String
            Get
                Return ResourceManager.GetString("UnitsManagerSaveDefaultMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsMessage() As String
            Get
                Return ResourceManager.GetString("UnitsMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnitsTypeAlreadyExists() As String
            Get
                Return ResourceManager.GetString("UnitsTypeAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnknownObject() As String
            Get
                Return ResourceManager.GetString("UnknownObject", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnlockAll() As String
            Get
                Return ResourceManager.GetString("UnlockAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnlockingTheUIMessage() As String
            Get
                Return ResourceManager.GetString("UnlockingTheUIMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnlockTheUI() As String
            Get
                Return ResourceManager.GetString("UnlockTheUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnlockUI() As String
            Get
                Return ResourceManager.GetString("UnlockUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnplannedEditorError() As String
            Get
                Return ResourceManager.GetString("UnplannedEditorError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnplannedError() As String
            Get
                Return ResourceManager.GetString("UnplannedError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnplannedErrorMessageAbort() As String
            Get
                Return ResourceManager.GetString("UnplannedErrorMessageAbort", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnplannedErrorMessageFatal() As String
            Get
                Return ResourceManager.GetString("UnplannedErrorMessageFatal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Untitled() As String
            Get
                Return ResourceManager.GetString("Untitled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdatingCells() As String
            Get
                Return ResourceManager.GetString("UpdatingCells", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdatingColumns() As String
            Get
                Return ResourceManager.GetString("UpdatingColumns", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdatingRows() As String
            Get
                Return ResourceManager.GetString("UpdatingRows", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdatingSheet() As String
            Get
                Return ResourceManager.GetString("UpdatingSheet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UseFileTitleForReferenceMessage() As String
            Get
                Return ResourceManager.GetString("UseFileTitleForReferenceMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Validating() As String
            Get
                Return ResourceManager.GetString("Validating", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ValidationEnabledTrue() As String
            Get
                Return ResourceManager.GetString("ValidationEnabledTrue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ValidationEnabledTrue1() As String
            Get
                Return ResourceManager.GetString("ValidationEnabledTrue1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ValidationError() As String
            Get
                Return ResourceManager.GetString("ValidationError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ValidationFailedMessage() As String
            Get
                Return ResourceManager.GetString("ValidationFailedMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VB() As String
            Get
                Return ResourceManager.GetString("VB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBCompilerOptions() As String
            Get
                Return ResourceManager.GetString("VBCompilerOptions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBIndentKeywordsAny() As String
            Get
                Return ResourceManager.GetString("VBIndentKeywordsAny", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBIndentkeyWordsFirst() As String
            Get
                Return ResourceManager.GetString("VBIndentkeyWordsFirst", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBKeywords() As String
            Get
                Return ResourceManager.GetString("VBKeywords", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBKeywordsNotSupported() As String
            Get
                Return ResourceManager.GetString("VBKeywordsNotSupported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBKeywordsNotSupportedMessage() As String
            Get
                Return ResourceManager.GetString("VBKeywordsNotSupportedMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBOptionCompareBinary() As String
            Get
                Return ResourceManager.GetString("VBOptionCompareBinary", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VBOptionCompareText() As String
            Get
                Return ResourceManager.GetString("VBOptionCompareText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VSProject_html() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VSProject_html", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WarningMessage() As String
            Get
                Return ResourceManager.GetString("WarningMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WhichIsInYourKeyLocker() As String
            Get
                Return ResourceManager.GetString("WhichIsInYourKeyLocker", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WholeCell() As String
            Get
                Return ResourceManager.GetString("WholeCell", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WholeWord() As String
            Get
                Return ResourceManager.GetString("WholeWord", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property window() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("window", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Workspace() As String
            Get
                Return ResourceManager.GetString("Workspace", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceDesignMode() As String
            Get
                Return ResourceManager.GetString("WorkspaceDesignMode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceExported() As String
            Get
                Return ResourceManager.GetString("WorkspaceExported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceHTM() As String
            Get
                Return ResourceManager.GetString("WorkspaceHTM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceRunMode() As String
            Get
                Return ResourceManager.GetString("WorkspaceRunMode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceSampleCSharp() As String
            Get
                Return ResourceManager.GetString("WorkspaceSampleCSharp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceSampleVB() As String
            Get
                Return ResourceManager.GetString("WorkspaceSampleVB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceSaveConflictMessage() As String
            Get
                Return ResourceManager.GetString("WorkspaceSaveConflictMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspaceSaveDefaultMessage() As String
            Get
                Return ResourceManager.GetString("WorkspaceSaveDefaultMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WorkspcaceFontSlowMessage() As String
            Get
                Return ResourceManager.GetString("WorkspcaceFontSlowMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSCells() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSCells", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSColumn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSColumn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSColumnCells() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSColumnCells", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSCurrentCell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSCurrentCell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSRow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSRow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSRowCells() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSRowCells", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WSSheet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WSSheet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property YouMustEnterAnIntegerValue() As String
            Get
                Return ResourceManager.GetString("YouMustEnterAnIntegerValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property YouMustEnterANumber() As String
            Get
                Return ResourceManager.GetString("YouMustEnterANumber", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property YouMustEnterATextValue() As String
            Get
                Return ResourceManager.GetString("YouMustEnterATextValue", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
