' Static helpers used across the application for text, numbers, dates, files, colors, fonts,
' WinForms dialogs and launching processes. The private constructor keeps the class from being
' instantiated, and no mutable state is shared: only the SYSTEM_COLOR prefix, which ColorToString
' writes and StringToColor reads back. Many helpers are built from each other: FixEnd strips one
' trailing delimiter for DelimitedList, TextArray and GetFontShortName, FixPath adds the trailing
' backslash for AppTempPath, GetFilePath and NETFolder, and GetDouble feeds GetLong and
' GetBoolean. TextArray turns tab- and CRLF-separated text into a column-by-row string grid, with
' FixField cleaning each cell. The info and error boxes, and every MessageBox2 overload, end in
' the seven-argument MessageBox2, which resets the cursor before showing; Shell runs
' SplitCommandLine and then ModifyCommand before starting a process.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports TelreTro.QVB.ObjectBrowser
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.SheetModel

<SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Safe)> _
<Global.System.ComponentModel.Description("These functions are used internally by the application; however, some may be useful to the end user.")> _
Public NotInheritable Class CommonFunctions
    ''' <summary>
    ''' Prefix that tags a system color's name, so SystemColors.Control is written as
    ''' "[System].Control" and StringToColor can recognise it and rebuild the color with
    ''' Color.FromName instead of parsing it as HTML.
    ''' </summary>
    Private Const SYSTEM_COLOR As String = "[System]."

    ' Private Sub to prevent creating an instance of this class
    Private Sub New()

    End Sub
#Region "  Common Error Handling Functions  "
    ''' <summary>
    ''' Display a form containing a .NET Exception object, a custom user message, and a title.
    ''' </summary>
    ''' <param name="ex">The errror object.</param>
    ''' <param name="specialMessage">A special message to also diplay in the form.</param>
    ''' <param name="caption">The caption at the top of the form.</param>
    ''' <param name="title">The short message (Title) displayed on the form.</param>
    ''' <param name="titleBarIcon">The icon to display in the title bar of the form.</param>
    Public Shared Sub ErrorViewBox(ByVal ex As Exception, ByVal specialMessage As String, ByVal caption As String, ByVal title As String, ByVal titleBarIcon As System.Drawing.Icon)
        Dim detailMessage As String

        If ex Is Nothing Then
            Throw New System.ArgumentNullException("ex")
        End If
        ' Walks the InnerException chain so the outer message and every inner message land in
        ' exceptionMessage, each followed by CRLF; an outer "A" wrapping "B" gives "A" CRLF "B"
        ' CRLF.
        Dim e As Exception = ex
        Dim exceptionMessage As String = (e.Message + vbCrLf)
        Do While (Not (e.InnerException) Is Nothing)
            e = e.InnerException
            exceptionMessage = (exceptionMessage + (e.Message + vbCrLf))
        Loop
        ' The outer message, the caller's special message and the collected chain fill
        ' placeholders 0, 1 and 2 of the ErrorViewDetail resource, formatted with the current
        ' culture.
        detailMessage = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ErrorViewDetail, ex.Message, specialMessage, exceptionMessage)
        ' The form is disposed as soon as ShowMe returns.
        Using frm As New ErrorView
            frm.ShowMe(title, caption, detailMessage, titleBarIcon)
        End Using
    End Sub

#End Region

    <Global.System.ComponentModel.Description("Returns the last modifed date of a file as a string where filename is the full path to the file.")> _
    Public Shared Function FileModified(ByVal fileName As String) As String
        ' Any exception yields the FileDateTimeError resource text, and a missing file yields
        ' FileNotFound, so callers always get display text back and can only tell a date from an
        ' error by its content.
        Try
            If My.Computer.FileSystem.FileExists(fileName) Then
                ' LastWriteTime is local time, written with the current culture's general date and
                ' time pattern.
                Return (My.Computer.FileSystem.GetFileInfo(fileName).LastWriteTime.ToString(System.Globalization.CultureInfo.CurrentCulture))
            Else
                Return My.Resources.FileNotFound
            End If
        Catch ex As Exception
            Return My.Resources.FileDateTimeError
        End Try
    End Function

    <Global.System.ComponentModel.Description("Converts bytes to kilobytes, megabytes, gigabytes, or terabytes based on the ByteConverterType value.")> _
    Public Shared Function BytesTo(ByVal bytes As Long, ByVal byteConverter As ByteConverterType) As Double

        ' The enum value is used as the power of 1024, so a value of 2 divides by 1024 squared and
        ' 3,145,728 bytes gives 3.0; no rounding happens here, BytesToText does the formatting.
        Return bytes / (Math.Pow(1024.0, byteConverter))
    End Function

    <Global.System.ComponentModel.Description("Converts bytes to most appropriate value, bytes, kilobytes, megabytes, gigabytes, or terabytes and returns a string.")> _
    Public Shared Function BytesToText(ByVal bytes As Long) As String

        Dim baseAmountText As String
        Dim bytesPart As String
        ' Starts at plain bytes; each threshold below overwrites type and baseName, so the largest
        ' threshold the value reaches wins.
        Dim type As ByteConverterType = ByteConverterType.ToB

        Dim decimals As Integer
        Dim baseAmount As Double

        Dim baseName As String = My.Resources.Bytes
        If bytes >= 1024.0 Then
            type = ByteConverterType.ToKB
            baseName = My.Resources.KiloBytes
        End If

        ' For example, 1,572,864 bytes passes the 1024 and 1,048,576 checks but not 1,073,741,824,
        ' so it ends as megabytes; zero, negative and sub-1024 counts pass no check and stay in
        ' bytes.
        If bytes >= 1048576.0 Then
            type = ByteConverterType.ToMB
            baseName = My.Resources.MegaBytes
        End If

        If bytes >= 1073741824.0 Then
            type = ByteConverterType.ToGB
            baseName = My.Resources.GigaBytes
        End If

        If bytes >= 1099511627776.0 Then
            type = ByteConverterType.ToTB
            baseName = My.Resources.TeraBytes
        End If

        ' Scaled units get one decimal place and plain bytes none, since a byte count has no
        ' fraction.
        decimals = 0
        If type <> ByteConverterType.ToB Then
            decimals = 1
        End If
        baseAmount = BytesTo(bytes, type)
        ' TriState.True forces a leading zero, as in 0.5, and digit grouping per the current
        ' culture; parentheses for negatives follow the system default.
        baseAmountText = FormatNumber(baseAmount, decimals, TriState.True, TriState.UseDefault, TriState.True)
        ' Assigning to the function name sets the return value, which the next block may extend.
        BytesToText = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.BytesToText, baseAmountText, baseName)

        ' The exact byte count, grouped, is appended only when the value was scaled; a plain byte
        ' result would just repeat itself.
        If type <> ByteConverterType.ToB Then
            Dim bytesAmount As String = FormatNumber(bytes, 0, TriState.True, TriState.UseDefault, TriState.True)
            bytesPart = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.BytesToTextBytesPart, bytesAmount)

            BytesToText = BytesToText & " " & bytesPart
        End If

    End Function

    <Global.System.ComponentModel.Description("Returns True if the specified file exists. (Returns false on error.)")> _
    Public Shared Function FileExits(ByVal [file] As String) As Boolean
        ' Null is rejected up front, while any other failure from the file system check becomes
        ' False.
        If [file] Is Nothing Then
            Throw New System.ArgumentNullException("file")
        End If
        Try
            FileExits = My.Computer.FileSystem.FileExists([file])
        Catch ex As Exception
            FileExits = False
        End Try
    End Function

    <Global.System.ComponentModel.Description("Hashes a string using the MD5 hash algorithm built into .NET.")> _
    Public Shared Function HashText(ByVal value As String) As String
        Return Security.Crypto.HashText(value)
    End Function

    <Global.System.ComponentModel.Description("Returns string value surrounded by double quotes.")> _
    Public Shared Function QuoteText(ByVal value As String) As String
        If value Is Nothing Then
            Throw New System.ArgumentNullException("value")
        End If
        ' A quote is added only on a side that lacks one, so abc becomes "abc", "abc becomes
        ' "abc", and an already quoted value comes back unchanged.
        If (Not (value.StartsWith("""", StringComparison.OrdinalIgnoreCase))) Then
            value = ("""" + value)
        End If
        If (Not (value.EndsWith("""", StringComparison.OrdinalIgnoreCase))) Then
            value = (value + """")
        End If
        Return value
    End Function

    <Global.System.ComponentModel.Description("Replaces any instance of vbNullChar with an empty string.")> _
    Public Shared Function RemoveVBNull(ByVal value As String) As String
        If (value Is Nothing) Then
            Throw New System.ArgumentNullException("value")
        End If
        Return value.Replace(vbNullChar, "")
    End Function

    <Global.System.ComponentModel.Description("Converts a Drawing.Color value to an HTML string.")> _
    Public Shared Function ColorToString(ByVal color As System.Drawing.Color) As String

        ' A system color keeps its name behind the prefix so it can come back as the same system
        ' color rather than a fixed RGB value; every other color goes through
        ' ColorTranslator.ToHtml, giving a hex value or a known name.
        If (color.IsSystemColor) Then
            Return SYSTEM_COLOR + color.Name
        Else
            Return System.Drawing.ColorTranslator.ToHtml(color)
        End If
    End Function

    <Global.System.ComponentModel.Description("Converts an HTML color string to a Drawing.Color value.")> _
    Public Shared Function StringToColor(ByVal colorValue As String) As System.Drawing.Color
        If (colorValue Is Nothing) Then
            Throw New System.ArgumentNullException("colorValue")
        End If
        ' The prefix test is ordinal and case-sensitive; Replace strips the prefix, leaving the
        ' name for Color.FromName, and any other text must be an HTML color that
        ' ColorTranslator.FromHtml accepts or that call throws.
        If colorValue.StartsWith(SYSTEM_COLOR, StringComparison.Ordinal) Then
            Return System.Drawing.Color.FromName(colorValue.Replace(SYSTEM_COLOR, ""))
        Else
            Return System.Drawing.ColorTranslator.FromHtml(colorValue)
        End If
    End Function

    <Global.System.ComponentModel.Description("Converts a parameter array of values to an actual array.")> _
    Public Shared Function GetArray(Of T)(ByVal ParamArray values As T()) As T()
        ' A ParamArray receives a single array argument as that array itself, so
        ' GetArray(existingArray) returns the very same instance, while GetArray(1, 2, 3) returns
        ' a new three-element array.
        Return values
    End Function

    <Global.System.ComponentModel.Description("Converts a parameter array of string values to an actual array of strings.")> _
    Public Shared Function GetStringArray(ByVal ParamArray values As String()) As String()
        If (values Is Nothing) Then
            Throw New System.ArgumentNullException("values")
        End If
        ' A new array of the same length is filled, so the caller's array is not modified.
        Dim strings(values.Count - 1) As String

        For i As Integer = 0 To values.Count - 1
            ' A null element becomes the literal text "Nothing" rather than staying null, so ("a",
            ' Nothing) gives "a" and "Nothing".
            If values(i) Is Nothing Then
                strings(i) = "Nothing"
            ElseIf TypeOf values(i) Is String Then
                strings(i) = values(i)
            Else
                strings(i) = values(i).ToString
            End If
        Next

        Return strings
    End Function

    <Global.System.ComponentModel.Description("Helps to parse a string to an Enum")> _
    Public Shared Function ParseEnum(Of T)(ByVal typeText As String) As T
        ' Enum.Parse is case-sensitive here and also accepts a number or a comma-separated list of
        ' flag names; an unknown name throws ArgumentException and a null string throws
        ' ArgumentNullException.
        Return CType([Enum].Parse(GetType(T), typeText), T)
    End Function

    <Global.System.ComponentModel.Description("Returns the last part of a path or string.")> _
    Public Shared Function GetLastOfPath(ByVal path As String, ByVal delimiter As String) As String
        If (path Is Nothing) Then
            Throw New System.ArgumentNullException("path")
        End If
        If (delimiter Is Nothing) Then
            Throw New System.ArgumentNullException("delimiter")
        End If
        ' An empty path is returned as is without splitting.
        If (path.Length > 0) Then
            Dim token() As String

            ' Strings.Split keeps empty pieces, so the result is whatever follows the final
            ' delimiter: "C:\a\b.txt" with "\" gives "b.txt", "C:\a\" gives "", and text without
            ' the delimiter comes back whole.
            token = Strings.Split(path, delimiter)
            Return token(Linq.Enumerable.Count(token) - 1)
        End If

        Return path
    End Function

    <Global.System.ComponentModel.Description("Converts and Parameter Array of items into a delimited string.")> _
    Public Shared Function DelimitedList(ByVal delimiter As String, ByVal ParamArray items() As String) As String
        If (delimiter Is Nothing) Then
            Throw New System.ArgumentNullException("delimiter")
        End If
        If (items Is Nothing) Then
            Throw New System.ArgumentNullException("items")
        End If
        ' Each item is followed by the delimiter, and FixEnd then removes the one left at the end,
        ' so "," with "a" and "b" builds "a,b," and returns "a,b"; no items gives "".
        Dim Output As String = ""

        For Each s As String In items
            Output += s + delimiter
        Next

        Output = FixEnd(Output, delimiter)
        Return Output
    End Function

    <Global.System.ComponentModel.Description("Returns an HTML font string based on a Drawing.Font object and a Drawing.Color object.")> _
    Public Shared Function HTMLFont(ByVal font As System.Drawing.Font, ByVal fontColor As System.Drawing.Color) As String
        Dim Style As String
        Dim colorHTML As String
        Dim Weight As String
        Dim Decoration As String
        Dim family As String
        Dim size As String

        If (font Is Nothing) Then
            Throw New System.ArgumentNullException("font")
        End If
        ' Builds a list of CSS declarations for a style attribute, not an HTML font tag.
        Dim format As String = "font-family : {0}; font-size : {1}pt; font-weight :{2}; font-style : {3}; text-decoration : {4}; color : {5}"
        family = font.Name
        ' The invariant culture keeps the decimal point as ".", so 8.25 points is written 8.25 in
        ' every locale, as CSS requires.
        size = font.SizeInPoints.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Weight = "normal"
        If font.Bold Then
            Weight = "bold"
        End If
        Style = "normal"
        If font.Italic Then
            Style = "italic"
        End If

        Decoration = ""
        ' Underline and strikeout combine into one text-decoration value, and with neither set,
        ' "none" is written explicitly.
        If (font.Underline AndAlso font.Strikeout) Then
            Decoration = "underline line-through"
        ElseIf font.Underline Then
            Decoration = "underline"
        ElseIf font.Strikeout Then
            Decoration = "line-through"
        Else
            Decoration = "none"
        End If

        colorHTML = System.Drawing.ColorTranslator.ToHtml(fontColor)
        Return String.Format(System.Globalization.CultureInfo.InvariantCulture, format, family, size, Weight, Style, Decoration, colorHTML)
    End Function

    <Global.System.ComponentModel.Description("Trims any white space from the start and end of all strings in an array of strings.")> _
    Public Shared Function TrimArray(ByVal textArray() As String) As String()
        If (textArray Is Nothing) Then
            Throw New System.ArgumentNullException("textArray")
        End If
        ' Elements are trimmed in place, so the caller's array itself changes and the same
        ' instance is returned.
        For i As Integer = 0 To textArray.Length - 1
            textArray(i) = textArray(i).Trim
        Next

        Return textArray
    End Function

    ''' <summary>
    ''' Parses tab-separated text with CRLF row breaks and optional double-quoted cells into a grid
    ''' indexed (column, row): "a" TAB "b" CRLF "c" gives (0,0) "a", (1,0) "b", (0,1) "c" and (1,1)
    ''' "", so short rows are padded with empty strings. Cells first go into a flat list with a
    ''' marker entry between rows and are laid into the grid only once the row count and widest row
    ''' are known.
    ''' </summary>
    <HiddenAttribute(TriState.True)> _
    Public Shared Function TextArray(ByVal value As String) As String(,)

        Dim output(,) As String
        Dim column As Integer
        Dim lastColumn As Integer

        ' columns is the flat, growing list of finished cells and row markers; countQuotes is the
        ' index of its current slot, not a count of quotes.
        Dim columns(0) As String
        Dim countQuotes As Integer = 0
        Dim quote As String = """"
        ' Sentinel entry placed in the flat list wherever a row ends.
        Dim newRowMarker As String = "QVB_NewRow_Marker"

        ' In VB, comparing with "" is also true for Nothing, so both null and empty input return
        ' Nothing.
        If value = "" Then
            Return Nothing
        End If

        ' rows and column count from 1, and lastColumn keeps the widest row seen, which sets the
        ' grid width.
        Dim rows As Integer = 1
        column = 1
        lastColumn = 1
        ' Dropping one trailing CRLF keeps a final line break from adding an empty last row.
        value = FixEnd(value, ControlChars.NewLine)
        Dim Length As Integer = value.Length
        ' laststringp is true while the scan is inside a quoted section, where tabs and line
        ' breaks are kept as cell text.
        Dim laststringp As Boolean = False
        Dim lastChar As String = ""
        Dim increment As Integer
        Dim thisChar As String = ""

        ' Strings.Mid is 1-based, so increment runs from 1 to Length.
        For increment = 1 To Length
            thisChar = Strings.Mid(value, increment, 1)
            ' A quote toggles the in-quotes state, except that inside quotes a quote followed by
            ' another quote leaves the state unchanged; the quote character itself still goes into
            ' the cell text, and FixField removes it later.
            If thisChar = quote Then
                If laststringp And (increment < Length) Then
                    If Not (Strings.Mid(value, increment + 1, 1) = quote) Then
                        laststringp = Not laststringp
                    End If
                Else
                    laststringp = Not laststringp
                End If
            End If

            ' A tab outside quotes ends the cell: the text is cleaned by FixField, stored in the
            ' current slot, and the list grows by one slot for the next entry.
            If thisChar = ControlChars.Tab AndAlso Not laststringp Then
                columns(countQuotes) = FixField(lastChar)
                countQuotes = countQuotes + 1
                ReDim Preserve columns(countQuotes)

                lastChar = ""
                column = column + 1

                ' lastColumn tracks the largest column count of any row, so one row with more tabs
                ' widens the whole grid.
                If column > lastColumn Then
                    lastColumn = column
                End If

            ElseIf thisChar = ControlChars.Cr AndAlso Not laststringp Then
                ' Only a CR followed by LF outside quotes ends a row, and the LF is skipped by
                ' advancing increment; a CR outside quotes without a following LF is dropped and
                ' not added to the cell.
                If (increment < Length) And (Strings.Mid(value, increment + 1, 1) = ControlChars.Lf) Then
                    ' skip over lf
                    columns(countQuotes) = FixField(lastChar)
                    countQuotes = countQuotes + 1
                    ReDim Preserve columns(countQuotes)

                    lastChar = ""
                    increment += 1
                    ' The row marker takes the slot after the stored cell, and a further slot is
                    ' added only if characters remain, leaving the last slot for the final cell
                    ' written after the loop.
                    columns(countQuotes) = newRowMarker
                    rows = rows + 1
                    column = 1
                    If increment < Length Then
                        countQuotes = countQuotes + 1
                        ReDim Preserve columns(countQuotes)
                    End If
                End If
            ElseIf (thisChar = ControlChars.Lf) Then
                ' An LF not consumed by a row break is kept in the cell as CRLF, so a bare LF
                ' inside a cell comes out as CRLF.
                thisChar = ControlChars.CrLf
                lastChar += thisChar
            Else
                lastChar += thisChar
            End If
        Next

        ' The cell still open when the text runs out is stored in the slot kept for it.
        columns(countQuotes) = FixField(lastChar)
        Dim columnNo As Integer = 0
        Dim rowNo As Integer = 0

        ' The grid is sized from the row count and the widest row and pre-filled with "", so cells
        ' a short row never reaches are empty strings rather than Nothing.
        ReDim output(lastColumn - 1, rows - 1)
        For rowNo = 0 To rows - 1
            For columnNo = 0 To lastColumn - 1
                output(columnNo, rowNo) = ""
            Next
        Next

        columnNo = 0
        rowNo = 0

        ' thisChar is reused to walk the flat list: each cell fills the next column, and each
        ' marker moves to column 0 of the next row.
        For Each thisChar In columns
            If thisChar = newRowMarker Then
                rowNo = rowNo + 1
                columnNo = 0
            Else
                output(columnNo, rowNo) = thisChar
                columnNo = columnNo + 1
            End If
        Next

        Return output
    End Function

    ''' <summary>
    ''' Cleans one parsed cell: only a cell holding a tab, CR or LF has its surrounding quotes
    ''' removed and doubled quotes collapsed, so a quoted cell a TAB b becomes a TAB b; a cell
    ''' without such characters keeps its quotes as typed, and every cell is trimmed of outer
    ''' whitespace.
    ''' </summary>
    <HiddenAttribute(TriState.True)> _
    Private Shared Function FixField(ByVal field As String) As String
        Dim quote As String = """"

        If field.Contains(ControlChars.Tab) OrElse field.Contains(ControlChars.Cr) OrElse field.Contains(ControlChars.Lf) Then
            If (field.StartsWith(quote, StringComparison.OrdinalIgnoreCase)) And (field.EndsWith(quote, StringComparison.OrdinalIgnoreCase)) Then
                ' Mid is 1-based, so starting at 2 and taking Length minus 2 characters drops
                ' exactly the first and last character.
                field = Mid(field, 2, field.Length - 2)
            End If
            ' A doubled quote, the escape for a literal quote inside a quoted cell, becomes a
            ' single one.
            field = field.Replace(quote + quote, quote)
        End If

        Return field.Trim
    End Function

    <Global.System.ComponentModel.Description("Returns the Object.ToString value for an object, returning an empty string if the object is Nothing.")> _
     Public Shared Function ObjectText(ByVal value As Object) As String
        If (value Is Nothing) Then
            Return ""
        Else
            Return value.ToString
        End If
    End Function

    <Global.System.ComponentModel.Description("Returns the extension of a filename.")> _
    Public Shared Function GetExtension(ByVal filePath As String) As String
        ' Path.HasExtension is false for a name with no dot or one ending in a dot, and
        ' GetExtension includes the dot, so "a.txt" gives ".txt" and "a." gives "".
        If System.IO.Path.HasExtension(filePath) Then
            Return System.IO.Path.GetExtension(filePath)
        End If
        Return ""
    End Function

    <Global.System.ComponentModel.Description("Returns the title of a file from the full path.")> _
    Public Shared Function GetFileTitle(ByVal fileName As String, ByVal dropExtension As Boolean) As String
        Dim Extension As String
        Dim title As String

        ' Only the name after the last separator is kept, and with dropExtension only the last
        ' extension is cut, so "C:\x\report.final.txt" gives "report.final".
        title = System.IO.Path.GetFileName(fileName)
        Extension = ""
        If dropExtension Then
            Extension = GetExtension(title)
            If Extension <> "" Then
                title = Strings.Left(title, title.Length - Extension.Length)
            End If
        End If

        Return title
    End Function

    <Global.System.ComponentModel.Description("Adds a '\' character to then end of a file path if not already there.")> _
     Public Shared Function FixPath(ByVal path As String) As String
        If (path Is Nothing) Then
            Throw New System.ArgumentNullException("path")
        End If
        ' The backslash check uses the untrimmed text and the result is trimmed afterwards;
        ' "C:\temp" becomes "C:\temp\", an existing trailing backslash is not doubled, and an
        ' empty or whitespace-only path returns "".
        If path.Trim.Length > 0 AndAlso Strings.Right(path, 1) <> "\" Then
            path = path + "\"
        End If
        Dim fixed As String = path.Trim
        Return fixed
    End Function

    <Global.System.ComponentModel.Description("Returns the temporary folder path used by the application.")> _
      Public Shared Function AppTempPath() As String
        ' FixPath keeps the temp path's trailing separator single before the QVBTempFolderPath
        ' resource is appended, and the outer FixPath gives the result its own trailing backslash;
        ' the path is only built, nothing is created on disk.
        Dim fullPath As String = FixPath(System.IO.Path.GetTempPath) + My.Resources.QVBTempFolderPath
        Return FixPath(fullPath)
    End Function

    <Global.System.ComponentModel.Description("Returns the path portion of a full path and filename.")> _
    Public Shared Function GetFilePath(ByVal fileName As String) As String
        Dim path As String

        If (fileName Is Nothing) Then
            Throw New System.ArgumentNullException("fileName")
        End If


        Try
            ' Whitespace around the name is ignored, and blank input gives "".
            fileName = fileName.Trim
            If fileName = "" Then
                Return ""
            End If
            ' "C:\a\b.txt" gives "C:\a", returned as "C:\a\"; a bare "b.txt" has an empty
            ' directory part and so returns "".
            path = System.IO.Path.GetDirectoryName(fileName)
            If path Is Nothing Then
                path = System.IO.Path.GetPathRoot(fileName) 'If no directories or files Path is a drive or like a UNC: "\\ComputerName\SharedFolder"
            End If
            Return FixPath(path)
        Catch ex As ArgumentException
            ' fileName contains invalid characters
            Return ""
        Catch ex As System.IO.PathTooLongException
            Return ""
        Catch ex As Exception
            ' Any other failure is rethrown as QVBException carrying the original message.
            Throw New QVBException(ex.Message)
        End Try

    End Function

    <Global.System.ComponentModel.Description("Opens and reads the contents of a text file, then closes the file and returns the text.")> _
    Public Shared Function OpenTextFile(ByVal fileName As String) As String
        Dim Reader As System.IO.StreamReader = Nothing

        Try
            ' File.OpenText reads the file as UTF-8, honouring a byte order mark if one is
            ' present.
            Reader = System.IO.File.OpenText(fileName)
            Return Reader.ReadToEnd

        Catch ex As Exception
            ' Any failure, a missing file included, surfaces as QVBException with the original
            ' message.
            Throw New QVBException(ex.Message)
        Finally
            ' The Finally block runs after ReadToEnd has produced the return value, so the file is
            ' closed on success and on failure alike.
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
        End Try

    End Function

    <Global.System.ComponentModel.Description("Saves a string value to a text file.")> _
    Public Shared Sub SaveTextFile(ByVal fileName As String, ByVal text As String)
        Dim writer As System.IO.StreamWriter = Nothing

        Try
            ' Passing False for append means an existing file is overwritten; StreamWriter writes
            ' UTF-8 without a byte order mark.
            writer = New System.IO.StreamWriter(fileName, False)
            writer.Write(text)
            writer.Flush()
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' Closing here releases the file whether the write succeeded or threw.
            If writer IsNot Nothing Then
                writer.Close()
            End If
        End Try
    End Sub

    <Global.System.ComponentModel.Description("Returns True of an Integer value is an even number, otherwise returns False.")> _
    Public Shared Function IsEven(ByVal value As Integer) As Boolean
        ' Mod keeps the dividend's sign, so -3 Mod 2 is -1 and odd negatives still return False,
        ' while zero counts as even.
        If value Mod 2 = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <Global.System.ComponentModel.Description("Returns True if a string value is nothing other than whitespace, otherwise returns False.")> _
    Public Shared Function IsJustWhiteSpace(ByVal value As String) As Boolean
        If (value Is Nothing) Then
            Throw New System.ArgumentNullException("value")
        End If
        ' An empty string has no character to fail the test, so it returns True.
        For Each c As Char In value
            If Not Char.IsWhiteSpace(c) Then
                Return False
            End If
        Next
        Return True
    End Function

    <Global.System.ComponentModel.Description("Removes all whitespace from the end of a string (removes more than String.Trim).")> _
    Public Shared Function TrimWhiteSpaceFromEnd(ByVal value As String) As String
        Dim lastValue As String = value
        ' Empty, null and all-whitespace input are returned unchanged, so "   " stays "   " rather
        ' than becoming "".
        If value <> "" AndAlso Not IsJustWhiteSpace(value) Then
            ' Each pass drops one trailing Char.IsWhiteSpace character until a pass changes
            ' nothing: "ab" TAB space gives "ab" TAB, then "ab", then stops.
            Do
                value = lastValue
                If Char.IsWhiteSpace(CChar(Strings.Right(value, 1))) Then
                    lastValue = Strings.Left(value, value.Length - 1)
                End If
            Loop While lastValue <> value And lastValue <> ""
        End If

        Return lastValue
    End Function

    <Global.System.ComponentModel.Description("Returns the number of instances of a particular character in a string.")> _
    Public Shared Function CountChars(ByVal value As String, ByVal characterToCount As Char) As Integer
        Dim counter As Integer = 0

        ' Null or empty input gives 0, and the comparison is exact, so counting 'a' does not count
        ' 'A'.
        If value <> "" Then
            For Each c As Char In value
                If c = characterToCount Then
                    counter = counter + 1
                End If
            Next
        End If
        Return counter
    End Function

    <Global.System.ComponentModel.Description("Determines if an Integer is within a range, and if not, returns the minimum or maximum, whichever is closer to the original number.")> _
    Public Shared Function MinMax(ByVal value As Integer, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        ' A value inside the range is returned as is; with minValue not above maxValue, (15, 0,
        ' 10) gives 10 and (-3, 0, 10) gives 0.
        If value < minValue Then
            MinMax = Math.Min(minValue, maxValue)
        ElseIf value > maxValue Then
            MinMax = Math.Max(minValue, maxValue)
        Else
            MinMax = value
        End If
    End Function

    <Global.System.ComponentModel.Description("Throw and exception that can be used for debugging")> _
    Public Shared Sub ThrowError()
        ' Throws at once with the TestExceptionForDebugging resource text; nothing here catches
        ' it.
        Throw New InvalidOperationException(My.Resources.TestExceptionForDebugging)
    End Sub

    <Global.System.ComponentModel.Description("Returns an Integer specifying the start position of the first occurrence of one string within another (case insensitive).")> _
    Public Shared Function RegexInStr(ByVal textToSearch As String, ByVal textToFind As String) As Integer
        ' Ignores case
        Dim pattern As String
        If textToSearch <> Nothing AndAlso textToSearch.Length <= 0 Then
            Return 0
        End If
        If textToFind <> Nothing AndAlso textToFind.Length <= 0 Then
            Return 1
        End If

        ' The \b anchors make the search match whole words only: "cat" is found in "the cat sat"
        ' but not in "concatenate", which gives 0.
        pattern = "\b" + textToFind + "\b"
        Dim IsMatch As Boolean = Regex.Match(textToSearch, pattern, RegexOptions.IgnoreCase).Success
        If IsMatch Then
            ' Match.Index is 0-based, so 1 is added to give an InStr-style 1-based position, e.g.
            ' 5 for "cat" in "the cat sat"; 0 means not found.
            Dim FirstPosition As Integer = Regex.Match(textToSearch, pattern, RegexOptions.IgnoreCase).Index + 1
            Return FirstPosition
        Else
            Return 0
        End If
    End Function

    <Global.System.ComponentModel.Description("Makes a copy of an object using serialization.")> _
    Public Shared Function Clone(Of T)(ByVal curObject As T) As T
        ' Deep-copies through a BinaryFormatter round trip: the whole object graph is written to
        ' bytes and read back as new objects, so every type reached must be marked Serializable,
        ' otherwise serialization throws and the error is rethrown as QVBException.
        Dim serialize As BinaryFormatter = New BinaryFormatter
        Dim data() As Byte

        Try
            Using stream As MemoryStream = New MemoryStream
                serialize.Serialize(stream, curObject)
                data = stream.ToArray
            End Using
            ' The bytes are copied out with ToArray before the first stream is disposed, and a
            ' fresh formatter reads them from a new stream.
            Using stream As MemoryStream = New MemoryStream(data)
                serialize = New BinaryFormatter
                stream.Position = 0
                Return CType(serialize.Deserialize(stream), T)
            End Using

        Catch ex As Exception
            Throw New QVBException(ex.Message)
        End Try
    End Function

    <Global.System.ComponentModel.Description("Returns the value of a property given the property's parent object and the property name.")> _
    Public Shared Function GetPropertyValue(ByVal parent As Object, ByVal propertyName As String) As Object
        If (parent Is Nothing) Then
            Throw New System.ArgumentNullException("parent")
        End If
        If (propertyName Is Nothing) Then
            Throw New System.ArgumentNullException("propertyName")
        End If
        ' Type.GetProperty finds a public instance or static property by exact, case-sensitive
        ' name; Nothing is passed as the index because only non-indexed properties are read.
        Dim info As System.Reflection.PropertyInfo = parent.GetType.GetProperty(propertyName)
        Return info.GetValue(parent, Nothing)
    End Function

    <Global.System.ComponentModel.Description("Returns the default value of a property as set by the 'Default' attribute.")> _
     Public Shared Function GetPropertyDefault(ByVal parent As Object, ByVal propertyName As String) As Object
        ' TypeDescriptor goes through component descriptors, so attributes added by a custom type
        ' descriptor are seen too; a property without DefaultValueAttribute yields "", which can't
        ' be told apart from a declared default of "".
        Dim Attributes As AttributeCollection = TypeDescriptor.GetProperties(parent)(propertyName).Attributes
        Dim MyAttribute As DefaultValueAttribute = CType(Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)

        If MyAttribute IsNot Nothing Then
            Return MyAttribute.Value
        End If

        Return ""

    End Function

    <Global.System.ComponentModel.Description("Returns the default value of a property as set by the 'Default' attribute.")> _
     Public Shared Function GetPropertyDefault(ByVal parentObject As Type, ByVal propertyName As String) As Object
        ' Same lookup read from the Type, so no instance is needed.
        Dim Attributes As AttributeCollection = TypeDescriptor.GetProperties(parentObject)(propertyName).Attributes
        Dim MyAttribute = CType(Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)

        If MyAttribute IsNot Nothing Then
            Return MyAttribute.Value
        End If

        Return ""

    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function GetPropertyName(Of T)(ByVal propertyLambda As Linq.Expressions.Expression(Of Func(Of T))) As String
        If (propertyLambda Is Nothing) Then
            Throw New System.ArgumentNullException("propertyLambda")
        End If
        ' Only a body that is a member access passes, so Function() myForm.Text gives "Text"; a
        ' method call or any other expression throws QVBException, while a field access also
        ' counts as a member and returns the field name.
        Dim expr As Linq.Expressions.MemberExpression = TryCast(propertyLambda.Body, Linq.Expressions.MemberExpression)
        If expr Is Nothing Then
            Throw New QVBException("You must pass a lambda of the form: 'Function() Object.Property'")
        End If

        Return expr.Member.Name
    End Function

    <Global.System.ComponentModel.Description("Appends a new string to the end of an existing string as a new line by inserting CR and LF characters.")> _
    Public Shared Function AddLine(ByVal originalText As String, ByVal newText As String) As String
        ' In VB, originalText <> Nothing is false for "" as well as null, so CRLF is inserted only
        ' between two pieces: ("a", "b") gives "a" CRLF "b", while ("", "b") gives "b".
        If originalText <> Nothing AndAlso originalText.Length > 0 Then
            originalText = originalText + vbCrLf
        End If
        AddLine = originalText + newText
    End Function

    <Global.System.ComponentModel.Description("Returns an ObjectedModel.Collection in ascending sorted order")> _
    Public Shared Function GetSortedList(Of T)(ByVal originalList As ObjectModel.Collection(Of T)) As ObjectModel.Collection(Of T)
        Dim newList As New ObjectModel.Collection(Of T)
        ' SortedSet orders with Comparer(Of T).Default and drops duplicates, so (3, 1, 3) returns
        ' (1, 3); T must be comparable, or adding the second item throws. A null list gives
        ' Nothing, and the original list is never changed.
        Dim sorted As New SortedSet(Of T)
        Dim item As T

        If (originalList Is Nothing) Then
            Return Nothing
        End If
        For Each item In originalList
            sorted.Add(item)
        Next
        For Each item In sorted
            newList.Add(item)
        Next

        Return newList
    End Function

    <Global.System.ComponentModel.Description("Replaces all instances of whitespaces in a string with single SPACE characters.")> _
    Public Shared Function RemoveWhiteSpace(ByVal value As String) As String
        Dim outValue As String = ""

        ' Runs of CRLF collapse to one first, so a block of blank lines turns into a single space.
        value = RemoveExtraLines(value)
        value = value.Replace(vbCrLf, " ")

        For Each c As Char In value
            ' Plain spaces are kept, including runs of them, while every other whitespace
            ' character, such as a tab or a lone LF, is removed rather than replaced: "a" CRLF
            ' CRLF "b" TAB "c" gives "a bc".
            If Not Char.IsWhiteSpace(c) Or (c = " ") Then
                outValue = outValue + c
            End If
        Next

        Return outValue
    End Function

    <Global.System.ComponentModel.Description("Returns the string 'Yes' or 'No' based on a Boolean value.")> _
    Public Shared Function YesNo(ByVal value As Boolean) As String
        If value Then
            Return "Yes"
        End If
        Return "No"
    End Function

    <Global.System.ComponentModel.Description("Returns the string '+' or '-' based on a Boolean value.")> _
    Public Shared Function PlusMinus(ByVal value As Boolean) As String
        If value Then
            Return "+"
        End If
        Return "-"
    End Function

    <Global.System.ComponentModel.Description("Returns a string array based on an original string and a delimiter string.  Similar to Strings.Split, however, empty strings are not returned.")> _
    Public Shared Function ArrayFromString(ByVal value As String, ByVal delimiter As String) As String()
        If value Is Nothing Then
            Throw New System.ArgumentNullException("value")
        End If
        If delimiter Is Nothing Then
            Throw New System.ArgumentNullException("delimiter")
        End If
        ' Whitespace-only input returns Nothing rather than an empty array.
        If value.Trim = "" Then
            Return Nothing
        End If

        Dim array() As String = Strings.Split(value, delimiter)
        Dim result() As String
        ' result is sized for every piece and then cut to the kept count, so "a,, b, ," with ","
        ' gives "a" and " b"; kept pieces are not trimmed, and if every piece is blank the final
        ' ReDim to -1 leaves an empty array.
        ReDim result(array.GetUpperBound(0))
        Dim last As Integer = 0

        For Each item As String In array
            If (item.Trim <> "") Then
                result(last) = item
                last = last + 1
            End If
        Next
        ReDim Preserve result(last - 1)
        Return result
    End Function

    <Global.System.ComponentModel.Description("Removes all extra empty line breaks from a string.")> _
    Public Shared Function RemoveExtraLines(ByVal value As String) As String
        Dim lastValue As String = ""
        ' Each pass halves runs of CRLF and repeats until nothing changes, so four CRLFs in a row
        ' become two and then one; only CRLF pairs count, and lines holding only spaces are not
        ' treated as empty.
        Do While (lastValue <> value)
            lastValue = value
            value = value.Replace(vbCrLf + vbCrLf, vbCrLf)
        Loop
        Return value
    End Function

    <Global.System.ComponentModel.Description("Returns a string based on an original, where all lines of text are placed into an ascending sorted order.  Empty lines are removed.")> _
    Public Shared Function SortTextLines(ByVal value As String) As String
        Dim lines() As String
        Dim sorted As SortedSet(Of String)
        Dim output As String = ""

        If value = "" Then
            Return ""
        End If

        ' Splits on CRLF with blank pieces dropped; Nothing from ArrayFromString means the text
        ' was all whitespace.
        lines = ArrayFromString(value, vbCrLf)
        If lines Is Nothing Then
            Return ""
        End If
        ' SortedSet uses the default string comparer, which follows the current culture, and
        ' removes exact duplicates; trimming happens after sorting, so the order is decided by the
        ' untrimmed lines.
        sorted = New SortedSet(Of String)(lines)
        For Each line As String In sorted
            If line.Trim.Length > 0 Then
                output = output + line.Trim + vbCrLf
            End If
        Next
        ' The final Trim removes the CRLF after the last line, so "b" CRLF CRLF "a" CRLF "b" gives
        ' "a" CRLF "b".
        Return output.Trim
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function NETFolder() As String
        ' GetRuntimeDirectory is the folder of the CLR the process is running on, and FixPath
        ' guarantees one trailing backslash.
        Dim netFolderPath As String = FixPath(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory)
        Return netFolderPath
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function GetAssemblyFullName(ByVal fileName As String) As Binary(Of String, String)
        ' Value1 carries the assembly's full name on success and Value2 carries error text on
        ' failure; the other one stays "".
        Dim name As Binary(Of String, String) = New Binary(Of String, String)("", "")

        Try
            If My.Computer.FileSystem.FileExists(fileName) Then
                ' ReflectionOnlyLoadFrom reads the metadata without running code from the file,
                ' and the assembly stays loaded in the reflection-only context for the life of the
                ' AppDomain; a file that isn't a .NET assembly throws, and its message lands in
                ' Value2.
                Dim myAssembly As System.Reflection.Assembly = Reflection.Assembly.ReflectionOnlyLoadFrom(fileName)
                name.Value1 = myAssembly.FullName
                Return name
            Else
                name.Value2 = "File not found"
                Return name
            End If
        Catch ex As Exception
            name.Value2 = ex.Message
            Return name
        End Try
    End Function

    <Global.System.ComponentModel.Description("Returns a Boolean indicating if a text string is a number or not.")> _
    Public Shared Function IsNumeric(ByVal value As String) As Boolean
        Dim d As Double
        ' Surrounding whitespace, a leading sign, a decimal point, group separators, an exponent
        ' and the currency symbol are accepted, all per the current culture; parentheses and a
        ' trailing sign are not, so in an English culture "$1,234.5" and "1e3" pass but "(5)"
        ' fails.
        Return Double.TryParse(value, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or _
                NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or _
                NumberStyles.AllowExponent Or NumberStyles.AllowCurrencySymbol, _
                CultureInfo.CurrentCulture.NumberFormat, d)
    End Function

    <Global.System.ComponentModel.Description("Returns a Boolean indicating if a text string is a date or not.")> _
    Public Shared Function IsDate(ByVal value As String) As Boolean
        Dim d As DateTime
        ' Uses the current culture and default styles, so a time on its own also counts as a date.
        Return DateTime.TryParse(value, d)
    End Function

    <Global.System.ComponentModel.Description("Returns the Long value of a string if the string is numeric, or Zero.")> _
    Public Shared Function GetLong(ByVal value As String) As Long
        Dim number As Double = 0.0
        GetLong = 0
        ' Goes through GetDouble, so "abc" gives 0 and "1e3" gives 1000 before the range check.
        number = GetDouble(value)
        ' Numbers outside the Long range return 0. CLng rounds halves to the even neighbor, so "2.5"
        ' gives 2 and "3.5" gives 4.
        If number < Long.MaxValue AndAlso number >= Long.MinValue Then
            GetLong = CLng(number)
        End If
    End Function

    <Global.System.ComponentModel.Description("Returns the Double value of a string if the string is numeric, or Zero.")> _
    Public Shared Function GetDouble(ByVal value As String) As Double
        Dim number As Double = 0.0
        ' Same styles and culture as IsNumeric, so both accept exactly the same text.
        Dim isNumeric As Boolean = Double.TryParse(value, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or _
                                                   NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or _
                                                   NumberStyles.AllowExponent Or NumberStyles.AllowCurrencySymbol, _
                                                   CultureInfo.CurrentCulture.NumberFormat, number)

        If isNumeric Then
            Return number
        End If
        ' Failure gives 0.0, so "0" and unparsable text give the same result; call IsNumeric first
        ' if the difference matters.
        Return 0.0
    End Function

    <Global.System.ComponentModel.Description("Returns the DateTime value of a string if the string is a Date, or the DateTimeMinValue + 1 Tick")> _
     Public Shared Function GetDate(ByVal value As String) As DateTime
        Dim date1 As DateTime

        ' A time-only string is parsed so that its date part is the first day of year 1 rather
        ' than today, so "14:30" gives year 1 at 14:30.
        If CommonFunctions.IsTimeOnly(value) Then
            Return DateTime.Parse(value, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault)
        ElseIf DateTime.TryParse(value, System.Globalization.CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault, date1) Then
            Return date1
        End If
        ' The fallback is one tick after DateTime.MinValue, which keeps it distinct from MinValue
        ' itself, the result of a time-only "0:00".
        date1 = DateTime.MinValue
        Return date1.AddTicks(1)
    End Function

    <Global.System.ComponentModel.Description("Returns the Time component of a DateTime value.")> _
    Public Shared Function GetTimeOnly(ByVal value As DateTime) As DateTime
        Dim dateTimeZero As DateTime = DateTime.MinValue

        ' value minus value.Date is the time since midnight, added to MinValue, so any day at
        ' 13:45 becomes year 1 at 13:45 with Kind Unspecified.
        Return dateTimeZero.Add(value - value.Date)

    End Function

    <Global.System.ComponentModel.Description("Determines if a string value represents only a Time (has no date part).")> _
    Public Shared Function IsTimeOnly(ByVal value As String) As Boolean
        If IsDate(value) Then
            ' Parses twice: with NoCurrentDateDefault a missing date becomes year 1, without it
            ' the date becomes today. "14:30" gives year 1 and today, which differ, so True; text
            ' with an explicit date in year 1 parses the same both ways and gives False.
            Dim date1 As DateTime = DateTime.Parse(value, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault)
            Dim date2 As DateTime = DateTime.Parse(value, CultureInfo.CurrentCulture)

            If (DateTime.Compare(date1.Date, DateTime.MinValue) = 0) AndAlso Not (DateTime.Compare(date1, date2) = 0) Then
                Return True
            End If
        End If
        Return False
    End Function

    <Global.System.ComponentModel.Description("Determines if a string value represents only a Date (has no time part).")> _
    Public Shared Function IsDateOnly(ByVal value As String) As Boolean
        If IsDate(value) Then
            Dim date1 As DateTime = DateTime.Parse(value, CultureInfo.CurrentCulture)

            ' Compares the invariant text of the value with that of its own midnight, so the
            ' result is True when the parsed time shows as 00:00:00, including text that spells
            ' out midnight.
            If date1.Date.ToString(CultureInfo.InvariantCulture) = date1.ToString(CultureInfo.InvariantCulture) Then
                Return True
            End If
        End If
        Return False
    End Function

    <Global.System.ComponentModel.Description("Returns the Boolean value of a string if the string can be parsed as a Boolean.  If the string is numeric, returns False if Zero, otherwise True.  Otherwise returns False.")> _
    Public Shared Function GetBoolean(ByVal value As String) As Boolean

        ' The function's own return variable starts False and is handed to Boolean.TryParse, so a
        ' successful parse is returned when the function falls off its end.
        GetBoolean = False

        ' Any non-zero number is True, e.g. "2" or "-0.5"; "0" gives 0 here and then fails
        ' Boolean.TryParse, so it returns False.
        If GetDouble(value) <> 0 Then
            Return True
        End If

        ' Boolean.TryParse accepts "True" and "False" in any case, with surrounding whitespace;
        ' anything else leaves the result False.
        If Boolean.TryParse(value, GetBoolean) = False Then
            Return False
        End If

    End Function

    <Global.System.ComponentModel.Description("Removes all whitespace from a string and then trims off the end of the string if longer than maxLenght and then adds '...'")> _
    Public Shared Function ReduceText(ByVal value As String, ByVal maxLength As Integer) As String
        ' RemoveWhiteSpace turns line breaks into spaces and drops tabs before the length is
        ' tested.
        value = RemoveWhiteSpace(value).Trim

        If value.Length > maxLength Then
            ' maxLength counts the kept text only, so "..." adds three characters: ("hello world",
            ' 6) keeps "hello ", trims it to "hello" and returns "hello...". A negative maxLength
            ' makes Remove throw.
            ReduceText = value.Remove(maxLength).Trim + "..."
        Else
            ReduceText = value
        End If
    End Function

    <Global.System.ComponentModel.Description("Reduces the length path string to maxLength by removing portions and adding '...'")> _
    Public Shared Function CompactPath(ByVal path As String, ByVal maxLength As Integer) As String
        Dim folders() As String
        Dim LastFolder As String
        Dim firstFolder As String
        Dim appendText As String
        Dim folderNo As Integer

        If (path Is Nothing) Then
            Throw New System.ArgumentNullException("path")
        End If

        ' A path that already fits is returned untouched.
        If path.Length <= maxLength Then
            CompactPath = path
            Exit Function
        End If

        ' Only "\" separates segments here, so forward slashes stay part of a segment.
        folders = path.Split("\"c)
        ' With no backslash at all, half of maxLength is taken from each end around "...", so a
        ' 40-character name with maxLength 10 keeps the first 5 and last 5; CInt rounds halves to
        ' even, so maxLength 7 keeps 4 from each end.
        If Linq.Enumerable.Count(folders) = 1 Then
            'Can't shorten any more
            Return Strings.Trim(Strings.Left(path, CInt(maxLength / 2))) + "..." + Strings.Trim(Strings.Right(path, CInt(maxLength / 2)))
        End If

        ' The first segment, with its backslash, and the last segment, with a leading backslash,
        ' are always kept.
        firstFolder = folders(0) & "\"                                          'Make \parent\ folder
        LastFolder = "\" + folders(Linq.Enumerable.Count(folders) - 1)  ' make \file.txt with last \
        appendText = ""

        ' If those two alone are too long, only the right end of the last segment is kept, sized
        ' to maxLength minus the length of the first part.
        If (firstFolder.Length + LastFolder.Length) > maxLength Then
            LastFolder = Strings.Right(LastFolder, maxLength - firstFolder.Length)
            Return firstFolder + "..." + LastFolder
        End If

        ' Walking back from the end, whole segments are added in front of the last one while they
        ' fit: "C:\Users\me\Docs\file.txt" with maxLength 20 grows the tail to "\me\Docs\file.txt"
        ' (3 + 17 = 20), stops at "\Users" and returns "C:\...\me\Docs\file.txt", with the "..."
        ' not counted in the limit.
        folderNo = Linq.Enumerable.Count(folders) - 1
        Do While (folderNo > 0) AndAlso (firstFolder.Length + appendText.Length + LastFolder.Length) <= maxLength
            LastFolder = appendText + LastFolder
            folderNo = folderNo - 1
            appendText = "\" + folders(folderNo)
        Loop

        Return firstFolder + "..." + LastFolder

    End Function

#Region "  Message, Input, and Dialog Boxes  "

    <Global.System.ComponentModel.Description("Displays a custom message form with an image. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function CustomImageBox(ByVal title As String, ByVal image As Image, ByVal scaleFactor As Double, ByVal button1 As String, _
                                         ByVal button2 As String, ByVal button3 As String, ByVal defaultButton As CustomMessageBoxButton, _
                                         ByVal cancelButton As CustomMessageBoxButton, ByVal buttonWidth As Integer, _
                                         ByVal startPosition As System.Windows.Forms.FormStartPosition) As CustomMessageBoxButton
        Dim Width As Integer
        Dim Height As Integer

        If image Is Nothing Then
            Throw New System.ArgumentNullException("image")
        End If
        ' The image size is scaled for the form, so 200 x 100 at 1.5 gives 300 x 150, and CInt
        ' rounds halves to even.
        Width = CInt(image.Width * scaleFactor)
        Height = CInt(image.Height * scaleFactor)
        ' The form is disposed once ShowImage returns the chosen button.
        Using msgBox As New CustomMessageBox
            msgBox.StartPosition = startPosition
            CustomImageBox = msgBox.ShowImage(title, button1, button2, button3, defaultButton, cancelButton, Width, Height, buttonWidth, image)
        End Using
    End Function

    <Global.System.ComponentModel.Description("Displays a custom message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function CustomMessageBox(ByVal title As String, ByVal message As String, ByVal icon As CustomMessageBoxIcon, ByVal button1 As String, _
         ByVal button2 As String, ByVal button3 As String, ByVal defaultButton As CustomMessageBoxButton, _
         ByVal cancelButton As CustomMessageBoxButton, ByVal startPosition As System.Windows.Forms.FormStartPosition) As CustomMessageBoxButton

        ' StartPosition is set before showing, and the form is disposed after ShowMe returns the
        ' chosen button.
        Using msgBox As New CustomMessageBox
            msgBox.StartPosition = startPosition
            CustomMessageBox = msgBox.ShowMe(title, message, icon, button1, button2, button3, defaultButton, cancelButton)
        End Using
    End Function

    <Global.System.ComponentModel.Description("Displays a custom message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function CustomMessageBox(ByVal title As String, ByVal message As String, ByVal icon As CustomMessageBoxIcon, ByVal button1 As String, _
       ByVal button2 As String, ByVal button3 As String, ByVal defaultButton As CustomMessageBoxButton, _
       ByVal cancelButton As CustomMessageBoxButton, ByVal width As Integer, ByVal height As Integer, _
       ByVal buttonWidth As Integer, ByVal startPosition As System.Windows.Forms.FormStartPosition) As CustomMessageBoxButton
        ' Same as the shorter overload, but the caller also fixes the form width, height and
        ' button width.
        Using msgBox As New CustomMessageBox
            msgBox.StartPosition = startPosition
            CustomMessageBox = msgBox.ShowMe(title, message, icon, button1, button2, button3, defaultButton, cancelButton, width, height, buttonWidth)
        End Using
    End Function

    <Global.System.ComponentModel.Description("Returns a single From provided an array of Forms and a Form name.")> _
    Public Shared Function GetForm(ByVal forms() As Form, ByVal formName As String) As Form
        If (forms Is Nothing) Then
            Throw New System.ArgumentNullException("forms")
        End If
        If formName Is Nothing Then
            Throw New System.ArgumentNullException("formName")
        End If
        ' Returns the first form whose Name equals formName, or Nothing if none does.
        For Each frm As Form In forms
            If frm.Name = formName Then
                Return frm
            End If
        Next
        Return Nothing
    End Function

    <Global.System.ComponentModel.Description("Displays a form designed for numeric input. (Use of QVB.Ui.UITools is preferred.)")> _
     Public Shared Function InputNumericBox(ByVal message As String, ByVal title As String, ByVal icon As System.Drawing.Icon, _
        ByVal propertyName As String, ByVal defaultValue As Double) As String

        Using box As New InputBox2
            ' The default is turned into text with the current culture, and the result is whatever
            ' text the form returns, not a parsed number.
            InputNumericBox = box.ShowMe(message, title, icon, propertyName, defaultValue.ToString(System.Globalization.CultureInfo.CurrentCulture), 16, True)
        End Using
    End Function

    <Global.System.ComponentModel.Description("Displays an informational message form. (Use of QVB.Ui.UITools is preferred.)")> _
     Public Shared Sub InfoBox(ByVal title As String, ByVal text As String)
        ' Goes through MessageBox2, so the cursor is reset, and the empty pre and post text add
        ' nothing to the message.
        MessageBox2(title, text, MessageBoxButtons.OK, MessageBoxIcon.Information, "", "")
    End Sub

    <Global.System.ComponentModel.Description("Displays the Windows Open File dialog.")> _
    Public Shared Function GetOpenFileName(ByVal title As String, ByVal initialDirectory As String, _
            ByVal defaultFileName As String, ByVal defaultExtension As String, ByVal filter As String) _
            As FileDialogResult
        ' Initialize and setup dialog box, return results
        Dim dlg As New System.Windows.Forms.OpenFileDialog

        Try
            ' Single selection with no read-only box; the shared setup and the display itself
            ' happen in GetFileName.
            dlg.Multiselect = False
            dlg.ShowReadOnly = False

            GetOpenFileName = GetFileName(dlg, title, initialDirectory, defaultFileName, defaultExtension, filter)
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' Finally disposes the dialog after success or failure, while any error is rethrown as
            ' QVBException.
            dlg.Dispose()
        End Try
    End Function

    <Global.System.ComponentModel.Description("Displays the Windows Save File dialog.")> _
    Public Shared Function GetSaveFileName(ByVal title As String, ByVal initialDirectory As String, _
            ByVal defaultFileName As String, ByVal defaultExtension As String, ByVal filter As String) _
         As FileDialogResult

        Dim dlg As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog

        Try
            ' OverwritePrompt asks the user before an existing file is replaced.
            dlg.OverwritePrompt = True

            GetSaveFileName = GetFileName(dlg, title, initialDirectory, defaultFileName, defaultExtension, filter)
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            dlg.Dispose()
        End Try

    End Function

    Private Shared Function GetFileName(ByVal objDialog As FileDialog, ByVal title As String, _
                                        ByVal initialDirectory As String, ByVal defaultFileName As String, _
                                        ByVal defaultExtension As String, ByVal filter As String) As FileDialogResult
        Dim dlgResults As DialogResult

        ' Starts from the cancelled result, an empty name and FilterIndex -1, which is returned
        ' unless the user confirms.
        GetFileName = New FileDialogResult
        GetFileName.FileName = ""
        GetFileName.FilterIndex = -1

        With objDialog
            .Title = title
            .CheckPathExists = True
            .DefaultExt = defaultExtension
            .DereferenceLinks = True
            .Filter = filter
            .FilterIndex = 0
            ' With RestoreDirectory False, the process current directory can move to wherever the
            ' user browsed, and later relative paths and the fallback below will see that.
            .RestoreDirectory = False
            .ShowHelp = False
            .SupportMultiDottedExtensions = True
            .ValidateNames = True   ' Shows error if invalid characters are in the string

            ' A save dialog is pre-filled with defaultFileName and accepts new names, while an
            ' open dialog starts blank and only accepts existing files.
            If TypeOf objDialog Is SaveFileDialog Then
                .CheckFileExists = False
                .FileName = defaultFileName
            Else
                .CheckFileExists = True
                .FileName = ""
            End If

            ' Bypass an exception error
            If initialDirectory = "" OrElse Not My.Computer.FileSystem.DirectoryExists(initialDirectory) Then
                ' An empty, null or missing initialDirectory falls back to the current directory.
                .InitialDirectory = My.Computer.FileSystem.CurrentDirectory
            Else
                .InitialDirectory = initialDirectory
            End If

            ' Retrieve user's answer
            dlgResults = .ShowDialog()

            ' On OK, the chosen name and the filter index the dialog reports, which is 1-based in
            ' WinForms, are returned; any other result gives "" and -1.
            If (dlgResults = System.Windows.Forms.DialogResult.OK) Then
                GetFileName.FileName = objDialog.FileName
                GetFileName.FilterIndex = objDialog.FilterIndex
            Else
                GetFileName.FileName = ""
                GetFileName.FilterIndex = -1
            End If
        End With
    End Function

    <Global.System.ComponentModel.Description("Displays an error message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Sub ErrorBox(ByVal title As String, ByVal ex As Exception, ByVal currentMethod As System.Reflection.MethodBase)
        ' Short form: no post text and not critical, so the message gets the exclamation icon.
        ErrorBox(title, ex, currentMethod, "", False)
    End Sub

    <Global.System.ComponentModel.Description("Displays an error message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Sub ErrorBox(ByVal title As String, ByVal ex As Exception, ByVal currentMethod As System.Reflection.MethodBase, ByVal postText As String, ByVal criticalError As Boolean)
        Dim errorMessage As String
        Dim type As MessageBoxIcon

        If ex Is Nothing Then
            ' A null exception is replaced with one carrying ErrorUnknown, so a message can still
            ' be shown.
            ex = New QVBException(My.Resources.ErrorUnknown)
        End If

        ' Extract root error information
        errorMessage = GetErrorMessage(ex)
        ' Set severity level
        type = MessageBoxIcon.Exclamation
        If criticalError Then
            type = MessageBoxIcon.Error
        End If

        ' Label error... & Show error
        CursorDefault()
        MessageBox2(title, errorMessage, MessageBoxButtons.OK, type, "", postText)
    End Sub

    Private Shared Function GetErrorMessage(ByVal ex As Exception) As String
        Dim errorMessage As String

        ' The message is trimmed, an empty one replaced by ErrorUnknown, and a period added unless
        ' it already ends with "." or "!", so "Bad value" becomes "Bad value."; an
        ' OverflowException or a subclass of it gets the ErrorOverflow text after two spaces
        ' before the ErrorMessage resource wraps it all.
        errorMessage = ex.Message.Trim
        If errorMessage.Length = 0 Then
            errorMessage = My.Resources.ErrorUnknown
        End If
        If (Not (errorMessage.EndsWith(".", StringComparison.OrdinalIgnoreCase))) AndAlso (Not (errorMessage.EndsWith("!", StringComparison.OrdinalIgnoreCase))) Then
            errorMessage = (errorMessage + ".")
        End If
        If TypeOf ex Is OverflowException Then
            errorMessage = (errorMessage + ("  " + My.Resources.ErrorOverflow))
        End If
        errorMessage = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ErrorMessage, errorMessage)
        Return errorMessage
    End Function

    Private Shared Function GetErrorDetails(ByVal ex As Exception, ByVal currentMethod As System.Reflection.MethodBase) As String
        Dim errorDetails As String
        Dim methodName As String

        ' Extract root origination information
        errorDetails = ""
        ' TargetSite is Nothing for an exception that was never thrown, so only its Source is used
        ' then.
        If ex.TargetSite Is Nothing Then
            errorDetails = ex.Source
        Else
            ' Otherwise the origin is the declaring type's full name plus the method name, such as
            ' "MyApp.Loader.Read"; without a declaring type, Source and " -> " come first, and an
            ' empty method name becomes UnknownMethod.
            If ex.TargetSite.DeclaringType IsNot Nothing Then
                errorDetails = (ex.TargetSite.DeclaringType.FullName + ".")
            Else
                errorDetails = (ex.Source + " -> ")
            End If
            If Not (ex.TargetSite.Name = "") Then
                errorDetails = (errorDetails + ex.TargetSite.Name)
            Else
                errorDetails = (errorDetails + My.Resources.UnknownMethod)
            End If
        End If
        ' Extract current method information
        methodName = currentMethod.Name
        ' The current method is qualified the same way, and both parts fill the ErrorDetails
        ' resource format.
        If currentMethod.DeclaringType IsNot Nothing Then
            methodName = (currentMethod.DeclaringType.FullName + ("." + methodName))
        End If
        Return String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.ErrorDetails, errorDetails, methodName)
    End Function

    <Global.System.ComponentModel.Description("Changes the Cursor to a 'Wait' cursor.")> _
    Public Shared Sub CursorWait()
        ' Pair with CursorDefault; MessageBox2 and ErrorBox call CursorDefault themselves before
        ' showing anything.
        Cursor.Current = Cursors.WaitCursor
    End Sub

    <Global.System.ComponentModel.Description("Changes the Cursor to a 'Default' cursor.")> _
    Public Shared Sub CursorDefault()
        Cursor.Current = Cursors.Default
    End Sub

    <Global.System.ComponentModel.Description("Displays a basic message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function MessageBox2(ByVal title As String, ByVal prompt As String) As DialogResult
        ' The shorter overloads all forward to the seven-argument one, filling in OK, Button1 as
        ' default, Information and empty pre and post text as needed.
        Return MessageBox2(title, prompt, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information, "", "")
    End Function

    <Global.System.ComponentModel.Description("Displays a basic message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function MessageBox2(ByVal title As String, ByVal prompt As String, _
                                       ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox2(title, prompt, buttons, MessageBoxDefaultButton.Button1, icon, "", "")
    End Function

    <Global.System.ComponentModel.Description("Displays a basic message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function MessageBox2(ByVal title As String, ByVal prompt As String, _
                                       ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                                       ByVal preText As String, ByVal postText As String) As DialogResult
        Return MessageBox2(title, prompt, buttons, MessageBoxDefaultButton.Button1, icon, preText, postText)
    End Function

    <Global.System.ComponentModel.Description("Displays a basic message form. (Use of QVB.Ui.UITools is preferred.)")> _
    Public Shared Function MessageBox2(ByVal title As String, ByVal prompt As String, _
                                       ByVal buttons As MessageBoxButtons, ByVal defaultButton As MessageBoxDefaultButton, _
                                        ByVal icon As MessageBoxIcon, _
                                       ByVal preText As String, ByVal postText As String) As DialogResult
        Dim msg As String

        msg = prompt
        ' preText <> "" is false for Nothing too, so only non-empty extra text is added, set off
        ' by a blank line: pre "Note" with prompt "Saved" gives "Note", an empty line, then
        ' "Saved".
        If preText <> "" Then
            msg = preText + vbCr + vbLf + vbCr + vbLf + msg
        End If
        If postText <> "" Then
            msg = msg + vbCr + vbLf + vbCr + vbLf + postText
        End If

        ' Reset cursor then show message box
        CursorDefault()
        MessageBox2 = MessageBox.Show(msg, title, buttons, icon, defaultButton)

    End Function

#End Region

#Region "  Windows Form Related  "
    <Global.System.ComponentModel.Description("Returns the average width of a single character in pixels, based on a Font object.")> _
    Public Shared Function GetCharWidth(ByVal font As System.Drawing.Font) As Integer
        'Uses a fixed sample length to account for uneven character widths.
        Dim w As Integer
        Dim Proposed As New System.Drawing.Size(Integer.MaxValue, Integer.MaxValue)
        Dim flg As TextFormatFlags = TextFormatFlags.NoPadding
        ' Measures 1000 zeros with no padding and an unbounded size so nothing wraps, then
        ' divides, so a 7000-pixel run gives 7; the long run spreads the rounding of one glyph
        ' over 1000 characters, and the result is the width of the digit 0 rounded by CInt.
        w = CInt(TextRenderer.MeasureText(StrDup(1000, "0"c), font, Proposed, flg).Width / 1000)
        GetCharWidth = w
    End Function

    <Global.System.ComponentModel.Description("Returns Screen object that contains a Form.")> _
    Public Shared Function GetCurrentScreen(ByVal currentForm As System.Windows.Forms.Form) As System.Windows.Forms.Screen
        If currentForm IsNot Nothing Then
            ' Screen.FromHandle picks the screen holding the largest part of the window, and
            ' reading Handle creates the window handle if it doesn't exist yet.
            Return Screen.FromHandle(currentForm.Handle)
        Else
            Return Nothing
        End If
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
      Public Shared Sub SetFormOnScreen(ByVal currentForm As System.Windows.Forms.Form, ByVal screen As System.Windows.Forms.Screen)
        If currentForm IsNot Nothing AndAlso screen IsNot Nothing Then
            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            left = currentForm.Left
            top = currentForm.Top
            width = currentForm.Width
            height = currentForm.Height

            With screen
                ' The form is first shrunk to fit the working area, then moved so its right and
                ' bottom edges are inside it, and finally its left and top are pushed inside.
                width = Math.Min(width, .WorkingArea.Width)
                height = Math.Min(height, .WorkingArea.Height)

                ' With a working area from 0 to 1920, a 600-wide form at left 1500 would end at
                ' 2100, so left becomes 1320.
                If left + width > .WorkingArea.Right Then
                    left = .WorkingArea.Right - width
                End If
                ' The left and top clamps come last, so they win over the right and bottom limits.
                left = Math.Max(left, .WorkingArea.Left)

                If top + height > .WorkingArea.Bottom Then
                    top = .WorkingArea.Bottom - height
                End If
                top = Math.Max(top, .WorkingArea.Top)
            End With

            ' SetBounds applies the new position and size in one call.
            currentForm.SetBounds(left, top, width, height)

        End If
    End Sub

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Private Shared Function AllPrinters() As System.Drawing.Printing.PrinterSettings.StringCollection
        Return System.Drawing.Printing.PrinterSettings.InstalledPrinters
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Private Shared Function DefaultPrinterSettings() As System.Drawing.Printing.PrinterSettings
        Dim defaultSettings As System.Drawing.Printing.PrinterSettings = Nothing

        ' Each installed printer name gets its own PrinterSettings, and the first that reports
        ' IsDefaultPrinter is returned; Nothing means no printer is marked as the default.
        For Each printerName As String In AllPrinters()
            Dim ps As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
            ps.PrinterName = printerName
            If ps.IsDefaultPrinter Then
                defaultSettings = ps
                Exit For
            End If
        Next

        Return defaultSettings
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function DefaultPrinterName() As String
        Try
            Dim defaultSettings As System.Drawing.Printing.PrinterSettings = DefaultPrinterSettings()

            ' No default printer gives "".
            If (defaultSettings Is Nothing) Then
                Return ""
            Else
                Return defaultSettings.PrinterName
            End If
        Catch ex As Exception
            ' Errors from querying printers are rethrown as QVBException with a note about the
            ' print spooler appended.
            Throw New QVBException(ex.Message + ": There may be a problem with your print spooler or other printer settings")
        End Try
    End Function

    <Global.System.ComponentModel.Description("Shows the Windows Color dialog.")> _
    Public Shared Function GetColor(ByVal currentColor As System.Drawing.Color) As System.Drawing.Color
        Dim dialog As System.Windows.Forms.ColorDialog = New System.Windows.Forms.ColorDialog
        Try
            dialog.Color = currentColor
            ' Color is read whatever the user chose; ColorDialog changes it only on OK, so
            ' cancelling returns the color passed in.
            dialog.ShowDialog()
            Return dialog.Color
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            If dialog IsNot Nothing Then
                dialog.Dispose()
            End If
        End Try
    End Function

    <Global.System.ComponentModel.Description("Shows the Windows Font dialog.")> _
        Public Shared Function GetFont(ByVal currentFont As System.Drawing.Font, ByVal fixedPitchOnly As Boolean) As System.Drawing.Font

        ' Effects, color, script choice and vertical fonts are hidden, and sizes are limited to 6
        ' to 24 points.
        Using fd As New System.Windows.Forms.FontDialog
            fd.FontMustExist = True
            fd.AllowVerticalFonts = False
            fd.FixedPitchOnly = fixedPitchOnly
            fd.ShowColor = False
            fd.ShowEffects = False
            fd.MaxSize = 24
            fd.MinSize = 6
            fd.ShowApply = False
            fd.ShowHelp = False
            fd.AllowScriptChange = False
            fd.Font = currentFont
            ' As with GetColor, Font changes only on OK, so cancelling returns the font passed in.
            fd.ShowDialog()
            Return fd.Font
        End Using
    End Function


    <Global.System.ComponentModel.Description("Removes the endText from a string if the string ends with endText.")> _
    Public Shared Function FixEnd(ByVal value As String, ByVal endText As String) As String
        If value Is Nothing Then
            Throw New ArgumentNullException("value")
        End If

        If endText Is Nothing Then
            Throw New ArgumentNullException("endText")
        End If

        ' The match ignores case and only one copy is removed: ("a, b, ", ", ") gives "a, b", and
        ' ("x,,", ",") gives "x,". An empty endText matches every string and removes nothing.
        If value.EndsWith(endText, StringComparison.OrdinalIgnoreCase) Then
            Return value.Remove(value.Length - endText.Length)
        Else
            Return value
        End If
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function FixFont(ByVal font As System.Drawing.Font) As System.Drawing.Font
        If (font Is Nothing) Then
            Return Nothing
        End If

        Dim stringFont As System.Drawing.Font = Nothing
        Dim newFont As System.Drawing.Font = Nothing
        Try
            ' Builds a new Font with the same family, size, style and unit but an explicit
            ' character set byte; the passed font is not changed or disposed, and the caller owns
            ' the new one.
            stringFont = New System.Drawing.Font(font.FontFamily, font.Size, font.Style, font.Unit, CType(1, Byte))
            newFont = stringFont
            ' Clearing the local hands ownership to newFont, so the Finally block disposes nothing
            ' on success.
            stringFont = Nothing

            Return newFont
        Finally
            If stringFont IsNot Nothing Then
                stringFont.Dispose()
            End If
        End Try
    End Function

    <Global.System.ComponentModel.Description("Returns the short name of a Font as a string.")> _
    Public Shared Function GetFontShortName(ByVal font As System.Drawing.Font) As String
        Dim fontDescription As String

        If font Is Nothing Then
            Throw New ArgumentNullException("font")
        End If

        fontDescription = ""
        With font
            fontDescription = .Name
            ' The size goes through CStr, so its decimal separator follows the current culture.
            fontDescription = fontDescription & " (" & CStr(.SizeInPoints) & "pt, "
            If (.Style And FontStyle.Bold) = FontStyle.Bold Then
                fontDescription = fontDescription & "B, "
            End If
            If (.Style And FontStyle.Italic) = FontStyle.Italic Then
                fontDescription = fontDescription & "I, "
            End If
            If (.Style And FontStyle.Strikeout) = FontStyle.Strikeout Then
                fontDescription = fontDescription & "S, "
            End If
            If (.Style And FontStyle.Underline) = FontStyle.Underline Then
                fontDescription = fontDescription & "U, "
            End If

            ' Each style flag adds a letter and ", ", and FixEnd removes the last separator, so a
            ' bold, underlined 10pt Arial gives "Arial (10pt, B, U)" and a plain one gives "Arial
            ' (10pt)".
            fontDescription = FixEnd(fontDescription, ", ")
            fontDescription = fontDescription & ")"
        End With

        Return fontDescription
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function ActiveControl(ByVal container As System.Windows.Forms.ContainerControl) As System.Windows.Forms.Control

        If (container Is Nothing) Then
            Throw New System.ArgumentNullException("container")
        End If
        Dim ctrl As Windows.Forms.Control = container.ActiveControl
        ' Recurses while the active control has children and is itself a ContainerControl with an
        ' active control, such as a UserControl, so focus inside nested user controls resolves to
        ' the innermost focused control; a container that isn't a ContainerControl is returned as
        ' is.
        If ctrl IsNot Nothing AndAlso ctrl.HasChildren Then
            container = TryCast(ctrl, Windows.Forms.ContainerControl)
            If (Not (container Is Nothing)) AndAlso (Not (container.ActiveControl Is Nothing)) Then
                ctrl = ActiveControl(container)
            End If
        End If
        Return ctrl

    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function GetDGVAlignment(ByVal textAlignment As TextAlignmentType) As DataGridViewContentAlignment
        ' Converts by member name, so each TextAlignmentType name must also exist in
        ' DataGridViewContentAlignment, such as MiddleCenter; any other name makes Enum.Parse
        ' throw.
        Return CommonFunctions.ParseEnum(Of DataGridViewContentAlignment)(textAlignment.ToString)
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Sub SelectLastItem(ByVal listViewControl As System.Windows.Forms.ListView)
        If (listViewControl Is Nothing) Then
            Throw New System.ArgumentNullException("listViewControl")
        End If
        With listViewControl
            ' An empty list is left alone; otherwise the selection is cleared first, so only the
            ' last item ends up selected.
            If .Items.Count > 0 Then
                .SelectedItems.Clear()
                .Items(.Items.Count - 1).Selected = True
            End If
        End With
    End Sub

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Sub SelectFirstItem(ByVal listViewControl As System.Windows.Forms.ListView)
        If (listViewControl Is Nothing) Then
            Throw New System.ArgumentNullException("listViewControl")
        End If
        With listViewControl
            ' Same as SelectLastItem, but for the first item.
            If .Items.Count > 0 Then
                .SelectedItems.Clear()
                .Items(0).Selected = True
            End If
        End With
    End Sub
#End Region

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function FindAttribute(ByVal attributes() As Attribute, ByVal attributeType As System.Type) As Attribute
        If (attributes Is Nothing) Then
            Throw New System.ArgumentNullException("attributes")
        End If
        If (attributeType Is Nothing) Then
            Throw New System.ArgumentNullException("attributeType")
        End If
        For Each att As Attribute In attributes
            ' The type test is exact, so an attribute derived from attributeType is not matched;
            ' the first exact match is returned, or Nothing.
            If att.GetType Is attributeType Then
                Return att
            End If
        Next
        Return Nothing
    End Function

    <Global.System.ComponentModel.Description("Replaces all instances of oldValue with newValue, repeating until no more replacements can be made.")> _
    Public Shared Function RepeatReplace(ByVal text As String, ByVal oldValue As String, ByVal newValue As String) As String
        Dim lastString As String = text
        ' testString starts as text plus "1" so it differs from lastString and the loop runs at
        ' least once.
        Dim testString As String = text + "1"

        ' Replacement repeats until a pass leaves the text unchanged: "a", four spaces, "b" with
        ' two spaces replaced by one becomes "a", two spaces, "b" and then "a b".
        Do While lastString <> testString
            testString = lastString
            lastString = lastString.Replace(oldValue, newValue)
        Loop

        Return lastString
    End Function

    <Global.System.ComponentModel.Description("Executes a command or opens a file based on the file type.")> _
   Public Shared Function Shell(ByVal fileName As String) As System.Diagnostics.Process
        Return CommonFunctions.Shell(fileName, False, False)
    End Function

    <Global.System.ComponentModel.Description("Executes a command or opens a file based on the file type.")> _
        Public Shared Function Shell(ByVal fileName As String, ByVal showError As Boolean) As System.Diagnostics.Process
        Return CommonFunctions.Shell(fileName, showError, False)
    End Function

    <Global.System.ComponentModel.Description("Executes a command or opens a file based on the file type.")> _
Public Shared Function Shell(ByVal fileName As String, ByVal showError As Boolean, ByVal skipUrlCheck As Boolean) As System.Diagnostics.Process
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim theCommand As CommandLine = CommonFunctions.SplitCommandLine(fileName)

        If theCommand.ArgumentPart = "" AndAlso Not skipUrlCheck Then
            theCommand.CommandPart = CommonFunctions.ModifyCommand(theCommand.CommandPart)
        End If
        ' UseShellExecute lets documents, folders and URLs open with their registered handler, not
        ' just executables.
        With startInfo
            'Name of the program To run
            .FileName = theCommand.CommandPart

            'Arguments
            If theCommand.ArgumentPart <> "" Then .Arguments = theCommand.ArgumentPart

            'Use command-line Shell execute method
            .UseShellExecute = True

            ' ErrorDialog makes Windows show its own error dialog if the start fails.
            If showError Then
                .ErrorDialog = True
            End If
        End With
        Try
            ' With shell execution, Process.Start can return Nothing when no new process is
            ' started, for example when a handler that is already running takes the request.
            Return System.Diagnostics.Process.Start(startInfo)
        Catch ex As Exception
            ' With showError, the failure is swallowed and Nothing returned; otherwise the
            ' original exception is rethrown unchanged.
            If showError Then
                Return Nothing
            Else
                Throw
            End If
        End Try

    End Function

    ''' <summary>
    ''' Everything after the first space outside quotes becomes the argument part. Quote characters
    ''' are removed from the command part and kept in the arguments. Example: a quoted C:\My App\x.exe
    ''' followed by -a "b c" gives the command C:\My App\x.exe and the arguments -a "b c".
    ''' </summary>
    <HiddenAttribute(TriState.True)> _
     Public Shared Function SplitCommandLine(ByVal fileName As String) As CommandLine
        If (fileName Is Nothing) Then
            Throw New System.ArgumentNullException("fileName")
        End If
        Dim command() As String = {"", ""}
        Dim c As Char
        ' argument is the index into command, 0 for the command part and 1 for the arguments, and
        ' it never goes back to 0 once set.
        Dim argument As Integer = 0
        Dim place As Integer = 0
        Dim inQuotes As Boolean = False

        ' Initialize structure
        SplitCommandLine.CommandPart = ""
        SplitCommandLine.ArgumentPart = ""

        For place = 0 To fileName.Length - 1
            c = fileName.Chars(place)
            ' An unbalanced opening quote keeps the scan inside quotes to the end, so the whole
            ' text stays in the command part: a quote followed by C:\a b gives the command C:\a b
            ' and no arguments.
            If (c = """") Then
                If Not inQuotes Then
                    inQuotes = True
                Else
                    inQuotes = False
                End If
            End If

            If (c = " " And Not inQuotes) Then
                argument = 1
            End If

            ' The separating space itself is copied into the argument part, and the Trim below
            ' removes it.
            If (c <> """" OrElse argument = 1) Then
                command(argument) = command(argument) + c
            End If
        Next

        command(0) = command(0).Trim
        command(1) = command(1).Trim
        SplitCommandLine.CommandPart = command(0)
        SplitCommandLine.ArgumentPart = command(1)

    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
    Public Shared Function ModifyCommand(ByVal command As String) As String
        If (command Is Nothing) Then
            Throw New System.ArgumentNullException("command")
        End If

        If (Not (command.StartsWith("HTTP://", System.StringComparison.OrdinalIgnoreCase))) AndAlso (Not (command.StartsWith("HTTPS://", System.StringComparison.OrdinalIgnoreCase))) AndAlso (Not (My.Computer.FileSystem.FileExists(command))) AndAlso (Not (System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(command)))) Then
            command = ("http://" + command)
        End If

        Return command
    End Function

    <SafetyMark(TelreTro.QVB.ObjectBrowser.BrowserAttributes.SafetyMarkType.Unknown)> _
      Public Shared Function GetAllControls(ByVal form As System.Windows.Forms.Form) As Dictionary(Of String, System.Windows.Forms.Control)

        If (form Is Nothing) Then
            Throw New System.ArgumentNullException("form")
        End If
        Dim ctrl As System.Windows.Forms.Control
        Dim controls As New Dictionary(Of String, Control)

        For Each ctrl In form.Controls
            ' A top-level control whose name is already in the dictionary is skipped, so the
            ' first one found keeps the name.
            If Not controls.ContainsKey(ctrl.Name) Then
                controls.Add(ctrl.Name, ctrl)
            End If
            ' Children are walked depth-first through GetAllControls2, which adds to the same
            ' dictionary, so a name keeps the first control met in that order, with a parent's
            ' descendants coming before its later siblings; unnamed controls share the key "", so
            ' only the first of them is kept.
            If ctrl.HasChildren Then
                ' The returned dictionary is the same instance that was passed in.
                controls = GetAllControls2(ctrl, controls)
            End If
        Next
        Return controls
    End Function

    ''' <summary>
    ''' Adds every child of container and all their descendants to allControls in place, skipping
    ''' names already present; it returns that same dictionary, which is why the recursive call
    ''' below can ignore the return value.
    ''' </summary>
    Private Shared Function GetAllControls2(ByVal container As System.Windows.Forms.Control, ByVal allControls As Dictionary(Of String, System.Windows.Forms.Control)) As Dictionary(Of String, System.Windows.Forms.Control)
        Dim ctrl As System.Windows.Forms.Control

        For Each ctrl In container.Controls
            If Not allControls.ContainsKey(ctrl.Name) Then
                allControls.Add(ctrl.Name, ctrl)
            End If
            If ctrl.HasChildren Then GetAllControls2(ctrl, allControls)
        Next

        Return allControls
    End Function

End Class
