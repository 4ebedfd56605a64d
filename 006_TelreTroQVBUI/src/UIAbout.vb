' Shows a modal About dialog for a parent UI manager. ShowMe stores the parent, then Setup fills
' the title, labels and a list of loaded modules before the dialog opens. Module rows come from
' the parent's assembly, an optional launcher assembly, and the Common, Engine and ObjectBrowser
' info objects. The two links either shell the support email address or open the credits dialog.
Imports TelreTro.QVB.Common
Imports System.Globalization
Imports TelreTro.QVB.Engine
Imports System.Windows.Forms
Imports TelreTro.QVB.ObjectBrowser

Friend Class UIAbout

    ''' <summary>
    ''' Assigned in ShowMe before Setup runs; Setup and DoEMail both read it.
    ''' </summary>
    Private mParent As UIManager

    Friend Sub ShowMe(ByVal parent As UIManager)

        'remember the parent UI manager
        mParent = parent

        'complete setup of the form
        Setup()

        'and then display the form
        Me.ShowDialog()

    End Sub
    Private Sub Setup()

        'set the icon
        Me.Icon = mParent.UI.Icon

        'set the title
        Me.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.AboutTitle, My.Resources.ApplicationTitle)

        'set labels
        lblTitle.Text = My.Resources.ApplicationTitle
        lblVersion.Text = My.Resources.ApplicationVersion
        lblCopyright.Text = My.Resources.ApplicationCopyright

        'add all modules
        AddModule(mParent.AssemblyInfo)
        ' The launcher info may be absent, in which case the list simply has one row fewer.
        If mParent.LauncherAssemblyInfo IsNot Nothing Then AddModule(mParent.LauncherAssemblyInfo)
        Dim ci As New TelreTro.QVB.Common.Info
        AddModule(ci.AssemblyInfo)
        Dim ei As New TelreTro.QVB.Engine.Info
        AddModule(ei.AssemblyInfo)
        Dim obi As New TelreTro.QVB.ObjectBrowser.Support.Info
        AddModule(obi.AssemblyInfo)

    End Sub

    ''' <summary>
    ''' The overloads exist because Common and ObjectBrowser.Support each define their own
    ''' AssemblyInfo type; both reduce to the same three strings.
    ''' </summary>
    Private Overloads Sub AddModule(ByVal info As TelreTro.QVB.Common.AssemblyInfo)
        AddModule2(info.Title, info.Description, info.AssemblyVersion)
    End Sub

    Private Overloads Sub AddModule(ByVal info As TelreTro.QVB.ObjectBrowser.Support.AssemblyInfo)
        AddModule2(info.Title, info.Description, info.AssemblyVersion)
    End Sub

    ''' <summary>
    ''' Each call adds one row, formatted with the AboutModule pattern using title, description and
    ''' version in that order.
    ''' </summary>
    Private Overloads Sub AddModule2(ByVal Title As String, ByVal Description As String, ByVal AssemblyVersion As String)
        lstModules.Items.Add(String.Format(CultureInfo.CurrentCulture, My.Resources.AboutModule, Title, Description, AssemblyVersion))
    End Sub

    ''' <summary>
    ''' Failures are reported in an error box titled with the parent's application title rather than
    ''' propagated.
    ''' </summary>
    Private Sub DoEMail()
        Try

            'shell to the support email
            CommonFunctions.Shell(My.Resources.SupportEMail, False, True)

        Catch ex As Exception
            'handle any errors
            CommonFunctions.ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub DoShowCredits()
        Dim dlg As New UICredits

        Try
            '
            'load the credits form
            '
            dlg.ShowMe(Me.Icon)

        Catch ex As Exception
            ' Only the message is carried over; the original exception is not attached.
            Throw New QVBException(ex.Message)

        Finally
            ' The credits form is disposed whether it closed normally or failed.
            dlg.Dispose()

        End Try
    End Sub

    Private Sub lnkEMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEMail.LinkClicked
        DoEMail()
    End Sub

    Private Sub lnkCredits_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCredits.LinkClicked
        DoShowCredits()
    End Sub
End Class
