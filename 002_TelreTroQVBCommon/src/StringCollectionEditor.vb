Imports TelreTro.QVB.Common

<TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.NotSet)> _
Public Class StringCollectionEditor
    ''' <summary>
    ''' Stays False unless OK succeeds, so closing with Cancel, Escape or the title bar returns
    ''' False and leaves the caller's list untouched.
    ''' </summary>
    Dim OKPressed As Boolean = False
    Dim mStringCollection As Collections.ObjectModel.Collection(Of String)

    Public Function ShowMe(ByVal stringCollection As Collections.ObjectModel.Collection(Of String)) As Boolean
        OKPressed = False
        mStringCollection = stringCollection ' Save it in a private object
        Setup() ' set up the form
        ' ShowDialog blocks until the form closes, so OKPressed is final when read below.
        Me.ShowDialog() ' show the dialog
        If OKPressed = True Then
            stringCollection = mStringCollection
            Return True
        Else
            stringCollection = Nothing
            Return False
        End If
    End Function

    Private Sub Setup()
        Dim i As Integer
        Dim s As String

        ' Load the textbox with the string Collection objects.
        txtStrings.Clear()

        For i = 0 To mStringCollection.Count - 1
            s = mStringCollection.Item(i)
            txtStrings.Text = txtStrings.Text & s
            ' Lines are joined with CRLF and no trailing break; an empty collection leaves the box
            ' empty.
            If i < mStringCollection.Count - 1 Then
                txtStrings.Text = txtStrings.Text & vbCrLf
            End If
        Next i

        UpdateButtons()
    End Sub

    Private Shared Sub UpdateButtons()
    End Sub

    Private Shared Function ValidateMe() As Boolean
        Dim retval As Boolean = False

        '' Probably don't need to do validataion here.
        retval = True

        Return retval
    End Function

    Private Sub UpdateObjects()
        Dim l As String()
        Dim s As String

        ' Splits on CRLF or LF (Mono) and drops empty lines, so "a" CRLF CRLF "b " gives "a" and "b".
        l = txtStrings.Text.Trim.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' Clears and refills the caller's own collection object, and only on OK.
        mStringCollection.Clear()
        For Each s In l
            mStringCollection.Add(s.Trim)
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ValidateMe() = True Then
            UpdateObjects()
            OKPressed = True
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class

