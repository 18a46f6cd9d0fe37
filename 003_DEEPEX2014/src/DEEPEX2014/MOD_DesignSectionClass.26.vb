' Extra members of the DesignSection class that answer questions about its stages, walls, supports
' and surcharges, and build the text tables and warning messages shown to the user. Most methods
' read Staging, indexed by wall and then by stage, together with the shared Supports, Surcharges
' and TunnelInstances collections. MoveToProjectXY writes to nearly all of these collections and
' clears IsCalculated. AdjustForSteepSupportWithAsk and ExamineTunnelInstanceTrainSections change
' stage and train settings in place, and the rest only read and report. Loops over
' GetNumberOfWalls() and GetNumberOfStages() include the returned value, so each is treated as the
' last index, not as a count.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Passing DrawFloodB as False skips the scan and always gives False. Otherwise the result
        ''' is True as soon as any wall has a flood CalculationMode above zero at stage MyN.
        ''' </summary>
        Public Function HasFlood(ByRef MyN As Integer, Optional DrawFloodB As Boolean = True) As Boolean
            If DrawFloodB = False Then Return False
            For WI = 0 To GetNumberOfWalls()
                If Staging(WI).S(MyN).FloodSettings.CalculationMode > 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Repairs train section references against list L. A train whose non-empty tag matches no
        ''' entry in L is moved to the first entry of L, both its tag and its designation. If L is
        ''' empty, the unmatched tag is left as it is. Trains with an empty tag are never touched.
        ''' </summary>
        Public Sub ExamineTunnelInstanceTrainSections(ByRef L As List(Of TrainSection))
            For Each TN As TunnelInstance In TunnelInstances
                For Each TST As TrainStageHolder In TN.Trains
                    If TST.T.TrainSectionTag <> "" Then
                        Dim TSect As TrainSection = TrainSection.GetTrainSectionByTag(TST.T.TrainSectionTag, L)
                        If TSect Is Nothing Then
                            If L.Count > 0 Then
                                TST.T.TrainSectionTag = L(0).TAG
                                TST.T.TrainDesignation = L(0).Name
                            End If
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Any lagging mode above zero gives True; mode zero or below falls through and returns the
        ''' function's default value, False.
        ''' </summary>
        Public Function LimitSPTClaggingCheckElevation() As Boolean
            If SPTC_LaggingMode > 0 Then Return True
        End Function
        ''' <summary>
        ''' Picks the lowest elevation for the lagging check. Mode 1 uses the excavation level. Mode
        ''' 2 lowers that level by SPTC_LaggingCheckDepthIncrease, so a level of -5 with an increase
        ''' of 2 gives -7. Mode 0 and any unknown mode use the active wall bottom.
        ''' </summary>
        Public Function LimitSPTClaggingCheckReturnElevation(ByRef ST As Stage) As Double
            Select Case SPTC_LaggingMode
                Case 0
                    Return ST.WallBottomActive
                Case 1
                    Return ST.GetExcavationLevel()
                Case 2
                    Return ST.GetExcavationLevel() - SPTC_LaggingCheckDepthIncrease
                Case Else
                    Return ST.WallBottomActive
            End Select
        End Function
        ''' <summary>
        ''' Mode 0 and any mode other than 1 keep FSinit. Mode 1 reads only wall 0 at stage MyN. A
        ''' seismic stage, or a SlopeCharacterize of 4 or 5, gets SPTC_FS_EXTREME, and every other
        ''' case gets SPTC_FS_STANDARD.
        ''' </summary>
        Public Function SPTCarchingStructuralFS(ByRef FSinit As Double, ByRef MyN As Double) As Double
            Select Case SPTC_FS_MODE
                Case 0
                    Return FSinit
                Case 1
                    If Staging(0).S(MyN).EQ_Use = True Then Return SPTC_FS_EXTREME
                    Select Case Staging(0).S(MyN).SlopeCharacterize
                        Case 4, 5
                            Return SPTC_FS_EXTREME
                    End Select
                    Return SPTC_FS_STANDARD
            End Select
            Return FSinit
        End Function

        ''' <summary>
        ''' Both offsets must be taken before the loop below moves wall 0. Afterwards
        ''' Staging(0).MyWall already holds the new position, and a second difference would come out
        ''' as zero.
        ''' </summary>
        Public Sub MoveToProjectXY(ByRef xPROJ As Double, ByRef yPROJ As Double, ByRef angleNEW As Double)
            Dim xDIFF As Double = xPROJ - Staging(0).MyWall.X
            Dim yDIFF As Double = yPROJ - Staging(0).MyWall.Y
            ' Only the wall reference points receive yDIFF. Project bounds, stages, loads, zones,
            ' tunnels, supports and layer lines are shifted horizontally only.
            AngleFromY = angleNEW
            ProjectInfo.Right += xDIFF
            ProjectInfo.Left += xDIFF
            MyInfo.Right += xDIFF
            MyInfo.Left += xDIFF
            For Each WI In Staging
                WI.MyWall.X += xDIFF
                WI.MyWall.Y += yDIFF
                For Each ST In WI.S
                    ST.MoveDX(xDIFF)
                Next
            Next
            ' Every wall after the first gets its Y re-derived from wall 0 along the new angle,
            ' overwriting the yDIFF shift. For example, with a sine of 0.5, a wall 20 units to the
            ' right of wall 0 ends up 10 units above it.
            If GetNumberOfWalls() > 0 Then
                For WI = 1 To GetNumberOfWalls()
                    Staging(WI).MyWall.Y = Staging(0).MyWall.Y + (Staging(WI).MyWall.X - Staging(0).MyWall.X) * Math.Sin(RAD(angleNEW))
                Next
            End If
            For Each SURCHG In Surcharges
                SURCHG.Move(xDIFF, 0)
            Next
            For Each _LL In LineLoads
                _LL.X += xDIFF
            Next
            For Each _PL In PrescribedLoads
                _PL.X += xDIFF
            Next
            For Each _ML In MomentLoads
                _ML.X += xDIFF
            Next
            For Each STONE In StoneColumns
                STONE.x += xDIFF
            Next
            For Each SZ In SoilZones
                SZ.Move(xDIFF, 0)
            Next
            For Each S In Supports
                S.X += xDIFF
            Next
            For Each TU In TunnelInstances
                TU.Move(xDIFF, 0)
            Next
            For Each SE In SupportElements
                SE.StartNode.X += xDIFF
                SE.EndNode.X += xDIFF
            Next
            For Each _SR In SoilReinforcements
                _SR.X += xDIFF
                _SR.X1 += xDIFF
                _SR.X2 += xDIFF
            Next
            For Each _Bl In LayerLines
                _Bl.Move(xDIFF, 0)
            Next
            ' Geometry has changed, so any stored results no longer match and the section must be
            ' recalculated.
            IsCalculated = False
        End Sub
        ''' <summary>
        ''' Only wall 0's stages are checked to decide whether to ask. If every one of them already
        ''' uses wall axial load, no prompt appears. A Yes answer turns the option on for every
        ''' stage of every wall; a No answer changes nothing.
        ''' </summary>
        Public Sub AdjustForSteepSupportWithAsk()
            Dim allST As Boolean = True
            Dim mb As Object
            Dim msg As String
            For Si = 0 To GetNumberOfStages()
                If Staging(0).S(Si).UseWallAxial = False Then
                    allST = False
                    Exit For
                End If
            Next
            If allST = True Then Exit Sub
            msg = "For steep supports it is recommended to consider axial load on all stages. Would you like us to adjust this for all stages?"
            mb = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Axial load on wall due to steep support")
            If mb = vbYes Then
                For i2 = 0 To GetNumberOfWalls()
                    For S1 = 0 To GetNumberOfStages()
                        Staging(i2).S(S1).UseWallAxial = True
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Builds a 5-row table for one wall and stage. Column 0 holds the headers, and each later
        ''' column is one support returned by ReturnSupportList for the stage's DR_Side. The result
        ''' is Nothing when no support matches. The third type code comes from
        ''' SurchargeMethod_Wedge_SoilThrustFirst and is used as given.
        ''' </summary>
        Public Function MSE_GenerateSummaryEccentricityFSdirect(ByRef Windex As Integer, ByRef MyN As Integer) As String(,)
            Dim typeList As New List(Of Integer)
            typeList.Add(8) : typeList.Add(9) : typeList.Add(SurchargeMethod_Wedge_SoilThrustFirst)
            Dim supList As New List(Of Integer)
            supList = ReturnSupportList(Windex, typeList, MyN, True, False, Staging(Windex).S(MyN).DR_Side)
            If supList Is Nothing = True Then Return Nothing
            If supList.Count = 0 Then Return Nothing
            Dim nSup As Integer = supList.Count
            Dim temp(,) As String
            ' ReDim bounds are inclusive, giving rows 0 to 4 and columns 0 to nSup, one column
            ' more than there are supports.
            ReDim temp(4, nSup)
            Dim i As Integer = 0
            Dim val As String
            temp(0, i) = "Support-EL"
            temp(1, i) = "Type"
            temp(2, i) = "FS.direct"
            temp(3, i) = "Ecc (" & ProjectInfo.UnitL & ")"
            temp(4, i) = "Ecc/L"
            For Each L In supList
                i = i + 1
                temp(0, i) = L & ": " & Math.Round(Supports(L).Z, 3)
                val = "-"
                Select Case Supports(L).Type
                    Case 9 : val = "Geogrid"
                    Case 8 : val = "Steelgrid"
                    Case 10 : val = "Geotextile"
                End Select
                temp(1, i) = val
                ' A factor of zero or below means no direct sliding result for this stage, so the
                ' three value cells stay blank. Eccentricity is divided by the full length Lfix +
                ' Lfree; for example, 0.6 over 4 + 2 gives 0.1.
                If Supports(L).MSE_DirectFSsliding(MyN) > 0 Then
                    temp(2, i) = Math.Round(Supports(L).MSE_DirectFSsliding(MyN), 3)
                    temp(3, i) = Math.Round(Supports(L).MSE_Eccentricity(MyN), 3)
                    temp(4, i) = Math.Round(Supports(L).MSE_Eccentricity(MyN) / (Supports(L).Lfix + Supports(L).Lfree), 3)
                Else
                    temp(2, i) = " "
                    temp(3, i) = " "
                    temp(4, i) = " "
                End If
            Next
            Return temp
        End Function
        ''' <summary>
        ''' Builds an 8-row summary for one wall across all stages, with the supports sorted by
        ''' elevation. For each support, the minimum sliding factor and the maximum eccentricity are
        ''' kept separately for seismic stages and static stages.
        ''' </summary>
        Public Function MSE_GenerateSummaryEccentricityFSdirectAllStages(ByRef Windex As Integer) As String(,)
            Dim typeList As New List(Of Integer)
            typeList.Add(8) : typeList.Add(9) : typeList.Add(SurchargeMethod_Wedge_SoilThrustFirst)
            Dim supList As New List(Of Integer)
            supList = ReturnSupportListSimple(Windex, typeList)
            If supList Is Nothing = True Then Return Nothing
            If supList.Count = 0 Then Return Nothing
            Call SortSupportElevationList(supList)
            Dim nSup As Integer = supList.Count
            Dim temp(7, nSup) As String
            Dim i As Integer = 0
            Dim val, val1 As String
            temp(0, i) = "EL (" & ProjectInfo.UnitL & ")"
            temp(1, i) = "Type"
            temp(2, i) = "Section"
            temp(3, i) = "FS.static"
            temp(4, i) = "FS.EQ"
            temp(5, i) = "e.Stat/L)"
            temp(6, i) = "e.EQ/L"
            temp(7, i) = "F*"
            Dim GeoGridList As New List(Of Integer)
            Dim SteelStripList As New List(Of Integer)
            Dim GeotextileList As New List(Of Integer)
            For Each L In supList
                i = i + 1
                temp(0, i) = L & ": " & Math.Round(Supports(L).Z, 3)
                val = "-" : val1 = "-"
                Select Case Supports(L).Type
                    Case 9
                        val = "Geogrid"
                        val1 = Project3D.GeoGrids(Supports(L).Index).Name
                        If GeoGridList.Contains(Supports(L).Index) = False Then GeoGridList.Add(Supports(L).Index)
                    Case 8
                        val = "Steel strips"
                        val1 = Project3D.SteelStrips(Supports(L).Index).Name
                        If SteelStripList.Contains(Supports(L).Index) = False Then SteelStripList.Add(Supports(L).Index)
                    Case 10
                        val = "Geotextile"
                        val1 = Project3D.Geotextiles(Supports(L).Index).Name
                        If GeotextileList.Contains(Supports(L).Index) = False Then GeotextileList.Add(Supports(L).Index)
                End Select
                temp(1, i) = val
                temp(2, i) = val1
                Dim MySi As Integer = 0
                ' The starting values 1000.1 are only seeds for Math.Min. They never reach the
                ' table, because the hasStatic and hasEQ flags gate the output.
                Dim ktemp As Double = 1000.1
                Dim ktemp2 As Double = 1000.1
                Dim etemp As Double = 0
                Dim etemp2 As Double = 0
                Dim hasStatic As Boolean = False
                Dim hasEQ As Boolean = False
                temp(7, i) = "-"
                For MySi = 0 To GetNumberOfStages()
                    If Supports(L).IsActive(MySi) = True Then
                        If Supports(L).MSE_DirectFSsliding(MySi) > 0 Then
                            ' A stage counts as seismic only when EQ_Use is set and EQ_ax is
                            ' non-zero. A stage with EQ_Use set but EQ_ax zero is grouped with the
                            ' static stages.
                            If Staging(Windex).S(MySi).EQ_Use = True And Staging(Windex).S(MySi).EQ_ax <> 0 Then
                                hasEQ = True
                                ktemp2 = Math.Min(ktemp2, Supports(L).MSE_DirectFSsliding(MySi))
                                etemp2 = Math.Max(etemp2, Supports(L).MSE_Eccentricity(MySi))
                            Else
                                hasStatic = True
                                ktemp = Math.Min(ktemp, Supports(L).MSE_DirectFSsliding(MySi))
                                etemp = Math.Max(etemp, Supports(L).MSE_Eccentricity(MySi))
                            End If
                        End If
                    End If
                Next
                Dim fstarMin As Double = Supports(L).ReturnFstarMin()
                Dim fstarMax As Double = Supports(L).ReturnFstarMax()
                ' The F* column keeps "-" unless the maximum is positive. If the minimum and
                ' maximum agree to three decimals, one value is shown; otherwise a range is shown,
                ' for example "0.8 to 1.2".
                If fstarMax > 0 Then
                    If Math.Round(fstarMin, 3) = Math.Round(fstarMax, 3) Then
                        temp(7, i) = Math.Round(fstarMax, 3)
                    Else
                        temp(7, i) = Math.Round(fstarMin, 3) & " to " & Math.Round(fstarMax, 3)
                    End If
                End If

                temp(3, i) = " "
                temp(4, i) = " "
                temp(5, i) = " "
                temp(6, i) = " "
                ' Eccentricity ratios use the worst eccentricity of each group over the length
                ' Lfix + Lfree, so a support that is only ever static shows blanks in both seismic
                ' cells.
                If hasStatic = True Then
                    temp(3, i) = Math.Round(ktemp, 3)
                    temp(5, i) = Math.Round(etemp / (Supports(L).Lfix + Supports(L).Lfree), 3)
                Else
                    temp(3, i) = " "
                End If
                If hasEQ = True Then
                    temp(4, i) = Math.Round(ktemp2, 3)
                    temp(6, i) = Math.Round(etemp2 / (Supports(L).Lfix + Supports(L).Lfree), 3)
                End If
            Next
            Return temp
        End Function
        ''' <summary>
        ''' Scans every stage for an active support of the MSE types with a positive direct sliding
        ''' factor. An empty list and a missing list both return Nothing, which a Boolean result
        ''' turns into False.
        ''' </summary>
        Public Function HasMSEsupportsWithFSdirectSliding(ByRef Windex As Integer) As Boolean
            Dim typeList As New List(Of Integer)
            typeList.Add(8) : typeList.Add(9) : typeList.Add(SurchargeMethod_Wedge_SoilThrustFirst)
            Dim supList As New List(Of Integer)
            supList = ReturnSupportListSimple(Windex, typeList)
            If supList Is Nothing = True Then Return Nothing
            If supList.Count = 0 Then Return Nothing
            Call SortSupportElevationList(supList)
            Dim nSup As Integer = supList.Count
            For Si = 0 To GetNumberOfStages()
                For Each L In supList
                    If Supports(L).IsActive(Si) Then
                        If Supports(L).MSE_DirectFSsliding(Si) > 0 Then Return True
                    End If
                Next
            Next
            Return False
        End Function

        ''' <summary>
        ''' Collects the matching supports of every wall into one list, so the answer is True when
        ''' any wall holds at least one.
        ''' </summary>
        Public Function HasMSEsupports() As Boolean
            Dim typeList As New List(Of Integer)
            typeList.Add(8) : typeList.Add(9) : typeList.Add(SurchargeMethod_Wedge_SoilThrustFirst)
            Dim supList As New List(Of Integer)
            For i = 0 To GetNumberOfWalls()
                supList.AddRange(ReturnSupportListSimple(i, typeList))
            Next
            If supList Is Nothing = True Then Return False
            If supList.Count = 0 Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Gathers the distinct sections used by supports of one type, over the whole support list
        ''' without a wall index. The sections are kept in the order first met after the elevation
        ''' sort. Only types 9, 8 and 10 produce a table; any other type falls out of the Select and
        ''' returns Nothing.
        ''' </summary>
        Public Function MSE_GenerateMSESupportSectionsUsedTABLE(ByRef SUPPORT_TYPE_TO_MATCH As Integer) As String(,)
            Dim typeList As New List(Of Integer)
            typeList.Add(SUPPORT_TYPE_TO_MATCH)
            Dim supList As New List(Of Integer)
            supList = ReturnSupportListSimple(typeList)
            If supList Is Nothing = True Then Return Nothing
            If supList.Count = 0 Then Return Nothing
            Call SortSupportElevationList(supList)
            Dim nSup As Integer = supList.Count
            Dim i As Integer = 0
            Dim val, val1 As String
            Dim GeoGridList As New List(Of Integer)
            Dim SteelStripList As New List(Of Integer)
            Dim GeotextileList As New List(Of Integer)
            Dim GeoGridListSorted As New List(Of GeoGrid)
            Dim SteelStripListSorted As New List(Of SteelStrip)
            Dim GeotextileListSorted As New List(Of Geotextile)
            For Each L In supList
                i = i + 1
                ' The list was built for this type alone, so this check only guards against a
                ' mismatch. Each section index is added once, so a section shared by several
                ' supports appears once in the table.
                If Supports(L).Type = SUPPORT_TYPE_TO_MATCH Then
                    val = "-" : val1 = "-"
                    Select Case Supports(L).Type
                        Case 9
                            val = "Geogrid"
                            val1 = Project3D.GeoGrids(Supports(L).Index).Name
                            If GeoGridList.Contains(Supports(L).Index) = False Then
                                GeoGridList.Add(Supports(L).Index)
                                GeoGridListSorted.Add(Project3D.GeoGrids(Supports(L).Index))
                            End If
                        Case 8
                            val = "Steel strips"
                            val1 = Project3D.SteelStrips(Supports(L).Index).Name
                            If SteelStripList.Contains(Supports(L).Index) = False Then
                                SteelStripList.Add(Supports(L).Index)
                                SteelStripListSorted.Add(Project3D.SteelStrips(Supports(L).Index))
                            End If
                        Case 10
                            val = "Geotextile"
                            val1 = Project3D.Geotextiles(Supports(L).Index).Name
                            If GeotextileList.Contains(Supports(L).Index) = False Then
                                GeotextileList.Add(Supports(L).Index)
                                GeotextileListSorted.Add(Project3D.Geotextiles(Supports(L).Index))
                            End If
                    End Select
                End If
            Next
            Select Case SUPPORT_TYPE_TO_MATCH
                Case 9 : Return GeoGrid.GenerateTable(ProjectInfo, GeoGridListSorted)
                Case 8 : Return SteelStrip.GenerateTable(ProjectInfo, SteelStripListSorted)
                Case 10 : Return Geotextile.GenerateTable(ProjectInfo, GeotextileListSorted)
            End Select
        End Function
        ''' <summary>
        ''' Returns surface surcharges that are not on the wall and have either end at x. Returns
        ''' Nothing when there are no surcharges at all, but an empty list when some exist and none
        ''' match.
        ''' </summary>
        Public Function ListOfSurfaceSurchargesWithClosePointX(ByRef x As Double, Optional DX As Double = -1) As List(Of Surcharge)
            If Surcharges.Count = 0 Then Return Nothing
            Dim tempL As New List(Of Surcharge)
            ' With no tolerance given, ends match only when they agree after rounding to 3
            ' decimals. For example, 5.0004 matches 5.0, but 5.0006 rounds to 5.001 and does not.
            If DX < 0 Then
                For Each SC In Surcharges
                    If SC.IsSurface = True And SC.IsOnWall = False Then
                        If Math.Round(SC.X1, 3) = Math.Round(x, 3) Then
                            tempL.Add(SC)
                        Else
                            If Math.Round(SC.X2, 3) = Math.Round(x, 3) Then
                                tempL.Add(SC)
                            End If
                        End If
                    End If
                Next
            Else
                ' With a tolerance, the end points x(0) and x(1) are tested through
                ' VAL_IsWithinTolerance. The ElseIf makes sure a surcharge with both ends near x
                ' is added only once.
                For Each syrch In Surcharges
                    If syrch.IsSurface = True And syrch.IsOnWall = False Then
                        If VAL_IsWithinTolerance(syrch.x(0), x, DX) = True Then
                            tempL.Add(syrch)
                        ElseIf VAL_IsWithinTolerance(syrch.x(1), x, DX) = True Then
                            tempL.Add(syrch)
                        End If
                    End If
                Next
            End If
            Return tempL
        End Function
        ''' <summary>
        ''' Same rounded end-point test as the exact branch of
        ''' ListOfSurfaceSurchargesWithClosePointX. It returns positions in Surcharges instead of
        ''' the objects, so the caller can index or remove them.
        ''' </summary>
        Public Function ListOfSurfaceSurchargesIndexesWithClosePointX(ByRef x As Double) As List(Of Integer)
            If Surcharges.Count = 0 Then Return Nothing
            Dim tempL As New List(Of Integer)
            Dim i As Integer = -1
            For Each SC In Surcharges
                i = i + 1
                If SC.IsSurface = True And SC.IsOnWall = False Then
                    If Math.Round(SC.x(0), 3) = Math.Round(x, 3) Then
                        tempL.Add(i)
                    Else
                        If Math.Round(SC.x(1), 3) = Math.Round(x, 3) Then
                            tempL.Add(i)
                        End If
                    End If
                End If
            Next
            Return tempL
        End Function
        ''' <summary>
        ''' Methods 1 and 4 set the warning text through tempBACK and return True. Any other method
        ''' clears tempBACK and returns False, so an earlier message is not left behind.
        ''' </summary>
        Public Function LEM_WallAnalysisWarning(ByRef tempBACK As String, ByRef valTYPE As Integer) As Boolean
            If valTYPE = 1 Or valTYPE = 4 Then
                tempBACK = "FHWA simple span (and WMATA) methods assume a hinge at the excavation subrgade and can severely underpredict support and wall loads in softer soils."
                Return True
            End If
            tempBACK = ""
            Return False
        End Function
        ''' <summary>
        ''' Wraps the parameterless overload. tempBack is written only when at least one stage is
        ''' flagged, so it keeps its incoming value otherwise. Stage numbers are joined with ", ",
        ''' which leaves a trailing separator before the question.
        ''' </summary>
        Public Function Water1D_ZeroPressureWarning(ByRef tempBack As String) As List(Of Integer)
            Dim L As List(Of Integer) = Water1D_ZeroPressureWarning()
            If L.Count > 0 Then
                tempBack = "Water pressures below water table zero for 1D flow. This is likely taking place because of a low permeability clay above a high permeability layer." & vbCrLf
                tempBack = tempBack & "Stages: "
                For Each num In L
                    tempBack = tempBack & num & ", "
                Next
                tempBack = tempBack & " would you like to change to a 2D flownet analysis?"
            End If
            Return L
        End Function
        ''' <summary>
        ''' Only water mode 2 stages are checked. For each wall, the nodes are scanned for a point
        ''' below the left level Z with zero left pressure, or below the right level Zexc with zero
        ''' right pressure.
        ''' </summary>
        Public Function Water1D_ZeroPressureWarning() As List(Of Integer)
            Dim ZeroWP_stages As New List(Of Integer)
            For Si = 0 To GetNumberOfStages()
                For Wi = 0 To GetNumberOfWalls()
                    If Staging(Wi).S(Si).Water.Mode = 2 Then
                        Dim waterL As Double = Staging(Wi).S(Si).Water.Z
                        Dim waterR As Double = Staging(Wi).S(Si).Water.Zexc
                        For Ii = 0 To Staging(Wi).Wres.Nd()
                            If Staging(Wi).Wres.RES.EL(Ii) < waterL Then
                                If Staging(Wi).Wres.WpresL(Ii, Si) = 0 Then
                                    If ZeroWP_stages.Contains(Si) = False Then ZeroWP_stages.Add(Si)
                                    ' Exit For leaves only the node loop for this wall, because
                                    ' one hit is enough to flag the stage; the other walls are
                                    ' still scanned. Contains keeps a stage from being listed
                                    ' twice. Because stages form the outer loop, the list comes
                                    ' out in ascending stage order.
                                    Exit For
                                End If
                            End If
                            If Staging(Wi).Wres.RES.EL(Ii) < waterR Then
                                If Staging(Wi).Wres.WpresR(Ii, Si) = 0 Then
                                    If ZeroWP_stages.Contains(Si) = False Then ZeroWP_stages.Add(Si)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Next
            Next
            Return ZeroWP_stages
        End Function
    End Class

End Module
End Namespace
