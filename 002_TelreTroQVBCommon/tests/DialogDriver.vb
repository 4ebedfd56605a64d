Imports System.Windows.Forms

''' <summary>Drives modal dialogs in the dialog tests (linked into the UI tests too).</summary>
Friend Module DialogDriver

  Friend Function At(name As String, action As Action(Of Form)) As Tuple(Of String, Action(Of Form))
    Return Tuple.Create(name, action)
  End Function

  ''' <summary>Each step waits until the top visible form has its name (or type name), then acts. The action is
  ''' posted with BeginInvoke, so the timer keeps ticking while a dialog the action opens is shown.</summary>
  Friend Sub Drive(ParamArray steps() As Tuple(Of String, Action(Of Form)))
    Dim index As Integer = 0
    Dim timer As New Timer With {.Interval = 300}
    AddHandler timer.Tick, Sub()
                             If index >= steps.Length Then timer.Stop() : Return
                             Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                             If top Is Nothing OrElse (top.Name <> steps(index).Item1 AndAlso top.GetType.Name <> steps(index).Item1) Then Return
                             Dim action As Action(Of Form) = steps(index).Item2
                             index += 1
                             top.BeginInvoke(New MethodInvoker(Sub() action.Invoke(top)))
                           End Sub
    timer.Start()
  End Sub

  Friend Function Find(Of T As Control)(form As Form, name As String) As T
    Return CType(form.Controls.Find(name, True).Single, T)
  End Function

End Module
