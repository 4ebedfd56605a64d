Imports System.Windows.Forms
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings

''' <summary>The Common dialogs as their callers open them: security keys, new key editor, number input, error view.</summary>
Public Class DialogTests

  <Fact>
  Public Sub SecurityKeysMakeADeveloperAndAnOrganizationKeyAndSetOneActive()
    ' These flags are set inside the Drive steps and checked only after the modal call returns.
    Dim emptyIdRefused, refusedName As Boolean
    Dim organization As String = ""
    ' Drive is queued before ShowUI opens the first dialog. Each step runs once the named form is
    ' on top, so the steps must follow the order in which the dialogs appear.
    Drive(At("SecurityManager", Sub(dlg)
              Find(Of RadioButton)(dlg, "optDeveloperKey").Checked = True
              Find(Of Button)(dlg, "cmdNewUserKey").PerformClick()
            End Sub),
          At("NewKeyEditor", Sub(dlg)
              ' OK stays disabled until a developer ID is typed.
              emptyIdRefused = Not Find(Of Button)(dlg, "cmdOK").Enabled
              Find(Of TextBox)(dlg, "txtDeveloperID").Text = "Tester"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("SecurityManager", Sub(dlg)
              Find(Of RadioButton)(dlg, "optOrganizationKey").Checked = True
              Find(Of Button)(dlg, "cmdNewUserKey").PerformClick()
            End Sub),
          At("NewKeyEditor", Sub(dlg)
              ' Every other required field is filled, so only the organization name decides
              ' whether OK is accepted.
              For Each field As String In {"txtAddress1", "txtCity", "txtStateProvince", "txtZIPPostalCode", "txtCountry", "txtEmail"}
                Find(Of TextBox)(dlg, field).Text = "x"
              Next
              Find(Of TextBox)(dlg, "txtOrganization").Text = "House of Nuclear Waste"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MessageBoxForm", Sub(box)
              refusedName = True
              box.Close()
            End Sub),
          At("NewKeyEditor", Sub(dlg)
              Find(Of TextBox)(dlg, "txtOrganization").Text = "Acme"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("SecurityManager", Sub(dlg)
              ' The organization key text begins with the organization name and a semicolon.
              organization = Find(Of TextBox)(dlg, "txtOrganizationKey").Text
              Find(Of RadioButton)(dlg, "optDeveloperKey").Checked = True
              ' chkSetKeyDefault with the developer option chosen makes the developer key the
              ' active one.
              Find(Of CheckBox)(dlg, "chkSetKeyDefault").Checked = True
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub))
    Dim signatures As New SignatureSettings
    ' ShowUI returns True once OK closes the security manager.
    Assert.True(signatures.ShowUI("QVB", Nothing, New DataFileInfo))
    Assert.True(emptyIdRefused)
    Assert.True(refusedName)
    Assert.StartsWith("Acme;", organization)
    Assert.Equal(SecurityKeyType.DeveloperKey, signatures.ActiveKey)
    Assert.Equal("Tester", signatures.DeveloperKey.GetName())
  End Sub

  <Fact>
  Public Sub InputNumericBoxRefusesTextAndReturnsANumber()
    Dim refused As Boolean
    ' The first value, "abc", must bring up a message box; only the second value, "2.5", is
    ' accepted.
    Drive(At("InputBox2", Sub(dlg)
              Find(Of TextBox)(dlg, "txtInput").Text = "abc"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MessageBoxForm", Sub(box)
              refused = True
              box.Close()
            End Sub),
          At("InputBox2", Sub(dlg)
              Find(Of TextBox)(dlg, "txtInput").Text = "2.5"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub))
    ' The accepted entry comes back as the text "2.5".
    Assert.Equal("2.5", CommonFunctions.InputNumericBox("Enter a sample number:", "Units", Nothing, "Sample number", 1))
    Assert.True(refused)
  End Sub

  <Fact>
  Public Sub ErrorViewBoxShowsTheMessageOfEveryInnerException()
    Dim shown As String = ""
    Drive(At("ErrorView", Sub(dlg)
              shown = Find(Of TextBox)(dlg, "txtView").Text
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub))
    ' ErrorViewBox blocks until OK. The step has already copied the view text by then, so the
    ' asserts can check the note and the inner exception's message.
    CommonFunctions.ErrorViewBox(New Exception("Outer problem", New Exception("Inner cause")), "Special note", "Details", "Script error", Nothing)
    Assert.Contains("Special note", shown)
    Assert.Contains("Inner cause", shown)
  End Sub

End Class
