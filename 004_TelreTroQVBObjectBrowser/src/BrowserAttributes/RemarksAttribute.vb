Imports System
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' RemarksAttribute
  ''' 
  ''' The RemarksAttribute is used to document the remarks section of an item's 
  ''' XmlComments. This concept is borrowed from .Net and is used to replace the 
  ''' use of ' comments in the code.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)> _
  Public NotInheritable Class RemarksAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' The constructor always replaces this empty default, so a Nothing argument yields Nothing.
    ''' Only one remarks section per item, and derived members do not inherit it.
    ''' </summary>
    Private _RemarksText As String = ""
    Public ReadOnly Property RemarksText As String
      Get
        Return _RemarksText
      End Get
    End Property

    ''' <summary>
    ''' -------------------------------------------------------------------------------
    ''' RemarksAttribute Constructor
    ''' -------------------------------------------------------------------------------
    ''' </summary>
    Public Sub New(remarksText As String)
      _RemarksText = remarksText
    End Sub
  End Class
End Namespace
