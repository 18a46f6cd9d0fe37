' Keeps the design-section array consistent and post-processes sections that have two walls.
' Swapping two sections exchanges their data, then rewrites every link index so each link still
' reaches the section it pointed at before. For a section with a right wall, each stage gets its
' soil code. The support forces that cross between the walls are then reversed on one wall, and
' that wall's toe safety factors are rebuilt from its driving and resisting forces. A lookup finds
' a section linked to a given base that uses one soil code index and case in every stage.
Imports DEEPEX2014.MOD_DesignSectionClass
Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Despite the name, this exchanges the two entries rather than shifting the entries between
    ''' them. Link data is captured first because the copies overwrite it. All three copies use the
    ''' same flag set, so both entries receive the same kinds of data. Example with three sections,
    ''' swapping 0 and 2 while section 1 links to 0: the last loop rewrites section 1's link to 2,
    ''' so it still follows the moved data.
    ''' </summary>
    Public Sub MoveDesignSection(ByRef DS() As DesignSection, ByRef IndexInitial As Integer, ByRef IndexNew As Integer,
                                 ByRef P3 As Project3D_Deep)
        Dim MyN As Integer
        Dim UB As Integer = DS.GetUpperBound(0)
        ' A single-section array, identical indices, or either index outside 0..UB leaves the
        ' array untouched.
        If UB = 0 Then Exit Sub
        If IndexNew = IndexInitial Then Exit Sub
        If IndexNew < 0 Or IndexNew > UB Then Exit Sub
        If IndexInitial < 0 Or IndexInitial > UB Then Exit Sub
        Dim TempDS As DesignSection = Nothing
        ' Snapshot of every entry's link index and link flag, taken before any copy can overwrite
        ' them.
        Dim TempLI(UB) As Integer
        Dim TempBoolken1(UB) As Boolean
        For MyN = 0 To UB
            TempLI(MyN) = DS(MyN).LinkIndex
            TempBoolken1(MyN) = DS(MyN).LinkToDesignSection
        Next
        'Move items to temp
        DS(IndexNew).Copy_DesignSection(TempDS, True, True, True, True, True, True, True, True, True, True, False, True, True, P3)
        ' TempDS already holds IndexNew's data, so after this line and the next the two entries
        ' have traded contents.
        DS(IndexInitial).Copy_DesignSection(DS(IndexNew), True, True, True, True, True, True, True, True, True, True, False, True, True, P3)
        TempDS.Copy_DesignSection(DS(IndexInitial), True, True, True, True, True, True, True, True, True, True, False, True, True, P3)
        ' Remap the snapshot so any stored link to one of the two positions now points to the
        ' other; with IndexInitial = 0 and IndexNew = 2, a stored 0 becomes 2.
        For MyN = 0 To UB
            If TempLI(MyN) = IndexInitial Then
                TempLI(MyN) = IndexNew
            ElseIf TempLI(MyN) = IndexNew Then
                TempLI(MyN) = IndexInitial
            End If
        Next
        ' The two moved entries then trade their snapshot values so each keeps its own link; the
        ' section that was at 2 and linked to 0 ends at 0, linked to 2.
        SwapValues(TempLI(IndexNew), TempLI(IndexInitial))
        SwapValues(TempBoolken1(IndexNew), TempBoolken1(IndexInitial))
        'Now swap indices
        DS(IndexNew).LinkIndex = TempLI(IndexNew)
        DS(IndexNew).LinkToDesignSection = TempBoolken1(IndexNew)
        DS(IndexInitial).LinkIndex = TempLI(IndexInitial)
        DS(IndexInitial).LinkToDesignSection = TempBoolken1(IndexInitial)
        ' The other entries were not copied, so their live link indices are remapped directly; the
        ' two moved entries were already set from the snapshot and are skipped.
        For MyN = 0 To DS.GetUpperBound(0)
            If MyN <> IndexNew And MyN <> IndexInitial Then
                If DS(MyN).LinkIndex = IndexInitial Then
                    DS(MyN).LinkIndex = IndexNew
                ElseIf DS(MyN).LinkIndex = IndexNew Then
                    DS(MyN).LinkIndex = IndexInitial
                Else

                End If
            Else

            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs the two-wall adjustment for every stage from 0 through GetNumberOfStages inclusive,
    ''' refilling the user code for the chosen index each time. AlreadyAdjustedB and MyFSfactor go
    ''' ByRef into every call, so a change made in one stage carries to the next. UseSpringsB
    ''' arrives in DeadManWallAdjust as its UseParatieResultsB argument.
    ''' </summary>
    Public Sub ExamineDeadManWallSafetyFactors(ByRef DS As DesignSection, OptionAdjustMomentsB As Boolean, ByRef MyB As Boring, ByRef SoilCodeIndex1 As Integer, ByRef SoilCodeCase1 As Integer, ByRef EchoString As String, ByRef MySpaceS As String, ByRef UseSpringsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
        Dim TempUserCode As New General_SoilCode
        Dim AlreadyAdjustedB As Boolean = False
        Dim MyFSfactor As Double = 1.0
        TempUserCode.ResetCases(0)
        For MyN = 0 To DS.GetNumberOfStages
            Call DS.Return_TempUserCode(MyN, SoilCodeIndex1, TempUserCode)
            DeadManWallAdjust(MyN, DS, OptionAdjustMomentsB, MyB, TempUserCode, SoilCodeCase1, AlreadyAdjustedB, MyFSfactor, EchoString, UseSpringsB, MySpaceS, OptRecordXML, MySoils, P3)
        Next
    End Sub

    ''' <summary>
    ''' Reverses the forces of supports that span both walls on one wall of a stage, then recomputes
    ''' that wall's toe safety factors. When SteppedWalls_ImpactFactor leaves CheckDeadmenAdjust
    ''' true, the wall in Staging(0) is handled; otherwise the wall in Staging(1) is. Each branch
    ''' acts only when that wall's left and right low surface elevations are exactly equal and the
    ''' first crossing support sits at or below that elevation. Any exception is swallowed, and
    ''' changes made before the failure stay in place.
    ''' </summary>
    Public Sub DeadManWallAdjust(ByRef MyN As Integer, ByRef DS As DesignSection, OptionAdjustMomentsB As Boolean, ByRef MyB As Boring, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef UseParatieResultsB As Boolean, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
        '20170728 determine if my wall is laterally loaded (not deadman), then adjust deadman forces accordingly
        'Due to the complexity of the problem, this subroutine is limited to single stage walls
        'first determine if both walls are single stage walls...
        'Note unit wall support type is not considered.  If a unit wall is laterally loaded by deadmen, that assumption will stand.
        Dim CheckDeadmenAdjust As Boolean = False
        Dim FxAdjustForceMain As Double = 1.0
        Dim FxAdjustForceDeadman As Double = 1.0
        Dim numsupportsinteger() As Integer
        Dim numsupports, a As Integer
        Dim ImpactFactor As Double
        Dim S1_Y_LO_L As Double
        Dim S1_Y_LO_R As Double
        Dim S2_Y_LO_L As Double
        Dim S2_Y_LO_R As Double
        Dim WeakDsafety As Double
        Dim DM_tip As Double
        Dim ToeFSpas_FD As Double
        Dim ToeFSpas_FR As Double
        ' Computed before the right-wall check and used as the net-water option in the toe
        ' calculation.
        Dim UseNetWaterB As Boolean = MOD_Stages.UseNetWaterMethod(DS.Staging(0).S(MyN), TempUserCode.S(0))
        Dim PreviousStabilized As Boolean = False
        ' Undrained stages are passed to the toe calculation as previously stabilized.
        If DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
            PreviousStabilized = True
        End If

        If DS.UseRightWall = False Then Exit Sub 'only adjust for deadman wall if two walls are present

        Try
            numsupports = -1
            ' Collect the indices of supports that are active in this stage and whose two ends sit
            ' on different walls. numsupports ends as the last filled index, or -1 when no support
            ' qualifies.
            For a = 0 To DS.Supports.Count - 1
                If DS.Supports(a).IsActive(MyN) = True Then
                    If DS.Supports(a).WallIndex >= 0 And DS.Supports(a).WallIndexEnd >= 0 Then
                        If DS.Supports(a).WallIndex <> DS.Supports(a).WallIndexEnd Then
                            numsupports = numsupports + 1
                            ReDim Preserve numsupportsinteger(numsupports)
                            numsupportsinteger(numsupports) = a
                        End If
                    End If
                End If
            Next

            If numsupports < 0 Then Exit Sub       'no supports are present to transfer deadman forces

            ' Low elevations are the last point of the left surface and the first point of the
            ' right surface, taken for each of the two stagings.
            S1_Y_LO_L = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
            S1_Y_LO_R = DS.Staging(0).S(MyN).SurfaceR(0).Y
            S2_Y_LO_L = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
            S2_Y_LO_R = DS.Staging(1).S(MyN).SurfaceR(0).Y
            '20170728 we want to convert passive resisting force into a driving force on the deadman if the laterally loaded wall is in passive
            '20170902  assume that we do not follow the same procedure if a rigid body deadman is being analyzed at the same time as the lateral wall  >>
            CheckDeadmenAdjust = True
            Dim ImpactXML As New MOD_XmlResults.MyXML_Result
            ImpactFactor = DeepCalculator.SteppedWalls_ImpactFactor(MyN, DS.Staging(0).MyWall, DS.Staging(1).MyWall, DS.Staging(0).S(MyN), DS.Staging(1).S(MyN), CheckDeadmenAdjust, EchoString, MySpaceS, OptRecordXML, ImpactXML, DS.ProjectInfo)
            If CheckDeadmenAdjust Then
                ' In this branch the impact rows go to Staging(1)'s XML; the other branch writes
                ' them to Staging(0)'s.
                If OptRecordXML Then DS.Staging(1).S(MyN).MyXML.MyRow.AddRange(ImpactXML.MyRow)
                '20170708
                If S1_Y_LO_L = S1_Y_LO_R Then
                    If DS.Supports(numsupportsinteger(0)).Z <= S1_Y_LO_L Then 'only adjust if 'type1' wale at top of stage 1 is above the tip of stage 1

                        'INVESTIGATE LOCATION SUPPORTED WALL IS PASSIVE WITH RESPECT TO DESIGN WALL
                        'AND is ACTIVE with respect to 'DEADMAN WALL'
                        If UseParatieResultsB = False Then
                            'zero ALL supports that are present in Active zone of Design wall..just in case...only one wale should be present up to this point

                            For a = 0 To numsupports
                                ' Only supports that start on wall 0 at or below the low elevation
                                ' are changed. FxST and Fx first take FxEND, then FxST is negated,
                                ' and Fx is negated too unless Type is 0. Example with FxEND = 50:
                                ' FxST becomes -50, and Fx becomes -50, or +50 for a Type 0
                                ' support.
                                If DS.Supports(numsupportsinteger(a)).Z <= S1_Y_LO_L Then
                                    If DS.Supports(numsupportsinteger(a)).WallIndex = 0 Then
                                        DS.Supports(numsupportsinteger(a)).FxST(MyN) = DS.Supports(numsupportsinteger(a)).FxEND(MyN)
                                        DS.Supports(numsupportsinteger(a)).Fx(MyN) = DS.Supports(numsupportsinteger(a)).FxEND(MyN)
                                        DS.Supports(numsupportsinteger(a)).FxST(MyN) *= -1.0 * FxAdjustForceMain
                                        FxAdjustForceDeadman = FxAdjustForceMain
                                        If DS.Supports(numsupportsinteger(a)).Type = 0 Then
                                            FxAdjustForceDeadman = -FxAdjustForceMain
                                        End If
                                        DS.Supports(numsupportsinteger(a)).Fx(MyN) *= -1.0 * FxAdjustForceDeadman
                                    End If
                                End If
                            Next

                            ' The rotation factor is set high before the passive toe calculation;
                            ' the ratio computed below overwrites it.
                            DS.Staging(0).S(MyN).ToeFSrot = 100.0
                            DS.Staging(0).S(MyN).Use_FS_PAS = True
                            ' Holds one value per elevation of the result grid; Place_LineLoadQ
                            ' fills it and it is stored as stage MyN's row of QL.
                            Dim SingleRow() As Double = New Double(DS.Staging(0).Wres.RES.EL.GetUpperBound(0)) {}

                            Call Place_LineLoadQ(MyN, SingleRow, DS.Staging(0).Wres, DS.Staging(0).S(MyN), DS.Water(0, MyN), MyB, S1_Y_LO_L, -1, 0, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
                            Array_TransferSingleRowToDoubleArray(SingleRow, DS.Staging(0).Wres.QL, MyN)
                            'tip theory no water removed from weak side
                            Dim BaseResistance As Double
                            ' BaseResistance stays at zero unless the stage asks for base
                            ' resistance in the toe factor.
                            If DS.Staging(0).S(MyN).UseBaseResistanceInToeFS = True Then
                                Dim Tool As New ToeBaseResistanceCalculator
                                BaseResistance = Tool.BaseResistance(MyN, DS.Staging(0).S(MyN), DS.Staging(0).Wres, DS, MyB, 0, MySoils, TempUserCode, DS.Staging(0).S(MyN).MyXML, True, DS.Staging(0).MyWall, P3)
                            End If
                            ' The stage's ToeFSpas_Fdr and ToeFSpas_Fres are passed in and read
                            ' back afterwards as the base driving and resisting forces. DM_tip
                            ' from this call becomes ReqToe, and WeakDsafety is replaced by the
                            ' ratio below.
                            WeakDsafety = MOD_DeepCalculator.FS_Toe_MULTI_PAS_TOTAL(MyN, DS.Staging(0).Wres, DS.Staging(0).S(MyN), -1, numsupportsinteger(numsupports), SingleRow, S1_Y_LO_L, 0, DM_tip, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterB, DS.Staging(0).S(MyN).ToeFSpas_Fdr, DS.Staging(0).S(MyN).ToeFSpas_Fres, EchoString, MySpaceS, DS.Staging(0).S(MyN).UseWallAxial, DS.Staging(1).S(MyN).MyXML, PreviousStabilized, BaseResistance, DS.Staging(0).MyWall, DS.ProjectInfo)

                            ToeFSpas_FD = DS.Staging(0).S(MyN).ToeFSpas_Fdr
                            ' Each collected support adds minus its FxST, scaled by the wall's S
                            ' over the support's S. Because FxST was negated above, an adjusted
                            ' support adds its FxEND. Example: wall S 2, support S 4, FxEND 50
                            ' gives FxST -50 and adds 25.
                            For a = 0 To numsupports
                                ToeFSpas_FD += -DS.Staging(0).MyWall.S * DS.Supports(numsupportsinteger(a)).FxST(MyN) / DS.Supports(numsupportsinteger(a)).S
                            Next
                            'mod_1.0.5 
                            ToeFSpas_FR = DS.Staging(0).S(MyN).ToeFSpas_Fres
                        Else
                            ' With Paratie results, the driving force is the active theory force
                            ' plus the first crossing support's Fx, scaled the same way. The
                            ' mobilized resisting force replaces the passive one.
                            ToeFSpas_FD = DS.Staging(0).S(MyN).FS_Active_Theory + DS.Staging(0).MyWall.S * DS.Supports(numsupportsinteger(0)).Fx(MyN) / DS.Supports(numsupportsinteger(0)).S
                            ToeFSpas_FR = DS.Staging(0).S(MyN).ToeFSmob_Fres
                        End If
                        Try
                            ' Ratio of resisting to driving force, or 0 when the driving force is
                            ' zero; for example 300 / 200 gives 1.5.
                            WeakDsafety = If(ToeFSpas_FD = 0.0, 0.0, ToeFSpas_FR / ToeFSpas_FD)
                        Catch ex As Exception
                            WeakDsafety = 0.0
                        End Try

                        ' The one ratio overwrites the passive, rotation, embedment and overall
                        ' toe factors alike, and the driving force kept is the support-adjusted
                        ' one.
                        DS.Staging(0).S(MyN).ToeFSpas_Fdr = ToeFSpas_FD
                        DS.Staging(0).S(MyN).ToeFSpas = WeakDsafety
                        DS.Staging(0).S(MyN).ToeFSrot = WeakDsafety
                        DS.Staging(0).S(MyN).ToeFSembed = WeakDsafety
                        DS.Staging(0).S(MyN).ToeFS = WeakDsafety
                        DS.Staging(0).S(MyN).ReqToe = DM_tip

                    End If
                End If
            Else
                If OptRecordXML Then DS.Staging(0).S(MyN).MyXML.MyRow.AddRange(ImpactXML.MyRow)
                ' Mirror of the branch above for the wall in Staging(1), with its own sign rules.
                If S2_Y_LO_L = S2_Y_LO_R Then
                    If DS.Supports(numsupportsinteger(0)).Z <= S2_Y_LO_L Then 'only adjust if 'type1' wale at top of stage 1 is above the tip of stage 1

                        'INVESTIGATE LOCATION SUPPORTED WALL IS PASSIVE WITH RESPECT TO DESIGN WALL
                        'AND is ACTIVE with respect to 'DEADMAN WALL'
                        If UseParatieResultsB = False Then
                            'zero ALL supports that are present in Active zone of Design wall..just in case...only one wale should be present up to this point

                            For a = 0 To numsupports
                                If DS.Supports(numsupportsinteger(a)).Z <= S2_Y_LO_L Then 'top of support
                                    ' Only wales running from wall 0 to wall 1 are changed. FxEND
                                    ' becomes -FxST, and Fx becomes -FxST for Type 0 or +FxST for
                                    ' any other type. Example with FxST = 40: FxEND = -40, and Fx
                                    ' = -40 for Type 0 or +40 otherwise.
                                    If DS.Supports(numsupportsinteger(a)).WallIndex = 0 And DS.Supports(numsupportsinteger(a)).WallIndexEnd = 1 Then
                                        'special condition where wales are spanning both walls

                                        FxAdjustForceMain = -1.0
                                        FxAdjustForceDeadman = FxAdjustForceMain
                                        If DS.Supports(numsupportsinteger(a)).Type <> 0 Then
                                            FxAdjustForceDeadman = -FxAdjustForceMain
                                        End If

                                        'adjust wall 1 end supports
                                        DS.Supports(numsupportsinteger(a)).FxEND(MyN) = FxAdjustForceMain * DS.Supports(numsupportsinteger(a)).FxST(MyN)
                                        'adjust wall 2 supports
                                        DS.Supports(numsupportsinteger(a)).Fx(MyN) = FxAdjustForceDeadman * DS.Supports(numsupportsinteger(a)).FxST(MyN)
                                    End If
                                End If
                            Next

                            DS.Staging(1).S(MyN).ToeFSrot = 100.0
                            DS.Staging(1).S(MyN).Use_FS_PAS = True
                            Dim SingleRow() As Double = New Double(DS.Staging(0).Wres.RES.EL.GetUpperBound(0)) {}
                            ' Sized from Staging(1)'s grid, matching the Wres passed to
                            ' Place_LineLoadQ.
                            SingleRow = New Double(DS.Staging(1).Wres.RES.EL.GetUpperBound(0)) {}
                            Call Place_LineLoadQ(MyN, SingleRow, DS.Staging(1).Wres, DS.Staging(1).S(MyN), DS.Water(1, MyN), MyB, S2_Y_LO_L, 1, 1, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
                            Array_TransferSingleRowToDoubleArray(SingleRow, DS.Staging(1).Wres.QL, MyN)
                            'tip theory no water removed from weak side
                            Dim BaseResistance As Double
                            If DS.Staging(1).S(MyN).UseBaseResistanceInToeFS = True Then
                                Dim Tool As New ToeBaseResistanceCalculator
                                BaseResistance = Tool.BaseResistance(MyN, DS.Staging(1).S(MyN), DS.Staging(1).Wres, DS, MyB, 1, MySoils, TempUserCode, DS.Staging(1).S(MyN).MyXML, True, DS.Staging(1).MyWall, P3)
                            End If

                            WeakDsafety = MOD_DeepCalculator.FS_Toe_MULTI_PAS_TOTAL(MyN, DS.Staging(1).Wres, DS.Staging(1).S(MyN), 1, numsupportsinteger(numsupports), SingleRow, S2_Y_LO_L, 0, DM_tip, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterB, DS.Staging(1).S(MyN).ToeFSpas_Fdr, DS.Staging(1).S(MyN).ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, DS.Staging(1).S(MyN).MyXML, PreviousStabilized, BaseResistance, DS.Staging(1).MyWall, DS.ProjectInfo)

                            ToeFSpas_FD = DS.Staging(1).S(MyN).ToeFSpas_Fdr
                            For a = 0 To numsupports
                                ' Here each crossing support adds its FxEND, scaled by the wall's
                                ' S over the support's S, which is the reverse sign of the other
                                ' branch.
                                ToeFSpas_FD += DS.Staging(1).MyWall.S * DS.Supports(numsupportsinteger(a)).FxEND(MyN) / DS.Supports(numsupportsinteger(a)).S
                            Next
                            'mod_1.0.5 
                            ToeFSpas_FR = DS.Staging(1).S(MyN).ToeFSpas_Fres
                        Else
                            ' Same Paratie-based driving and mobilized resisting forces as the
                            ' other branch, taken from Staging(1).
                            ToeFSpas_FD = DS.Staging(1).S(MyN).FS_Active_Theory + DS.Staging(1).MyWall.S * DS.Supports(numsupportsinteger(0)).Fx(MyN) / DS.Supports(numsupportsinteger(0)).S
                            ToeFSpas_FR = DS.Staging(1).S(MyN).ToeFSmob_Fres
                        End If
                        Try
                            WeakDsafety = If(ToeFSpas_FD = 0.0, 0.0, ToeFSpas_FR / ToeFSpas_FD)
                        Catch ex As Exception
                            WeakDsafety = 0.0
                        End Try

                        DS.Staging(1).S(MyN).ToeFSpas_Fdr = ToeFSpas_FD
                        DS.Staging(1).S(MyN).ToeFSpas = WeakDsafety
                        DS.Staging(1).S(MyN).ToeFSrot = WeakDsafety
                        DS.Staging(1).S(MyN).ToeFSembed = WeakDsafety
                        DS.Staging(1).S(MyN).ToeFS = WeakDsafety
                        DS.Staging(1).S(MyN).ReqToe = DM_tip

                    End If
                End If
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first section other than iBase that links to iBase, does not use multiple codes
    ''' on stage 0, and uses soil code CodeIndex with case CodeCase in every stage of its first
    ''' staging; otherwise returns -1. Example: sections 1 and 3 both link to 0, but section 1 has
    ''' case 1 in one stage while CodeCase is 0; section 3 matches throughout, so 3 is returned.
    ''' </summary>
    Public Function ReturnLinkedDSindexWithSameSoilCode(ByRef DS() As DesignSection, ByRef iBase As Integer, ByRef CodeIndex As Integer, ByRef CodeCase As Integer) As Integer
        Dim i, j As Integer
        Dim a As Integer = -1
        Dim UB As Integer = DS.GetUpperBound(0)
        ' A base that is itself linked to another section never has a match.
        If DS(iBase).LinkToDesignSection = True Then Return a
        For i = 0 To DS.GetUpperBound(0)
            If i <> iBase Then
                If DS(i).LinkToDesignSection And DS(i).LinkIndex = iBase Then
                    If DS(i).Staging(0).S(0).UseMultipleCodes Then Continue For
                    Dim SameCodeB As Boolean = True
                    ' A stage without a soil code, or with a different index or case, rejects the
                    ' candidate at once.
                    For j = 0 To DS(i).GetNumberOfStages
                        If DS(i).Staging(0).S(j).SoilCode_Use = True Then
                            If DS(i).Staging(0).S(j).SoilCode_Index = CodeIndex Then
                                If DS(i).Staging(0).S(j).SoilCode_Case = CodeCase Then
                                Else
                                    SameCodeB = False
                                    Exit For
                                End If
                            Else
                                SameCodeB = False
                                Exit For
                            End If
                        Else
                            SameCodeB = False
                            Exit For
                        End If
                    Next j
                    ' The loop stops at the first full match, so a lower index wins when several
                    ' sections qualify.
                    If SameCodeB Then
                        a = i
                        Exit For
                    End If
                End If
            End If
        Next i
        Return a
    End Function
End Module
End Namespace
