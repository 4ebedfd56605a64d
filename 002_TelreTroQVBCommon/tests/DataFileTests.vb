Imports CommonResources = TelreTro.QVB.Common.My.Resources.Resources
Imports System.IO
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel

Public Class DataFileTests

  ''' <summary>A sheet with the default units, as the editor makes it.</summary>
  Friend Shared Function NewSheet(workspace As WorkspaceSettings) As Sheet
    ' Every test sheet gets the units table of a fresh UnitsManagerSettings. The workspace decides
    ' which base units the sheet uses.
    Return New Sheet(New UnitsManager(New UnitsItemDictionary(New UnitsManagerSettings().UnitsItemArray)), workspace)
  End Function

  Private Shared Function TempFile(extension As String) As String
    ' The "N" format gives 32 hex digits without hyphens, so each call names a new file in the
    ' temp folder.
    Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
  End Function

  ''' <summary>Packs a data file the way the engine does and saves it with FileHandler.</summary>
  Private Shared Function SaveProject(fileName As String, signatures As SignatureSettings) As Sheet
    ' Non-default values are used throughout, so the round trip can show they came from the file
    ' and not from defaults.
    Dim compiler As New CompilerSettings With {.CompilerType = QVBCompilerType.CSharp, .WarnAsError = True, .CommandLine = "/x"}
    Dim references As New ReferenceDictionary
    For Each name As String In {"System.dll", "System.Drawing.dll"}
      Dim entry As New ReferenceEntry(name, ReferenceRequirement.Required)
      ' References are keyed by KeyName; the load test expects these keys upper-cased.
      references.Add(entry.KeyName, entry)
    Next
    Dim project As New ProjectSettings With {.InfoTitle = "Sample", .InfoCompany = "Widget Works", .DefaultRunTab = UIPageType.Console}
    Dim workspace As New WorkspaceSettings With {.SaveWorkspace = True, .ApplicationUnits = BaseUnits.Metric}
    Dim units As New UnitsManagerSettings
    Dim sheet As Sheet = NewSheet(workspace)
    sheet.Cell("A1").Text = "Width"
    sheet.Cell("B1").CellStyle = SheetCellStyleType.Input
    sheet.Cell("B1").Text = "12.5"
    ' Items are separated by CRLF; DropDownItems reads them back as two entries.
    sheet.Cell("C2").DropDownItemsString = "Red" & vbCrLf & "Blue"
    ' The rule comes from CreateRule, is filled in, and is attached only by AddRule. Here B1 must
    ' be a decimal between 1 and 20.
    Dim rule As ValidationRule = sheet.Cell("B1").ValidationRules.CreateRule()
    rule.ValidationEntry = ValidationEntryType.DecimalNumber
    rule.ValidationValue = ValidationValueType.NumericValue
    rule.Criteria = CriteriaType.Between
    rule.Value1 = "1"
    rule.Value2 = "20"
    sheet.Cell("B1").ValidationRules.AddRule(rule)

    Dim objects As New DataFileQVBObjects("Sub Main()" & vbCrLf & "End Sub", compiler, signatures, references)
    Dim dataFile As New DataFile
    ' Pack fills the data file, and SaveFile then writes it, so Pack must come first.
    dataFile.Pack(New AssemblyInfo(GetType(DataFile), "QVB"), fileName, objects, New DatFileUIObjects(project, workspace, units, sheet))
    FileHandler.SaveFile(fileName, dataFile)
    Return sheet
  End Function

  <Fact>
  Public Sub PackSaveLoadUnpackGivesTheSameValues()
    Dim fileName As String = TempFile(".dat")
    SaveProject(fileName, New SignatureSettings)

    Dim loaded As DataFile = FileHandler.LoadFile(fileName)
    ' The load side gets its own empty sheet with a default workspace, so the cell values asserted
    ' below can only have come from the file.
    Dim sheet As Sheet = NewSheet(New WorkspaceSettings)
    loaded.Unpack(sheet)

    Assert.Equal("Sub Main()" & vbCrLf & "End Sub", loaded.DataObjects.CodeText)
    Assert.Equal(QVBCompilerType.CSharp, loaded.DataObjects.CompilerSettings.CompilerType)
    Assert.True(loaded.DataObjects.CompilerSettings.WarnAsError)
    Assert.Equal({"SYSTEM.DLL", "SYSTEM.DRAWING.DLL"}, loaded.DataObjects.ReferencedAssemblies.Keys.OrderBy(Function(k) k).ToArray())
    Assert.Equal("Widget Works", loaded.UIObjects.ProjectSettings.InfoCompany)
    Assert.Equal(UIPageType.Console, loaded.UIObjects.ProjectSettings.DefaultRunTab)
    Assert.Equal(BaseUnits.Metric, loaded.UIObjects.WorkspaceSettings.ApplicationUnits)
    ' The default units table, written and read back, has 4 items.
    Assert.Equal(4, loaded.UIObjects.UnitsManagerSettings.UnitsItemArray.UnitsItems.Length)
    Assert.Equal("Width", sheet.Cell("A1").Text)
    Assert.Equal("12.5", sheet.Cell("B1").Text)
    Assert.Equal(SheetCellStyleType.Input, sheet.Cell("B1").CellStyle)
    Assert.Equal({"Red", "Blue"}, sheet.Cell("C2").DropDownItems.ToArray())
    Assert.Equal(CriteriaType.Between, sheet.Cell("B1").ValidationRules.Rules(0).Criteria)
    ' A user key is present even though the project was saved with a fresh SignatureSettings.
    Assert.True(loaded.FileInfo.HasUserKey())
  End Sub

  <Fact>
  Public Sub ChangedFileIsRefusedByTheTamperCheck()
    Dim fileName As String = TempFile(CommonResources.ExtensionQVBX)
    SaveProject(fileName, New SignatureSettings)
    ' The saved file is edited as text. LoadFile still succeeds, and the change is only refused
    ' when Unpack runs.
    File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("12.5", "99.5"))

    Dim loaded As DataFile = FileHandler.LoadFile(fileName)
    Dim ex As QVBException = Assert.Throws(Of QVBException)(Sub() loaded.Unpack(NewSheet(New WorkspaceSettings)))
    Assert.Contains("tampering", ex.Message)
  End Sub

  <Fact>
  Public Sub BinaryFileMarkedOpenInUIOnlyNeedsTheEditorsCallerId()
    Dim fileName As String = TempFile(CommonResources.ExtensionQVBB)
    Dim dataFile As New DataFile
    ' OpenInUIOnly makes LoadFile demand a caller ID built from FileOpenID followed by StandAlone.
    ' Loading without an ID, or with any other ID, throws.
    Dim project As New ProjectSettings With {.OpenInUIOnly = True}
    dataFile.Pack(New AssemblyInfo(GetType(DataFile), "QVB"), fileName, New DataFileQVBObjects("x", New CompilerSettings, New SignatureSettings, New ReferenceDictionary), New DatFileUIObjects(project, New WorkspaceSettings, New UnitsManagerSettings))
    FileHandler.SaveFile(fileName, dataFile)

    Assert.Throws(Of QVBException)(Function() FileHandler.LoadFile(fileName))
    Assert.Throws(Of QVBException)(Function() FileHandler.LoadFile(fileName, FileHandler.CreateCallerId("someone else")))
    Dim loaded As DataFile = FileHandler.LoadFile(fileName, FileHandler.CreateCallerId(CommonResources.FileOpenID & CommonResources.StandAlone))
    ' Unpack without a sheet still restores the code text.
    loaded.Unpack()
    Assert.Equal("x", loaded.DataObjects.CodeText)
  End Sub

End Class
