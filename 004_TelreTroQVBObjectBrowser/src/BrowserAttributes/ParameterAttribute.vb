Imports System
Namespace BrowserAttributes

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' ParameterAttribute
  ''' 
  ''' The ParameterAttribute is used to document the parameter section of an item's 
  ''' XmlComments. This concept is borrowed from .Net and is used to replace the 
  ''' use of ' comments in the code.
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  <AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)> _
  Public NotInheritable Class ParameterAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' AllowMultiple:=True lets an item carry one ParameterAttribute per documented parameter.
    ''' </summary>
    Private _ParameterText As String
    Public ReadOnly Property ParameterText As String
      Get
        Return _ParameterText
      End Get
    End Property

    Private _ParameterName As String
    Public ReadOnly Property ParameterName As String
      Get
        Return _ParameterName
      End Get
    End Property

    Private _ParameterDescription As String
    Public ReadOnly Property ParameterDescription As String
      Get
        Return _ParameterDescription
      End Get
    End Property

    ''' <summary>
    ''' -------------------------------------------------------------------------------
    ''' ParameterAttribute Constructor
    ''' -------------------------------------------------------------------------------
    ''' </summary>
    Public Sub New(parameterName As String, parameterDescription As String)
      ' VB string = treats Nothing as "", so both an empty and a Nothing name are stored as "?".
      If parameterName = "" Then
        _ParameterName = "?"
      Else
        _ParameterName = parameterName
      End If
      _ParameterDescription = parameterDescription
      ' This uses the raw name, not the "?" substitute, and Trim removes only outer whitespace. A
      ' name "" with description "x" gives ": x". A name "count" with description "" gives
      ' "count:".
      _ParameterText = (parameterName & ": " & parameterDescription).Trim
    End Sub
  End Class
End Namespace
