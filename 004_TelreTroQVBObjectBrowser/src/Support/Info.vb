Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Reflection

Namespace Support

    Public MustInherit Class InfoBase

#Region "Private Instance Fields"

        ''' <summary>
        ''' Me.GetType() gives the runtime type, so a subclass declared in another assembly passes
        ''' its own type rather than InfoBase.
        ''' </summary>
        Private _AssemblyInfo As New AssemblyInfo(Me.GetType(), My.Resources.AppTitle)

#End Region


#Region "Constructors"

        ''' <summary>
        ''' Initializes a new instance of the <see cref="TelreTro.QVB.ObjectBrowser.Support.InfoBase" /> class.
        ''' </summary>
        Protected Sub New()

        End Sub

#End Region


#Region "Public Properties"


        ''' <summary>
        ''' Gets the assembly info.
        ''' </summary>
        ''' <value>The assembly info.</value>
        Public ReadOnly Property AssemblyInfo() As AssemblyInfo
            Get
                ' Returns the same instance on every call, created once per object.
                Return _AssemblyInfo
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' A concrete subclass, since InfoBase cannot be created directly.
    ''' </summary>
    Public Class Info
        Inherits InfoBase

#Region "Constructors"

        ''' <summary>
        ''' Initializes a new instance of the <see cref="TelreTro.QVB.ObjectBrowser.Support.Info" /> class.
        ''' </summary>
        Public Sub New()

        End Sub

#End Region

    End Class

End Namespace
