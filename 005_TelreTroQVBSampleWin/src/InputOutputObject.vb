Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Drawing

Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.Common.Settings

''' <summary>
''' SampleObject for Sample session
''' </summary>
''' <remarks>
''' There is nothing technically wrong with the way variables are implemented here, but
''' proper variable support should be implemented using properties. For example,
''' <code>
''' Public Property Text1() As String
'''     Get
'''         Return Me._Text1
'''     End Get
'''     Set(ByVal value As String)
'''         Me._Text1 = value
'''     End Set
''' End Property
''' Private _Text1 As String
''' </code>
''' In addition to code completion, this providea a convenient event that can be used to
''' keep the UI in sync with the object 
''' </remarks>
Public Class InputOutputObject
    Implements IQVBObject

#Region "Custom Events"
    ''' <summary>
    ''' Raised by the Text setters, RefreshPicture and SelectTab. For Text events Number holds which
    ''' value changed (1 to 3); the other events send 0 and an empty string.
    ''' </summary>
    Friend Event InputOutputEvent(ByVal Sender As Object, ByVal e As SampleObjectEventArgs)
#End Region

#Region "Variables"
    Private _Text1 As String
    Private _Text2 As String
    Private _Text3 As String
    Private _PictureBitmap As Bitmap
#End Region

#Region "New"
    ''' <summary>
    ''' Only the reference is kept, so drawing through PictureGraphics changes the caller's Bitmap
    ''' itself.
    ''' </summary>
    Friend Sub New(ByVal PictureBitmapObject As Bitmap)
        Me._PictureBitmap = PictureBitmapObject
    End Sub
#End Region

#Region "Properties"
    Public Property Text1() As String
        Get
            Return Me._Text1
        End Get
        Set(ByVal value As String)
            '-- Set local varible
            Me._Text1 = value
            '-- Raise event

            Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.Text, 1, value, Nothing)
            RaiseEvent InputOutputEvent(Me, e)
        End Set
    End Property
    ''' <summary>
    ''' Updates the value without raising InputOutputEvent, so a handler of that event can call it
    ''' without re-entering itself.
    ''' </summary>
    Public Sub SetText1(ByVal value As String)
        '-- Set local varible w/o event
        Me._Text1 = value
    End Sub


    Public Property Text2() As String
        Get
            Return Me._Text2
        End Get
        Set(ByVal value As String)
            '-- Set local varible
            Me._Text2 = value
            '-- Raise event

            Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.Text, 2, value, Nothing)
            RaiseEvent InputOutputEvent(Me, e)
        End Set
    End Property
    Public Sub SetText2(ByVal value As String)
        '-- Set local varible w/o event
        Me._Text2 = value
    End Sub

    Public Property Text3() As String
        Get
            Return Me._Text3
        End Get
        Set(ByVal value As String)
            '-- Set local varible
            Me._Text3 = value
            '-- Raise event

            Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.Text, 3, value, Nothing)
            RaiseEvent InputOutputEvent(Me, e)
        End Set
    End Property
    Public Sub SetText3(ByVal value As String)
        '-- Set local varible w/o event
        Me._Text3 = value
    End Sub

    Public ReadOnly Property PictureBitmap() As Bitmap
        Get
            Return Me._PictureBitmap
        End Get
    End Property
    ''' <summary>
    ''' Each call returns a new Graphics over the bitmap, which the caller should dispose. Drawing
    ''' raises no event; call RefreshPicture afterwards.
    ''' </summary>
    Public Function PictureGraphics() As Graphics
        Return Graphics.FromImage(MyClass.PictureBitmap)
    End Function
    ''' <summary>
    ''' This is the only notification that the picture changed.
    ''' </summary>
    Public Sub RefreshPicture()
        '-- Raise event
        Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.Picture, 0, "", Nothing)
        RaiseEvent InputOutputEvent(Me, e)
    End Sub

    Public Sub SelectTab()
        '-- Raise event
        Dim e As New SampleObjectEventArgs(SampleObjectEventArgs.SampleEventType.Tab, 0, "", Nothing)
        RaiseEvent InputOutputEvent(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' VB gets Basic-style lines (&amp; concatenation, Int(Rnd())); every other type gets
    ''' C-style lines with call parentheses. Each line starts with SuggestedName, so renaming it
    ''' changes every sample.
    ''' </summary>
    Public Function SampleEntries(ByVal compilerType As QVBCompilerType) As Collection(Of String) Implements IQVBObject.SampleEntries
        Select Case compilerType
            Case QVBCompilerType.VB
                Dim aryText As New Collection(Of String)
                aryText.Add(MyClass.SuggestedName & ".Text1 = ""Hello World!""")
                aryText.Add(MyClass.SuggestedName & ".Text2 = " & MyClass.SuggestedName & ".Text2 & ""_Again""")
                aryText.Add(MyClass.SuggestedName & ".Text3 = Now.ToString")
                ' Int(Rnd() * Width) gives a whole number from 0 to Width - 1, e.g. 0 to 199 for a
                ' 200 pixel wide bitmap, so each run draws a different line.
                aryText.Add(MyClass.SuggestedName & ".PictureGraphics.DrawLine(Pens.Yellow, Int(Rnd() * " & MyClass.SuggestedName & ".PictureBitmap.Size.Width), 0, Int(Rnd() * " & MyClass.SuggestedName & ".PictureBitmap.Size.Width), " & MyClass.SuggestedName & ".PictureBitmap.Size.Height)")
                aryText.Add(MyClass.SuggestedName & ".RefreshPicture")
                aryText.Add(MyClass.SuggestedName & ".SelectTab")

                Return aryText
            Case Else
                Dim aryText As New Collection(Of String)
                aryText.Add(MyClass.SuggestedName & ".Text1 = ""Hello World!""")
                aryText.Add(MyClass.SuggestedName & ".Text2 = " & MyClass.SuggestedName & ".Text2 + ""_Again""")
                aryText.Add(MyClass.SuggestedName & ".Text3 = DateTime.Now.ToString()")
                ' This draws a fixed diagonal from the top-left corner to the bottom-right corner.
                aryText.Add(MyClass.SuggestedName & ".PictureGraphics().DrawLine(Pens.Yellow, 0, 0, " & MyClass.SuggestedName & ".PictureBitmap.Size.Width, " & MyClass.SuggestedName & ".PictureBitmap.Size.Height)")
                aryText.Add(MyClass.SuggestedName & ".RefreshPicture()")
                aryText.Add(MyClass.SuggestedName & ".SelectTab()")
                Return aryText
        End Select
    End Function
    Public Function SuggestedName() As String Implements IQVBObject.SuggestedName
        Return "InputOutput"
    End Function
    Public Function SuggestedImports() As Collection(Of String) Implements IQVBObject.SuggestedImports
        Dim aryList As New Collection(Of String)
        aryList.Add("System.Drawing")
        Return aryList
    End Function
    ''' <summary>
    ''' This lists assembly file names to reference, while SuggestedImports lists namespaces.
    ''' </summary>
    Public Function RequiredAssemblies() As Collection(Of String) Implements IQVBObject.RequiredAssemblies
        Dim aryList As New Collection(Of String)
        aryList.Add("System.Drawing.dll")
        Return aryList
    End Function

#Region "Helper Functions"
    Public Function HasRequiredAssemblies() As Boolean Implements IQVBObject.HasRequiredAssemblies
        ' RequiredAssemblies builds a new list on each call, so this builds it twice. It always
        ' returns True here.
        If MyClass.RequiredAssemblies IsNot Nothing AndAlso MyClass.RequiredAssemblies.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function HasSampleEntries(ByVal compilerType As QVBCompilerType) As Boolean Implements IQVBObject.HasSampleEntries
        ' SampleEntries builds the list twice per call; both branches return six lines, so the
        ' result is always True.
        If MyClass.SampleEntries(compilerType) IsNot Nothing AndAlso MyClass.SampleEntries(compilerType).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function HasSuggestedImports() As Boolean Implements IQVBObject.HasSuggestedImports
        If MyClass.SuggestedImports IsNot Nothing AndAlso MyClass.SuggestedImports.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

End Class
