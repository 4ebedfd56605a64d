Namespace SheetModel

  ''' <summary>
  ''' WorkspaceSettings.ApplicationUnits takes one of these, and UnitsManager.ConvertFromTo converts
  ''' values between the two.
  ''' </summary>
  Public Enum BaseUnits
    USEnglish = 0
    Metric = 1
  End Enum

  Public Enum ConvertDirection
    ''' <summary>
    ''' None is 0, so an unset direction means no conversion.
    ''' </summary>
    None = 0
    EnglishToMetric
    MetricToEnglish
  End Enum

  Public Enum CellFormatType
    ''' <summary>
    ''' Auto is 0, so an unset format type is Auto.
    ''' </summary>
    Auto = 0
    GeneralNumber
    DecimalNumber
    IntegerNumber
    Currency
    Percent
    Scientific
    DateTime
    ShortDate
    Time
    UnitsLabel
    Custom
  End Enum

  Public Enum ChangedPropertyType
    ''' <summary>
    ''' All is 0, so an unset value names every property.
    ''' </summary>
    All = 0
    Alignment
    BackColor
    CellOverride
    CellStyle
    CellType
    Command
    CustomFormat
    DropDownItems
    Enabled
    ErrorText
    Font
    ForeColor
    FormatType
    HideUnitsIfEmpty
    Hyperlink
    Name
    Picture
    [ReadOnly]
    Required
    RequiredColor
    ShowBorder
    Text
    ToolTip
    UnitsType
    WordWrap
  End Enum

  Public Enum CriteriaType
    MustBe = 0
    MustNotBe
    ''' <summary>
    ''' Between and NotBetween use both Value1 and Value2 of a rule, e.g. 1 and 20.
    ''' </summary>
    Between
    NotBetween
    EqualTo
    NotEqualTo
    GreaterThan
    LessThan
  End Enum

  Public Enum DesignModeState
    Custom = 0
    DesignMode
    RunMode
  End Enum

  ''' <summary>Unknown (no style) and AllStyles are used to select cells.</summary>
  Public Enum SheetCellStyleType
    ''' <summary>
    ''' Unknown is 0, so an unset style type means no style.
    ''' </summary>
    Unknown = 0
    DefaultStyle
    Label
    Input
    RequiredInput
    Result
    Hyperlink
    DropDown
    CheckBox
    Picture
    Button
    ''' <summary>
    ''' Set by the SheetCellStyle constructor that takes a cell's own settings.
    ''' </summary>
    Custom
    AllStyles
    Message
  End Enum

  Public Enum SheetCellType
    ''' <summary>
    ''' Textbox is 0 and is the SheetCellStyle default. The Hyperlink, DropDown, CheckBox, Picture
    ''' and Button styles switch to the matching type here.
    ''' </summary>
    Textbox = 0
    Button
    CheckBox
    DropDown
    Hyperlink
    Picture
    Label
  End Enum

  Public Enum StopOnType
    OnFalse = 0
    OnTrue
  End Enum

  ''' <summary>Names and values match DataGridViewContentAlignment (UseDefault is NotSet).</summary>
  Public Enum TextAlignmentType
    UseDefault = 0
    TopLeft = 1
    TopCenter = 2
    TopRight = 4
    MiddleLeft = 16
    MiddleCenter = 32
    MiddleRight = 64
    BottomLeft = 256
    BottomCenter = 512
    BottomRight = 1024
  End Enum

  Public Enum ValidationEntryType
    ''' <summary>
    ''' The tests pair WholeNumber and DecimalNumber entries with NumericValue values.
    ''' </summary>
    WholeNumber = 0
    DecimalNumber
    BooleanValue
    DateTime
    [Date]
    Time
    Text
    TextLength
  End Enum

  Public Enum ValidationValueType
    Text = 0
    NumericValue
    USEnglishValue
    MetricValue
    CurrentUnitsValue
    DateTimeValue
    BooleanValue
  End Enum

End Namespace
