' A Windows Forms window that hosts two sample objects for a script to drive, and lets the user
' run, edit or load that script through QVB. The input/output object writes to three text boxes
' and draws on a shared bitmap, while the list object fills a list box; the events of both are
' routed through IOUpdate to the controls. Load creates the objects, then Setup calls Reset, which
' builds new compiler settings and a new helper that registers both objects. Run and Edit first
' copy the references text box into the helper, so that text box is the source of truth. Reset,
' OpenFile and ShowEditor each replace the shared CompilerSettings and refresh the property grid
' that shows them.
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI.Support

Public Class SampleUI
    'SampleObjects
    Private WithEvents _InputOutput As InputOutputObject
    ''' <summary>
    ''' Exposed through the ListObject property and registered with the helper under the name
    ''' "ListObject", so script code can reach it.
    ''' </summary>
    Private WithEvents _ListObject As ListObject

    ''' <summary>
    ''' Created once in Load at the picture box's size. The same instance is handed to the
    ''' input/output object, painted black by Reset and shown by the form's Paint handler.
    ''' </summary>
    Private Property PictureBitmap As System.Drawing.Bitmap

    'QVB
    Private Property QVBManager As QVBManager
    Private Property QVBHelper As QVBHelper
    Private Property CompilerSettings As CompilerSettings
    ''' <summary>
    ''' Replaced in Load and Reset, but ShowEditor declares a local variable of the same name and
    ''' uses that instead.
    ''' </summary>
    Private Property UIObjects As Object

    '-----------------------------------------------------------------------'
    Private Sub frmWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'SampleObjects
        _ListObject = New ListObject
        ' The bitmap and the input/output object must exist before Setup runs, because Reset
        ' paints into the bitmap and UpdateButtons pushes text into the object.
        _PictureBitmap = New Bitmap(picPictureBox.Width, picPictureBox.Height)
        _InputOutput = New InputOutputObject(PictureBitmap)

        'QVB
        QVBManager = New QVBManager
        QVBHelper = New QVBHelper
        CompilerSettings = New CompilerSettings
        UIObjects = New DatFileUIObjects

        Setup()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub Setup()
        NativeMethods.SetTextBoxTabStops(txtCode.Handle, 4)
        NativeMethods.SetTextBoxTabStops(txtReferences.Handle, 4)
        NativeMethods.SetTextBoxTabStops(txtConsole.Handle, 4)

        ' The title built here becomes the window caption and the heading of the error boxes shown
        ' by the other methods.
        _AssemblyInfo = New AssemblyInfo(Me.GetType, My.Resources.FriendlyName)
        Me.Text = AssemblyInfo.Title

        ' Setup always starts with the VB compiler type. GetSample later keeps whatever type the
        ' settings hold.
        Reset(QVBCompilerType.VB)

    End Sub

    '-----------------------------------------------------------------------'
    Private Sub Reset(ByVal CompilerType As Settings.QVBCompilerType)
        'Clean Textboxs
        txtFile.Clear()
        txtCode.Clear()
        txtTextBox1.Clear()
        txtTextBox2.Clear()
        txtTextBox3.Clear()
        txtReferences.Clear()
        txtConsole.Clear()

        'Lockdown
        lstListBox.Items.Clear()
        cmbLockdown.Items.Clear()

        ' Every LockdownStyle value is added as an item, so its text is the enum name. ShowEditor
        ' parses that text back into the enum, and the first value is the default.
        For Each LockdownEntry As Object In System.Enum.GetValues(GetType(LockdownStyle))
            cmbLockdown.Items.Add(LockdownEntry)
        Next
        cmbLockdown.SelectedIndex = 0


        'Checkboxes
        chkFunckyColors.Checked = False

        'Picture Box
        Dim GR As System.Drawing.Graphics = Drawing.Graphics.FromImage(PictureBitmap)
        ' Fills the picture box's client rectangle in black. The bitmap was sized from the
        ' control's Width and Height.
        GR.FillRectangle(System.Drawing.Brushes.Black, picPictureBox.ClientRectangle)
        GR.Dispose()

        'Tabs
        tabWin.SelectedTab = tabCode

        'Create
        UIObjects = New DatFileUIObjects
        ' New settings and a new helper drop any references registered earlier; the helper gets
        ' the host objects again, so every Run and Edit has them.
        CompilerSettings = New CompilerSettings
        CompilerSettings.CompilerType = CompilerType
        ppgCompiler.SelectedObject = CompilerSettings
        QVBHelper = New QVBHelper
        ' Only these two objects are visible to script code. Because the helper is new, any
        ' objects or references from earlier runs are gone.
        QVBHelper.AddObject(InputOutput.SuggestedName, InputOutput)
        QVBHelper.AddObject("ListObject", Me.ListObject)

        ' Shows the references the new helper holds after the objects are registered, replacing
        ' any the user had typed.
        LoadReferences(QVBHelper.GetReferences)

        UpdateButtons()
    End Sub

    '-----------------------------------------------------------------------'
    Private Sub GetSample()
        Try
            ' Resetting with the current compiler type keeps the chosen language, whereas the
            ' Reset button always goes back to VB.
            Reset(CompilerSettings.CompilerType)

            ' The code text is generated from the objects that Reset registers, so it must follow
            ' the Reset call.
            txtCode.Text = QVBHelper.CreateCodeText(CompilerSettings.CompilerType)
            LoadReferences(QVBHelper.GetReferences)

        Catch ex As Exception
            CommonFunctions.ErrorBox(_AssemblyInfo.Title, ex, System.Reflection.MethodBase.GetCurrentMethod())

        Finally
            ' Runs even after an error, so the buttons always match whatever text the boxes hold
            ' afterwards.
            UpdateButtons()

        End Try
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub LoadReferences(ByVal references As ReferenceDictionary)
        txtReferences.Clear()
        ' Writes the file name of each entry in the dictionary, so an empty dictionary leaves the
        ' box blank.
        For Each ReferenceEntry As ReferenceEntry In references.Values
            ' One file name per line. ReadReferences reads this text back by splitting on LF.
            txtReferences.Text = CommonFunctions.AddLine(txtReferences.Text, ReferenceEntry.FileName)
        Next
    End Sub

    Private Sub ReadReferences()
        ' The helper's list is rebuilt from scratch, so a line deleted from the text box is
        ' dropped from the next build or edit.
        QVBHelper.ClearReferences()
        ' A line typed under Mono ends in LF alone; each line is trimmed of its CR below.
        Dim ReferenceLines() As String = Split(txtReferences.Text.Trim, vbLf)

        ' For example, "a.dll" CR LF "b.dll" splits into "a.dll" plus CR and "b.dll", and trimming
        ' gives two references. Blank lines are skipped.
        For Each ReferenceLine As String In ReferenceLines
            If ReferenceLine.Trim.Length > 0 Then
                QVBHelper.AddNeededReference(ReferenceLine.Trim)
            End If
        Next
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub DoRun(ByVal commandLine As String)
        ' Must come before the build so that edits made in the references box take effect.
        ReadReferences()
        Dim Result As ExecuteResult = QVBManager.BuildAndRun("Sample", txtCode.Text.Trim, QVBHelper.Objects, QVBHelper.GetReferences, CompilerSettings, commandLine)
        txtConsole.Text = Result.ResultText
        ' Puts the caret at the start so the top of the output is shown rather than its end.
        txtConsole.SelectionStart = 0
        txtConsole.SelectionLength = 0
        If Result.IsErrors Then
            tabWin.SelectedTab = tabConsole
        End If
    End Sub
    '-----------------------------------------------------------------------'


    '----Next Ones Expert: Could Be Standard Form-------------------------------------------'
    ''' <summary>Get the InputOutput object.</summary>
    Public ReadOnly Property InputOutput() As InputOutputObject
        Get
            Return _InputOutput
        End Get
    End Property
    ''' <summary>Get the ListObject.</summary>
    Public ReadOnly Property ListObject() As ListObject
        Get
            Return _ListObject
        End Get
    End Property
    ''' <summary>
    ''' Runs with an empty command line.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        DoRun("")
    End Sub
    Private _AssemblyInfo As AssemblyInfo
    Public ReadOnly Property AssemblyInfo() As AssemblyInfo
        Get
            Return _AssemblyInfo
        End Get
    End Property
    Private ReadOnly Property AppTitle() As String
        Get
            ' Same text as the window caption set in Setup.
            Return AssemblyInfo.Title
        End Get
    End Property
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    '----Through here---------------------------------------------------------------'
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        OpenFile()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub OpenFile(Optional ByVal fileName As String = "")
        ' Stays with an empty file name if the dialog is cancelled, and then nothing below the
        ' check is loaded.
        Dim FileDialogResult As New CommonTypes.FileDialogResult

        Try
            CommonFunctions.CursorWait()

            'Bring up Open Dialog
            If fileName.Trim = "" Then
                fileName = txtFile.Text.Trim
                FileDialogResult = CommonFunctions.GetOpenFileName(My.Resources.OpenFile, "", "", "", My.Resources.FileTypeFilterOpen)
            Else
                FileDialogResult.FileName = fileName
            End If

            'Make Sure They Really Wanted It
            If FileDialogResult.FileName <> "" Then
                CommonFunctions.CursorWait()
                txtFile.Text = FileDialogResult.FileName

                ' A new manager for each load, so nothing from a previous data file carries over.
                QVBManager = New QVBManager

                'Unpack
                QVBManager.LoadDataFile(FileDialogResult.FileName)
                ' The data file is unpacked before its CurrentDataFile contents are read below.
                QVBManager.UnpackDataFileWithoutSheet()

                'Read
                With QVBManager.CurrentDataFile
                    'Next Line May Break With Enum Type Change
                    txtCode.Text = .DataObjects.CodeText
                    ' The helper still holds its older references until ReadReferences runs on the
                    ' next Run or Edit.
                    LoadReferences(.DataObjects.ReferencedAssemblies)
                    CompilerSettings = .DataObjects.CompilerSettings
                    ppgCompiler.SelectedObject = CompilerSettings

                End With
            End If

        Catch ex As Exception
            CommonFunctions.ErrorBox(AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod())

        Finally
            CommonFunctions.CursorDefault()

        End Try
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        ' Uses the typed path and skips the dialog. The button is disabled while that path is
        ' empty, so the dialog branch of OpenFile is not reached from here.
        OpenFile(txtFile.Text.Trim)
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub UpdateButtons()
        Dim AllowLoad As Boolean = True
        Dim AllowRun As Boolean = True
        Dim AllowCodeEdit As Boolean = True
        Dim AllowReset As Boolean = True

        'Display the state of the Textboxes
        _InputOutput.SetText1(txtTextBox1.Text)
        _InputOutput.SetText2(txtTextBox2.Text)
        _InputOutput.SetText3(txtTextBox3.Text)

        'Adjust buttons if necessary
        If txtFile.Text.Trim = "" Then
            AllowLoad = False
        End If

        If txtCode.Text.Trim = "" Then
            AllowRun = False
            AllowCodeEdit = False
        End If

        ' Reset stays enabled while any of these five boxes holds text. For example, only a file
        ' path typed in still enables it, while the references box and the list are not checked.
        If txtFile.Text.Trim = "" And txtCode.Text.Trim = "" And txtTextBox1.Text.Trim = "" And txtTextBox2.Text.Trim = "" And txtTextBox3.Text.Trim = "" Then
            AllowReset = False
        End If

        'Set buttons
        cmdLoad.Enabled = AllowLoad
        cmdRun.Enabled = AllowRun
        cmdEdit.Enabled = AllowCodeEdit
        cmdReset.Enabled = AllowReset
        ' Close is always allowed.
        cmdClose.Enabled = True

    End Sub
    '-----------------------------------------------------------------------'
    Private Sub txtFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFile.TextChanged
        UpdateButtons()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        UpdateButtons()
    End Sub
    '   QVBScript Editor
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ShowEditor()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub ShowEditor()
        ' The Using block disposes the manager even when an error is caught.
        Using UIManager As New QVB.UI.UIManager
            Try
                ' Makes the helper's references match the text box before they are packed into the
                ' data file.
                ReadReferences()

                'Create Configurable Items
                Dim SupportToolSettings As QVB.UI.SupportToolOptions = QVB.UI.UIManager.CreateSupportToolSettings
                ' Reads back the enum name placed in the combo box by Reset.
                SupportToolSettings.Lockdown(CommonFunctions.ParseEnum(Of LockdownStyle)(cmbLockdown.Text))

                Dim ProjectSettings As ProjectSettings = UIManager.CreateProjectSettings
                ProjectSettings.InfoTitle = "WinSample"
                ProjectSettings.InfoVersion = "1.0A"
                ProjectSettings.InfoCompany = "Sample Widget Works"


                Dim WorkspaceSettings As Settings.WorkspaceSettings = QVB.UI.UIManager.CreateWorkspaceSettings
                ' Workspace saving is turned off when the chosen lockdown disables the workspace
                ' options.
                If SupportToolSettings.DisableWorkspaceOptions Then WorkspaceSettings.SaveWorkspace = False
                If chkFunckyColors.Checked Then
                    WorkspaceSettings.LabelStyle.BackColor = Drawing.Color.Red
                    WorkspaceSettings.LabelStyle.ForeColor = Drawing.Color.Yellow
                End If

                Dim UISettings As QVB.UI.UISettings = QVB.UI.UIManager.CreateUISettings
                UISettings.WindowStartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                If chkFunckyColors.Checked Then UISettings.EditorBackColor = Drawing.Color.Cyan


                ' This local variable hides the form's UIObjects property for the rest of the
                ' method.
                Dim UIObjects As DatFileUIObjects = QVB.UI.UIManager.CreateUIObjects(ProjectSettings, WorkspaceSettings, Nothing)

                ' Packs the current path, code, compiler settings and references into a data file,
                ' which becomes the tool's starting code.
                Dim DataFile As DataFile = QVBManager.CreateDataFile(txtFile.Text.Trim, txtCode.Text.Trim, CompilerSettings, New SignatureSettings, QVBHelper.GetReferences, UIObjects)
                DataFile = UIManager.ShowUISupportTool(QVB.UI.InitialCodeType.FromDataFile, QVBHelper.Objects, DataFile, UISettings, SupportToolSettings)

                ' When the tool returns Nothing, the form's code, references and settings stay as
                ' they were.
                If Not DataFile Is Nothing Then
                    txtCode.Text = DataFile.DataObjects.CodeText
                    LoadReferences(DataFile.DataObjects.ReferencedAssemblies)
                    ' The compiler settings from the returned data file replace the form's, so the
                    ' property grid is pointed at the new object.
                    CompilerSettings = DataFile.DataObjects.CompilerSettings
                    ppgCompiler.SelectedObject = CompilerSettings
                End If


            Catch ex As Exception
                CommonFunctions.ErrorBox(AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod())

            End Try
        End Using
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub IOUpdate(ByVal e As SampleObjectEventArgs)
        Select Case e.EventType
            Case SampleObjectEventArgs.SampleEventType.Text
                ' Only text boxes 1 to 3 exist, and any other number is ignored.
                Select Case e.Number
                    Case 1 : txtTextBox1.Text = e.Text
                    Case 2 : txtTextBox2.Text = e.Text
                    Case 3 : txtTextBox3.Text = e.Text
                End Select
            Case SampleObjectEventArgs.SampleEventType.Picture
                ' The object draws on the same bitmap the picture box shows, so a redraw is all
                ' that is needed.
                picPictureBox.Refresh()
            Case SampleObjectEventArgs.SampleEventType.List
                ' The list is always cleared first, so a null or empty list leaves the box empty.
                lstListBox.Items.Clear()
                If Not e.List Is Nothing AndAlso e.List.Count > 0 Then
                    For Each ListEntry As String In e.List
                        lstListBox.Items.Add(ListEntry)
                    Next
                End If
            Case SampleObjectEventArgs.SampleEventType.Tab : tabWin.SelectedTab = tabInputOutput
        End Select
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub _InputOutput_InputOutputEvent(ByVal Sender As Object, ByVal e As SampleObjectEventArgs) Handles _InputOutput.InputOutputEvent
        IOUpdate(e)
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub _ListObject_InputOutputEvent(ByVal Sender As Object, ByVal e As SampleObjectEventArgs) Handles _ListObject.InputOutputEvent
        IOUpdate(e)
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        ' Unlike GetSample, this always goes back to the VB compiler type.
        Reset(Settings.QVBCompilerType.VB)
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub cmdSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSample.Click
        GetSample()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub txtTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox1.TextChanged
        UpdateButtons()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub txtTextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox2.TextChanged
        UpdateButtons()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub txtTextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox3.TextChanged
        UpdateButtons()
    End Sub
    '-----------------------------------------------------------------------'
    Private Sub frmWin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Assigns the shared bitmap as the picture box's image on every paint of the form.
        picPictureBox.Image = PictureBitmap
    End Sub
    '-----------------------------------------------------------------------'

End Class
