Imports System
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' ReturnsAttribute
  ''' 
  ''' The ReturnsAttribute is used to document the returns section of an item's 
  ''' XmlComments. This concept is borrowed from .Net and is used to replace the 
  ''' use of ' comments in the code.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)> _
  Public NotInheritable Class ReturnsAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' The empty default is always overwritten by the constructor, so a Nothing argument yields
    ''' Nothing. One returns section per item, not carried to derived members.
    ''' </summary>
    Private _ReturnsText As String = ""
    Public ReadOnly Property ReturnsText As String
      Get
        Return _ReturnsText
      End Get
    End Property

    ''' <summary>
    ''' -------------------------------------------------------------------------------
    ''' ReturnsAttribute Constructor
    ''' -------------------------------------------------------------------------------
    ''' </summary>
    Public Sub New(returnsText As String)
      _ReturnsText = returnsText
    End Sub
  End Class
End Namespace
