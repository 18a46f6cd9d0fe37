' Member routines of ExtrudedStructure that turn a building footprint into loads and keep its
' geometry consistent. Vertical surcharge at a 3D point is summed from the surcharge triangles
' (each with a U load region) and the exterior wall footings. For a design-section cross-section,
' the same sources become 2D strip loads, added stage by stage into an ExtrudedBuildingLoad. Other
' routines move, rotate and unit-convert the shared geometry (VertProj, Walls, Triangles,
' AveLocation), drop structures outside a perimeter, and summarize wall damage results.
' FEM_Place_AllStructures must size the per-stage load lists before any structure adds strips to
' them.
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Public Class ExtrudedStructure


        ''' <summary>
        ''' Returns the vertical surcharge at (xPT, yPT, zPT) for stage MyN1, accumulated in the
        ''' function name, which starts at 0. Contributions come from each surcharge triangle whose
        ''' zone contains the point, plus each exterior wall footing. Only the first element of the
        ''' single-point arrays is filled and read. The load factor is always taken from soil case 0
        ''' (S(0).F_LP), not from SoilCase1.
        ''' </summary>
        Function CalculateSurchargeOnPointVerticalP3(ByRef MyN1 As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef xPT As Double, ByRef yPT As Double, ByRef zPT As Double, ByRef v As Double, ByRef THETArad As Double) As Double
            'calculate surcharge load for the current stage n1
            Dim CalculateAreaSurchargeB As Boolean = True
            Dim CalculateWallLoadsB As Boolean = True
            ' A negative Deactivate means the structure is never deactivated. With Deactivate = 3,
            ' stage 2 computes everything; from stage 3 on, area surcharge is off and footings
            ' stay only if KeepExternalWalls.
            If Me.Deactivate >= 0 Then
                If MyN1 >= Me.Deactivate Then
                    CalculateAreaSurchargeB = False
                    CalculateWallLoadsB = Me.KeepExternalWalls
                End If
            End If
            Dim UnitSystemIndex As Integer = P3.GeneralInfo.UnitSystem
            Dim Dreturn As Double = 0
            ' When both sources are switched off, the result is 0 and no geometry is inspected.
            If (CalculateAreaSurchargeB = False And CalculateWallLoadsB = False) Then
                'return 0
                CalculateSurchargeOnPointVerticalP3 = Dreturn
                Exit Function
            Else
                'return surcharge for both part and exterior walls
                Dim Wside As Double = 15
                Dim Lside As Double = 15
                If P3.GeneralInfo.UnitSystem > 1 Then
                    Wside = 5
                    Lside = 5
                End If
                ' The window xl..xr spans Wside on each side of the point's x coordinate.
                Dim xl As Double = xPT - Wside
                Dim xr As Double = xPT + Wside
                If CalculateAreaSurchargeB = True Then 'if false, the item has already been deactivated
                    ' Single-element arrays hold the point and its result because
                    ' CALC_UniformAreaSurchargeQz works on arrays of points.
                    Dim qs(0) As Double
                    Dim xs(0) As Double
                    Dim ys(0) As Double
                    Dim zs(0) As Double
                    Dim Vs(0) As Double
                    xs(0) = xPT
                    zs(0) = zPT
                    ys(0) = yPT
                    Vs(0) = v
                    Dim MAXDIR As Double = 1
                    Dim nms As Integer = 5
                    If UnitSystemIndex >= 2 Then
                        ' In unit systems 2 and up, MAXDIR is a quarter of the ratio between the
                        ' length factor of UnitConvert(1) and that of UnitConvert(UnitSystemIndex
                        ' - 1). Otherwise it stays 1.
                        MAXDIR = 0.25 * UnitConvert(1).L / UnitConvert(UnitSystemIndex - 1).L
                    End If
                    For Each T In Triangles
                        If T.U IsNot Nothing And T.TYPE = MeshTriangle.eTriangleType.Surcharge Then
                            If T.IsWithinZone(xPT, zPT, THETArad, Wside, Lside, Me.VertProj, xl, xr) Then
                                T.U.Windex = -1
                                CALC_UniformAreaSurchargeQz(MyN1, qs, xs, ys, zs, Vs, T.U, MAXDIR, nms, tempUserCode.S(0).F_LP)
                                CalculateSurchargeOnPointVerticalP3 += qs(0)
                            End If
                        End If
                    Next
                End If
                If CalculateWallLoadsB = True Then
                    'add loads from exterior wall
                    For Each wall In Me.Walls
                        Dim CenterCoord As Node3D = wall.Foot.ReturnTransformedCenterCoord(xPT, yPT, 0, MyN1)
                        ' The stage index is clamped to the footing's IsActive upper bound. With
                        ' an upper bound of 4 and stage 7, the footing is evaluated at stage 4.
                        CalculateSurchargeOnPointVerticalP3 += Footing_Sz3D(wall.Foot, Math.Min(MyN1, wall.Foot.IsActive.GetUpperBound(0)), xPT, yPT, zPT, v, THETArad, P3, tempUserCode.S(0).F_LP)
                    Next
                End If
                ' Leaves with the accumulated sum as the return value.
                Exit Function
            End If
        End Function
        ''' <summary>
        ''' True when the structure's AveLocation lies inside the perimeter polygon P.Perimeter.PT.
        ''' RemoveStructuresOutsidePerimeter fills those local coordinates before calling.
        ''' </summary>
        Function StructuresLatLongInsidePerimeter(ByRef P As ProjectArea, ByRef MyI As ProjectInformation) As Boolean
            Dim rvalue As Boolean = False
            If PointInPolygon(P.Perimeter.PT, AveLocation.X, AveLocation.Y) Then Return True
            Return rvalue
        End Function
        ''' <summary>
        ''' Defines the cross-section line by the first staging wall location and the section angle.
        ''' Only structures whose footprint this line crosses are processed. Extrudedloads is
        ''' resized to the stage count first, so each stage's lists exist before strips are added.
        ''' An exception in one structure is recorded with its name, and the loop moves on to the
        ''' remaining structures.
        ''' </summary>
        Shared Sub FEM_Place_AllStructures(ByRef DS As DesignSection, ByRef EXT As List(Of ExtrudedStructure), ByRef Extrudedloads As ExtrudedBuildingLoad)
            Dim CROSSX As Double = DS.Staging.Item(0).MyWall.X
            Dim CROSSY As Double = DS.Staging.Item(0).MyWall.Y
            Dim DS_ANGLEradians As Double = RAD(DS.AngleFromY)
            Extrudedloads.redimStgs(DS.GetNumberOfStages)
            Dim ErrorStrings As New List(Of String)
            For Each ext0 In EXT
                If ext0.IntersectsWithCrossSection(CROSSX, CROSSY, DS_ANGLEradians, DS.ProjectInfo.Left, DS.ProjectInfo.Right) Then
                    Try
                        ext0.FEM_PLace_2D_Loads_AllStages(DS, Extrudedloads)
                    Catch ex As Exception
                        ErrorStrings.Add(ext0.Name + ": " + ex.ToString)
                    End Try
                End If
            Next
        End Sub
        ''' <summary>
        ''' Runs stages 0 through GetNumberOfStages inclusive and skips stages where the structure
        ''' is inactive. Each active stage gets a fresh temporary soil code, filled by the design
        ''' section for that stage.
        ''' </summary>
        Sub FEM_PLace_2D_Loads_AllStages(ByRef DS As DesignSection, ByRef Extrudedloads As ExtrudedBuildingLoad)
            Dim SoilCase1 As Integer = DS.Return_UserCodeIndex
            For n1 As Integer = 0 To DS.GetNumberOfStages
                If Me.IsActive(n1) Then
                    'place loads for multiple codes
                    Dim tempUserCode = New General_SoilCode
                    DS.Return_TempUserCode(n1, tempUserCode)
                    FEM_Place_2D_LOADS(n1, DS, tempUserCode, SoilCase1, Extrudedloads)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Builds the 2D strip loads of stage MyN1 in two passes: surcharge triangles crossed by
        ''' the section line, then wall footings crossed by it. Each strip appends one entry to each
        ''' of the parallel lists q, zo, xi and xf at index MyN1. These four lists must stay the
        ''' same length, so every branch adds to all four or to none.
        ''' </summary>
        Sub FEM_Place_2D_LOADS(ByRef MyN1 As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef Extrudedloads As ExtrudedBuildingLoad)
            Dim DS_ANGLEradians As Double = RAD(DS.AngleFromY)
            Dim xl As Double = DS.ProjectInfo.Left
            Dim xr As Double = DS.ProjectInfo.Right
            ' The factor depends on stage MyN1 of the first staging item. It is 1 unless that
            ' stage uses soil codes.
            Dim ForceFactor As Double = ReturnLoadFactorSimpleFE(DS.Staging.Item(0).S(MyN1), tempUserCode, SoilCase1)
            'get area load from footprint
            For Each T In Me.Triangles
                If T.U IsNot Nothing And T.TYPE = MeshTriangle.eTriangleType.Surcharge Then
                    Dim qv As Double
                    Dim PT() As Double
                    ' PT returns the section coordinates where the triangle's load region starts
                    ' and ends along the line.
                    If T.U.InteresectedPointList(MyN1, DS.Staging.Item(0).MyWall.X, DS.Staging.Item(0).MyWall.Y, DS_ANGLEradians, xl, xr, PT) = True Then
                        If PT IsNot Nothing Then
                            ' Only the first pressure value qZ(0) and elevation Z(0) of the region
                            ' are used for the whole strip.
                            qv = T.U.qZ(0) * ForceFactor
                            Dim zo As Double = T.U.Z(0)
                            Dim zs1 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN1, PT(0), DS, Project3D)
                            Dim zs2 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN1, PT(1), DS, Project3D)
                            ' The load elevation is capped at the ground surface at both strip
                            ' ends. For zo = 10 with surface 8.5 and 9, the strip is placed at
                            ' 8.5.
                            zo = Math.Min(zo, zs1)
                            zo = Math.Min(zo, zs2)
                            Extrudedloads.q(MyN1).Add(qv)
                            Extrudedloads.zo(MyN1).Add(zo)
                            ' Triangle strips are rounded to 5 decimals but not clipped to xl..xr;
                            ' footing strips below are clipped.
                            Extrudedloads.xi(MyN1).Add(Math.Round(PT(0), 5))
                            Extrudedloads.xf(MyN1).Add(Math.Round(PT(1), 5))
                        End If
                    End If
                End If
            Next


            ' The section line starts at the first staging wall location and runs at the section
            ' angle.
            Dim CENTERPT As New NODE(False) With {.X = DS.Staging.Item(0).MyWall.X, .Y = DS.Staging.Item(0).MyWall.Y}
            Dim IntersectionPT As New NODE(False)
            For Each W In Walls
                ' Only walls whose segment NN1–NN2 is crossed by the section line, and that carry
                ' a footing, contribute.
                If VectorLineSegmentIntersect(CENTERPT, DS_ANGLEradians, W.NN1, W.NN2, IntersectionPT, False) = True Then
                    If W.Foot IsNot Nothing Then
                        Dim PT = W.Foot.IntersectionPTSalongLine(DS.AngleFromY, CENTERPT.X, CENTERPT.Y)
                        If PT IsNot Nothing Then
                            'check within limits
                            If Math.Round(Math.Min(PT(0), PT(1)), 5) >= xr Then Continue For
                            If Math.Round(Math.Max(PT(0), PT(1)), 5) <= xl Then Continue For
                            ' The footing pressure is its load P(0) spread over its plan area,
                            ' times the factor. P = 200, Bx = 2 and By = 4 give 25 × factor.
                            Dim qv As Double = W.Foot.P(0) / (W.Foot.Bx * W.Foot.By) * ForceFactor
                            Dim zo As Double = W.Foot.z(0)
                            Extrudedloads.q(MyN1).Add(qv)
                            Dim zs1 As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN1, PT(0), DS, Project3D)
                            Dim zs2 As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN1, PT(1), DS, Project3D)
                            zo = Math.Min(zo, zs1)
                            zo = Math.Min(zo, zs2)
                            Extrudedloads.zo(MyN1).Add(zo)
                            ' The ends are ordered, so xi ≤ xf even when the footing's
                            ' intersection points come back reversed.
                            Extrudedloads.xi(MyN1).Add(Math.Max(Math.Round(Math.Min(PT(0), PT(1)), 5), xl))
                            Extrudedloads.xf(MyN1).Add(Math.Min(Math.Round(Math.Max(PT(1), PT(0)), 5), xr))
                        End If
                    End If
                End If
            Next


        End Sub
        ''' <summary>
        ''' Returns F_LP of soil case SoilCase1 when the stage uses a soil code or multiple codes,
        ''' and 1 otherwise. The Double result is returned as Object and converted back where it is
        ''' assigned.
        ''' </summary>
        Function ReturnLoadFactorSimpleFE(ByRef MyST As Stage, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer) As Object
            Dim ForceFactor As Double
            Dim ForceFactorFav As Double

            If MyST.SoilCode_Use = True Then
                ForceFactor = tempUserCode.S(SoilCase1).F_LP
                ForceFactorFav = tempUserCode.S(SoilCase1).F_LPfavor
            ElseIf MyST.UseMultipleCodes = True Then 'set variable factors (from soil code)
                ForceFactor = tempUserCode.S(SoilCase1).F_LP
                ForceFactorFav = tempUserCode.S(SoilCase1).F_LPfavor
            Else
                ForceFactor = 1
            End If
            Return ForceFactor
        End Function
        ''' <summary>
        ''' Does nothing for an empty list or for a perimeter with two or fewer points, since that
        ''' is no polygon. Local perimeter coordinates are set from the project before testing. The
        ''' index runs backward so that RemoveAt does not shift entries still to be visited.
        ''' </summary>
        Shared Sub RemoveStructuresOutsidePerimeter(ByRef P As ProjectArea, ByRef MyI As ProjectInformation, ByRef L As List(Of ExtrudedStructure))

            If L.Count = 0 Then Exit Sub
            P.Perimeter.SetLocalCoordinatesFromGlobal(MyI)
            If P.Perimeter.PT_GLOBAL.Count <= 2 Then Exit Sub
            For i As Integer = L.Count - 1 To 0 Step -1
                If L(i).StructuresLatLongInsidePerimeter(P, MyI) = False Then
                    L.RemoveAt(i)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Shifts every stored elevation by DZ. This covers top and base levels, both vertex lists,
        ''' the surcharge regions, wall end nodes and levels, and footing elevation z(0).
        ''' </summary>
        Sub MoveElevations(ByRef DZ As Double)
            Me.TopEL += DZ
            Me.BaseEL += DZ
            For i As Integer = 0 To Me.VertLatLong.Count - 1
                MoveNodeZ(Me.VertLatLong(i), DZ)
            Next
            For i As Integer = 0 To Me.VertProj.Count - 1
                MoveNodeZ(Me.VertProj(i), DZ)
            Next
            For Each t In Triangles
                If t.U IsNot Nothing Then
                    t.U.MoveZ(DZ, 0, True)
                End If
            Next
            For Each w In Walls
                w.NN1.Z += DZ
                w.NN2.Z += DZ
                w.TopEL += DZ
                w.BaseEL += DZ
                If w.Foot IsNot Nothing Then
                    w.Foot.z(0) += DZ
                End If
            Next
        End Sub

        ''' <summary>
        ''' Translates plan geometry by (DX, DY): projected vertices, footings, wall end nodes,
        ''' surcharge-region coordinates and AveLocation. Only surcharge triangles have their
        ''' regions moved.
        ''' </summary>
        Sub MoveInPlan(ByRef DX As Double, ByRef DY As Double)

            For i As Integer = 0 To Me.VertProj.Count - 1
                MoveNode(Me.VertProj(i), DX, DY)
            Next
            For Each w In Walls
                If w.Foot IsNot Nothing Then
                    w.Foot.x += DX
                    w.Foot.y += DY
                End If
                MoveNode(w.NN1, DX, DY)
                MoveNode(w.NN2, DX, DY)
            Next
            For Each t In Triangles
                If t.TYPE = MeshTriangle.eTriangleType.Surcharge Then
                    If t.U IsNot Nothing Then
                        For i As Integer = 0 To t.U.X.GetUpperBound(0)
                            t.U.X(i) += DX
                            t.U.Y(i) += DY
                        Next
                    End If
                End If
            Next
            MoveNode(AveLocation, DX, DY)
        End Sub
        ''' <summary>
        ''' Applies the same plan shift to every structure in the list.
        ''' </summary>
        Shared Sub MoveAllStructuresPlan(ByRef L As List(Of ExtrudedStructure), ByRef DX As Double, ByRef DY As Double)
            For Each ext In L
                ext.MoveInPlan(DX, DY)
            Next
        End Sub
        ''' <summary>
        ''' Shared overload that applies the same vertical shift to every structure in the list.
        ''' </summary>
        Shared Sub MoveElevations(ByRef DZ As Double, ByRef L As List(Of ExtrudedStructure))
            For Each ext In L
                ext.MoveElevations(DZ)
            Next
        End Sub
        ''' <summary>
        ''' Classifies the structure centroid against the section walls. The centroid is first
        ''' rotated into the section frame by minus the angle about the first wall. Result: 0 when
        ''' UseRightWall is off or the centroid is left of the first wall; -1 strictly between the
        ''' first and second walls; 1 otherwise.
        ''' </summary>
        Function ApplicableToWallSimple(ByRef DS As DesignSection) As Integer

            Dim rvalue As Integer = 0
            If DS.UseRightWall = True Then
                Dim xc As Double = Me.AveLocation.X
                Dim yc As Double = Me.AveLocation.Y
                If DS.AngleFromY <> 0 Then 'define locations in terms of entered coordinates
                    Rotate_Coordinates(xc, yc, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
                End If
                If xc < DS.Staging(0).MyWall.X Then
                    rvalue = 0
                ElseIf xc > DS.Staging(0).MyWall.X And xc < DS.Staging(1).MyWall.X Then
                    rvalue = -1
                Else
                    'here for general 
                    rvalue = 1
                End If
            End If
            Return rvalue
        End Function


        ''' <summary>
        ''' Returns -1 when the rotated centroid x is at or left of wall MyW's x, else 1. For
        ''' centroid x = 10 and wall x = 10, the result is -1.
        ''' </summary>
        Function GetWallSide(ByRef MyW As WallInstance, ByRef DS As DesignSection) As Integer

            Dim rvalue As Integer = 1

            Dim xc As Double = Me.AveLocation.X
            Dim yc As Double = Me.AveLocation.Y
            If DS.AngleFromY <> 0 Then 'define locations in terms of entered coordinates
                Rotate_Coordinates(xc, yc, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
            End If
            If xc <= MyW.X Then
                rvalue = -1
            End If
            Return rvalue
        End Function
        ''' <summary>
        ''' Combines every wall's damage result into WallDamageSummary. The indices start at -1
        ''' (none found) and DZmax at 0. When WallDamageResults is Nothing, the summary keeps these
        ''' initial values.
        ''' </summary>
        Sub SetCriticalBuildingDamageSummary()
            Dim SummaryCrit As New Building_SettlementDamage
            SummaryCrit.DamageIndex_BoscardinCording = -1
            SummaryCrit.DamageIndex_Hogging = -1
            SummaryCrit.DamageIndex_Cr = -1
            SummaryCrit.DamageIndexMax = -1
            SummaryCrit.DZmax = 0
            If Me.WallDamageResults IsNot Nothing Then
                For i As Integer = 0 To Me.WallDamageResults.Count - 1
                    Dim bld2 As New Building_SettlementDamage
                    ' bld2 receives this wall's own maximum, which is then merged into the running
                    ' critical summary.
                    bld2 = Me.WallDamageResults(i).SetMaxBLDGsettlementDamage
                    SummaryCrit = Me.WallDamageResults(i).SetMaxBLDGsettlementDamage(bld2, SummaryCrit)
                Next
                'indicate max wall deflection over project history
                SummaryCrit.DZmax = 0
                ' Also stores each wall's maximum settlement in its own DZmax while taking the
                ' overall maximum.
                For i As Integer = 0 To Me.WallDamageResults.Count - 1
                    Me.WallDamageResults(i).DZmax = Me.WallDamageResults(i).ReturnMaxSettlement
                    SummaryCrit.DZmax = Math.Max(SummaryCrit.DZmax, Me.WallDamageResults(i).DZmax)
                Next
            End If
            Me.WallDamageSummary = SummaryCrit
        End Sub
        ''' <summary>
        ''' Returns a table with 16 columns in the first index and rows in the second. An optional
        ''' header row comes first, then one row per wall result. Three results with headers give
        ''' header(15, 3), rows 0..3. Without headers the first data row is row 0.
        ''' </summary>
        Function GenerateDamageMaxSummaryForAllWalls(ByRef MyI As ProjectInformation, Optional IncludeHeadersB As Boolean = True) As String(,)
            Dim rst As Integer = -1
            Dim cst As Integer = Me.WallDamageResults.Count - 1
            If IncludeHeadersB = True Then
                cst = cst + 1
            End If
            Dim header(15, cst) As String
            If IncludeHeadersB = True Then
                rst = rst + 1
                header(0, rst) = "Stage"
                header(1, rst) = GREEK_Epsilon & ".H.Max"
                header(2, rst) = GREEK_Epsilon & ".T.Max"
                header(3, rst) = GREEK_Epsilon & ".P.Max"
                header(4, rst) = GREEK_BETA
                header(5, rst) = GREEK_THETA & ".out"
                header(6, rst) = GREEK_GAMMA & ".Max"
                header(7, rst) = GREEK_GAMMA & ".Ave"
                header(8, rst) = "C.p (" & MyI.UnitD & ")"
                header(9, rst) = "C.t (" & MyI.UnitD & ")"
                header(10, rst) = "Cr.p (" & MyI.UnitD & ")"
                header(11, rst) = "Cr.t (" & MyI.UnitD & ")"
                header(12, rst) = "Damage Cat"
                header(13, rst) = "Dam. Crack width"
                header(14, rst) = "Dam. Boscardin"
                header(15, rst) = "Dam. Burland"
            End If
            Dim C As New BuildingDamageAssessmentMethods
            For i As Integer = 0 To Me.WallDamageResults.Count - 1
                Dim B1 As New Building_SettlementDamage
                B1 = Me.WallDamageResults(i).SetMaxBLDGsettlementDamage
                rst = rst + 1
                header(0, rst) = i & ": " & Me.WallDamageResults(i).Describe
                ' Numeric values are rounded, then stored as strings by implicit conversion.
                header(1, rst) = Math.Round(B1.eH, 6)
                header(2, rst) = Math.Round(B1.eT, 6)
                header(3, rst) = Math.Round(B1.eP, 6)
                header(4, rst) = Math.Round(B1.Beta, 6)
                header(5, rst) = Math.Round(B1.ROToutOfPlane, 6)
                header(6, rst) = Math.Round(B1.gammaMax, 6)
                header(7, rst) = Math.Round(B1.gammaAve, 6)
                ' Length results keep one more decimal than the project's RoundDX setting.
                header(8, rst) = Math.Round(B1.Cp, MyI.RoundDX + 1)
                header(9, rst) = Math.Round(B1.Ct, MyI.RoundDX + 1)
                header(10, rst) = Math.Round(B1.CrPmax, MyI.RoundDX + 1)
                header(11, rst) = Math.Round(B1.CrTmax, MyI.RoundDX + 1)
                header(12, rst) = C.ReturnDamageCatDescribe(B1.DamageIndexMax)
                header(13, rst) = C.ReturnDamageCatDescribe(B1.DamageIndex_Cr)
                header(14, rst) = C.ReturnDamageCatDescribe(B1.DamageIndex_BoscardinCording)
                header(15, rst) = C.ReturnDamageCatDescribe(B1.DamageIndex_Hogging)
            Next
            Return header
        End Function

        ''' <summary>
        ''' Scales lengths by u.L, surcharge pressures by u.S and wall unit weight by u.g. Rounding
        ''' to u.rL, u.rS or u.rg happens only after scaling. Only the Z of VertLatLong is scaled,
        ''' so their plan coordinates keep their units.
        ''' </summary>
        Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            NodeList_ModifyUnits(VertProj, u, DoRound)
            For Each vp In Me.VertLatLong
                vp.Z *= u.L
            Next
            If DoRound = True Then
                For Each vp In Me.VertLatLong
                    vp.Z = Math.Round(vp.Z, u.rL)
                Next
            End If
            For Each t In Triangles
                t.ModifyUnits(u, DoRound)
            Next

            Node_ModifyUnits(AveLocation, u, DoRound)
            Me.BaseEL *= u.L
            Me.BasementH *= u.L
            Me.qSLAB *= u.S
            Me.qFOOT *= u.S
            Me.qLL *= u.S
            Me.qDL *= u.S
            Me.gWall *= u.g
            Me.TopEL *= u.L
            Me.Tslab *= u.L
            If DoRound = True Then
                Me.BaseEL = Math.Round(BaseEL, u.rL)
                Me.BasementH = Math.Round(BasementH, u.rL)
                Me.qSLAB = Math.Round(qSLAB, u.rS)
                Me.qFOOT = Math.Round(qFOOT, u.rS)
                Me.qLL = Math.Round(qLL, u.rS)
                Me.qDL = Math.Round(qDL, u.rS)
                Me.gWall = Math.Round(gWall, u.rg)
                Me.TopEL = Math.Round(TopEL, u.rL)
                Me.Tslab = Math.Round(Tslab, u.rL)
            End If
            For Each wall In Me.Walls
                wall.ModifyUnits(u, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Rotates projected vertices, walls and triangles about REFPT by ANGrad radians.
        ''' </summary>
        Sub RotateCoord(ByRef REFPT As NODE, ByRef ANGrad As Double)

            Rotate_CoordinatesMult(VertProj, REFPT.X, REFPT.Y, ANGrad)
            For Each w In Walls
                w.RotateCoordinates(REFPT, ANGrad)
            Next
            For Each t In Triangles
                t.Rotate(REFPT, ANGrad)
            Next
        End Sub
        ''' <summary>
        ''' Applies the same rotation to every structure in the list.
        ''' </summary>
        Shared Sub RotateCoordList(ByRef L As List(Of ExtrudedStructure), ByRef REFPT As NODE, ByRef ANGRad As Double)
            For Each s In L
                s.RotateCoord(REFPT, ANGRad)
            Next
        End Sub

        ''' <summary>
        ''' Sums the plan area of surcharge triangles that have a vertex at the lowest projected
        ''' elevation. If that sum is 0, it falls back to the area of all surcharge triangles, so a
        ''' footprint is returned even when no triangle touches the base level.
        ''' </summary>
        Function ReturnBaseArea() As Double
            Dim rvalue As Double
            Dim NET As Double = ReturnBaseNodeZ()
            For Each t In Triangles
                If t.TYPE = MeshTriangle.eTriangleType.Surcharge Then
                    If TriangleHasElevation(t, NET) = True Then
                        If t.U IsNot Nothing Then
                            rvalue += Region_Area(t.U.X, t.U.Y, True)
                        End If
                    End If
                End If
            Next
            If rvalue = 0 Then
                For Each t In Triangles
                    If t.TYPE = MeshTriangle.eTriangleType.Surcharge Then
                        If t.U IsNot Nothing Then
                            rvalue += Region_Area(t.U.X, t.U.Y, True)
                        End If
                    End If
                Next
            End If
            Return rvalue
        End Function
        ''' <summary>
        ''' Lowest Z among the projected vertices, or 0 when there are none.
        ''' </summary>
        Function ReturnBaseNodeZ() As Double
            If Me.VertProj.Count = 0 Then Return 0
            Dim rvalue As Double = Me.VertProj(0).Z
            For Each n In Me.VertProj
                rvalue = Math.Min(rvalue, n.Z)
            Next
            Return rvalue
        End Function
        ''' <summary>
        ''' Compares elevations rounded to 3 decimals. 12.0004 and 12.0001 both round to 12.000 and
        ''' count as equal. The triangle's N1..N3 must be valid indices into VertProj.
        ''' </summary>
        Function TriangleHasElevation(ByRef t As MeshTriangle, ByRef EL1 As Double) As Boolean
            If Math.Round(EL1, 3) = Math.Round(Me.VertProj(t.N1).Z, 3) Then Return True
            If Math.Round(EL1, 3) = Math.Round(Me.VertProj(t.N2).Z, 3) Then Return True
            If Math.Round(EL1, 3) = Math.Round(Me.VertProj(t.N3).Z, 3) Then Return True
            Return False
        End Function
    End Class

End Module
End Namespace
