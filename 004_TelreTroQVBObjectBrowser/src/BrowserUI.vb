' The object browser window (BrowserManager.ShowUI).
Public Class BrowserUI
  Inherits Form

  Public Function ShowMe(parentForm As Form, appTitle As String, icon As Icon, manager As BrowserManager, stateProperties As Support.UIStateProperties) As Support.UIStateProperties
    Return stateProperties
  End Function
End Class
