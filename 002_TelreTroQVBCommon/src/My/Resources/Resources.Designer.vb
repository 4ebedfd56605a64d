Option Strict On
Option Explicit On

Imports System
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TelreTro.QVB.Common.Resources", GetType(Resources).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ApplicaitonUnits() As String
            Get
                Return ResourceManager.GetString("ApplicaitonUnits", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AutoSaveFileName() As String
            Get
                Return ResourceManager.GetString("AutoSaveFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BinarySaveRequired() As String
            Get
                Return ResourceManager.GetString("BinarySaveRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BinarySaveRequiredError() As String
            Get
                Return ResourceManager.GetString("BinarySaveRequiredError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Bottom() As String
            Get
                Return ResourceManager.GetString("Bottom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCellStyle() As String
            Get
                Return ResourceManager.GetString("ButtonCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Bytes() As String
            Get
                Return ResourceManager.GetString("Bytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BytesToText() As String
            Get
                Return ResourceManager.GetString("BytesToText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BytesToTextBytesPart() As String
            Get
                Return ResourceManager.GetString("BytesToTextBytesPart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CallerIDError() As String
            Get
                Return ResourceManager.GetString("CallerIDError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryApplication() As String
            Get
                Return ResourceManager.GetString("CategoryApplication", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryProjectInformation() As String
            Get
                Return ResourceManager.GetString("CategoryProjectInformation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryProjectUIGeneral() As String
            Get
                Return ResourceManager.GetString("CategoryProjectUIGeneral", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryProjectUITabPages() As String
            Get
                Return ResourceManager.GetString("CategoryProjectUITabPages", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategorySignature() As String
            Get
                Return ResourceManager.GetString("CategorySignature", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryUnitsManager() As String
            Get
                Return ResourceManager.GetString("CategoryUnitsManager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellLocationNotFound() As String
            Get
                Return ResourceManager.GetString("CellLocationNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellLocationOrNameNotFound() As String
            Get
                Return ResourceManager.GetString("CellLocationOrNameNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellNameIsInUse() As String
            Get
                Return ResourceManager.GetString("CellNameIsInUse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellNameNotFound() As String
            Get
                Return ResourceManager.GetString("CellNameNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellPositionNotFound() As String
            Get
                Return ResourceManager.GetString("CellPositionNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellRowColumnInvalid() As String
            Get
                Return ResourceManager.GetString("CellRowColumnInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CellStyles() As String
            Get
                Return ResourceManager.GetString("CellStyles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxCellStyle() As String
            Get
                Return ResourceManager.GetString("CheckBoxCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Company() As String
            Get
                Return ResourceManager.GetString("Company", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ContcatInformation() As String
            Get
                Return ResourceManager.GetString("ContcatInformation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSharpCompilerOptions() As String
            Get
                Return ResourceManager.GetString("CSharpCompilerOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSharpWarnAsError() As String
            Get
                Return ResourceManager.GetString("CSharpWarnAsError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CurrentTab() As String
            Get
                Return ResourceManager.GetString("CurrentTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultTabOnRun() As String
            Get
                Return ResourceManager.GetString("DefaultTabOnRun", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Developer() As String
            Get
                Return ResourceManager.GetString("Developer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DotNETSystem() As String
            Get
                Return ResourceManager.GetString("DotNETSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DropDownCellStyle() As String
            Get
                Return ResourceManager.GetString("DropDownCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditorReadOnly() As String
            Get
                Return ResourceManager.GetString("EditorReadOnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditValidationRule() As String
            Get
                Return ResourceManager.GetString("EditValidationRule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property error1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ErrorAtLeastOneTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("ErrorAtLeastOneTabMustBeVisible", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorColumnMinWidth() As String
            Get
                Return ResourceManager.GetString("ErrorColumnMinWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorCurrentTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("ErrorCurrentTabMustBeVisible", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorDataFileCleared() As String
            Get
                Return ResourceManager.GetString("ErrorDataFileCleared", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorDefaultRunTabMustBeVisible() As String
            Get
                Return ResourceManager.GetString("ErrorDefaultRunTabMustBeVisible", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorDetails() As String
            Get
                Return ResourceManager.GetString("ErrorDetails", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorDoNotCallThisFunction() As String
            Get
                Return ResourceManager.GetString("ErrorDoNotCallThisFunction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorInvalidPasswordEntry() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidPasswordEntry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMaximumFieldLength() As String
            Get
                Return ResourceManager.GetString("ErrorMaximumFieldLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorOverflow() As String
            Get
                Return ResourceManager.GetString("ErrorOverflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorRowMinHeight() As String
            Get
                Return ResourceManager.GetString("ErrorRowMinHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorUnknown() As String
            Get
                Return ResourceManager.GetString("ErrorUnknown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValidationCanceled() As String
            Get
                Return ResourceManager.GetString("ErrorValidationCanceled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValueCannotBeNothing() As String
            Get
                Return ResourceManager.GetString("ErrorValueCannotBeNothing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValueMustBeInDropdownCollection() As String
            Get
                Return ResourceManager.GetString("ErrorValueMustBeInDropdownCollection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValueMustBeNumeric() As String
            Get
                Return ResourceManager.GetString("ErrorValueMustBeNumeric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorValueMustBeYesOrNo() As String
            Get
                Return ResourceManager.GetString("ErrorValueMustBeYesOrNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorViewDetail() As String
            Get
                Return ResourceManager.GetString("ErrorViewDetail", resourceCulture)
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

        Friend ReadOnly Property ExtensionQVBXT() As String
            Get
                Return ResourceManager.GetString("ExtensionQVBXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExtensionTXT() As String
            Get
                Return ResourceManager.GetString("ExtensionTXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileDateTimeError() As String
            Get
                Return ResourceManager.GetString("FileDateTimeError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileDoesNotContainYourCurrentUserKey() As String
            Get
                Return ResourceManager.GetString("FileDoesNotContainYourCurrentUserKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileHasNeverBeenSaved() As String
            Get
                Return ResourceManager.GetString("FileHasNeverBeenSaved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileHasYourCurrentUserKey() As String
            Get
                Return ResourceManager.GetString("FileHasYourCurrentUserKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileIsReadOnly() As String
            Get
                Return ResourceManager.GetString("FileIsReadOnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString("FileNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNotSignedWithKey() As String
            Get
                Return ResourceManager.GetString("FileNotSignedWithKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileOpenID() As String
            Get
                Return ResourceManager.GetString("FileOpenID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileSignedButNotWithYourKey() As String
            Get
                Return ResourceManager.GetString("FileSignedButNotWithYourKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileSignedWithYourKey() As String
            Get
                Return ResourceManager.GetString("FileSignedWithYourKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Flag_Green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flag_Green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property generic_picture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("generic_picture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GigaBytes() As String
            Get
                Return ResourceManager.GetString("GigaBytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HTMLTableStyleTemplate() As String
            Get
                Return ResourceManager.GetString("HTMLTableStyleTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("info", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Info24x24a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Info24x24a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Info48x48a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Info48x48a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InputBoxProperty() As String
            Get
                Return ResourceManager.GetString("InputBoxProperty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InputCellStyle() As String
            Get
                Return ResourceManager.GetString("InputCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Key3D() As String
            Get
                Return ResourceManager.GetString("Key3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyDev() As String
            Get
                Return ResourceManager.GetString("KeyDev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyDeveloper() As String
            Get
                Return ResourceManager.GetString("KeyDeveloper", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyDisplayLong() As String
            Get
                Return ResourceManager.GetString("KeyDisplayLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyDisplayShort() As String
            Get
                Return ResourceManager.GetString("KeyDisplayShort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyEditorID() As String
            Get
                Return ResourceManager.GetString("KeyEditorID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyEmpty() As String
            Get
                Return ResourceManager.GetString("KeyEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyLockerCount() As String
            Get
                Return ResourceManager.GetString("KeyLockerCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyOrg() As String
            Get
                Return ResourceManager.GetString("KeyOrg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyOrganization() As String
            Get
                Return ResourceManager.GetString("KeyOrganization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeySeparator() As String
            Get
                Return ResourceManager.GetString("KeySeparator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyType() As String
            Get
                Return ResourceManager.GetString("KeyType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyUser() As String
            Get
                Return ResourceManager.GetString("KeyUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KiloBytes() As String
            Get
                Return ResourceManager.GetString("KiloBytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LabelCellStyle() As String
            Get
                Return ResourceManager.GetString("LabelCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LinkCellStyle() As String
            Get
                Return ResourceManager.GetString("LinkCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaximumKeyLockerEntriesMessage() As String
            Get
                Return ResourceManager.GetString("MaximumKeyLockerEntriesMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaximumValidationRulesMessage() As String
            Get
                Return ResourceManager.GetString("MaximumValidationRulesMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaxNameLengthError() As String
            Get
                Return ResourceManager.GetString("MaxNameLengthError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MegaBytes() As String
            Get
                Return ResourceManager.GetString("MegaBytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Metric() As String
            Get
                Return ResourceManager.GetString("Metric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NewValidationRule() As String
            Get
                Return ResourceManager.GetString("NewValidationRule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoErrorMessageWillBeDisplayed() As String
            Get
                Return ResourceManager.GetString("NoErrorMessageWillBeDisplayed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoFileLoaded() As String
            Get
                Return ResourceManager.GetString("NoFileLoaded", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoKeyDefined() As String
            Get
                Return ResourceManager.GetString("NoKeyDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoValidationRulesDefined() As String
            Get
                Return ResourceManager.GetString("NoValidationRulesDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpenInUIOnly() As String
            Get
                Return ResourceManager.GetString("OpenInUIOnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpenInUIOnlyError() As String
            Get
                Return ResourceManager.GetString("OpenInUIOnlyError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrganizatationNameNotAllowed() As String
            Get
                Return ResourceManager.GetString("OrganizatationNameNotAllowed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Organization() As String
            Get
                Return ResourceManager.GetString("Organization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrganizationContent() As String
            Get
                Return ResourceManager.GetString("OrganizationContent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasswordSet() As String
            Get
                Return ResourceManager.GetString("PasswordSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PictureCellStyle() As String
            Get
                Return ResourceManager.GetString("PictureCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProjectTitle() As String
            Get
                Return ResourceManager.GetString("ProjectTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProjectVersion() As String
            Get
                Return ResourceManager.GetString("ProjectVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuestionMark() As String
            Get
                Return ResourceManager.GetString("QuestionMark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QVB_Security() As String
            Get
                Return ResourceManager.GetString("QVB_Security", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QVBTempFolderPath() As String
            Get
                Return ResourceManager.GetString("QVBTempFolderPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceIQVBObjectHome() As String
            Get
                Return ResourceManager.GetString("ReferenceIQVBObjectHome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceIQVBObjectMandetory() As String
            Get
                Return ResourceManager.GetString("ReferenceIQVBObjectMandetory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceIQVBObjectRequired() As String
            Get
                Return ResourceManager.GetString("ReferenceIQVBObjectRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceIQVBObjectTypeHome() As String
            Get
                Return ResourceManager.GetString("ReferenceIQVBObjectTypeHome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceNeeded() As String
            Get
                Return ResourceManager.GetString("ReferenceNeeded", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceObjectHome() As String
            Get
                Return ResourceManager.GetString("ReferenceObjectHome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferencePathText() As String
            Get
                Return ResourceManager.GetString("ReferencePathText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceUnknown() As String
            Get
                Return ResourceManager.GetString("ReferenceUnknown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReferenceUser() As String
            Get
                Return ResourceManager.GetString("ReferenceUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RequiredInputCellStyle() As String
            Get
                Return ResourceManager.GetString("RequiredInputCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResetLocationOnRun() As String
            Get
                Return ResourceManager.GetString("ResetLocationOnRun", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResultCellStyle() As String
            Get
                Return ResourceManager.GetString("ResultCellStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rule() As String
            Get
                Return ResourceManager.GetString("Rule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SafeToDeleteFilename() As String
            Get
                Return ResourceManager.GetString("SafeToDeleteFilename", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SafeToDeleteText() As String
            Get
                Return ResourceManager.GetString("SafeToDeleteText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SaveWorkspaceToFile() As String
            Get
                Return ResourceManager.GetString("SaveWorkspaceToFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SecuritySettingsID() As String
            Get
                Return ResourceManager.GetString("SecuritySettingsID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetDefaultkeyNotice() As String
            Get
                Return ResourceManager.GetString("SetDefaultkeyNotice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sheet() As String
            Get
                Return ResourceManager.GetString("Sheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SheetDisabled() As String
            Get
                Return ResourceManager.GetString("SheetDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowConsoleTab() As String
            Get
                Return ResourceManager.GetString("ShowConsoleTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowEditorTab() As String
            Get
                Return ResourceManager.GetString("ShowEditorTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowOutputTab() As String
            Get
                Return ResourceManager.GetString("ShowOutputTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowWorkspaceProperties() As String
            Get
                Return ResourceManager.GetString("ShowWorkspaceProperties", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowWorkspaceTab() As String
            Get
                Return ResourceManager.GetString("ShowWorkspaceTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SignatureKeyTemplate() As String
            Get
                Return ResourceManager.GetString("SignatureKeyTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StandAlone() As String
            Get
                Return ResourceManager.GetString("StandAlone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeraBytes() As String
            Get
                Return ResourceManager.GetString("TeraBytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TestExceptionForDebugging() As String
            Get
                Return ResourceManager.GetString("TestExceptionForDebugging", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisCellRequiresAnInputValue() As String
            Get
                Return ResourceManager.GetString("ThisCellRequiresAnInputValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisKeyIsInYourLocker() As String
            Get
                Return ResourceManager.GetString("ThisKeyIsInYourLocker", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TelreTroHouseOfNuclearWaste() As String
            Get
                Return ResourceManager.GetString("TelreTroHouseOfNuclearWaste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TelreTroKey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TelreTroKey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TelreTroSigned() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TelreTroSigned", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UILocaked() As String
            Get
                Return ResourceManager.GetString("UILocaked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UILockingPasswordSet() As String
            Get
                Return ResourceManager.GetString("UILockingPasswordSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnknownMethod() As String
            Get
                Return ResourceManager.GetString("UnknownMethod", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USEnglish() As String
            Get
                Return ResourceManager.GetString("USEnglish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationErrorMessage() As String
            Get
                Return ResourceManager.GetString("ValidationErrorMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationRule() As String
            Get
                Return ResourceManager.GetString("ValidationRule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationRulesForCell() As String
            Get
                Return ResourceManager.GetString("ValidationRulesForCell", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText1() As String
            Get
                Return ResourceManager.GetString("ValidationText1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText2() As String
            Get
                Return ResourceManager.GetString("ValidationText2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText3() As String
            Get
                Return ResourceManager.GetString("ValidationText3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText4() As String
            Get
                Return ResourceManager.GetString("ValidationText4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText5() As String
            Get
                Return ResourceManager.GetString("ValidationText5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationText6() As String
            Get
                Return ResourceManager.GetString("ValidationText6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValidationTextNot() As String
            Get
                Return ResourceManager.GetString("ValidationTextNot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VBCompilerOptions() As String
            Get
                Return ResourceManager.GetString("VBCompilerOptions", resourceCulture)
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

        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
