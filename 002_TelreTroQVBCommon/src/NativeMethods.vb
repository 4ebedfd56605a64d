Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes
Imports System.Drawing.Printing

''' <summary>
''' A class to open Win using System.InteropServices
''' </summary>
<SafetyMark(SafetyMarkType.FullInheritance)>
  Public NotInheritable Class NativeMethods
  ''' <summary>
  ''' The private constructor means the class is never instantiated; only its shared members are
  ''' used.
  ''' </summary>
  Private Sub New()
  End Sub

  Friend Const WM_LINEINDEX As Integer = &HBB
  Public Const WM_SETREDRAW As Integer = &HB
  Public Const IS_FALSE As Integer = &H0
  Public Const IS_TRUE As Integer = &H1
  Friend Const WM_USER As Integer = &H400
  Friend Const EM_SETTABSTOPS As Integer = &HCB
  ''' <summary>
  ''' Rich edit messages are numbered from WM_USER. For example, EM_GETSCROLLPOS is &amp;H400 +
  ''' &amp;HDD = &amp;H4DD.
  ''' </summary>
  Public Const EM_GETSCROLLPOS As Integer = (WM_USER + &HDD)
  Public Const EM_SETSCROLLPOS As Integer = (WM_USER + &HDE)
  Friend Const EM_FORMATRANGE As Integer = WM_USER + &H39
  Public Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
  Public Const MOUSEEVENTF_LEFTUP As Integer = &H4
  Friend Const MOUSEEVENTF_MIDDLEDOWN As Integer = &H20
  Friend Const MOUSEEVENTF_MIDDLEUP As Integer = &H40
  Friend Const MOUSEEVENTF_RIGHTDOWN As Integer = &H8
  Friend Const MOUSEEVENTF_RIGHTUP As Integer = &H10

  ' Structure conaining the print information
  Private Structure FORMATRANGE

    ''' <summary>
    ''' The field order must match the native FORMATRANGE layout, because RTFPrint marshals this
    ''' structure into unmanaged memory.
    ''' </summary>
    Friend hdc As IntPtr

    Friend hdcTarget As IntPtr

    Friend rc As RECT

    Friend rcPage As RECT

    Friend chrg As CHARRANGE

  End Structure

  ''' <summary>
  ''' Left, Top, Right, Bottom in the Win32 RECT order. RTFPrint fills these in twips.
  ''' </summary>
  Friend Structure RECT
    Friend Left As Integer
    Friend Top As Integer
    Friend Right As Integer
    Friend Bottom As Integer
  End Structure

  ' structure of characters to be printed out 
  Private Structure CHARRANGE

    ''' <summary>
    ''' Character positions of the range to render. This field order must match the native
    ''' CHARRANGE.
    ''' </summary>
    Friend cpMin As Integer

    Friend cpMax As Integer

  End Structure

  ''' <summary>
  ''' SendMessage
  ''' </summary>
  ''' <param name="hWnd"></param>
  ''' <param name="msg"></param>
  ''' <param name="wParam"></param>
  ''' <param name="lParam"></param>
  ''' <returns></returns>
  ''' <remarks>msdn for documentation</remarks>
  <DllImportAttribute("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
  Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
  End Function

  ''' <summary>
  ''' EM_GetScrollPos, EM_SetScrollPos
  ''' </summary>
  ''' <param name="hWnd"></param>
  ''' <param name="msg"></param>
  ''' <param name="wParam"></param>
  ''' <param name="lParam"></param>
  ''' <returns></returns>
  ''' <remarks>msdn for documentation</remarks>
  <DllImportAttribute("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
  Public Shared Function SendScrollPosMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As PointStructure) As IntPtr
  End Function

  ''' <summary>
  ''' SetCursorPos
  ''' </summary>
  ''' <param name="x"></param>
  ''' <param name="y"></param>
  ''' <returns></returns>
  ''' <remarks>msdn for documentation</remarks>
  <DllImportAttribute("User32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
  Public Shared Function SetCursorPos(ByVal x As Integer, ByVal y As Integer) As IntPtr
  End Function

  ' acquire the Cursor position
  <DllImportAttribute("User32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
  Public Shared Function GetCursorPos(ByRef lpPoint As PointStructure) As IntPtr
  End Function

  ''' <summary>
    ''' SendMessage for setting tabstops
    ''' </summary>
    ''' <param name="hwnd"></param>
    ''' <param name="wMsg"></param>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <returns></returns>
    ''' <remarks>msdn for documentation</remarks>
    <DllImport("User32", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
    Friend Shared Function SendTabStopMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam() As IntPtr) As IntPtr
    End Function

    ' programmatically right clicks. used for my MyOB project
    ' <param name="dwFlags"></param>
    ' <param name="dx"></param>
    ' <param name="cButtons"></param>
    ' <param name="dwExtraInfo"></param>
    ' <remarks>mouse_event 32bit Windows API function</remarks>
    <DllImport("user32", EntryPoint:="mouse_event", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Shared Sub MouseEvent(ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As IntPtr)
    End Sub
    '----------------------------------------------------------------------------------

  ' prints out the document.
  Public Shared Function RTFPrint(ByVal handle As IntPtr, ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer

    ' Renders the characters from charFrom to charTo into the margin area of the page. It
    ' returns the control's EM_FORMATRANGE result, which is the index after the last character
    ' that fitted, so a caller can start the next page there. It returns -1 when there are no
    ' page arguments.
    If e Is Nothing Then Return -1

    'range
    Dim cr As CHARRANGE
    cr.cpMin = charFrom
    cr.cpMax = charTo

    Dim fmtr As FORMATRANGE
    Dim renderhdc, lParam As IntPtr
    ' Print bounds are in hundredths of an inch and EM_FORMATRANGE expects twips (1440 per
    ' inch). For example, a margin of 100 becomes 1440.
    Dim ptrWp, inputRect, pageRect As RECT

    'calculate the area to render and print
    inputRect.Top = CInt(e.MarginBounds.Top * (1440 / 100))
    inputRect.Bottom = CInt(e.MarginBounds.Bottom * (1440 / 100))
    inputRect.Left = CInt(e.MarginBounds.Left * (1440 / 100))
    inputRect.Right = CInt(e.MarginBounds.Right * (1440 / 100))

    'calculate the size of the page
    pageRect.Top = CInt(e.PageBounds.Top * (1440 / 100))
    pageRect.Bottom = CInt(e.PageBounds.Bottom * (1440 / 100))
    pageRect.Left = CInt(e.PageBounds.Left * (1440 / 100))
    pageRect.Right = CInt(e.PageBounds.Right * (1440 / 100))

    ' The same device context is used for rendering and for measuring. It must be released at
    ' ReleaseHdc before the Graphics object can be drawn on again.
    renderhdc = e.Graphics.GetHdc()

    fmtr.chrg = cr
    fmtr.hdc = renderhdc
    fmtr.hdcTarget = renderhdc
    fmtr.rc = inputRect 'update the boundaries that needs to be updated
    fmtr.rcPage = pageRect 'the full page

    Dim res As New IntPtr(0)
    Dim wpar As New IntPtr(1)

    lParam = IntPtr.Zero

    ' The message takes a pointer, so the structure is copied to unmanaged memory. That memory
    ' is freed once SendMessage returns.
    lParam = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtr))

    Marshal.StructureToPtr(fmtr, lParam, False)

    ' A wParam of 1 makes the control render, not only measure.
    res = SendMessage(handle, EM_FORMATRANGE, wpar, lParam)

    Marshal.FreeCoTaskMem(lParam)

    e.Graphics.ReleaseHdc(renderhdc)

    Return res.ToInt32
  End Function

  ' my attempt at setting Tabstops in a Winform RichtextBox control
  Public Shared Sub SetTextBoxTabStops(ByVal textBoxHandle As IntPtr, ByVal chars As Integer)
    ' EM_SETTABSTOPS works in dialog units, about four per average character, so 4 chars gives
    ' 16. One entry, sent with wParam 1, sets a tab stop at every interval of that size.
    Dim tabstops(0) As IntPtr
    tabstops(0) = CType(chars * 4, IntPtr)
    ' the multiplier should be adjusted depending upon your font.
    SendTabStopMessage(textBoxHandle, EM_SETTABSTOPS, CType(1, IntPtr), tabstops)
  End Sub

End Class
