' Holds the browser window's serializable UI state: window bounds and maximized flag, two integer
' layout values, the keys of the currently selected object and member, and the access and
' visibility filter settings. The parameterless constructor keeps the declared defaults, and the
' other constructor sets every value at once. PartialReset returns everything except the bounds
' and maximized flag to those defaults.
Option Explicit On
Option Strict On

Imports System
Imports System.Math
Imports System.Resources
Imports System.Security
Imports System.Security.Permissions
Imports System.Drawing
Namespace Support


    <Serializable()> Public Class UIStateProperties
#Region " Variables "
        ''' <summary>
        ''' Shared by the property initializers and PartialReset so both start from the same
        ''' defaults.
        ''' </summary>
        Private Const VERTICAL_VALUE As Integer = 160
        Private Const HORIZONTAL_VALUE As Integer = 300
#End Region 'Variables

#Region " Properties "
        ''' <summary>
        ''' Assigning Nothing to the Rectangle structure gives its default value, not a null
        ''' reference.
        ''' </summary>
        Public Property Bounds() As System.Drawing.Rectangle = Nothing
        Public Property Maximized() As Boolean = False
        Public Property Vertical() As Integer = VERTICAL_VALUE
        Public Property Horizontal() As Integer = HORIZONTAL_VALUE
        Public Property CurrentObjectKey() As String = ""
        Public Property CurrentMemberKey() As String = ""
        Public Property AccessSetting() As AccessSetting = ObjectBrowser.Support.AccessSetting.ShowPublic
        Public Property VisibilitySetting() As VisibilitySetting = ObjectBrowser.Support.VisibilitySetting.ShowSafe
#End Region 'properties

#Region "New"
        ''' <summary>
        ''' Leaves every property at its initializer value.
        ''' </summary>
        Public Sub New()
            ' This is the entry point for deserialized objects.
        End Sub

        ' Used for creating UIStateProperties with given values
        Public Sub New(ByVal bounds As Rectangle, ByVal maximized As Boolean, _
           ByVal vertical As Integer, ByVal horizontal As Integer, _
           ByVal currentObjectKey As String, ByVal currentMemberKey As String, _
           ByVal accessSetting As AccessSetting, ByVal visibilitySetting As VisibilitySetting)
            With Me
                .Bounds = bounds
                .Maximized = maximized
                .Vertical = vertical
                .Horizontal = horizontal
                .CurrentObjectKey = currentObjectKey
                .CurrentMemberKey = currentMemberKey

                .AccessSetting = accessSetting
                .VisibilitySetting = visibilitySetting
            End With
        End Sub
#End Region '=New

#Region " PartialReset "
        ''' <summary>
        ''' Empty strings clear both selection keys, and the filters go back to ShowPublic and
        ''' ShowSafe, matching a freshly constructed instance.
        ''' </summary>
        Public Sub PartialReset()
            'Keep current GUI visual status: Bounds and Maximized
            With Me
                .Vertical = VERTICAL_VALUE
                .Horizontal = HORIZONTAL_VALUE
                .CurrentObjectKey = ""
                .CurrentMemberKey = ""
                .AccessSetting = ObjectBrowser.Support.AccessSetting.ShowPublic
                .VisibilitySetting = ObjectBrowser.Support.VisibilitySetting.ShowSafe
            End With
        End Sub
#End Region ' PartialReset
    End Class 'UIStateProperties 

End Namespace
