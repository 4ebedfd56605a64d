Imports System.Windows.Forms
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI

''' <summary>
''' Checks the whole support-tool round trip: the editor's tab pages, an edit typed into the code,
''' and the data file handed back on Close and Update.
''' </summary>
Public Class EditorTests
  ''' <summary>Opens the editor as a support tool, types a line and picks File > Close and Update.</summary>
  <Fact>
  Public Sub CloseAndUpdateHandsTheEditedDataFileBack()
    Dim helper As New QVBHelper()
    Dim dataFile As DataFile = New QVBManager().CreateDataFile(helper.CreateCodeText(QVBCompilerType.VB), New CompilerSettings, New SignatureSettings, helper.GetReferences)
    Dim pages As String = ""
    ' ShowUISupportTool blocks while the window is open. This timer ticks on the UI thread every
    ' 500 ms and does the editing once the main window shows.
    Dim closer As New Timer With {.Interval = 500}
    AddHandler closer.Tick, Sub()
                              Dim ui As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.MainMenuStrip IsNot Nothing)
                              If ui Is Nothing OrElse Not ui.Visible Then Return
                              ' Stopped before the work, so a later tick cannot type the line or
                              ' close the editor a second time.
                              closer.Stop()
                              pages = String.Join(",", ui.Controls.Find("tabUI", True).Cast(Of TabControl).Single.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                              Dim editor As RichTextBox = CType(ui.Controls.Find("rtbEditor", True).Single, RichTextBox)
                              editor.Select(0, 0)
                              ' Inserted at the start with a bare line feed. The asserts expect it
                              ' back ending in vbCrLf, with no doubled carriage return anywhere.
                              editor.SelectedText = "' Edited in the test" & vbLf
                              CType(ui.MainMenuStrip.Items("mnuFile"), ToolStripMenuItem).DropDownItems("mnuFileCloseUpdate").PerformClick()
                            End Sub
    closer.Start()
    Using manager As New UIManager()
      Dim result As DataFile = manager.ShowUISupportTool(InitialCodeType.FromDataFile, helper.Objects, dataFile)
      ' Pages is filled inside the tick before the close, so it reads the tab order of the editor
      ' as first shown.
      Assert.Equal("Editor,Workspace,Output,Console", pages)
      Assert.StartsWith("' Edited in the test" & vbCrLf, result.DataObjects.CodeText)
      Assert.Contains("Public Class QVBClass", result.DataObjects.CodeText)
      Assert.DoesNotContain(vbCr & vbCr, result.DataObjects.CodeText)
    End Using
  End Sub
End Class
