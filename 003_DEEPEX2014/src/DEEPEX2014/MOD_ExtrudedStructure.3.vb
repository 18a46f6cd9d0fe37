' Extends the extruded-structure class, which models buildings as surcharge triangles plus wall
' footings, for use on design cross sections. It picks structures at a screen point and computes
' and colors uniform area surcharges against the shared qMax. It also finds each structure's
' area-weighted center and bounding radius, and uses that circle to decide whether a section
' passes near the structure. The shared routines filter a list with that circle test, then hand
' each structure to its drawing or load routine. Those routines apply one staging rule built on
' Deactivate and KeepExternalWalls. SetAverageLocationAndRadius must have run before any circle
' test, because the test reads AveLocation and Radius.
Imports GeometryLibNet
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Public Class ExtrudedStructure

        ''' <summary>
        ''' Returns the zero-based positions in L of every structure whose IsDetected reports a hit
        ''' at (MyX, MyY). The same ChangeHasOccured variable is passed ByRef to each test, so any
        ''' structure may set it. An empty L gives an empty list.
        ''' </summary>
        Public Shared Function DetectListAtPoint(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of ExtrudedStructure), ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            DetectListAtPoint = New List(Of Integer)
            ' Starts at -1 so the increment at the top of the loop makes the first structure index
            ' 0, keeping MyC aligned with the positions in L.
            Dim MyC As Integer = -1
            For Each S In L
                MyC += 1
                If S.IsDetected(MyX, MyY, ChangeHasOccured) Then
                    DetectListAtPoint.Add(MyC)
                End If
            Next
        End Function

        ''' <summary>
        ''' Only TYPE 0 triangles receive a surcharge here. Each one is placed at the basement level
        ''' Z1 = BaseEL - BasementH, projected with VertProj, then colored.
        ''' </summary>
        Public Sub SetUniformSurchargesForNonWallTriangles(ByRef MyI As ProjectInformation)
            Dim Z1 As Double = BaseEL - BasementH
            For Each T As MeshTriangle In Triangles
                If T.TYPE = 0 Then
                    T.SetUniformAreaSurcharge(VertProj, Z1)
                    ' qMax is raised before the coloring call, so the color scale already includes
                    ' this triangle's own value. Because qMax is Shared, it keeps growing across
                    ' every structure processed and is never lowered here.
                    ExtrudedStructure.qMax = Math.Max(ExtrudedStructure.qMax, T.U.qZ(0))
                    ' Sets the surcharge's first elevation to the basement level again after the
                    ' placement call.
                    T.U.Z(0) = BaseEL - BasementH
                    T.SetUniformAreaSurchargeColorFromMaxLimit(MyI)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Recomputes the Shared qMax from scratch as the largest first qZ value over every
        ''' triangle of every structure in L. The result is 0 for an empty list and never negative.
        ''' </summary>
        Public Shared Sub SetQmax(ByRef L As List(Of ExtrudedStructure))
            ExtrudedStructure.qMax = 0
            For Each S In L
                For Each T In S.Triangles
                    ' A triangle with no surcharge (U is Nothing) raises a NullReferenceException
                    ' here. The empty Catch ignores it, so that triangle simply does not
                    ' contribute.
                    Try
                        ExtrudedStructure.qMax = Math.Max((ExtrudedStructure.qMax), (T.U.qZ(0)))
                    Catch ex As Exception
                    End Try
                Next
            Next
        End Sub
        ''' <summary>
        ''' Colors every structure in turn. Running SetQmax over the same list first gives all
        ''' structures one shared reference value in qMax.
        ''' </summary>
        Public Shared Sub SetColoringAllTrianglesForAll(ByRef L As List(Of ExtrudedStructure), ByRef MyI As ProjectInformation)
            For Each S In L
                S.SetColoringAllTriangles(MyI)
            Next
        End Sub
        ''' <summary>
        ''' Unlike SetQmax, this skips triangles without a surcharge by an explicit Nothing check
        ''' rather than by catching the failure.
        ''' </summary>
        Public Sub SetColoringAllTriangles(ByRef MyI As ProjectInformation)
            'this is to ensure that when the surcharges are placed on the walls
            'that, OpenTK graphics will be shaded correctly.
            'colors assigned to ExtrudedStructure.qMax
            For Each T As MeshTriangle In Triangles
                If T.TYPE = 0 Then
                    If T.U IsNot Nothing Then
                        T.SetUniformAreaSurchargeColorFromMaxLimit(MyI)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' AveLocation becomes the centroid of the wall footing centers, each weighted by its
        ''' footprint area Bx*By. Example: a 2x2 footing at (0,0) and a 1x1 footing at (10,0) give X
        ''' = (0*4 + 10*1)/5 = 2. Radius becomes the largest plan distance from that point to any
        ''' footing center or footing plan node, here at least 8.
        ''' </summary>
        Public Sub SetAverageLocationAndRadius()
            '----------
            'Call this after reading in files to assure that radius.
            'and average location are properly set.
            'This is repeated in the processing
            '----------
            If Walls.Count = 0 Then
                ' With no walls, AveLocation and Radius keep whatever values they already had.
                Exit Sub
            End If
            ' DivArea starts at 0 and accumulates the total footprint area used as the divisor
            ' below.
            Dim DivArea As Double
            AveLocation.X = 0
            AveLocation.Y = 0
            For Each W In Walls
                Dim ThisArea As Double = W.Foot.Bx * W.Foot.By
                DivArea += ThisArea
                AveLocation.X += W.Foot.x * ThisArea
                AveLocation.Y += W.Foot.y * ThisArea
            Next
            ' Divides the area-weighted sums by the total area to finish the centroid.
            AveLocation.X *= (1 / DivArea)
            AveLocation.Y *= (1 / DivArea)
            Radius = 0
            For Each W In Walls
                ' Radius is reset before this loop, so it only grows from 0 and ends as the
                ' farthest distance found.
                Radius = Math.Max(Radius, Math.Sqrt((Math.Pow(AveLocation.X - W.Foot.x, 2) + Math.Pow(AveLocation.Y - W.Foot.y, 2))))
                Dim MyNodes As New List(Of Node3D)
                ' The plan nodes returned by ReturnPlanNodeList(0) extend the radius to the
                ' footing outlines, so the circle encloses the footprints and not just their
                ' centers.
                MyNodes = W.Foot.ReturnPlanNodeList(0)
                For Each N In MyNodes
                    Radius = Math.Max(Radius, Math.Sqrt((Math.Pow(N.X - AveLocation.X, 2) + Math.Pow(N.Y - AveLocation.Y, 2))))
                Next
            Next
        End Sub
        ''' <summary>
        ''' Tests the structure's bounding circle against the section line through (Xint, Yint) at
        ''' THETArad. It returns True when the line meets the circle and the hit point, measured
        ''' along the section, lies within Xmin..Xmax widened by Radius on each side.
        ''' </summary>
        Public Function IntersectsWithCrossSection(ByRef Xint As Double, ByRef Yint As Double, ByRef THETArad As Double, ByRef Xmin As Double, ByRef Xmax As Double) As Boolean
            ' Single-element arrays are used because the move and rotate routines below work on
            ' coordinate arrays.
            Dim xL(0) As Double
            Dim yL(0) As Double
            Dim OK As Boolean = LineCircleIntersect(Xint, Yint, THETArad, AveLocation.X, AveLocation.Y,
                                                    Radius, xL(0), yL(0))
            If Not OK Then
                Return False
            End If
            ' Moves the hit point into section coordinates: shift to the origin, rotate by
            ' -THETArad, then shift x back by Xint. At zero angle this is skipped, since shifting
            ' x by -Xint and then +Xint leaves it unchanged.
            If THETArad <> 0 Then
                Move_Coordinates(xL, yL, -Xint, -Yint)
                Rotate_CoordinatesMult(xL, yL, 0, 0, -THETArad)
                Move_Coordinates(xL, yL, Xint, 0)
            End If
            ' Example: with Xmin 0, Xmax 100 and Radius 20, any hit from -20 to 120 along the
            ' section is accepted.
            If xL(0) >= Xmin - Radius And xL(0) <= Xmax + Radius Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Variant of the circle test for the segment N1-N2. The circle hit must lie on the segment
        ''' itself, not just on the infinite line through it.
        ''' </summary>
        Public Function IntersectsWithCrossSectionLine(ByRef N1 As Node3D, ByRef N2 As Node3D) As Boolean
            Dim xL(0) As Double
            Dim yL(0) As Double
            ' The line direction is the plan angle from N1 toward N2.
            Dim THETArad As Double = FindAnglefromX(N1, N2)
            Dim OK As Boolean = LineCircleIntersect(N1.X, N1.Y, THETArad, AveLocation.X, AveLocation.Y,
                                                    Radius, xL(0), yL(0))
            If Not OK Then Return False
            Dim PT As New Node3D With {.X = xL(0), .Y = yL(0)}
            'Next test to see if intersections are along line segment, using distance 

            Dim L As Double
            Dim L1 As Double
            Dim L2 As Double

            L = Node_DistancePlan(N1, N2)
            L1 = Node_DistancePlan(N1, PT)
            L2 = Node_DistancePlan(PT, N2)

            ' A point on the segment gives L1 + L2 = L. Example: L = 10 and a point 12 from N1 and
            ' 2 from N2 give 14 > 10.1, so the point is rejected. Rounding to 3 decimals plus the
            ' 1% margin tolerates small numerical error.
            If Math.Round(L1 + L2, 3) > 1.01 * Math.Round(L, 3) Then
                Return False
            End If

            If THETArad <> 0 Then
                Move_Coordinates(xL, yL, -N1.X, -N1.Y)
                Rotate_CoordinatesMult(xL, yL, 0, 0, -THETArad)
                Move_Coordinates(xL, yL, N1.X, 0)
            End If

            Return True

        End Function

        ''' <summary>
        ''' Draws the structure on the section for stage MyN. Surcharge triangles are drawn only
        ''' while the structure is active. Wall footings crossed by the section line are drawn while
        ''' active or while external walls are kept. Name labels are added when OptShowNames is set.
        ''' </summary>
        Public Sub DrawOnSection(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting,
                    ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                    ByRef SCLOAD As Double, ByRef Xint As Double, ByRef Yint As Double, ByRef THETArad As Double, OptShowNames As Boolean)
            'Extruded structures might include other walls to be drawn.
            'First confirm deactivation of the structure:
            Dim Pint As New NODE(False) With {.X = Xint, .Y = Yint}
            Dim PenIntersect As Pen = New Pen(Drawing.Color.Orange, 2)
            Dim IsGlobalPT As Boolean = True
            Dim IsActive As Boolean = True
            ' Staging rule: a negative Deactivate means the structure is never deactivated.
            ' Otherwise stages from Deactivate onward are inactive. Example: with Deactivate 3,
            ' stage 2 is active and stage 3 is not.
            If Me.Deactivate < 0 Then
                IsGlobalPT = True
                IsActive = True
            ElseIf Not (MyN < Me.Deactivate) Then
                IsActive = False
                IsGlobalPT = Me.KeepExternalWalls
            End If

            ' Labels are hidden when the horizontal scale is small. The thresholds are ScaleX
            ' below 2 for m_kN units and below 6 otherwise.
            Dim OptDrawSurchargeNames As Boolean = True
            If MyI.UnitSystem = eUnits.m_kN Then
                If MyG.ScaleX < 2 Then OptDrawSurchargeNames = False
            Else
                If MyG.ScaleX < 6 Then OptDrawSurchargeNames = False
            End If

            If IsActive Then
                ' Surcharge codes use larger thresholds than names: ScaleX below 3 for m_kN units
                ' and below 9 otherwise.
                Dim OptDrawCode As Boolean = True

                If MyI.UnitSystem = eUnits.m_kN Then
                    If MyG.ScaleX < 3 Then OptDrawCode = False
                Else
                    If MyG.ScaleX < 9 Then OptDrawCode = False
                End If
                'draw triangles of the structure.  
                For Each M As MeshTriangle In Me.Triangles
                    If (M.U IsNot Nothing) And (M.TYPE = 0) Then
                        ' UniformSurcharge_Draw reports whether the section crosses this
                        ' triangle's surcharge. Only then is the triangle's cut outline drawn with
                        ' the orange pen.
                        Dim DrawIntersect As Boolean = UniformSurcharge_Draw(MyN, g, M.U, Yint, Xo, Yo, MyG, MyI, SCLOAD, MyFontSmall, THETArad, Xint, OptDrawCode)
                        'Note that sections are drawn internally using the Rotated Axis System
                        If DrawIntersect Then
                            M.DrawIntersectedTriangleSection(g, Pint, THETArad, VertProj, Xo, Yo, MyG, PenIntersect)
                        End If
                    End If
                Next
            End If
            Dim Pint1 As New NODE(False) With {.X = Xint, .Y = Yint}
            Dim Pint2 As New NODE(False)

            'Now triangle walls only if activated for the CrossSectionObject
            If IsGlobalPT Then
                'If DrawSurcharges = True and Inactive Global walls chosen, still draw the buildings
                For Each MyW In Me.Walls
                    ' A footing is drawn only when the section ray from Pint1 at THETArad crosses
                    ' the wall segment NN1-NN2.
                    If Mod_Math.VectorLineSegmentIntersect(Pint1, THETArad, MyW.NN1, MyW.NN2, Pint2, False) Then
                        If MyW.Foot IsNot Nothing Then
                            'I-beams represent wall structures within the parking garage extrusions
                            MyW.Foot.DrawOnRotatedAxis(g, MyG.ScaleX, MyG.ScaleY, MyG, MyN, Xo, Yo, MyI, False,
                                                OptDrawSurchargeNames, DEG(THETArad), Xint, Yint, True, OptDrawSurchargeNames)
                        End If
                    End If
                Next
            End If

            If IsGlobalPT And OptShowNames Then
                ' PXL is rotated about the section origin by -THETArad, so its X becomes a
                ' position along the section.
                Dim PXL As NODE = Me.AveLocation.Clone(True)
                Rotate_Coordinates(PXL, Xint, Yint, -THETArad)
                ' Converts section X to a pixel column: offset from the graph's Xmin, scaled by
                ' ScaleX, plus the origin Xo.
                Dim XX As Integer = Xo + (PXL.X - MyG.Xmin) * MyG.ScaleX
                ' Places the label 30 pixels above the structure's top elevation.
                Dim YY As Integer = Yo + (MyG.Ymax - Me.TopEL) * MyG.ScaleY - 30.0

                ' Get the drawn size of each string
                Dim szSz1 As SizeF

                szSz1 = g.MeasureString(Me.GoogleID, MyFontSmall)
                Dim Wdth As Integer = CInt(CDbl(szSz1.Width))
                If Wdth <= 1.1 * MyG.ScaleX * Me.Radius Then
                    RotateStringCentered(g, Me.Name, 0, XX, YY, MyFontMedium, False)
                    YY += 15
                    RotateStringCentered(g, Me.GoogleID, 0, XX, YY, MyFontSmall, False)
                Else
                    Dim MyS As String
                    MyS = Me.Name + vbCrLf + Me.GoogleID
                    szSz1 = g.MeasureString(MyS, MyFontSmall)
                    Dim Height As Double = szSz1.Height

                    ' Otherwise the name and GoogleID are written together, turned 90 degrees, but
                    ' only if their height fits within ScaleX*Radius pixels. YY is raised by half
                    ' the GoogleID width.
                    If (Height) < MyG.ScaleX * Me.Radius Then
                        YY -= Wdth / 2
                        RotateStringCentered(g, MyS, 90, XX, YY, MyFontSmall, False)
                    End If
                End If
            End If
            ' The pen holds a GDI resource, so it is disposed once all drawing in this method is
            ' done.
            PenIntersect.Dispose()
        End Sub
        ''' <summary>
        ''' Draws each structure in EXT whose bounding circle reaches the visible graph range
        ''' MyG.Xmin..MyG.Xmax.
        ''' </summary>
        Public Shared Sub DrawExtrudedBuildingsOnSection(ByRef MyN As Integer, ByRef EXT As List(Of ExtrudedStructure),
                    ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting,
                    ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                    ByRef SCLOAD As Double, ByRef Xint As Double, ByRef Yint As Double, ByRef THETArad As Double, OptDrawText As String)
            'Either surcharge or Global walls may be drawn.
            'Only draw this structure once. But, draw if surcharge triangles intersect
            'First confirm deactivation of the structure:
            For Each S As ExtrudedStructure In EXT
                If S.IntersectsWithCrossSection(Xint, Yint, THETArad, MyG.Xmin, MyG.Xmax) Then
                    ' OptDrawText is converted with CBool, so it must hold text such as "True" or
                    ' "False".
                    S.DrawOnSection(MyN, g, MyG, Xo, Yo, MyI, SCLOAD, Xint, Yint, THETArad, CBool(OptDrawText))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns False only when stage MyN is at or past a non-negative Deactivate and
        ''' KeepExternalWalls is False. Example: Deactivate 3 with no kept walls is active at stage
        ''' 2 and inactive at stage 3.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            Dim IsGlobalPT As Boolean = True
            Dim IsActiveStage As Boolean = True
            If Me.Deactivate < 0 Then
                IsGlobalPT = True
                IsActiveStage = True
            ElseIf Not (MyN < Me.Deactivate) Then
                IsActiveStage = False
                IsGlobalPT = Me.KeepExternalWalls
            End If
            Return IsActiveStage Or IsGlobalPT
        End Function

        ''' <summary>
        ''' Adds this structure's loads to wall MyW at stage MyN1. Surcharge triangles inside the
        ''' section's test zone are placed as uniform area loads while active. Each wall footing
        ''' adds base stresses while active or while external walls are kept.
        ''' </summary>
        Public Sub CalculateSurchargeOnWall(ByRef MyN1 As Integer, ByRef ST As Stage, ByRef MyW As WallResults, ByRef Windex As Integer,
                                        ByRef MyU As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection,
                                        ByRef DR_Side As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean,
                                        ByRef StandardFactor As Double, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim IsGlobalPT As Boolean = True
            Dim IsActive As Boolean = True
            ' Same staging rule as IsActive. The method leaves early when neither triangles nor
            ' footings apply.
            If Me.Deactivate >= 0 Then
                If Not (MyN1 < Me.Deactivate) Then
                    IsActive = False
                    IsGlobalPT = Me.KeepExternalWalls
                End If
            End If
            If (Not IsActive And Not IsGlobalPT) Then
                Exit Sub
            End If

            Dim TestAngle As Double = RAD(DS.AngleFromY)
            ' Half-widths of the zone around the section used by IsWithinZone. They are 15 when
            ' UnitSystem is at or below m_kN in the enum order, and 5 above it.
            Dim TestDistance As Double = 15
            Dim TestDistance1 As Double = 15
            If DS.ProjectInfo.UnitSystem > eUnits.m_kN Then
                TestDistance = 5
                TestDistance1 = 5
            End If

            'Find leftmost point
            'were not examining stages, use first stage.
            Dim DL As Double = DS.Staging(Windex).S(0).SurfaceL(0).X
            ' DL is the x of the first left surface point and DR the right limit, both taken from
            ' the first stage of Staging(Windex). Together they bound the zone along the section.
            Dim DR As Double = DS.Staging(Windex).S(0).GetRightXLimit()
            'now model uniform area loads for walls and spread loads for footing walls
            If IsActive Then
                For Each T As MeshTriangle In Me.Triangles
                    If T.U IsNot Nothing And T.TYPE = 0 Then
                        If T.IsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, TestAngle, TestDistance, TestDistance1, Me.VertProj, DL, DR) Then
                            ' The surcharge's Windex is set to -1 before placement, matching the
                            ' -1 passed as an index argument in the call below.
                            T.U.Windex = -1
                            'MODULE CALLED FOR ANY SURCHARGE triangles
                            UniformSurcharge_PlaceToWall(MyN1, T.U, ST, MyW, Windex, DS.ProjectInfo.UnitSystem, tempUserCode, SoilCase1, -1, DS, DR_Side, EchoString, UseStandardFactorB, StandardFactor, P3)
                        End If
                    End If
                Next
            End If

            If IsGlobalPT Then
                ' Every wall footing is evaluated, with no zone test, against the wall of
                ' Staging(Windex).
                For Each W As ExtrudedWall In Me.Walls
                    Calculate_FootingStressesOnWallBase(W.Foot, MyW, ST, MyN1, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor,
                                                    -1, Windex, MySoils, DS.Staging(Windex).MyWall, True, MyScratch, P3, True)
                Next
            End If
        End Sub


        ''' <summary>
        ''' Entry point for loads on one section. Each structure in EXT that passes the circle test
        ''' over the stage's surface extent and is active for stage MyN is noted in EchoString and
        ''' then loaded onto the wall.
        ''' </summary>
        Public Shared Sub CalculateLoadsOnSection(ByRef MyN As Integer, ByRef EXT As List(Of ExtrudedStructure), ByRef ST As Stage, ByRef MyW As WallResults, ByRef Windex As Integer,
                                            ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection,
                                            ByRef DR_Side As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean,
                                            ByRef StandardFactor As Double, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            ' The section origin is the wall position of the first staging, and THETArad comes
            ' from the section's angle from Y.
            Dim Xint As Double = DS.Staging(0).MyWall.X
            Dim Yint As Double = DS.Staging(0).MyWall.Y
            Dim THETArad As Double = RAD(DS.AngleFromY)
            'Find leftmost point
            Dim Xmin As Double = ST.SurfaceL(0).X
            ' Xmin is the first left surface point, read just above; Xmax is the stage's right
            ' limit. Together they are the range for the circle test.
            Dim Xmax As Double = ST.GetRightXLimit()
            For Each S As ExtrudedStructure In EXT
                If S.IntersectsWithCrossSection(Xint, Yint, THETArad, Xmin, Xmax) Then
                    If S.IsActive(MyN) Then
                        EchoString += "* Extruded Structure " + S.Name + " examined." + vbCrLf
                        ' DS.ProjectInfo.UnitSystem fills the MyU slot. CalculateSurchargeOnWall
                        ' repeats the staging rule itself.
                        S.CalculateSurchargeOnWall(MyN, ST, MyW, Windex, DS.ProjectInfo.UnitSystem, tempUserCode, SoilCase1, DS, DR_Side, EchoString, UseStandardFactorB, StandardFactor, MySoils, MyScratch, P3)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the summed surcharge value at point (xPT, yPT, zPT) for stage MyN1. It adds the
        ''' CALC_UniformAreaSurchargeQx result of each in-zone surcharge triangle while active, and
        ''' each footing's Calc_SX3D_Footing_AtPoint value while active or while external walls are
        ''' kept. It returns 0 when neither applies.
        ''' </summary>
        Public Function CalculateSurchargeOnPoint(ByRef MyN1 As Integer, ByRef ST As Stage, ByRef Windex As Integer,
                    ByRef MyU As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection,
                    ByRef DR_Side As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean,
                    ByRef StandardFactor As Double, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep,
                                     ByRef xPT As Double, ByRef yPT As Double, ByRef zPT As Double, ByRef IsGlobalPT As Boolean, ByRef v As Double) As Double
            Dim IsGlobal As Boolean = True
            Dim IsActive As Boolean = True
            If Me.Deactivate >= 0 Then
                If Not (MyN1 < Me.Deactivate) Then
                    IsActive = False
                    IsGlobal = Me.KeepExternalWalls
                End If
            End If
            If Not IsActive And Not IsGlobal Then
                Return 0
            End If

            Dim TestAngle As Double = RAD(DS.AngleFromY)
            Dim TestDistance As Double = 15
            Dim TestDistance1 As Double = 15
            If DS.ProjectInfo.UnitSystem > eUnits.m_kN Then
                TestDistance = 5
                TestDistance1 = 5
            End If

            'Find leftmost point
            'were not examining stages, use first stage.
            Dim DL As Double = DS.Staging(Windex).S(0).SurfaceL(0).X
            Dim DR As Double = DS.Staging(Windex).S(0).GetRightXLimit()
            'now model uniform area loads for walls and spread loads for footing walls
            Dim z As Double
            If IsActive Then
                Dim X(0) As Double
                Dim Y(0) As Double
                Dim ZZ(0) As Double
                Dim ZZZ(0) As Double
                Dim qnet(0) As Double
                ' Single-point arrays for the surcharge routine: X holds xPT, ZZZ holds yPT, ZZ
                ' holds zPT, and qnet holds v.
                X(0) = xPT
                ZZ(0) = zPT
                ZZZ(0) = yPT
                qnet(0) = v
                Dim BasePressure As Double = 1
                Dim lpcnt As Integer = 5
                ' BasePressure stays 1 unless MyU is at or beyond U_kN_m2_Pa. In that case it is
                ' scaled by the ratio of the UnitConvert L factors for U_kips_ft2 and for MyU - 1.
                If MyU >= eLoadUnitSystem.U_kN_m2_Pa Then
                    BasePressure = 0.25 * UnitConvert(eLoadUnitSystem.U_kips_ft2).L / UnitConvert(MyU - 1).L
                End If

                For Each T As MeshTriangle In Me.Triangles
                    If T.U IsNot Nothing And T.TYPE = 0 Then
                        If T.IsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, TestAngle, TestDistance, TestDistance1, Me.VertProj, DL, DR) Then
                            T.U.Windex = -1
                            'Need to make sure qld is set to the correct status per MODsoilPressureClass
                            'OPENTK GRPHICS: NEW SOLUTION_JUST ONE LINE TO CALCULATE LOAD NOW
                            Call CALC_UniformAreaSurchargeQx(MyN1, Y, X, ZZZ, ZZ, qnet, T.U, BasePressure, lpcnt, tempUserCode.S(0).F_LP, TestAngle)
                            ' The value left in Y(0) by each call is added to z, which starts at
                            ' 0, so contributions from all in-zone triangles accumulate.
                            z += Y(0)
                        End If
                    End If
                Next
            End If

            If IsGlobal Then
                For Each W As ExtrudedWall In Me.Walls
                    ' The footing center is transformed into the section frame. Its X feeds
                    ' LoadFactor_Footing, and the resulting factor MyF scales the point stress.
                    Dim Pc As Node3D = W.Foot.ReturnTransformedCenterCoord(DS.MyWall(0).X, DS.MyWall(0).Y, DS.AngleFromY, MyN1)
                    Dim MyF As Double = LoadFactor_Footing(MyN1, W.Foot, -1, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side,
                                    UseStandardFactorB, StandardFactor, Pc.X)
                    Dim Zigma As Double = Calc_SX3D_Footing_AtPoint(MyN1, W.Foot, ST, xPT, yPT, zPT, 0, TestAngle, DS.Staging(0).MyWall, v, MyF, False, DS, P3)
                    z += Zigma
                Next
            End If
            ' The total is the triangle contributions plus the footing contributions.
            Return z
        End Function
        ''' <summary>
        ''' Counterpart of CalculateSurchargeOnPoint that sums CALC_UniformAreaSurchargeQz results
        ''' and Calculate_SZ_Footing_AtPoint values, with the same staging, zone and unit handling.
        ''' </summary>
        Public Function CalculateSurchargeOnPointVertical(ByRef MyN1 As Integer, ByRef ST As Stage, ByRef Windex As Integer,
                    ByRef MyU As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection,
                    ByRef DR_Side As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean,
                    ByRef StandardFactor As Double, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep,
                                     ByRef xPT As Double, ByRef yPT As Double, ByRef zPT As Double, ByRef IsGlobalPT As Boolean, ByRef v As Double) As Double
            Dim IsGlobal As Boolean = True
            Dim IsActive As Boolean = True
            If Me.Deactivate >= 0 Then
                If Not (MyN1 < Me.Deactivate) Then
                    IsActive = False
                    IsGlobal = Me.KeepExternalWalls
                End If
            End If
            If Not IsActive And Not IsGlobal Then
                Return 0
            End If

            Dim TestAngle As Double = RAD(DS.AngleFromY)
            Dim TestDistance As Double = 15
            Dim TestDistance1 As Double = 15
            If DS.ProjectInfo.UnitSystem > eUnits.m_kN Then
                TestDistance = 5
                TestDistance1 = 5
            End If

            'Find leftmost point
            'were not examining stages, use first stage.
            Dim DL As Double = DS.Staging(Windex).S(0).SurfaceL(0).X
            Dim DR As Double = DS.Staging(Windex).S(0).GetRightXLimit()
            'now model uniform area loads for walls and spread loads for footing walls
            Dim z As Double
            If IsActive Then
                Dim X(0) As Double
                Dim Y(0) As Double
                Dim ZZ(0) As Double
                Dim ZZZ(0) As Double
                Dim qnet(0) As Double
                X(0) = xPT
                ZZ(0) = zPT
                ZZZ(0) = yPT
                qnet(0) = v
                Dim BasePressure As Double = 1
                Dim lpcnt As Integer = 5
                If MyU >= eLoadUnitSystem.U_kN_m2_Pa Then
                    BasePressure = 0.25 * UnitConvert(eLoadUnitSystem.U_kips_ft2).L / UnitConvert(MyU - 1).L
                End If

                For Each T As MeshTriangle In Me.Triangles
                    If T.U IsNot Nothing And T.TYPE = 0 Then
                        If T.IsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, TestAngle, TestDistance, TestDistance1, Me.VertProj, DL, DR) Then
                            T.U.Windex = -1
                            'OPENTK GRPHICS: NEW SOLUTION_JUST ONE LINE TO CALCULATE LOAD NOW
                            Call CALC_UniformAreaSurchargeQz(MyN1, Y, X, ZZZ, ZZ, qnet, T.U, BasePressure, lpcnt, tempUserCode.S(0).F_LP)
                            z += Y(0)
                        End If
                    End If
                Next
            End If

            If IsGlobal Then
                'Note STAGES!
                Dim MyWindex As Integer = Math.Min(MyN1, DS.GetNumberOfStages)
                For Each W As ExtrudedWall In Me.Walls
                    Dim Pc As Node3D = W.Foot.ReturnTransformedCenterCoord(DS.MyWall(0).X, DS.MyWall(0).Y, DS.AngleFromY, MyN1)
                    Dim MyF As Double = LoadFactor_Footing(MyN1, W.Foot, -1, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side,
                                    UseStandardFactorB, StandardFactor, Pc.X)
                    ' Unlike the other point method, the footing value here uses the capped stage
                    ' taken from DS.Staging(0) rather than ST.
                    Dim Zigma As Double = Calculate_SZ_Footing_AtPoint(MyN1, W.Foot, xPT, yPT, zPT, v, DS.Staging(0).S(MyWindex), DS.Staging(0).MyWall, DS, P3)
                    z += Zigma
                Next
            End If
            ' Returns 0 when neither triangles nor footings contributed.
            Return z
        End Function

    End Class
End Module
End Namespace
