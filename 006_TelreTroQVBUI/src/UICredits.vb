Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports TelreTro.QVB.Common

''' <summary>
''' Modal window that scrolls a pre-rendered credits bitmap under a stage image, with looping music
''' the user can toggle.
''' </summary>
Public Class UICredits

#Region "Private Data"
    Private mMusicOn As Boolean = True
    Private mStageImage As Image = Nothing
    Private mCreditsBottom As Image = Nothing

    Private mCreditsImage As Image = Nothing
    Private mCreditsTop As Integer = 0
    Private mCreditsHeight As Integer = 0

    Private mBuffer As BufferedGraphics = Nothing
    Private mCurrentContext As BufferedGraphicsContext = Nothing
#End Region

    Friend Sub ShowMe(ByVal icon As Icon)

        'set icon
        Me.Icon = icon

        'complete setup of the form
        Setup()

        'and then display the form
        Me.ShowDialog()

    End Sub
    Private Sub Setup()

        '
        'set size
        '
        picFinal.Location = New Point(0, 0)
        ' The picture box fills the panel. The render sizes below are all taken from the panel's
        ' client area.
        picFinal.Size = pnlCredits.ClientSize


        '
        'set up the graphics
        '
        Me.mCurrentContext = BufferedGraphicsManager.Current
        mStageImage = My.Resources.stage
        mCreditsBottom = My.Resources.CreditsBottom


        ' Replaces the designer's 1000 ms with 33 ms, about 30 frames a second.
        tmrCredits.Interval = 33

        '
        'render the initial credits frame
        RenderCredits()

        '
        'start the animation
        '
        tmrCredits.Enabled = True

        '
        'update buttons
        '
        UpdateButtons()

    End Sub

    ''' <summary>
    ''' Sets the icon and also starts or stops the audio, so calling this from Setup is what starts
    ''' the music. Audio errors are swallowed so the window still works.
    ''' </summary>
    Private Sub UpdateButtons()

        Try
            If mMusicOn Then

                'set the flag
                picMusic.Image = My.Resources.MusicOn

                ' Load the audio file
                My.Computer.Audio.Play(My.Resources.Nitrogen90k, AudioPlayMode.BackgroundLoop)

            Else

                'set the flag
                picMusic.Image = My.Resources.MusicOff

                My.Computer.Audio.Stop() 'always safe

            End If
        Catch ex As Exception
            'fail silently
        End Try

    End Sub


    Private Sub picMusic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMusic.Click
        mMusicOn = Not mMusicOn
        UpdateButtons()
    End Sub

    Private Sub RenderCredits()
        Dim brush As Brush = Nothing
        Dim g As Graphics = Nothing

        Try

            Dim credits As List(Of String) = GetCredits()

            '
            'create a new bitmap (this one we will not dispose of, just reuse)
            '
            mCreditsImage = New Bitmap(pnlCredits.ClientSize.Width, pnlCredits.ClientSize.Height, Imaging.PixelFormat.Format32bppRgb)
            ' Panel-sized surface used only to measure text before the full bitmap height is
            ' known.
            g = Graphics.FromImage(mCreditsImage)

            '
            'write the last message 
            '
            'text brush
            brush = New SolidBrush(Color.White)

            'get the size of one piece of text (all text is same size)
            Dim startTop As Integer = pnlCredits.ClientRectangle.Height
            Dim sizeText As SizeF = g.MeasureString(My.Resources.CreditsSizeString, Me.Font)
            ' One panel height of blank space before the text and one after, so the text scrolls
            ' in from below and fully out at the top. Example: panel 225, 20 lines of 15 px gives
            ' 225 + 300 + 225 = 750. The Single result is rounded to Integer.
            Me.mCreditsHeight = startTop + (sizeText.Height * credits.Count) + pnlCredits.ClientRectangle.Height

            '
            'create a new bitmap (this one we will not dispose of, just reuse)
            g.Dispose()
            mCreditsImage.Dispose()
            mCreditsImage = New Bitmap(pnlCredits.ClientSize.Width, Me.mCreditsHeight, Imaging.PixelFormat.Format32bppRgb)
            g = Graphics.FromImage(mCreditsImage)

            '
            'now loop and draw the credits from bottom up
            '
            Dim pos As Integer = startTop
            For Each phrase As String In credits
                'get the text size
                sizeText = g.MeasureString(phrase, Me.Font, pnlCredits.ClientSize.Width)
                ' Centers each phrase horizontally. Example: width 400 and text 120 gives 140.
                Dim center As Integer = (pnlCredits.ClientRectangle.Width - sizeText.Width) / 2
                Dim pt As New PointF(center, pos)
                Dim rect As New RectangleF(pt, sizeText)

                g.DrawString(phrase, Me.Font, brush, rect)

                'increment the drawing line
                pos += sizeText.Height
            Next 'lines in file

        Finally

            If brush IsNot Nothing Then brush.Dispose()
            If g IsNot Nothing Then g.Dispose()

        End Try

    End Sub
    Private Shared Function GetCredits() As List(Of String)
        Dim credits As New List(Of String)
        ' Each CRLF-separated line is a section, and ';' separates its entries. Entries equal to
        ' CreditsMessageMarker become a space. Every section is followed by " ". Example: "A; B"
        ' yields "A", "B", " ".
        Dim lines() As String = Split(My.Resources.Credits, vbCrLf)
        For Each line As String In lines
            '
            'make the dividing lines
            '
            Dim subs() As String = line.Split(";"c)

            '
            'add spacer blank line before every main section
            '
            For Each s As String In subs
                '
                'trim
                '
                s = s.Trim

                '
                'check for blank line
                '
                If s = My.Resources.CreditsMessageMarker Then s = " "

                'add 
                credits.Add(s)

            Next

            '
            'add a blank to separate sections
            '
            credits.Add(" ")
        Next 'lines

        Return credits
    End Function

    ''' <summary>
    ''' Moves the bitmap up 1 px per tick. At -(height - visible) it resets to 0 and loops. Example:
    ''' 750 and 225 stop at -525, about 17 s at 33 ms.
    ''' </summary>
    Private Sub RoleCredits()
        Dim target As Graphics = Nothing
        Try

            '
            'update our top for the credits
            '
            If mCreditsTop > -(mCreditsHeight - picFinal.DisplayRectangle.Height) Then
                mCreditsTop -= 1
            Else
                mCreditsTop = 0
            End If

            '
            'draw bitmap
            '
            target = picFinal.CreateGraphics
            mBuffer = mCurrentContext.Allocate(target, picFinal.DisplayRectangle)

            mBuffer.Graphics.DrawImage(mCreditsImage, 0, mCreditsTop)
            ' Drawn after the credits, so both overlays cover them at a fixed 400x225.
            mBuffer.Graphics.DrawImage(mCreditsBottom, 0, 0, 400, 225)

            mBuffer.Graphics.DrawImage(mStageImage, 0, 0, 400, 225)


            'flip buffers
            mBuffer.Render()

        Catch ex As Exception
            'for now we fail silently
        Finally
            If mBuffer IsNot Nothing Then
                mBuffer.Dispose()
                mBuffer = Nothing
            End If
            If target IsNot Nothing Then target.Dispose()
        End Try
    End Sub
    Private Sub ShutdownForm()
        'clean up all our toys
        Try

            If mCreditsImage IsNot Nothing Then mCreditsImage.Dispose()

            'done with music
            My.Computer.Audio.Stop()

        Catch ex As Exception
            'fail silently
        End Try
    End Sub

    Private Sub tmrCredits_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCredits.Tick
        Me.RoleCredits()
    End Sub
    ''' <summary>
    ''' Close button and Esc both end here, since cmdClose is both the Accept and Cancel button.
    ''' </summary>
    Private Sub UICredits_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ShutdownForm()
    End Sub
End Class
