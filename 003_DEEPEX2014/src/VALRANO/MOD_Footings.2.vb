Imports Draw = System.Drawing
Imports TriangleNet.Geometry

Namespace DEEPEX2014
Partial Module MOD_Footings
    Partial Public Class Footing

        'Automatically detected footing area path

        ''' <summary>
        ''' Returns the four plan corners of the footing in global coordinates, all at the footing
        ''' elevation of the clamped stage.
        ''' </summary>
        Public Function ReturnAdjustedPath(ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double, ByRef MyN1 As Integer) As List(Of Node3D)
            Dim PTOX(3) As Double
            Dim PTOY(3) As Double
            Dim i As Integer

            PTOX(0) = Me.x + Me.Bx / 2
            PTOX(1) = Me.x - Me.Bx / 2
            PTOX(2) = PTOX(1)
            PTOX(3) = PTOX(0)

            'Coordinate Y
            PTOY(0) = Me.y - Me.By / 2
            PTOY(1) = PTOY(0)
            PTOY(2) = Me.y + Me.By / 2
            PTOY(3) = PTOY(2)

            'FIRST: Transform vertexes wit respect to the footing center
            If Me.THETA <> 0 Then
                ' Rotation about the footing center must come before the wall transform, because
                ' the center (x, y) is given in wall coordinates.
                Rotate_CoordinatesMult(PTOX, PTOY, Me.x, Me.y, RAD(Me.THETA))
            End If

            'Then translate them with respect to the wall position
            If THETAdeg <> 0 Then
                TransformCoordinatesXref(PTOX, PTOY, xWall, yWall, THETAdeg, False)
            End If

            'When the index is bigger than UBound, then use UBound
            'This occurs if N1 layers are current with the STAGE VALUES of the 
            'Footing. (deepwall normally has gradient layers, ie N1 values < UBound)
            Dim Output As New List(Of Node3D)
            'For working along the wall profile
            Dim nb As Integer
            ' Stage numbers past the stored range reuse the last stored elevation.
            nb = Math.Min(MyN1, Me.z.GetUpperBound(0))

            ' Corner order is (+Bx/2, -By/2), (-Bx/2, -By/2), (-Bx/2, +By/2), (+Bx/2, +By/2).
            For i = 0 To PTOY.GetUpperBound(0)
                Output.Add(New Node3D With {.X = PTOX(i), .Y = PTOY(i), .Z = Me.z(nb)})
            Next

            Return Output
        End Function

        ''' <summary>
        ''' Returns the footing center in global coordinates; no footing rotation is applied since
        ''' the center does not move under it.
        ''' </summary>
        Public Function ReturnTransformedCenterCoord(ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double, ByRef MyN1 As Integer) As Node3D
            Dim xT(0) As Double
            Dim yT(0) As Double
            xT(0) = Me.x
            yT(0) = Me.y

            If THETAdeg <> 0 Then
                TransformCoordinatesXref(xT, yT, xWall, yWall, THETAdeg, False)
            End If


            'When the index is bigger than UBound, then use UBound
            'This occurs if N1 layers are current with the STAGE VALUES of the 
            'Footing. (deepwall normally has gradient layers, ie N1 values < UBound)
            'For working along the wall profile
            Dim nb As Integer
            nb = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))

            Return New Node3D With {.X = xT(0), .Y = yT(0), .Z = Me.z(nb)}
        End Function


        ''' <summary>
        ''' Initializes a new footing: per-stage arrays, elevation from the ground profile, activity
        ''' from stage n1 on, and default dimensions chosen by nU.
        ''' </summary>
        Public Sub SetDefault(ByVal X As Double, ByVal Z As Double, ByRef nF As Integer, ByVal n1 As Integer,
                                        ByRef ST As List(Of Stage),
                                        ByVal nU As Integer, ByRef MyW As WallInstance, ByVal nST_MAX As Integer,
                                        ByRef P3 As Project3D_Deep)

            Dim i As Integer
            Dim nMAX1 As Integer = ST.Count - 1
            ' Arrays are sized to whichever is larger, the stage list or nST_MAX, so later stages
            ' may exist without a Stage object.
            Dim nMAX As Integer = Math.Max(nMAX1, nST_MAX)


            ReDim Me.IsActive(nMAX), Me.z(nMAX), Me.Mx(nMAX), Me.Myy(nMAX)
            ReDim Me.P(nMAX), Me.Vx(nMAX), Me.Vy(nMAX)
            ReDim Me.TreatAsPointLoad(nMAX), Me.AverageLoad(nMAX)

            'Name
            Me.Name = "New Footing " & nF

            'Position
            Me.x = X

            'Iniziale tutto disattivo
            For i = 0 To nMAX1
                Me.Mx(i) = 0
                Me.Myy(i) = 0
                Me.P(i) = 0
                Me.Vx(i) = 0
                Me.Vy(i) = 0
                Me.IsActive(i) = False
                Me.TreatAsPointLoad(i) = False
                Me.AverageLoad(i) = False

                ' ST must hold at least nMAX1 + 1 stages, since each elevation is read from its
                ' own stage.
                Me.z(i) = Y_Surface(i, Me.x, ST(i), MyW, P3, False)
            Next i

            'Completamento stage successivi
            If nMAX > nMAX1 Then
                ' Stages with no Stage object take the elevation of the last one that has.
                For i = nMAX1 To nMAX
                    Me.z(i) = Me.z(nMAX1)
                Next i
            End If
            ' Stages before n1 stay inactive; from n1 to the end the footing is active.
            For i = n1 To nMAX
                Me.IsActive(i) = True
            Next


            'Dimensioni footing
            If nU = 1 Then
                Me.T = 2
                Me.L = 10
                Me.Bx = 5
                Me.By = 5
                Me.Dx = 1
                Me.Dy = 1
                Me.Dyw = 2
                Me.nMin = 5

            ElseIf nU >= 2 Then
                Me.T = 0.5
                Me.L = 3
                Me.Bx = 2
                Me.By = 2
                Me.Dx = 0.25
                Me.Dy = 0.25
                Me.Dyw = 0.5
                Me.nMin = 5

            End If

        End Sub

        ''' <summary>
        ''' Stage n is created as a copy of stage n - 1, so n must be at least 1.
        ''' </summary>
        Public Sub Add_Stage(ByRef n As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            'Adds a stage as copy from the previous one

            'First, enlarge the arrays
            Me.RedimStages(n, True)

            'then copy from the previous stage
            Me.CopyStage(n - 1, n, DS, P3)
        End Sub

        ''' <summary>
        ''' Later stages move down by one, then the arrays shrink by one; erasing the last stage
        ''' only shrinks.
        ''' </summary>
        Public Sub Erase_Stage(ByRef n As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            'Removes a stage: All next items will be backwards copied
            Dim i As Integer
            Dim nMAX As Integer = Me.P.GetUpperBound(0)

            'Shif stages BACKWARD
            If nMAX > n Then
                For i = n To nMAX - 1
                    Me.CopyStage(i + 1, i, DS, P3)
                Next
            End If

            'Resize Input arrays
            Call Me.RedimStages(nMAX - 1, True)

        End Sub

        ''' <summary>
        ''' Arrays grow by one and stages from n on shift up, leaving stage n + 1 as a copy of stage
        ''' n.
        ''' </summary>
        Public Sub Insert_Stage(ByRef n As Integer, ByRef DS As DesignSection, ByRef p3 As Project3D_Deep)
            'Insert a new stage with data copied from the previous
            Dim i As Integer
            Dim nMAX As Integer = Me.P.GetUpperBound(0)

            'Enlarge all the arrays
            Call Me.RedimStages(nMAX + 1, True)

            'Shift stages FORWARD
            For i = nMAX + 1 To n + 1 Step -1
                Me.CopyStage(i - 1, i, DS, p3)
            Next
        End Sub

        ''' <summary>
        ''' Sets activity for stages N1 to N2; indices outside the arrays are skipped without error.
        ''' </summary>
        Public Sub Activate(ByRef MyVal As Boolean, ByRef N1 As Integer, ByRef N2 As Integer)
            Dim i As Integer
            For i = N1 To N2
                Try
                    Me.IsActive(i) = MyVal
                Catch ex As Exception

                End Try
            Next
        End Sub

        ''' <summary>
        ''' Without preserve every per-stage value is reset to 0 or False; with preserve values up
        ''' to nST1 are kept.
        ''' </summary>
        Public Sub RedimStages(ByRef nST1 As Integer, ByRef OptPreserve As Boolean)

            If OptPreserve = False Then
                ReDim Me.IsActive(nST1)
                ReDim Me.z(nST1)
                ReDim Me.Mx(nST1), Me.Myy(nST1), Me.P(nST1), Me.Vx(nST1), Me.Vy(nST1)
                ReDim Me.TreatAsPointLoad(nST1), Me.AverageLoad(nST1)

            Else
                ReDim Preserve Me.IsActive(nST1)
                ReDim Preserve Me.z(nST1)
                ReDim Preserve Me.Mx(nST1), Me.Myy(nST1), Me.P(nST1), Me.Vx(nST1), Me.Vy(nST1)
                ReDim Preserve Me.TreatAsPointLoad(nST1), Me.AverageLoad(nST1)

            End If
        End Sub

        ''' <summary>
        ''' Builds F2 as a copy of this footing, including per-stage data and the pile list.
        ''' </summary>
        Public Sub Copy(ByRef F2 As Footing, ByVal OptionCopyTag As Boolean, ByVal optionSetTagNew As Boolean)
            F2 = New Footing(optionSetTagNew)
            F2.Bx = Bx
            F2.By = By
            F2.Dx = Dx
            F2.Dy = Dy
            F2.Dyw = Dyw
            F2.ElasticityEquation = ElasticityEquation
            F2.Shape = Shape
            F2.IsSurface = IsSurface
            F2.L = L
            F2.Mx = Mx
            F2.Myy = Myy
            F2.Name = Name
            F2.nMin = nMin
            F2.P = P
            F2.T = T
            F2.THETA = THETA
            F2.TreatAsPointLoad = TreatAsPointLoad
            F2.Vx = Vx
            F2.Vy = Vy
            F2.WallIndex = WallIndex
            F2.x = x
            F2.y = y
            F2.z = z

            Dim nLayers As Integer = Me.IsActive.GetUpperBound(0)
            ' Redim without preserve gives F2 new arrays, so the per-stage data copied below is
            ' not shared with this footing.
            F2.RedimStages(nLayers, False)

            ' TAG is copied only on request; otherwise F2 keeps what its constructor set.
            If OptionCopyTag = True Then
                F2.TAG = TAG
            End If

            For i As Integer = 0 To nLayers
                F2.IsActive(i) = Me.IsActive(i)
                F2.z(i) = Me.z(i)
                F2.Mx(i) = Me.Mx(i)
                F2.Myy(i) = Me.Myy(i)
                F2.P(i) = Me.P(i)
                F2.Vx(i) = Me.Vx(i)
                F2.Vy(i) = Me.Vy(i)
                F2.TreatAsPointLoad(i) = Me.TreatAsPointLoad(i)
                F2.AverageLoad(i) = Me.AverageLoad(i)
            Next

            F2.PilesAreFixed = Me.PilesAreFixed
            F2.Piles.Clear()
            If Me.Piles.Count > 0 Then
                For i As Integer = 0 To Me.Piles.Count - 1
                    Dim pileCopy As New FootingPile

                    ' Each pile is copied into a new object, so the pile lists are independent.
                    Me.Piles(i).Copy(pileCopy)
                    F2.Piles.Add(pileCopy)
                Next
            End If

            F2.PileCapLatLoadSharePercent = Me.PileCapLatLoadSharePercent

        End Sub
        Public Sub Copy(ByRef F1 As Footing, ByRef F2 As Footing, ByVal OptionSetTagF2 As Boolean, ByVal OptionCopyTags As Boolean)
            F1.Copy(F2, OptionCopyTags, OptionSetTagF2)
        End Sub
        ''' <summary>
        ''' Same copy as Copy, returning a new footing whose TAG comes from this footing unless
        ''' CopyTag is False.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyTag As Boolean = True) As Footing
            Dim CLO As New Footing(False)
            If CopyTag = True Then
                CLO.TAG = Me.TAG
            End If
            CLO.Bx = Me.Bx
            CLO.By = Me.By
            CLO.Dx = Me.Dx
            CLO.Dy = Me.Dy
            CLO.Dyw = Me.Dyw
            CLO.ElasticityEquation = Me.ElasticityEquation
            CLO.Shape = Me.Shape
            CLO.IsSurface = Me.IsSurface
            CLO.L = Me.L
            CLO.Mx = Me.Mx
            CLO.Myy = Me.Myy
            CLO.Name = Me.Name
            CLO.nMin = Me.nMin
            CLO.P = Me.P
            CLO.T = Me.T
            CLO.THETA = Me.THETA
            CLO.TreatAsPointLoad = Me.TreatAsPointLoad
            CLO.Vx = Me.Vx
            CLO.Vy = Me.Vy
            CLO.WallIndex = Me.WallIndex
            CLO.x = Me.x
            CLO.y = Me.y
            CLO.z = Me.z

            Dim nLayers As Integer = Me.IsActive.GetUpperBound(0)
            CLO.RedimStages(nLayers, False)

            For i As Integer = 0 To nLayers
                CLO.IsActive(i) = Me.IsActive(i)
                CLO.z(i) = Me.z(i)
                CLO.Mx(i) = Me.Mx(i)
                CLO.Myy(i) = Me.Myy(i)
                CLO.P(i) = Me.P(i)
                CLO.Vx(i) = Me.Vx(i)
                CLO.Vy(i) = Me.Vy(i)
                CLO.TreatAsPointLoad(i) = Me.TreatAsPointLoad(i)
                CLO.AverageLoad(i) = Me.AverageLoad(i)
            Next

            CLO.PilesAreFixed = Me.PilesAreFixed
            CLO.Piles.Clear()
            If Me.Piles.Count > 0 Then
                For i As Integer = 0 To Me.Piles.Count - 1
                    Dim pileCopy As New FootingPile
                    Me.Piles(i).Copy(pileCopy)
                    CLO.Piles.Add(pileCopy)
                Next
            End If
            CLO.PileCapLatLoadSharePercent = Me.PileCapLatLoadSharePercent

            Return CLO
        End Function

        ''' <summary>
        ''' Only surface footings are re-levelled; others keep their stored elevations.
        ''' </summary>
        Sub AdjustFootingLevel(ByRef DS As DesignSection, ByRef p3 As Project3D_Deep)
            Dim i As Integer, nMAX As Integer
            ' The bound stops at the end of the elevation array even if the section has more
            ' stages.
            nMAX = Math.Min(DS.GetNumberOfStages, Me.z.GetUpperBound(0))

            For i = 0 To nMAX
                If Me.IsSurface = True Then
                    Me.z(i) = Y_SurfaceGeneral(i, Me.x, DS, p3)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Shifts the footing in x and every stage elevation by DZ, then pile positions are reset
        ''' to follow it.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DZ As Double, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim nMAX As Integer = Me.z.GetUpperBound(0)
            Me.x += DX
            For i = 0 To nMAX
                Me.z(i) += DZ
            Next
            Me.ResetPileXYZ(P3)
        End Sub

        ''' <summary>
        ''' Copies every per-stage value from stage i1 to stage i2 with no elevation update.
        ''' </summary>
        Public Sub CopyStageBasic(ByVal i1 As Integer, ByVal i2 As Integer)

            Me.IsActive(i2) = Me.IsActive(i1)
            Me.AverageLoad(i2) = Me.AverageLoad(i1)
            Me.Mx(i2) = Me.Mx(i1)
            Me.Myy(i2) = Me.Myy(i1)
            Me.P(i2) = Me.P(i1)
            Me.TreatAsPointLoad(i2) = Me.TreatAsPointLoad(i1)
            Me.Vx(i2) = Me.Vx(i1)
            Me.Vy(i2) = Me.Vy(i1)
            Me.z(i2) = Me.z(i1)

        End Sub

        Public Sub CopyStage(ByVal i1 As Integer, ByVal i2 As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            'Adds the stage

            CopyStageBasic(i1, i2)

            'Modificare la quota del footing nello stage copiato
            If Me.IsSurface = True Then
                Me.z(i2) = Y_SurfaceGeneral(i2, Me.x, DS, P3)
            End If

        End Sub

        ''' <summary>
        ''' Returns the index of the first footing that is active at stage MyN and hit in plan, or
        ''' -1 for none or no list.
        ''' </summary>
        Public Shared Function ReturnDetectedFootingIndex(ByRef L As List(Of Footing), ByRef X As Double, ByRef Y As Double, ByRef MyN As Integer, ByVal Xpixel As Integer, ByVal Ypixel As Integer) As Integer
            Dim i As Integer
            If L Is Nothing Then
                Return -1
            End If
            Dim max1 As Integer = L.Count - 1

            For i = 0 To max1
                'Add also footing level at MyN and detection
                If L(i).IsActive(Math.Min(MyN, L(i).IsActive.GetUpperBound(0))) = True Then
                    If L(i).DetectPlan(X, Y, MyN, Xpixel, Ypixel) = True Then
                        Return i
                    End If
                End If
            Next
            Return -1
        End Function

        '--------------------------------------
        Public Function DetectPlan(ByRef X As Double, ByRef Y As Double, ByRef MyN As Integer, ByVal Xpixel As Integer, ByVal Ypixel As Integer) As Boolean
            'Verify if a plan footing is detected
            Dim Detected As Boolean = False

            ' An unrotated footing is tested against its plan bounds in model units, edges
            ' included; a rotated one uses the pixel test of DetectPath, which must already exist.
            If Me.THETA = 0 Then
                If X >= Me.x - Me.Bx / 2 And X <= Me.x + Me.Bx / 2 Then
                    If Y <= Me.y + Me.By / 2 And Y >= Me.y - Me.By / 2 Then Detected = True
                End If
            Else
                Return DetectPath.IsDetected(Xpixel, Ypixel)
            End If

            Return Detected

        End Function


        ''' <summary>
        ''' Weight is plan area × thickness × density, e.g. 2 × 2 × 0.5 × 25 = 50.
        ''' </summary>
        Public Function CALC_FootingWeight(ByRef DENS As Double) As Double
            Dim FootingArea As Double
            FootingArea = Me.Bx * Me.By
            Return (FootingArea * Me.T * DENS)
        End Function

        ''' <summary>
        ''' Stress under footing F at the point's elevation from F's own load only, spread over the
        ''' footing outline enlarged with depth and cut by a line through the point along the wall
        ''' direction.
        ''' </summary>
        Public Function Footing_TwoWaySVatXYZ(ByRef x As Double, ByRef y As Double,
                                ByRef z As Double, ByRef THETAwall As Double, ByRef F As Footing,
                                ByRef MyN1 As Integer, ByRef THETAdistr As Double) As Double
            'Finds, for a Footing F, the stress distribution at the elevation of the given point but just considering any 
            'other contribute from the footing: This is intended to obtain the correct 2-way punching stress at the footing bottom surface,
            'as the whole stress distribution Z1 and do have a 

            Dim i As Integer

            'Check if in range.
            i = Math.Min(MyN1, F.IsActive.GetUpperBound(0))
            ' Nothing converts to 0 for a Double, so points above the footing base, outside the
            ' spread outline or with no cut area all give zero stress.
            If z > F.z(i) Then Return Nothing

            Dim PTOX(3) As Double
            Dim PTOY(3) As Double
            Dim pGrowX() As Double
            Dim pGrowY() As Double

            PTOX(0) = F.x - F.Bx / 2
            PTOX(1) = F.x + F.Bx / 2
            PTOX(2) = PTOX(1)
            PTOX(3) = PTOX(0)

            'Coordinate Y
            PTOY(0) = F.y - F.By / 2
            PTOY(1) = PTOY(0)
            PTOY(2) = F.y + F.By / 2
            PTOY(3) = PTOY(2)

            'FIRST: Transform vertexes wit respect to the footing center
            If F.THETA <> 0 Then Rotate_CoordinatesMult(PTOX, PTOY, F.x, F.y, F.THETA * Math.PI / 180)

            'SECOND: Create a polygon with smaller base and faces growing down
            Dim delta_angle As Double
            Dim delta_L As Double
            delta_angle = 90 - THETAdistr
            delta_angle *= Math.PI / 180

            ' The outline offset grows with depth below the base: THETAdistr = 60 and a point 2
            ' below give tan(30°) × 2 ≈ 1.15 per side.
            delta_L = Math.Tan(delta_angle) * (F.z(i) - z)

            Offset_Path(PTOX, PTOY, pGrowX, pGrowY, -delta_L, False)

            If CalnotoCad.extMath.checkPointInPolygon(pGrowX, pGrowY, x, y) = False Then Return Nothing

            'If inside, find the resulting trapezoid
            Dim xM1 As Double, xM2 As Double, yM1 As Double, yM2 As Double
            Dim Lmax As Double
            ' The cut line runs Lmax each way from (x, y) along the wall direction; Bx = 2 and By
            ' = 3 give Lmax = 9, an 18 long segment.
            Lmax = 3 * Math.Max(F.Bx, F.By)
            Dim THETArad As Double
            THETArad = THETAwall * Math.PI / 180
            xM1 = x - Lmax * Math.Cos(THETArad)
            yM1 = y - Lmax * Math.Sin(THETArad)
            xM2 = x + Lmax * Math.Cos(THETArad)
            yM2 = y + Lmax * Math.Sin(THETArad)

            'Crop
            Dim ListX1 As List(Of Double())
            ListX1 = CalnotoCad.extMath.calcCroppedPolygon(pGrowX, pGrowY, xM1, yM1, xM2, yM2)

            'Calc Area
            Dim A1 As Double
            A1 = Region_Area(ListX1(0), ListX1(1), True)

            ' Axial load of stage i over the cropped area, e.g. P = 100 over A1 = 4 gives 25.
            If A1 > 0 Then Return ((F.P(i) / A1))
            Return Nothing

        End Function
        ''' <summary>
        ''' Area of the footing plan rectangle that overlaps the region; region corners may be given
        ''' in any order.
        ''' </summary>
        Public Function A_FootingWithinXY(ByRef x1 As Double, ByRef x2 As Double, ByRef y1 As Double, ByRef y2 As Double) As Double
            'Returns the AREA of the footing PLAN included in the XY REGION
            Dim Afoot As Double
            Dim DX As Double, DY As Double, ax1 As Double, ax2 As Double, ay1 As Double, ay2 As Double, ix1 As Double, ix2 As Double, iy1 As Double, iy2 As Double

            'Direzione con X crescenti
            Dim xL As Double = Math.Min(x1, x2), xR As Double = Math.Max(x1, x2)
            Dim yU As Double = Math.Max(y1, y2), yD As Double = Math.Min(y1, y2)
            DX = Me.Bx / 2
            DY = Me.By / 2
            ax1 = Me.x + DX
            ax2 = Me.x - DX
            ay1 = Me.y - DY
            ay2 = Me.y + DY
            'ax1: spigolo a destra
            'ax2: spigolo a sinistra

            'NB: La X del muro PUO AVERE UN ORIENTAMENTO DIVERSO:
            'Devono essere ordinate: se c va a finire contro il muro secondo ix1 e iy1: altrimenti ix2 e iy2
            ix1 = ax2
            ix2 = ax1
            iy1 = ay1
            iy2 = ay2
            '___________________________________________

            Afoot = 0.0#
            'Complete detection
            If ix1 >= xR Then Return Afoot
            If ix2 <= xL Then Return Afoot
            If iy1 >= yU Then Return Afoot
            If iy2 <= yD Then Return Afoot

            'Calc section
            Dim xLL As Double, xRR As Double, yUU As Double, yDD As Double
            xLL = Math.Max(ix1, xL)
            yDD = Math.Max(iy1, yD)
            xRR = Math.Min(ix2, xR)
            yUU = Math.Min(iy2, yU)
            ' E.g. footing x = 0, Bx = 2, y = 0, By = 2 against region x 0 to 5, y -5 to 5 gives 1
            ' × 2 = 2.
            Afoot = (xRR - xLL) * (yUU - yDD)
            If Afoot < 0 Then Afoot = 0
            Return Afoot
        End Function

        ''' <summary>
        ''' Vertical stress at (X, Y, Z) from the uniform pressure of the rectangular footing, built
        ''' by adding and subtracting corner solutions of four rectangles that share the point as a
        ''' corner.
        ''' </summary>
        Public Function qX_Footing_Rect_AtXYZ(ByVal MyN1 As Integer, ByRef X As Double, ByRef Y As Double, ByRef Z As Double) As Double
            'Returns the LOADING STRESS at a given point induced by an open footing
            'MyVerT == Contribute of the standard stress distribution (STRESS AREA of the footing, but its bottom plate...)
            '    no shadows
            Dim MyVerT As Double

            'SECONDARY
            Dim i As Integer
            Dim iMin As Integer

            Dim cw As Double  'Weight/surface
            'Footing Rect Segments coords
            Dim nn As Integer
            Dim cc() As Double, DX() As Double, DY() As Double, DZ() As Double, mult() As Double

            'COORDINATE
            Dim xRight As Double, xLeft As Double
            Dim xF1 As Double, xF2 As Double, yD As Double, yU As Double

            'Nodes
            iMin = Math.Min(MyN1, Me.z.GetUpperBound(0))
            xRight = Me.x + Me.Bx / 2
            xLeft = Me.x - Me.Bx / 2
            xF1 = xLeft
            xF2 = xRight
            yD = Me.y - Me.By / 2
            yU = Me.y + Me.By / 2


            '__________________________________________________________________

            'Adjust the static contribute
            'Calcolo (cw * SEGMENTO GIA REVERSATO)
            '-------------------------------------
            '(sigma in kN/m2)
            cw = Me.P(iMin) / (Me.Bx * Me.By)
            '---------------------------------------

            'CALCOLO DEI VERSORI DI 3 SEGMENTI TEORICI DA CONSIDERARE COME REALMENTE DISPONIBILI PER LA DISTRIBUZINE DEL CARICO
            '-----------------------------------------------------------------------------------------------------------

            nn = 3
            ReDim cc(nn), DX(nn), DY(nn), DZ(nn), mult(nn)


            '1-Presupzione del punto X: al di fuori del versante destro del footing
            '------------------------------------------------------------------------
            If (X >= xRight And Y <= yD) Then

                'VERSANTE DESTRO
                DX(0) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(0) = Math.Abs((yU) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(1) = Math.Abs((yD) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(2) = Math.Abs((yU) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = -1

                DX(3) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(3) = Math.Abs((yD) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = 1


            ElseIf (X >= xRight And Y >= yU) Then
                'SE IL PUNTO è al di LA' DEL VERSANTE UPPER RIGHT:

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(1) = Math.Abs((yU) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(2) = Math.Abs((yD) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = -1

                DX(3) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = 1


            ElseIf (X >= xRight And Y > yD And Y < yU) Then

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(1) = Math.Abs((yD) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(2) = Math.Abs((yU) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = 1

                DX(3) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = -1

            ElseIf (X > xLeft And X < xRight And Y < yD) Then
                'SE IL PUNTO è al di LA' DEL VERSANTE BASSO:

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(0) = Math.Abs((yU) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(1) = Math.Abs((yD) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(2) = Math.Abs((yU) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = 1

                DX(3) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(3) = Math.Abs((yD) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = -1

            ElseIf (X > xLeft And X < xRight And Y > yU) Then
                'SE IL PUNTO è al di LA' DEL VERSANTE upper:

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(1) = Math.Abs((yU) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(2) = Math.Abs((yD) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = 1

                DX(3) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = -1

            ElseIf (X < xLeft And Y < yD) Then

                ''TRE VERSANTI
                DX(0) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(0) = Math.Abs((yU) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(1) = Math.Abs((yU) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(2) = Math.Abs((yD) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = -1

                DX(3) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(3) = Math.Abs((yD) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = 1

            ElseIf (X < xLeft And Y > yD And Y < yU) Then

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(1) = Math.Abs((yD) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(2) = Math.Abs((yU) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = 1

                DX(3) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = -1

            ElseIf (X < xLeft And Y > yU) Then

                'TRE VERSANTI
                DX(0) = Math.Abs(X - xRight) 'Simply toward right is positive here
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xF2) 'Simply toward right is positive here
                DY(1) = Math.Abs((yU) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = -1

                DX(2) = Math.Abs(X - xLeft) 'Simply toward right is positive here
                DY(2) = Math.Abs((yD) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = -1

                DX(3) = Math.Abs(X - xF1) 'Simply toward right is positive here
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = 1

            ElseIf (X >= xLeft And X <= xRight And Y >= yD And Y <= yU) Then

                DX(0) = Math.Abs(X - xRight)
                DY(0) = Math.Abs((yD) - Y) 'Simply toward top is positive here
                DZ(0) = (Me.z(iMin) - Z)
                mult(0) = 1

                DX(1) = Math.Abs(X - xLeft)
                DY(1) = Math.Abs((yD) - Y)
                DZ(1) = (Me.z(iMin) - Z)
                mult(1) = 1

                DX(2) = Math.Abs(X - xF1)
                DY(2) = Math.Abs((yU) - Y)
                DZ(2) = (Me.z(iMin) - Z)
                mult(2) = 1

                DX(3) = Math.Abs(X - xF2)
                DY(3) = Math.Abs((yU) - Y)
                DZ(3) = (Me.z(iMin) - Z)
                mult(3) = 1

            Else
            End If

            '----------------------------------------------------------

            'CYCLE FOR ANY INDIVIDUAL FACE OF THE PRISM
            '___________________________________________________________
            For i = 0 To nn

                Try

                    If DZ(nn) >= 0 Then

                        ' Terms are summed into MyVerT in order; the multiplier sets whether each
                        ' corner rectangle adds or removes stress.
                        MyVerT += mult(i) * qX_Rectangular_Surface_AtCorner(DY(i), DX(i), cw, DZ(i))

                    End If

                Catch ex As Exception
                    MyVerT = MyVerT
                End Try
            Next

            Return MyVerT

        End Function
    End Class
End Module
End Namespace
