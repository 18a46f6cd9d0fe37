' Builds lists of reinforcement options for a concrete section from the bar catalog in
' MOD_Concrete.Rebars and lets the user pick from them on a selection form.
' OptimizeConcreteSectionWithMinMaxSpacing runs ConcreteSectionDirect_Calculate_As_req for every
' load combination and keeps the largest required steel area for each moment sign. The list
' builders then turn that area into a bar count for each bar size. The options are sorted, trimmed
' and turned into text lines, and the chosen bar and count are written into the first top or
' bottom layer of the section passed in. Circular sections get one list for the top layer, while
' other sections get two lists filtered by bar spacing over a section width. Return_CRDC
' separately yields 0.18/gc and logs it to text and, optionally, to the XML result.
Imports System.Math
Imports DEEPEX2014.DEEPEX2014
Imports MathNet.Numerics
Imports DEEPEX2014.MODeurocodes
Imports DEEPEX2014.MODeurocodes.RCsolverEurocodes
Imports DEEPEX2014.MODcyprus.CyprusNAD
Imports DEEPEX2014.MODgreece.GreeceNAD
Imports DEEPEX2014.MODromania.RomaniaNAD
Imports DEEPEX2014.MODromania
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

#Region "Optimze a Concrete Section with minimum and maximum reinforcement spacing and RETURN True if a solution found"
        ''' <summary>
        ''' Returns True when the user applies at least one option. It returns False when no catalog
        ''' bar fits the diameter range, when the designs fail, when an option list comes out empty,
        ''' or when nothing is chosen. MyS is changed only in RStop(0) and RSbot(0), and only for a
        ''' chosen option. MinSpacing and MaxSpacing reach only the non-circular lists, and values
        ''' of zero or below switch those checks off. MyFS is read with the same index as MyL, so it
        ''' needs at least as many entries.
        ''' </summary>
        Public Function OptimizeConcreteSectionWithMinMaxSpacing(ByRef MyS As MOD_ConcreteSections.ConcreteSection, ByRef IsCircularB As Boolean, ByRef MyC As MOD_ConcreteCode.ConcreteCode,
                       ByRef CodeIndex As Integer, ByRef ExamineSeismicB As Boolean,
                       ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As Double, ByRef IncludeWeight As Boolean, ByRef MyFS() As Double, ByRef MyL() As BeamLoad,
                       ByRef MinReb As Double, ByRef MaxReb As Double,
                       ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef MCONC() As MOD_Materials.StructuralMaterial,
                       ByRef MyResult As String, ByRef MySizeStandard As Integer, ByRef OptCheckStirrupsNo As Boolean,
                       ByRef OptForceMinBars As Boolean, ByRef MinNoBars As Integer, Optional ByVal AddDescribe As String = "", Optional ByVal TreatAsSlab As Boolean = False,
                       Optional ByVal MinSpacing As Double = -1, Optional ByVal MaxSpacing As Double = -1) As Boolean
            'main Function that optimize the Concrete section including the Minimum and maximum spacing between bars to the steel section
            Dim UBoundMyL As Integer = MyL.GetUpperBound(0)
            ' Stays False unless a choice is applied; every early Exit Function returns the
            ' Boolean default False.
            Dim ReturnResult As Boolean = False 'this is to return the correct boolean value
            ' Per-combination results, indexed like MyL. Negative moments fill the M2 arrays and
            ' zero or positive moments fill the M1 arrays, while the circular path writes every
            ' combination into the M2 arrays.
            Dim ASreqIsPosM2(UBoundMyL) As Double, ASreqIsPosM1(UBoundMyL) As Double
            Dim ResultIsPosM2(UBoundMyL) As Boolean, ResultIsPosM1(UBoundMyL) As Boolean
            '
            Dim TempMxx2(UBoundMyL) As String, TempMxx1(UBoundMyL) As String, TempMxxS(UBoundMyL) As String
            Dim i As Integer
            '
            Dim MyXML_Sol As MyXML_Result
            ' A new loading is created for each combination; after the loop the last one is reused
            ' for the nominal designs further down.
            Dim Mdesign As PointLoading
            Dim MaximumMxxCircular As Double
            Dim MaximumMxxM1 As Double
            Dim MaximumMxxM2 As Double
            Dim IndexMinTop As Integer
            Dim TempInteger1 As Integer
            ' Counts qualifying catalog bars upward from -1; if it is still -1 after the scan, no
            ' bar lies in the diameter range.
            Dim TempInteger2 As Integer = -1
            'FOR CIRCULAR SECTIONS
            Dim NumberOfBarsRequired As Integer = CInt(MyS.RStop(0).N)
            Dim TempIndex1 As Integer = -1
            ' Running minimum diameter; it starts high so that the first qualifying bar replaces
            ' it, and TempIndex1 keeps that bar's catalog index.
            Dim TempSingle As Double = 100000
            ' Copies of the diameter limits, passed to the list builders as their first range;
            ' since they equal MinReb and MaxReb, both range tests check the same interval.
            Dim MinRebMaxMin As Double = MinReb
            Dim MaxRebMaxMin As Double = MaxReb
            ' Moment from self-weight; it stays 0 unless IncludeWeight is set, in which case only
            ' the combination moments are designed.
            Dim AsReqValueM2 As Double
            '
            Dim TempInteger3 As Integer
            Dim TempInteger4 As Integer
            Dim OP_AsPlaced() As Double
            Dim OP_AsPlaced_List_M2() As Double
            Dim OP_RebarIndex_List_M1() As Integer
            Dim OP_RebarIndex_List_M2() As Integer
            Dim OP_No_Of_Bars_List_M2() As Integer
            Dim OP_No_Of_Bars_List_M1() As Integer
            Dim NODescriptionList() As String
            Dim NODescriptionList2() As String
            Dim L01_IsCalculated_FLEX_M1 As Boolean
            Dim L01_IsCalculated_FLEX_M2 As Boolean
            '
            Dim iClosestSteelOption As Integer
            Dim TempStringL As String
            Dim SectionHeightDx As String
            Dim TitleDescription As String
            Dim NclosestOption2 As Integer
            Dim TempTitle2 As String
            '
            '.......................................................................
            'Start
            Dim w As Double
            '..............................................................................................

            If Not IsCircularB Then 'If it is circular section we will need to make a different sub that checks for the 6Ø16 asteel min for the sections
                'Lets find the minimum top steel
                'we have to loop in all steel reinforcements to check the minimum ØXX 
                Dim IndexMin As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                ' A bar qualifies when the requested standard is UNDEFINED, matches the bar's
                ' standard, or the smaller of the two codes equals Both, and its diameter lies
                ' within the limits.
                For TempInteger1 = 0 To IndexMin
                    If MySizeStandard = E_Standards.UNDEFINED Or MOD_Concrete.Rebars(TempInteger1).Standard = MySizeStandard _
                        Or System.Math.Min(MOD_Concrete.Rebars(TempInteger1).Standard, MySizeStandard) = E_Standards.Both Then
                        If MOD_Concrete.Rebars(TempInteger1).D >= MinRebMaxMin And
                          MOD_Concrete.Rebars(TempInteger1).D <= MaxRebMaxMin Then
                            If MOD_Concrete.Rebars(TempInteger1).D >= MinReb And
                              MOD_Concrete.Rebars(TempInteger1).D <= MaxReb Then
                                TempInteger2 = TempInteger2 + 1
                                ' Strict less-than keeps the first of several equal diameters in
                                ' catalog order.
                                If MOD_Concrete.Rebars(TempInteger1).D < TempSingle Then
                                    TempSingle = MOD_Concrete.Rebars(TempInteger1).D
                                    TempIndex1 = TempInteger1
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                'Lets find the minimum top steel
                'we have to loop in all steel reinforcements to check the minimum ØXX 
                Dim IndexMin As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                ' Same smallest-bar search for circular sections, with a single diameter test.
                For IndexMinTop = 0 To IndexMin
                    If MOD_Concrete.Rebars(IndexMinTop).Standard = MySizeStandard Or MySizeStandard = E_Standards.UNDEFINED _
                       Or System.Math.Min(MOD_Concrete.Rebars(IndexMinTop).Standard, MySizeStandard) = E_Standards.Both Then
                        If MOD_Concrete.Rebars(IndexMinTop).D >= MinReb And
                       MOD_Concrete.Rebars(IndexMinTop).D <= MaxReb Then
                            TempInteger2 = TempInteger2 + 1
                            If MOD_Concrete.Rebars(IndexMinTop).D < TempSingle Then
                                TempSingle = MOD_Concrete.Rebars(IndexMinTop).D
                                TempIndex1 = IndexMinTop
                            End If
                        End If
                    End If
                Next
            End If

            ' No bar qualified, so TempIndex1 is still -1 and cannot be used as a catalog index
            ' below.
            If TempInteger2 < 0 Then
                Exit Function
            End If
            '.................................................................

            UBoundMyL = MyL.GetUpperBound(0)

            ' Trial section used by every As-required calculation, so the caller's MyS is only
            ' touched after a choice; its first top and bottom layers get the smallest qualifying
            ' bar found above.
            Dim ST_Concrete As MOD_ConcreteSections.ConcreteSection
            ST_Concrete = New MOD_ConcreteSections.ConcreteSection(0)
            MyS.Copy(ST_Concrete)
            ST_Concrete.RSbot(0).R.Ast = MOD_Concrete.Rebars(TempIndex1).Ast
            ST_Concrete.RSbot(0).R.D = MOD_Concrete.Rebars(TempIndex1).D
            ST_Concrete.RSbot(0).R.Name = MOD_Concrete.Rebars(TempIndex1).Name
            ST_Concrete.RStop(0).R.Ast = MOD_Concrete.Rebars(TempIndex1).Ast
            ST_Concrete.RStop(0).R.D = MOD_Concrete.Rebars(TempIndex1).D
            ST_Concrete.RStop(0).R.Name = MOD_Concrete.Rebars(TempIndex1).Name
            '
            w = MyS.W
            ' With self-weight, w comes from W_Slab using the concrete material's g, and its
            ' simply supported moment wL²/8 is added to every combination; for example, w = 25 and
            ' L = 4 give 25·16/8 = 50.
            If IncludeWeight = True Then
                w = MOD_Concrete.W_Slab(MyS, MyI.UnitSystem, MyI, MCONC(MyS.ConcMatIndex).g)
                AsReqValueM2 = w * L ^ 2 / 8
            End If
            TempInteger3 = -1
            TempInteger4 = -1

            If Not IsCircularB Then
            Else
                TempInteger1 = 0
                NumberOfBarsRequired = Math.Max(NumberOfBarsRequired, 6)
            End If
            '
            Dim SolveForceMx_1_solved As Boolean
            '
            If MyS.Type = E_SlabSectionTypes.Circular Then
                'Here we need for each force combination to find the required Reinforcement from the calculation of the Axial Equivalent Force 
                SolveForceMx_1_solved = True
                '
                For i = 0 To UBoundMyL
                    ' A fresh result container per combination, so output from one design does not
                    ' carry into the next.
                    MyXML_Sol = New MyXML_Result
                    'Design moment I Compression tension
                    Mdesign = New PointLoading
                    ' Design moment is the magnitude of Mx plus the self-weight moment, times the
                    ' combination factor; Mx = -120, a self-weight moment of 50 and a factor of
                    ' 1.35 give (120 + 50)·1.35 = 229.5. The axial force is scaled by the same
                    ' factor.
                    Mdesign.Mxx = (Abs(MyL(i).Mx) + AsReqValueM2) * MyFS(i)
                    Mdesign.N = MyL(i).P * MyFS(i)
                    'I have included the N in the DirectCalculate
                    ResultIsPosM2(i) = ConcreteSectionDirect_Calculate_As_req(ST_Concrete, TempMxxS(i), MyI, MOD_Concrete.
                    ConcreteCodes(CodeIndex), Mdesign, MyXML_Sol, OptCheckStirrupsNo, True, TempMxx2(i), ASreqIsPosM2(i),
                    CodeIndex, MREB, MCONC, MyI, False, -1, False)
                    ' One failed combination clears the success flag, and the maximum required
                    ' area is taken only over the combinations that succeeded.
                    If ResultIsPosM2(i) = False Then
                        SolveForceMx_1_solved = False
                    Else
                        MaximumMxxCircular = Max(MaximumMxxCircular, ASreqIsPosM2(i))
                    End If
                Next
                'End of examine all force combinations of the circular sections
                If SolveForceMx_1_solved = False Then
                    ' Marks the no-solution case; ReturnResult stays False.
                    TempInteger4 = -1
                Else
                    ' calculate the minimum for circular sections
                    '............................................
                    ReturnRequiredBarsAreaList(MaximumMxxCircular, True, MySizeStandard, MinRebMaxMin, MaxRebMaxMin, MinReb, MaxReb, OP_AsPlaced, OP_RebarIndex_List_M1, OP_No_Of_Bars_List_M1, 6, OptForceMinBars,
                                           MinNoBars, -1, True)
                    '..............................................................................................
                    TempInteger4 = 0
                    'Sort the reinforcement options
                    SortReinforcementOptionsList(OP_RebarIndex_List_M1, OP_AsPlaced, OP_No_Of_Bars_List_M1, 10)
                    'Prepare the options strings
                    GenerateReinforcementOptionStrings(OP_AsPlaced, OP_No_Of_Bars_List_M1, OP_RebarIndex_List_M1, MyI, NODescriptionList)
                    ' 
                    Dim OpS As New FRM_OptimizeSlabsSelect(NODescriptionList, "Select circular steel reinforcement for concrete pile:", " ")
                    ' The circular options come from ReturnRequiredBarsAreaList with at least 6
                    ' bars and no count cap. They are sorted by placed area, kept to 11 entries,
                    ' and shown as lines in the same order as the option arrays. MyVAL is the
                    ' chosen line index, negative when nothing was chosen.
                    Dim A As Integer = OpS.MyVAL
                    If A >= 0 Then
                        ' For circular sections the chosen bar size, name, standard and count are
                        ' stored in the first top layer only.
                        MyS.RStop(0).R.Ast = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(A)).Ast
                        MyS.RStop(0).R.D = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(A)).D
                        MyS.RStop(0).R.Name = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(A)).Name
                        MyS.RStop(0).R.Standard = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(A)).Standard
                        ' N is the option's bar count, so the bar's Ast times N reproduces the
                        ' area shown on the form.
                        MyS.RStop(0).N = OP_No_Of_Bars_List_M1(A)
                        '
                        ReturnResult = True
                    End If
                End If
            Else 'Here we need to make sure none of the force combinations or calculated partially  when an permanent combination exists
                ' The two Solved flags start True and are cleared by any failed combination of
                ' that sign. The two Interested flags record whether any combination of that sign
                ' existed at all.
                Dim SolveForceMx_1_One_Combo_Solved As Boolean = True
                Dim SolveForceMx_2_One_Combo_Solved As Boolean = True
                Dim IsInterested_FLEXURE_1_Combo_Solved As Boolean = False
                Dim IsInterested_FLEXURE_2_Combo_Solved As Boolean = False
                ' Widths for the spacing filter. The flange width Bf is used for the
                ' negative-moment list, and also for the other list except on girders and tee
                ' beams, where the web width Tw is used.
                Dim TempMyCompressionFiberSide As Double = ST_Concrete.Bf
                Dim TempMyTensionFiberSide As Double = TempMyCompressionFiberSide
                Select Case ST_Concrete.Type
                    Case E_SlabSectionTypes.ConcreteGirder, E_SlabSectionTypes.TeeBeam
                        TempMyTensionFiberSide = ST_Concrete.Tw
                End Select
                Dim FrmSct As FRM_OptimizeSlabsSelect
                ' Each combination is designed once, on the same trial section, for the sign of
                ' its own moment.
                For i = 0 To UBoundMyL
                    'Design moment I Compression tension
                    MyXML_Sol = New MyXML_Result
                    Mdesign = New PointLoading
                    ' The sign of Mx only picks which result arrays and flags are written; the
                    ' design moment always uses the magnitude.
                    If MyL(i).Mx < 0 Then
                        Mdesign.Mxx = (Abs(MyL(i).Mx) + AsReqValueM2) * MyFS(i)
                        Mdesign.N = MyL(i).P * MyFS(i)
                        L01_IsCalculated_FLEX_M2 = True
                        'I have included the N in the DirectCalculate
                        ResultIsPosM2(i) = ConcreteSectionDirect_Calculate_As_req(ST_Concrete, TempMxxS(i), MyI, MOD_Concrete.
                        ConcreteCodes(CodeIndex), Mdesign, MyXML_Sol, OptCheckStirrupsNo, True, TempMxx2(i),
                        ASreqIsPosM2(i),
                        CodeIndex, MREB, MCONC, MyI, TreatAsSlab, -1, False)
                        IsInterested_FLEXURE_2_Combo_Solved = True
                        If ResultIsPosM2(i) = False Then
                            SolveForceMx_2_One_Combo_Solved = False
                        Else
                            MaximumMxxM2 = Max(MaximumMxxM2, ASreqIsPosM2(i))
                        End If
                    Else
                        Mdesign.Mxx = (Abs(MyL(i).Mx) + AsReqValueM2) * MyFS(i)
                        Mdesign.N = MyL(i).P * MyFS(i)
                        L01_IsCalculated_FLEX_M1 = True
                        'I have included the N in the DirectCalculate
                        ResultIsPosM1(i) = ConcreteSectionDirect_Calculate_As_req(ST_Concrete, TempMxxS(i), MyI, MOD_Concrete.
                        ConcreteCodes(CodeIndex), Mdesign, MyXML_Sol, OptCheckStirrupsNo, True, TempMxx1(i),
                        ASreqIsPosM1(i),
                        CodeIndex, MREB, MCONC, MyI, TreatAsSlab, -1, False)
                        IsInterested_FLEXURE_1_Combo_Solved = True
                        If ResultIsPosM1(i) = False Then
                            SolveForceMx_1_One_Combo_Solved = False
                        Else
                            MaximumMxxM1 = Max(MaximumMxxM1, ASreqIsPosM1(i))
                        End If
                    End If
                Next
                'End of examine all force combinations
                If SolveForceMx_1_One_Combo_Solved = False And SolveForceMx_2_One_Combo_Solved = False Then
                    ' The function gives up only when both signs had a failure. With one sign
                    ' failing, lists are still built, using that sign's maximum over its
                    ' successful combinations.
                    TempInteger4 = -1
                Else
                    'Here with from the design for ASreq we will calculate one option
                    '............................................
                    TempInteger4 = 0
                    ' Negative-moment options go into OP_AsPlaced and the _M1 index and count
                    ' arrays, which become the form's first list, labelled top reinforcement.
                    If IsInterested_FLEXURE_2_Combo_Solved Then
                        ReturnRequiredBarsAreaListWithMinMaxSpacing(MaximumMxxM2, False, MySizeStandard,
                                                                    MinRebMaxMin,
                                                                    MaxRebMaxMin, MinReb, MaxReb,
                                                                    OP_AsPlaced, OP_RebarIndex_List_M1,
                                                                    OP_No_Of_Bars_List_M1, 6, OptForceMinBars, MinNoBars, MinSpacing, MaxSpacing,
                                                                    TempMyCompressionFiberSide)

                    Else
                        ' No negative moment existed, so a nominal design with moment 2·MyFS(0)
                        ' and the axial force of combination 0 still gives that side a list; with
                        ' MyFS(0) = 1.35 the moment is 2.7. Mdesign and MyXML_Sol are the objects
                        ' left from the last loop pass and are overwritten here.
                        i = 0
                        Mdesign.Mxx = 2 * MyFS(i)
                        Mdesign.N = MyL(i).P * MyFS(i)
                        'I have included the N in the DirectCalculate
                        ResultIsPosM2(i) = ConcreteSectionDirect_Calculate_As_req(ST_Concrete, TempMxxS(i), MyI, MOD_Concrete.
                        ConcreteCodes(CodeIndex), Mdesign, MyXML_Sol, OptCheckStirrupsNo, True, TempMxx2(i),
                        ASreqIsPosM2(i),
                        CodeIndex, MREB, MCONC, MyI, TreatAsSlab, -1, False)
                        If ResultIsPosM2(i) = False Then
                            SolveForceMx_2_One_Combo_Solved = False
                        Else
                            MaximumMxxM2 = Max(MaximumMxxM2, ASreqIsPosM2(i))
                        End If
                        If SolveForceMx_2_One_Combo_Solved = True Then
                            ReturnRequiredBarsAreaListWithMinMaxSpacing(MaximumMxxM2, False, MySizeStandard,
                                                                        MinRebMaxMin,
                                                                        MaxRebMaxMin, MinReb, MaxReb,
                                                                        OP_AsPlaced, OP_RebarIndex_List_M1,
                                                                        OP_No_Of_Bars_List_M1, 6, OptForceMinBars, MinNoBars,
                                                                        MinSpacing, MaxSpacing, TempMyCompressionFiberSide)
                        Else
                            ' The nominal design failed, so that side has no list and the function
                            ' returns False.
                            Exit Function
                        End If
                    End If 'ENF IF IsInterested_FLEXURE_2_Combo_Solved
                    ' Zero or positive-moment options go into OP_AsPlaced_List_M2 and the _M2
                    ' arrays, which become the second list, labelled bottom reinforcement, and use
                    ' the width chosen above for that side.
                    If IsInterested_FLEXURE_1_Combo_Solved Then
                        ReturnRequiredBarsAreaListWithMinMaxSpacing(MaximumMxxM1, False, MySizeStandard,
                                                                    MinRebMaxMin,
                                                                    MaxRebMaxMin, MinReb, MaxReb,
                                                                    OP_AsPlaced_List_M2, OP_RebarIndex_List_M2,
                                                                    OP_No_Of_Bars_List_M2, 6, OptForceMinBars,
                                                                    MinNoBars, MinSpacing, MaxSpacing,
                                                                    TempMyTensionFiberSide)
                    Else
                        ' Same nominal design as above, for the case where no combination had a
                        ' zero or positive moment.
                        i = 0
                        Mdesign.Mxx = 2 * MyFS(i)
                        Mdesign.N = MyL(i).P * MyFS(i)
                        'I have included the N in the DirectCalculate
                        ResultIsPosM1(i) = ConcreteSectionDirect_Calculate_As_req(ST_Concrete, TempMxxS(i), MyI, MOD_Concrete.
                        ConcreteCodes(CodeIndex), Mdesign, MyXML_Sol, OptCheckStirrupsNo, False, TempMxx1(i),
                        ASreqIsPosM1(i),
                        CodeIndex, MREB, MCONC, MyI, TreatAsSlab, -1, False)
                        If ResultIsPosM1(i) = False Then
                            SolveForceMx_1_One_Combo_Solved = False
                        Else
                            MaximumMxxM1 = Max(MaximumMxxM1, ASreqIsPosM1(i))
                        End If
                        If SolveForceMx_1_One_Combo_Solved = True Then
                            ReturnRequiredBarsAreaListWithMinMaxSpacing(MaximumMxxM1, False, MySizeStandard,
                                                                        MinRebMaxMin,
                                                                        MaxRebMaxMin, MinReb, MaxReb,
                                                                        OP_AsPlaced_List_M2, OP_RebarIndex_List_M2,
                                                                        OP_No_Of_Bars_List_M2, 6, OptForceMinBars,
                                                                        MinNoBars, MinSpacing, MaxSpacing,
                                                                        TempMyTensionFiberSide)
                        Else
                            Exit Function
                        End If
                    End If 'ENF IF IsInterested_FLEXURE_1_Combo_Solved
                    '    
                    If OP_AsPlaced Is Nothing OrElse OP_AsPlaced_List_M2 Is Nothing Then
                        Exit Function
                    End If
                    ' Both lists are sorted by ascending placed area and cut to at most 11
                    ' entries. Indices, counts and areas stay aligned, so a form index maps
                    ' straight back to a catalog bar.
                    SortReinforcementOptionsList(OP_RebarIndex_List_M1, OP_AsPlaced, OP_No_Of_Bars_List_M1, 10)
                    SortReinforcementOptionsList(OP_RebarIndex_List_M2, OP_AsPlaced_List_M2, OP_No_Of_Bars_List_M2, 10)
                    GenerateReinforcementOptionStrings(OP_AsPlaced, OP_No_Of_Bars_List_M1, OP_RebarIndex_List_M1, MyI, NODescriptionList)
                    GenerateReinforcementOptionStrings(OP_AsPlaced_List_M2, OP_No_Of_Bars_List_M2,
                                                       OP_RebarIndex_List_M2, MyI, NODescriptionList2)
                    'Moved here due to the selection option
                    SectionHeightDx = Math.Round(ST_Concrete.Bf, MyI.RoundDX) & MyI.UnitD
                    TitleDescription = "Select reinforcement for concrete member over:" & SectionHeightDx & AddDescribe
                    TempStringL = "Top reinforcement (or left side)"
                    TempTitle2 = "Bottom reinforcement (or right side)"
                    ' The form shows both lists and returns one index per list through MyVAL and
                    ' MyVAL2; a negative index means that side was left unchosen.
                    FrmSct = New FRM_OptimizeSlabsSelect(NODescriptionList, TitleDescription, TempStringL, 0,
                                                         NODescriptionList2, TempTitle2, 0)
                    iClosestSteelOption = FrmSct.MyVAL
                    NclosestOption2 = FrmSct.MyVAL2
                    '
                    If iClosestSteelOption >= 0 Then
                        ' Size, name, standard and bar count all come from the same option index,
                        ' so the top layer matches the line the user picked.
                        MyS.RStop(0).R.Ast = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(iClosestSteelOption)).Ast
                        MyS.RStop(0).R.D = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(iClosestSteelOption)).D
                        MyS.RStop(0).R.Name = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(iClosestSteelOption)).Name
                        MyS.RStop(0).R.Standard = MOD_Concrete.Rebars(OP_RebarIndex_List_M1(iClosestSteelOption)).Standard
                        MyS.RStop(0).N = OP_No_Of_Bars_List_M1(iClosestSteelOption)
                        ReturnResult = True
                    End If
                    '
                    If NclosestOption2 >= 0 Then
                        ' The bottom choice is applied independently of the top one, so the result
                        ' is True if either side was chosen.
                        MyS.RSbot(0).R.Ast = MOD_Concrete.Rebars(OP_RebarIndex_List_M2(NclosestOption2)).Ast
                        MyS.RSbot(0).R.D = MOD_Concrete.Rebars(OP_RebarIndex_List_M2(NclosestOption2)).D
                        MyS.RSbot(0).R.Name = MOD_Concrete.Rebars(OP_RebarIndex_List_M2(NclosestOption2)).Name
                        MyS.RSbot(0).R.Standard = MOD_Concrete.Rebars(OP_RebarIndex_List_M2(NclosestOption2)).Standard
                        MyS.RSbot(0).N = OP_No_Of_Bars_List_M2(NclosestOption2)
                        ReturnResult = True
                    End If
                End If
            End If 'End If part for Circular VS square\rectangular settions
            '
            Return ReturnResult
        End Function
        'End of code
        '.........................................................................
        '.........................................................................
        '....................................................................
        Public Sub ReturnRequiredBarsAreaList(ByRef AsRequiredMin As Double, ByRef IsCircularB As Boolean, ByRef MySizeStandard As Integer,
                                              ByRef MinRebBot As Double, ByRef MaxRebBot As Double,
                                              ByRef MinReb As Double, ByRef MaxReb As Double, ByRef Aplaced() As Double,
                                              ByRef REBindex() As Integer, ByRef NbarsPlaced() As Integer, ByRef NbarsMinCircular As Integer,
                                              ByRef OptForceMinNoBars As Boolean, ByRef MinNoBars As Integer,
                                              Optional ByVal MaxNumberOfBars As Integer = -1, Optional ByVal UseRebarsOnly As Boolean = True)
            'MaxNumberOfBars allows to select from a number smaller than or eqial to the number
            '..............................................................................................
            'PART 2: And find out the reinforcement tha is more suitable then use the calculate the No requsired...
            Dim K As Integer
            ' Fills three parallel arrays with one entry per qualifying catalog bar: its catalog
            ' index, the bar count that Return_NBars gives for AsRequiredMin and that bar's area,
            ' and the placed area count·Ast (for example, 5 bars of 201 give 1005). The arrays
            ' grow by ReDim Preserve from index 0, overwriting and trimming earlier contents; if
            ' no bar qualifies, they are left as passed in. The four branches are capped or
            ' uncapped by MaxNumberOfBars, each split into circular and non-circular.
            Dim i As Integer
            Dim TempInteger2 As Integer = -1

            ' The default negative MaxNumberOfBars means no cap on the bar count.
            If MaxNumberOfBars < 0 Then
                If Not IsCircularB Then
                    Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                    For K = 0 To UBMRebars
                        If UseRebarsOnly Then
                            ' With UseRebarsOnly, mesh entries are skipped one at a time.
                            If MOD_Concrete.Rebars(K).IsMesh Then Continue For
                        End If
                        If MySizeStandard = E_Standards.UNDEFINED Or MOD_Concrete.Rebars(K).Standard = MySizeStandard _
                        Or System.Math.Min(MOD_Concrete.Rebars(K).Standard, MySizeStandard) = E_Standards.Both Then
                            If MOD_Concrete.Rebars(K).D >= MinRebBot And
                                  MOD_Concrete.Rebars(K).D <= MaxRebBot Then
                                ' Non-circular bars must meet both diameter ranges, and the count
                                ' is raised to MinNoBars only when OptForceMinNoBars is set.
                                If MOD_Concrete.Rebars(K).D >= MinReb And
                                MOD_Concrete.Rebars(K).D <= MaxReb Then
                                    'Return the corresponding reinforcement, of the same size as the minimum top
                                    TempInteger2 = TempInteger2 + 1
                                    ReDim Preserve Aplaced(TempInteger2)
                                    ReDim Preserve REBindex(TempInteger2)
                                    ReDim Preserve NbarsPlaced(TempInteger2)

                                    REBindex(TempInteger2) = K
                                    ' The options are built by bar size: each size gets its own
                                    ' count for the same required area, so the options differ in
                                    ' both count and placed area.
                                    NbarsPlaced(TempInteger2) = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(K).Ast)
                                    If OptForceMinNoBars Then
                                        NbarsPlaced(TempInteger2) = Math.Max(NbarsPlaced(TempInteger2), MinNoBars)
                                    End If
                                    Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(K).Ast
                                End If
                            End If
                        End If
                    Next 'K
                Else 'If Not IsCircularB Then
                    Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                    For i = 0 To UBMRebars
                        If UseRebarsOnly Then
                            ' In this branch the first mesh entry ends the scan, so catalog
                            ' entries after it are not considered.
                            If MOD_Concrete.Rebars(i).IsMesh Then Exit For
                        End If
                        If MOD_Concrete.Rebars(i).Standard = MySizeStandard Or MySizeStandard = E_Standards.UNDEFINED _
                        Or System.Math.Min(MOD_Concrete.Rebars(i).Standard, MySizeStandard) = E_Standards.Both Then
                            If MOD_Concrete.Rebars(i).D >= MinReb And
                                             MOD_Concrete.Rebars(i).D <= MaxReb Then
                                'Return the corresponding reinforcement, of the same size as the minimum top
                                TempInteger2 = TempInteger2 + 1
                                ReDim Preserve Aplaced(TempInteger2)
                                ReDim Preserve REBindex(TempInteger2)
                                ReDim Preserve NbarsPlaced(TempInteger2)

                                REBindex(TempInteger2) = i
                                'if circular then we need at least 3 and prefer 4 ...
                                NbarsPlaced(TempInteger2) = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(i).Ast)
                                ' Circular counts are raised to NbarsMinCircular whatever
                                ' OptForceMinNoBars says; the optimizer passes 6, so a need of 4
                                ' bars becomes 6.
                                NbarsPlaced(TempInteger2) = Math.Max(NbarsPlaced(TempInteger2), NbarsMinCircular)
                                Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(i).Ast
                            End If
                        End If
                    Next 'i
                End If
            Else
                'when Max number of bars <> -1
                Dim NPlaced As Integer
                If Not IsCircularB Then
                    Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                    For K = 0 To UBMRebars
                        If UseRebarsOnly Then
                            ' Here too, the first mesh entry ends the scan.
                            If MOD_Concrete.Rebars(K).IsMesh Then Exit For
                        End If
                        If MySizeStandard = E_Standards.UNDEFINED Or MOD_Concrete.Rebars(K).Standard = MySizeStandard _
                        Or System.Math.Min(MOD_Concrete.Rebars(K).Standard, MySizeStandard) = E_Standards.Both Then
                            If MOD_Concrete.Rebars(K).D >= MinRebBot And
                                  MOD_Concrete.Rebars(K).D <= MaxRebBot Then
                                If MOD_Concrete.Rebars(K).D >= MinReb And
                                MOD_Concrete.Rebars(K).D <= MaxReb Then
                                    'Return the corresponding reinforcement, of the same size as the minimum top
                                    NPlaced = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(K).Ast)
                                    If OptForceMinNoBars Then NPlaced = Math.Max(NPlaced, MinNoBars)
                                    ' A bar size whose count exceeds the cap is dropped rather
                                    ' than clipped; with a cap of 8, a size needing 10 bars gives
                                    ' no entry.
                                    If Not NPlaced > MaxNumberOfBars Then
                                        TempInteger2 = TempInteger2 + 1
                                        ReDim Preserve Aplaced(TempInteger2)
                                        ReDim Preserve REBindex(TempInteger2)
                                        ReDim Preserve NbarsPlaced(TempInteger2)

                                        REBindex(TempInteger2) = K
                                        NbarsPlaced(TempInteger2) = NPlaced
                                        Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(K).Ast
                                    End If
                                End If
                            End If
                        End If
                    Next 'K
                Else 'If Not IsCircularB Then
                    Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                    For i = 0 To UBMRebars
                        If UseRebarsOnly Then
                            ' In the capped circular branch, mesh entries are skipped one at a
                            ' time instead of ending the scan.
                            If MOD_Concrete.Rebars(i).IsMesh Then Continue For
                        End If
                        If MOD_Concrete.Rebars(i).Standard = MySizeStandard Or MySizeStandard = E_Standards.UNDEFINED _
                        Or System.Math.Min(MOD_Concrete.Rebars(i).Standard, MySizeStandard) = E_Standards.Both Then
                            If MOD_Concrete.Rebars(i).D >= MinReb And
                                             MOD_Concrete.Rebars(i).D <= MaxReb Then
                                'Return the corresponding reinforcement, of the same size as the minimum top
                                'if circular then we need at least 3 and prefer 4 ...
                                NPlaced = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(i).Ast)
                                ' The circular minimum is applied before the cap check, so a cap
                                ' below NbarsMinCircular rejects every size.
                                NPlaced = Math.Max(NPlaced, NbarsMinCircular)
                                If Not NPlaced > MaxNumberOfBars Then
                                    TempInteger2 = TempInteger2 + 1
                                    ReDim Preserve Aplaced(TempInteger2)
                                    ReDim Preserve REBindex(TempInteger2)
                                    ReDim Preserve NbarsPlaced(TempInteger2)

                                    REBindex(TempInteger2) = i
                                    NbarsPlaced(TempInteger2) = NPlaced
                                    Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(i).Ast
                                End If
                            End If
                        End If
                    Next 'i
                End If 'End If part for select circular etc.

            End If
        End Sub
        '....................................................................
        Public Sub ReturnRequiredBarsAreaListWithMinMaxSpacing(ByRef AsRequiredMin As Double, ByRef IsCircularB As Boolean, ByRef MySizeStandard As Integer,
                                              ByRef MinRebBot As Double, ByRef MaxRebBot As Double,
                                              ByRef MinReb As Double, ByRef MaxReb As Double, ByRef Aplaced() As Double,
                                              ByRef REBindex() As Integer, ByRef NbarsPlaced() As Integer, ByRef NbarsMinCircular As Integer,
                                              ByRef OptForceMinNoBars As Boolean, ByRef MinNoBars As Integer,
                                              Optional ByVal MinSpacing As Double = -1, Optional ByVal MaxSpacing As Double = -1,
                                               Optional ByRef SectionWidth As Double = -1)
            'MinSpacing and MaxSpacing allows to select reinforced sections with minimum and maximum spacing between the bars
            '..............................................................................................
            'PART 2: And find out the reinforcement tha is more suitable then use the calculate the No requsired...
            Dim K As Integer
            ' Builds the same parallel arrays as ReturnRequiredBarsAreaList, without a count cap
            ' or a mesh filter. For non-circular sections it also drops bar sizes whose spacing,
            ' SectionWidth divided by the bar count, falls outside MinSpacing to MaxSpacing. Each
            ' limit applies only when both it and SectionWidth are positive.
            Dim i As Integer, TempDouble As Double
            Dim TempInteger2 As Integer = -1

            If Not IsCircularB Then
                Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                For K = 0 To UBMRebars
                    If MySizeStandard = E_Standards.UNDEFINED Or MOD_Concrete.Rebars(K).Standard = MySizeStandard _
                        Or System.Math.Min(MOD_Concrete.Rebars(K).Standard, MySizeStandard) = E_Standards.Both Then
                        If MOD_Concrete.Rebars(K).D >= MinRebBot And
                                  MOD_Concrete.Rebars(K).D <= MaxRebBot Then
                            If MOD_Concrete.Rebars(K).D >= MinReb And
                                MOD_Concrete.Rebars(K).D <= MaxReb Then
                                'Return the corresponding reinforcement, of the same size as the minimum top
                                Dim NPlaced As Integer = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(K).Ast)
                                If OptForceMinNoBars Then
                                    NPlaced = Math.Max(NPlaced, MinNoBars)
                                End If
                                'Now lets check the separation of the bars
                                Dim AllowAreaPush As Boolean = True
                                ' With a width of 1000 and 5 bars the spacing is 200; for
                                ' MinSpacing 100 and MaxSpacing 150 that size is rejected because
                                ' 200 > 150, while 8 bars give 125 and pass. A count of 0 makes
                                ' the Double division infinite, which passes the minimum test and
                                ' fails any positive maximum.
                                If MinSpacing > 0 And SectionWidth > 0 Then
                                    TempDouble = SectionWidth / NPlaced
                                    If TempDouble < MinSpacing Then AllowAreaPush = False
                                End If
                                If MaxSpacing > 0 And SectionWidth > 0 Then
                                    TempDouble = SectionWidth / NPlaced
                                    If TempDouble > MaxSpacing Then AllowAreaPush = False
                                End If
                                '****************************************************************
                                If AllowAreaPush Then
                                    ' Only passing sizes take a slot, so the output position
                                    ' differs from the catalog position, and REBindex keeps the
                                    ' link.
                                    TempInteger2 = TempInteger2 + 1
                                    ReDim Preserve Aplaced(TempInteger2)
                                    ReDim Preserve REBindex(TempInteger2)
                                    ReDim Preserve NbarsPlaced(TempInteger2)

                                    REBindex(TempInteger2) = K
                                    NbarsPlaced(TempInteger2) = NPlaced
                                    Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(K).Ast
                                End If
                            End If
                        End If
                    End If
                Next 'K
            Else 'If Not IsCircularB Then
                ' Circular sections skip the spacing test and OptForceMinNoBars, and only raise
                ' the count to NbarsMinCircular.
                Dim UBMRebars As Integer = MOD_Concrete.Rebars.GetUpperBound(0)
                For i = 0 To UBMRebars
                    If MOD_Concrete.Rebars(i).Standard = MySizeStandard Or MySizeStandard = E_Standards.UNDEFINED _
                        Or System.Math.Min(MOD_Concrete.Rebars(i).Standard, MySizeStandard) = E_Standards.Both Then
                        If MOD_Concrete.Rebars(i).D >= MinReb And
                                         MOD_Concrete.Rebars(i).D <= MaxReb Then
                            'Return the corresponding reinforcement, of the same size as the minimum top
                            TempInteger2 = TempInteger2 + 1
                            ReDim Preserve Aplaced(TempInteger2)
                            ReDim Preserve REBindex(TempInteger2)
                            ReDim Preserve NbarsPlaced(TempInteger2)

                            REBindex(TempInteger2) = i
                            'if circular then we need at least 3 and prefer 4 ...
                            NbarsPlaced(TempInteger2) = Return_Nbars(AsRequiredMin, MOD_Concrete.Rebars(i).Ast)
                            NbarsPlaced(TempInteger2) = Math.Max(NbarsPlaced(TempInteger2), NbarsMinCircular)
                            Aplaced(TempInteger2) = NbarsPlaced(TempInteger2) * MOD_Concrete.Rebars(i).Ast
                        End If
                    End If
                Next 'i
            End If
        End Sub
        '....................................................................
        Public Sub SortReinforcementOptionsList(ByRef MyRebIndex() As Integer, ByRef MyArea() As Double, ByRef Nrebars() As Integer, ByRef nMax As Integer)
            ' Exchange sort by ascending MyArea. Every swap also moves the bar index and count at
            ' the same positions, keeping the three arrays aligned, and equal areas are never
            ' swapped with each other.
            Dim I As Integer
            'Now sort the reinforcement
            Dim IM As Integer = MyArea.GetUpperBound(0)
            ' A single option needs neither sorting nor trimming.
            If IM = 0 Then Exit Sub
            Dim J As Integer
            For I = 0 To IM - 1
                For J = I + 1 To IM
                    If MyArea(J) < MyArea(I) Then
                        SwapValues(MyArea(J), MyArea(I))
                        SwapValues(MyRebIndex(J), MyRebIndex(I))
                        SwapValues(Nrebars(J), Nrebars(I))
                    End If
                Next
            Next
            ' Keeps indices 0 to nMax, that is nMax + 1 entries; with 15 options and nMax 10, the
            ' 11 smallest areas remain.
            If IM > nMax Then
                ReDim Preserve MyArea(nMax)
                ReDim Preserve MyRebIndex(nMax)
                ReDim Preserve Nrebars(nMax)
            End If
        End Sub
        '....................................................................
        Public Sub GenerateReinforcementOptionStrings(ByRef MyArea() As Double, ByRef Nbars() As Integer, ByRef RebIndex() As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDesList() As String)
            ' One display line per option in array order, so the index the form returns addresses
            ' the same entry in the area, count and bar-index arrays; ReDim replaces whatever
            ' MyDesList held.
            Dim I As Integer
            Dim IM As Integer = MyArea.GetUpperBound(0)
            ReDim MyDesList(IM)
            For I = 0 To IM
                MyDesList(I) = GenerateSimpleReinformentOptionString(MyArea(I), Nbars(I), MOD_Concrete.Rebars(RebIndex(I)), MyI)
            Next
        End Sub
        '....................................................................
        Public Function GenerateSimpleReinformentOptionString(ByRef MyArea As Double, ByRef Nbars As Integer, ByRef R As MOD_Concrete.Rebar, ByRef MyI As MODprojectInfo.ProjectInformation) As String
            ' Builds "Asteel= " plus the area rounded to RoundA decimals and the area unit, pads
            ' that to Code_EC2_Finish characters so the bar text lines up across options, then
            ' appends the bar count and bar name; PadRight leaves longer text as it is.
            Dim TempS As String = ""

            TempS = "Asteel= " & Math.Round(MyArea, MyI.RoundA) & " " & MyI.UnitA
            TempS = TempS.PadRight(Code_EC2_Finish)
            TempS = TempS & ": Reinforcement= " & Nbars & " " & R.Name & " bars"
            '
            Return TempS
        End Function
#End Region

        Public Function Return_CRDC(ByRef gc As Double, ByRef TempS As String,
                  ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ' Returns 0.18 divided by gc; for example, gc = 1.5 gives 0.12, and gc = 0 gives an
            ' infinite Double. The value is also appended as a line to TempS, which the caller
            ' keeps because TempS is ByRef.
            Dim CHd_CDd As Double = 0.18 / gc

            TempS = TempS & "CRd,c = 0.18 γc = " & CHd_CDd & vbNewLine

            ' When equations are shown, the same value is also added to the XML result as the
            ' fraction 0.18 over γc, rounded to 3 decimals.
            If Version_Show_Equations Then
                With MyXML
                    .Add_TwoParameterFraction("C", "Rd,c", "0.18", "", GREEK_GAMMA, "c", Math.Round(CHd_CDd, 3), " ")
                End With
            End If
            Return CHd_CDd
        End Function

    End Class


End Module
End Namespace
