Imports System
Imports TelreTro.QVB.ObjectBrowser.Support
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' SafetyMarkAttribute
  ''' 
  ''' The SafetyMarkAttribute is used to flag items that have safety issues. Items 
  ''' that are flagged as Safe, Unsafe, Caution, Neutral, or Experimental use this 
  ''' attribute to document safety issues.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)> _
  Public NotInheritable Class SafetyMarkAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' The default is never seen in practice: the only constructor always replaces it with the
    ''' caller's value.
    ''' </summary>
    Private _SafetyMark As SafetyMarkType = SafetyMarkType.Neutral
    Public ReadOnly Property SafetyMark As SafetyMarkType
      Get
        Return _SafetyMark
      End Get
    End Property

    ''' <summary>
    ''' AllowMultiple:=False allows one mark per item, and Inherited:=False keeps derived classes
    ''' and overriding members from picking it up.
    ''' </summary>
    Public Sub New(safetyMark As SafetyMarkType)
      _SafetyMark = safetyMark
    End Sub

  End Class
End Namespace
