Imports System
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' SummaryAttribute
  ''' 
  ''' The SummaryAttribute is used to document the summary section of an item's 
  ''' XmlComments. This concept is borrowed from .Net and is used to replace the 
  ''' use of ' comments in the code.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)> _
  Public NotInheritable Class SummaryAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' The empty default is always replaced by the constructor, so passing Nothing leaves
    ''' SummaryText as Nothing rather than "". One summary per item, not inherited.
    ''' </summary>
    Private _SummaryText As String = ""
    Public ReadOnly Property SummaryText As String
      Get
        Return _SummaryText
      End Get
    End Property

    ''' <summary>
    ''' -------------------------------------------------------------------------------
    ''' SummaryAttribute Constructor
    ''' -------------------------------------------------------------------------------
    ''' </summary>
    Public Sub New(summaryText As String)
      _SummaryText = summaryText
    End Sub

  End Class
End Namespace
