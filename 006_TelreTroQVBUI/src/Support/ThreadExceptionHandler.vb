Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports TelreTro.QVB.Common.CommonFunctions

Namespace Support
    Friend Class ThreadexceptionHandler

#Region "Variables"
        ''' <summary>
        ''' Title passed to both the first dialog and the fallback error box; it is set once by the
        ''' constructor.
        ''' </summary>
        Private mOwnerTitle As String
#End Region

#Region "Constructors"
        Friend Sub New(ByVal OwnerTitle As String)
            mOwnerTitle = OwnerTitle
        End Sub
#End Region

#Region "Friend Methods"
        ''' <summary>
        ''' Retry dismisses the dialog and lets the application keep running; Cancel exits it.
        ''' </summary>
        Friend Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
            Try
                ' The dialog body is the exception's ToString text, so it includes the stack
                ' trace; any result other than Cancel simply returns.
                Dim result = MessageBox2(mOwnerTitle, e.Exception.ToString, MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, My.Resources.UnplannedError, My.Resources.UnplannedErrorMessageAbort)
                If result = DialogResult.Cancel Then
                    Application.Exit()
                End If
            Catch appEx As Exception
                Try
                    ' Runs only if the first dialog or the exit call throws, and it reports that
                    ' new exception instead of the original one.
                    ErrorBox(mOwnerTitle, appEx, MethodBase.GetCurrentMethod, My.Resources.UnplannedErrorMessageFatal, True)
                Finally
                    ' Placed in Finally so the application still exits if ErrorBox itself throws;
                    ' that exception then leaves this handler.
                    Application.Exit()
                End Try
            End Try
        End Sub

#End Region

    End Class
End Namespace
