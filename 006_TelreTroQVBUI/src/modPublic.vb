' Defines the event-argument types the UI raises: FindEventArgs carries the latest search term,
' and TabChangedEventArgs carries the newly shown page type.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.OB
Imports TelreTro.SharedControls
#End Region

#Region "Event Args"

Friend Class FindEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Defaults to an empty string, so text comparisons on it do not meet Nothing unless it is
    ''' assigned that.
    ''' </summary>
    Friend Property FindText As String = ""
End Class
Friend Class TabChangedEventArgs
    Inherits EventArgs
    Friend Property CurrentPageType As CommonTypes.UIPageType
End Class
#End Region
#Region "Module Public"


#End Region
#Region "Module Private"

#End Region
