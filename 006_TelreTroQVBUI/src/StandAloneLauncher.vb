Imports TelreTro.QVB.Common

''' <summary>
''' The stand-alone start of the editor: a new project, or the file named on the command line.
''' </summary>
Friend Module StandAloneLauncher

    <STAThread()>
    Friend Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Using launchForm As New Form()
            Dim filePath As String = If(args.Length > 0, args(0), "")
            Dim manager As New UIManager()
            manager.ShowUIStandAlone(My.Resources.LaunchCodePrefix & Now.ToShortDateString(), launchForm, _
                New AssemblyInfo(GetType(StandAloneLauncher), My.Resources.ApplicationTitle), filePath)
        End Using
    End Sub

End Module
