' Subclasses Windows Forms controls. A grid turns on buffered painting by the control itself. Two
' cell types carry a ShowBorder flag, and setting it to a new value invalidates just that cell so
' its grid repaints it. Only the combo-box cell overrides Paint to draw a sunken border from that
' flag; the text-box cell's flag only triggers the repaint. An empty column subclass adds no
' behavior. A rich text box prints a range of its characters per page through a native routine.
#Region "Imports"

Imports TelreTro.QVB.Common

#End Region

Namespace Controls

#Region "DataGridView2"

    Friend Class DataGridView2
        Inherits System.Windows.Forms.DataGridView

#Region "Constructor"

        Friend Sub New()
            MyBase.New()
            ' UserPaint with AllPaintingInWmPaint makes the control do all drawing, including the
            ' background erase, inside WM_PAINT. OptimizedDoubleBuffer draws into an off-screen
            ' buffer first, which reduces flicker. UpdateStyles applies the new bits to the
            ' existing window.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            UpdateStyles()
        End Sub

#End Region

    End Class

#End Region

#Region "DataGridViewTextBoxCell2"

    Friend Class DataGridViewTextBoxCell2
        Inherits System.Windows.Forms.DataGridViewTextBoxCell

#Region "Member Variables"

        ''' <summary>
        ''' Starts False, so a new cell shows no extra border until the flag is set.
        ''' </summary>
        Private _ShowBorder As Boolean = False

#End Region

#Region "Properties"

        Public Property ShowBorder() As Boolean
            Get
                Return _ShowBorder
            End Get
            Set(ByVal value As Boolean)
                ' Assigning the current value returns early and causes no repaint.
                If Not value = _ShowBorder Then
                    _ShowBorder = value
                    DataGridView.InvalidateCell(Me)
                End If
            End Set
        End Property

#End Region

    End Class

#End Region

#Region "DataGridViewComboBoxCell2"

    Friend Class DataGridViewComboBoxCell2
        Inherits System.Windows.Forms.DataGridViewComboBoxCell

#Region "Member Variables"

        Private _ShowBorder As Boolean = False

#End Region

#Region "Constructor"

#End Region

#Region "Methods"

        Protected Overloads Overrides Sub Paint( _
                ByVal graphics As System.Drawing.Graphics, _
                ByVal clipBounds As System.Drawing.Rectangle, _
                ByVal cellBounds As System.Drawing.Rectangle, _
                ByVal rowIndex As Integer, _
                ByVal elementState As DataGridViewElementStates, _
                ByVal value As Object, _
                ByVal formattedValue As Object, _
                ByVal errorText As String, _
                ByVal cellStyle As DataGridViewCellStyle, _
                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
                ByVal paintParts As DataGridViewPaintParts)

            If graphics Is Nothing Then
                Throw New System.ArgumentNullException("graphics")
            End If

            ' The base cell is painted first so that the border lines drawn below land on top of
            ' it.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

            ' If the _showBorder member variable is true, draw the borders manually.
            If ShowBorder Then
                ' The right and bottom edges subtract 1 so the lines fall on the cell's last
                ' pixel. For example, X = 10 and Width = 100 give right = 109, not 110, which
                ' would be the first pixel of the next cell.
                Dim left As Integer = cellBounds.X
                Dim right As Integer = cellBounds.X + cellBounds.Width - 1
                Dim top As Integer = cellBounds.Y
                Dim bottom As Integer = cellBounds.Y + cellBounds.Height - 1

                ' Dark top and left edges with light right and bottom edges give a sunken look.
                ' Each Using block disposes its pen once drawing ends.
                Using pn As New Pen(SystemColors.ControlDark)

                    graphics.DrawLine(pn, left, top, right, top)
                    graphics.DrawLine(pn, left, top, left, bottom)

                End Using

                Using pn As New Pen(SystemColors.ControlLight)

                    graphics.DrawLine(pn, right, top, right, bottom)
                    graphics.DrawLine(pn, left, bottom, right, bottom)

                End Using
            End If
        End Sub

#End Region

#Region "Properties"

        Public Property ShowBorder() As Boolean
            Get
                Return _ShowBorder
            End Get
            Set(ByVal value As Boolean)

                If Not value = _ShowBorder Then
                    _ShowBorder = value

                    DataGridView.InvalidateCell(Me)
                End If
            End Set
        End Property

#End Region
    End Class

#End Region

#Region "DataGridViewColumn2"

    ''' <summary>
    ''' Only calls the parameterless base constructor and adds no members.
    ''' </summary>
    Friend Class DataGridViewColumn2
        Inherits System.Windows.Forms.DataGridViewColumn

#Region "Constructor"

        Public Sub New()
            MyBase.New()

        End Sub

#End Region

#Region "Methods"

#End Region

    End Class

#End Region

#Region "PrintingRTB"

    ''' <summary>
    ''' Class to print rich text.
    ''' </summary>
    ''' <remarks>Declare a PrintDocument and assign this to its PrintPage event. In the event, handler call PrintRTB to do the hard yards.</remarks>
    Friend Class PrintingRTB
        Inherits System.Windows.Forms.RichTextBox
        Implements TelreTro.QVB.UI.Support.IPrintRTB

        ''' <summary>
        ''' Me.Handle is passed to the native routine. Reading Handle creates the control's window
        ''' if it does not exist yet.
        ''' </summary>
        Public Function PrintRTB(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer Implements TelreTro.QVB.UI.Support.IPrintRTB.PrintRTB
            ' returns the next printable character. If we aren't passing the last printable character, it's the next page.
            Return NativeMethods.RTFPrint(Me.Handle, charFrom, charTo, e)
        End Function

        ''' <summary>
        ''' Exposes the inherited TextLength through the interface, so code that holds only an
        ''' IPrintRTB can get an upper bound to pass as charTo.
        ''' </summary>
        Public Function TextLengthA() As Integer Implements TelreTro.QVB.UI.Support.IPrintRTB.TextLengthA
            Return TextLength
        End Function
    End Class

#End Region

End Namespace
