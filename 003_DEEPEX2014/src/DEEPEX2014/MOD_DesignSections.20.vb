' Renders the side tables of a design section drawing: a general soil code table, a general
' assumptions table and a user soil code table, each first built as a string grid and then drawn
' with DrawTableGR. It also clears the calculated, slope and cost flags that design sections and
' their stages keep between runs, and finds the design sections tied to one section through
' LinkToDesignSection and LinkIndex. Examine_CalculationStateDesignSection reduces the results of
' the walls, wall elements, supports, wale beams and stages of a section to one CalculationState
' code. GenerateAllSoilCodeCases creates one linked design section for each case of a soil code.
Imports System.Data.SqlTypes
Imports DeepEx

Imports System.IO.Compression

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Fills TABLE for case CaseIndex of SC with one of four generator routines, chosen by whether
    ''' the code has AASHTO definitions and by its consequence factor type, and then draws the table
    ''' at XoT, ZoT. Any exception is swallowed, so on failure nothing is drawn. The return value of
    ''' DrawTableGR is not stored here, so ZoT is unchanged for the caller.
    ''' </summary>
    Sub Draw_SoilCodeTableOnSide(ByRef g As System.Drawing.Graphics, ByRef SC As MOD_SoilCodes.General_SoilCode, ByRef CaseIndex As Integer, ByRef XoT As Integer, ByRef ZoT As Integer, ByRef TableWidth As Integer, ByRef FontSizeT As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font, ByRef UseFillColorB As Boolean, ByRef MyFillColor As Color, ByRef DS As DesignSection, ByRef MyN As Integer)
        Dim TABLE As String(,)
        Dim HasSoilNails As Boolean
        Dim ReinforcementsExists As Boolean
        Dim HasRT_Templestein As Boolean
        Dim QskinIncludeB As Boolean
        Dim IncludeGroutStressChecks As Boolean
        Dim CF As MOD_SoilCodes.ConsequenceFactor
        Dim SupportReinforcement_Include As Boolean

        Try

            ' Any soil nail in the section adds the soil nail rows to the table.
            If Not DS.SoilNails.Count = 0 Then
                HasSoilNails = True
            End If
            ' Skin friction rows are included by default; when the first slope record uses Qskin
            ' tests, they are dropped and grout stress checks are shown instead. Otherwise
            ' IncludeGroutStressChecks keeps its default of False.
            QskinIncludeB = True
            If DS.SlopeSR(0).SoilNails_UseQskinTests Then
                QskinIncludeB = False
                IncludeGroutStressChecks = True
            End If

            ReinforcementsExists = DS.HasSoilReinforcements()
            ' Wall type 7 on the left wall, or on the right wall when one is used, sets the flag.
            ' Staging(1) is read only when UseRightWall is set.
            If DS.Staging(0).MyWall.WallType = 7 Then
                HasRT_Templestein = True
            End If
            If DS.UseRightWall Then
                If DS.Staging(1).MyWall.WallType = 7 Then
                    HasRT_Templestein = True
                End If
            End If

            CF = Nothing


            ' CF is taken only when ConsequenceIndex lies in 0 to Count-1 of a non-empty list. For
            ' example, index 2 with two factors leaves CF as Nothing. The object returned by Clone
            ' is passed on, not the entry stored in the code.
            If Not DS.ConsequenceIndex < 0 Then

                If Not SC.ConsequenceFactors Is Nothing Then
                    If Not DS.ConsequenceIndex > SC.ConsequenceFactors.Count - 1 Then
                        CF = SC.ConsequenceFactors(DS.ConsequenceIndex).Clone()
                    End If
                End If
            End If
            If DS.HasSoilReinforcementSupports() Then
                SupportReinforcement_Include = True
            End If


            ' AASHTO codes have their own generators. The extended variant also needs the list of
            ' load types that apply to design section MyN.
            If SC.HasAASHTOdefs Then
                If SC.S(CaseIndex).UseExtendedAASHTOdefinitions Then
                    Dim GeneralLoadTypeList As New List(Of Integer)
                    GeneralLoadTypeList = DS.ReturnListOfApplicableLoadTypes(MyN)
                    ' Both inserts go to index 0, so earth load ends up first. For example {X}
                    ' becomes {UNIFORM_SURCHARGE, X} and then {EARTH_LOAD, UNIFORM_SURCHARGE, X}.
                    ' Types already in the list are not added twice.
                    If Not GeneralLoadTypeList.Contains(DS_LoadType.UNIFORM_SURCHARGE) Then
                        GeneralLoadTypeList.Insert(0, DS_LoadType.UNIFORM_SURCHARGE)
                    End If
                    If Not GeneralLoadTypeList.Contains(DS_LoadType.EARTH_LOAD) Then
                        GeneralLoadTypeList.Insert(0, DS_LoadType.EARTH_LOAD)
                    End If

                    GenerateSoilCodeCaseTableVertical_AASHTODES_ExtendedLoadTypes(TABLE, SC.S(CaseIndex), GeneralLoadTypeList, True, SC.Name, HasSoilNails, QskinIncludeB, IncludeGroutStressChecks, HasRT_Templestein, DS.UseActiveFactorBelowExcavation, SupportReinforcement_Include, CF)
                Else
                    GenerateSoilCodeCaseTableVertical_AASHTODES(TABLE, SC.S(CaseIndex), True, SC.Name, HasSoilNails, QskinIncludeB, IncludeGroutStressChecks, HasRT_Templestein, DS.UseActiveFactorBelowExcavation, SupportReinforcement_Include, CF)
                End If
            Else

                '1) Base Soil codes (no consequence)
                '2) Scale Loads only
                '3) Scale Scour 

                Select Case SC.ConsequenceFactorType
                    ' The case is tabulated as stored, with no scaling by a consequence factor.
                    Case MOD_SoilCodes.CodeConsequenceFactorType.NONE
                        'NO consequence factors
                        GenerateSoilCodeCaseTableVertical(TABLE, SC.S(CaseIndex), True, SC.Name, HasSoilNails, QskinIncludeB, IncludeGroutStressChecks, HasRT_Templestein, DS.UseActiveFactorBelowExcavation, ReinforcementsExists, SupportReinforcement_Include, CF)
                    ' Both the maximum load factors and the driving earth factor are multiplied by
                    ' PhiFactor. For example, PhiF 1.1 turns F_DriveEarth 1.35 into 1.485. If CF
                    ' is Nothing, reading PhiFactor throws and the Catch leaves the table undrawn.
                    Case MOD_SoilCodes.CodeConsequenceFactorType.SCALESCOUREARTH
                        'Scale loads and earth pressure
                        Dim SCC As New MOD_SoilCodes.SoilCodeCase
                        Dim PhiF As Double
                        ' Scaling is applied to SCC, the object returned by Clone, and the table
                        ' is built from SCC.
                        SCC = SC.S(CaseIndex).Clone()
                        PhiF = CF.PhiFactor
                        SCC.multiplyMaxLoads(PhiF)
                        SCC.F_DriveEarth *= PhiF

                        GenerateSoilCodeCaseTableVertical(TABLE, SCC, True, SC.Name, HasSoilNails, QskinIncludeB, IncludeGroutStressChecks, HasRT_Templestein, DS.UseActiveFactorBelowExcavation, ReinforcementsExists, SupportReinforcement_Include, CF)

                    ' Only the maximum load factors are scaled by PhiFactor here. F_DriveEarth
                    ' keeps the value of the cloned case.
                    Case MOD_SoilCodes.CodeConsequenceFactorType.SCALELOADONLY
                        'SCALEload factors
                        Dim SCC As New MOD_SoilCodes.SoilCodeCase
                        Dim PhiF As Double

                        SCC = SC.S(CaseIndex).Clone()

                        PhiF = CF.PhiFactor

                        SCC.multiplyMaxLoads(PhiF)


                        GenerateSoilCodeCaseTableVertical(TABLE, SCC, True, SC.Name, HasSoilNails, QskinIncludeB, IncludeGroutStressChecks, HasRT_Templestein, DS.UseActiveFactorBelowExcavation, ReinforcementsExists, SupportReinforcement_Include, CF)


                End Select
            End If

            ' Columns run from 0 to the upper bound of the second dimension of TABLE, so every
            ' generated column is drawn under the title "General Code".
            DrawTableGR(g, True, 0, TABLE.GetUpperBound(1), 0, XoT, ZoT, TABLE, False, "General Code", FontSizeT, TableWidth, MyFontTitle, MyFontCells, UseFillColorB, MyFillColor)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the assumptions table of section MyN from the project wall sections and draws it. The
    ''' table is built by DS itself, not by a soil code generator.
    ''' </summary>
    Sub Draw_GeneralAssumptionTableOnSide(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef XoT As Integer, ByRef ZoT As Integer, ByRef TableWidth As Integer, ByRef FontSizeT As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font, ByRef UseFillColorB As Boolean, ByRef MyFillColor As Color, ByRef P3 As Project3D_Deep)
        Dim TABLE As String(,)

        Try
            DS.Generate_AssumptionsQuickTable(TABLE, MyN, P3.WallSections, P3)
            ' ZoT receives the value returned by DrawTableGR, so the caller gets the updated
            ' vertical position after this table.
            ZoT = DrawTableGR(g, True, 0, TABLE.GetUpperBound(1), 0, XoT, ZoT, TABLE, False, "General Assumptions", FontSizeT, TableWidth, MyFontTitle, MyFontCells, UseFillColorB, MyFillColor)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds one table over all codes in SCODES together with the IncludeB entries, using the same
    ''' soil nail, wall type 7 and support reinforcement flags as the general code table. It also
    ''' adds a service flag taken from the section steel code. ZoT is left unchanged, and exceptions
    ''' are swallowed.
    ''' </summary>
    Sub Draw_UserSoilCodeTableOnSide(ByRef g As System.Drawing.Graphics, ByRef IncludeB As List(Of MultCodeUse), ByRef SCODES As List(Of General_SoilCode), ByRef XoT As Integer, ByRef ZoT As Integer, ByRef TableWidth As Integer, ByRef FontSizeT As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font, ByRef UseFillColorB As Boolean, ByRef MyFillColor As Color, ByRef DS As DesignSection)
        Dim table As String(,)
        Dim HasSoilNails As Boolean
        Dim HasRT_Templestein As Boolean
        Dim SupportReinforcement_Include As Boolean

        Dim Service As Boolean
        Try
            If Not DS.SoilNails.Count = 0 Then
                HasSoilNails = True
            End If

            If DS.Staging(0).MyWall.WallType = 7 Then
                HasRT_Templestein = True
            End If
            If DS.UseRightWall Then
                If DS.Staging(1).MyWall.WallType = 7 Then
                    HasRT_Templestein = True
                End If
            End If

            If DS.HasSoilReinforcementSupports() Then
                SupportReinforcement_Include = True
            End If
            ' Service is True only when the steel code selected by DS.MySteelCode is marked
            ' IsService.
            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService Then
                Service = True
            End If

            GenerateUserSoilCodeCaseTableVertical(TABLE, SCODES, IncludeB, True, HasSoilNails, HasRT_Templestein, SupportReinforcement_Include, Service)
            DrawTableGR(g, True, 0, TABLE.GetUpperBound(1), 0, XoT, ZoT, TABLE, False, "User Codes", FontSizeT, TableWidth, MyFontTitle, MyFontCells, UseFillColorB, MyFillColor)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes Nstages and then clears calculation results. A full reset clears IsCalculated,
    ''' resets the stages of every wall through ResetCalculated and resizes the results flags of
    ''' each support. A slope-only reset clears SlopeStabIsCalculated on the stages of the first
    ''' wall only.
    ''' </summary>
    Sub ResetCalculatedDesignSection(ByRef DS As DesignSection, ByRef ResetOnlySlopeB As Boolean)

        Dim NumberOfStages As Integer
        NumberOfStages = DS.GetNumberOfStages()

        ' Nstages is updated before either branch, so later code sees the current stage count even
        ' when only the slope is reset.
        DS.Nstages = NumberOfStages


        If ResetOnlySlopeB = False Then

            Try


                DS.IsCalculated = False

                Dim NumberOfWalls As Integer
                NumberOfWalls = DS.GetNumberOfWalls()

                ' The loop runs to GetNumberOfWalls inclusive, so that value is used as the
                ' highest wall index. A return of 1 visits Staging(0) and Staging(1).
                For J = 0 To NumberOfWalls

                    MOD_DeepCalculator.ResetCalculated(DS.Staging(J).S, 0, True)
                Next
            Catch ex As Exception

            End Try
            ' This Try is separate, so supports are still resized when resetting the walls threw.
            Try
                If DS.Supports.Count = 0 Then

                Else
                    For J = 0 To DS.Supports.Count - 1
                        ' ReDim without Preserve discards old values and gives NumberOfStages+1
                        ' entries at their default value. For example, 3 gives indexes 0 to 3.
                        ReDim DS.Supports(J).ResultsExist(NumberOfStages)
                    Next

                End If

            Catch ex As Exception

            End Try
        Else    'ONLY THE SLOPE STABILITY WAS RESET

            Try
                ' Only Staging(0) is cleared here. ResetCalculatedDesignSectionSlope clears the
                ' slope flag on every wall.
                For J = 0 To DS.GetNumberOfStages()

                    DS.Staging(0).S(J).SlopeStabIsCalculated = False
                Next

            Catch ex As Exception

            End Try
        End If



    End Sub
    ''' <summary>
    ''' Clears CostIsCalculated on each stage of the first wall, after refreshing Nstages, so that
    ''' the cost is computed again.
    ''' </summary>
    Sub ResetCostCalculatedDesignSection(ByRef DS As DesignSection)

        Dim NumberOfStages As Integer
        NumberOfStages = DS.GetNumberOfStages()

        DS.Nstages = NumberOfStages


        Try
            For J = 0 To DS.GetNumberOfStages()

                DS.Staging(0).S(J).CostIsCalculated = False
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies a full reset to every section in the array. The Try wraps the whole loop, so an
    ''' exception stops the sections that remain.
    ''' </summary>
    Sub ResetCalculatedDesignSection(ByVal DS() As DesignSection)

        Try


            For K = 0 To DS.GetUpperBound(0)
                ResetCalculatedDesignSection(DS(K), False)
            Next

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Clears SlopeStabIsCalculated for every stage of every wall. Both loop bounds are used
    ''' inclusively, the same way GetNumberOfStages and GetNumberOfWalls are used elsewhere in this
    ''' module.
    ''' </summary>
    Sub ResetCalculatedDesignSectionSlope(ByRef DS As DesignSection)

        Try
            For J = 0 To DS.GetNumberOfWalls()
                For T = 0 To DS.GetNumberOfStages()

                    DS.Staging(J).S(T).SlopeStabIsCalculated = False
                Next
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears slope results for section DSindex and for every section that LinkedDSlist finds
    ''' related to it, so linked sections do not keep stale slope results.
    ''' </summary>
    Sub ResetCalculatedDesignSectionSlope(ByRef DS() As DesignSection, ByRef DSindex As Integer)

        Dim LST() As Integer

        LinkedDSlist(DS, DSindex, LST)
        If LST Is Nothing Then Return
        For K = 0 To LST.GetUpperBound(0)
            ResetCalculatedDesignSectionSlope(DS(LST(K)))
        Next


    End Sub
    ''' <summary>
    ''' Returns in LST the index DSindex first, then the parent index from GetMyDSparent and each
    ''' other section linked to that same parent, in array order. An unlinked section yields only
    ''' itself. For example, with sections 2 and 5 linked to parent 0 and DSindex 2, LST is {2, 0,
    ''' 5}.
    ''' </summary>
    Public Sub LinkedDSlist(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef LST() As Integer)

        ReDim LST(0)
        LST(0) = DSindex
        If DS(DSindex).LinkToDesignSection = False Then Exit Sub
        Dim MyPARENT As Integer = GetMyDSparent(DS, DSindex)
        Dim L As Integer
        Dim DStarg As Boolean
        For J = 0 To DS.GetUpperBound(0)
            If Not J = DSindex Then
                DStarg = False
                ' A section qualifies when it links to the same parent or when it is the parent
                ' itself. DSindex is skipped because it is already at LST(0).
                If DS(J).LinkToDesignSection = True And DS(J).LinkIndex = MyPARENT Then DStarg = True
                If J = MyPARENT Then DStarg = True
                If DStarg = True Then
                    ' L counts the entries after the first, so each match grows LST by one element
                    ' while Preserve keeps the earlier entries.
                    L = L + 1
                    ReDim Preserve LST(L)
                    LST(L) = J
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same selection as LinkedDSlist but returns a List. It also runs the search when
    ''' DS(DSindex) has LinkToDesignSection set to False, so the result then depends on what
    ''' GetMyDSparent returns for that section.
    ''' </summary>
    Public Function GetLinkedDesignSections(ByRef DS() As DesignSection, ByRef DSindex As Integer) As List(Of Integer)

        Dim OURlist As New List(Of Integer)
        OURlist.Add(DSindex)
        Dim MyPARENT As Integer = MOD_DesignSections.GetMyDSparent(DS, DSindex)
        Dim DStarg As Boolean

        For J = 0 To DS.GetUpperBound(0)
            If Not J = DSindex Then
                DStarg = False
                If DS(J).LinkToDesignSection = True And DS(J).LinkIndex = MyPARENT Then DStarg = True
                If J = MyPARENT Then DStarg = True
                If DStarg = True Then
                    OURlist.Add(J)

                End If
            End If
        Next

        Return OURlist
    End Function
    ''' <summary>
    ''' For each support, zeroes Fx, FxEND and FxST at every stage index where IsActive is False. On
    ''' Error Resume Next skips any assignment that fails and continues with the next one.
    ''' </summary>
    Public Sub ResetSupportInactiveReactions(ByRef DS As DesignSection)
        On Error Resume Next
        If DS.Supports.Count = 0 Then Return
        For J = 0 To DS.Supports.Count - 1
            For K = 0 To DS.Supports(J).IsActive.GetUpperBound(0)
                If DS.Supports(J).IsActive(K) = False Then
                    DS.Supports(J).Fx(K) = 0
                    DS.Supports(J).FxEND(K) = 0
                    DS.Supports(J).FxST(K) = 0
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets DS.CalculationState from a series of checks run in order. The first check that finds an
    ''' incomplete stage (3) or a failure (2) jumps straight to JUMP, so later checks never run.
    ''' Codes 0 and 1 come only from IsCalculated, and 4 can only replace 1.
    ''' </summary>
    Sub Examine_CalculationStateDesignSection(ByRef DS As DesignSection)
        '0=NOT calculated
        '1=calculated without bending or shear failure 
        '2=there is a bending or shear failure
        Dim KK As Integer = 0
        Try


            Dim SN As Integer
            Dim I As Integer
            Dim kkk As Integer

            Dim N As Integer = DS.GetNumberOfStages()

            ' KK starts at 1 only when the section is marked calculated. A section that is not
            ' calculated and passes every check keeps 0.
            If DS.IsCalculated = True Then KK = 1

            '3=not all stages and all supports are calculated
            '4=there is a bending or shear failure in service load limit state

            If DS.UseSprings Then
                ' When springs are used, a single stage without spring results marks the section
                ' incomplete.
                For SN = 0 To N
                    If DS.Staging(0).S(SN).SpringIsCalculated = False Then
                        KK = 3
                        GoTo JUMP
                    End If
                Next
            End If
            If DS.UseConventional Then

                ' Every stage of every wall must have its conventional results.
                For SN = 0 To N
                    For I = 0 To DS.GetNumberOfWalls()

                        If DS.Staging(I).S(SN).IsCalculated = False Then
                            KK = 3
                            GoTo JUMP
                        End If

                    Next
                Next

            End If

            If DS.UseFE Then
                For SN = 0 To N
                    If DS.Staging(0).S(SN).FEM_IsCalculated = False Then
                        KK = 3
                        GoTo JUMP
                    End If

                Next
            End If
            ' Structural checks on walls and wall elements are skipped entirely when structural
            ' design is turned off.
            If Not DS.DoNotPerformStructuralDesign Then
                For I = 0 To DS.GetNumberOfWalls()
                    ' Ratios of 1 or more count as failures. For example, STRmaxM of 1.0 gives 2,
                    ' while 0.99 passes.
                    If DS.Staging(I).Wres.RES.STRmaxM >= 1 Then
                        KK = 2
                        GoTo JUMP
                    End If
                    If DS.Staging(I).Wres.RES.STRmax >= 1 Then
                        KK = 2
                        GoTo JUMP
                    End If
                    If DS.Staging(I).Wres.RES.STRmaxV >= 1 Then
                        KK = 2
                        GoTo JUMP
                    End If
                    ' A service stress ratio strictly above 1 turns 1 into 4 and does not jump, so
                    ' a later failure can still set 2. KK can only be 0, 1 or 4 here, and Math.Min
                    ' leaves 0 at 0.
                    If DS.Staging(I).Wres.RES.ServiceStressesExistB Then
                        If DS.Staging(I).Wres.RES.FICmaxENV > 1 Then
                            If KK = 1 Then KK = 4
                            KK = Math.Min(KK, 4)
                        End If
                        If DS.Staging(I).Wres.RES.FISmaxENV > 1 Then
                            If KK = 1 Then KK = 4
                            KK = Math.Min(KK, 4)
                        End If
                    End If
                    ' A shear detailing check counts only when its code limit is set: minimum size
                    ' of 0 or more, maximum spacing above 0, minimum area above 0.
                    If DS.Staging(I).Wres.RES.Shear_ReinforcementIsChecked Then
                        If DS.Staging(I).Wres.RES.Shear_MeetsMinSize = False And DS.Staging(I).Wres.RES.Shear_MinSize >= 0 Then

                            KK = 2
                            GoTo JUMP
                        End If
                        If DS.Staging(I).Wres.RES.Shear_MeetsSpacing = False And DS.Staging(I).Wres.RES.Shear_MaxSpaceV > 0 Then
                            KK = 2
                            GoTo JUMP
                        End If
                        If DS.Staging(I).Wres.RES.Shear_MeetsMinArea = False And DS.Staging(I).Wres.RES.Shear_MinShearAreaCode > 0 Then
                            KK = 2
                            GoTo JUMP
                        End If
                    End If
                Next

                Try
                    ' With no wall elements, the element checks are skipped and the support checks
                    ' follow.
                    If DS.WallElements.Count = 0 Then GoTo JUMP2
                    For I = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(I).STRmaxM >= 1 Then
                            KK = 2
                            GoTo JUMP
                        End If
                        If DS.WallElements(I).STRmax >= 1 Then
                            KK = 2
                            GoTo JUMP
                        End If
                        If DS.WallElements(I).STRmaxV >= 1 Then
                            KK = 2
                            GoTo JUMP
                        End If

                        ' The upper bound of IsActive sets the stage range, and the per-stage
                        ' result arrays are indexed with it. Only active stages are checked.
                        For SN = 0 To DS.WallElements(I).IsActive.GetUpperBound(0)
                            If DS.WallElements(I).IsActive(SN) Then
                                If DS.WallElements(I).ServiceStressesExistB(SN) Then
                                    ' Unlike the wall results above, a service stress ratio above
                                    ' 1 on a wall element counts as a failure (2), not as 4.
                                    If DS.WallElements(I).FICmaxENV > 1 Then
                                        KK = 2
                                        GoTo JUMP
                                    End If
                                    If DS.WallElements(I).FISmaxENV > 1 Then
                                        KK = 2
                                        GoTo JUMP
                                    End If
                                End If
                                If DS.WallElements(I).Shear_ReinforcementIsChecked(SN) Then
                                    If DS.WallElements(I).Shear_MeetsMinSize(SN) = False And DS.WallElements(I).Shear_MinSize(SN) >= 0 Then
                                        KK = 2
                                        GoTo JUMP
                                    End If
                                    If DS.WallElements(I).Shear_MeetsSpacing(SN) = False And DS.WallElements(I).Shear_MaxSpaceV(SN) > 0 Then
                                        KK = 2
                                        GoTo JUMP
                                    End If
                                    If DS.WallElements(I).Shear_MeetsMinArea(SN) = False And DS.WallElements(I).Shear_MinShearAreaCode(SN) > 0 Then
                                        KK = 2
                                        GoTo JUMP
                                    End If

                                End If
                            End If
                        Next

                    Next

                Catch ex As Exception

                End Try
JUMP2:
            End If
            Try
                ' A support stress check of 1 or more is a failure.
                If DS.Supports.Count = 0 Then GoTo JUMP3
                For I = 0 To DS.Supports.Count - 1
                    If DS.Supports(I).StressCheckMax >= 1 Then
                        KK = 2
                        GoTo JUMP
                    End If


                Next

            Catch ex As Exception

            End Try


JUMP3:




            ' Passive soldier pile walls with piles fail when the highest pile check is 1 or more.
            ' Such walls are left out of the toe factor of safety checks below.
            Try
                Dim NW As Integer = DS.GetNumberOfWalls()
                For I = 0 To NW
                    If DS.UseRT_Wall(I) Then


                        If DS.Staging(I).RT_Wal.GeneralType = Retaining_Type.SOLIDER_PILE_WALL_PASSIVE And DS.Staging(I).RT_Wal.Piles.Count > 0 Then

                            If DS.Staging(I).RT_Wal.ReturnMaxPileCheck >= 1 Then
                                KK = 2
                                GoTo JUMP
                            End If

                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
            ' For each stage and wall, each enabled toe factor of safety must be above 1.0. When a
            ' required value is available, it must also reach that value.
            If DS.UseConventional Then
                For kkk = 0 To N

                    For I = 0 To DS.GetNumberOfWalls()
                        Dim NOTuse As Boolean = False
                        If DS.UseRT_Wall(I) And DS.Staging(I).RT_Wal.GeneralType = Retaining_Type.SOLIDER_PILE_WALL_PASSIVE Then NOTuse = True
                        If Not NOTuse Then


                            If DS.Staging(I).S(kkk).Use_FS_Embed Then



                                ' For example, ToeFSembed 1.0 fails at once. A value of 1.2 with a
                                ' required 1.3 also fails.
                                If DS.Staging(I).S(kkk).ToeFSembed <= 1.0 Then
                                    KK = 2
                                    GoTo JUMP
                                Else
                                    If DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Length.IsAvailable Then
                                        If DS.Staging(I).S(kkk).ToeFSembed < DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Length.FSval Then
                                            KK = 2
                                            GoTo JUMP
                                        End If
                                    End If

                                End If
                            End If
                            If DS.Staging(I).S(kkk).Use_FS_ROT Then

                                If DS.Staging(I).S(kkk).ToeFSrot <= 1.0 Then
                                    KK = 2
                                    GoTo JUMP
                                Else
                                    If DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Rotation.IsAvailable Then
                                        If DS.Staging(I).S(kkk).ToeFSrot < DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Rotation.FSval Then
                                            KK = 2
                                            GoTo JUMP
                                        End If
                                    End If
                                End If

                            End If
                            If DS.Staging(I).S(kkk).Use_FS_Circular Then


                                If DS.Staging(I).S(kkk).ToeFS_Circular <= 1.0 Then
                                    KK = 2
                                    GoTo JUMP
                                Else
                                    If DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Circular.IsAvailable Then
                                        If DS.Staging(I).S(kkk).ToeFS_Circular < DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Circular.FSval Then
                                            KK = 2
                                            GoTo JUMP
                                        End If
                                    End If
                                End If
                            End If
                            If DS.Staging(I).S(kkk).Use_FS_PAS Then

                                If DS.Staging(I).S(kkk).ToeFSpas <= 1.0 Then
                                    KK = 2
                                    GoTo JUMP
                                Else

                                    If DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Passive.IsAvailable Then
                                        If DS.Staging(I).S(kkk).ToeFSpas < DS.Staging(I).S(kkk).ToeFS_required.FS_toe_Passive.FSval Then
                                            KK = 2
                                            GoTo JUMP
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                Next

            End If

            If DS.UseSprings Then

                For kkk = 0 To N

                    ' With springs, the mobilized toe factor of safety of the first wall must be
                    ' above 1.0 in every stage.
                    If DS.Staging(0).S(kkk).ToeFS_Mob <= 1.0 Then
                        KK = 2
                        GoTo JUMP
                    End If

                Next

            End If
            For kkk = 0 To N

                For I = 0 To DS.GetNumberOfWalls()

                    ' Basal checks run only where basal stability is both requested and
                    ' calculated. A value of 0 or less is skipped by both the 1.0 test and the
                    ' required-value test.
                    If DS.Staging(I).S(kkk).FS_BasalIsCalculated And DS.Staging(I).S(kkk).Calculate_BasalFS Then
                        If DS.Staging(I).S(kkk).FS_BasalStability <= 1.0 And DS.Staging(I).S(kkk).FS_BasalStability > 0 Then
                            KK = 2
                            GoTo JUMP
                        Else
                            If DS.Staging(I).S(kkk).ToeFS_required.FS_Basal.IsAvailable Then
                                If DS.Staging(I).S(kkk).FS_BasalStability > 0 Then
                                    If DS.Staging(I).S(kkk).FS_BasalStability < DS.Staging(I).S(kkk).ToeFS_required.FS_Basal.FSval Then
                                        KK = 2
                                        GoTo JUMP
                                    End If
                                End If


                            End If
                            ' Each basal method result above 0 is compared with the required value
                            ' that matches its equation.
                            If DS.Staging(I).S(kkk).BasalFS_Methods.Count > 0 Then
                                For J = 0 To DS.Staging(I).S(kkk).BasalFS_Methods.Count - 1
                                    ' REQ stays at -1 when the equation is not one of the four
                                    ' listed or its required value is unavailable, so that method
                                    ' is not checked. For example, a circular method with F 1.25
                                    ' and a required 1.4 gives 2.
                                    Dim REQ As Double = -1
                                    Dim F As Double = DS.Staging(I).S(kkk).BasalFS_Methods(J).FSbasal
                                    If F > 0 Then
                                        Select Case DS.Staging(I).S(kkk).BasalFS_Methods(J).BasalFS_equation
                                            Case BasalClac_Equation.FOUR_CHAPTER_METHOD
                                                If DS.Staging(I).S(kkk).ToeFS_required.FS_Basal.IsAvailable Then
                                                    REQ = DS.Staging(I).S(kkk).ToeFS_required.FS_Basal.FSval
                                                End If
                                            Case BasalClac_Equation.CIRCULAR_METHOD

                                                If DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_Circular.IsAvailable Then
                                                    REQ = DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_Circular.FSval
                                                End If
                                            Case BasalClac_Equation.PRANDDTL
                                                If DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_Prandtl.IsAvailable Then
                                                    REQ = DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_Prandtl.FSval
                                                End If
                                            Case BasalClac_Equation.PRANDDTL_CN
                                                If DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_PrandtlCN.IsAvailable Then
                                                    REQ = DS.Staging(I).S(kkk).ToeFS_required.FS_Basal_PrandtlCN.FSval
                                                End If
                                        End Select
                                        If REQ > 0 Then
                                            If F < REQ Then
                                                KK = 2
                                                GoTo JUMP
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If

                    End If
                Next

            Next
            Dim REQ2 As Double

            For kkk = 0 To N
                ' The slope requirement defaults to 1.0 unless a positive suggested minimum is
                ' given. It is compared with FSrot of the critical surface on the first wall.
                If DS.Staging(0).S(kkk).SlopeStabIsCalculated And DS.Staging(0).S(kkk).AnalyzeSlopeStability Then
                    REQ2 = 1.0
                    If DS.Staging(0).S(kkk).FSslopeMinSuggested > 0 Then
                        REQ2 = DS.Staging(0).S(kkk).FSslopeMinSuggested
                    End If
                    If DS.Staging(0).S(kkk).SLPcrit.FSrot < REQ2 Then
                        KK = 2
                        GoTo JUMP
                    End If

                End If
            Next


            If DS.WaleBeams.Count = 0 Then GoTo JUMP5
            For I = 0 To DS.WaleBeams.Count - 1

                ' Wale beams fail only above 1. A ratio of exactly 1 passes here, while supports
                ' fail at 1.
                If DS.WaleBeams(I).StressCheckmax > 1 Then
                    KK = 2
                    GoTo JUMP
                End If
            Next
JUMP5:
            ' Exit Try skips the support element checks but still reaches JUMP, so KK keeps the
            ' value reached so far.
            If DS.IgnoreSupportElementChecks = True Then Exit Try

            If DS.SupportElements.Count = 0 Then Exit Try
            Dim MAXFX As Double
            For Each ZZZ In DS.SupportElements
                MAXFX = 0
                ' Beam elements use STRmax of their results, or 0 when there are no results. All
                ' other types use the stress check of their linked support.
                Select Case ZZZ.Type
                    Case SupportElement_Type.R_BEAM
                        If Not ZZZ.MyRes Is Nothing Then MAXFX = ZZZ.MyRes.STRmax
                    Case Else
                        MAXFX = ZZZ.MySupport.StressCheckMax
                End Select
                If MAXFX > 1 Then
                    KK = 2
                    GoTo JUMP
                End If
            Next
        Catch ex As Exception
            ' Any exception during the checks sets the failure code.
            KK = 2
        End Try
JUMP:
        ' The code is stored on the section. Every earlier jump and the exception path all lead
        ' here.
        DS.CalculationState = KK

    End Sub

    ''' <summary>
    ''' For an unlinked section nDES, adds one design section for each case of SoilCodes(CodeIndex).
    ''' Each new section selects its case, is named after it and links back to nDES. For a linked
    ''' section, a message is shown and the thrown exception ends the sub with nothing created.
    ''' </summary>
    Sub GenerateAllSoilCodeCases(ByRef DS() As DesignSection, ByRef nDES As Integer, ByRef CodeIndex As Integer, ByRef P3 As Project3D_Deep)
        'GENERATE ALL SOIL CODE CASES AND CREATE NEW DESIGN SECTION, cycle through all design sections
        Dim NDS As Integer
        Dim Ncodes As Integer
        Dim ms As String
        Dim Imax As Integer = nDES

        Try
            If DS(nDES).LinkToDesignSection Then
                ms = "Section is linked to design section " & DS(nDES).LinkIndex & ":" & DS(DS(nDES).LinkIndex).Name & vbCrLf
                ms &= "Please select a non-linked section to perform this operation."
                MsgBox(ms, , "Warning: Cannot Perform Operation")
                Throw New Exception
            End If


            ' Ncodes is the highest case index, so the loop visits every case of the code.
            Ncodes = SoilCodes(CodeIndex).S.Count() - 1
            For J = 0 To Ncodes

                ' The section for case J is addressed as nDES+1+J. For example, nDES 4 with three
                ' cases gives 5, 6 and 7.
                NDS = nDES + 1 + J

                ADD_DesignSection(DS, nDES, True, True, P3)

                ' nDES is passed ByRef, so the calls can change it. Restoring it from Imax keeps
                ' the names and LinkIndex tied to the original section.
                nDES = Imax

                DS(NDS).AnalisysCodeSelection(CodeIndex, J, 6, True, False)
                nDES = Imax
                ' The name combines the source section index, the code name and the case name.
                DS(NDS).Name = nDES & ": " & SoilCodes(CodeIndex).Name & ": " & SoilCodes(CodeIndex).S(J).Name

                DS(NDS).BoringIndex = DS(NDS).BoringIndex
                ' Each new section is linked to the source and does not set DoNotLinkAnalysisType,
                ' so LinkedDSlist groups them with nDES.
                DS(NDS).LinkToDesignSection = True
                DS(NDS).LinkIndex = nDES
                DS(NDS).DoNotLinkAnalysisType = False
            Next
        Catch ex As Exception

        End Try

    End Sub

End Module
End Namespace
