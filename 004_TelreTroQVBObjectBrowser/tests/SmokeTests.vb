Public Class SmokeTests
  <Fact>
  Public Sub Loads()
    Assert.NotNull(GetType(TelreTro.QVB.ObjectBrowser.BrowserManager))
  End Sub
End Class
