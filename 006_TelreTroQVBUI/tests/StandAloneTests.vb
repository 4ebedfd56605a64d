Imports System.Resources
Imports System.Windows.Forms
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.UI

Public Class StandAloneTests
  ''' <summary>A wrong launch code is refused with the resource's message; the right one opens the editor, and File > Exit ends it.</summary>
  <Fact>
  Public Sub OnlyTheLaunchCodeOfTodayOpensTheEditor()
    ' The expected message comes from the UI assembly's own resource table, so the test follows
    ' whatever text that table holds.
    Dim resources As New ResourceManager("TelreTro.QVB.UI.Resources", GetType(UIManager).Assembly)
    Dim info As New AssemblyInfo(GetType(StandAloneTests), "Test")
    Using manager As New UIManager()
      Dim ex As QVBException = Assert.Throws(Of QVBException)(Sub() manager.ShowUIStandAlone("wrong", New Form, info, ""))
      Assert.Equal(resources.GetString("CannotCallShowUIStandAlone"), ex.Message)
    End Using

    Dim opened As Boolean = False
    ' ShowUIStandAlone blocks while the editor runs, so this timer is started first and ticks on
    ' the editor's message loop every 500 ms.
    Dim closer As New Timer With {.Interval = 500}
    AddHandler closer.Tick, Sub()
                              ' The editor is found as the open form that has a main menu strip.
                              Dim ui As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.MainMenuStrip IsNot Nothing)
                              If ui Is Nothing OrElse Not ui.Visible Then Return
                              ' Stopping first keeps a later tick from clicking Exit a second
                              ' time.
                              closer.Stop()
                              opened = True
                              CType(ui.MainMenuStrip.Items("mnuFile"), ToolStripMenuItem).DropDownItems("mnuFileExit").PerformClick()
                            End Sub
    closer.Start()
    Using manager As New UIManager()
      ' The accepted code is the resource prefix followed by today's short date, so it changes
      ' each day.
      manager.ShowUIStandAlone(resources.GetString("LaunchCodePrefix") & Now.ToShortDateString(), New Form, info, "")
    End Using
    Assert.True(opened)
  End Sub
End Class
