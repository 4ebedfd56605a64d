' Builds a name-to-settings dictionary of appearance themes: a copy of the settings in use plus
' six fixed presets, each keyed by a resource string. Every preset sets the same sixteen console,
' output and editor properties, with fonts made by GetFont. GetThemeSettings then merges a chosen
' theme onto a fresh copy of the live settings, so only those sixteen properties change and
' everything else the caller had is kept.
Imports System.Drawing

Namespace Support
    Friend Class UIThemes
        Inherits Dictionary(Of String, UISettings)

        ''' <summary>
        ''' Dictionary.Add throws ArgumentException if any two of the theme resource strings are
        ''' equal, so each name must be distinct.
        ''' </summary>
        Friend Sub New(ByVal curUISettings As UISettings)
            AddCurrent(curUISettings)
            AddDefault()
            AddC64()
            AddPET()
            AddDOS()
            AddVB6()
            AddHiC()
        End Sub

        Private Sub AddCurrent(ByVal curUISettings As UISettings)
            ' curUISettings must not be Nothing, since CopyMe is called on it.
            Dim NewCurrent As UISettings = curUISettings.CopyMe
            Add(My.Resources.ThemeCurrentSettings, NewCurrent)
        End Sub

        ''' <summary>
        ''' Shorthand for a regular-weight font.
        ''' </summary>
        Private Shared Function GetFont(ByVal familyName As String, ByVal emSize As Single) As Font
            Return GetFont(familyName, emSize, FontStyle.Regular)
        End Function

        ''' <summary>
        ''' Builds a point-sized font, passing 1 as the GDI character set argument; the finally
        ''' block disposes the font only if something fails after it is created and before it is
        ''' returned.
        ''' </summary>
        Private Shared Function GetFont(ByVal familyName As String, ByVal emSize As Single, ByVal style As FontStyle) As Font
            Dim result As Font = Nothing
            Dim myFont As Font = Nothing
            Try
                myFont = New Font(familyName, emSize, style, GraphicsUnit.Point, CType(1, Byte))
                ' Assigning to result before clearing myFont is what transfers ownership;
                ' reordering these lines would leave the finally block disposing the returned
                ' font.
                result = myFont
                myFont = Nothing
                Return result
            Finally
                If myFont IsNot Nothing Then
                    myFont.Dispose()
                End If
            End Try
        End Function


        ''' <summary>
        ''' System colors tie this theme's backgrounds and text to the Windows palette; three
        ''' separate 9.75-point Consolas fonts are created, one per area.
        ''' </summary>
        Private Sub AddDefault()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = SystemColors.Control
                .ConsoleFont = GetFont("Consolas", 9.75F)
                .ConsoleForeColor = SystemColors.WindowText
                .OutputBackColor = SystemColors.Control
                .OutputFont = GetFont("Consolas", 9.75F)
                .OutputForeColor = SystemColors.WindowText
                .EditorBackColor = SystemColors.Window
                .EditorBracketsColor = Color.Orange
                .EditorCommentColor = Color.Green
                .EditorErrorBackColor = Color.Red
                .EditorErrorColor = Color.White
                .EditorFont = GetFont("Consolas", 9.75F)
                .EditorForeColor = SystemColors.WindowText
                .EditorKeywordColor = Color.Blue
                .EditorQuoteColor = Color.Red
                ' EditorTabChars is 4 in every preset here.
                .EditorTabChars = 4
            End With
            Add(My.Resources.ThemeDefault, NewCurrent)
        End Sub


        ''' <summary>
        ''' Every area uses blue with cyan text, and errors swap the two, cyan background with blue
        ''' text; all three fonts are 10-point bold Lucida Console.
        ''' </summary>
        Private Sub AddC64()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = Color.Blue
                .ConsoleForeColor = Color.Cyan
                .ConsoleFont = GetFont("Lucida Console", 10, FontStyle.Bold)
                .OutputBackColor = Color.Blue
                .OutputForeColor = Color.Cyan
                .OutputFont = GetFont("Lucida Console", 10, FontStyle.Bold)
                .EditorBackColor = Color.Blue
                .EditorBracketsColor = Color.Cyan
                .EditorCommentColor = Color.LightGreen
                .EditorErrorBackColor = Color.Cyan
                .EditorErrorColor = Color.Blue
                .EditorForeColor = Color.Cyan
                .EditorKeywordColor = Color.LightGray
                .EditorQuoteColor = Color.LightCoral
                .EditorTabChars = 4
                .EditorFont = GetFont("Lucida Console", 10, FontStyle.Bold)
            End With
            Add(My.Resources.ThemeC64, NewCurrent)
        End Sub


        ''' <summary>
        ''' Backgrounds use the gray FromArgb(64, 64, 64), equal red, green and blue at 64 of 255;
        ''' errors invert it, gray text on light green.
        ''' </summary>
        Private Sub AddPET()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = Color.FromArgb(64, 64, 64)
                .ConsoleFont = GetFont("Lucida Console", 10, FontStyle.Bold)
                .ConsoleForeColor = Color.LightGreen
                .OutputBackColor = Color.FromArgb(64, 64, 64)
                .OutputFont = GetFont("Lucida Console", 10, FontStyle.Bold)
                .OutputForeColor = Color.LightGreen
                .EditorBackColor = Color.FromArgb(64, 64, 64)
                .EditorBracketsColor = Color.MintCream
                .EditorCommentColor = Color.Green
                .EditorErrorBackColor = Color.LightGreen
                .EditorErrorColor = Color.FromArgb(64, 64, 64)
                .EditorFont = GetFont("Lucida Console", 10, FontStyle.Bold)
                .EditorForeColor = Color.LightGreen
                .EditorKeywordColor = Color.MediumSeaGreen
                .EditorQuoteColor = Color.YellowGreen
                .EditorTabChars = 4
            End With
            Add(My.Resources.ThemePET, NewCurrent)
        End Sub


        ''' <summary>
        ''' Black backgrounds with silver text; errors swap to black on silver, and fonts are
        ''' regular 10-point Lucida Console.
        ''' </summary>
        Private Sub AddDOS()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = Color.Black
                .ConsoleFont = GetFont("Lucida Console", 10.0F)
                .ConsoleForeColor = Color.Silver
                .OutputBackColor = Color.Black
                .OutputFont = GetFont("Lucida Console", 10.0F)
                .OutputForeColor = Color.Silver
                .EditorBackColor = Color.Black
                .EditorBracketsColor = Color.White
                .EditorCommentColor = Color.Gray
                .EditorErrorBackColor = Color.Silver
                .EditorErrorColor = Color.Black
                .EditorFont = GetFont("Lucida Console", 10.0F)
                .EditorForeColor = Color.Silver
                .EditorKeywordColor = Color.White
                .EditorQuoteColor = Color.Gray
                .EditorTabChars = 4
            End With
            Add(My.Resources.ThemeDOS, NewCurrent)
        End Sub


        ''' <summary>
        ''' Same colors as AddDefault, differing only in using 9.75-point Courier New for all three
        ''' fonts.
        ''' </summary>
        Private Sub AddVB6()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = SystemColors.Control
                .ConsoleFont = GetFont("Courier New", 9.75F)
                .ConsoleForeColor = SystemColors.WindowText
                .OutputBackColor = SystemColors.Control
                .OutputFont = GetFont("Courier New", 9.75F)
                .OutputForeColor = SystemColors.WindowText
                .EditorBackColor = SystemColors.Window
                .EditorBracketsColor = Color.Orange
                .EditorCommentColor = Color.Green
                .EditorErrorBackColor = Color.Red
                .EditorErrorColor = Color.White
                .EditorFont = GetFont("Courier New", 9.75F)
                .EditorForeColor = SystemColors.WindowText
                .EditorKeywordColor = Color.Blue
                .EditorQuoteColor = Color.Red
                .EditorTabChars = 4
            End With
            Add(My.Resources.ThemeVB6, NewCurrent)
        End Sub


        ''' <summary>
        ''' White text on black, with yellow-on-light-coral errors, dodger blue keywords and light
        ''' green comments.
        ''' </summary>
        Private Sub AddHiC()
            Dim NewCurrent As New UISettings
            With NewCurrent
                .ConsoleBackColor = Color.Black
                .ConsoleFont = GetFont("Consolas", 9.75F)
                .ConsoleForeColor = Color.White
                .OutputBackColor = Color.Black
                .OutputFont = GetFont("Consolas", 9.75F)
                .OutputForeColor = Color.White
                .EditorBackColor = Color.Black
                .EditorBracketsColor = Color.Orange
                .EditorCommentColor = Color.LightGreen
                .EditorErrorBackColor = Color.LightCoral
                .EditorErrorColor = Color.Yellow
                .EditorFont = GetFont("Consolas", 9.75F)
                .EditorForeColor = Color.White
                .EditorKeywordColor = Color.DodgerBlue
                .EditorQuoteColor = Color.LightCoral
                .EditorTabChars = 4
            End With
            Add(My.Resources.ThemeHiC, NewCurrent)
        End Sub

        Friend Function GetThemeSettings(ByVal Key As String, ByVal curUISettings As UISettings) As UISettings
            ' Me(Key) throws KeyNotFoundException when Key is not a name added by the constructor,
            ' so callers must pass one of the resource-string keys.
            Dim Theme As UISettings = Me(Key)
            ' Copying curUISettings first keeps every setting outside the sixteen below; fonts are
            ' then assigned by reference, so the result shares Font objects with the stored theme,
            ' and picking the first entry restores the appearance copied when this dictionary was
            ' built.
            Dim NewCurrent As UISettings = curUISettings.CopyMe
            With NewCurrent
                .ConsoleBackColor = Theme.ConsoleBackColor
                .ConsoleFont = Theme.ConsoleFont
                .ConsoleForeColor = Theme.ConsoleForeColor
                .OutputBackColor = Theme.OutputBackColor
                .OutputFont = Theme.OutputFont
                .OutputForeColor = Theme.OutputForeColor
                .EditorBackColor = Theme.EditorBackColor
                .EditorBracketsColor = Theme.EditorBracketsColor
                .EditorCommentColor = Theme.EditorCommentColor
                .EditorErrorBackColor = Theme.EditorErrorBackColor
                .EditorErrorColor = Theme.EditorErrorColor
                .EditorFont = Theme.EditorFont
                .EditorForeColor = Theme.EditorForeColor
                .EditorKeywordColor = Theme.EditorKeywordColor
                .EditorQuoteColor = Theme.EditorQuoteColor
                .EditorTabChars = Theme.EditorTabChars
            End With
            Return NewCurrent
        End Function


    End Class
End Namespace
