Imports System
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' HiddenAttribute
  ''' 
  ''' The HiddenAttribute is used to mark items that should not be 
  ''' shown in the various object browsers.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=False)> _
  Public NotInheritable Class HiddenAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' UseDefault is never seen in practice: the only constructor always overwrites it.
    ''' </summary>
    Private _IsHidden As TriState = TriState.UseDefault
    ''' <summary>
    ''' TriState gives three values (True, False and UseDefault) rather than a plain Boolean, so an
    ''' item can also leave its visibility unspecified.
    ''' </summary>
    Public ReadOnly Property IsHidden As TriState
      Get
        Return _IsHidden
      End Get
    End Property

    ''' <summary>
    ''' -------------------------------------------------------------------------------
    ''' HiddenAttribute Constructor
    ''' -------------------------------------------------------------------------------
    ''' </summary>
    Public Sub New(isHidden As TriState)
      _IsHidden = isHidden
    End Sub

  End Class
End Namespace
