' Estimates building floor area and height, labels each building and the project totals with
' damage costs on a plan drawn through a Graphics object, and ranks buildings by cost into a
' summary table. Cost labels read each building's WallDamageSummary and its per-stage
' DamageStageCosts list. Ground placement builds one triangulated surface from the first surface's
' topography points and shifts every building vertically by the difference between the sampled
' ground and its BaseEL. A perimeter loop is chained from wall end nodes. DXF import reads
' building, road and topography layers, then prunes duplicate structures.
Imports ValriLix.Dtm

Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Class ExtrudedStructure
        '------------Building damage cost------------
        Function ReturnTotalEstimatedBuildingFloorArea() As Double
            'This function approximates the total estimate flooor area of all habitable levels
            'the function uses the the slab footprint area and the building height and the floor height parameter
            Dim At As Double
            Dim Afootprint As Double
            Dim HAB As Double
            Dim iNo As NODE
            Afootprint = ReturnBaseArea()
            ' TopEL is overwritten here with the highest Z among VertProj nodes, so calling this
            ' also refreshes the field that ReturnHeight reads; with no VertProj nodes the stored
            ' TopEL is kept.
            If (VertProj.Count > 0) Then
                TopEL = VertProj(0).Z
                For Each iNo In VertProj
                    TopEL = Math.Max(TopEL, iNo.Z)
                Next
            End If
            ' The habitable height includes the basement. Example: TopEL 30, BaseEL 0, BasementH 3
            ' and Hfloor 3 give HAB 33, or 11 levels, so a 100 footprint yields 1100. The level
            ' count is not rounded: Hfloor 4 gives 8.25 levels and 825.
            HAB = TopEL - BaseEL + BasementH
            If Hfloor > 0 Then
                At = Afootprint * HAB / Hfloor
            Else
                ' A zero or negative floor height would break the division, so the area falls back
                ' to the single footprint.
                At = Afootprint
            End If
            Return At
        End Function
        ''' <summary>
        ''' Draws the per-building cost labels and then centred text blocks of project totals. yT1
        ''' is passed by reference and grows by 60 for each block drawn, so the caller's next text
        ''' starts below these blocks.
        ''' </summary>
        Shared Sub DrawCostAtStageAllBuildings(ByRef g As Drawing.Graphics, ByRef BL As List(Of ExtrudedStructure), ByRef P3 As Project3D_Deep, ByRef MyG As GraphSetting, ByRef iST As Integer, ByRef MyBrush As Drawing.Brush, ByRef MyFont As Drawing.Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yT1 As Integer)
            Dim A As Double, iBs As ExtrudedStructure
            Dim DC As MOD_BuildingDamageCostProfile.BuildingDamageCostProfile
            Dim MySt As String
            Dim MyX As Single
            Dim bk As Drawing.SolidBrush
            'Comment shared sub to draw global building costs 
            If BL.Count = 0 And P3.UtilityLines.Count = 0 Then GoTo UTILITY_DAMAGE        'No buildings to walk

            ' Analysis mode 0 skips all building cost drawing but still allows the utility totals.
            If P3.BuildingDamageCostAnalysis.AnalysisMode = 0 Then GoTo UTILITY_DAMAGE

            ' A is a model length that must span at least 30 drawing units before labels are
            ' drawn. Example: ScaleX 4 gives 24 with A 6, so no labels are drawn; with A 10 it
            ' gives 40, so labels are drawn.
            A = 6.0
            If P3.GeneralInfo.UnitSystem = 1 Then A = 10.0
            DC = MOD_BuildingDamageCostProfile.BuildingDamageCostProfile.GetByTag(P3.BuildingDamageCostAnalysis.ProfileTag, P3.BuildingDamageCostProfiles)
            ' A missing profile ends the whole sub, so the utility block below is not reached on
            ' this path.
            If DC Is Nothing Then Exit Sub
            If A * MyG.ScaleX >= 30 Then
                For Each iBs In BL
                    Call iBs.DrawCostAtStage(g, MyG, iST, MyBrush, MyFont, DC.CurrencyDescribe, Xo, Yo, DC.AreaUnits)
                Next
            End If

            ' The totals block appears only when the project average maximum cost is positive.
            If P3.BuildingDamageSummary.TotalCostAverageMax > 0.0 Then
                MySt = DC.CurrencyDescribe & " " & Math.Round(P3.BuildingDamageSummary.TotalCostAverageMax, 2) & ": Total average cost" & ControlChars.NewLine
                MySt = MySt & DC.CurrencyDescribe & " " & Math.Round(P3.BuildingDamageSummary.TotalCost95percentMax, 2) & ": Total 95% cost" & ControlChars.NewLine
                ' The text is centred horizontally on the middle of the plotted X range.
                MyX = Xo + MyG.ScaleX * (MyG.Xmax - MyG.Xmin) / 2.0
                ' An alpha of 235 gives a mostly opaque light grey backing for the text. The brush
                ' is disposed right after the draw.
                bk = New Drawing.SolidBrush(Drawing.Color.FromArgb(235, Drawing.Color.LightGray))
                Call DrawCenterTextAt(g, MySt, MyFontLarge, Drawing.Brushes.Black, MyX, 60 + yT1, bk)
                bk.Dispose()
                bk = Nothing
                yT1 += 60
            End If
UTILITY_DAMAGE:
            If P3.MaxUtilityDamageResults.MaxDamageCost > 0.0 Then
                ' On the jump path DC was never assigned, so the profile is looked up here;
                ' reaching this line from above reuses the profile already found.
                If DC Is Nothing Then DC = MOD_BuildingDamageCostProfile.BuildingDamageCostProfile.GetByTag(P3.BuildingDamageCostAnalysis.ProfileTag, P3.BuildingDamageCostProfiles)
                If DC Is Nothing Then Exit Sub
                MySt = "Utility damage cost: " & DC.CurrencyDescribe & " " & Math.Round(P3.MaxUtilityDamageResults.MaxDamageCost, 2) & ControlChars.NewLine
                MySt = MySt & "Utility replacement cost: " & DC.CurrencyDescribe & " " & Math.Round(P3.MaxUtilityDamageResults.MaxReplacementCost, 2) & ControlChars.NewLine
                MySt = MySt & "Utility disruption cost: " & DC.CurrencyDescribe & " " & Math.Round(P3.MaxUtilityDamageResults.MaxDisruptionCost, 2) & ControlChars.NewLine
                MyX = Xo + MyG.ScaleX * (MyG.Xmax - MyG.Xmin) / 2.0
                bk = New Drawing.SolidBrush(Drawing.Color.FromArgb(235, Drawing.Color.LightGray))
                Call DrawCenterTextAt(g, MySt, MyFontLarge, Drawing.Brushes.Black, MyX, 60 + yT1, bk)
                bk.Dispose()
                bk = Nothing
                yT1 += 60
            End If
        End Sub

        Sub DrawCostAtStage(ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef iST As Integer, ByRef MyBrush As Drawing.Brush, ByRef MyFont As Drawing.Font, ByRef UnitCurrency As String, ByRef Xo As Integer, ByRef Yo As Integer, ByRef UnitArea As String)
            'comment this sub  to draw cost
            Dim MySt As String
            Dim iStage As Integer
            Dim ix, iY As Integer

            ' Buildings whose maximum average total cost is exactly zero get no label at all.
            If Me.WallDamageSummary.TotalCostAverageMax = 0.0 Then Exit Sub
            MySt = ""
            ' The stage index is clamped to the last stored stage. With no stage costs it becomes
            ' -1, the Select is skipped, and an empty string is drawn.
            iStage = Math.Min(iST, DamageStageCosts.Count - 1)
            If iStage >= 0 Then
                ' The displayed quantity is chosen by the shared ContourResults setting, not by
                ' the caller. Example for total cost: a maximum of 1200.456 and a stage value of
                ' 800 give "C 1200.46" and then "(C 800)@STG", with C as the currency text.
                Select Case MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings.ContourResults
                    Case BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost, BuildingDamageCostAnalysisSettings.ContourResults_None
                        MySt = UnitCurrency & " " & Math.Round(Me.WallDamageSummary.TotalCostAverageMax, 2)
                        If Me.WallDamageSummary.TotalCostAverageMax <> DamageStageCosts(iStage).TOTAL_AVERAGE_COST Then
                            MySt &= ControlChars.NewLine
                            MySt &= "(" & UnitCurrency & " " & Math.Round(DamageStageCosts(iStage).TOTAL_AVERAGE_COST, 2) & ")@STG"
                        End If
                    Case BuildingDamageCostAnalysisSettings.ContourResults_Cost_Average
                        MySt = Math.Round(Me.WallDamageSummary.UnitAreaCostAverage, 2) & " " & UnitCurrency & "/" & UnitArea
                        If Me.WallDamageSummary.UnitAreaCostAverage <> DamageStageCosts(iStage).COST_AVERAGE Then
                            MySt &= ControlChars.NewLine
                            MySt &= "(" & Math.Round(DamageStageCosts(iStage).COST_AVERAGE, 2) & " " & UnitCurrency & "/" & UnitArea & ")@STG"
                        End If
                    Case BuildingDamageCostAnalysisSettings.ContourResults_Cost_95
                        MySt = Math.Round(Me.WallDamageSummary.UnitAreaCost95percent, 2) & " " & UnitCurrency & "/" & UnitArea
                        If Me.WallDamageSummary.UnitAreaCost95percent <> DamageStageCosts(iStage).COST_95_PERCENT Then
                            MySt &= ControlChars.NewLine
                            MySt &= "(" & Math.Round(DamageStageCosts(iStage).COST_95_PERCENT, 2) & " " & UnitCurrency & "/" & UnitArea & ")@STG"
                        End If
                    Case BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost_95
                        MySt = UnitCurrency & " " & Math.Round(Me.WallDamageSummary.TotalCost95percentMax, 2)
                        If Me.WallDamageSummary.TotalCost95percentMax <> DamageStageCosts(iStage).TOTAL_95_COST Then
                            MySt &= ControlChars.NewLine
                            MySt &= "(" & UnitCurrency & " " & Math.Round(DamageStageCosts(iStage).TOTAL_95_COST, 2) & ")@STG"
                        End If
                    ' The damage category case shows only the maximum index, with no per-stage
                    ' comparison.
                    Case BuildingDamageCostAnalysisSettings.ContourResults_DamageCategory
                        MySt = "CAT. " & Me.WallDamageSummary.DamageIndexMax
                End Select
            End If
            ' Model coordinates map to screen coordinates measured from Xmin and from Ymax, so Y
            ' is flipped because screen Y grows downward. The result is converted on assignment to
            ' Integer.
            ix = Xo + (AveLocation.X - MyG.Xmin) * MyG.ScaleX
            iY = Yo + (MyG.Ymax - AveLocation.Y) * MyG.ScaleY
            g.DrawString(MySt, MyFont, MyBrush, ix, iY)
        End Sub
        ''' <summary>
        ''' Sets the same damage mode on every structure in the list; an empty list changes nothing.
        ''' </summary>
        Shared Sub ApplyDamageModeToList(ByRef L As List(Of ExtrudedStructure), ByRef ValMode As Integer)
            Dim iB As ExtrudedStructure
            For Each iB In L
                iB.DamageAnalysisMode = ValMode
            Next
        End Sub
        ''' <summary>
        ''' Returns Nothing for a negative stage or when no stage costs exist. A stage past the end
        ''' gives the last one. Example: 3 stages and MyN 5 return index 2.
        ''' </summary>
        Function ReturnWallDamageCostAtStage(ByRef MyN As Integer) As MOD_BuildingDamageCostProfile.BuildingDamageCost
            Dim N As Integer
            If MyN < 0 Then Return Nothing
            If DamageStageCosts.Count = 0 Then Return Nothing
            N = DamageStageCosts.Count - 1
            Return DamageStageCosts(Math.Min(N, MyN))
        End Function
        '----------------------------------------------------------------------
        Shared Sub SetBuildingsForTopoAtGround(ByRef B As List(Of ExtrudedStructure), ByRef P3 As Project3D_Deep)
            'comment sub set topography at the foot (ELBASE) of the building, 
            Dim nDTM As sDtm
            ' Places every building on the ground. It uses the triangulated topography of the
            ' first surface when points exist, and otherwise uses the constant elevation Zuser(0)
            ' of that surface.
            Dim iB As ExtrudedStructure
            Dim zG As Double
            Dim bData As Boolean
            bData = False
            ' Without any surfaces there is no ground to use, so the buildings stay where they
            ' are.
            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then GoTo CONSTANT_ELEVATION
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then GoTo CONSTANT_ELEVATION

            ' The triangulation is built once and shared by every building's lookup.
            nDTM = New sDtm
            Call nDTM.Initialize()
            Call nDTM.importFromTopoPoints(P3.Surfaces3D(0).TopoPoints.Points)
            Call nDTM.Triangulate()
            For Each iB In B
                Call iB.MoveBuildingForTopoAtGround(nDTM)
            Next
            ' bData marks that the topography path ran, so the constant-elevation block reached by
            ' falling through does nothing.
            bData = True
CONSTANT_ELEVATION:
            If Not bData Then
                zG = P3.Surfaces3D(0).Zuser(0)
                For Each iB In B
                    Call iB.MoveBuildingToNewEL(zG)
                Next
            End If
        End Sub
        Sub MoveBuildingForTopoAtGround(ByRef nDTM As sDtm)
            Dim zG As Double
            Dim Loc1 As New sDtmVertexL
            Dim FindT As List(Of sDtmTriangleL)
            Dim zMED As Double
            'comment sub to move building vertically
            If Me.Walls.Count = 0 Then
                ' A structure without walls is grounded by its average location alone. If that
                ' point lies in no triangle within the search range, the building is left
                ' unchanged.
                Loc1.x = AveLocation.X
                Loc1.y = AveLocation.Y
                FindT = nDTM.FindTriangleContainingPointInRange(Loc1, True, nDTM.VertexSearchRange)
                If FindT Is Nothing Then Exit Sub
                If FindT.Count = 0 Then Exit Sub
                zMED = nDTM.InterpolatePointElevationInTriangle(Loc1.x, Loc1.y, FindT(0).id)
                ' The shift is computed from the old BaseEL before BaseEL is updated. Example:
                ' BaseEL 10 with ground 12.5 moves all elevations up 2.5, and then BaseEL becomes
                ' 12.5.
                zG = zMED - BaseEL
                Call MoveElevations(zG)
                BaseEL = zMED
                Exit Sub
            End If
            '-----------Ground elevation is the minimum elevation along the ground wall footline 
            Loc1.x = AveLocation.X
            Loc1.y = AveLocation.Y
            FindT = nDTM.FindTriangleContainingPointInRange(Loc1, True, nDTM.VertexSearchRange)
            ' bCheck records whether any ground sample was found. The centroid elevation, when
            ' found, seeds the minimum.
            Dim bCheck As Boolean = False
            If FindT IsNot Nothing Then
                If FindT.Count > 0 Then
                    zMED = nDTM.InterpolatePointElevationInTriangle(Loc1.x, Loc1.y, FindT(0).id)
                    bCheck = True
                End If
            End If
            ' Each wall's foot is sampled, and feet outside the triangulation are skipped.
            For Each iW As ExtrudedWall In Walls
                Dim Loc2 As New sDtmVertexL
                Loc2.x = iW.Foot.x
                Loc2.y = iW.Foot.y
                Dim FindT2 As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(Loc2, True, nDTM.VertexSearchRange)
                If FindT2 Is Nothing Then Continue For
                If FindT2.Count = 0 Then Continue For
                Dim zMed2 As Double = nDTM.InterpolatePointElevationInTriangle(Loc2.x, Loc2.y, FindT2(0).id)
                ' If the centroid gave no sample, the first wall sample seeds the minimum.
                ' Example: centroid 12 with feet at 11.5 and 13 gives 11.5.
                If Not bCheck Then zMED = zMed2
                bCheck = True
                zMED = Math.Min(zMED, zMed2)
            Next
            ' When neither the centroid nor any foot could be sampled, the building is not moved.
            If Not bCheck Then Exit Sub
            zG = zMED - BaseEL
            Call MoveElevations(zG)
            BaseEL = zMED
        End Sub

        ''' <summary>
        ''' Shifts all elevations by the gap between the given ground and the current BaseEL, then
        ''' records the new BaseEL.
        ''' </summary>
        Sub MoveBuildingToNewEL(ByRef ELground As Double)
            Dim zG As Double
            zG = ELground - BaseEL
            Call MoveElevations(zG)
            BaseEL = ELground
        End Sub
        'Costing Reporting
        Shared Function ReturnListOfMaxCost(ByRef L As List(Of ExtrudedStructure), Optional ByRef MaxNumber As Integer = -1) As List(Of Integer)
            'comment function returns indexes of list of buildigns in decreasing order of cost
            Dim iL As New List(Of Integer)
            ' CL holds each building's cost beside its original index in iL. The exchange sort
            ' below swaps both lists together, so the indexes end in descending cost order.
            Dim CL As New List(Of Double)
            Dim i, j As Integer
            For i = 0 To L.Count - 1
                iL.Add(i)
                CL.Add(L(i).WallDamageSummary.TotalCostAverageMax)
            Next

            If L.Count > 1 Then
                For i = 0 To L.Count - 2
                    For j = i + 1 To L.Count - 1
                        If CL(i) < CL(j) Then
                            SwapValues(CL(i), CL(j))
                            SwapValues(iL(i), iL(j))
                        End If
                    Next
                Next
            End If
            ' MaxNumber 0 or less, including the default -1, keeps every index. Example: 5
            ' buildings and MaxNumber 3 keep the three costliest.
            If MaxNumber > 0 Then
                If iL.Count > MaxNumber Then iL.RemoveRange(MaxNumber, iL.Count - MaxNumber)
                iL.TrimExcess()
            End If

            Return iL
        End Function
        Shared Function GenerateDamageSummaryTableListOfBuildings(ByRef L As List(Of ExtrudedStructure), ByRef iL As List(Of Integer), ByRef MyI As ProjectInformation, ByRef CT As MOD_COST.COST) As String(,)
            Dim Bn As Integer = iL.Count
            ' The first index is the column (8 columns) and the second is the row: two header rows
            ' plus one row per entry in iL. Numeric results are converted implicitly to strings
            ' when stored.
            Dim St(7, Bn + 1) As String        'building id, max center x, y, Hor max, Vert max, Category, Max Unit Cost, Total cost
            Dim nr As Integer = 0
            Dim iNo As Integer
            Dim MyD As MOD_BuildingDamage.BuildingDamageAssessmentMethods
            St(0, nr) = "Structure"
            St(1, nr) = "x"
            St(2, nr) = "y"
            St(3, nr) = "Hor."
            St(4, nr) = GREEK_DELTA & ".z"
            St(5, nr) = "Damage"
            St(6, nr) = "Est. Cost"
            St(7, nr) = "Est. Cost"

            ' The second header row carries the unit labels under each column title.
            nr += 1
            St(0, nr) = "Name"
            St(1, nr) = "(" & MyI.UnitL & ")"
            St(2, nr) = "(" & MyI.UnitL & ")"
            St(3, nr) = GREEK_Epsilon & ".h"
            St(4, nr) = MyI.UnitD
            St(5, nr) = "Cat."
            St(6, nr) = CT.CUR.DES & "/" & MyI.UnitL & "2"
            St(7, nr) = CT.CUR.DES

            ' Rows follow the order of iL, so passing the result of ReturnListOfMaxCost lists the
            ' costliest buildings first.
            For iNo = 0 To iL.Count - 1
                Dim ix As Integer = iL(iNo)
                nr += 1
                St(0, nr) = L(ix).Name
                St(1, nr) = Math.Round(L(ix).AveLocation.X, 0)
                St(2, nr) = Math.Round(L(ix).AveLocation.Y, 0)
                St(3, nr) = Math.Round(L(ix).WallDamageSummary.eH, 6)
                ' The vertical movement is converted with ConvLD and rounded to RoundDX decimals.
                St(4, nr) = Math.Round(L(ix).WallDamageSummary.DZmax * MyI.ConvLD, MyI.RoundDX)
                ' A category description is produced only for a positive maximum damage index;
                ' otherwise the cell is blank.
                If L(ix).WallDamageSummary.DamageIndexMax > 0 Then
                    MyD = New MOD_BuildingDamage.BuildingDamageAssessmentMethods
                    St(5, nr) = MyD.ReturnDamageCatDescribe(L(ix).WallDamageSummary.DamageIndexMax)
                Else

                    St(5, nr) = " "
                End If
                St(6, nr) = Math.Round(L(ix).WallDamageSummary.UnitAreaCostAverage, 1)
                St(7, nr) = Math.Round(L(ix).WallDamageSummary.TotalCostAverageMax, 1)
            Next
            Return St
        End Function

        ''' <summary>
        ''' Uses the same height formula as the floor area estimate, but with the stored TopEL,
        ''' which is not refreshed here.
        ''' </summary>
        Function ReturnHeight() As Double
            Dim hT As Double
            hT = Me.TopEL - Me.BaseEL + Me.BasementH
            Return hT
        End Function

        ''' <summary>
        ''' Builds a perimeter vertex list. The first pass pairs each wall with the first later wall
        ''' that MatchesWall2 reports as connected, adds the first wall's two end nodes, and adds
        ''' the partner's far node before or after them depending on which ends meet.
        ''' </summary>
        Function GeneratePerimeterNodes(Optional ReferenceToAverageLocation As Boolean = True) As List(Of DeepExLink.Vertex)
            'comment function returns perimeter nodes of extruded structure in OpenGL coordinates (x -> x, y-> z, z -> y)
            Dim CT As Integer

            Dim L As New List(Of DeepExLink.Vertex)
            Dim iB As New List(Of Integer)
            For i = 0 To Walls.Count - 2
                For j = i + 1 To Walls.Count - 1
                    Dim bB, bM As Boolean
                    If Walls(i).MatchesWall2(Walls(j), bB, bM) Then
                        iB.Add(i)
                        iB.Add(j)
                        Dim p As New DeepExLink.Vertex
                        L.Add(New DeepExLink.Vertex With {.x = Walls(i).NN1.X, .y = Walls(i).NN1.Y, .z = Walls(i).NN1.Z})
                        L.Add(New DeepExLink.Vertex With {.x = Walls(i).NN2.X, .y = Walls(i).NN2.Y, .z = Walls(i).NN2.Z})
                        If Walls(i).MyStartMatchesWall1AtEnd(Walls(j)) Then
                            Dim p1 As New DeepExLink.Vertex With {.x = Walls(j).NN1.X, .y = Walls(j).NN1.Y, .z = Walls(j).NN1.Z}
                            If Not L.Contains(p1) Then L.Insert(0, p1)
                        ElseIf Walls(i).MyStartMatchesWall2AtStart(Walls(j)) Then
                            Dim p1 As New DeepExLink.Vertex With {.x = Walls(j).NN2.X, .y = Walls(j).NN2.Y, .z = Walls(j).NN2.Z}
                            If Not L.Contains(p1) Then L.Insert(0, p1)
                        ElseIf Walls(i).MyEndMatchesWall2AtStart(Walls(j)) Then
                            Dim p1 As New DeepExLink.Vertex With {.x = Walls(j).NN2.X, .y = Walls(j).NN2.Y, .z = Walls(j).NN2.Z}
                            If Not L.Contains(p1) Then L.Add(p1)
                        ElseIf Walls(i).MyEndMatchesWall2AtEnd(Walls(j)) Then
                            Dim p1 As New DeepExLink.Vertex With {.x = Walls(j).NN1.X, .y = Walls(j).NN1.Y, .z = Walls(j).NN1.Z}
                            If Not L.Contains(p1) Then L.Add(p1)
                        End If
                        Exit For
                    End If
                Next
            Next

            ' With a partial chain, the remaining walls are scanned so the chain can grow. When an
            ' end of wall j coincides in plan with the first or last vertex, wall j's opposite end
            ' is added on that side.
            If L.Count > 1 Then
                '-------------Complete loop if only partial loop found-----------
                For i = 0 To Walls.Count - 2
                    If iB.Contains(i) = False Then
                        For j = i + 1 To Walls.Count - 1
                            ' The inner scan for wall i stops at the first later wall that is
                            ' already used.
                            If iB.Contains(j) Then Exit For
                            If Mod_Math.NodesMatchPlan(L(0), Walls(j).NN2, False) Then
                                'add node at start
                                Dim p As New DeepExLink.Vertex With {.x = Walls(j).NN1.X, .y = Walls(j).NN1.Y, .z = Walls(j).NN1.Z}
                                If Not L.Contains(p) Then
                                    iB.Add(j)
                                    L.Insert(0, p)
                                    Exit For
                                End If
                            ElseIf Mod_Math.NodesMatchPlan(L(0), Walls(j).NN1, False) Then
                                Dim p As New DeepExLink.Vertex With {.x = Walls(j).NN2.X, .y = Walls(j).NN2.Y, .z = Walls(j).NN2.Z}
                                If Not L.Contains(p) Then
                                    iB.Add(j)
                                    L.Insert(0, p)
                                    Exit For
                                End If
                            End If
                            CT = L.Count - 1
                            If Mod_Math.NodesMatchPlan(L(CT), Walls(j).NN2, False) Then
                                'add node at end
                                Dim p As New DeepExLink.Vertex With {.x = Walls(j).NN1.X, .y = Walls(j).NN1.Y, .z = Walls(j).NN1.Z}
                                If Not L.Contains(p) Then
                                    iB.Add(j)
                                    L.Add(p)
                                    Exit For
                                End If
                            ElseIf Mod_Math.NodesMatchPlan(L(CT), Walls(j).NN1, False) Then
                                Dim p As New DeepExLink.Vertex With {.x = Walls(j).NN2.X, .y = Walls(j).NN2.Y, .z = Walls(j).NN2.Z}
                                If Not L.Contains(p) Then
                                    iB.Add(j)
                                    L.Add(p)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Next
            Else
                'cannot form loop - add all walls as is
                For i = 0 To Walls.Count - 1
                    ' When no chain could start, each wall contributes only its NN1 node, in wall
                    ' order.
                    L.Add(New DeepExLink.Vertex With {.x = Walls(i).NN1.X, .y = Walls(i).NN1.Y, .z = Walls(i).NN1.Z})
                Next
            End If

            Call ListRemoveDuplicates(L)

            ' A last vertex that coincides in plan with the first is dropped, so the loop is left
            ' implicitly closed.
            If L.Count > 1 Then
                If Mod_Math.NodesMatchPlan(L(0), L(L.Count - 1), False) Then
                    CT = L.Count - 1
                    L.RemoveAt(CT)
                End If
            End If
            ' Clockwise paths are reversed, so callers always receive counterclockwise order.
            If Path_IsClockWise(L) Then L.Reverse()
            ' By default, coordinates become offsets from the average location in plan and from
            ' BaseEL in elevation.
            If ReferenceToAverageLocation Then
                For Each iL In L
                    iL.x += -AveLocation.X
                    iL.y += -AveLocation.Y
                    iL.z += -BaseEL
                Next
            End If
            Return L
        End Function
        ''' <summary>
        ''' Stages 0 through nStages inclusive are tested, so nStages 3 checks four stages and keeps
        ''' those where IsActive is true.
        ''' </summary>
        Function ReturnListOfActiveStages(ByVal nStages As Object) As List(Of Integer)
            Dim L As New List(Of Integer)
            For i As Integer = 0 To nStages
                If i <= nStages Then
                    If IsActive(i) Then L.Add(i)
                End If
            Next
            Return L
        End Function
        ''' <summary>
        ''' Lets the user pick a DXF file and imports meshes from its "buildings" layer, roads, and
        ''' meshes from its "topography" layer. Cancelling the dialog returns before anything is
        ''' loaded.
        ''' </summary>
        Shared Sub ImportFromDXF(ByRef P3 As Project3D_Deep)
            'comment sub to import list of nodes
            Dim S As String = ""
            Dim FShp As New OpenFileDialog

            FShp.Title = "Open File Dialog"
            FShp.InitialDirectory = "C:\"
            ' Both filter entries match *.dxf, and index 2 selects the second one.
            FShp.Filter = "All files (*.*)|*.dxf|All files (*.*)|*.dxf"
            FShp.FilterIndex = 2
            FShp.RestoreDirectory = True

            If FShp.ShowDialog() = DialogResult.OK Then
                S = FShp.FileName
            Else
                Return
            End If
            Dim CM As New FRM_CoordinatesUtm
            Dim L As New List(Of calnotoCad.sDtmLite)

            Dim dxf As netDxf.DxfDocument = netDxf.DxfDocument.Load(S)

            L = CalnotoCad.netDXF_IO.ImportMeshesAsDtmLite(dxf, "buildings", "")

            ' Building meshes are converted from the coordinate origin and EPSG code held by CM,
            ' and only when its selectedOk flag is set.
            If CM.selectedOk Then
                ConvertCoordinatesAndImport(L, CM.EASTING, CM.NORTHING, CM.epsg, S, P3, True, False, False, CM.ReferenceElevation)
            End If

            ' Roads are passed the same CM and loaded document regardless of selectedOk.
            P3.CadMapperRoads.ImportRoadsFromDxf(P3, CM, dxf, S)

            L = CalnotoCad.netDXF_IO.ImportMeshesAsDtmLite(dxf, "topography", "")
            If CM.selectedOk Then
                If L.Count > 0 Then
                    Dim bResetPoints As Boolean = False
                    ' Any error while reading existing points is swallowed, which leaves
                    ' bResetPoints False, so new points are added to the surface.
                    Try
                        If Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                            Dim s2 As String = "Existing ground surface has surface points. Would you like to simply add new elevation points from the import file if they exist. Yes recommended, select no to reset the initial surface points?"
                            If MsgBox(s2, MsgBoxStyle.YesNo, MyProgName & ": Import of elevation points") = MsgBoxResult.No Then bResetPoints = True
                        End If
                    Catch ex As Exception
                    End Try
                    ' Answering No in the prompt sets bResetPoints, so the import replaces the
                    ' existing surface points instead of adding to them.
                    ConvertCoordinatesAndImport(L, CM.EASTING, CM.NORTHING, CM.epsg, S, P3, False, True, bResetPoints, CM.ReferenceElevation)
                End If
            End If

            ' Duplicate structures are pruned after import, and any error here is ignored.
            Try
                Dim iRem As Integer = RemoveDuplicateStructures(P3.ExtrudedStructures)
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Module
End Namespace
