Namespace DEEPEX2014
''' <summary>
''' A soil zone of the 3D model: an extruded volume whose soil elements take another soil from
''' the stages where the zone is active (the 3D form of FEsoilzone). IsActive and SoilIndex hold
''' per stage whether the zone applies and the soil (index in the project soils) it gives.
''' </summary>
Public Class FEsoilzoneVolume3D
    Public Tag As String
    Public volume As FEgenericExtrudedVolume3D
    Public IsActive() As Boolean
    Public SoilIndex() As Integer

    Public Sub New(ByVal Tag As String, ByVal volume As FEgenericExtrudedVolume3D, ByVal IsActive() As Boolean, ByVal SoilIndex() As Integer)
        Me.Tag = Tag
        Me.volume = volume
        Me.IsActive = IsActive
        Me.SoilIndex = SoilIndex
    End Sub

    ''' <summary>True when the zone changes the soil of its elements at stage stg.</summary>
    Public Function MatChange(ByVal stg As Integer) As Boolean
        If IsActive Is Nothing OrElse stg > IsActive.GetUpperBound(0) Then Return False
        Return IsActive(stg) And SoilIndex(stg) > -1
    End Function
    ''' <summary>The soil index given at stage stg.</summary>
    Public Function MatIdChange(ByVal stg As Integer) As Integer
        Return SoilIndex(stg)
    End Function

    ''' <summary>
    ''' Collects the soil elements whose centroid lies inside the zone's volume into
    ''' volume.volumeElements, and their corner nodes into volume.volumeNodes.
    ''' </summary>
    Public Sub FindSoilNodesAndElements(ByRef soilElements As List(Of FEquadTetrahedral3D))
        volume.volumeElements.Clear()
        volume.volumeNodes.Clear()
        Dim seen As New HashSet(Of Integer)
        For Each e As FEquadTetrahedral3D In soilElements
            If volume.pointInVolume(e.xc, e.yc, e.zc) Then
                volume.volumeElements.Add(e)
                For Each n In {e.N1, e.N2, e.N3, e.N4}
                    If seen.Add(n.id) Then volume.volumeNodes.Add(n)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the material change of the zone's elements for stage stg. SoilIndex is the soil's
    ''' index in the project soils, which is its material number (recordMaterials; a layer's
    ''' elements write matid + 1 = that index), as the zone's body load and colour read it.
    ''' </summary>
    Public Sub recordStage(ByRef outputFile As IO.StreamWriter, ByVal stg As Integer, ByVal DisableStruct As Boolean)
        If Not MatChange(stg) Then Exit Sub
        For Each e As FEquadTetrahedral3D In volume.volumeElements
            outputFile.WriteLine("changeElementMaterial " & e.eleId & " " & SoilIndex(stg))
        Next
    End Sub

    Public Sub updateGraphics(ByVal stg As Integer)
        volume.updateGraphics(volume.Mycolor)
    End Sub
    ''' <summary>Draws the zone outline at the stages where it applies.</summary>
    Public Sub renderGraphics(ByVal stg As Integer)
        If MatChange(stg) Then volume.renderGraphics()
    End Sub
End Class
End Namespace
