''' <summary>
''' Modal dialog with up to three buttons laid out right to left, Button1 rightmost. The caller gets
''' back the button that closed it.
''' </summary>
Friend Class CustomMessageBox

    ''' <summary>
    ''' Also used as the vertical room added below a picture for the button row.
    ''' </summary>
    Private Const DefaultButtonWidth As Integer = 80
    Private Const DefaultWidth As Integer = 300
    Private Const DefaultHeight As Integer = 150

    ''' <summary>
    ''' Overwritten in Setup with the cancel button, so closing from the title bar reports the
    ''' cancel button.
    ''' </summary>
    Private Result As CommonTypes.CustomMessageBoxButton = CommonTypes.CustomMessageBoxButton.Button1


    'Purpose       : Open the window to show the user an image.
    '               
    'Inputs        : title; Sets the Text of the MessageBox.
    '                 button1; Button1 Text - (if all buttons empty then button1.text = "OK").
    '                 button2; Button2 Text - if empty then button will not be displayed.
    '                 button3; Button3 Text - if empty then button will not be displayed.
    '                 DefaultButton;
    '                 CancelButton;
    '                 Width;
    '                 Height;
    '                 ButtonWidth;
    '                 image;Image to show the user.
    '               
    'Outputs       : Button that closed the MessageBox.
    '               
    'Returns       : See Outputs.
    '               

    Friend Function ShowImage(ByVal title As String, ByVal button1 As String, ByVal button2 As String, ByVal button3 As String, _
                                    ByVal defaultButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal cancelButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal width As Integer, ByVal height As Integer, ByVal buttonWidth As Integer, ByVal image As Image) As CommonTypes.CustomMessageBoxButton

        ' title and every button text must also be non-Nothing, because each is trimmed.
        If image Is Nothing Then
            Throw New ArgumentNullException("image")

        End If

        ' Passing an image is what switches Setup into picture mode.
        Return StartShow(title.Trim, "", CommonTypes.CustomMessageBoxIcon.None, button1.Trim, button2.Trim, button3.Trim, _
                        defaultButton, cancelButton, width, height, buttonWidth, image)

    End Function

    '''<summary>
    '''Purpose       : Open the window that displays a message (with icon) to the user and allows the appropriate response.
    '''                
    '''Inputs        : title; Sets the Text of the MessageBox.
    '''                 message; Sets the message of the MessageBox.
    '''                 icon; Displayed icon.
    '''                 button1; Button1 Text - (if all buttons empty then button1.text = "OK").
    '''                 button2; Button2 Text - if empty then button will not be displayed.
    '''                 button3; Button3 Text - if empty then button will not be displayed.
    '''                 DefaultButton; Default button - button pressed when the user presses [ENTER].
    '''                 CancelButton; Cancel button - button pressed when the user presses {ESC].
    '''                
    '''Outputs       : Button that closed the MessageBox.
    '''                
    '''Returns       : See Outputs.
    '''                
    '''</summary>
    Friend Function ShowMe(ByVal title As String, ByVal message As String, ByVal icon As CommonTypes.CustomMessageBoxIcon, _
                                    ByVal button1 As String, ByVal button2 As String, ByVal button3 As String, _
                                    ByVal defaultButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal cancelButton As CommonTypes.CustomMessageBoxButton) As CommonTypes.CustomMessageBoxButton

        ' All strings must be non-Nothing because they are trimmed. Sizes below the defaults are
        ' raised to them in Setup.
        Return StartShow(title.Trim, message.Trim, icon, button1.Trim, button2.Trim, button3.Trim, defaultButton, cancelButton, _
                                        DefaultWidth, DefaultHeight, DefaultButtonWidth, Nothing)

    End Function

    '''<summary>
    '''Purpose       : Open the window that displays a message (with icon) to the user and allows the appropriate response.
    '''                
    '''Inputs        : title; Sets the Text of the MessageBox.
    '''                 message; Sets the message of the MessageBox.
    '''                 icon; Displayed icon.
    '''                 button1; Button1 Text - (if all buttons empty then button1.text = "OK").
    '''                 button2; Button2 Text - if empty then button will not be displayed.
    '''                 button3; Button3 Text - if empty then button will not be displayed.
    '''                 DefaultButton; Default button - button pressed when the user presses [ENTER].
    '''                 CancelButton; Cancel button - button pressed when the user presses {ESC].
    '''                 Width;
    '''                 Height;
    '''                 ButtonWidth;
    '''                
    '''Outputs       : Button that closed the MessageBox.
    '''                
    '''Returns       : See Outputs.
    '''                
    '''</summary>
    Friend Function ShowMe(ByVal title As String, ByVal message As String, ByVal icon As CommonTypes.CustomMessageBoxIcon, _
                                    ByVal button1 As String, ByVal button2 As String, ByVal button3 As String, _
                                    ByVal defaultButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal cancelButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal width As Integer, ByVal height As Integer, ByVal buttonWidth As Integer) As CommonTypes.CustomMessageBoxButton

        Return StartShow(title.Trim, message.Trim, icon, button1.Trim, button2.Trim, button3.Trim, defaultButton, cancelButton, _
                                        width, height, buttonWidth, Nothing)

    End Function

    '''<summary>
    '''Purpose       : Starting method that will shows the window to the user.
    '''                
    '''Inputs        : title; Sets the Text of the MessageBox.
    '''                 message; Sets the message of the MessageBox.
    '''                 icon; Displayed icon.
    '''                 button1; Button1 Text - (if all buttons empty then button1.text = "OK").
    '''                 button2; Button2 Text - if empty then button will not be displayed.
    '''                 button3; Button3 Text - if empty then button will not be displayed.
    '''                 DefaultButton; Default button - button pressed when the user presses [ENTER].
    '''                 CancelButton; Cancel button - button pressed when the user presses {ESC].
    '''                 Width;
    '''                 Height;
    '''                 ButtonWidth;
    '''                 image; Image to show the user.
    '''                 
    '''Outputs       : Button that closed the MessageBox.
    '''                
    '''Returns       : See Outputs.
    '''                
    '''</summary>
    Private Function StartShow(ByVal title As String, ByVal message As String, ByVal icon As CommonTypes.CustomMessageBoxIcon, _
                                    ByVal button1 As String, ByVal button2 As String, ByVal button3 As String, _
                                    ByVal DefaultButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal CancelButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal width As Integer, ByVal height As Integer, ByVal buttonWidth As Integer, ByVal image As Image) As CommonTypes.CustomMessageBoxButton

        ' Layout must be finished before ShowDialog. ShowDialog blocks until a button or the title
        ' bar closes the form, and only then is Result read.
        Setup(title.Trim, message.Trim, icon, button1.Trim, button2.Trim, button3.Trim, DefaultButton, CancelButton, width, height, buttonWidth, image)

        ShowDialog()

        Return Result

    End Function

    '''<summary>
    '''Purpose       : Draw the window for the user, setting Width and Height,
    '''                positioning Buttons and Text, and the fonts to be used.
    '''                
    '''Inputs        : title; Sets the Text of the MessageBox.
    '''                 message; Sets the message of the MessageBox.
    '''                 icon; Displayed icon.
    '''                 button1; Button1 Text - If all buttons empty then button1.text = "OK".
    '''                 button2; Button2 Text - If empty then button will not be displayed.
    '''                 button3; Button3 Text - If empty then button will not be displayed.
    '''                 DefaultButton; Default button - Button pressed when the user presses [ENTER].
    '''                 CancelButton; Cancel button - Button pressed when the user presses {ESC].
    '''                 Width;
    '''                 Height;
    '''                 ButtonWidth;
    '''                 image; Image to show the user.
    '''                
    '''</summary>
    Private Sub Setup(ByVal title As String, ByVal message As String, ByVal icon As CommonTypes.CustomMessageBoxIcon, _
                                    ByVal button1 As String, ByVal button2 As String, ByVal button3 As String, _
                                    ByVal DefaultButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal CancelButton As CommonTypes.CustomMessageBoxButton, _
                                    ByVal width As Integer, ByVal height As Integer, ByVal buttonWidth As Integer, ByVal image As Image)

        Me.Text = title
        Me.lblMessage.Text = message

        'Control for size, we don't want here to display an window too small, so we set the default window size values.
        If width < DefaultWidth Then
            width = DefaultWidth
        End If

        If height < DefaultHeight Then
            height = DefaultHeight
        End If

        'Display the desire icon.
        If image Is Nothing Then
            ' The enum member name must match an ImageList key, such as ErrorIcon or WarningIcon.
            ' Renaming either side breaks the lookup.
            picIcon.Image = imgList.Images(icon.ToString)
        Else
            'make sure image is stretched to fill the picture box
            picIcon.SizeMode = PictureBoxSizeMode.StretchImage
            'make sure it's anchored from the top left
            picIcon.Left = 0
            picIcon.Top = 0
            'set pic dimensions to the window size
            picIcon.Width = width
            picIcon.Height = height
            'show image
            picIcon.Image = image
            lblMessage.Visible = False

            'Make room around the image for the buttons
            width += 16
            height += DefaultButtonWidth
        End If

        ' These are outer form sizes, including the border and the title bar.
        Me.Width = width
        Me.Height = height

        If buttonWidth < DefaultButtonWidth Then
            buttonWidth = DefaultButtonWidth
        End If

        ' Positions are only recomputed for a non-default width. Otherwise the resource layout
        ' stands. The buttons are right aligned with a 12 pixel right margin and 6 pixel gaps.
        ' With a client width of 400 and a button width of 100, the Left values are 288, 182 and
        ' 76.
        If buttonWidth <> DefaultButtonWidth Then
            Me.cmdButton1.Width = buttonWidth
            Me.cmdButton2.Width = buttonWidth
            Me.cmdButton3.Width = buttonWidth

            Me.cmdButton1.Left = Me.ClientSize.Width - 6 - Me.cmdButton1.Width - 6
            Me.cmdButton2.Left = Me.cmdButton1.Left - 6 - Me.cmdButton2.Width
            Me.cmdButton3.Left = Me.cmdButton2.Left - 6 - Me.cmdButton3.Width
        End If

        'Setup the proper text for the buttons, in the event that they were forgotten.
        'Button1 is forced to be OK. - Thus setting the buttons to empty strings will place an OK button in the window,
        'i.e. basically you only want a simple EXIT or OK button, just pass empty strings, "", for each button.
        If button1.Length = 0 AndAlso button2.Length = 0 AndAlso button3.Length = 0 Then
            button1 = My.Resources.OK
        End If

        Me.cmdButton1.Text = button1
        Me.cmdButton2.Text = button2
        Me.cmdButton3.Text = button3

        If button1.Length > 0 Then
            'All's good in the world 
        Else
            ' The order of steps matters here. Button3 must take Button2's slot before Button2
            ' moves into Button1's slot.
            Me.cmdButton1.Visible = False

            'Get the left most point of the button that we just hid,
            'and start from there in positioning the other buttons.
            Me.cmdButton3.Left = Me.cmdButton2.Left
            Me.cmdButton2.Left = Me.cmdButton1.Left
        End If

        If button2.Length > 0 Then
            'All's good in the world
        Else
            ' If Button1 was also hidden, Button2 already holds Button1's slot, so Button3 ends up
            ' rightmost.
            Me.cmdButton2.Visible = False

            'Same concept as Button1 - Button3 takes the place of the hidden button
            Me.cmdButton3.Left = Me.cmdButton2.Left
        End If

        If button3.Length > 0 Then
            'All's good in the world
        Else
            ' A hidden button keeps its Left and can still be chosen as the cancel or default
            ' button below.
            Me.cmdButton3.Visible = False
        End If


        ' Result is preset to the cancel button, so closing from the title bar returns it. Esc
        ' clicks the CancelButton. Any value other than Button2 or Button3 means Button1.
        Select Case CancelButton
            Case CommonTypes.CustomMessageBoxButton.Button2
                'This acts as an OK/Cancel box.
                Me.Result = CommonTypes.CustomMessageBoxButton.Button2
                Me.CancelButton = Me.cmdButton2

            Case CommonTypes.CustomMessageBoxButton.Button3
                'This acts as an OK/Cancel/All/No to All dialog, etc ...
                Me.Result = CommonTypes.CustomMessageBoxButton.Button3
                Me.CancelButton = Me.cmdButton3

            Case Else
                Me.Result = CommonTypes.CustomMessageBoxButton.Button1
                Me.CancelButton = Me.cmdButton1
        End Select

        ' This only sets focus. AcceptButton is not set, so Enter presses whichever button has
        ' focus.
        Select Case DefaultButton
            Case CommonTypes.CustomMessageBoxButton.Button2
                Me.cmdButton2.Select()
            Case CommonTypes.CustomMessageBoxButton.Button3
                Me.cmdButton3.Select()
            Case Else
                Me.cmdButton1.Select()
        End Select

    End Sub

    ''' <summary>
    ''' Result is set before Close so StartShow returns it once ShowDialog ends.
    ''' </summary>
    Private Sub ButtonPushed(ByVal Button As CommonTypes.CustomMessageBoxButton)
        Me.Result = Button
        Me.Close()
    End Sub

    Private Sub cmdButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdButton3.Click
        ButtonPushed(CommonTypes.CustomMessageBoxButton.Button3)
    End Sub

    Private Sub cmdButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdButton2.Click
        ButtonPushed(CommonTypes.CustomMessageBoxButton.Button2)
    End Sub

    Private Sub cmdButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdButton1.Click
        ButtonPushed(CommonTypes.CustomMessageBoxButton.Button1)
    End Sub

End Class
