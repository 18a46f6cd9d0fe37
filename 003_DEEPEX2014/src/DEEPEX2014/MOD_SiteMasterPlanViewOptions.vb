' Holds the display switches and tag filter lists that control what a site master plan view shows.
Namespace DEEPEX2014
Public Module MOD_SiteMasterPlanViewOptions
    Public Class SiteMasterPlanViewOptions
        Public DoNotShowWhenTooSmall As Boolean = True
        Public ShowContourLegends As Boolean = True
        Public ShowContours As Boolean = True
        Public ShowInclinometers As Boolean = True
        Public ShowSensors As Boolean = True
        Public ShowTopoPoints As Boolean = True
        ''' <summary>
        ''' Off by default; the three lists below start empty instead of Nothing, so callers can add
        ''' to them right away.
        ''' </summary>
        Public ShowLimitedTopoPoints As Boolean = False
        Public ListTopoTags As List(Of String) = New List(Of String)
        Public ListInclino As List(Of String) = New List(Of String)
        Public ListSensorTags As List(Of String) = New List(Of String)

    End Class
End Module


End Namespace
