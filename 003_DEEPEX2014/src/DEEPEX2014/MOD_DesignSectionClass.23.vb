' Builds a two-dimensional design section across embankment lines, cut along the plan line
' NL1–NL2. It copies the project's first design section as a template and strips it down to a
' single wall. That wall sits at the embankment intersection point nearest the line's midpoint. It
' then generates ground and layer surfaces, from a geo-section boring when one can be found, and
' adds stages. Finally, for every intersection point and stage with a matching embankment
' template, it adds fill geometry, water, stone columns and geotextiles. FindEmbankmentBasePoints
' supplies the two toe points where the template's side slopes meet the current stage ground, and
' the main method builds the four-point embankment outline from them.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection
        ''' <summary>
        ''' NL1 and NL2 are the plan endpoints of the cut. The line must cross at least one
        ''' embankment line, because IntList(0) is read without a check, and P3.DesignSections(0)
        ''' must exist. OptUseCondensedModel adds a single stage and skips stage 0 when embankments
        ''' are applied.
        ''' </summary>
        Public Shared Function GenerateFrom3DPlanAndSectionWithEmbankmentIntersection(ByRef P3 As Project3D_Deep, ByRef NL1 As NODE, ByRef NL2 As NODE, Optional OptUseGeoSectionsIfAvailable As Boolean = True, Optional OptSetCustomWater As Boolean = False, Optional ELwaterLeft As Double = 0, Optional ELwaterRight As Double = 0, Optional OptUseCondensedModel As Boolean = False) As DesignSection
            'Creates a SectionAtEmbankmentIntersection
            Dim NB1 As NODE
            Dim DIST As Double
            Dim i1 As Integer
            Dim Ztop As Double
            Dim DX As Double
            Dim Xw1 As Double
            Dim Xw2 As Double
            Dim DS As DesignSection
            Dim DS0 As DesignSection
            Dim J As Integer
            Dim k As Integer
            Dim WXarray As Integer
            Dim j1 As Integer
            Dim i2 As Integer
            Dim k1 As Integer
            Dim I1x As Integer
            Dim Zw As Double
            Dim U1 As Double
            Dim l As Integer
            Dim W As Boring
            Dim L1 As UtilityNetwork
            Dim itmN As ItemLineSegment
            Dim ppp As Double
            Dim GeoSectionToUse As CrossSectionPlan

            Dim SurX() As Double
            Dim SurZ() As Double
            Dim SurX1() As Double
            Dim SurZ1() As Double
            Dim Zsur As Double


            Dim SwExist1 As Boolean
            Dim ex As Exception
            Dim StickupValueExist As Boolean

            '1)Find Intersection Points and Nearest Point on Design Section Line from NL1
            '2)Create a 2D plan view Design Section- With Nodes in space


            Dim DSlineNodes As List(Of NODE)
            ' The plan midpoint of NL1–NL2 is the reference for choosing where the wall goes. Its
            ' Z is averaged too, but only plan distances to it are measured.
            Dim Nmid As New NODE(0)
            Nmid.X = (NL1.X + NL2.X) * 0.5
            Nmid.Y = (NL1.Y + NL2.Y) * 0.5
            Nmid.Z = (NL1.Z + NL2.Z) * 0.5
            '1)Create a 2D plan view Design Section
            'Create a sample List of Nodes(all along the Design Section Line)

            'First find all Intersections with an embankmentLine
            Dim IntList As New List(Of UtilityIntersectionTemp)
            ' Collects the hits of every embankment line into one list. The loop index L is passed
            ' in, and later code uses each result's ItemIndex to index P3.EmbankmentLines.
            For L = 0 To P3.EmbankmentLines.Count - 1
                Dim IntListTEMP As New List(Of UtilityIntersectionTemp)
                IntListTEMP = P3.EmbankmentLines(L).ListOfIntersectionPointsWithLineWithItmlList(NL1, NL2, L)
                If IntListTEMP.Count > 0 Then IntList.AddRange(IntListTEMP)
            Next
            'Now Find all insections with segments along the embankment line(between the intersection points)

            DSlineNodes = New List(Of NODE)
            NB1 = New NODE(0)
            NB1.Name = "NB1"
            ' The first node of the first hit seeds the nearest-point search, with DIST as its
            ' starting distance.
            Copy_Node3D(IntList(0).Itms(0).N(0), NB1)
            DIST = Node_DistancePlan(Nmid, NB1)

            ' DSlineNodes(0) holds its own copy of the coordinates, so the search below can
            ' overwrite it without touching NB1.
            DSlineNodes.Add(New NODE() With {.X = NB1.X, .Y = NB1.Y, .Z = NB1.Z, .Name = "NP0"})
            Dim IntNear As UtilityIntersectionTemp = IntList(0)
            Dim SegNear = IntList(0).Itms(0)
            Dim PtNear As Integer = 0
            ' Scans every node of every segment hit for the smallest plan distance to Nmid. For
            ' example, candidates at 5 and 3 units leave the 3-unit node. Because the comparison
            ' is a strict <, ties keep the earlier node. IntNear, SegNear and PtNear remember
            ' where the winner came from, for the geo-section lookup.
            For Each Ints In IntList
                For Each mySegInt In Ints.Itms
                    Dim iNb As Integer = -1
                    For Each Nb In mySegInt.N
                        iNb += 1
                        DX = Node_DistancePlan(Nmid, Nb)
                        If DX < DIST Then
                            DIST = DX
                            Copy_Node3D(Nb, DSlineNodes(0))
                            IntNear = Ints
                            SegNear = mySegInt
                            PtNear = iNb
                        End If
                    Next
                Next

            Next

            Dim AngleFromX As Double
            ' The plan direction of the cut is converted by DEG and stored as AngleFromY. The
            ' section name later labels that value in degrees.
            AngleFromX = FindAnglefromX(NL1, NL2)


            ' Plan distances from the wall point to each end of the cut. These set the section's
            ' left and right limits around the wall's X.
            Xw1 = Node_DistancePlan(DSlineNodes(0), NL1)
            Xw2 = Node_DistancePlan(DSlineNodes(0), NL2)

            'Now Create the Design Section
            DS = New DesignSection
            DS0 = P3.DesignSections(0)
            ' The project's first design section acts as the template. The flag arguments select
            ' which parts are copied, and the copy is then stripped below.
            DS0.Copy_DesignSection(DS, True, True, True, True, False, False, True, False, False, False, False, False, False, P3)
            Xw1 = Node_DistancePlan(DSlineNodes(0), NL1)
            Xw2 = Node_DistancePlan(DSlineNodes(0), NL2)
            DS.AngleFromY = DEG(AngleFromX)
            '
            If DS.GetNumberOfWalls > 0 Then
                'Remove the Drigin wall
                For i1 = DS.GetNumberOfWalls To 1 Step -1
                    ' Removes staging entries from the highest index down to 1, so the indices
                    ' still to be removed stay valid. Only Staging(0) survives, and the rest of
                    ' the method assumes exactly one wall.
                    DS.Staging.RemoveAt(i1)

                Next
                DS.UseRightWall = False
            End If

            ' Drops every support, wale, wall element and load inherited from the template, so the
            ' new section starts without structural items.
            DS.Supports.Clear()
            DS.WaleBeams.Clear()
            DS.WallElements.Clear()
            DS.LineLoads.Clear()
            DS.Surcharges.Clear()
            DS.MomentLoads.Clear()

            '
            DS.Staging(0).MyWall.X = DSlineNodes(0).X
            DS.Staging(0).MyWall.Y = DSlineNodes(0).Y
            DS.AngleFromY = DEG(AngleFromX)
            ' For example, a wall at X = 100 with Xw1 = 30 and Xw2 = 20 gives Left = 70 and Right
            ' = 120, each rounded to 3 decimals.
            DS.ProjectInfo.Left = DSlineNodes(0).X - Xw1
            DS.ProjectInfo.Right = DSlineNodes(0).X + Xw2
            DS.ProjectInfo.Left = Math.Round(DS.ProjectInfo.Left, 3)
            DS.ProjectInfo.Right = Math.Round(DS.ProjectInfo.Right, 3)

            ' WallX collects the breakpoints [Left, wall face, wall face + section width, Right].
            ' The surface spans on each side of the wall are cut from these.
            Dim WallX As List(Of Double)
            WallX = New List(Of Double)
            WallX.Add(DS.ProjectInfo.Left)

            Dim Lw As Double
            Dim Xw As Double

            ' I2 = 0, so the loop runs once. The distance from DSlineNodes(0) to itself is 0, so
            ' Xw is just the wall point's X. With a 0.6 wide wall section, the example gives [70,
            ' 100, 100.6, 120].
            I2 = 0
            For J = 0 To I2
                Xw = DSlineNodes(0).X + Node_DistancePlan(DSlineNodes(J), DSlineNodes(0))
                WallX.Add(Xw)
                Lw = P3.WallSections(0).GetSectionWidth
                WallX.Add(Xw + Lw)

            Next J
            WallX.Add(DS.ProjectInfo.Right)

            'Round WallX
            For J = 0 To WallX.Count - 1
                WallX(J) = Math.Round(WallX(J), 3)
            Next
            'REmove extra Stages
            j1 = DS.GetNumberOfStages()
            If j1 > 0 Then
                For i2 = j1 To 1 Step -1
                    DS.Staging(0).S.RemoveAt(i2)
                Next
            End If
            '
            '
            WXarray = 0
            ' For each wall, SurfaceL runs from WallX(WXarray) to the wall face, and SurfaceR runs
            ' from the wall's back to the next breakpoint. WXarray then advances by 2. In the
            ' example, SurfaceL spans 70→100 and SurfaceR spans 100.6→120. A wall length of 0.5 is
            ' set here; when a template's UseWall is set, L is recomputed later.
            For l = 0 To I2
                DS.Staging(l).MyWall.X = WallX(WXarray + 1)
                DS.Staging(l).MyWall.MyWallIndex = 0
                DS.Staging(l).MyWall.Y = DSlineNodes(l).Y
                DS.Staging(l).MyWall.L = 0.5
                For k = 0 To DS.GetNumberOfStages
                    ' ReDim Preserve gives each side exactly two points, index 0 and 1, before
                    ' their X values are written.
                    ReDim Preserve DS.Staging(l).S(k).SurfaceL(0 To 1)
                    ReDim Preserve DS.Staging(l).S(k).SurfaceR(0 To 1)
                    DS.Staging(l).S(k).SurfaceL(0).X = WallX(WXarray)
                    DS.Staging(l).S(k).SurfaceL(1).X = WallX(WXarray + 1)
                    DS.Staging(l).S(k).SurfaceR(0).X = WallX(WXarray + 2)
                    DS.Staging(l).S(k).SurfaceR(1).X = WallX(WXarray + 3)
                    ' Base walls start inactive; an active embankment switches them on later.
                    DS.Staging(l).S(k).BaseWallIsActive = False
                Next k
                WXarray = WXarray + 2
            Next l
            ' The name records the wall position and the angle, for example "DS@100,50, 30deg".
            DS.Name = "DS@" & Math.Round(DSlineNodes(0).X, 3) & "," & Math.Round(DSlineNodes(0).Y, 3) & ", " & Math.Round(DS.AngleFromY, 1) & "deg"
            Project3D_Deep.GenerateSurfacePointsDSfromTopoLeft(DS, P3, -1, False, 0)
            Project3D_Deep.GenerateSurfacePointsDSfromTopoRight(DS, P3, 0, False, 0)
            ' Ztop, the ground level at the wall after the topography surfaces are generated,
            ' becomes the initial wall top. It is also the reference for wall embedment below.
            Ztop = DS.GetGroundLevel(0, 0)
            DS.Staging(0).MyWall.Top = Ztop
            SwExist1 = (Ztop <> 0)
            '
            k1 = P3.MaxNumberOfStages
            If OptUseCondensedModel = True Then
                k1 = 1
            End If
            If k1 > 0 Then
                For i1x = 1 To k1
                    DS.AddStage(P3, "")
                Next
            End If
            'SET Custom Line Mode to TRUE
            DS.UseCustomLineMode = True
            W = Nothing
            ' Looks up the geo-section by the tag of the nearest intersection. The station ppp is
            ' the item's plan length up to that point index, plus the plan distance from the wall
            ' to the start node N1 of that sub-item. A boring is generated there. Any exception
            ' leaves W as Nothing, which selects the surface generation without a boring.
            If Not P3.GeoSections Is Nothing Then
                Try
                    GeoSectionToUse = CrossSectionPlan.GetFromTag(IntNear.GeoSectionTag, P3.GeoSections)
                    If Not GeoSectionToUse Is Nothing Then
                        L1 = P3.EmbankmentLines(IntNear.ItemIndex)
                        itmN = L1.Items(SegNear.ItemIndex)
                        ppp = itmN.GetPlanLengthAtPointIndex(SegNear.Itms(PtNear))
                        ppp += Node_DistancePlan(New sNodeCl With {.x = DS.Staging(0).MyWall.X, .y = DS.Staging(0).MyWall.Y}, itmN.Items(SegNear.Itms(PtNear)).N1)

                        W = GeoSectionToUse.GenerateBoringAtX(ppp)
                    End If
                Catch ex
                End Try
            End If
            If W Is Nothing Then
                DS.GenerateSurfaceLines(0, P3)
            Else
                DS.GenerateSurfaceLines(0, P3, W)
            End If

            ' SurX and SurZ receive the stage 0 ground profile, and the first layer line is
            ' rebuilt from them. Each embankment segment later starts its working copy from these
            ' arrays.
            DS.SetGroundSurfaceArray(0, SurX, SurZ, False)
            DS.LayerLines(0).GenerateFromXYvalues(SurX, SurZ, False, 0, 0)

            ' In this single-line If, both assignments run only when the right water level is
            ' higher than the left.
            If ELwaterRight > ELwaterLeft Then DS.UserDrivingSide = True : DS.ProblemType = 2
            DS.SlopeSR(0).Type = 3


            'Generate From the Embankment Lines
            Dim UseWallFOUND As Boolean = False
            Dim EmbLineStation = 0
            Dim StickupValueFound As Boolean = False
            Dim X1min As Double = 0
            Dim X3min As Double = 0

            ' Main pass over every intersection point. The working surface SurX1/SurZ1 is reset
            ' from the ground profile once per segment hit, not per point. A point's section X is
            ' Left plus its plan distance from NL1; for example, Left 70 plus 12 gives Xw = 82.
            For Each Ints In IntList
                For Each mySegInt In Ints.Itms
                    If mySegInt.N.Count > 0 Then
                        Array_Copy(SurX, SurX1)
                        Array_Copy(SurZ, SurZ1)
                        For ii = 0 To mySegInt.N.Count - 1
                            Zw = mySegInt.N(ii).Z
                            Xw = DS.ProjectInfo.Left + Node_DistancePlan(mySegInt.N(ii), NL1)
                            ' The template is found through the section tag at this item point.
                            ' Points whose tag matches no template get no embankment.
                            Dim mytag = P3.EmbankmentLines(Ints.ItemIndex).Items(mySegInt.ItemIndex).GetSectionTagAtItemPoint(mySegInt.Itms(ii))
                            Dim swItemPt = -1

                            Dim shp As ItemLinePoint = P3.EmbankmentLines(Ints.ItemIndex).Items(mySegInt.ItemIndex).Items(mySegInt.Itms(ii))
                            Dim itm As ItemLineSegment = P3.EmbankmentLines(Ints.ItemIndex).Items(mySegInt.ItemIndex)
                            Dim T1 As EmbankmentTemplate = EmbankmentTemplate.ReturnBasedOnTag(mytag, P3.EmbankmentTemplates)
                            If T1 IsNot Nothing Then
                                ' The loop runs inclusively to k1 to cover stage 0 plus every
                                ' added stage. Condensed mode skips stage 0, so only stage 1 is
                                ' filled.
                                For Istage = 0 To k1
                                    If OptUseCondensedModel = True Then
                                        If Istage = 0 Then Continue For
                                    End If
                                    UseWallFOUND = T1.UseWall
                                    StickupValueFound = T1.UseStickUpElevation
                                    ' The embedment bottom is U1 = Ztop − WallEmbedBelowBase,
                                    ' rounded to 0.1. The wall length is the top minus U1, rounded
                                    ' to a whole number. For example, Ztop 10 with embed 6 gives
                                    ' U1 = 4 and L = 6. The right surface of this stage then
                                    ' starts behind the template's wall section.
                                    If T1.UseWall = True Then
                                        U1 = Ztop - T1.WallEmbedBelowBase
                                        U1 = Math.Round(U1, 1)
                                        If T1.SPECIFY_TOP_EL = True Then DS.Staging(0).MyWall.Top = T1.TOP_EL
                                        DS.Staging(0).MyWall.L = Math.Round(DS.Staging(0).MyWall.Top - U1)
                                        DS.Staging(0).MyWall.MyWallIndex = T1.WallSectionIndex
                                        DS.Staging(0).S(Istage).SurfaceR(0).X = Math.Round(DS.Staging(0).MyWall.X + P3.WallSections(T1.WallSectionIndex).GetSectionWidth(), 3)
                                    End If
                                    ' Because of the Or, condensed mode ignores IsActive, but
                                    ' IsActiveGeneral must still pass.
                                    If itm.IsActive(Istage) = True Or OptUseCondensedModel = True Then
                                        If itm.IsActiveGeneral(Istage, shp, shp) = True Then
                                            swItemPt = Istage
                                            Dim myPTS As New List(Of Dpoint)
                                            ' FindEmbankmentBasePoints appends the left toe and
                                            ' then the right toe to this fresh list. The crest
                                            ' corners are inserted between them, giving the order
                                            ' [left toe, left crest, right crest, right toe] that
                                            ' all later indexing relies on. For example, Xw 82,
                                            ' TOP_WIDTH 10 and Zw 15 put the crests at 77 and 87.
                                            DS.FindEmbankmentBasePoints(Istage, myPTS, P3, T1, Zw, Xw)
                                            If myPTS.Count = 2 Then
                                                myPTS.Insert(1, New Dpoint With {.X = Xw - T1.TOP_WIDTH / 2, .Y = Zw})
                                                myPTS.Insert(2, New Dpoint With {.X = Xw + T1.TOP_WIDTH / 2, .Y = Zw})
                                                DS.SetStageSurfacePointsForEmbankment(myPTS, Istage, P3)
                                                DS.Staging(0).S(Istage).AnalyzeSlopeStability = True
                                                DS.SlopeSR(0).Type = 3
                                                DS.Staging(0).S(Istage).BaseWallIsActive = True
                                                ' Only the first active embankment point runs this
                                                ' block, because StickupValueExist starts False and
                                                ' is set True right after. The wall top becomes the
                                                ' crest elevation, then the stick-up elevation, then
                                                ' TOP_EL; the last one that applies wins.
                                                If StickupValueExist = False Then
                                                    DS.Staging(0).MyWall.Top = Zw
                                                    If T1.UseWall = True Then
                                                        If T1.UseStickUpElevation = True Then DS.Staging(0).MyWall.Top = T1.WallTopEL
                                                        U1 = Ztop - T1.WallEmbedBelowBase
                                                        U1 = Math.Round(U1, 1)
                                                        If T1.SPECIFY_TOP_EL = True Then DS.Staging(0).MyWall.Top = T1.TOP_EL
                                                        DS.Staging(0).MyWall.L = Math.Round(DS.Staging(0).MyWall.Top - U1)
                                                    End If
                                                    Dim LL As New SurfaceLine
                                                    '
                                                    For jj = 0 To myPTS.Count - 1
                                                        ' Inserts the outline points into the copied ground
                                                        ' profile. Profile points whose X lies where
                                                        ' Find_VALatX reports a value on the outline take
                                                        ' the outline's Z. The result becomes a new top
                                                        ' layer line of the template's soil.
                                                        Path_Insert_Xintersect(SurX1, SurZ1, myPTS(jj).X, myPTS(jj).Y)
                                                    Next
                                                    For jj = 0 To SurX1.GetUpperBound(0)
                                                        If Find_VALatX(myPTS, SurX1(jj), Zsur, 0) = True Then SurZ1(jj) = Zsur
                                                    Next
                                                    ReDim LL.PT(SurX1.GetUpperBound(0))
                                                    For jj = 0 To SurX1.GetUpperBound(0)
                                                        LL.PT(jj).X = SurX1(jj)
                                                        LL.PT(jj).Y = SurZ1(jj)
                                                    Next
                                                    LL.MyName = P3.Soils(T1.SOIL_INDEX).Name
                                                    LL.Index = T1.SOIL_INDEX
                                                    LL.OCR = 1
                                                    DS.LayerLines.Insert(0, LL)
                                                End If
                                                If T1.UseWall = True Then DS.Staging(0).S(Istage).BaseWallIsActive = True

                                                StickupValueExist = True
                                                ' Custom water is applied per stage. When the
                                                ' template has a wall, a water Type 2 / Mode 3 setup
                                                ' is used. The lower-side level is raised to at
                                                ' least the toe elevation on that side: the right
                                                ' toe when left water is higher, otherwise the left
                                                ' toe.
                                                If OptSetCustomWater Then
                                                    DS.Staging(0).S(Istage).Water.UseCustomSurface = False
                                                    DS.Staging(0).S(Istage).Water.Z = ELwaterLeft
                                                    DS.Staging(0).S(Istage).Water.Zexc = ELwaterRight
                                                    If T1.UseWall Then
                                                        DS.Staging(0).S(Istage).Water.Type = 2
                                                        DS.Staging(0).S(Istage).Water.Mode = 3
                                                        If ELwaterLeft > ELwaterRight Then
                                                            DS.Staging(0).S(Istage).Water.Zexc = Math.Max(DS.Staging(0).S(Istage).Water.Zexc, myPTS(3).Y)
                                                        Else
                                                            DS.Staging(0).S(Istage).Water.Z = Math.Max(DS.Staging(0).S(Istage).Water.Z, myPTS(0).Y)
                                                        End If
                                                    Else
                                                        If ELwaterLeft > ELwaterRight Then
                                                            ' Without a wall, a four-point water line is built
                                                            ' only when the higher side's level lies between
                                                            ' that slope's toe and crest elevations. For
                                                            ' example, with the left toe at (70,5), the left
                                                            ' crest at (77,15) and a level of 10, the crossing
                                                            ' is at x = 73.5. When the other level misses its
                                                            ' slope, the line steps to that toe at the higher of
                                                            ' the level and the toe elevation.
                                                            If ELwaterLeft <= myPTS(1).Y And ELwaterLeft >= myPTS(0).Y Then

                                                                Dim LLT As New SurfaceLine
                                                                ReDim LLT.PT(3)
                                                                LLT.PT(0).X = DS.Staging(0).S(Istage).SurfaceL(0).X
                                                                LLT.PT(0).Y = ELwaterLeft
                                                                LLT.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, myPTS(0), myPTS(1))
                                                                LLT.PT(1).Y = ELwaterLeft

                                                                If ELwaterRight <= myPTS(2).Y And ELwaterRight >= myPTS(3).Y Then
                                                                    LLT.PT(2).X = Find_xVALinBetweenY(ELwaterRight, myPTS(2), myPTS(3))
                                                                    LLT.PT(2).Y = ELwaterRight
                                                                    LLT.PT(3).X = DS.Staging(0).S(Istage).GetRightXLimit()
                                                                    LLT.PT(3).Y = ELwaterRight
                                                                Else
                                                                    LLT.PT(2).X = myPTS(3).X
                                                                    LLT.PT(2).Y = Math.Max(ELwaterRight, myPTS(3).Y)
                                                                    LLT.PT(3).X = DS.Staging(0).S(Istage).GetRightXLimit()
                                                                    LLT.PT(3).Y = Math.Max(ELwaterRight, myPTS(3).Y)
                                                                End If

                                                                LLT.MyName = "Water"
                                                                ' The finished line is handed to Copy together with
                                                                ' the stage's CustomSurface, which is then switched
                                                                ' on.
                                                                LLT.Copy(DS.Staging(0).S(Istage).Water.CustomSurface)
                                                                DS.Staging(0).S(Istage).Water.UseCustomSurface = True
                                                                DS.Staging(0).S(Istage).Water.Type = 2
                                                            End If
                                                        Else
                                                            If ELwaterRight <= myPTS(2).Y And ELwaterRight >= myPTS(3).Y Then
                                                                Dim LLT As New SurfaceLine
                                                                ReDim LLT.PT(3)
                                                                LLT.PT(0).X = DS.Staging(0).S(Istage).SurfaceL(0).X

                                                                If ELwaterLeft <= myPTS(1).Y And ELwaterLeft >= myPTS(0).Y Then
                                                                    LLT.PT(0).Y = ELwaterLeft
                                                                    LLT.PT(1).Y = ELwaterLeft
                                                                    LLT.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, myPTS(0), myPTS(1))
                                                                Else
                                                                    LLT.PT(0).Y = Math.Max(ELwaterLeft, myPTS(0).Y)
                                                                    LLT.PT(1).X = myPTS(0).X
                                                                    LLT.PT(1).Y = Math.Max(ELwaterLeft, myPTS(0).Y)
                                                                End If
                                                                LLT.PT(2).X = Find_xVALinBetweenY(ELwaterRight, myPTS(2), myPTS(3))
                                                                LLT.PT(2).Y = ELwaterRight
                                                                LLT.PT(3).X = DS.Staging(0).S(Istage).GetRightXLimit()
                                                                LLT.PT(3).Y = ELwaterRight
                                                                LLT.MyName = "Water"
                                                                LLT.Copy(DS.Staging(0).S(Istage).Water.CustomSurface)
                                                                DS.Staging(0).S(Istage).Water.UseCustomSurface = True
                                                                DS.Staging(0).S(Istage).Water.Type = 2
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                ' Stone columns are added only in stage 1. The first
                                                ' group is centred midway between the wall and stage
                                                ' 0's SurfaceR(0). The second group is offset by one
                                                ' spacing. The columns run from STC.z down to STC.z
                                                ' − STC.L, limited by the left and right toe X
                                                ' values.
                                                If T1.UseStoneColumns Then
                                                    If Istage = 1 Then
                                                        'Only apply it for the very first stage
                                                        Dim STCX = DS.MyWall(0).X + (DS.Staging(0).S(0).SurfaceR(0).X - DS.MyWall(0).X) / 2

                                                        DeepCommandCenter.AddNewStoneColumnGroup(DS, STCX, T1.STC.z, T1.STC.z - T1.STC.L, Istage, False, T1.STONEC_SPACING, myPTS(0).X, T1.STC)
                                                        DeepCommandCenter.AddNewStoneColumnGroup(DS, STCX + T1.STONEC_SPACING, T1.STC.z, T1.STC.z - T1.STC.L, Istage, False, T1.STONEC_SPACING, myPTS(myPTS.Count - 1).X, T1.STC)
                                                    End If
                                                End If
                                                If T1.UseGeotextiles Then
                                                    ' Reinforcement is generated up the right slope,
                                                    ' from the right toe to the right crest. Each
                                                    ' layer's Lfix is then reset to reach back to where
                                                    ' its elevation crosses the left slope, but not past
                                                    ' the left toe. For example, X 87, crossing 74 and
                                                    ' Lfree 3 give Lfix = 10.
                                                    If T1.SoilReinf.Lfix > 0 Then
                                                        Dim SoilReinfArray As New List(Of SoilReinforcement)
                                                        T1.SoilReinf.GenerateSoilReinforcementGroupFromBottom(DS, SoilReinfArray, Istage, myPTS(3).X, myPTS(3).Y, myPTS(2).X, myPTS(2).Y, 1.0, T1.SoilReinfSpacingV, T1.SoilReinf.Type, -1, T1.SoilReinf.Index)
                                                        For Each SRe In SoilReinfArray
                                                            Dim Xstart = Find_xVALinBetweenY(SRe.Z, myPTS(0), myPTS(1))
                                                            Xstart = Math.Max(Xstart, myPTS(0).X)
                                                            SRe.Lfix = SRe.X - Xstart - SRe.Lfree
                                                        Next
                                                        T1.SoilReinf.AddSoilReiforcementGroup(DS.SoilReinforcements, SoilReinfArray, Project3D.GeneralInfo.UnitSystem)
                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If
                                Next
                            End If

                        Next
                    End If
                Next
            Next
            ' Both top limits are raised by 10 after every embankment has been placed.
            DS.ProjectInfo.Top += 10
            DS.MyInfo.Top += 10
            Return DS
        End Function

        ''' <summary>
        ''' Appends exactly two points to PTS: the left toe and then the right toe, where each side
        ''' slope from the crest meets the ground surface of stage MyN. The slopes are V/H ratios,
        ''' so a zero horizontal value would divide by zero.
        ''' </summary>
        Public Sub FindEmbankmentBasePoints(ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef P3 As Project3D_Deep, ByRef T As EmbankmentTemplate, ByRef ELREF As Double, ByRef Xref As Double)
            Dim SurfaceX() As Double
            Dim SurfaceZ() As Double
            Call SlidingSurface.SetGroundSurfaceArray(MyN, Me, SurfaceX, SurfaceZ, True)
            Dim m1 = T.SLOPE_LEFT_V / T.SLOPE_LEFT_H
            Dim m2 = T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H
            Dim myX = Xref - T.TOP_WIDTH / 2
            Dim myZ = ELREF
            Dim MyLsuface_Pt As New Dpoint
            Dim L2 As Integer
            Dim L4 As Integer
            ' Casts a line from the left crest with slope m1. For example, a slope of 0.5 from
            ' (77,15) reaches flat ground at elevation 5 at x = 57. If the search finds no
            ' intersection, the crest itself is used as the toe.
            If MOD_Stages.Find_Line_SurfaceIntersectionFromPoint(myX, myZ, m1, MyLsuface_Pt.X, MyLsuface_Pt.Y, SurfaceX, SurfaceZ, False, L2, L4) = False Then
                MyLsuface_Pt.X = myX
                MyLsuface_Pt.Y = myZ
            End If
            PTS.Add(MyLsuface_Pt)
            myX = Xref + T.TOP_WIDTH / 2
            myZ = ELREF
            Dim MyRsuface_Pt As New Dpoint
            ' The right side uses −m2, so its slope falls toward the right, and it passes True
            ' where the left side passes False. With no intersection, the right crest is used as
            ' the toe.
            If MOD_Stages.Find_Line_SurfaceIntersectionFromPoint(myX, myZ, -m2, MyRsuface_Pt.X, MyRsuface_Pt.Y, SurfaceX, SurfaceZ, True, L2, L4) = False Then
                MyRsuface_Pt.X = myX
                MyRsuface_Pt.Y = myZ
            End If
            PTS.Add(MyRsuface_Pt)

        End Sub
    End Class
End Module
End Namespace
