Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TelreTro.QVB.ObjectBrowser.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This is a free object browser that has evolved from an object browser for QuickBooks Visual Basic (QVB) to a full .NET object browser..
        '''</summary>
        Friend ReadOnly Property AboutText() As String
            Get
                Return ResourceManager.GetString("AboutText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to QVB Object Browser.
        '''</summary>
        Friend ReadOnly Property AppTitle() As String
            Get
                Return ResourceManager.GetString("AppTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assemblies.
        '''</summary>
        Friend ReadOnly Property AssemblyDetails() As String
            Get
                Return ResourceManager.GetString("AssemblyDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assembly Name.
        '''</summary>
        Friend ReadOnly Property AssemblyName() As String
            Get
                Return ResourceManager.GetString("AssemblyName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ByRef.
        '''</summary>
        Friend ReadOnly Property ByRefText() As String
            Get
                Return ResourceManager.GetString("ByRefText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ByVal.
        '''</summary>
        Friend ReadOnly Property ByValText() As String
            Get
                Return ResourceManager.GetString("ByValText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Classes.
        '''</summary>
        Friend ReadOnly Property ClassDetails() As String
            Get
                Return ResourceManager.GetString("ClassDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Class.
        '''</summary>
        Friend ReadOnly Property ClassText() As String
            Get
                Return ResourceManager.GetString("ClassText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to , .
        '''</summary>
        Friend ReadOnly Property CommaSpace() As String
            Get
                Return ResourceManager.GetString("CommaSpace", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Constants.
        '''</summary>
        Friend ReadOnly Property ConstantDetails() As String
            Get
                Return ResourceManager.GetString("ConstantDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Constructors.
        '''</summary>
        Friend ReadOnly Property ConstructorDetails() As String
            Get
                Return ResourceManager.GetString("ConstructorDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Const.
        '''</summary>
        Friend ReadOnly Property ConstText() As String
            Get
                Return ResourceManager.GetString("ConstText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Data Types.
        '''</summary>
        Friend ReadOnly Property DataTypes() As String
            Get
                Return ResourceManager.GetString("DataTypes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delegates.
        '''</summary>
        Friend ReadOnly Property DelegateDetails() As String
            Get
                Return ResourceManager.GetString("DelegateDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Description.
        '''</summary>
        Friend ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Details Found.
        '''</summary>
        Friend ReadOnly Property DetailsNotFound() As String
            Get
                Return ResourceManager.GetString("DetailsNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;Root Namespace&gt;.
        '''</summary>
        Friend ReadOnly Property EmptyNamespace() As String
            Get
                Return ResourceManager.GetString("EmptyNamespace", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enumerations.
        '''</summary>
        Friend ReadOnly Property EnumDetails() As String
            Get
                Return ResourceManager.GetString("EnumDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Error1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Error1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Exceptions.
        '''</summary>
        Friend ReadOnly Property ErrorDetails() As String
            Get
                Return ResourceManager.GetString("ErrorDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error loading object details.
        '''  {0}: {1}
        '''  {2}.
        '''</summary>
        Friend ReadOnly Property ErrorOverflow() As String
            Get
                Return ResourceManager.GetString("ErrorOverflow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An unknown error occurred. Press the Help button, then click here for additional information..
        '''</summary>
        Friend ReadOnly Property ErrorUnknown() As String
            Get
                Return ResourceManager.GetString("ErrorUnknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Events.
        '''</summary>
        Friend ReadOnly Property EventDetails() As String
            Get
                Return ResourceManager.GetString("EventDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Event.
        '''</summary>
        Friend ReadOnly Property EventText() As String
            Get
                Return ResourceManager.GetString("EventText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fields.
        '''</summary>
        Friend ReadOnly Property FieldDetails() As String
            Get
                Return ResourceManager.GetString("FieldDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ERROR.
        '''</summary>
        Friend ReadOnly Property FileDateTimeError() As String
            Get
                Return ResourceManager.GetString("FileDateTimeError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assembly file not found: {0}.
        '''</summary>
        Friend ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString("FileNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Function.
        '''</summary>
        Friend ReadOnly Property FunctionText() As String
            Get
                Return ResourceManager.GetString("FunctionText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;{0}&gt; is a reference type..
        '''</summary>
        Friend ReadOnly Property GenericConstraint1() As String
            Get
                Return ResourceManager.GetString("GenericConstraint1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;{0}&gt; is a value type..
        '''</summary>
        Friend ReadOnly Property GenericConstraint2() As String
            Get
                Return ResourceManager.GetString("GenericConstraint2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generic Parameter.
        '''</summary>
        Friend ReadOnly Property GenericParameter() As String
            Get
                Return ResourceManager.GetString("GenericParameter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generic Parameters.
        '''</summary>
        Friend ReadOnly Property GenericParameters() As String
            Get
                Return ResourceManager.GetString("GenericParameters", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generic type.
        '''</summary>
        Friend ReadOnly Property GenericType() As String
            Get
                Return ResourceManager.GetString("GenericType", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Help1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Hidden).
        '''</summary>
        Friend ReadOnly Property Hidden() As String
            Get
                Return ResourceManager.GetString("Hidden", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hidden Members.
        '''</summary>
        Friend ReadOnly Property HiddenDetails() As String
            Get
                Return ResourceManager.GetString("HiddenDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Interfaces.
        '''</summary>
        Friend ReadOnly Property InterfaceDetails() As String
            Get
                Return ResourceManager.GetString("InterfaceDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Folder.
        '''</summary>
        Friend ReadOnly Property IsFolder() As String
            Get
                Return ResourceManager.GetString("IsFolder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Legend.
        '''</summary>
        Friend ReadOnly Property Legend() As String
            Get
                Return ResourceManager.GetString("Legend", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Member Icons.
        '''</summary>
        Friend ReadOnly Property LegendMemberIcons() As String
            Get
                Return ResourceManager.GetString("LegendMemberIcons", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The following member icons are used by the object browser to represent objects. The icons always have an outline and may contain a color-coded shaded area: Green for public; blue for protected; yellow for internal; orange for protected internal; and red for private. The icon may also contain a plus, minus, up arrow, or down arrow in its lower right corner to show additional attributes of the object. The following list identifies and illustrates each icon.
        '''</summary>
        Friend ReadOnly Property LegendMemberIconsDetails() As String
            Get
                Return ResourceManager.GetString("LegendMemberIconsDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object Icons.
        '''</summary>
        Friend ReadOnly Property LegendObjectIcons() As String
            Get
                Return ResourceManager.GetString("LegendObjectIcons", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The following icons are used by the object browser to represent QVB objects.
        '''</summary>
        Friend ReadOnly Property LegendObjectIconsDetails() As String
            Get
                Return ResourceManager.GetString("LegendObjectIconsDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Font Styles.
        '''</summary>
        Friend ReadOnly Property LegendStyles() As String
            Get
                Return ResourceManager.GetString("LegendStyles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The following fonts and style formats are used by the object browser to show member status or type..
        '''</summary>
        Friend ReadOnly Property LegendStylesDetails() As String
            Get
                Return ResourceManager.GetString("LegendStylesDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Loading Assembly Data. {0}% complete.
        '''</summary>
        Friend ReadOnly Property Loading() As String
            Get
                Return ResourceManager.GetString("Loading", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Marked As.
        '''</summary>
        Friend ReadOnly Property MarkedAs() As String
            Get
                Return ResourceManager.GetString("MarkedAs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Get.
        '''</summary>
        Friend ReadOnly Property MemberGetText() As String
            Get
                Return ResourceManager.GetString("MemberGetText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Implements.
        '''</summary>
        Friend ReadOnly Property MemberImplements() As String
            Get
                Return ResourceManager.GetString("MemberImplements", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shadows (hides), or overloads another member..
        '''</summary>
        Friend ReadOnly Property MemberMayBeShadowedOrOverloaded() As String
            Get
                Return ResourceManager.GetString("MemberMayBeShadowedOrOverloaded", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to May Shadow or Overload.
        '''</summary>
        Friend ReadOnly Property MemberMayShadowOrOverload() As String
            Get
                Return ResourceManager.GetString("MemberMayShadowOrOverload", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Member of Class &lt;{0}&gt;..
        '''</summary>
        Friend ReadOnly Property MemberOf() As String
            Get
                Return ResourceManager.GetString("MemberOf", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Member returns property &lt;{0}&gt;..
        '''</summary>
        Friend ReadOnly Property MemberReturnTypeAs() As String
            Get
                Return ResourceManager.GetString("MemberReturnTypeAs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object returns property equal to &lt;{0}&gt;..
        '''</summary>
        Friend ReadOnly Property MemberReturnTypeAsEquals() As String
            Get
                Return ResourceManager.GetString("MemberReturnTypeAsEquals", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Member returns an array..
        '''</summary>
        Friend ReadOnly Property MemberReturnTypeBrackets() As String
            Get
                Return ResourceManager.GetString("MemberReturnTypeBrackets", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Methods.
        '''</summary>
        Friend ReadOnly Property MethodDetails() As String
            Get
                Return ResourceManager.GetString("MethodDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modules.
        '''</summary>
        Friend ReadOnly Property ModuleDetails() As String
            Get
                Return ResourceManager.GetString("ModuleDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Namespaces.
        '''</summary>
        Friend ReadOnly Property NamespaceDetails() As String
            Get
                Return ResourceManager.GetString("NamespaceDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Namespace Name.
        '''</summary>
        Friend ReadOnly Property NamespaceName() As String
            Get
                Return ResourceManager.GetString("NamespaceName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Neutral.
        '''</summary>
        Friend ReadOnly Property Neutral() As String
            Get
                Return ResourceManager.GetString("Neutral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The member contains neutral language by not regulating member status..
        '''</summary>
        Friend ReadOnly Property NeutralDetails() As String
            Get
                Return ResourceManager.GetString("NeutralDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to New.
        '''</summary>
        Friend ReadOnly Property NewText() As String
            Get
                Return ResourceManager.GetString("NewText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No members found for this object..
        '''</summary>
        Friend ReadOnly Property NoMembersFoundForThisObject() As String
            Get
                Return ResourceManager.GetString("NoMembersFoundForThisObject", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to None.
        '''</summary>
        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object.
        '''</summary>
        Friend ReadOnly Property ObjectDetails() As String
            Get
                Return ResourceManager.GetString("ObjectDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object Inherits &lt;{0}&gt;..
        '''</summary>
        Friend ReadOnly Property ObjectInherits() As String
            Get
                Return ResourceManager.GetString("ObjectInherits", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object is a member of class &lt;{0}&gt;..
        '''</summary>
        Friend ReadOnly Property ObjectMemberOf() As String
            Get
                Return ResourceManager.GetString("ObjectMemberOf", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object returns.
        '''</summary>
        Friend ReadOnly Property ObjectReturnType() As String
            Get
                Return ResourceManager.GetString("ObjectReturnType", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Of.
        '''</summary>
        Friend ReadOnly Property OfSpace() As String
            Get
                Return ResourceManager.GetString("OfSpace", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operators.
        '''</summary>
        Friend ReadOnly Property OperatorDetails() As String
            Get
                Return ResourceManager.GetString("OperatorDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to operator.
        '''</summary>
        Friend ReadOnly Property OperatorName() As String
            Get
                Return ResourceManager.GetString("OperatorName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operators.
        '''</summary>
        Friend ReadOnly Property OperatorNames() As String
            Get
                Return ResourceManager.GetString("OperatorNames", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Optional.
        '''</summary>
        Friend ReadOnly Property OptionalText() As String
            Get
                Return ResourceManager.GetString("OptionalText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ParamArray.
        '''</summary>
        Friend ReadOnly Property ParamArrayText() As String
            Get
                Return ResourceManager.GetString("ParamArrayText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ().
        '''</summary>
        Friend ReadOnly Property Parentheses() As String
            Get
                Return ResourceManager.GetString("Parentheses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Properties() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Properties", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Object: {0}{1}Object Type: {2}.
        '''</summary>
        Friend ReadOnly Property PropertiesObjectText() As String
            Get
                Return ResourceManager.GetString("PropertiesObjectText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Properties.
        '''</summary>
        Friend ReadOnly Property PropertyDetails() As String
            Get
                Return ResourceManager.GetString("PropertyDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Property.
        '''</summary>
        Friend ReadOnly Property PropertyText() As String
            Get
                Return ResourceManager.GetString("PropertyText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to References.
        '''</summary>
        Friend ReadOnly Property References() As String
            Get
                Return ResourceManager.GetString("References", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to References the assemblies associated with an object..
        '''</summary>
        Friend ReadOnly Property ReferencesDetails() As String
            Get
                Return ResourceManager.GetString("ReferencesDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Loading reference types.
        '''</summary>
        Friend ReadOnly Property ReferencesLoading() As String
            Get
                Return ResourceManager.GetString("ReferencesLoading", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Remarks.
        '''</summary>
        Friend ReadOnly Property Remarks() As String
            Get
                Return ResourceManager.GetString("Remarks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns.
        '''</summary>
        Friend ReadOnly Property Returns() As String
            Get
                Return ResourceManager.GetString("Returns", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Safe.
        '''</summary>
        Friend ReadOnly Property Safe() As String
            Get
                Return ResourceManager.GetString("Safe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The member makes the compiler req an object instance when you use the member, for example, Dim Account as new Customer and then you use Account.Balance. Imports statements don&apos;t create a namespace reference..
        '''</summary>
        Friend ReadOnly Property SafeDetails() As String
            Get
                Return ResourceManager.GetString("SafeDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Scripts.
        '''</summary>
        Friend ReadOnly Property ScriptDetails() As String
            Get
                Return ResourceManager.GetString("ScriptDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Selected property does not contain a reference..
        '''</summary>
        Friend ReadOnly Property SelectedPropertyDoesNotContainValue() As String
            Get
                Return ResourceManager.GetString("SelectedPropertyDoesNotContainValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shadowed or Overloaded Members.
        '''</summary>
        Friend ReadOnly Property ShadowedOrOverloaded() As String
            Get
                Return ResourceManager.GetString("ShadowedOrOverloaded", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The member can be shadowed or defined more than once..
        '''</summary>
        Friend ReadOnly Property ShadowedOrOverloadedDetails() As String
            Get
                Return ResourceManager.GetString("ShadowedOrOverloadedDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to May Shadow or Overload.
        '''</summary>
        Friend ReadOnly Property ShadowsOrOverloadsText() As String
            Get
                Return ResourceManager.GetString("ShadowsOrOverloadsText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shadows (hides) or overloads another member..
        '''</summary>
        Friend ReadOnly Property ShadowsText() As String
            Get
                Return ResourceManager.GetString("ShadowsText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shared.
        '''</summary>
        Friend ReadOnly Property SharedText() As String
            Get
                Return ResourceManager.GetString("SharedText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Special Properties.
        '''</summary>
        Friend ReadOnly Property SpecialPropertyDetails() As String
            Get
                Return ResourceManager.GetString("SpecialPropertyDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Structures.
        '''</summary>
        Friend ReadOnly Property StructureDetails() As String
            Get
                Return ResourceManager.GetString("StructureDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Structure.
        '''</summary>
        Friend ReadOnly Property StructureText() As String
            Get
                Return ResourceManager.GetString("StructureText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sub.
        '''</summary>
        Friend ReadOnly Property SubText() As String
            Get
                Return ResourceManager.GetString("SubText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Summary.
        '''</summary>
        Friend ReadOnly Property Summary() As String
            Get
                Return ResourceManager.GetString("Summary", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The current member could have impacts other than those represented by the object browser attributes..
        '''</summary>
        Friend ReadOnly Property UnknownMemberDetails() As String
            Get
                Return ResourceManager.GetString("UnknownMemberDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown method.
        '''</summary>
        Friend ReadOnly Property UnknownMethod() As String
            Get
                Return ResourceManager.GetString("UnknownMethod", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The current object could have unrecognized impacts other than those impacts already represented by the object browser..
        '''</summary>
        Friend ReadOnly Property UnknownObjectDetails() As String
            Get
                Return ResourceManager.GetString("UnknownObjectDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unsafe.
        '''</summary>
        Friend ReadOnly Property Unsafe() As String
            Get
                Return ResourceManager.GetString("Unsafe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The member avoids compile-time errors and performs a run-time resolution..
        '''</summary>
        Friend ReadOnly Property UnsafeDetails() As String
            Get
                Return ResourceManager.GetString("UnsafeDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to in.
        '''</summary>
        Friend ReadOnly Property VarianceIn() As String
            Get
                Return ResourceManager.GetString("VarianceIn", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to out.
        '''</summary>
        Friend ReadOnly Property VarianceOut() As String
            Get
                Return ResourceManager.GetString("VarianceOut", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Withevents.
        '''</summary>
        Friend ReadOnly Property WithEventsText() As String
            Get
                Return ResourceManager.GetString("WithEventsText", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
