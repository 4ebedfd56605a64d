Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.Settings

Public Class SheetTests

  <Fact>
  Public Sub ValidationFlagsOnlyCellsBreakingTheirRules()
    Dim sheet As Sheet = DataFileTests.NewSheet(New WorkspaceSettings)
    ' A1 and A2 get the same rule: a whole number from 1 to 10.
    For Each location As String In {"A1", "A2"}
      Dim rule As ValidationRule = sheet.Cell(location).ValidationRules.CreateRule()
      rule.ValidationEntry = ValidationEntryType.WholeNumber
      rule.ValidationValue = ValidationValueType.NumericValue
      rule.Criteria = CriteriaType.Between
      rule.Value1 = "1"
      rule.Value2 = "10"
      sheet.Cell(location).ValidationRules.AddRule(rule)
    Next
    sheet.Cell("A1").Text = "5"
    sheet.Cell("A2").Text = "50"
    sheet.Cell("B1").CellStyle = SheetCellStyleType.RequiredInput

    ' The result is keyed by the locations of failing cells. A2 fails because 50 is out of range,
    ' and B1 fails because it is required and empty. A1 passes with 5.
    Dim messages As ValidationMessageDictionary = sheet.ValidateSheet(False)
    Assert.Equal({"A2", "B1"}, messages.Keys.OrderBy(Function(k) k).ToArray())
  End Sub

  <Fact>
  Public Sub UnitsConvertBetweenUSEnglishAndMetric()
    Dim units As New UnitsManagerSettings
    Dim manager As New UnitsManager(New UnitsItemDictionary(units.UnitsItemArray))
    Dim sheet As New Sheet(manager, New WorkspaceSettings With {.ApplicationUnits = BaseUnits.Metric})

    ' The last argument is the number of decimal places compared. 10 must become 3.048 and 100
    ' must become 212.
    Assert.Equal(3.048, manager.ConvertFromTo(10, "LENGTH", BaseUnits.USEnglish, BaseUnits.Metric), 4)
    Assert.Equal(212, manager.ConvertFromTo(100, "TEMP.", BaseUnits.Metric, BaseUnits.USEnglish), 3)
    sheet.Cell("A1").UnitsType = "Length"
    sheet.Cell("A1").Text = "2"
    ' With a Metric workspace, a Length cell shows the metric label "m".
    Assert.Equal("m", sheet.Cell("A1").CurrentUnitsLabel)
  End Sub

End Class
