' Draws plan-view overlays for a 3D excavation project: colour fills on extruded structures by
' damage cost or transport service level, base plate welds at steel connections, and reaction
' arrows and dimensions for struts, anchors and walers. Each routine filters its elements by the
' construction stage MyN, by the drawing scale MyG.ScaleX, and by a display mode. The mode is one
' of three: a precomputed visible-index list held in P3, all active elements, or only elements
' near the elevation returned by Project3D_Deep.Return_3D_LowestLevel. Fill colours come from
' interpolatedColor applied to a value divided by a project-wide maximum stored in P3. Strut and
' anchor reactions share one force scale derived from P3.FmaxSupports, so their arrow lengths can
' be compared directly.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DEEPEX2014.MOD_SteelConnectionInstance.SteelConnectionDraw
Imports DEEPEX2014.MOD_3D_Project.Project3DParts
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw

    Partial Public Class ProjectPlanDraw

        ''' <summary>
        ''' Fills every active extruded structure with a colour for the cost measure chosen in the
        ''' global ContourResults setting. It prefers the stage-specific record from
        ''' ReturnWallDamageCostAtStage(MyN) and falls back to the structure's WallDamageSummary
        ''' when there is none. The value is divided by the matching field of
        ''' P3.BuildingDamageMaxForView, so the worst structure maps to the end of the colour ramp.
        ''' For example, an average cost of 40 against a view maximum of 200 gives
        ''' interpolatedColor(0.2).
        ''' </summary>
        Public Shared Sub DrawExtrudedStructuresWithCostContours(ByRef g As System.Drawing.Graphics,
                                                                 ByRef MyXo As Int32,
                                                                 ByRef MyYo As Int32,
                                                                 ByRef MyG As MODgraphs.GraphSetting,
                                                                 ByRef MyN As Integer,
                                                                 ByRef EXTLIST As List(Of MOD_ExtrudedStructure.ExtrudedStructure),
                                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim LineColor As Integer = -1
            Dim BorderPen As Pen = New System.Drawing.Pen(Color.Orange)
            BorderPen.DashStyle = DashStyle.Dot

            ' Alpha 150 out of 255 makes the fills partly transparent, so the plan underneath
            ' stays readable.
            Dim ALPHA As Integer = 150
            Dim VALX As Double

            'choose COST VALUE
            Dim ResType As Integer = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults
            ' The setting is read once. All five branches share the same activity test and draw
            ' call and differ only in which field supplies VALX and which maximum divides it. A
            ' setting matching none of them draws nothing.
            If ResType = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults_Cost_Average Then 'SLOW
                For Each mEXT In EXTLIST
                    'add function which checks if Extruded Structure is Active or not
                    Dim IsAct As Boolean = False
                    ' Activity rule: a negative Deactivate means the structure is never removed;
                    ' otherwise it is drawn only for stages strictly before Deactivate. With
                    ' Deactivate = 3, stages 0 to 2 are drawn and stage 3 onward is not.
                    If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                    If IsAct Then
                        ' Structures with no positive average unit-area cost get no fill at all,
                        ' even though an active one would otherwise be drawn.
                        If mEXT.WallDamageSummary.UnitAreaCostAverage > 0 Then
                            ' A Nothing result means there is no record for this stage, so the
                            ' summary value assigned next is kept.
                            Dim WallDamageCostAtStage = mEXT.ReturnWallDamageCostAtStage(MyN)
                            VALX = mEXT.WallDamageSummary.UnitAreaCostAverage
                            If WallDamageCostAtStage IsNot Nothing Then VALX = WallDamageCostAtStage.COST_AVERAGE
                            ' The final True asks DrawMeshTriangleLoads to draw contour lines as
                            ' well as the fill.
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / P3.BuildingDamageMaxForView.COST_AVERAGE)), True)
                        End If
                    End If
                Next
            ElseIf ResType = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults_Cost_95 Then 'SLOW
                For Each mEXT In EXTLIST
                    'add function which checks if Extruded Structure is Active or not
                    Dim IsAct As Boolean = False
                    If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                    If IsAct Then
                        ' This gate tests the average unit-area cost even though the value drawn
                        ' is the 95 percent figure, so a structure is filled only when its average
                        ' is positive.
                        If mEXT.WallDamageSummary.UnitAreaCostAverage > 0 Then
                            Dim WallDamageCostAtStage = mEXT.ReturnWallDamageCostAtStage(MyN)
                            ' The summary fallback is the 95 percent unit-area cost, normalised
                            ' below by COST_95_PERCENT.
                            VALX = mEXT.WallDamageSummary.UnitAreaCost95percent
                            If WallDamageCostAtStage IsNot Nothing Then VALX = WallDamageCostAtStage.COST_95_PERCENT
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / P3.BuildingDamageMaxForView.COST_95_PERCENT)), True)
                        End If
                    End If
                Next
            ElseIf ResType = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost Then 'SLOW
                For Each mEXT In EXTLIST
                    'add function which checks if Extruded Structure is Active or not
                    Dim IsAct As Boolean = False
                    If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                    If IsAct Then
                        If mEXT.WallDamageSummary.UnitAreaCostAverage > 0 Then
                            Dim WallDamageCostAtStage = mEXT.ReturnWallDamageCostAtStage(MyN)
                            ' For total cost the fallback is the summary's maximum total average
                            ' cost, not a unit-area value.
                            VALX = mEXT.WallDamageSummary.TotalCostAverageMax
                            If WallDamageCostAtStage IsNot Nothing Then VALX = WallDamageCostAtStage.TOTAL_AVERAGE_COST
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / P3.BuildingDamageMaxForView.TOTAL_AVERAGE_COST)), True)
                        End If
                    End If
                Next
            ElseIf ResType = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost_95 Then 'SLOW
                For Each mEXT In EXTLIST
                    'add function which checks if Extruded Structure is Active or not
                    Dim IsAct As Boolean = False
                    If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                    If IsAct Then
                        If mEXT.WallDamageSummary.UnitAreaCostAverage > 0 Then
                            Dim WallDamageCostAtStage = mEXT.ReturnWallDamageCostAtStage(MyN)
                            ' The fallback is the maximum 95 percent total cost, paired with
                            ' TOTAL_95_COST as the divisor.
                            VALX = mEXT.WallDamageSummary.TotalCost95percentMax
                            If WallDamageCostAtStage IsNot Nothing Then VALX = WallDamageCostAtStage.TOTAL_95_COST
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / P3.BuildingDamageMaxForView.TOTAL_95_COST)), True)
                        End If
                    End If
                Next
            ElseIf ResType = MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults_DamageCategory Then 'SLOW
                For Each mEXT In EXTLIST
                    'add function which checks if Extruded Structure is Active or not
                    Dim IsAct As Boolean = False
                    If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                    If IsAct Then
                        ' Damage category uses only the summary index and does no stage lookup.
                        ' Zero passes the test, so category 0 is still drawn.
                        If mEXT.WallDamageSummary.DamageIndexMax >= 0 Then
                            VALX = mEXT.WallDamageSummary.DamageIndexMax
                            ' Dividing by 5 maps categories 0 to 5 onto 0 to 1; for example, index
                            ' 2 gives interpolatedColor(0.4).
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / 5)), True)
                        End If
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Colours buildings by the best transport service level of their source points. The loop
        ''' runs over P3.TransportSourcePoints, not over EXTLIST. Only sources owned by a building
        ''' (OWNERTYPE 0) whose owner index appears in EXTLIST are used. A building with several
        ''' such sources is drawn once per source, so the last source drawn sets the visible colour.
        ''' </summary>
        Public Shared Sub DrawExtrudedStructuresWithTransportationLevelContours(ByRef g As System.Drawing.Graphics,
                                                                 ByRef MyXo As Int32,
                                                                 ByRef MyYo As Int32,
                                                                 ByRef MyG As MODgraphs.GraphSetting,
                                                                 ByRef MyN As Integer,
                                                                 ByRef EXTLIST As List(Of Integer),
                                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                                 ViewTyp As Int32)

            Dim LineColor As Integer = -1
            Dim BorderPen As Pen = New System.Drawing.Pen(Color.Orange)
            BorderPen.DashStyle = DashStyle.Dot

            Dim ALPHA As Integer = 150
            Dim VALX As Double
            Dim DrawContours As Boolean = True
            ' Below scale 3 the fill is still drawn but contour lines are suppressed.
            If MyG.ScaleX < 3 Then DrawContours = False

            ' With 4 service levels the divisor is 5, so a best level of 4 maps to 0.8 and a best
            ' level of 2 maps to 0.4.
            Dim MaxViewValue As Int32 = P3.TransportServiceLevels.Count + 1 'all it takes
            For Each SRC In P3.TransportSourcePoints
                If SRC.OWNERTYPE = 0 Then
                    'BUILDING: FIND AVAILBALE SERVICE LEVELS
                    If EXTLIST.Contains(SRC.OWNERINDEX) Then
                        ' OWNERINDEX is used directly as the index into P3.ExtrudedStructures.
                        Dim mEXT = P3.ExtrudedStructures(SRC.OWNERINDEX)
                        'add function which checks if Extruded Structure is Active or not
                        Dim IsAct As Boolean = False
                        ' Same activity rule as the cost contours: a negative Deactivate means
                        ' always active; otherwise the building is active only for stages below
                        ' it.
                        If mEXT.Deactivate < 0 Then IsAct = True Else If MyN < mEXT.Deactivate Then IsAct = True
                        If IsAct Then
                            VALX = SRC.ReturnBestLevelService()
                            mEXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Color.FromArgb(ALPHA, interpolatedColor(VALX / MaxViewValue)), DrawContours)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Draws base plate welds at steel connections. Nothing is drawn when the list is empty or
        ''' when zoomed out below scale 3. One of three selection modes then decides which
        ''' connections reach DrawBasePlateWelds. Each call passes the connection's DetectPath.GRP,
        ''' the bolt flag and whether the 3D frame has been calculated.
        ''' </summary>
        Public Shared Sub DrawPlan_ConnectionsBasePlateWelds(ByRef g As Graphics,
                                            ByRef MyN As Integer,
                                            ByRef CL As List(Of SteelConnectionInstance),
                                            ByRef WS As List(Of WaleSegment),
                                            ByRef MyG As MODgraphs.GraphSetting,
                                            ByRef Xo As Double, ByRef Yo As Double,
                                            ByRef OptShowAll As Boolean,
                                            ByRef Zlowest As Double, ByRef OptDrawBlackWhite As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, OptConsiderZoomExtends As Boolean)
            If CL.Count = 0 Then Exit Sub
            ' Result option 25 decides whether DrawBasePlateWelds also draws bolts.
            Dim DrawBolts As Boolean = MOD_DrawDeepEX2D.DrawMyResults(25)

            If MyG.ScaleX < 3 Then
                Exit Sub
            End If

            ' Any exception ends the drawing without a message; connections already drawn stay on
            ' screen.
            Try
                'SHOW ONLY SELECTED
                If OptShowAll Then
                    ' Show-all mode considers only connections that have welds and STRUT_TAG_TYPE
                    ' 0, and only when both the tagged waler and the tagged strut are active at
                    ' MyN.
                    For Each aCC In CL
                        If aCC.BasePlateWelds.Count > 0 Then
                            If aCC.STRUT_TAG_TYPE = 0 Then
                                'get relevant elements
                                Dim WL = WaleSegment.ReturnFromTag(WS, aCC.WALER_TAG)
                                Dim STR = Strut3DD.ReturnFromTag(P3.Struts3D, aCC.STRUT_TAG)
                                ' A tag that resolves to no waler or no strut skips that
                                ' connection instead of failing.
                                If WL Is Nothing Or STR Is Nothing Then Continue For
                                If WL.ReturnIsActive(MyN) = True And STR.IsActive(MyN) = True Then
                                    'bolts 
                                    Dim olddraw As Boolean = True
                                    DrawBasePlateWelds(aCC, olddraw, g, MyG, Xo, Yo, aCC.DetectPath.GRP, DrawBolts, MyN, P3.Frame3DisCalculated)
                                End If
                            End If
                        End If
                    Next
                Else
                    ' Zoom-extents mode walks P3.SteelConnectionsVisible and draws only
                    ' connections with STRUT_TAG_TYPE 1. It checks neither weld count nor stage
                    ' activity.
                    If OptConsiderZoomExtends Then
                        For Each IND In P3.SteelConnectionsVisible
                            Dim aCC = P3.SteelConnections(IND)
                            If aCC.STRUT_TAG_TYPE = 1 Then
                                'bolts 
                                Dim olddraw As Boolean = True
                                DrawBasePlateWelds(aCC, olddraw, g, MyG, Xo, Yo, aCC.DetectPath.GRP, DrawBolts, MyN, P3.Frame3DisCalculated)
                            End If
                        Next
                    Else
                        ' Level mode repeats the show-all checks without the weld count test. It
                        ' also keeps only connections whose waler elevation is within 0.5 of
                        ' Zlowest.
                        For Each aCC In CL
                            If aCC.STRUT_TAG_TYPE = 0 Then
                                'get relevant elements
                                Dim WL = WaleSegment.ReturnFromTag(WS, aCC.WALER_TAG)
                                Dim STR = Strut3DD.ReturnFromTag(P3.Struts3D, aCC.STRUT_TAG)
                                If WL Is Nothing Or STR Is Nothing Then Continue For
                                If WL.ReturnIsActive(MyN) = True And STR.IsActive(MyN) = True Then
                                    If VAL_IsWithinTolerance(WL.Z, Zlowest, 0.5) Then
                                        'bolts 
                                        Dim olddraw As Boolean = True
                                        DrawBasePlateWelds(aCC, olddraw, g, MyG, Xo, Yo, aCC.DetectPath.GRP, DrawBolts, MyN, P3.Frame3DisCalculated)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Draws strut reactions first, then anchor reactions, with the same stage, scale and
        ''' selection options. Anchor arrows are painted over strut arrows where they overlap. The
        ''' anchor routine also receives the wall perimeters and the strut list.
        ''' </summary>
        Public Shared Sub DrawPlan_Support_Reactions(ByRef MyN As Integer,
                                                     ByRef g As Graphics,
                                                     ByRef S3 As List(Of Strut3DD),
                                                     ByRef A3 As List(Of Anchor3D),
                                                     ByRef MyG As MODgraphs.GraphSetting,
                                                     ByRef MyI As MODprojectInfo.ProjectInformation,
                                                     ByRef WLS As List(Of WaleSegment),
                                                     ByRef MyXo As Int32,
                                                     ByRef MyYo As Int32,
                                                     ByRef OptShowAll As Boolean,
                                                     ByRef MyCurrentLevel As Int32,
                                                     ByRef WP As List(Of WallPerimeter),
                                                     ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                     ByRef OptShowVisible As Boolean)

            DrawPlan_Strut_Reactions(MyN, g, S3, MyG, MyI, WLS, MyXo, MyYo, OptShowAll, MyCurrentLevel, P3, OptShowVisible)
            DrawPlan_Anchor_Reactions(MyN, g, A3, MyG, MyI, WLS, MyXo, MyYo, OptShowAll, MyCurrentLevel, WP, P3.Struts3D, P3, OptShowVisible)

        End Sub


        ''' <summary>
        ''' Draws reaction arrows for struts. The divisor is 3, or 10 when UnitSystem is 1. The
        ''' scale factor maps the largest support force, P3.FmaxSupports, to half of divisor times
        ''' ScaleX. For example, divisor 3, ScaleX 10 and a maximum of 600 give 0.5 × 30 / 600 =
        ''' 0.025, so the largest reaction is drawn 15 units long. When the maximum is zero,
        ''' scalefactor stays at 0.
        ''' </summary>
        Public Shared Sub DrawPlan_Strut_Reactions(ByRef MyN As Integer,
                                                   ByRef g As Graphics,
                                                   ByRef S3 As List(Of Strut3DD),
                                                   ByRef MyG As MODgraphs.GraphSetting,
                                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                                   ByRef WLS As List(Of WaleSegment),
                                                   ByRef MyXo As Int32,
                                                   ByRef MyYo As Int32,
                                                   ByRef OptShowAll As Boolean,
                                                   ByRef MyCurrentLevel As Int32,
                                                   ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                   OptShowVisible As Boolean)

            Dim divisor As Double = 3
            If MyI.UnitSystem = 1 Then divisor = 10
            ' With divisor 3 the arrows need ScaleX of at least 5; with divisor 10, at least 1.5.
            If divisor * MyG.ScaleX < 15 Then Exit Sub
            Dim FMaxREAC As Double = P3.FmaxSupports
            Dim scalefactor As Double
            If Not FMaxREAC = 0 Then scalefactor = 0.5 * divisor * MyG.ScaleX / Math.Abs(FMaxREAC)

            ' Visible mode draws every index in P3.Struts3Dvisible without checking stage
            ' activity.
            If OptShowVisible Then
                For Each k In P3.Struts3Dvisible
                    Dim s = S3(k)
                    s.DrawPlan_Reactions(MyN, g, MyG, P3.NODES, WLS, scalefactor, MyXo, MyYo, P3.WallPerimeters, P3)
                Next
            Else
                If OptShowAll Then
                    If S3 IsNot Nothing Then
                        For i = 0 To S3.Count - 1
                            ' The stage is clamped to the bounds of the IsActive array, so later
                            ' stages reuse the last stored state. For example, an upper bound of 4
                            ' with MyN = 7 reads IsActive(4).
                            Dim tN = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                            If S3(i).IsActive(tN) = True Then
                                S3(i).DrawPlan_Reactions(MyN, g, MyG, P3.NODES, WLS, scalefactor, MyXo, MyYo, P3.WallPerimeters, P3)
                            End If
                        Next
                    End If
                Else
                    ' Level mode draws a strut when either of the walers it uses lies within
                    ' P3.ViewingHeight of the lowest-level elevation for this stage and level.
                    Dim FoundOneUsingPrimaryWale As Boolean
                    Dim EleVatiON_3D As Double
                    Dim ViewingHeight As Double = P3.ViewingHeight
                    ' Any exception stops the loop without a message; struts already drawn remain.
                    Try
                        EleVatiON_3D = Project3D_Deep.Return_3D_LowestLevel(MyN, WLS, MyCurrentLevel, P3)
                        For i = 0 To S3.Count - 1
                            Dim tN = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                            If S3(i).IsActive(tN) = False Then Continue For
                            FoundOneUsingPrimaryWale = False
                            If S3(i).UseWaleN1 = True Then
                                If Val_IsWithinTolerance(WLS(S3(i).WL1_Index).Z, EleVatiON_3D, ViewingHeight) Then FoundOneUsingPrimaryWale = True
                            End If
                            If S3(i).UseWaleN2 = True Then
                                If Val_IsWithinTolerance(WLS(S3(i).WL2_Index).Z, EleVatiON_3D, ViewingHeight) Then FoundOneUsingPrimaryWale = True
                            End If

                            If FoundOneUsingPrimaryWale Then
                                ' In this mode the clamped stage tN, not MyN, is passed to
                                ' DrawPlan_Reactions.
                                S3(i).DrawPlan_Reactions(tN, g, MyG, P3.NODES, WLS, scalefactor, MyXo, MyYo, P3.WallPerimeters, P3)
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Sub
        ''' <summary>
        ''' Draws anchor reactions with the same divisor and scale formula as the struts, so arrow
        ''' lengths are comparable. The zoom threshold is stricter, 30 instead of 15: ScaleX must be
        ''' at least 10 with divisor 3, or 3 with divisor 10.
        ''' </summary>
        Public Shared Sub DrawPlan_Anchor_Reactions(ByRef MyN As Integer,
                                                    ByRef g As Graphics,
                                                    ByRef S3 As List(Of Anchor3D),
                                                    ByRef MyG As MODgraphs.GraphSetting,
                                                    ByRef MyI As MODprojectInfo.ProjectInformation,
                                                    ByRef WLS As List(Of WaleSegment),
                                                    ByRef MyXo As Int32,
                                                    ByRef MyYo As Int32,
                                                    ByRef OptShowAll As Boolean,
                                                    ByRef MyCurrentLevel As Int32,
                                                    ByRef WP As List(Of WallPerimeter),
                                                    ByRef STR3 As List(Of Strut3DD),
                                                    ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                    ByRef OptShowVisible As Boolean)

            Dim divisor As Double = 3
            If MyI.UnitSystem = 1 Then divisor = 10
            If divisor * MyG.ScaleX < 30 Then Exit Sub
            Dim FMaxREAC As Double = P3.FmaxSupports
            Dim scalefactor As Double
            If Not FMaxREAC = 0 Then scalefactor = 0.5 * divisor * MyG.ScaleX / Math.Abs(FMaxREAC)

            If OptShowVisible Then
                For Each k In P3.Anchors3DVisible
                    ' Every call here passes 0 as the fourth argument of Draw_Reaction.
                    S3(k).Draw_Reaction(g, P3.DesignSections, P3.NODES, 0, WLS, MyN, MyXo, MyYo, MyG, MyI, scalefactor, WP, P3)
                Next
            Else
                If OptShowAll Then
                    If S3 IsNot Nothing Then
                        For i = 0 To S3.Count - 1
                            Dim tN = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                            If S3(i).IsActive(tN) = True Then
                                S3(i).Draw_Reaction(g, P3.DesignSections, P3.NODES, 0, WLS, MyN, MyXo, MyYo, MyG, MyI, scalefactor, WP, P3)
                            End If
                        Next
                    End If
                Else
                    ' In level mode the first anchor end is tested at its waler's Z when UseWale1
                    ' is set, otherwise at X_START.Z. The second end counts only when UseWale2 is
                    ' set.
                    Dim FoundOneUsingPrimaryWale As Boolean
                    Dim EleVatiON_3D As Double
                    ' Anchors use a fixed 0.5 tolerance, whereas struts use P3.ViewingHeight.
                    Dim THRESHOLDHEIGHT As Double = 0.5
                    ' Any exception ends the loop without a message; anchors already drawn stay.
                    Try
                        ' The elevation is taken from P3.WaleSegments rather than the WLS
                        ' argument, and WaleSegments also supplies the Z values tested below.
                        EleVatiON_3D = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
                        For i = 0 To S3.Count - 1
                            Dim tN = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                            If S3(i).IsActive(tN) = False Then Continue For
                            FoundOneUsingPrimaryWale = False
                            If S3(i).UseWale1 Then
                                If Val_IsWithinTolerance(P3.WaleSegments(S3(i).WS_Index1).Z, EleVatiON_3D, THRESHOLDHEIGHT) Then FoundOneUsingPrimaryWale = True
                            Else
                                If Val_IsWithinTolerance(S3(i).X_START.Z, EleVatiON_3D, THRESHOLDHEIGHT) Then FoundOneUsingPrimaryWale = True
                            End If
                            If S3(i).UseWale2 Then
                                If Val_IsWithinTolerance(P3.WaleSegments(S3(i).WS_Index2).Z, EleVatiON_3D, THRESHOLDHEIGHT) Then FoundOneUsingPrimaryWale = True
                            End If

                            If FoundOneUsingPrimaryWale Then
                                S3(i).Draw_Reaction(g, P3.DesignSections, P3.NODES, 0, WLS, MyN, MyXo, MyYo, MyG, MyI, scalefactor, WP, P3)
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If


        End Sub

        ''' <summary>
        ''' Draws waler dimensions once ScaleX reaches 1.5. When the 3D frame is calculated,
        ''' dimensions are hidden whenever result option 8, 9 or 28 is on.
        ''' </summary>
        Public Shared Sub DrawPlan_WalerDimensions(ByRef MyN As Integer,
                                                    ByRef g As Graphics,
                                                    ByRef MyG As MODgraphs.GraphSetting,
                                                    ByRef W3 As List(Of WaleSegment),
                                                    ByRef Xo As Int32,
                                                    ByRef Yo As Int32,
                                                    ByRef OptShowAll As Boolean,
                                                    ByRef MyCurrentLevel As Int32, ByRef MyDrawResults As Boolean(), ByRef P3 As MOD_3D_Project.Project3D_Deep, OptShowVisible As Boolean)
            'SPECIAL for waler dimensions
            If MyG.ScaleX < 1.5 Then Exit Sub
            If P3.Frame3DisCalculated Then
                If MyDrawResults(8) Then Exit Sub
                If MyDrawResults(9) Then Exit Sub
                If MyDrawResults(28) Then Exit Sub
            End If

            ' Visible mode passes the list index j together with the clamped stage and does not
            ' check activity.
            If W3 Is Nothing Then Exit Sub
            If OptShowVisible Then
                For Each j In P3.WaleSegmentsVisible
                    Dim k = W3(j)
                    Dim tN = Math.Min(MyN, k.IsActive.GetUpperBound(0))
                    ' The list index is passed so DrawMyDimensions receives the segment's position
                    ' in W3.
                    k.DrawMyDimensions(g, MyG, Xo, Yo, tN, j, P3)
                Next
            Else
                ' Show-all mode draws every waler that is active at the clamped stage.
                If OptShowAll Then
                    For i = 0 To W3.Count - 1
                        Dim tN = Math.Min(MyN, W3(i).IsActive.GetUpperBound(0))
                        If W3(i).IsActive(tN) = True Then
                            W3(i).DrawMyDimensions(g, MyG, Xo, Yo, tN, i, P3)
                        End If
                    Next
                Else
                    Dim EleVatiON_3D As Double
                    ' Level mode keeps active walers whose Z is within 0.5 of the lowest-level
                    ' elevation for this stage.
                    EleVatiON_3D = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
                    For i = 0 To W3.Count - 1
                        ' Same clamp as the other branches, so stages beyond IsActive reuse the
                        ' last stored state.
                        Dim tN = Math.Min(W3(i).IsActive.GetUpperBound(0), MyN)
                        If W3(i).IsActive(tN) = False Then Continue For
                        If VAL_IsWithinTolerance(W3(i).Z, EleVatiON_3D, 0.5) Then
                            W3(i).DrawMyDimensions(g, MyG, Xo, Yo, tN, i, P3)
                        End If
                    Next

                End If
            End If

        End Sub

    End Class


End Module
End Namespace
