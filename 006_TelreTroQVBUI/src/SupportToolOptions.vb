''' <summary>
''' Keeps a set of feature switches for a tool, each False by default, where True means the feature
''' is turned off. Lockdown maps a Support.LockdownStyle onto groups of these switches, and
''' OptionsFormLocked reads six of them back as a single answer. Only None ever clears switches, so
''' other styles add to whatever earlier calls already set.
''' </summary>
Public Class SupportToolOptions


    Public Property DisableSaving As Boolean = False
    Public Property DisableOpening As Boolean = False
    Public Property DisablePrinting As Boolean = False
    Public Property DisableCodeFormatting As Boolean = False
    Public Property DisableCompileAndRun As Boolean = False
    Public Property DisableUnitsManager As Boolean = False
    Public Property DisableUIOptions As Boolean = False
    Public Property DisableProjectOptions As Boolean = False
    Public Property DisableWorkspaceOptions As Boolean = False
    Public Property DisableCompilerOptions As Boolean = False
    Public Property DisableReferenceOptions As Boolean = False
    Public Property DisableNamespaceOptions As Boolean = False

    ''' <summary>
    ''' None resets all twelve switches to False, and All sets every group to True. Any other style
    ''' sets only its own group and leaves the remaining switches as they were, so calling
    ''' FileCommands and then CompileAndRun leaves both groups disabled.
    ''' </summary>
    Public Sub Lockdown(ByVal lockdownStyle As Support.LockdownStyle)
        If lockdownStyle = Support.LockdownStyle.None Then
            DisableSaving = False
            DisableOpening = False
            DisablePrinting = False
            DisableCodeFormatting = False
            DisableCompileAndRun = False
            DisableUnitsManager = False
            DisableUIOptions = False
            DisableProjectOptions = False
            DisableWorkspaceOptions = False
            DisableCompilerOptions = False
            DisableReferenceOptions = False
            DisableNamespaceOptions = False

        End If

        If lockdownStyle = Support.LockdownStyle.FileCommands Or lockdownStyle = Support.LockdownStyle.All Then
            DisableSaving = True
            DisableOpening = True
            DisablePrinting = True
        End If

        If lockdownStyle = Support.LockdownStyle.CodeFormatting Or lockdownStyle = Support.LockdownStyle.All Then
            DisableCodeFormatting = True

        End If

        If lockdownStyle = Support.LockdownStyle.CompileAndRun Or lockdownStyle = Support.LockdownStyle.All Then
            DisableCompileAndRun = True
        End If

        ' This group sets six switches but not DisableWorkspaceOptions, which only the Workspace
        ' and All styles set.
        If lockdownStyle = Support.LockdownStyle.Options Or lockdownStyle = Support.LockdownStyle.All Then
            DisableUnitsManager = True
            DisableUIOptions = True
            DisableProjectOptions = True
            DisableCompilerOptions = True
            DisableReferenceOptions = True
            DisableNamespaceOptions = True

        End If

        If lockdownStyle = Support.LockdownStyle.Workspace Or lockdownStyle = Support.LockdownStyle.All Then
            DisableWorkspaceOptions = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when all six option switches are set; DisableUnitsManager is not checked.
    ''' After Lockdown(Options) alone this returns False because the workspace switch is still
    ''' False, while adding Lockdown(Workspace) or using All makes it True.
    ''' </summary>
    Public Function OptionsFormLocked() As Boolean
        If DisableUIOptions And
            DisableProjectOptions And
            DisableWorkspaceOptions And
            DisableCompilerOptions And
            DisableReferenceOptions And
            DisableNamespaceOptions Then
            Return True
        End If
        Return False
    End Function

End Class
