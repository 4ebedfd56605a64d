' Converts numbers between U.S. English and Metric units, and holds and runs the validation rules
' of a sheet cell. UnitsItem holds one linear conversion as a factor and an intercept and does the
' arithmetic. UnitsItemDictionary keys these items by their uppercased units type, and its public
' constructors first seed a special 'None' item. UnitsItemArray is the plain array form used to
' fill a dictionary and to get its user items back out. UnitsManager wraps one dictionary,
' resolves keys, applies its AutoRound setting and refreshes a shared sorted list of units types.
' ValidationRules keeps a cell's rules under order keys, runs them in turn and reports a
' ValidationResult.
Option Strict On
Option Explicit On 
Option Infer On

Imports System.Globalization


Namespace SheetModel


#Region "Units Manager"


    ''' <summary>
    ''' The UnitsManager class contains methods and functions to assist with unit conversions.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("The UnitsManager class contains methods and functions to assist with unit conversions.")> _
    <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.PartiallySafe)> _
    Public Class UnitsManager


#Region " Class Member Declarations "

        ' Access:  Private
        Private _UnitsItems As UnitsItemDictionary = Nothing

        ''' <summary>
        ''' Passed to UnitsItem.Convert by ConvertFromTo and Convert, so by default results are
        ''' rounded to that class's fixed number of decimal places.
        ''' </summary>
        Private _AutoRound As Boolean = True
        ''' <summary>
        ''' Only stored and returned here; no shown member reads it.
        ''' </summary>
        Private _SaveSettings As Boolean = False

        ''' <summary>
        ''' Shared by every UnitsManager instance, so the list reflects whichever instance last ran
        ''' UpdateUnitsList.
        ''' </summary>
        Private Shared mUnitsList() As String

#End Region

#Region " Properites "

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.HiddenAttribute(TriState.True)> _
        Public Property AutoRound() As Boolean
            Get
                Return _AutoRound
            End Get
            Set(ByVal value As Boolean)
                _AutoRound = value
            End Set
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.HiddenAttribute(TriState.True)> _
        Public Property SaveSettings() As Boolean
            Get
                Return _SaveSettings
            End Get
            Set(ByVal value As Boolean)
                _SaveSettings = value
            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Stores the dictionary and then rebuilds the shared units list from it, so the dictionary
        ''' must not be Nothing here, because UpdateUnitsList reads its Count and Values.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New(ByVal unitsItems As UnitsItemDictionary)

            _UnitsItems = unitsItems
            UpdateUnitsList()

        End Sub

#End Region

#Region " Methods "

        <System.ComponentModel.Description("A collection of all UnitsItems.")> _
        Public ReadOnly Property UnitsItems() As UnitsItemDictionary
            Get
                Return _UnitsItems
            End Get
        End Property

        ''' <summary>
        ''' Replaces the dictionary without rebuilding the shared UnitsList; call UpdateUnitsList
        ''' afterward if the list must match the new items.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub SetUnitsItems(ByVal unitsItems As UnitsItemDictionary)
            _UnitsItems = unitsItems
        End Sub

        <System.ComponentModel.Description("Returns the default string for when no units are set.")> _
        Public Shared ReadOnly Property UnitsNone() As String
            Get
                Return My.Resources.None
            End Get
        End Property

        <System.ComponentModel.Description("Returns the default string for when no units are applicable.")> _
        Public Shared ReadOnly Property UnitsNA() As String
            Get
                Return My.Resources.NA
            End Get
        End Property

        ''' <summary>
        ''' Looks up the item whose key is the 'None' text in uppercase, which is the special item
        ''' that UnitsItemDictionary's public constructors add; if the dictionary lacks that key,
        ''' the indexer throws KeyNotFoundException.
        ''' </summary>
        <System.ComponentModel.Description("Returns a default UnitsItem for which the units are note set (set to 'None').")> _
        Public ReadOnly Property DefaultUnitsItem() As UnitsItem
            Get
                Dim ui As UnitsItem
                Dim key As String

                key = UnitsNone.ToUpperInvariant
                ui = UnitsItems(key)

                Return CType(ui, UnitsItem)
            End Get
        End Property

        ''' <summary>
        ''' Tolerates loose input by trimming and uppercasing the text before the lookup, so "
        ''' length " finds the "LENGTH" item; any text with no match returns the 'None' item instead
        ''' of throwing.
        ''' </summary>
        <System.ComponentModel.Description("Returns a UnitsItem based on the unitText (or Key) provided.")> _
        Friend Function GetUnitsItem(ByVal unitsText As String) As UnitsItem

            Dim uiKey As String
            Dim ui As UnitsItem

            uiKey = unitsText.Trim.ToUpperInvariant

            If UnitsItems.ContainsKey(uiKey) Then
                ui = CType(UnitsItems(uiKey), UnitsItem)
            Else
                ui = DefaultUnitsItem
            End If

            Return ui

        End Function

        ''' <summary>
        ''' The copy comes from CommonFunctions.Clone, so whatever that helper copies decides how
        ''' much of the dictionary the new manager shares.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Function CopyMe() As UnitsManager
            Return CommonFunctions.Clone(Of UnitsManager)(Me)
        End Function

        ''' <summary>
        ''' Any value other than Metric, including values outside the enum, maps to the U.S. English
        ''' text.
        ''' </summary>
        <System.ComponentModel.Description("Returns a string representation of the BaseUnits.")> _
        Public Shared Function BaseUnitsText(ByVal baseUnits As BaseUnits) As String

            If baseUnits = BaseUnits.Metric Then
                Return My.Resources.Metric
            Else
                Return My.Resources.USEnglish
            End If

        End Function

        ''' <summary>
        ''' Only the two mixed pairs give a direction; equal units, such as Metric to Metric, give
        ''' None, which Convert treats as returning the value unchanged.
        ''' </summary>
        <System.ComponentModel.Description("Returns a ConvertDirection based on the provided fromUnits and toUnits.")> _
        Public Shared Function GetDirection(ByVal fromUnits As BaseUnits, ByVal toUnits As BaseUnits) As ConvertDirection

            If (fromUnits = BaseUnits.USEnglish) And (toUnits = BaseUnits.Metric) Then
                Return ConvertDirection.EnglishToMetric
            ElseIf (fromUnits = BaseUnits.Metric) And (toUnits = BaseUnits.USEnglish) Then
                Return ConvertDirection.MetricToEnglish
            Else
                Return ConvertDirection.None
            End If

        End Function

        ''' <summary>
        ''' Unlike GetUnitsItem, the key is used exactly as given with no trimming or uppercasing,
        ''' so "Length" misses the "LENGTH" entry and the dictionary indexer throws
        ''' KeyNotFoundException.
        ''' </summary>
        <System.ComponentModel.Description("Converts a number from one set of units to another based on the unitsItemKey, fromUnits and toUnits.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("value", "The value being converted.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("unitsItemKey", "A string equal to the 'Units Type' shown in the Units Manager, in all uppercase.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("fromUnits", "A SheetModel.BaseUnits enum, USEnglish or Metric.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("toUnits", "A SheetModel.BaseUnits enum, USEnglish or Metric.")> _
        Public Function ConvertFromTo(ByVal value As Double, _
                                      ByVal unitsItemKey As String, _
                                      ByVal fromUnits As BaseUnits, _
                                      ByVal toUnits As BaseUnits _
                                     ) As Double

            Dim ui As UnitsItem
            Dim dir As ConvertDirection

            ui = CType(UnitsItems(unitsItemKey), UnitsItem)
            dir = GetDirection(fromUnits, toUnits)

            Return ui.Convert(value, dir, AutoRound)

        End Function

        ''' <summary>
        ''' Takes the direction directly instead of deriving it; the key must already be the exact
        ''' uppercased dictionary key, or the lookup throws.
        ''' </summary>
        <System.ComponentModel.Description("Converts a number from one set of units to another based on the unitsItemKey, and a ConvertDirection.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("value", "The value being converted.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("unitsItemKey", "A string equal to the 'Units Type' shown in the Units Manager, in all uppercase.")> _
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.ParameterAttribute("direction", "A SheetModel.ConvertDirection enum, EnglishToMetric or MetricToEnglish.")> _
        Public Function Convert(ByVal value As Double, _
                                ByVal unitsItemKey As String, _
                                ByVal direction As ConvertDirection _
                               ) As Double

            Dim ui As UnitsItem

            ui = CType(UnitsItems(unitsItemKey), UnitsItem)

            Return ui.Convert(value, direction, AutoRound)

        End Function

        ''' <summary>
        ''' Rebuilds the shared list from the units types of all items, including the special 'None'
        ''' item, then sorts them with the default string comparer; the array is resized to Count
        ''' first so each slot is filled exactly once.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub UpdateUnitsList()

            Dim i As Integer = 0
            Dim ui As UnitsItem

            ReDim mUnitsList(UnitsItems.Count - 1)
            For Each ui In UnitsItems.Values
                mUnitsList(i) = ui.UnitsType
                i += 1
            Next

            System.Array.Sort(mUnitsList)

        End Sub

        ''' <summary>
        ''' Returns the shared array itself rather than a copy, and it stays Nothing until some
        ''' instance has run UpdateUnitsList.
        ''' </summary>
        <System.ComponentModel.Description("Returns a string array listing all available units types.")> _
        Public Shared ReadOnly Property UnitsList() As String()
            Get
                Return mUnitsList
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' The UnitsItemDictionary object contains a list of all UnitsItem objects.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("The UnitsItemDictionary object contains a list of all UnitsItem objects.")> _
    <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.PartiallySafe)> _
    Public NotInheritable Class UnitsItemDictionary
        Inherits Dictionary(Of String, UnitsItem)

        ''' <summary>
        ''' Creates a dictionary holding only the special 'None' item.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New()

            MyBase.New()

            DoNew(Nothing)

        End Sub

        ''' <summary>
        ''' Seeds the 'None' item first, then adds every item of the array; a Nothing array or one
        ''' with no items leaves just the 'None' item.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New(ByVal unitsItemArray As UnitsItemArray)

            MyBase.New()

            DoNew(unitsItemArray)

        End Sub

        ''' <summary>
        ''' Needed so the base dictionary can rebuild its entries on deserialization; it does not
        ''' run DoNew, so the contents come wholly from the serialized data.
        ''' </summary>
        Private Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Only defers to the base dictionary, which writes its entries, comparer and version into
        ''' the serialization info.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        <Global.System.Security.Permissions.SecurityPermission(Global.System.Security.Permissions.SecurityAction.Demand, _
                                                 SerializationFormatter:=True)> _
        Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.GetObjectData(info, context)
        End Sub

        ''' <summary>
        ''' Add throws ArgumentException on a repeated key, so two items whose units types differ
        ''' only in case, or a user item whose type uppercases to the 'None' key, stop construction.
        ''' </summary>
        Private Sub DoNew(ByVal unitsItemArray As UnitsItemArray)

            Dim ui As UnitsItem

            ui = New UnitsItem(My.Resources.None, My.Resources.NA, My.Resources.NA, 1.0, 0.0, True)
            Me.Add(ui.Key, ui)

            If Not unitsItemArray Is Nothing Then
                If unitsItemArray.UnitsItems.Count > 0 Then
                    For Each ui In unitsItemArray.UnitsItems
                        Me.Add(ui.Key, ui)
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Depends on CommonFunctions.Clone to produce the copy; the new dictionary is not built
        ''' through DoNew.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Function CopyMe() As UnitsItemDictionary
            Return CommonFunctions.Clone(Of UnitsItemDictionary)(Me)
        End Function

        ''' <summary>
        ''' Returns the user items only, skipping special ones, for saving settings; Nothing is
        ''' returned when the dictionary holds no more than the 'None' item.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Function GetSettingsArray() As UnitsItemArray

            Dim ui As UnitsItem
            Dim i As Integer
            Dim uia As UnitsItemArray
            Dim items() As UnitsItem

            If Me.Count <= 1 Then Return Nothing

            ' The upper bound Count - 2 gives Count - 1 slots, one fewer than the dictionary,
            ' leaving out the single special item; for example 5 entries give slots 0 to 3 for the
            ' 4 user items.
            ReDim items(Me.Count - 2)
            i = 0
            For Each ui In Me.Values
                If Not ui.IsSpecial Then
                    items(i) = ui
                    i += 1
                End If
            Next

            uia = New UnitsItemArray()
            uia.UnitsItems = items

            Return uia

        End Function

        ''' <summary>
        ''' Produces one tab-separated line per user item through UnitsItem.ToString, or Nothing
        ''' when only the 'None' item is present.
        ''' </summary>
        <System.ComponentModel.Description("Returns a list of all user UnitsItems and their settings as a string array.")> _
        Public Function UnitsItemsAsText() As String()

            Dim ui As UnitsItem
            Dim i As Integer
            Dim lines() As String

            If Me.Count <= 1 Then Return Nothing

            ' Sized for every entry first and then trimmed to the number of user lines actually
            ' written; with 5 entries, 4 lines remain after the trim.
            ReDim lines(Me.Count - 1)
            i = 0
            For Each ui In Me.Values
                If Not ui.IsSpecial Then
                    lines(i) = ui.ToString
                    i += 1
                End If
            Next
            ReDim Preserve lines(i - 1)

            Return lines

        End Function

    End Class

    <Serializable()> _
    <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
    Public Class UnitsItemArray

        Private _UnitsItems() As UnitsItem
        ''' <summary>
        ''' Starts at -1 and is only stored and returned here.
        ''' </summary>
        Private _UnitsItemCount As Integer = -1

        Public Sub New()
        End Sub

        Public Property UnitsItems() As UnitsItem()
            Get
                Return _UnitsItems
            End Get
            Set(ByVal value As UnitsItem())
                _UnitsItems = value
            End Set
        End Property

        Public Property UnitsItemCount() As Integer
            Get
                Return _UnitsItemCount
            End Get
            Set(ByVal value As Integer)
                _UnitsItemCount = value
            End Set
        End Property

        ''' <summary>
        ''' Replaces any current items with four built-in defaults: length, mass, volume and
        ''' temperature.
        ''' </summary>
        Public Sub SetDefault()

            Dim ui As UnitsItem

            ReDim _UnitsItems(3)

            ui = New UnitsItem("Length", "ft", "m", 0.3048, 0.0)
            UnitsItems(0) = ui

            ui = New UnitsItem("Mass", "lbm", "kg", 0.4535924, 0.0)
            UnitsItems(1) = ui

            ui = New UnitsItem("Volume", "gal", "m³", 0.003785412, 0.0)
            UnitsItems(2) = ui

            ' Temperature needs the intercept as well as the factor: 5/9 * °F - 160/9 gives °C, so
            ' 212 °F gives about 117.7778 - 17.7778 = 100 °C.
            ui = New UnitsItem("Temp.", "°F", "°C", 5.0 / 9.0, -((5.0 / 9.0) * 32.0))
            UnitsItems(3) = ui

        End Sub

    End Class

    ''' <summary>
    ''' The UnitsItem class contains all the settings for converting between U.S. English and Metric Units for on type of unit.
    ''' </summary>
    <Serializable()> _
    <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.PartiallySafe)> _
    <System.ComponentModel.Description("The UnitsItem class contains all the settings for converting between U.S. English and Metric Units for on type of unit.")> _
    Public Class UnitsItem

#Region " Class Member Declarations "

        ' Description: Decimal places for auto-rounding.
        ' Access:  Private
        Private Const AUTOROUND_DECIMALPLACES As Integer = 4

        ' Description: The type of units the UnitsItem represents.
        ' Access:  Private
        Private mUnitsType As String

        ' Description: The U.S. English units of the UnitsItem .
        ' Access:  Private
        Private mEnglishUnits As String

        ' Description: The Metric units of the UnitsItem.
        ' Access:  Private
        Private mMetricUnits As String

        ' Description: The conversion factor of the UnitsItem.
        ' Access:  Private
        Private mConversionFactor As Double

        ' Description: The intercept of the UnitsItem.
        ' Access:  Private
        Private mIntercept As Double

        ' Description: Flags the UnitsItem as a built in, non-user-editable UnitsItem.
        ' Access:  Private
        Private mIsSpecial As Boolean

#End Region

#Region " Constructors "

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates an ordinary user item, one that is not special.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New(ByVal unitsType As String, ByVal englishUnits As String, ByVal metricUnits As String, ByVal conversionFactor As Double, ByVal intercept As Double)
            Me.New(unitsType, englishUnits, metricUnits, conversionFactor, intercept, False)
        End Sub

        ''' <summary>
        ''' Stores the values as given without checking them; a zero conversion factor is accepted
        ''' here and only matters when converting from Metric.
        ''' </summary>
        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Sub New(ByVal unitsType As String, ByVal englishUnits As String, ByVal metricUnits As String, ByVal conversionFactor As Double, ByVal intercept As Double, ByVal isSpecial As Boolean)

            mUnitsType = unitsType
            mEnglishUnits = englishUnits
            mMetricUnits = metricUnits
            mConversionFactor = conversionFactor
            mIntercept = intercept
            mIsSpecial = isSpecial

        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Derived from UnitsType on every call, so changing UnitsType after the item is in a
        ''' dictionary leaves it stored under its old key.
        ''' </summary>
        <System.ComponentModel.Description("Returns the Key used by this UnitsItem in the UnitsItemDictionary.")> _
        Public ReadOnly Property Key() As String
            Get
                Return UnitsType.ToUpperInvariant
            End Get
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property UnitsType() As String
            Get
                Return mUnitsType
            End Get
            Set(ByVal value As String)
                mUnitsType = value
            End Set
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property EnglishUnits() As String
            Get
                Return mEnglishUnits
            End Get
            Set(ByVal value As String)
                mEnglishUnits = value
            End Set
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property MetricUnits() As String
            Get
                Return mMetricUnits
            End Get
            Set(ByVal value As String)
                mMetricUnits = value
            End Set
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property ConversionFactor() As Double
            Get
                Return mConversionFactor
            End Get
            Set(ByVal value As Double)
                mConversionFactor = value
            End Set
        End Property

        <TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkAttribute(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
        Public Property Intercept() As Double
            Get
                Return mIntercept
            End Get
            Set(ByVal value As Double)
                mIntercept = value
            End Set
        End Property

        <System.ComponentModel.Description("Returns 'True' if the current UnitsItem is a special, built-in UnitsItem use by the application (the 'N/A' item).")> _
        Public ReadOnly Property IsSpecial() As Boolean
            Get
                Return mIsSpecial
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Any BaseUnits value other than the two handled throws a QVBException.
        ''' </summary>
        <System.ComponentModel.Description("Returns the units label for the current UnitsItem, U.S. English or Metric, based on the BaseUnits provided.")> _
        Public Function GetLabel(ByVal baseUnits As BaseUnits) As String

            Select Case baseUnits
                Case BaseUnits.Metric
                    Return MetricUnits
                Case BaseUnits.USEnglish
                    Return EnglishUnits
                Case Else
                    Throw New QVBException("Unknown Error")
            End Select

        End Function

        ''' <summary>
        ''' Same-unit pairs resolve to ConvertDirection.None and return the value untouched.
        ''' </summary>
        <System.ComponentModel.Description("Converts a number from one set of units to another based on fromUnits and toUnits.  Set autoRound to 'True' to round off minor conversion losses.")> _
        Public Function ConvertFromTo(ByVal value As Double, _
                                      ByVal fromUnits As BaseUnits, _
                                      ByVal toUnits As BaseUnits, _
                                      ByVal autoRound As Boolean _
                                     ) As Double

            Dim dir As ConvertDirection

            dir = UnitsManager.GetDirection(fromUnits, toUnits)

            Return Convert(value, dir, autoRound)

        End Function

        ''' <summary>
        ''' Applies the linear formula Metric = factor * English + intercept forward and inverts it
        ''' backward. For example, with factor 0.3048, 10 ft gives 3.048 m, and 3.048 m gives (3.048
        ''' - 0) / 0.3048 = 10 ft.
        ''' </summary>
        <System.ComponentModel.Description("Converts a number from one set of units to another based on a ConvertDirection.  Set autoRound to 'True' to round off minor conversion losses.")> _
        Public Function Convert(ByVal value As Double, ByVal direction As ConvertDirection, ByVal autoRound As Boolean) As Double

            Dim result As Double

            With Me
                Select Case direction
                    Case ConvertDirection.EnglishToMetric
                        result = (.ConversionFactor * value) + .Intercept
                        ' Rounds to 4 places with banker's rounding, so small floating-point noise
                        ' such as 99.99999999 becomes 100; a value exactly at a midpoint goes to
                        ' the even last digit.
                        If autoRound Then result = Math.Round(result, AUTOROUND_DECIMALPLACES, MidpointRounding.ToEven)
                        Exit Select
                    Case ConvertDirection.MetricToEnglish
                        ' Floating-point division, so a zero factor yields Infinity or NaN rather
                        ' than an exception.
                        result = (value - .Intercept) / .ConversionFactor
                        If autoRound Then result = Math.Round(result, AUTOROUND_DECIMALPLACES, MidpointRounding.ToEven)
                        Exit Select
                    Case ConvertDirection.None
                        result = value
                        Exit Select
                    ' Reached only for integer values outside the enum's defined members.
                    Case Else
                        Throw New QVBException(My.Resources.ErrorUnknown)
                End Select
            End With

            Return result


        End Function

        ''' <summary>
        ''' Fields are joined with tabs, and the numbers use the current culture, so the decimal
        ''' separator in the text follows the user's regional settings.
        ''' </summary>
        <System.ComponentModel.Description("Returns as string representation of the UnitsItem.")> _
        Public Overrides Function ToString() As String

            Dim line As String = ""

            line = Me.UnitsType & vbTab & _
                   Me.EnglishUnits & vbTab & _
                   Me.MetricUnits & vbTab & _
                   Me.ConversionFactor.ToString(System.Globalization.CultureInfo.CurrentCulture) & vbTab & _
                   Me.Intercept.ToString(System.Globalization.CultureInfo.CurrentCulture)

            Return line

        End Function

#End Region

    End Class


#End Region


#Region " Validation Support Classes "

    ''' <summary>
    ''' A string-to-string dictionary with the serialization constructor that a subclass of
    ''' Dictionary needs to be deserialized.
    ''' </summary>
    <Serializable()> _
    Public Class ValidationMessageDictionary
        Inherits Dictionary(Of String, String)

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Represents a set of validation rules for use with cells, and the entry point for validation.
    ''' </summary>
    ''' <remarks>
    ''' ValidationRules is the entry point for validating off a set of rules of any given cell.
    ''' </remarks>
    <Serializable()> _
    Public Class ValidationRules

#Region " Class Member Declarations "

        ' Description: The default error text for a cell.
        ' Access:  Private
        Private Const TXT_DEFAULTERRORTEXT As String = "Cell {0} could not be validated."

        ''' <summary>
        ''' The owning cell; MyCell returns the same field, and CopyMe briefly sets it to Nothing
        ''' while cloning.
        ''' </summary>
        Private mParent As Cell
        ''' <summary>
        ''' Rules keyed by order key; the members below keep the keys contiguous from 0, so a new
        ''' rule's key is the current count.
        ''' </summary>
        Private mRules As Dictionary(Of Integer, ValidationRule)
        Private mCustomErrorText As String
        Private mCustomError As Boolean

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Starts with no rules, an empty custom error text and custom errors switched off.
        ''' </summary>
        Public Sub New(ByVal parent As Cell)

            mParent = parent

            mRules = New Dictionary(Of Integer, ValidationRule)
            mCustomErrorText = ""
            mCustomError = False

        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Upper bound on rule count; DeleteRule only shifts order keys below this value, so rules
        ''' keyed at 10 or above are never renumbered.
        ''' </summary>
        Public Shared ReadOnly Property MaxRuleCount() As Integer
            Get
                Return 10
            End Get
        End Property

        Public ReadOnly Property Parent() As Cell
            Get
                Return mParent
            End Get
        End Property

        Public ReadOnly Property MyCell() As Cell
            Get
                Return mParent
            End Get
        End Property

        Public ReadOnly Property Rules() As Dictionary(Of Integer, ValidationRule)
            Get
                Return mRules
            End Get
        End Property

        Public ReadOnly Property HasRules() As Boolean
            Get
                If Not Rules Is Nothing Then
                    If Rules.Count > 0 Then
                        Return True
                    End If
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' True when any of these is set: the custom error flag, non-empty custom text, or at least
        ''' one rule; only a fully default set is skipped.
        ''' </summary>
        Public ReadOnly Property ShouldSave() As Boolean
            Get
                If Not CustomError Then
                    If CustomErrorText = "" Then
                        If Not HasRules Then
                            Return False
                        End If
                    End If
                End If
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Rejects Nothing with ArgumentNullException and stores the text trimmed, so "  " is saved
        ''' as an empty string.
        ''' </summary>
        Public Property CustomErrorText() As String
            Get
                Return mCustomErrorText
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                mCustomErrorText = value.Trim
            End Set
        End Property

        Public Property CustomError() As Boolean
            Get
                Return mCustomError
            End Get
            Set(ByVal value As Boolean)
                mCustomError = value
            End Set
        End Property

        ''' <summary>
        ''' Fills the cell's location into the default template, for example "Cell {0} could not be
        ''' validated." with the location in place of {0}.
        ''' </summary>
        Public ReadOnly Property DefaultErrorText() As String
            Get
                Return String.Format(CultureInfo.CurrentCulture, TXT_DEFAULTERRORTEXT, MyCell.Location)
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Uses the custom text only when CustomError is on, even if custom text exists; both
        ''' branches append the text from Validator.ValidationState for the cell's and the sheet's
        ''' validation switches.
        ''' </summary>
        Public Function GetErrorText() As String
            Dim state As String
            state = Validator.ValidationState(MyCell.ValidationEnabled, MyCell.Sheet.ValidationEnabled)
            If CustomError Then
                Return CustomErrorText & state
            Else
                Return DefaultErrorText & state
            End If
        End Function

        ''' <summary>
        ''' Used by CopyMe to attach a cloned rule set to a cell.
        ''' </summary>
        Friend Sub SetCell(ByVal cell As Cell)
            mParent = cell
        End Sub


        ''' <summary>
        ''' Summarises the set for display: no rules and no custom error give "(None)", no rules
        ''' with a custom error give "(Custom Error)", and 3 rules give "3 Rules" followed by the
        ''' validation state text.
        ''' </summary>
        Public Overrides Function ToString() As String

            Dim result As String = ""
            Dim state As String

            state = Validator.ValidationState(MyCell.ValidationEnabled, MyCell.Sheet.ValidationEnabled)

            If mRules.Count <= 0 And Not (CustomError) Then
                result = "(None)"
            ElseIf mRules.Count <= 0 And CustomError Then
                result = "(Custom Error)"
            ElseIf mRules.Count = 1 Then
                result = mRules.Count.ToString(CultureInfo.CurrentCulture) & _
                         " Rule" & _
                         state
            Else
                result = mRules.Count.ToString(CultureInfo.CurrentCulture) & _
                         " Rules" & _
                         state
            End If

            Return result

        End Function

        ''' <summary>
        ''' Gives the new rule the next order key, equal to the current count, and links it back to
        ''' this set; the rule is not stored until AddRule is called.
        ''' </summary>
        Friend Function CreateRule() As ValidationRule

            Dim vr As ValidationRule
            vr = New ValidationRule(Rules.Count)
            vr.SetParent(Me)

            Return vr

        End Function

        ''' <summary>
        ''' Dictionary.Add throws ArgumentException if a rule already uses that order key.
        ''' </summary>
        Friend Sub AddRule(ByVal validationRule As ValidationRule)
            Rules.Add(validationRule.OrderKey, validationRule)
        End Sub

        ''' <summary>
        ''' Removes and then adds again under the same order key, so the edited rule replaces the
        ''' stored one; the Remove does nothing when the key is absent.
        ''' </summary>
        Friend Sub EditRule(ByVal validationRule As ValidationRule)

            Rules.Remove(validationRule.OrderKey)
            Rules.Add(validationRule.OrderKey, validationRule)

        End Sub

        ''' <summary>
        ''' Keeps keys contiguous after a removal by moving every later rule down one. For example,
        ''' with keys 0 to 3, deleting 1 moves 2 to 1 and 3 to 2; ascending order matters because
        ''' each move fills the key the previous step just freed.
        ''' </summary>
        Friend Sub DeleteRule(ByVal OrderKey As Integer)

            Dim vr As ValidationRule
            Dim i As Integer

            Rules.Remove(OrderKey)

            If OrderKey + 1 <= MaxRuleCount - 1 Then
                For i = OrderKey + 1 To MaxRuleCount - 1
                    If Rules.ContainsKey(i) Then
                        ' The rule is re-stored as a copy with the lowered key, so references held
                        ' to the old rule object no longer point at the stored one.
                        vr = Rules.Item(i).CopyMe
                        vr.OrderKey -= 1
                        Rules.Remove(i)
                        Rules.Add(vr.OrderKey, vr)
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Both rules are taken out before either is added back, because adding one under the
        ''' other's key while that key is still present would throw.
        ''' </summary>
        Friend Sub SwapRules(ByVal OrderKey1 As Integer, ByVal OrderKey2 As Integer)

            Dim vr1 As ValidationRule
            Dim vr2 As ValidationRule
            Dim tempKey As Integer

            vr1 = Rules.Item(OrderKey1).CopyMe
            Rules.Remove(OrderKey1)
            vr2 = Rules.Item(OrderKey2).CopyMe
            Rules.Remove(OrderKey2)

            tempKey = OrderKey1
            vr1.OrderKey = OrderKey2
            vr2.OrderKey = tempKey

            AddRule(vr1)
            AddRule(vr2)

        End Sub


        ''' <summary>
        ''' Runs the rules in the dictionary's enumeration order and stops at the first rule whose
        ''' result matches its StopOn setting, reporting that rule's key and error text. With no
        ''' rules it returns Nothing, so callers must check for Nothing.
        ''' </summary>
        Public Function Validate() As ValidationResult
            Dim result As Boolean = False
            If Not (Rules.Count > 0) Then Return Nothing
            For Each vr As ValidationRule In Rules.Values
                result = vr.Validate
                If result = True AndAlso vr.StopOn = StopOnType.OnTrue Then
                    Return New ValidationResult(result, vr.OrderKey, vr.GetErrorText)
                ElseIf result = False AndAlso vr.StopOn = StopOnType.OnFalse Then
                    Return New ValidationResult(result, vr.OrderKey, vr.GetErrorText)
                End If
            Next
            ' No rule stopped the loop, so the outcome is the last rule's result, for example
            ' true, false, true gives true; -1 marks that no rule ended the run.
            If result = True Then
                Return New ValidationResult(result, -1, "")
            Else
                Return New ValidationResult(result, -1, GetErrorText)
            End If
        End Function

        ''' <summary>
        ''' Clears the parent link before cloning so the copy does not carry the cell along, then
        ''' restores this set's link and attaches the copy to the same cell.
        ''' </summary>
        Public Function CopyMe() As ValidationRules
            Dim originalCell As Cell = MyCell
            mParent = Nothing
            Dim newVR As ValidationRules = CommonFunctions.Clone(Of ValidationRules)(Me)
            mParent = originalCell
            newVR.SetCell(originalCell)
            Return newVR
        End Function

#End Region

    End Class

    ''' <summary>
    ''' ExitRuleOrderKey is -1 when no rule stopped validation, and ErrorMessage is empty when the
    ''' run passed.
    ''' </summary>
    Public Class ValidationResult
        Public Property Value As Boolean = False
        Public Property ExitRuleOrderKey As Integer = -1
        Public Property ErrorMessage As String = ""

        ''' <summary>
        ''' Leaves the order key at -1 and the message empty.
        ''' </summary>
        Public Sub New(ByVal value As Boolean)
            _Value = value
        End Sub

        Public Sub New(ByVal value As Boolean, ByVal exitRuleOrderKey As Integer, ByVal errorMessage As String)
            _Value = value
            _ExitRuleOrderKey = exitRuleOrderKey
            _ErrorMessage = errorMessage
        End Sub

    End Class

#End Region

End Namespace
