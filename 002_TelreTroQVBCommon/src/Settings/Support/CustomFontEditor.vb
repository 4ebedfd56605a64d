Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms.Design
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support

  ''' <summary>
  ''' Use the standard .NET component lib,
  ''' BUT around a serious flaw in its font editor
  ''' resets the font if you push the Reset button, and sets it to Courier New w/ 9.75 font size.
  ''' </summary>
  ''' <remarks></remarks>
  <ComVisible(False)>
  <SafetyMark(SafetyMarkType.FullInheritance)>
    Public Class CustomFontEditor
    Inherits UITypeEditor

    Public Sub New()
      MyBase.New()
    End Sub 'New

    ''' <summary>
    ''' Shows the application's own font dialog instead of the standard one. With no provider or no
    ''' editor service, the value is returned unchanged.
    ''' </summary>
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
      If provider IsNot Nothing Then
        Dim editorService As IWindowsFormsEditorService
        editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If editorService IsNot Nothing Then
          Dim fontToEdit As Font
          Dim editingEditorFont As Boolean

          ' A missing or non-Font value falls back to Courier New 9.75 passed through FixFont. The
          ' temporary font is disposed at End Using.
          If value IsNot Nothing AndAlso TypeOf value Is Font Then
            fontToEdit = CType(value, Font)
          Else
            Using fontDefault As New Font("Courier New", 9.75F)
              fontToEdit = CommonFunctions.FixFont(fontDefault)
            End Using
          End If
          ' Only the property named "EditorFont" is edited as the editor font.
          If context IsNot Nothing AndAlso context.PropertyDescriptor.Name = "EditorFont" Then
            editingEditorFont = True
          Else
            editingEditorFont = False
          End If
          ' since I'm overriding this, handle our own font here.
          value = CommonFunctions.GetFont(fontToEdit, editingEditorFont)
        End If
      End If
      Return value
    End Function 'EditValue

    ''' <summary>
    ''' Modal makes the property grid show an ellipsis button that calls EditValue.
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
      Return UITypeEditorEditStyle.Modal
    End Function 'GetEditStyle

  End Class

End Namespace
