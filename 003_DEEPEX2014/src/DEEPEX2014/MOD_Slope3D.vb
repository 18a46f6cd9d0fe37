Imports OpenTK

Namespace DEEPEX2014
Module MOD_Slope3D

    ''' <summary>
    ''' Search settings for the 3D run. InitializeFrom2DSearch fills them from the 2D SlopeSearch,
    ''' and each surface generator overwrites Width3D with y3Dmax - y3Dmin.
    ''' </summary>
    Public Class SlopeSearch3D
        Public Type As Integer   ' 0=Bishop; 1=Janbu; 2=Morgenstern-Price
        Public nIter As Integer
        Public TOL As Double
        ' 2D search boundaries (cross-section plane)
        Public xL As Double
        Public xR As Double
        Public nX As Integer
        ''' <summary>
        ''' yMin and yMax are taken from the first and last entries of P3.D3_Levels, so that array
        ''' must hold at least one level.
        ''' </summary>
        Public yMin As Double
        Public yMax As Double  ' Y range for 3D
        Public nY As Integer
        ''' <summary>
        ''' zT and zB come from the 2D yT and yB, because the vertical axis of the section is Y in
        ''' 2D and Z in 3D. nZ likewise comes from the 2D nY.
        ''' </summary>
        Public zT As Double
        Public zB As Double
        Public nZ As Integer
        Public UseExactRadius As Boolean
        Public R_Start As Double
        Public R_Fin As Double
        Public nR As Integer
        Public IncludeAct As Boolean
        Public IncludePas As Boolean
        Public A_act As Double
        Public A_pas As Double
        ' Block surface analysis
        Public UseBlockAnalysis As Boolean
        ' 3D Analysis Parameters
        Public Width3D As Double      ' Width perpendicular to section (default to surrounding column width if not defined)
        Public DX As Double           ' Column width (for 3D calculations)
        Public DY As Double           ' Column width along Y-axis (perpendicular to slide direction)
        Public nMIN As Double         ' Minimum number of elements
        ' Support elements
        Public Use3DPiles As Boolean
        Public Use3DAnchors As Boolean
        Public Use3DWalls As Boolean
        ' 3D Options
        Public SlideDirectionAngle As Double      ' Angle of the direction of sliding in the horizontal plane
        Public AllowArbitraryDirection As Boolean ' Check if search arbitrary direction (angled with respect to slope section)
        ''' <summary>
        ''' Multiplies the summed side resistance of the two end columns. A value of 1.0 leaves it
        ''' unchanged and 0 removes it.
        ''' </summary>
        Public SideResistanceFactor As Double     ' Sidewall resistance factor
        ' Water conditions
        Public UseWaterTable As Boolean = False
        Public WaterTableType As Integer
        Public WaterElevation As Double
        Public PoreWaterRatio As Double
        Public UsePoreWaterRatio As Boolean = False
        Public PiezometricSurfaceID As Integer = -1   ' ID of the picked piezometric surface
    End Class

    ''' <summary>
    ''' Represents the connection between two adjacent slope columns in 3D stability analysis.
    ''' </summary>
    Public Class ColumnConnection
        ' Connected columns
        Public Column1 As SlopeColumn3D
        Public Column2 As SlopeColumn3D
        ' Contact properties
        Public ConnectionArea As Double                 ' Area of contact between columns
        Public ConnectionShearForce As Double           ' Shear force between columns
        Public ConnectionNormalForce As Double          ' Normal force between columns
        Public Cohesion As Double                       ' Soil connection cohesion
        Public FrictionAngle As Double                  ' Soil connection friction angle
        ' Constructor  
        Public Sub New(ByRef col1 As SlopeColumn3D, ByRef col2 As SlopeColumn3D)
            ' Contact area and strength are worked out once, here. Later edits to either column's
            ' slices or layers do not reach this connection until CreateColumnConnections builds a
            ' new one.
            Column1 = col1
            Column2 = col2
            ' Calculate contact area and strength properties
            CalculateConnectionProperties()
        End Sub
        ' Calculate connection properties based on two columns
        Private Sub CalculateConnectionProperties()
            ' Calculate contact area between the two columns
            ConnectionArea = CalculateContactArea()
            ' Calculate strength parameters along the connection
            CalculateStrengthProperties()
        End Sub
        ' Calculate the area of contact between the two columns
        Private Function CalculateContactArea() As Double
            ' For each slice of Column1, only the first Column2 slice whose X range overlaps it is
            ' used, and any later overlapping slices are ignored. The height is taken at the left
            ' edge of each slice (ZT1 - Zs1). Example: slice1 spans 0..2 with height 4 and slice2
            ' spans 1..3 with height 6, giving overlap 1 x mean height 5 = 5. The area is 0 when
            ' either column has no slices.
            Dim totalArea As Double = 0
            ' Make sure we have slice coordinates
            If Column1.Surface2D Is Nothing OrElse Column1.Surface2D.Slices Is Nothing OrElse Column2.Surface2D Is Nothing OrElse Column2.Surface2D.Slices Is Nothing Then
                Return 0
            End If
            ' Find corresponding slices near the connection
            For Each slice1 In Column1.Surface2D.Slices
                Dim slice2 As SlopeSlice = Nothing
                ' Find corresponding slice in Column2
                For Each curSlice2 In Column2.Surface2D.Slices
                    ' The test is inclusive, so slices that only touch (slice1.Xs2 =
                    ' curSlice2.Xs1) are matched and add zero width.
                    If slice1.Xs1 <= curSlice2.Xs2 AndAlso slice1.Xs2 >= curSlice2.Xs1 Then
                        slice2 = curSlice2
                        Exit For
                    End If
                Next
                If slice2 IsNot Nothing Then
                    ' Calculate overlap
                    Dim overlapStartX = Math.Max(slice1.Xs1, slice2.Xs1)
                    Dim overlapEndX = Math.Min(slice1.Xs2, slice2.Xs2)
                    Dim overlapWidth = overlapEndX - overlapStartX
                    ' Average height of slices at this location
                    Dim avgHeight1 = Math.Abs(slice1.ZT1 - slice1.Zs1)
                    Dim avgHeight2 = Math.Abs(slice2.ZT1 - slice2.Zs1)
                    Dim avgHeight = (avgHeight1 + avgHeight2) / 2.0
                    ' Add area of connection at this point
                    totalArea = totalArea + overlapWidth * avgHeight
                End If
            Next
            Return totalArea
        End Function
        ' Calculate the strength properties along the connection
        Private Sub CalculateStrengthProperties()
            ' Weighted averages based on connection area
            Dim totalArea As Double = 0.0
            ' totalArea here sums overlap heights along elevation, not areas. Each overlapping
            ' layer pair adds its overlap height times the mean of the two soils' c and FR.
            ' Example: a 2 unit overlap with c 10 and 20 adds 2 x 15 to totalCohesion and 2 to
            ' totalArea.
            Dim totalCohesion As Double = 0.0
            Dim totalFrictionAngle As Double = 0.0
            ' Check if we have soil layers
            If Column1.SoilLayers.Count = 0 OrElse Column2.SoilLayers.Count = 0 Then
                ' With no layers in either column, the connection falls back to c = 0 and a 30
                ' degree friction angle. Pairs that only touch at one elevation pass the test but
                ' add zero height.
                Cohesion = 0
                FrictionAngle = 30
                Return
            End If
            ' Process each soil layer at the connection
            For Each layer1 As SoilLayer3D In Column1.SoilLayers
                ' Find corresponding layers in Column2
                For Each layer2 As SoilLayer3D In Column2.SoilLayers
                    ' Check for overlap in elevation
                    If layer1.TopElev >= layer2.BottomElev AndAlso layer1.BottomElev <= layer2.TopElev Then
                        ' Calculate overlap
                        Dim topElev = Math.Min(layer1.TopElev, layer2.TopElev)
                        Dim bottomElev = Math.Max(layer1.BottomElev, layer2.BottomElev)
                        Dim height = topElev - bottomElev
                        ' Sum the connection area
                        totalArea = totalArea + height
                        ' Add weighted strength parameters
                        ' Note: We use average of both columns' properties
                        totalCohesion = totalCohesion + height * (layer1.Soil.c + layer2.Soil.c) / 2.0
                        totalFrictionAngle = totalFrictionAngle + height * (layer1.Soil.FR + layer2.Soil.FR) / 2.0
                    End If
                Next
            Next
            ' Calculate weighted averages
            If totalArea > 0 Then
                ' The averages are taken over the summed overlap height. If every overlap was zero
                ' height, the same fallback of c = 0 and 30 degrees applies below.
                Cohesion = totalCohesion / totalArea
                FrictionAngle = totalFrictionAngle / totalArea
            Else
                ' Default values if no overlap found
                Cohesion = 0
                FrictionAngle = 30
            End If
        End Sub
        ' Calculate shear and normal forces at the connection
        Public Sub CalculateForces()
            ' Initialize forces
            ConnectionNormalForce = 0
            ' Calculate average normal force from weight of columns
            ' For simplicity, we'll use the average of both columns' weight
            If Column1.Surface2D IsNot Nothing AndAlso Column1.Surface2D.Slices IsNot Nothing Then
                ' Calculate normal force based on column weight and angle
                For Each slice In Column1.Surface2D.Slices
                    ' Each Column1 slice adds half its Wn times the cosine of its base
                    ' inclination, and Column2 slices add nothing. The shear below is c x
                    ' ConnectionArea + N x tan(phi), with phi in degrees. Both forces are rebuilt
                    ' from zero on every call, so repeated calls do not accumulate.
                    ConnectionNormalForce += slice.Wn * 0.5 * Math.Cos(Math.Atan2(slice.Zs2 - slice.Zs1, slice.Xs2 - slice.Xs1))
                Next
            End If
            ' Calculate shear force based on Mohr-Coulomb criterion
            ' Tau = c + N*tan(phi)
            ConnectionShearForce = Cohesion * ConnectionArea + ConnectionNormalForce * Math.Tan(FrictionAngle * Math.PI / 180.0)
        End Sub
    End Class


    ''' <summary>
    ''' Represents a 3D sliding surface composed of multiple columns that can move together and apply forces on each other.
    ''' </summary>
    ''' <remarks>
    ''' This class models a 3D sliding surface with connected columns for slope stability analysis,
    ''' handling force transmission between adjacent columns and calculating rotational parameters.
    ''' </remarks>
    Public Class SlidingSurface3D
        ' Constituent columns of the 3D surface
        Public Columns() As SlopeColumn3D
        ''' <summary>
        ''' Holds one connection for each neighbouring pair (i, i + 1) in the order of Columns.
        ''' DistributeIntersliceForces relies on that order for its position factor.
        ''' </summary>
        Public Connections As New List(Of ColumnConnection)
        ' 3D parameters
        Public IntersliceFunction As Integer = 1  ' Control function type for 3D analysis
        ''' <summary>
        ''' Scales every modification factor in DistributeIntersliceForces. With function 3 the
        ''' applied factor is Lambda x 0.5.
        ''' </summary>
        Public Lambda As Double = 1.0             ' Lambda parameter for 3D effects
        ' FS values
        Public FSrot3D As Double       ' 3D rotational factor of safety
        Public FSrot2D As Double       ' 2D factor of safety (from original slice method)
        ' NEW: Directional sliding properties
        Public SlideDirection As New Node3D(1.0, 0.0, 0.0)       ' Direction vector of sliding
        Public ColumnDirection3D As New Node3D(0.0, 1.0, 0.0)  ' Direction vector along which columns extend
        ' Creates connections between adjacent columns
        Public Sub CreateColumnConnections()
            ' The list is cleared first so that repeated calls do not pile up duplicates. Fewer
            ' than two columns leave it empty, and n columns give n - 1 connections.
            Connections.Clear()
            ' Create connections between all adjacent columns
            If Columns Is Nothing OrElse Columns.Length < 2 Then Return
            For i As Integer = 0 To Columns.Length - 2
                Dim connection As New ColumnConnection(Columns(i), Columns(i + 1))
                Connections.Add(connection)
            Next
        End Sub
        ' Calculate inter-column forces based on 3D effects
        Public Sub CalculateIntersliceForces(FS As Double)
            ' Calculate forces between columns
            For Each connection In Connections
                ' CalculateForces resets each connection's shear before DistributeIntersliceForces
                ' scales it. The scaling is therefore applied once per call and does not compound
                ' across FS iterations.
                connection.CalculateForces()
            Next
            ' Modify forces based on 3D effects
            DistributeIntersliceForces(FS)
        End Sub
        ' Distribute forces based on function type
        Private Sub DistributeIntersliceForces(FS As Double)
            ' The surface generators in this class build at least 3 columns, giving at least 2
            ' connections, so the divisor Count - 1 below is at least 1.
            If Connections.Count = 0 Then Return
            ' Apply 3D effect function to modify shear forces
            For i As Integer = 0 To Connections.Count - 1
                Dim connection = Connections(i)
                ' Calculate position factor (0 at the first connection, 1 at the last)
                Dim posFactor As Double = CDbl(i) / CDbl(Connections.Count - 1)
                ' Calculate modification factor based on selected function
                Dim modFactor As Double = 0
                ' An IntersliceFunction outside 0..3 leaves modFactor at 0, which zeroes every
                ' connection shear.
                Select Case IntersliceFunction
                    Case 0 ' No 3D function (original 2D method)
                        modFactor = Lambda
                    Case 1 ' Half sine function (typical)
                        ' The factor is zero at both end connections and Lambda at the middle one.
                        ' With 5 connections the factors are 0, 0.707, 1, 0.707 and 0 times
                        ' Lambda.
                        modFactor = Lambda * Math.Sin(Math.PI * posFactor)
                    Case 2 ' Trapezoidal function
                        If posFactor >= 0.1 AndAlso posFactor <= 0.9 Then
                            ' Connections in the outer tenth at each end get 0. Inside that band
                            ' the half sine is stretched over 0.1..0.9, so posFactor 0.5 gives
                            ' sin(pi x 0.5) = 1 x Lambda.
                            modFactor = Lambda * Math.Sin(Math.PI * (posFactor - 0.1) / 0.8)
                        Else
                            modFactor = 0
                        End If
                    Case 3 ' Constant function
                        modFactor = Lambda * 0.5
                End Select
                ' Apply modification to connection shear force
                connection.ConnectionShearForce *= modFactor
            Next
        End Sub
        ' Copies a source sliding surface to this one
        Public Sub CopyTo(ByRef target As SlidingSurface3D)
            ' Copies the FS values, the directions, the rotation data and each column onto the
            ' target. The target's connections are then rebuilt rather than copied, so they point
            ' at the target's own columns and carry zero forces until CalculateIntersliceForces
            ' runs.
            target.FSrot3D = FSrot3D
            target.FSrot2D = FSrot2D
            target.IntersliceFunction = IntersliceFunction
            target.Lambda = Lambda
            ' Copy directional parameters
            If SlideDirection IsNot Nothing Then
                ' Vectors are built afresh from their components so that source and target hold
                ' separate direction objects.
                target.SlideDirection = New Node3D(SlideDirection.X, SlideDirection.Y, SlideDirection.Z)
            End If
            If ColumnDirection3D IsNot Nothing Then
                target.ColumnDirection3D = New Node3D(ColumnDirection3D.X, ColumnDirection3D.Y, ColumnDirection3D.Z)
            End If
            ' Copy columns
            If Me.Columns IsNot Nothing Then
                ' ReDim replaces the target's column array outright. When this surface has no
                ' columns, the target keeps whatever columns it already had.
                ReDim target.Columns(Me.Columns.Length - 1)
                For i As Integer = 0 To Me.Columns.Length - 1
                    target.Columns(i) = New SlopeColumn3D()
                    Me.Columns(i).CopyTo(target.Columns(i))
                Next
            End If
            ' Copy 3D rotation parameters
            If RotationAxis IsNot Nothing Then
                target.RotationAxis = New Vector3DX(RotationAxis.X, RotationAxis.Y, RotationAxis.Z)
            End If
            If RotationPoint IsNot Nothing Then
                target.RotationPoint = New Node3D(RotationPoint.X, RotationPoint.Y, RotationPoint.Z)
            End If
            target.RotationRadius = RotationRadius
            ' Create connections between columns
            target.CreateColumnConnections()
        End Sub
        ' Copies a 2D Sliding surface to a 3D surface type
        Public Sub Copy(ByRef source As SlidingSurface) ' source is a 2d surface
            ' Set the initial turning surface that will have no soil or soil layers
            ReDim Me.Columns(0)
            ' A 2D surface becomes one column at Y 0 with width 1 that holds a copy of it. Both FS
            ' values are set to the 2D FSrot, so the 3D/2D ratio of this surface is 1 until it is
            ' recalculated. Connections are cleared because a single column has no neighbour.
            Columns(0) = New SlopeColumn3D
            Columns(0).Y = 0
            Columns(0).Width = 1
            Columns(0).BasePoint = New Node3D(0.0, 0.0, 0.0)
            Columns(0).Surface2D = New SlidingSurface
            source.CopyTo(Columns(0).Surface2D)
            Me.FSrot2D = source.FSrot
            Me.FSrot3D = source.FSrot
            ' Clear connections
            Me.Connections.Clear()
        End Sub
        ' Rotation parameters for moment calculation
        Public RotationAxis As Vector3DX            ' Axis of rotation for moment calculation
        Public RotationPoint As Node3D              ' Center of rotation
        Public RotationRadius As Double             ' Average radius of rotation
        ' Calculate 3D rotation parameters
        Public Sub Calculate3DRotationParameters()
            ' An empty surface gets an axis along Y, a rotation point at the origin and a radius
            ' of 0, so later moment sums work on defined values.
            If Columns Is Nothing OrElse Columns.Length = 0 Then
                ' Default values for empty surface
                RotationAxis = New Vector3DX(0, 1, 0)  ' Default horizontal axis
                RotationPoint = New Node3D(0, 0, 0)    ' Origin
                RotationRadius = 0
                Return
            End If
            ' Calculate rotation axis - perpendicular to sliding direction
            If SlideDirection IsNot Nothing Then
                ' Create a perpendicular vector that's horizontal (for most slope stability cases)
                ' Cross product of Slide Direction and vertical gives perpendicular to sliding direction
                Dim verticalVector As New OpenTK.Vector3d(0, 0, 1)
                ' The axis is the slide direction crossed with vertical. Example: slide (1,0,0) x
                ' (0,0,1) = (0,-1,0). A vertical slide direction gives a zero vector, which
                ' Normalize leaves as it is.
                RotationAxis = Vector3DX.CrossProduct(SlideDirection, verticalVector)
                RotationAxis.Normalize()
            Else
                ' Default rotation axis (horizontal, perpendicular to X)
                RotationAxis = New Vector3DX(0, 1, 0)
            End If
            ' Calculate centroid of the surface (weighted average of slice positions)
            Dim totalArea As Double = 0
            ' The centroid is weighted by slice volume: mean height between ground and base x
            ' slice width x column width. Example: one slice with X 0..2, base at 0 and ground at
            ' 4, in a column at Y 0 with width 1, gives volume 8 and centre (1, 0.5, 2).
            Dim centroidX As Double = 0
            Dim centroidY As Double = 0
            Dim centroidZ As Double = 0
            ' Evaluate centroid based on slice properties as weight
            For Each column In Columns
                If column.Surface2D IsNot Nothing AndAlso column.Surface2D.Slices IsNot Nothing Then
                    For Each slice In column.Surface2D.Slices
                        ' Calculate slice center coordinates
                        Dim avgHeight = (slice.ZT1 + slice.ZT2) / 2.0 - (slice.Zs1 + slice.Zs2) / 2.0
                        Dim width = Math.Abs(slice.Xs2 - slice.Xs1)
                        Dim area = avgHeight * width * column.Width
                        ' Position of slice center
                        Dim sliceX = (slice.Xs1 + slice.Xs2) / 2.0
                        ' The slice is placed at mid-width of the column, taking Y as the column's
                        ' start edge.
                        Dim sliceY = column.Y + column.Width / 2.0
                        Dim sliceZ = (slice.ZT1 + slice.ZT2 + slice.Zs1 + slice.Zs2) / 4.0
                        ' Add weighted contribution to centroid
                        centroidX += sliceX * area
                        centroidY += sliceY * area
                        centroidZ += sliceZ * area
                        totalArea += area
                    Next
                End If
            Next
            ' Calculate centroid position
            If totalArea > 0 Then
                ' When the total volume is zero, the centroid stays at (0,0,0).
                centroidX /= totalArea
                centroidY /= totalArea
                centroidZ /= totalArea
            End If
            RotationPoint = New Node3D(centroidX, centroidY, centroidZ)
            ' Calculate average distance from centroid to rotation axis for all points
            RotationRadius = 0
            Dim numPoints As Integer = 0
            For Each column In Columns
                If column.Surface2D IsNot Nothing AndAlso column.Surface2D.Slices IsNot Nothing Then
                    For Each slice In column.Surface2D.Slices
                        ' Calculate points in 3D space
                        Dim leftPoint As New Node3D(slice.Xs1, column.Y, slice.Zs1)
                        Dim rightPoint As New Node3D(slice.Xs2, column.Y, slice.Zs2)
                        ' Measure distance from rotation axis for both points
                        Dim distLeft = PointToLineDistance(leftPoint, RotationPoint, RotationAxis)
                        Dim distRight = PointToLineDistance(rightPoint, RotationPoint, RotationAxis)
                        RotationRadius += distLeft + distRight
                        numPoints += 2
                    Next
                End If
            Next
            If numPoints > 0 Then
                RotationRadius /= numPoints
            End If
        End Sub
        ' Calculate distance from a point to a line
        Private Function PointToLineDistance(point As Node3D, linePoint As Node3D, lineDirection As Vector3DX) As Double
            ' Vector from line point to point
            Dim pointVector As New Vector3DX(point.X - linePoint.X,
                                     point.Y - linePoint.Y,
                                     point.Z - linePoint.Z)
            ' Cross product of pointVector and lineDirection
            Dim crossProduct = Vector3DX.CrossProduct(pointVector, lineDirection)
            ' Magnitude of cross product divided by magnitude of lineDirection
            Return crossProduct.Magnitude() / lineDirection.Magnitude()
        End Function
    End Class

    ' Helper class for 3D vector math
    Public Class Vector3DX
        ''' <summary>
        ''' A small mutable vector used for the moment arithmetic in this module.
        ''' </summary>
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Sub New(xValue As Double, yValue As Double, zValue As Double)
            Me.X = xValue
            Me.Y = yValue
            Me.Z = zValue
        End Sub
        ''' <summary>
        ''' This is the right-handed cross product. Swapping v1 and v2 reverses the sign of the
        ''' result.
        ''' </summary>
        Public Shared Function CrossProduct(v1 As Vector3DX, v2 As Vector3DX) As Vector3DX
            Return New Vector3DX(
                v1.Y * v2.Z - v1.Z * v2.Y,
                v1.Z * v2.X - v1.X * v2.Z,
                v1.X * v2.Y - v1.Y * v2.X
            )
        End Function
        ''' <summary>
        ''' This overload lets a Node3D direction be crossed with an OpenTK vertical without
        ''' converting it first.
        ''' </summary>
        Public Shared Function CrossProduct(v1 As Node3D, v2 As OpenTK.Vector3d) As Vector3DX
            Return New Vector3DX(
                v1.Y * v2.Z - v1.Z * v2.Y,
                v1.Z * v2.X - v1.X * v2.Z,
                v1.X * v2.Y - v1.Y * v2.X
            )
        End Function
        Public Shared Function DotProduct(v1 As Vector3DX, v2 As Vector3DX) As Double
            Return v1.X * v2.X + v1.Y * v2.Y + v1.Z * v2.Z
        End Function
        Public Function Magnitude() As Double
            Return Math.Sqrt(X * X + Y * Y + Z * Z)
        End Function
        ''' <summary>
        ''' A zero-length vector is left as it is instead of dividing by zero.
        ''' </summary>
        Public Sub Normalize()
            Dim mag As Double = Magnitude()
            If mag > 0 Then
                X /= mag
                Y /= mag
                Z /= mag
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Represents a column of slices in the 3D slope stability analysis.
    ''' This extends the standard 2D slice concept to include a depth dimension.
    ''' </summary>
    Public Class SlopeColumn3D
        ' Column position and dimensions
        Public Y As Double            ' Y-coordinate of the column (perpendicular to section)
        ''' <summary>
        ''' Width is measured along the column direction. The non-directional coordinate generator
        ''' offsets the back face by it in +Y.
        ''' </summary>
        Public Width As Double        ' Width of the column in Y direction
        Public BasePoint As New Node3D(0.0, 0.0, 0.0)    ' Reference point for the column
        ' References to the underlying 2D surface
        Public Surface2D As SlidingSurface
        ' Coordinates for 3D visualization
        Public SliceCoordinates As New List(Of SliceCoordinate3D)
        ' Side resistance forces at column boundaries
        Public SideResistance As Double
        ' Soil layers for 3D calculations
        Public SoilLayers As New List(Of SoilLayer3D)
        ' Determines soil layers for this 3D column
        Public Sub DetermineSoilLayers(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
            ' Clear existing soil layers
            SoilLayers.Clear()
            ' Get ground elevation at this X, Y
            Dim groundElev As Double = P3.GetElevationAtPoint(MyN, BasePoint.X, Y)
            ' Start at the ground and work down
            Dim currentElev As Double = groundElev
            ' The scan reaches at most 100 units below the ground at this column's BasePoint.X and
            ' Y.
            Dim minElev As Double = groundElev - 100.0 ' Arbitrary depth
            Dim currentSoil As Soil
            Dim bottomElev As Double
            ' Work down through soil layers
            While currentElev > minElev
                ' Get the soil at the top of the current layer
                currentSoil = SoilAt_XYZ(MyN, BasePoint.X, currentElev, DS, MyB, MySoils, UserCode, False, False, True, False, Nothing, P3, 0)
                ' When no soil can be found, the layers gathered so far are kept and the scan
                ' stops.
                If currentSoil Is Nothing Then
                    ' Can't determine soil at this point, exit
                    Return
                End If
                ' Move down in increments of 0.5 units until the soil type changes
                bottomElev = currentElev - 0.5
                ' Soil is sampled every 0.5 units downward, and a layer ends at the first sample
                ' whose TAG differs or that has no soil. Example: ground at 10 with soil A down to
                ' 7.2 gives samples 9.5 to 7.5 in A and 7.0 outside it, so the layer is 10 to 7.0
                ' and the next one starts at 7.0.
                Dim boundaryFound As Boolean = False
                ' If the bottom of the scan is reached without a boundary, bottomElev is at or
                ' below minElev and the outer loop ends after this layer is added.
                While bottomElev > minElev AndAlso Not boundaryFound
                    Dim checkSoil As Soil = SoilAt_XYZ(MyN, BasePoint.X, bottomElev, DS, MyB, MySoils, UserCode, False, False, True, False, Nothing, P3, 0)
                    If checkSoil Is Nothing OrElse checkSoil.TAG <> currentSoil.TAG Then
                        boundaryFound = True
                    Else
                        bottomElev -= 0.5
                    End If
                End While
                ' Create and add the current layer
                Dim soilLayer As New SoilLayer3D()
                soilLayer.TopElev = currentElev
                soilLayer.BottomElev = bottomElev
                soilLayer.Soil = currentSoil
                soilLayer.ColumnY = Y
                SoilLayers.Add(soilLayer)
                ' Start the next layer at the boundary
                currentElev = bottomElev
            End While
        End Sub
        ''' <summary>
        ''' Geometry, slice coordinates and layer records are rebuilt for the target. Each
        ''' SoilLayer3D is new, but its Soil points at the same Soil object as the source.
        ''' </summary>
        Public Sub CopyTo(ByRef target As SlopeColumn3D)
            target.Y = Me.Y
            target.Width = Me.Width
            target.SideResistance = Me.SideResistance

            If Me.BasePoint IsNot Nothing Then
                target.BasePoint = New Node3D(Me.BasePoint.X, Me.BasePoint.Y, Me.BasePoint.Z)
            End If

            If Me.Surface2D IsNot Nothing Then
                target.Surface2D = New SlidingSurface()
                Me.Surface2D.CopyTo(target.Surface2D)
            End If

            ' Copy slice coordinates
            target.SliceCoordinates = New List(Of SliceCoordinate3D)()
            For Each coord In Me.SliceCoordinates
                Dim newCoord As New SliceCoordinate3D()
                coord.CopyTo(newCoord)
                target.SliceCoordinates.Add(newCoord)
            Next

            ' Copy soil layers
            target.SoilLayers = New List(Of SoilLayer3D)()
            For Each layer In Me.SoilLayers
                Dim newLayer As New SoilLayer3D()
                newLayer.TopElev = layer.TopElev
                newLayer.BottomElev = layer.BottomElev
                newLayer.ColumnY = layer.ColumnY
                newLayer.Soil = layer.Soil
                target.SoilLayers.Add(newLayer)
            Next
        End Sub

        ' Creates 3D coordinates for visualization
        Public Sub GenerateSliceCoordinates()
            ' This builds one prism per slice from Y to Y + Width in the same order as Slices.
            ' Calculate3DColumnSideResistance depends on SliceCoordinates(i) matching Slices(i).
            SliceCoordinates.Clear()
            ' If there are no slices, exit
            If Surface2D Is Nothing OrElse Surface2D.Slices Is Nothing Then Return
            ' For each slice in the 2D section, create 3D coordinates
            For i As Integer = 0 To Surface2D.Slices.Length - 1
                Dim slice = Surface2D.Slices(i)
                Dim coordinate As New SliceCoordinate3D()
                ' Front face (at Y coordinate)
                coordinate.TopLeft = New Node3D(slice.Xs1, Y, slice.ZT1)
                coordinate.TopRight = New Node3D(slice.Xs2, Y, slice.ZT2)
                coordinate.TopLeftBack = New Node3D(slice.Xs1, Y + Width, slice.ZT1)
                coordinate.TopRightBack = New Node3D(slice.Xs2, Y + Width, slice.ZT2)
                coordinate.BottomLeft = New Node3D(slice.Xs1, Y, slice.Zs1)
                coordinate.BottomRight = New Node3D(slice.Xs2, Y, slice.Zs2)
                coordinate.BottomLeftBack = New Node3D(slice.Xs1, Y + Width, slice.Zs1)
                coordinate.BottomRightBack = New Node3D(slice.Xs2, Y + Width, slice.Zs2)
                ' Add to the collection
                SliceCoordinates.Add(coordinate)
            Next
        End Sub


        ' Creates 3D coordinates for visualization with directional support
        Public Sub GenerateSliceCoordinates(ByRef slideDirection As Node3D, ByRef ColumnDirection3D As Node3D)
            ' Section distance Xs is laid out from BasePoint along the horizontal components of
            ' slideDirection, and elevations are added to BasePoint.Z. The back face is offset by
            ' Width along ColumnDirection3D. Example: slide (0.6,0.8,0), BasePoint at the origin
            ' and Xs1 5 give (3, 4, Zs1). Column direction (-0.8,0.6,0) with width 2 then puts the
            ' back corner at (1.4, 5.2, Zs1).
            SliceCoordinates.Clear()
            ' If there are no slices, exit
            If Surface2D Is Nothing OrElse Surface2D.Slices Is Nothing Then Return
            ' For each slice in the 2D section, create 3D coordinates
            For i As Integer = 0 To Surface2D.Slices.Length - 1
                Dim slice = Surface2D.Slices(i)
                Dim coordinate As New SliceCoordinate3D()
                ' Calculate start and end points of the slice in 3D space based on direction
                Dim startPoint As New Node3D(
            BasePoint.X + slice.Xs1 * slideDirection.X,
            BasePoint.Y + slice.Xs1 * slideDirection.Y,
            BasePoint.Z + slice.Zs1)
                Dim endPoint As New Node3D(
            BasePoint.X + slice.Xs2 * slideDirection.X,
            BasePoint.Y + slice.Xs2 * slideDirection.Y,
            BasePoint.Z + slice.Zs2)
                Dim startPointT As New Node3D(
            BasePoint.X + slice.Xs1 * slideDirection.X,
            BasePoint.Y + slice.Xs1 * slideDirection.Y,
            BasePoint.Z + slice.ZT1)
                Dim endPointT As New Node3D(
            BasePoint.X + slice.Xs2 * slideDirection.X,
            BasePoint.Y + slice.Xs2 * slideDirection.Y,
            BasePoint.Z + slice.ZT2)
                ' Front face (at base point)
                coordinate.BottomLeft = startPoint
                coordinate.BottomRight = endPoint
                coordinate.TopLeft = startPointT
                coordinate.TopRight = endPointT
                ' Back face (offset in column direction)
                coordinate.BottomLeftBack = New Node3D(
            startPoint.X + Width * ColumnDirection3D.X,
            startPoint.Y + Width * ColumnDirection3D.Y,
            startPoint.Z + Width * ColumnDirection3D.Z)
                coordinate.BottomRightBack = New Node3D(
            endPoint.X + Width * ColumnDirection3D.X,
            endPoint.Y + Width * ColumnDirection3D.Y,
            endPoint.Z + Width * ColumnDirection3D.Z)
                coordinate.TopLeftBack = New Node3D(
            startPointT.X + Width * ColumnDirection3D.X,
            startPointT.Y + Width * ColumnDirection3D.Y,
            startPointT.Z + Width * ColumnDirection3D.Z)
                coordinate.TopRightBack = New Node3D(
            endPointT.X + Width * ColumnDirection3D.X,
            endPointT.Y + Width * ColumnDirection3D.Y,
            endPointT.Z + Width * ColumnDirection3D.Z)
                ' Add to the collection
                SliceCoordinates.Add(coordinate)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Represents a soil layer in the 3D column context
    ''' </summary>
    Public Class SoilLayer3D
        Public TopElev As Double
        Public BottomElev As Double
        Public ColumnY As Double          ' Y coordinate of the column
        Public Soil As Soil               ' Soil properties
    End Class

    ''' <summary>
    ''' Represents the 3D coordinates of a slice in the slope stability analysis
    ''' </summary>
    Public Class SliceCoordinate3D
        Public TopLeft As Node3D
        Public TopRight As Node3D
        Public TopLeftBack As Node3D
        Public TopRightBack As Node3D
        Public BottomLeft As Node3D
        Public BottomRight As Node3D
        Public BottomLeftBack As Node3D
        Public BottomRightBack As Node3D

        ''' <summary>
        ''' All eight corners of the source must be set before this is called.
        ''' </summary>
        Public Sub CopyTo(ByRef target As SliceCoordinate3D)
            target.TopLeft = New Node3D(Me.TopLeft.X, Me.TopLeft.Y, Me.TopLeft.Z)
            target.TopRight = New Node3D(Me.TopRight.X, Me.TopRight.Y, Me.TopRight.Z)
            target.TopLeftBack = New Node3D(Me.TopLeftBack.X, Me.TopLeftBack.Y, Me.TopLeftBack.Z)
            target.TopRightBack = New Node3D(Me.TopRightBack.X, Me.TopRightBack.Y, Me.TopRightBack.Z)
            target.BottomLeft = New Node3D(Me.BottomLeft.X, Me.BottomLeft.Y, Me.BottomLeft.Z)
            target.BottomRight = New Node3D(Me.BottomRight.X, Me.BottomRight.Y, Me.BottomRight.Z)
            target.BottomLeftBack = New Node3D(Me.BottomLeftBack.X, Me.BottomLeftBack.Y, Me.BottomLeftBack.Z)
            target.BottomRightBack = New Node3D(Me.BottomRightBack.X, Me.BottomRightBack.Y, Me.BottomRightBack.Z)
        End Sub
    End Class


    ''' <summary>
    ''' Plane class to handle the 2D and 3D transformations
    ''' </summary>
    Public Class Plane3DSLP
        ' Plane reference
        Public Origin As Node3D
        Public XAxis As Node3D
        Public ZAxis As Node3D ' This would be the Up direction
        Public YAxis As Node3D ' This would be the sliding direction
        ''' <summary>
        ''' Both input directions are normalised, and a zero vector is replaced by X (1,0,0) or Y
        ''' (0,1,0). ZAxis is XAxis x YAxis. In this class the slide direction is passed as xAxisDir
        ''' and the column direction as yAxisDir. Example: slide (1,0,0) with column (0,1,0) gives
        ''' ZAxis (0,0,1), pointing up. The axes are not made orthogonal, and parallel inputs leave
        ''' ZAxis at zero.
        ''' </summary>
        Public Sub New(originPoint As Node3D, xAxisDir As Node3D, yAxisDir As Node3D)
            ' Create a new plane with an origin and two axes
            Me.Origin = New Node3D(originPoint.X, originPoint.Y, originPoint.Z)
            ' Check Xaxis unit vector
            Dim magnitude As Double = Math.Sqrt(Math.Pow(xAxisDir.X, 2) + Math.Pow(xAxisDir.Y, 2) + Math.Pow(xAxisDir.Z, 2))
            If magnitude > 0 Then
                Me.XAxis = New Node3D(xAxisDir.X / magnitude, xAxisDir.Y / magnitude, xAxisDir.Z / magnitude)
            Else
                Me.XAxis = New Node3D(1, 0, 0)
            End If
            ' Check Yaxis unit vector
            Dim magnitude_y As Double = Math.Sqrt(Math.Pow(yAxisDir.X, 2) + Math.Pow(yAxisDir.Y, 2) + Math.Pow(yAxisDir.Z, 2))
            If magnitude_y > 0 Then
                Me.YAxis = New Node3D(yAxisDir.X / magnitude_y, yAxisDir.Y / magnitude_y, yAxisDir.Z / magnitude_y)
            Else
                Me.YAxis = New Node3D(0, 1, 0)
            End If
            ' Compute Z-axis as cross product of X and Y
            Me.ZAxis = New Node3D(
            Me.XAxis.Y * Me.YAxis.Z - Me.XAxis.Z * Me.YAxis.Y,
            Me.XAxis.Z * Me.YAxis.X - Me.XAxis.X * Me.YAxis.Z,
            Me.XAxis.X * Me.YAxis.Y - Me.XAxis.Y * Me.YAxis.X)
            ' Normalize Z-axis
            Dim magnZ As Double = Math.Sqrt(Math.Pow(Me.ZAxis.X, 2) + Math.Pow(Me.ZAxis.Y, 2) + Math.Pow(Me.ZAxis.Z, 2))
            If magnZ > 0 Then
                Me.ZAxis.X /= magnZ
                Me.ZAxis.Y /= magnZ
                Me.ZAxis.Z /= magnZ
            End If
        End Sub
        ''' <summary>
        ''' The point is projected onto XAxis and ZAxis, and the component along YAxis is dropped.
        ''' The returned Point2D.Y holds the plane's Z coordinate.
        ''' </summary>
        Public Function ConvertTo2D(point As Node3D) As Point2D
            ' Convert a 3D point to 2D coordinates in the plane
            ' Vector from origin to point
            Dim vec As New Node3D(point.X - Origin.X, point.Y - Origin.Y, point.Z - Origin.Z)
            ' Project onto X and Z axes
            Dim x As Double = vec.X * XAxis.X + vec.Y * XAxis.Y + vec.Z * XAxis.Z
            Dim z As Double = vec.X * ZAxis.X + vec.Y * ZAxis.Y + vec.Z * ZAxis.Z
            Return New Point2D(x, z)
        End Function
        ''' <summary>
        ''' This inverts ConvertTo2D for points lying in the plane, because ZAxis is a unit vector
        ''' normal to XAxis.
        ''' </summary>
        Public Function ConvertTo3D(point As Point2D) As Node3D
            ' Convert a 2D plane coordinate back to 3D space
            Return New Node3D(
            Origin.X + point.X * XAxis.X + point.Y * ZAxis.X,
            Origin.Y + point.X * XAxis.Y + point.Y * ZAxis.Y,
            Origin.Z + point.X * XAxis.Z + point.Y * ZAxis.Z)
        End Function
    End Class
    ''' <summary>
    ''' In the directional grid search, X holds the distance along the slide and Y holds the depth
    ''' of the circle centre.
    ''' </summary>
    Public Class Point2D
        Public X As Double
        Public Y As Double
        Public Sub New(xValue As Double, yValue As Double)
            Me.X = xValue
            Me.Y = yValue
        End Sub
    End Class
    ''' <summary>
    ''' Extends SlopeSlice for 3D Analysis
    ''' </summary>
    Public Class SlopeSlice3D
        Inherits SlopeSlice
        Public Y As Double
        Public DY As Double
        Public Tside As Double
        Public PileForce As Double
        Public AnchorForce As Double
        Public WallForce As Double
        Public Sub New(Optional ByVal i As Integer = 0)
            MyBase.New(i)
        End Sub
    End Class
    ''' <summary>
    ''' Keeps its state between calls. CriticalSurface3D holds the lowest-FS surface found, and
    ''' FSrot and FSrot3D report its values.
    ''' </summary>
    Public Class SlopeStability3D
        ''' <summary>
        ''' Ground elevations, water pressures and soil lookups all go through this project
        ''' reference.
        ''' </summary>
        Private P3 As Project3D_Deep ' just the pointer to the 3d Project
        '
        ' 2D Components for generating critical sections in 3D analysis
        Public SlopeSearch3D As SlopeSearch3D
        Public CriticalSurface3D As SlidingSurface3D
        Public CurrentSurface3D As SlidingSurface3D
        Public FSrot As Double
        Public FSrot3D As Double        ' 3D rotational factor of safety
        Public FSx As Double
        Public FSx3D As Double          ' 3D translational factor of safety
        Public DR_Side As Integer
        Public FSrotExists As Boolean
        Public StageNumber As Integer
        Public AnalysisType As Integer
        ' Analysis options
        Public Use3DAnalysis As Boolean = True
        Public Use3DEndEffects As Boolean = True
        Public Use3DPiles As Boolean = True
        Public Use3DAnchors As Boolean = True
        Public Use3DWalls As Boolean = True
        ' Additional parameters for 3D sliding direction
        Public SlideDirection As Node3D                              ' Default to X direction (set in constructor)
        Public TrueSlideDirection As Boolean = False                 ' Flag to indicate if using true direction (not slice direction)
        ' Results from the analysis
        Public UserSurface2D As SurfaceLine
        Public Calc_Message As String  ' Message from calculations
        Private TXT_Up As TextBox
        ''' <summary>
        ''' SlideDirection starts along X. It is used only when TrueSlideDirection is set.
        ''' </summary>
        Public Sub New(ByRef project As Project3D_Deep)
            P3 = project
            Me.SlopeSearch3D = New SlopeSearch3D
            Me.CriticalSurface3D = New SlidingSurface3D
            Me.CurrentSurface3D = New SlidingSurface3D
            ' Initialize default slide direction
            Me.SlideDirection = New Node3D(1.0, 0.0, 0.0)  ' X direction
        End Sub
        '
        ' Slope stability calculation
        Public Sub Analyze3DSlopeStability(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef userCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double)
            ' Initialize analysis parameters
            StageNumber = MyN
            ' DR_Side is passed on as the drive side by the block and user-surface generators.
            DR_Side = DriveSide
            AnalysisType = SL.Type
            Dim Message3D As String = "Stage " & MyN & ": Starting 3D slope stability analysis..." & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Copy 2D search parameters to 3D parameters
            InitializeFrom2DSearch(SL)
            ' Report the analysis method
            Select Case SL.Type
                Case 0
                    Message3D = "Using Bishop 3D method"
                Case 1
                    Message3D = "Using Janbu 3D method"
                Case 2
                    Message3D = "Using Morgenstern-Price 3D method"
            End Select
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Check if we should use a true direction slide (not slice direction)
            If TrueSlideDirection Then
                ' Normalize the slide direction vector
                Dim dirMagnitude As Double = Math.Sqrt(SlideDirection.X ^ 2 + SlideDirection.Y ^ 2 + SlideDirection.Z ^ 2)
                ' The field is normalised in place, so SlideDirection stays a unit vector after
                ' this call. A zero vector becomes X.
                If dirMagnitude > 0 Then
                    SlideDirection.X /= dirMagnitude
                    SlideDirection.Y /= dirMagnitude
                    SlideDirection.Z /= dirMagnitude
                Else
                    ' Default to X direction if magnitude is zero
                    SlideDirection.X = 1.0
                    SlideDirection.Y = 0.0
                    SlideDirection.Z = 0.0
                End If
                ' Calculate perpendicular direction for columns
                Dim columnDirection As Node3D = GetOrthogonalVector(SlideDirection)
                ' Generate directional 3D slope analysis
                If SL.UseBlockAnalysis Then
                    ' Block analysis takes precedence over a user surface. Only when neither is
                    ' set does AUTO_Use choose between the automatic search and the grid search.
                    Generate3DDirectionalBlockSurface(DS, MyN, MyB, MySoils, userCode, SL, y3Dmin, y3Dmax, SlideDirection, columnDirection)
                ElseIf SL.UseUserSurface Then
                    Generate3DDirectionalFromUserSurface(DS, MyN, MyB, MySoils, userCode, SL, y3Dmin, y3Dmax, SlideDirection, columnDirection, UserSurface2D)
                Else
                    If SL.AUTO_Use Then
                        Perform3DDirectionalAutomaticSearch(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, WallIndex, SF, TXT_Up, UseSlopeCodeB, y3Dmin, y3Dmax, SlideDirection, columnDirection)
                    Else
                        Perform3DDirectionalGridSearch(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, WallIndex, SF, TXT_Up, UseSlopeCodeB, y3Dmin, y3Dmax, SlideDirection, columnDirection)
                    End If
                End If
            Else
                ' Original code for slice-based sliding direction
                ' Generate 3D slope analysis columns and surfaces from the 2D analysis
                If SL.UseBlockAnalysis Then
                    ' This branch mirrors the directional branch, but with sliding fixed along X
                    ' and columns along Y.
                    Generate3DBlockSurface(DS, MyN, MyB, MySoils, userCode, SL, y3Dmin, y3Dmax)
                ElseIf SL.UseUserSurface Then
                    Generate3DFromUserSurface(DS, MyN, MyB, MySoils, userCode, SL, y3Dmin, y3Dmax, UserSurface2D)
                Else
                    If SL.AUTO_Use Then
                        Perform3DAutomaticSearch(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, WallIndex, SF, TXT_Up, UseSlopeCodeB, y3Dmin, y3Dmax)
                    Else
                        Perform3DGridSearch(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, WallIndex, SF, TXT_Up, UseSlopeCodeB, y3Dmin, y3Dmax)
                    End If
                End If
            End If
            ' Get the analysis results
            If CriticalSurface3D.Columns Is Nothing Then CriticalSurface3D.Copy(SF)
            ' FSrotExists is set here whichever surface generator ran.
            FSrotExists = True
            Message3D = "Stage " & MyN & ": 3D Analysis complete - FS = " & Math.Round(FSrot3D, 3) & vbCrLf
            Message3D += "2D Factor of Safety = " & Math.Round(FSrot, 3) & vbCrLf
            Message3D += "3D Factor of Safety = " & Math.Round(FSrot3D, 3) & vbCrLf
            ' An FSrot of 0 makes the ratio Infinity or NaN in the text, since Double division
            ' does not throw.
            Message3D += "3D/2D Ratio = " & Math.Round(FSrot3D / FSrot, 3) & vbCrLf
            ' Add directional information
            If TrueSlideDirection Then
                Message3D += "Slide Direction: X=" & Math.Round(SlideDirection.X, 3) &
                ", Y=" & Math.Round(SlideDirection.Y, 3) &
                ", Z=" & Math.Round(SlideDirection.Z, 3) & vbCrLf
            End If
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
        End Sub
        ' Copy 2D search parameters to 3D parameters
        Private Sub InitializeFrom2DSearch(ByRef SL As SlopeSearch)
            ' The search settings are refreshed from the 2D search on every analysis, so earlier
            ' 3D values are overwritten.
            With Me.SlopeSearch3D
                ' Copy general search parameters
                .Type = SL.Type
                .nIter = SL.nIter
                .TOL = SL.TOL
                ' Copy 2D plane search parameters
                .xL = SL.xL
                .xR = SL.xR
                .nX = SL.nX
                .yMin = P3.D3_Levels(0)
                .yMax = P3.D3_Levels(P3.D3_Levels.GetUpperBound(0))
                .nY = 10  ' default for now
                .zT = SL.yT
                .zB = SL.yB
                .nZ = SL.nY
                ' Copy radius parameters
                .UseExactRadius = SL.UseExactRadius
                .R_Start = SL.R_Start
                .R_Fin = SL.R_Fin
                .nR = SL.nR
                ' Copy resistance parameters
                .IncludeAct = SL.IncludeAct
                .IncludePas = SL.IncludePas
                .A_act = SL.A_act
                .A_pas = SL.A_pas
                ' Copy block analysis setting
                .UseBlockAnalysis = SL.UseBlockAnalysis
                ' Supports are always included in the 3d analysis
                .Use3DPiles = True
                .Use3DAnchors = True
                .Use3DWalls = True
                ' Set Default 3D parameters
                .DX = SL.DX
                ' DY has no 2D counterpart, so it takes 1.0.
                .DY = 1.0 ' default value
                .nMIN = SL.nMIN
                .Width3D = 0 ' use the width from the center column when not input by user
                ' Default spatial extension factors
                .SideResistanceFactor = 1.0  ' Default side resistance factor
                .SlideDirectionAngle = 0.0  ' Default to Y-direction
                .AllowArbitraryDirection = False
            End With
        End Sub
        ' Helper to generate an orthogonal vector
        Private Function GetOrthogonalVector(ByVal v As Node3D) As Node3D
            ' The horizontal part of v is turned 90 degrees, so (x, y) becomes (-y, x), and the
            ' result is normalised. Example: (0.6,0.8,0) gives (-0.8,0.6,0). The Z of v is
            ' ignored, so the result is horizontal. A near-vertical v, with both X and Y under
            ' 0.001, gives (1,0,0).
            Dim result As New Node3D()
            ' Simple approach - swap components and make one negative
            If Math.Abs(v.X) < 0.001 AndAlso Math.Abs(v.Y) < 0.001 Then
                ' If vector is nearly vertical, return horizontal vector
                result.X = 1.0
                result.Y = 0.0
                result.Z = 0.0
            Else
                ' Otherwise create a horizontal perpendicular vector
                result.X = -v.Y
                result.Y = v.X
                result.Z = 0.0
                ' Normalize
                Dim magnitude = Math.Sqrt(result.X ^ 2 + result.Y ^ 2 + result.Z ^ 2)
                If magnitude > 0 Then
                    result.X /= magnitude
                    result.Y /= magnitude
                    result.Z /= magnitude
                End If
            End If
            Return result
        End Function
        ' Generate a 3D block surface analysis (for the SINGLE BLOCK Option)
        Private Sub Generate3DBlockSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef SL As SlopeSearch, ByRef y3Dmin As Double, ByRef y3Dmax As Double)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Create block of columns along the Y direction
            ' The blocks are rectangular prisms with constant cross-section
            ' Initialize the sliding and column directions for block analysis
            Dim columndir As New Node3D(0.0, 1.0, 0.0)  ' Columns extend in Y direction
            ' A block surface slides along X with columns along Y, whatever TrueSlideDirection
            ' says.
            CurrentSurface3D.SlideDirection = New Node3D(1.0, 0.0, 0.0)    ' Sliding in X direction
            CurrentSurface3D.ColumnDirection3D = columndir
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' Copy the 2D surface line for block analysis
            Dim surfacePoints As New List(Of Dpoint)
            ' The block line is given by its two end points BL_PT1 and BL_PT2.
            Dim Point2D As New Dpoint
            Point2D.X = SL.BL_PT1.X
            Point2D.Y = SL.BL_PT1.Y
            surfacePoints.Add(Point2D)
            Dim Point2Dx As New Dpoint
            Point2Dx.X = SL.BL_PT2.X
            Point2Dx.Y = SL.BL_PT2.Y
            surfacePoints.Add(Point2Dx)
            ' Create the block of slices
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)  ' Number of columns
            ' nY is raised to at least 3, so the divisor is at least 2. The first column starts at
            ' y3Dmin and the last starts at y3Dmax. Example: a width of 18 with nY 10 gives 10
            ' columns 2 units wide. Equal y3Dmin and y3Dmax give zero-width columns.
            Dim dy3D As Double = SlopeSearch3D.Width3D / (nSlice3D - 1)  ' Column width
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Create each column in the block
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' YCP is the column's start edge. The FS and centroid code take mid-width as Y +
                ' Width / 2.
                Dim YCP As Double = y3Dmin + iSlice3D * dy3D
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).Y = YCP
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = New Node3D(0, YCP, 0)
                ' Create a 2D surface for this column
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D block surface for this slice location
                Analyze2DBlockSurface(MyN, DS, UserCode, DR_Side, MyB, MySoils, SL, surfacePoints, CurrentSurface3D.Columns(iSlice3D).Surface2D, YCP)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates()
            Next
            ' Calculate the 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                ' A stored FSrot3D of 0 marks CriticalSurface3D as empty, so the first surface is
                ' always kept. CopyTo copies the surface into the critical one rather than sharing
                ' it, so a new CurrentSurface3D does not change it.
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
        End Sub
        Private Sub Generate3DDirectionalBlockSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef SL As SlopeSearch, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByVal slideDir As Node3D, ByVal ColumnDirection3D As Node3D)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Store the direction vectors
            CurrentSurface3D.SlideDirection = New Node3D(slideDir.X, slideDir.Y, slideDir.Z)
            ' Fresh direction copies keep this surface's vectors apart from the caller's
            ' arguments.
            CurrentSurface3D.ColumnDirection3D = New Node3D(ColumnDirection3D.X, ColumnDirection3D.Y, ColumnDirection3D.Z)
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' Copy the 2D surface line for block analysis
            Dim surfacePoints As New List(Of Dpoint)
            Dim Point2D As New Dpoint
            Point2D.X = SL.BL_PT1.X
            Point2D.Y = SL.BL_PT1.Y
            surfacePoints.Add(Point2D)
            Dim Point2Dx As New Dpoint
            Point2Dx.X = SL.BL_PT2.X
            Point2Dx.Y = SL.BL_PT2.Y
            surfacePoints.Add(Point2Dx)
            ' Determine width and number of slices
            Dim width3D As Double = SlopeSearch3D.Width3D
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)  ' Number of columns
            Dim dy3D As Double = width3D / (nSlice3D - 1)  ' Column width
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Create each column in the block with directional vectors
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' colOffset is the distance from y3Dmin along the column direction. Example:
                ' column direction (-0.8,0.6,0), y3Dmin 10 and offset 2 give the base node (-9.6,
                ' 7.2, 0).
                Dim colOffset As Double = iSlice3D * dy3D
                ' Calculate the base point of this column
                Dim baseNode As New Node3D(
            y3Dmin * ColumnDirection3D.X + colOffset * ColumnDirection3D.X,
            y3Dmin * ColumnDirection3D.Y + colOffset * ColumnDirection3D.Y,
            0) ' Z will be calculated
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = baseNode
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                ' Create a plane for this column
                Dim projectionPlane As New Plane3DSLP(baseNode, slideDir, ColumnDirection3D)
                ' Create a 2D surface for this column
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D block surface for this slice location
                Analyze2DDirectionalBlockSurface(MyN, DS, UserCode, DR_Side, MyB, MySoils, SL, surfacePoints, CurrentSurface3D.Columns(iSlice3D).Surface2D, projectionPlane, slideDir)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates(slideDir, ColumnDirection3D)
            Next
            ' Calculate the 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                ' A stored FSrot3D of 0 means no critical surface has been kept yet.
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
        End Sub
        ' Generate 3D surfaces from user-defined 2D cross-sections in a 3D grid
        Private Sub Generate3DFromUserSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef SL As SlopeSearch, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyUserUserSurface2D As SurfaceLine)
            ' Create a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' Use the provided user-defined 2D surface
            Dim UserSurface2D As SurfaceLine = MyUserUserSurface2D
            ' Determine number of slices in Y direction
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)
            ' This uses the same column layout as the block surface: at least 3 columns, with the
            ' last one starting at y3Dmax.
            Dim dy3D As Double = SlopeSearch3D.Width3D / (nSlice3D - 1)
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Create each column in the block with the same 2D surface
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' Every column receives the same user line, analysed at its own Y.
                Dim YCP As Double = y3Dmin + iSlice3D * dy3D
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).Y = YCP
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = New Node3D(0, YCP, 0)
                ' Create a 2D surface for this column
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D surface for this slice location
                Analyze2DUserSurface(MyN, DS, UserCode, DR_Side, MyB, MySoils, SL, UserSurface2D, CurrentSurface3D.Columns(iSlice3D).Surface2D, YCP)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates()
            Next
            ' Calculate the 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
        End Sub
        Private Sub Generate3DDirectionalFromUserSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef SL As SlopeSearch, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByVal slideDir As Node3D, ByVal ColumnDirection3D As Node3D, ByRef UserSurface2D As SurfaceLine)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Store the direction vectors
            CurrentSurface3D.SlideDirection = New Node3D(slideDir.X, slideDir.Y, slideDir.Z)
            CurrentSurface3D.ColumnDirection3D = New Node3D(ColumnDirection3D.X, ColumnDirection3D.Y, ColumnDirection3D.Z)
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' Determine number of slices in the direction of ColumnDirection3D
            Dim width3D As Double = SlopeSearch3D.Width3D
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)
            ' This uses the same spacing rule as the non-directional version, measured along
            ' ColumnDirection3D.
            Dim dy3D As Double = width3D / (nSlice3D - 1)
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Create each column in the block with the same 2D surface
            For iSlice3D As Integer = 0 To nSlice3D - 1
                Dim colOffset As Double = iSlice3D * dy3D
                ' Calculate the base point of this column
                Dim baseNode As New Node3D(
            y3Dmin * ColumnDirection3D.X + colOffset * ColumnDirection3D.X,
            y3Dmin * ColumnDirection3D.Y + colOffset * ColumnDirection3D.Y,
            0) ' Z will be calculated
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = baseNode
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                ' Create a plane for this column
                Dim projectionPlane As New Plane3DSLP(baseNode, slideDir, ColumnDirection3D)
                ' Create a 2D surface for this column
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D surface for this slice location
                Analyze2DDirectionalUserSurface(MyN, DS, UserCode, DR_Side, MyB, MySoils, SL, UserSurface2D, CurrentSurface3D.Columns(iSlice3D).Surface2D, projectionPlane, slideDir)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates(slideDir, ColumnDirection3D)
            Next
            ' Calculate the 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
        End Sub
        ' Perform the search in the required area to find critical 3D sliding surface
        Private Sub Perform3DAutomaticSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Determine the width of the 2D section to use (typically the center of the 3D model)
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' First, perform a 2D search to find critical section
            Dim Message3D As String = "Stage " & MyN & ": 3D automatic search started..." & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Generate number of columns in Y direction
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)
            ' Example: a width of 18 with nY 10 gives columns starting every 2 units.
            Dim dy3D As Double = SlopeSearch3D.Width3D / (nSlice3D - 1)
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Run 2D analysis at the center section
            Dim CenterY As Double = (y3Dmin + y3Dmax) / 2.0
            ' The critical 2D surface at the centre section is the template for every column.
            Dim MySlidingSurface As New SlidingSurface
            ' Full 2D analysis at the center section
            Message3D = "Stage " & MyN & ": Finding critical 2D surface at center section (Y=" & Math.Round(CenterY, 2) & ")" & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            Perform2DAutomaticSearch(MyN, DS, UserCode, DriveSide, MyB, MySoils, SL, WallIndex, MySlidingSurface, TXT_Up, UseSlopeCodeB, CenterY)
            ' Create each column in the block based on the critical 2D section
            For iSlice3D As Integer = 0 To nSlice3D - 1
                Dim YCP As Double = y3Dmin + iSlice3D * dy3D
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).Y = YCP
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                ' A column reuses the centre surface object itself only when its start edge falls
                ' within 0.001 of CenterY. Example: with 3 columns over 18 units, the starts are
                ' 0, 9 and 18 and the middle one matches. With 10 columns the starts are 0, 2,
                ' ..., 18, so none matches and every column gets a shifted copy.
                CurrentSurface3D.Columns(iSlice3D).BasePoint = New Node3D(0, YCP, 0)
                ' Use the center section, or the same 2D surface adjusted
                ' for the elevations of the topography
                If Math.Abs(YCP - CenterY) < 0.001 Then
                    ' Same as center section
                    CurrentSurface3D.Columns(iSlice3D).Surface2D = MySlidingSurface
                Else
                    ' Adjust for topography
                    CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                    ' The centre surface is copied and shifted vertically by the ground difference
                    ' between CenterY and YCP before the section is analysed.
                    Adjust2DSurfaceForTopography(MySlidingSurface, CurrentSurface3D.Columns(iSlice3D).Surface2D, CenterY, YCP, MyN, P3)
                    ' Analyze this section
                    Analyze2DSurface(MyN, DS, UserCode, DriveSide, MyB, MySoils, SL, CurrentSurface3D.Columns(iSlice3D).Surface2D, YCP)
                End If
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates()
            Next
            ' Calculate 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
            Message3D = "Stage " & MyN & ": 3D automatic search completed - FS = " & Math.Round(FSrot3D, 3) & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
        End Sub
        ' Calculate the 3D factor of safety for the current surface
        Private Sub Calculate3DFactorOfSafety(ByRef surface3D As SlidingSurface3D, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef MyB As Boring)
            ' First Calculate the rotation parameters
            surface3D.Calculate3DRotationParameters()
            ' Initialize forces for the rotational FS calculation
            Dim sumDrivingMoment As Double = 0
            ' These hold moment sums about the rotation axis, and they are reset at the start of
            ' each iteration.
            Dim sumResistingMoment As Double = 0
            Dim totalSliceArea As Double = 0
            ' Calculate the sum of the 2D rotational FS from each column (weighted by area)
            Dim sum2DFSrot As Double = 0
            Dim sumArea As Double = 0
            ' Get the 2D FS from each column surface, weighted by area
            For Each column In surface3D.Columns
                If column.Surface2D IsNot Nothing AndAlso column.Surface2D.FSrotExists Then
                    ' The slice count stands in for area when weighting. Example: columns with 10
                    ' and 20 slices and FS 1.2 and 1.5 give (12 + 30) / 30 = 1.4. Columns without
                    ' FSrotExists are left out, and leaving out all of them gives 0. This loop
                    ' requires Slices to be set for any column that has FSrotExists.
                    Dim area As Double = column.Surface2D.Slices.Length ' Simplified area calculation
                    sum2DFSrot += column.Surface2D.FSrot * area
                    sumArea += area
                End If
            Next
            ' Calculate the average 2D factor of safety
            surface3D.FSrot2D = If(sumArea > 0, sum2DFSrot / sumArea, 0)
            ' A 2D average of 0 starts the 3D estimate at 0 with OldFS also 0. The loop condition
            ' then fails at once and the 3D FS returned is 0.
            Dim FSrot2D = surface3D.FSrot2D
            ' Now calculate the 3D factor of safety by considering inter-column effects
            Dim FSrot3D As Double = FSrot2D ' Initial estimate
            ' OldFS starts at 0 so that any non-zero first estimate enters the loop.
            Dim OldFS As Double = 0
            ' Iterate to find the correct 3D factor of safety
            Dim iterations As Integer = 0
            ' The loop stops after 20 passes or once successive estimates differ by 0.001 or less.
            ' If it does not converge, the last estimate is kept and nothing flags it.
            Dim maxIterations As Integer = 20
            ' The tolerance applies to the absolute change in FS between passes.
            Dim tolerance As Double = 0.001
            ' Create connections between columns if not already done
            surface3D.CreateColumnConnections()
            ' Begin iterative process
            While Math.Abs(FSrot3D - OldFS) > tolerance AndAlso iterations < maxIterations
                ' OldFS must be stored before the forces and moments are recomputed, because the
                ' loop condition compares against it.
                OldFS = FSrot3D
                iterations += 1
                ' Calculate the inter-column forces based on the current FS
                surface3D.CalculateIntersliceForces(FSrot3D)
                ' Recalculate the 3D factor of safety with the new inter-column forces
                ' First, calculate driving and resisting moments for each column
                sumDrivingMoment = 0
                ' The sums are cleared here because the slice loop below adds to them on every
                ' pass.
                sumResistingMoment = 0
                ' Process each column
                For Each column In surface3D.Columns
                    If column.Surface2D IsNot Nothing AndAlso column.Surface2D.Slices IsNot Nothing Then
                        ' Calculate forces for each slice in the column
                        For Each slice In column.Surface2D.Slices
                            ' Calculate slice coordinates in 3D space
                            Dim sliceX As Double = (slice.Xs1 + slice.Xs2) / 2.0
                            ' The slice's weight acts at its centroid: mid-X, mid-width in Y, and
                            ' the mean of its four corner elevations in Z.
                            Dim sliceY As Double = column.Y + column.Width / 2.0
                            Dim sliceZ As Double = (slice.ZT1 + slice.ZT2 + slice.Zs1 + slice.Zs2) / 4.0
                            ' Calculate driving force (gravity)
                            Dim drivingForce As Double = slice.Wn ' Weight times normal component
                            ' Calculate moment arm from rotation axis
                            Dim momentArmVector As New Vector3DX(sliceX - surface3D.RotationPoint.X,
                                                    sliceY - surface3D.RotationPoint.Y,
                                                    sliceZ - surface3D.RotationPoint.Z)
                            ' Calculate driving moment
                            Dim forceVector As New Vector3DX(0, 0, -drivingForce)
                            Dim driverMomentVector = Vector3DX.CrossProduct(momentArmVector, forceVector)
                            ' The driving moment is the arm crossed with the downward weight,
                            ' projected onto the axis. Example: arm (2,0,1) and weight 10 give
                            ' (0,20,0), and with axis (0,-1,0) the projection is -20. A negative
                            ' projection is added as its magnitude. A positive one is added
                            ' divided by the current FS estimate, so its share changes from pass
                            ' to pass.
                            Dim driverMoment = Vector3DX.DotProduct(driverMomentVector, surface3D.RotationAxis)
                            If driverMoment < 0 Then
                                sumDrivingMoment -= driverMoment
                            Else
                                sumDrivingMoment += driverMoment / FSrot3D
                            End If
                            ' Calculate resisting force (shear strength)
                            Dim areaBase As Double = Math.Sqrt((slice.Xs2 - slice.Xs1) ^ 2 + (slice.Zs2 - slice.Zs1) ^ 2)
                            Dim areaThickness As Double = areaBase * column.Width
                            ' Use Weight and average cohesion and friction angle to determine Shear strength
                            Dim c As Double = slice.c
                            Dim FR As Double = slice.FR
                            ' Wn is the weight's component normal to the base, W x cos(base
                            ' angle).
                            Dim Wn As Double = drivingForce * Math.Cos(Math.Atan2(slice.Zs2 - slice.Zs1, slice.Xs2 - slice.Xs1))
                            ' The pore force is UbF times the base area. Effective normal force
                            ' below zero is clipped to 0, so it does not reduce strength.
                            Dim Un As Double = Wn - (slice.UbF * areaThickness)
                            If Un < 0 Then Un = 0
                            ' This is Mohr-Coulomb on the base: c x area + N' x tan(phi), with FR
                            ' in degrees.
                            Dim resistingForce = c * areaThickness + Un * Math.Tan(FR * Math.PI / 180.0)
                            ' Calculate resisting moment with force applied opposite to the driving moment
                            Dim resistanceVector As New Vector3DX(slice.Zs2 - slice.Zs1, 0, -(slice.Xs2 - slice.Xs1))
                            resistanceVector.Normalize()  ' Get the unit vector
                            Dim shearForceVector = New Vector3DX(-resistanceVector.Z, 0, resistanceVector.X)
                            shearForceVector.Normalize()
                            shearForceVector.X *= resistingForce
                            shearForceVector.Y *= resistingForce
                            shearForceVector.Z *= resistingForce
                            ' The shear acts at the midpoint of the base, not at the slice
                            ' centroid used for weight.
                            Dim sliceXbase As Double = (slice.Xs1 + slice.Xs2) / 2.0
                            Dim sliceYbase As Double = column.Y + column.Width / 2.0
                            Dim sliceZbase As Double = (slice.Zs1 + slice.Zs2) / 2.0
                            Dim resistanceArmVector As New Vector3DX(sliceXbase - surface3D.RotationPoint.X,
                                                    sliceYbase - surface3D.RotationPoint.Y,
                                                    sliceZbase - surface3D.RotationPoint.Z)
                            Dim resistingMomentVector = Vector3DX.CrossProduct(resistanceArmVector, shearForceVector)
                            Dim resistingMoment = Vector3DX.DotProduct(resistingMomentVector, surface3D.RotationAxis)
                            ' The magnitude is taken so that the sign of the arm or axis cannot
                            ' turn resistance into a driving term.
                            sumResistingMoment += Math.Abs(resistingMoment)
                        Next
                    End If
                Next
                ' Add moments from inter-column forces
                For Each connection In surface3D.Connections
                    ' Get positions of the connection
                    Dim connX As Double = (connection.Column1.BasePoint.X + connection.Column2.BasePoint.X) / 2.0
                    Dim connY As Double = (connection.Column1.Y + connection.Column2.Y) / 2.0
                    Dim connZ As Double = 0 ' Would need to calculate actual Z
                    ' Calculate moment arm from rotation axis to connection
                    Dim momentArmVector As New Vector3DX(connX - surface3D.RotationPoint.X,
                                             connY - surface3D.RotationPoint.Y,
                                             connZ - surface3D.RotationPoint.Z)
                    ' Calculate force vector (assuming shear is predominantly in Y direction)
                    Dim forceVector As New Vector3DX(0, connection.ConnectionShearForce, 0)
                    ' Calculate moment vector
                    Dim momentVector = Vector3DX.CrossProduct(momentArmVector, forceVector)
                    ' Project moment onto rotation axis
                    Dim moment = Vector3DX.DotProduct(momentVector, surface3D.RotationAxis)
                    sumResistingMoment += Math.Abs(moment)
                Next
                ' Calculate side resistance contribution if included
                Dim sideResistanceMoment = Calculate3DSideResistance(surface3D, MyN, DS, MySoils, UserCode, MyB)
                ' Calculate supports contribution (piles, anchors, walls) if included
                Dim supportsMoment = Calculate3DSupportsContribution(surface3D, MyN)
                ' Update 3D factor of safety
                If sumDrivingMoment > 0 Then
                    ' Side resistance and supports are added to the resisting sum on every pass.
                    ' With no driving moment, the estimate falls back to the 2D average.
                    FSrot3D = (sumResistingMoment + sideResistanceMoment + supportsMoment) / sumDrivingMoment
                Else
                    ' Avoid division by zero
                    FSrot3D = surface3D.FSrot2D
                End If
            End While
            ' Set the final 3D factor of safety
            surface3D.FSrot3D = FSrot3D
        End Sub
        ' Calculate side resistance effects (soil strength at sliding surface edges)
        Private Function Calculate3DSideResistance(ByRef surface3D As SlidingSurface3D, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef UserCode As General_SoilCode, ByRef MyB As Boring) As Double
            ' Only the first and last columns are checked, and Columns must not be empty. A single
            ' column is both first and last and is counted twice.
            If Not Use3DEndEffects Then Return 0
            Dim totalSideResistance As Double = 0
            ' Get the first and last columns
            Dim firstColumn = surface3D.Columns(0)
            Dim lastColumn = surface3D.Columns(surface3D.Columns.Length - 1)
            ' Calculate side resistance for end columns
            If firstColumn.Surface2D IsNot Nothing AndAlso firstColumn.Surface2D.FSrotExists Then
                totalSideResistance += Calculate3DColumnSideResistance(firstColumn, MyN, DS, UserCode, MyB, MySoils)
            End If
            If lastColumn.Surface2D IsNot Nothing AndAlso lastColumn.Surface2D.FSrotExists Then
                totalSideResistance += Calculate3DColumnSideResistance(lastColumn, MyN, DS, UserCode, MyB, MySoils)
            End If
            ' The factor scales the combined side term after both ends are summed.
            Return totalSideResistance * SlopeSearch3D.SideResistanceFactor
        End Function
        ' Calculate sidewall resistance for individual column
        Private Function Calculate3DColumnSideResistance(ByRef column As SlopeColumn3D, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil)) As Double
            ' The result is also stored in column.SideResistance.
            Dim sideResistance As Double = 0
            ' If column doesn't have slice coordinates, generate them
            If column.SliceCoordinates.Count = 0 Then column.GenerateSliceCoordinates()
            For i As Integer = 0 To column.Surface2D.Slices.Length - 1
                Dim slice = column.Surface2D.Slices(i)
                Dim sliceCoord = column.SliceCoordinates(i)
                ' Calculate midpoints for the faces
                Dim leftMid As New Node3D(
            (sliceCoord.TopLeft.X + sliceCoord.BottomLeft.X) / 2,
            (sliceCoord.TopLeft.Y + sliceCoord.BottomLeft.Y) / 2,
            (sliceCoord.TopLeft.Z + sliceCoord.BottomLeft.Z) / 2)
                Dim rightMid As New Node3D(
            (sliceCoord.TopRight.X + sliceCoord.BottomRight.X) / 2,
            (sliceCoord.TopRight.Y + sliceCoord.BottomRight.Y) / 2,
            (sliceCoord.TopRight.Z + sliceCoord.BottomRight.Z) / 2)
                ' Get soil properties at these locations
                Dim soilAtLeft As Soil = SoilAt_XYZ(MyN, leftMid.X, leftMid.Z, DS, MyB, MySoils, UserCode, True, False, True, False, Nothing, P3, 0)
                ' Soil is looked up with section X and elevation, while water pressure below uses
                ' the full 3D midpoint.
                Dim soilAtRight As Soil = SoilAt_XYZ(MyN, rightMid.X, rightMid.Z, DS, MyB, MySoils, UserCode, False, False, True, False, Nothing, P3, 0)
                ' Get water pressure at these locations
                Dim waterPressureLeft As Double = P3.Uwater3D(MyN, leftMid.X, leftMid.Y, leftMid.Z)
                Dim waterPressureRight As Double = P3.Uwater3D(MyN, rightMid.X, rightMid.Y, rightMid.Z)
                ' Calculate the face areas at these locations
                Dim heightLeft As Double = Math.Abs(sliceCoord.TopLeft.Z - sliceCoord.BottomLeft.Z)
                ' The depth is the distance between the front and back corners of the face.
                Dim depthLeft As Double = Math.Sqrt((sliceCoord.TopLeftBack.X - sliceCoord.TopLeft.X) ^ 2 + (sliceCoord.TopLeftBack.Y - sliceCoord.TopLeft.Y) ^ 2 + (sliceCoord.TopLeftBack.Z - sliceCoord.TopLeft.Z) ^ 2)
                Dim areaLeft As Double = heightLeft * depthLeft
                Dim heightRight As Double = Math.Abs(sliceCoord.TopRight.Z - sliceCoord.BottomRight.Z)
                Dim depthRight As Double = Math.Sqrt((sliceCoord.TopRightBack.X - sliceCoord.TopRight.X) ^ 2 + (sliceCoord.TopRightBack.Y - sliceCoord.TopRight.Y) ^ 2 + (sliceCoord.TopRightBack.Z - sliceCoord.TopRight.Z) ^ 2)
                Dim areaRight As Double = heightRight * depthRight
                ' Calculate effective normal stress at these locations
                Dim normalStressLeft As Double = slice.sveL - waterPressureLeft
                ' Both faces start from the slice's sveL, less local water pressure, and are
                ' floored at 0.
                If normalStressLeft < 0 Then normalStressLeft = 0
                Dim normalStressRight As Double = slice.sveL - waterPressureRight
                If normalStressRight < 0 Then normalStressRight = 0
                ' Calculate soil strengths - Compute the strength using cohesion and friction
                Dim strengthLeft As Double = soilAtLeft.c + (normalStressLeft * Math.Tan(soilAtLeft.FR * Math.PI / 180.0))
                ' This is full shear strength, c + sigma' x tan(phi), with FR in
                ' degrees.
                Dim strengthRight As Double = soilAtRight.c + (normalStressRight * Math.Tan(soilAtRight.FR * Math.PI / 180.0))
                ' Calculate resistance force
                Dim resistanceLeft As Double = strengthLeft * areaLeft * (heightLeft / 2)
                ' Strength times face area times half the face height. Example: strength 20 on a 3
                ' x 2 face gives 20 x 6 x 1.5 = 180.
                Dim resistanceRight As Double = strengthRight * areaRight * (heightRight / 2)
                ' Add to total
                sideResistance += resistanceLeft + resistanceRight
            Next
            ' Store the side resistance (by default use same value for both sides)
            column.SideResistance = sideResistance
            ' Both faces are summed into one value per column.
            Return sideResistance
        End Function
        ' Calculate contribution from rigid supports (piles, anchors, walls)
        Private Function Calculate3DSupportsContribution(ByRef surface3D As SlidingSurface3D, ByRef MyN As Integer) As Double
            ' The Use3DPiles, Use3DAnchors and Use3DWalls flags of this class switch each term,
            ' not the copies held in SlopeSearch3D.
            Dim supportMoment As Double = 0
            ' Pile contribution
            If Use3DPiles Then
                supportMoment += Calculate3DPileResistance(surface3D)
            End If
            ' Anchor contribution
            If Use3DAnchors Then
                supportMoment += Calculate3DAnchorResistance(surface3D)
            End If
            ' Wall contribution
            If Use3DWalls Then
                supportMoment += Calculate3DWallResistance(surface3D)
            End If
            Return supportMoment
        End Function
        ' Calculate pile resistance contribution
        Private Function Calculate3DPileResistance(ByRef surface3D As SlidingSurface3D) As Double
            Return 0
        End Function
        ' Calculate anchor resistance contribution
        Private Function Calculate3DAnchorResistance(ByRef surface3D As SlidingSurface3D) As Double
            Return 0
        End Function
        ' Calculate wall resistance contribution
        Private Function Calculate3DWallResistance(ByRef surface3D As SlidingSurface3D) As Double
            Return 0
        End Function
        ' Appends a message to the text box
        Private Sub Update_TXTbox(ByRef txt As TextBox, message As String)
            ' A missing box is skipped. Refresh repaints the box at once instead of waiting for
            ' the message loop.
            If txt IsNot Nothing Then
                txt.AppendText(message)
                txt.Refresh()
            End If
        End Sub
        Private Sub Perform3DDirectionalAutomaticSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef UserCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef SlideDirection As Node3D, ByRef ColumnDirection3D As Node3D)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Store the direction vectors
            CurrentSurface3D.SlideDirection = New Node3D(SlideDirection.X, SlideDirection.Y, SlideDirection.Z)
            ' Fresh copies keep this surface's directions apart from the shared SlideDirection
            ' field.
            CurrentSurface3D.ColumnDirection3D = New Node3D(ColumnDirection3D.X, ColumnDirection3D.Y, ColumnDirection3D.Z)
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' First, perform a 2D search to find critical section
            Dim Message3D As String = "Stage " & MyN & ": 3D directional automatic search started..." & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Determine number of columns
            Dim width3D As Double = SlopeSearch3D.Width3D
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)
            ' The spacing rule matches the other generators: at least 3 columns, measured along
            ' ColumnDirection3D.
            Dim dy3D As Double = width3D / (nSlice3D - 1)
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Run 2D analysis at the center section
            Dim CenterOffset As Double = width3D / 2.0
            ' The centre section lies half the width from y3Dmin along the column direction, at Z
            ' 0.
            Dim CenterNode As New Node3D(
        y3Dmin * ColumnDirection3D.X + CenterOffset * ColumnDirection3D.X,
        y3Dmin * ColumnDirection3D.Y + CenterOffset * ColumnDirection3D.Y,
        0) ' Z will be calculated
            ' Create a plane for the center section
            Dim centerPlane As New Plane3DSLP(CenterNode, SlideDirection, ColumnDirection3D)
            ' Create a 2D surface for the center section
            Dim MySlidingSurface As New SlidingSurface
            ' Full 2D analysis at the center section
            Message3D = "Stage " & MyN & ": Finding critical 2D surface at center section" & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Perform directional automatic 2D search
            Perform2DDirectionalAutomaticSearch(MyN, DS, UserCode, DriveSide, MyB, MySoils, SL, WallIndex, MySlidingSurface, TXT_Up, UseSlopeCodeB, centerPlane, SlideDirection)
            ' Create each column in the block based on the critical 2D section
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' A column reuses the centre surface only when its offset is within 0.001 of half
                ' the width. Example: 3 columns over 18 give offsets 0, 9 and 18, and the middle
                ' one matches. With 10 columns none matches.
                Dim colOffset As Double = iSlice3D * dy3D
                ' Calculate the base point of this column
                Dim baseNode As New Node3D(
            y3Dmin * ColumnDirection3D.X + colOffset * ColumnDirection3D.X,
            y3Dmin * ColumnDirection3D.Y + colOffset * ColumnDirection3D.Y,
            0) ' Z will be calculated
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = baseNode
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                ' Create a plane for this column
                Dim projectionPlane As New Plane3DSLP(baseNode, SlideDirection, ColumnDirection3D)
                ' Adjust the 2D surface based on topography if needed or just use the center section
                If Math.Abs(colOffset - CenterOffset) < 0.001 Then
                    ' Same as center section
                    CurrentSurface3D.Columns(iSlice3D).Surface2D = MySlidingSurface
                Else
                    ' Adjust for topography
                    CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                    Adjust2DSurfaceForDirectionalTopography(MySlidingSurface, CurrentSurface3D.Columns(iSlice3D).Surface2D,
                                centerPlane, projectionPlane, SlideDirection, MyN, P3)
                    ' Perform 2D analysis on this section
                    Analyze2DDirectionalSurface(MyN, DS, UserCode, DriveSide, MyB, MySoils, SL, CurrentSurface3D.Columns(iSlice3D).Surface2D, projectionPlane, SlideDirection, P3)
                End If
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates(SlideDirection, ColumnDirection3D)
            Next
            ' Calculate 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, UserCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
            Message3D = "Stage " & MyN & ": 3D directional automatic search completed - FS = " & Math.Round(FSrot3D, 3) & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
        End Sub
        ' Helper function to find the intersection points of a circle with the ground surface in a plane
        Private Function FindPlaneCircleGroundIntersections(ByVal centerDistance As Double, ByVal centerDepth As Double, ByVal radius As Double, ByVal MyN As Integer, ByRef projectionPlane As Plane3DSLP, ByRef distLeft As Double, ByRef distRight As Double) As Boolean
            ' Initial estimate - ends of the diameter
            distLeft = centerDistance - radius
            ' The diameter ends are returned when no meeting point is found, and the function then
            ' returns False.
            distRight = centerDistance + radius
            ' Search increment along the diameter
            Dim searchIncrement = radius / 50
            If searchIncrement = 0 Then Return False
            ' Find left intersection
            Dim leftIntersectionFound = False
            ' The diameter is scanned in steps of radius / 50, which is 101 samples. Example:
            ' radius 10 gives steps of 0.2. The circle height is taken on the upper half,
            ' centreDepth + sqrt(r^2 - d^2).
            For testDist = centerDistance - radius To centerDistance + radius Step searchIncrement
                ' Get ground elevation at this point
                Dim testPoint = GetPointInPlane(projectionPlane, testDist, 0)
                Dim groundElev = P3.GetElevationAtPoint(MyN, testPoint.X, testPoint.Y)
                ' Calculate the circle's elevation at this distance
                ' The circle's equation: x = centerX + r*cos(θ), z = centerZ + r*sin(θ)
                ' Elevation at this distance: centerDepth + sqrt(r² - (distance - centerDistance)²)
                Dim circleElev = centerDepth + Math.Sqrt(Math.Max(0, radius * radius - (testDist - centerDistance) * (testDist - centerDistance)))
                Dim circlePoint = GetPointInPlane(projectionPlane, testDist, circleElev)
                ' If the circle meets the ground here (with a small tolerance)
                If Math.Abs(groundElev - circlePoint.Z) < 0.1 Then
                    distLeft = testDist
                    leftIntersectionFound = True
                    Exit For
                End If
            Next
            ' Find right intersection (search from right to left)
            Dim rightIntersectionFound = False
            ' Scanning back from the right end finds the rightmost meeting point separately from
            ' the leftmost.
            For testDist = centerDistance + radius To centerDistance - radius Step -searchIncrement
                Dim testPoint = GetPointInPlane(projectionPlane, testDist, 0)
                Dim groundElev = P3.GetElevationAtPoint(MyN, testPoint.X, testPoint.Y)
                Dim circleElev = centerDepth + Math.Sqrt(Math.Max(0, radius * radius - (testDist - centerDistance) * (testDist - centerDistance)))
                Dim circlePoint = GetPointInPlane(projectionPlane, testDist, circleElev)
                If Math.Abs(groundElev - circlePoint.Z) < 0.1 Then
                    distRight = testDist
                    rightIntersectionFound = True
                    Exit For
                End If
            Next
            ' Return true if both intersections were found
            Return (leftIntersectionFound AndAlso rightIntersectionFound)
        End Function

        ' Directional grid search using 2D sections in the 3D model
        Private Sub Perform3DDirectionalGridSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef userCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef SlideDirection As Node3D, ByRef ColumnDirection3D As Node3D)
            ' Initialize a new 3D surface
            CurrentSurface3D = New SlidingSurface3D
            ' Store the direction vectors
            CurrentSurface3D.SlideDirection = New Node3D(SlideDirection.X, SlideDirection.Y, SlideDirection.Z)
            CurrentSurface3D.ColumnDirection3D = New Node3D(ColumnDirection3D.X, ColumnDirection3D.Y, ColumnDirection3D.Z)
            ' Determine the width of the 2D section to use
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' Find critical 2D section by doing a grid search
            Dim Message3D As String = "Stage " & MyN & ": 3D directional grid search started..." & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Determine number of columns
            Dim width3D As Double = SlopeSearch3D.Width3D
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)
            Dim dy3D As Double = width3D / (nSlice3D - 1)
            ' Do a grid search at the center section
            ' Get search parameters
            Dim nX As Integer = SL.nX
            ' nY here counts 2D depth steps, not 3D columns.
            Dim nY As Integer = SL.nY
            Dim nR As Integer = SL.nR
            ' Calculate search increments
            Dim dx As Double = (SL.xR - SL.xL) / nX
            ' Depth runs from yT toward yB.
            Dim dy As Double = (SL.yB - SL.yT) / nY
            Dim dr As Double = (SL.R_Fin - SL.R_Start) / nR
            ' Create the center plane
            Dim CenterOffset As Double = width3D / 2.0
            Dim CenterNode As New Node3D(
        y3Dmin * ColumnDirection3D.X + CenterOffset * ColumnDirection3D.X,
        y3Dmin * ColumnDirection3D.Y + CenterOffset * ColumnDirection3D.Y,
        0) ' Z will be calculated
            Dim centerPlane As New Plane3DSLP(CenterNode, SlideDirection, ColumnDirection3D)
            ' Initialize slices
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Do a grid search at the center section to find best circle parameters
            Dim minFS As Double = Double.MaxValue
            ' X holds the distance along the slide and Y holds the depth.
            Dim bestCenter As New Point2D(0, 0)  ' Use a simple Point2D instead of Node3D
            ' The best radius stays 0 if no trial circle gives FSrotExists.
            Dim bestRadius As Double = 0
            ' Grid search through center, depth, and radius
            For iX As Integer = 0 To nX
                Dim XCP As Double = SL.xL + iX * dx
                For iY As Integer = 0 To nY
                    Dim YCP As Double = SL.yT + iY * dy
                    For iR As Integer = 0 To nR
                        Dim RCP As Double = SL.R_Start + iR * dr
                        ' Create a temporary 2D surface to test this circle
                        Dim TestSurface2D As New SlidingSurface
                        ' Generate the circular surface coordinates based on the plane
                        Generate2DDirectionalCircularSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL,
                                                 XCP, YCP, RCP, TestSurface2D, centerPlane, SlideDirection)
                        ' If surface is valid and has smaller FS than minimum found so far
                        If TestSurface2D.FSrotExists AndAlso TestSurface2D.FSrot < minFS Then
                            ' The strict comparison keeps the first circle found among equal
                            ' minima.
                            minFS = TestSurface2D.FSrot
                            bestCenter.X = XCP
                            bestCenter.Y = YCP
                            bestRadius = RCP
                            Message3D = "Stage " & MyN & ": New minimum FS = " & Math.Round(minFS, 3) &
                                    " at dist=" & Math.Round(XCP, 2) &
                                    ", depth=" & Math.Round(YCP, 2) &
                                    ", R=" & Math.Round(RCP, 2) & vbCrLf
                            Calc_Message = Message3D
                            Update_TXTbox(TXT_Up, Message3D)
                        End If
                    Next
                Next
            Next
            ' Create each column in the block based on the critical 2D circle
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' Every column gets the same best circle, laid out in its own plane.
                Dim colOffset As Double = iSlice3D * dy3D
                ' Calculate the base point of this column
                Dim baseNode As New Node3D(
            y3Dmin * ColumnDirection3D.X + colOffset * ColumnDirection3D.X,
            y3Dmin * ColumnDirection3D.Y + colOffset * ColumnDirection3D.Y,
            0) ' Z will be calculated
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = baseNode
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                ' Create a plane for this column
                Dim projectionPlane As New Plane3DSLP(baseNode, SlideDirection, ColumnDirection3D)
                ' Create a 2D surface for this column using the directional method
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D circular surface for this slice's plane
                Generate2DDirectionalCircularSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL,
                                         bestCenter.X, bestCenter.Y, bestRadius,
                                         CurrentSurface3D.Columns(iSlice3D).Surface2D,
                                         projectionPlane, SlideDirection)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates(SlideDirection, ColumnDirection3D)
            Next
            ' Calculate 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, userCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
            Message3D = "Stage " & MyN & ": 3D directional grid search completed - FS = " & Math.Round(FSrot3D, 3) & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
        End Sub

        ' Generate 2D circular surface in directional plane context
        Private Sub Generate2DDirectionalCircularSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef userCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByVal centerDistance As Double, ByVal centerDepth As Double, ByVal radius As Double, ByRef surface As SlidingSurface, ByRef projectionPlane As Plane3DSLP, ByRef SlideDirection As Node3D)
            ' Create a 2D surface with subdivisions for the circle in the plane
            Dim tempSurface As New SurfaceLine
            ' Calculate the center point in 3D space
            Dim centerPoint = GetPointInPlane(projectionPlane, centerDistance, centerDepth)
            ' Ensure the center is below the ground
            Dim groundElevAtCenter = P3.GetElevationAtPoint(MyN, centerPoint.X, centerPoint.Y)
            ' A centre above ground is moved to 1 unit below it along the plane's Z. Example: with
            ' a vertical ZAxis and origin Z 0, a depth of 12 under ground at 10 becomes 9.
            If centerPoint.Z > groundElevAtCenter Then
                ' Adjust center to be below ground to avoid calculations from diverging
                centerDepth = centerDepth + (groundElevAtCenter - centerPoint.Z) - 1.0
                centerPoint = GetPointInPlane(projectionPlane, centerDistance, centerDepth)
            End If
            ' First, find the intersection points with the ground surface
            Dim leftDist, rightDist As Double
            ' The intersection search uses the depth after any adjustment above.
            Dim found = FindPlaneCircleGroundIntersections(centerDistance, centerDepth, radius, MyN, projectionPlane, leftDist, rightDist)
            ' If no intersection found, use diameter bounds
            If Not found Then
                ' Without both ground intersections, the diameter ends are used as the surface
                ' ends.
                leftDist = centerDistance - radius
                rightDist = centerDistance + radius
            End If
            ' Number of points to create for the circular part
            Dim nPoints As Integer = 20  ' Adjust as needed for precision
            ' Initialize the point array
            ReDim tempSurface.PT(nPoints)
            ' Create left point at ground intersection
            Dim leftPoint = GetPointInPlane(projectionPlane, leftDist, 0)
            Dim leftElev = P3.GetElevationAtPoint(MyN, leftPoint.X, leftPoint.Y)
            ' Find right point at ground intersection
            Dim rightPoint = GetPointInPlane(projectionPlane, rightDist, 0)
            Dim rightElev = P3.GetElevationAtPoint(MyN, rightPoint.X, rightPoint.Y)
            '
            ' Define new points with distance and elevation info
            tempSurface.PT(0) = New Dpoint With {.X = leftDist, .Y = leftElev}
            ' The 21 points PT(0..20) have their ends at ground level at the intersection
            ' distances.
            tempSurface.PT(nPoints) = New Dpoint With {.X = rightDist, .Y = rightElev}
            ' Create the middle points of the circular surface
            For i As Integer = 1 To nPoints - 1
                ' t runs from 0.05 to 0.95 in steps of 0.05.
                Dim t As Double = i / nPoints  ' Parameter from 0 to 1
                ' For a portion of circle in the plane coordinate system
                ' Map t to an angle: starting at bottom of circle
                '  Here 'sliding away' works to sliding direction
                Dim angle As Double = Math.PI + t * Math.PI  ' π to 2π (bottom half)
                ' Angles rise from 1.05 pi at i = 1 to 1.95 pi at i = 19, so every interior point
                ' has sin < 0 and lies on the lower half of the circle.
                Dim pointDist = centerDistance + radius * Math.Cos(angle)
                Dim pointDepth = centerDepth + radius * Math.Sin(angle)
                ' Get the 3D point
                Dim point3D = GetPointInPlane(projectionPlane, pointDist, pointDepth)
                ' Store as point in local coordinate system of the plane
                tempSurface.PT(i) = New Dpoint With {.X = pointDist, .Y = pointDepth}
            Next
            ' Perform the 2D analysis with the subdivided surface in the plane
            Analyze2DDirectionalSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, surface, projectionPlane, SlideDirection, P3, tempSurface)
        End Sub
        ' 3D grid search along the default X direction
        Private Sub Perform3DGridSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef userCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef WallIndex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double)
            ' Initialize a new 3D surface with default directions
            CurrentSurface3D = New SlidingSurface3D
            ' This search slides along X with columns along Y.
            CurrentSurface3D.SlideDirection = New Node3D(1.0, 0.0, 0.0)  ' X direction by default
            CurrentSurface3D.ColumnDirection3D = New Node3D(0.0, 1.0, 0.0)  ' Y direction by default
            ' Determine the width of the 2D section to use (typically the center of the 3D model)
            SlopeSearch3D.Width3D = y3Dmax - y3Dmin
            ' First, find the critical 2D section using a 2D grid search
            Dim Message3D As String = "Stage " & MyN & ": 3D grid search started..." & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
            ' Determine number of columns in Y direction
            Dim nSlice3D As Integer = Math.Max(3, SlopeSearch3D.nY)  ' At least 3 columns for volume calculation
            ' At least 3 columns are used, and the first and last start at y3Dmin and y3Dmax.
            Dim dy3D As Double = SlopeSearch3D.Width3D / (nSlice3D - 1)  ' Column width
            ' Get 2D search parameters
            Dim nX As Integer = SL.nX  ' Number of subdivisions for distance (sliding direction)
            Dim nY As Integer = SL.nY  ' Number of subdivisions for depth
            Dim nR As Integer = SL.nR  ' Number of subdivisions for radius
            ' Calculate increments for the grid search
            Dim dx As Double = (SL.xR - SL.xL) / nX
            ' Depth steps run from yT toward yB, with nY + 1 values including both ends.
            Dim dy As Double = (SL.yB - SL.yT) / nY
            Dim dr As Double = (SL.R_Fin - SL.R_Start) / nR
            ' Initialize columns
            ReDim CurrentSurface3D.Columns(nSlice3D - 1)
            ' Do a 2D grid search at the center section to find critical parameters
            Dim minFS As Double = Double.MaxValue
            ' X holds the centre X, Y holds the centre section Y, and Z holds the centre depth.
            Dim bestCenter3D As New Node3D(0, 0, 0)  ' Will store (X, Y, Z)
            Dim bestRadius As Double = 0
            ' Center at the middle of the Y-range
            Dim CenterY As Double = (y3Dmin + y3Dmax) / 2.0
            ' Do a full grid search at the center section
            For iX As Integer = 0 To nX
                ' The grid runs from xL to xR inclusive.
                Dim XCP As Double = SL.xL + iX * dx
                For iY As Integer = 0 To nY
                    Dim YCP As Double = SL.yT + iY * dy
                    For iR As Integer = 0 To nR
                        Dim RCP As Double = SL.R_Start + iR * dr
                        ' Create a temporary 2D surface to test this circle
                        Dim TestSurface2D As New SlidingSurface
                        ' Generate the circular surface coordinates
                        Generate2DCircularSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, XCP, YCP, RCP, TestSurface2D, CenterY)
                        ' If surface is valid and has smaller FS than minimum found so far
                        If TestSurface2D.FSrotExists AndAlso TestSurface2D.FSrot < minFS Then
                            ' The strict comparison keeps the first circle found among equal
                            ' minima.
                            minFS = TestSurface2D.FSrot
                            bestCenter3D.X = XCP
                            bestCenter3D.Y = CenterY
                            bestCenter3D.Z = YCP
                            bestRadius = RCP
                            Message3D = "Stage " & MyN & ": New minimum FS = " & Math.Round(minFS, 3) &
                                    " at X=" & Math.Round(XCP, 2) &
                                    ", Z=" & Math.Round(YCP, 2) &
                                    ", R=" & Math.Round(RCP, 2) & vbCrLf
                            Calc_Message = Message3D
                            Update_TXTbox(TXT_Up, Message3D)
                        End If
                    Next
                Next
            Next
            ' Create each column in Y direction based on the critical 2D circle
            For iSlice3D As Integer = 0 To nSlice3D - 1
                ' Each column re-generates the best circle at its own start Y, so its ends follow
                ' the local ground.
                Dim YCP As Double = y3Dmin + iSlice3D * dy3D
                ' Initialize the column
                CurrentSurface3D.Columns(iSlice3D) = New SlopeColumn3D
                CurrentSurface3D.Columns(iSlice3D).Y = YCP
                CurrentSurface3D.Columns(iSlice3D).Width = dy3D
                CurrentSurface3D.Columns(iSlice3D).BasePoint = New Node3D(0, YCP, 0)
                ' Create a 2D surface for this column
                CurrentSurface3D.Columns(iSlice3D).Surface2D = New SlidingSurface
                ' Generate the 2D circular surface for this slice location with the critical circle
                Generate2DCircularSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL,
                                  bestCenter3D.X, bestCenter3D.Z, bestRadius, CurrentSurface3D.Columns(iSlice3D).Surface2D, YCP)
                ' Generate coordinates for visualization
                CurrentSurface3D.Columns(iSlice3D).GenerateSliceCoordinates()
            Next
            ' Calculate the 3D factor of safety
            Calculate3DFactorOfSafety(CurrentSurface3D, DS, MyN, MySoils, userCode, MyB)
            ' If the current surface is more critical, replace the critical surface
            If CurrentSurface3D.FSrot3D < CriticalSurface3D.FSrot3D OrElse CriticalSurface3D.FSrot3D = 0 Then
                CurrentSurface3D.CopyTo(CriticalSurface3D)
                FSrot = CriticalSurface3D.FSrot2D
                FSrot3D = CriticalSurface3D.FSrot3D
            End If
            Message3D = "Stage " & MyN & ": 3D grid search completed - FS = " & Math.Round(FSrot3D, 3) & vbCrLf
            Calc_Message = Message3D
            Update_TXTbox(TXT_Up, Message3D)
        End Sub
        ' Generate a 2D circular surface in the section at the given Y
        Private Sub Generate2DCircularSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef userCode As General_SoilCode, ByRef DriveSide As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByVal centerX As Double, ByVal centerZ As Double, ByVal radius As Double, ByRef surface As SlidingSurface, ByVal Y As Double)
            ' Create a 2D surface with many subdivisions to properly represent the circular arc
            Dim tempSurface As New SurfaceLine
            ' Ensure the center is below the ground to avoid convergence problems
            Dim groundElevAtCenter = P3.GetElevationAtPoint(MyN, centerX, Y)
            ' A centre above ground is placed 1 unit below the ground at that X and Y. Example: a
            ' centre at 12 over ground at 10 becomes 9.
            If centerZ > groundElevAtCenter Then
                ' Adjust center to be below ground to avoid calculations from diverging
                centerZ = groundElevAtCenter - 1.0
            End If
            ' First, find the intersection points with the ground surface
            Dim leftX, rightX As Double
            ' The search uses the adjusted centre elevation.
            Dim found = FindCircleGroundIntersections(centerX, centerZ, radius, MyN, Y, leftX, rightX)
            ' If no intersection found, use diameter bounds
            If Not found Then
                ' Without both intersections, the diameter ends are used.
                leftX = centerX - radius
                rightX = centerX + radius
            End If
            ' Number of points to create for the circular part
            Dim nPoints As Integer = 20  ' Adjust as needed for precision
            ' Initialize the point array
            ReDim tempSurface.PT(nPoints)
            ' Find ground intersection points
            Dim leftElev = P3.GetElevationAtPoint(MyN, leftX, Y)
            ' The end points sit on the ground at the intersection X values.
            Dim rightElev = P3.GetElevationAtPoint(MyN, rightX, Y)
            ' Create left point at ground intersection
            Dim leftPoint As New Dpoint With {
        .X = leftX,
        .Y = leftElev
    }
            ' Create right point at ground intersection
            Dim rightPoint As New Dpoint With {
        .X = rightX,
        .Y = rightElev
    }
            ' PT(0) is the left end and PT(20) is the right end.
            tempSurface.PT(0) = leftPoint
            tempSurface.PT(nPoints) = rightPoint
            ' Create the middle points of the circular surface
            For i As Integer = 1 To nPoints - 1
                ' t runs from 0.05 to 0.95 in steps of 0.05.
                Dim t As Double = i / nPoints  ' Parameter from 0 to 1
                ' For a portion of circle from left intersection to right intersection
                ' Map t to an angle based on the intersection points
                Dim angle As Double = Math.PI + t * Math.PI  ' π to 2π (bottom half)
                ' Angles rise from 1.05 pi to 1.95 pi, giving points on the lower half of the
                ' circle.
                Dim x = centerX + radius * Math.Cos(angle)
                Dim z = centerZ + radius * Math.Sin(angle)
                Dim point As New Dpoint With {
            .X = x,
            .Y = z
        }
                tempSurface.PT(i) = point
            Next
            ' Perform the analysis with the subdivided surface
            Analyze2DSurface(MyN, DS, userCode, DriveSide, MyB, MySoils, SL, surface, Y, tempSurface)
        End Sub
        ' Helper function to find the intersection points of a circle with the ground surface
        Private Function FindCircleGroundIntersections(ByVal centerX As Double, ByVal centerZ As Double, ByVal radius As Double, ByVal MyN As Integer, ByVal Y As Double, ByRef xLeft As Double, ByRef xRight As Double) As Boolean
            ' Initial estimate - ends of the diameter
            xLeft = centerX - radius
            ' The diameter ends are returned when no meeting point is found, and the function then
            ' returns False.
            xRight = centerX + radius
            ' Search increment along the diameter
            Dim searchIncrement = radius / 50
            If searchIncrement = 0 Then Return False
            ' Find left intersection
            Dim leftIntersectionFound = False
            ' The diameter is scanned in steps of radius / 50 against the upper-half circle
            ' height, centreZ + sqrt(r^2 - dx^2).
            For testX = centerX - radius To centerX + radius Step searchIncrement
                ' Get ground elevation at this x
                Dim groundElev = P3.GetElevationAtPoint(MyN, testX, Y)
                ' Calculate the circle's elevation at this x
                ' The circle's equation: x = centerX + r*cos(θ), z = centerZ + r*sin(θ)
                ' Elevation at this x: z = centerZ + sqrt(r² - (x - centerX)²)
                Dim circleElev = centerZ + Math.Sqrt(Math.Max(0, radius * radius - (testX - centerX) * (testX - centerX)))
                ' If the circle meets the ground here (with a small tolerance)
                If Math.Abs(groundElev - circleElev) < 0.1 Then
                    ' The first X where the ground and the circle are within 0.1 is taken as the
                    ' left end.
                    xLeft = testX
                    leftIntersectionFound = True
                    Exit For
                End If
            Next
            ' Find right intersection (search from right to left)
            Dim rightIntersectionFound = False
            ' Scanning back from the right end finds the rightmost meeting point.
            For testX = centerX + radius To centerX - radius Step -searchIncrement
                Dim groundElev = P3.GetElevationAtPoint(MyN, testX, Y)
                Dim circleElev = centerZ + Math.Sqrt(Math.Max(0, radius * radius - (testX - centerX) * (testX - centerX)))
                If Math.Abs(groundElev - circleElev) < 0.1 Then
                    xRight = testX
                    rightIntersectionFound = True
                    Exit For
                End If
            Next
            ' Return true if both intersections were found
            Return (leftIntersectionFound AndAlso rightIntersectionFound)
        End Function
    End Class
End Module
End Namespace
