' Holds the units manager options, a units item list and an auto-round flag, and moves them to and
' from My.Settings. The constructor calls Reset, so a new instance starts with a default list and
' AutoRound True without reading stored settings. Read then overlays the stored values, and Save
' writes them back. Attribute lookups give every property the units manager category and use its
' own name as the display name.
Imports System.ComponentModel
Imports TelreTro.QVB.Common.Settings.Support
Imports TelreTro.QVB.Common.SheetModel

Namespace Settings

<Serializable(), TypeConverter(GetType(SettingsConverter))> _
Public NotInheritable Class UnitsManagerSettings
    Implements ISettings

    Sub New()
        Reset()
    End Sub
    <Browsable(False)> _
    Public Property UnitsItemArray() As UnitsItemArray = Nothing

    <Browsable(False)> _
    Public Property AutoRound() As Boolean = True

    <Browsable(False)> _
    Public Property SaveUnitsItems() As Boolean = False

    Public Sub Read() Implements ISettings.Read
        With My.Settings
            AutoRound = .UMAutoRound
            UnitsItemArray = .UMUnitsItemArray
            ' A missing stored list is replaced by a default one, so UnitsItemArray is non-Nothing
            ' after Read.
            If (UnitsItemArray Is Nothing) Then
                UnitsItemArray = New UnitsItemArray
                UnitsItemArray.SetDefault()
            End If
        End With
    End Sub

    Public Sub Save() Implements ISettings.Save
        With My.Settings
            ' Refreshes the stored count from the actual item list before writing, so the two
            ' agree in the saved value; this method does not call My.Settings.Save itself.
            UnitsItemArray.UnitsItemCount = UnitsItemArray.UnitsItems.Count()
            .UMUnitsItemArray = UnitsItemArray
            .UMAutoRound = AutoRound
        End With
    End Sub

    Public Sub Reset() Implements ISettings.Reset
        UnitsItemArray = New UnitsItemArray
        UnitsItemArray.SetDefault()
        AutoRound = True
    End Sub

    Public Function CopyIMe() As ISettings Implements ISettings.CopyIMe
        Return Clone(Of UnitsManagerSettings)(Me)
    End Function

    Function CopyMe() As UnitsManagerSettings
        Return Clone(Of UnitsManagerSettings)(Me)
    End Function

    Private Function ISettings_GetAttributes(ByVal propertyName As String) As AttributePack Implements ISettings.GetAttributes
        Return New AttributePack(My.Resources.CategoryUnitsManager, propertyName)
    End Function

    Private Function ISettings_GetCategory(ByVal propertyName As String) As String Implements ISettings.GetCategory
        Return CType(Me, ISettings).GetAttributes(propertyName).Category
    End Function

    Private Function ISettings_GetDisplayName(ByVal propertyName As String) As String Implements ISettings.GetDisplayName
        Return CType(Me, ISettings).GetAttributes(propertyName).DisplayName
    End Function

End Class

End Namespace
