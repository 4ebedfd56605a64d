Imports System.Globalization
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

<SafetyMark(SafetyMarkType.Safe)> _
Public Class InputBox2

    Private OKPressed As Boolean = False

    Private mReturnText As String
    Private mMustBeNumeric As Boolean
    Private mPropertyName As String

    ''' <summary>
    ''' Shows the form modally and returns the trimmed input only if OK passed validation; closing
    ''' any other way yields an empty string. Because a blank entry keeps OK disabled, a non-empty
    ''' result means the user accepted.
    ''' </summary>
    Friend Function ShowMe(message As String, _
                           title As String, _
                           Icon As System.Drawing.Icon, _
                           propertyName As String, _
                           defaultText As String, _
                           maxLength As Integer _
                            , MustBeNumeric As Boolean) As String
        mReturnText = ""
        SetUp(message, title, Icon, propertyName, defaultText, maxLength, MustBeNumeric)
        ShowDialog()
        If OKPressed Then
            Return mReturnText
        Else
            Return ""
        End If
    End Function

    Private Sub SetUp(message As String, _
                             title As String, _
                             Icon As System.Drawing.Icon, _
                             propertyName As String, _
                             defaultText As String, _
                             maxLength As Integer _
                            , MustBeNumeric As Boolean)


        Me.Icon = Icon
        Text = title
        lblMessage.Text = message
        lblProperty.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.InputBoxProperty, propertyName)
        txtInput.MaxLength = maxLength
        txtInput.Text = defaultText
        mMustBeNumeric = MustBeNumeric
        mPropertyName = propertyName
        ' Called explicitly because assigning an empty default text raises no TextChanged event,
        ' so OK would otherwise keep its designer state.
        UpdateButtons()
    End Sub

    Private Sub UpdateButtons()
        Dim bOKEnabled As Boolean = True

        ' Whitespace-only input counts as empty, so "   " leaves OK disabled.
        If txtInput.Text.Trim() = "" Then
            bOKEnabled = False
        End If
        cmdOK.Enabled = bOKEnabled
    End Sub

    Private Function ValidateMe() As Boolean
        Dim blnReturn As Boolean = False
        Try


            If mMustBeNumeric Then
                Dim dblValue As Double
                ' Parses with the current culture, so "1,5" may be accepted or rejected depending
                ' on the user's decimal separator.
                Dim blnTest As Boolean = Double.TryParse(txtInput.Text.Trim, dblValue)
                If Not blnTest Then
                    ' Thrown only to reach the Catch below, which shows the error and leaves the
                    ' dialog open by returning False.
                    Throw New QVBException _
                        (String.Format(CultureInfo.CurrentCulture, _
                        My.Resources.ErrorValueMustBeNumeric, mPropertyName))
                End If
            End If

            blnReturn = True
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return blnReturn
    End Function

    Private Sub UpdateObjects()

        ' The stored value is trimmed, matching what was validated.
        mReturnText = txtInput.Text.Trim()

    End Sub

    Private Sub DoOK()
        If ValidateMe() Then
            UpdateObjects()
            ' Set before Close so ShowMe sees it once ShowDialog returns.
            OKPressed = True
            Me.Close()
        End If
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        ' Re-evaluates on every keystroke so OK is enabled exactly while the text is non-blank.
        UpdateButtons()
    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DoOK()
    End Sub
End Class
