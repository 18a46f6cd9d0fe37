Namespace DEEPEX2014
Partial Module MOD_Slope3D
'
Private Sub Analyze2DBlockSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef BlockPoints As List(Of Dpoint), ByRef surface As SlidingSurface, ByVal Y As Double)
    ' Block surface in the 3D domain for the given cross section
    ' Set to a default value for now
    surface.FSrot = 1.5 + (Rnd() * 0.5)
    surface.FSrotExists = True
    surface.DR_Side = DriveSide
End Sub
Private Sub Analyze2DDirectionalBlockSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef BlockPoints As List(Of Dpoint), ByRef surface As SlidingSurface, ByRef projectionPlane As Plane3DSLP, ByRef slideDirection As Node3D)
    ' Set to a default value for now
    surface.FSrot = 1.5 + (Rnd() * 0.5)
    surface.FSrotExists = True
    surface.DR_Side = DriveSide
End Sub
Private Sub Analyze2DUserSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef UserSurface As SurfaceLine, ByRef surface As SlidingSurface, ByVal Y As Double)
    ' User-defined 2D surface in the context of 3D - Set to a default value for now
    surface.FSrot = 1.5 + (Rnd() * 0.5)
    surface.FSrotExists = True
    surface.DR_Side = DriveSide
End Sub
Private Sub Analyze2DDirectionalUserSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef UserSurface As SurfaceLine, ByRef surface As SlidingSurface, ByRef projectionPlane As Plane3DSLP, ByRef slideDirection As Node3D)
    ' Set to a default value for now
    surface.FSrot = 1.5 + (Rnd() * 0.5)
    surface.FSrotExists = True
    surface.DR_Side = DriveSide
End Sub
Private Sub Perform2DAutomaticSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByVal Y As Double)
    ' Critical sliding surface for the given cross section - Set to a default value for now
    SF.FSrot = 1.5 + (Rnd() * 0.5)
    SF.FSrotExists = True
    SF.DR_Side = DriveSide
End Sub
Private Sub Perform2DDirectionalAutomaticSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef projectionPlane As Plane3DSLP, ByRef slideDirection As Node3D)
    ' Critical sliding surface for the given cross section - Set to a default value for now
    SF.FSrot = 1.5 + (Rnd() * 0.5)
    SF.FSrotExists = True
    SF.DR_Side = DriveSide
End Sub


Private Sub Analyze2DSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef surface As SlidingSurface, ByVal Y As Double, Optional ByRef UsersurfaceLine As SurfaceLine = Nothing)
    ' Sets the drive side of the given 2D surface
    surface.DR_Side = DriveSide
End Sub
Private Sub Analyze2DDirectionalSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef surface As SlidingSurface, ByRef projectionPlane As Plane3DSLP, ByRef slideDirection As Node3D, ByRef P3 As Project3D_Deep, Optional ByRef UserSurfaceLine As SurfaceLine = Nothing)

End Sub


''' <summary>
''' The source surface is copied, then all four elevations of each slice are shifted by the ground
''' difference at that slice's left X between the two Y sections. Example: ground at 10 in the
''' source section and 11.5 in the target shifts every elevation by +1.5. X positions are unchanged,
''' and targetSurface.Slices must be set after CopyTo.
''' </summary>
Private Sub Adjust2DSurfaceForTopography(ByRef sourceSurface As SlidingSurface, ByRef targetSurface As SlidingSurface, ByVal sourceY As Double, ByVal targetY As Double, ByVal MyN As Integer, ByRef P3 As Project3D_Deep)
    ' Adjusts a 2D sliding surface for terrain differences between y planes
    ' Copy the basic properties
    sourceSurface.CopyTo(targetSurface)
    ' Adjust each slice for terrain differences
    For i As Integer = 0 To targetSurface.Slices.Length - 1
        ' Get 2D X-coordinate in the section
        Dim x As Double = targetSurface.Slices(i).Xs1
        ' Get ground elevations at both Y coordinates
        Dim groundElevSource As Double = P3.GetElevationAtPoint(MyN, x, sourceY)
        Dim groundElevTarget As Double = P3.GetElevationAtPoint(MyN, x, targetY)
        ' Calculate elevation difference
        Dim elevDiff As Double = groundElevTarget - groundElevSource
        ' Adjust the slice coordinates
        targetSurface.Slices(i).Zs1 += elevDiff
        targetSurface.Slices(i).Zs2 += elevDiff
        targetSurface.Slices(i).ZT1 += elevDiff
        targetSurface.Slices(i).ZT2 += elevDiff
    Next
End Sub
''' <summary>
''' This works like the Y-section version, but the ground is read at the point at distance x and z 0
''' in each plane, so the shift follows the terrain between column planes.
''' </summary>
Private Sub Adjust2DSurfaceForDirectionalTopography(ByRef sourceSurface As SlidingSurface, ByRef targetSurface As SlidingSurface, ByRef sourcePlane As Plane3DSLP, ByRef targetPlane As Plane3DSLP, ByRef slideDirection As Node3D, ByVal MyN As Integer, ByRef P3 As Project3D_Deep)
    ' Adjusts a 2D sliding surface for terrain differences between column planes in terms of elevation change
    ' Copy the basic properties
    sourceSurface.CopyTo(targetSurface)
    ' Adjust each slice for terrain differences
    For i As Integer = 0 To targetSurface.Slices.Length - 1
        ' Get 2D X-coordinate in the section
        Dim x As Double = targetSurface.Slices(i).Xs1
        ' Get the point and ground elevation in the source plane
        Dim sourcePoint As Node3D = GetPointInPlane(sourcePlane, x, 0)
        Dim groundElevSource As Double = P3.GetElevationAtPoint(MyN, sourcePoint.X, sourcePoint.Y)
        ' Get the point and ground elevation in the target plane
        Dim targetPoint As Node3D = GetPointInPlane(targetPlane, x, 0)
        Dim groundElevTarget As Double = P3.GetElevationAtPoint(MyN, targetPoint.X, targetPoint.Y)
        ' Calculate elevation difference
        Dim elevDiff As Double = groundElevTarget - groundElevSource
        ' Adjust the slice coordinates
        targetSurface.Slices(i).Zs1 += elevDiff
        targetSurface.Slices(i).Zs2 += elevDiff
        targetSurface.Slices(i).ZT1 += elevDiff
        targetSurface.Slices(i).ZT2 += elevDiff
    Next
End Sub
' Helper function to get a point in a plane
Private Function GetPointInPlane(ByRef plane As Plane3DSLP, ByVal x As Double, ByVal z As Double) As Node3D
    ' Convert plane coordinates to 3D
    Dim result As New Node3D(
        plane.Origin.X + x * plane.XAxis.X + z * plane.ZAxis.X,
        plane.Origin.Y + x * plane.XAxis.Y + z * plane.ZAxis.Y,
        plane.Origin.Z + x * plane.XAxis.Z + z * plane.ZAxis.Z)
    ' Origin + x x XAxis + z x ZAxis, the same mapping as Plane3DSLP.ConvertTo3D. Example: origin
    ' (0,0,0), XAxis (0.6,0.8,0), ZAxis (0,0,1), x 5 and z 2 give (3, 4, 2).
    Return result
End Function
End Module
End Namespace
