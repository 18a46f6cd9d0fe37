' Runs the structural (STR) capacity checks for strut and raker supports at one stage, and writes
' the results into the support's per-stage arrays and its calculation XML log. For struts, each
' beam-check segment is paired by position with a load from the load list. Each segment gets an
' ultimate check, then either a second check with the allowable code or a division of its
' capacities by a safety factor. The segment with the highest stress ratio supplies the stored
' results. For rakers, a single member is checked with its inclination angle, its self weight and
' thermal input, and the same ultimate-then-allowable sequence follows. Both routines change the
' capacity fields of the Beam_Check object in place, so ultimate values are saved before any
' safety factor reduces them.
Option Explicit On
Imports MathNet.Numerics
Imports System.Math
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_Supports
Partial Public Class Support_New

    ''' <summary>
    ''' Segment J of MyBML is checked with load MyLL(J), so MyLL needs at least as many entries as
    ''' MyBML. MyN1 is the stage index used for the XML log and for the result arrays.
    ''' </summary>
    Public Sub PerformStrutSTRchecks(ByRef MySP As DEEPEX2014.MOD_Supports.Support, ByRef MyN1 As Integer, ByRef i As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseDA_FS_STR As Boolean, ByRef MyDesignApproachFSTR As Double, ByRef MyBML As List(Of Beam_Check), ByRef MyLL As List(Of BeamLoad), ByRef P3 As Project3D_Deep)

        Dim MyErr As String
        Dim UnitSystem As Integer = DS.ProjectInfo.UnitSystem
        ' The safety factor starts at 1, is replaced by the stage's wall STR factor when one is
        ' enabled, and is replaced again by the design-approach factor when UseDA_FS_STR is set,
        ' so the design-approach factor wins when both apply.
        Dim FS_Limit = 1.0#
        Dim FS_S As Double = 1.0#
        Dim MyJ As Integer = MyN1
        ' Staging settings are read at the stage clamped to GetNumberOfStages, while the unclamped
        ' MyJ still indexes the log and the results; for example, MyJ = 7 with a limit of 5 reads
        ' stage 5's settings but stores into slot 7.
        Dim MyJ2 As Integer = Math.Min(MyJ, DS.GetNumberOfStages)
        Dim IsSeismic = DS.IsSeismic(MyJ)
        If DS.Staging(0).S(MyJ2).UseWallFS Then FS_Limit = DS.Staging(0).S(MyJ2).FS_STR_Wall
        If UseDA_FS_STR Then FS_Limit = MyDesignApproachFSTR
        Dim SteelStrutSTR_Overstress As Double = 1.0#
        ' With a soil code or multiple codes active, the code's F_LV factor is passed to the
        ' ultimate checks as FS_S, and its ASD overstress is applied to every segment below.
        If DS.Staging(0).S(MyJ2).SoilCode_Use Or DS.Staging(0).S(MyJ2).UseMultipleCodes Then

            Dim MySoilCode As New General_SoilCode
            Reset_SoilCode(MySoilCode)
            DS.Return_TempUserCode(MyJ, DS.Staging(0).S(MyJ2).SoilCode_Index, MySoilCode)
            FS_S = MySoilCode.S(0).F_LV
            SteelStrutSTR_Overstress = DS.ReturnSteelCheckASDOverstress(MySoilCode.S(0))

        End If

        ' J starts at -1 so the first increment gives 0, which keeps it aligned with the index
        ' into MyLL.
        Dim J As Integer = -1
        ' TR holds the highest stress ratio seen so far across segments, and MyMaxMM holds the
        ' largest moment demand across all of them.
        Dim TR, MyMaxMM As Double
        TR = 0.0#
        MyMaxMM = 0.0#
        For Each B In MyBML 'Loop for each segment
            J = J + 1
            Dim MyL As BeamLoad
            MySP.MyXML(MyJ).Add_SimpleText("Examine strut segment " & J)
            ' The overstress and seismic flags are set on B before the checks run, because those
            ' checks work on this same object.
            B.Overstress = SteelStrutSTR_Overstress
            B.IsEQK = IsSeismic
            MyL = MyLL(J)
            MySP.MyXML(MyJ).Add_SimpleEqual("L", "x", Math.Round(B.Lx, 3), DS.ProjectInfo.UnitL)
            MySP.MyXML(MyJ).Add_SimpleEqual("L", "y", Math.Round(B.Ly, 3), DS.ProjectInfo.UnitL)
            MySP.MyXML(MyJ).Add_SimpleEqual("L", "b", Math.Round(B.Lb, 3), DS.ProjectInfo.UnitL)
            MySP.MyXML(MyJ).Add_SimpleEqual("M", "xx", Math.Round(MyL.Mx, 3), DS.ProjectInfo.UnitM)
            MySP.MyXML(MyJ).Add_SimpleEqual("P", "axial", Math.Round(MyL.P, 3), DS.ProjectInfo.UnitM)
            MySP.MyXML(MyJ).Add_SimpleEqual("M", "yy", Math.Round(MyL.Myy, 3), DS.ProjectInfo.UnitM)
            Try
                MySP.MyXML(MyJ).Add_SimpleText("Examine ultimate structural capacity for steel strut at Elev. " & Math.Round(MySP.Z, 3) & DS.ProjectInfo.UnitL & " stage" & MyJ)
                ' The ultimate check uses the ULT steel code (or the timber code for timber
                ' struts) and fills B's capacity fields Pa, MaX, MaY and StressCheck, which the
                ' steps below read and then reduce.
                Select Case MySP.StrutSectionType
                    Case StrutType.StandardSteelPipe
                        Check_Steel_Strut(MyJ, B, MyL, MySP, P3.Struts(MySP.Index), MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT), False, False, MyErr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyJ), MySP.IncludeSecondaryPY, FS_S)
                    Case StrutType.HydraulicStrut
                        Check_Steel_Strut(MyJ, B, MyL, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT), False, False, MyErr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyJ), MySP.IncludeSecondaryPY, FS_S)
                        ' Hydraulic struts are also compared against their rated strengths after
                        ' the section check.
                        P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, False, MySP.Lfree, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT).IsService, MyL)
                    Case StrutType.TimberStrut
                        'Timber Design for timber pile elements.
                        Dim TimberPostSTR As New MOD_TimberDesign.TimberPileSTRdesign
                        TimberPostSTR.AnalyzePost(P3.TimberStrutSections(MySP.Index), MyL, B, DS.ProjectInfo, P3.Timber(P3.TimberStrutSections(MySP.Index).TimbMatIndex), MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex), True, True, MySP.MyXML(MyJ))
                End Select
                MySP.ResultsExist(MyJ) = True
                ' The unreduced ultimate capacities are captured here, before any division by FS,
                ' so that Pult, PultSTR, MxULT and MyULT keep ultimate values. Both MaxY and MaxX
                ' take the axial capacity Pa.
                Dim MaxY, MaxX, MaxM, MaxV, MaxCap As Double
                MaxY = B.Pa
                MaxX = B.Pa
                MaxM = B.MaX
                MaxV = B.MaY
                ' Section type code 2 goes to the Else branch further down, where the timber
                ' code's IsService flag decides whether a factor is applied.
                If MySP.StrutSectionType <> 2 Then
                    ' When the allowable steel code differs from the ultimate one, the check is
                    ' rerun with the allowable code, the service flag set and a load factor of 1.
                    ' This overwrites B with allowable results, and FS_ULT is recorded as 1.
                    If DS.MySupportSteelCodeULT <> DS.MySupportSteelCodeALL Then
                        MySP.MyXML(MyJ).Add_SimpleText("Allowable structural design code is different from code for defining ultimate strut capacity.")
                        MySP.MyXML(MyJ).Add_SimpleText("Examine service structural capacity for steel strut at Elev. " & Math.Round(MySP.Z, 3) & DS.ProjectInfo.UnitL & " stage" & MyJ)
                        Select Case MySP.StrutSectionType
                            Case StrutType.StandardSteelPipe
                                Check_Steel_Strut(MyJ, B, MyL, MySP, P3.Struts(MySP.Index), MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL), False, False, MyErr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyJ), MySP.IncludeSecondaryPY, 1.0#)
                            Case StrutType.HydraulicStrut
                                Check_Steel_Strut(MyJ, B, MyL, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL), True, True, MyErr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyJ), MySP.IncludeSecondaryPY, 1.0#)
                                P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, True, MySP.Lfree, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL).IsService, MyL)
                        End Select
                        MySP.ResultsExist(MyJ) = True
                        MySP.FS_ULT(MyJ) = 1.0#
                    Else
                        ' Otherwise allowable values come from dividing the ultimate capacities by
                        ' FS and multiplying the ratio by it. For example, with FS = 1.5, Pa = 300
                        ' becomes 200 and a ratio of 0.6 becomes 0.9.
                        MySP.MyXML(MyJ).Add_SimpleText("Determine allowable strut loads and stress ratio using a safety factor FS= " & Math.Round(FS_Limit, 3))
                        MySP.FS_ULT(MyJ) = FS_Limit
                        MaxCap = B.MaX
                        B.MaX = B.MaX / FS_Limit
                        MySP.MyXML(MyJ).Add_TwoParameterFractionExtended("Design moment capacity in x M", "x.all", "M", "x.ult", "", "FS", "", "", Math.Round(B.MaX, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, MaxCap, 1, 1, FS_Limit)
                        B.MaY = B.MaY / FS_Limit
                        MaxCap = B.Pa
                        B.Pa = B.Pa / FS_Limit
                        MySP.MyXML(MyJ).Add_TwoParameterFractionExtended("Design axial load capacity in x P", "all", "P", "ult", "", "FS", "", "", Math.Round(B.Pa, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, MaxCap, 1, 1, FS_Limit)
                        B.StressCheck = B.StressCheck * FS_Limit
                        ' If a hydraulic strut with rated strength ends up with a zero ratio, the
                        ' ratio is rebuilt as axial force Fx over Pa. When FS > 1, Pa is first
                        ' capped at the rated Pall and the rated check is rerun. For example, Fx =
                        ' 120, Pa = 200 and Pall = 150 gives 0.6, and then 0.8 after the cap. A
                        ' non-positive Pa gives a ratio of 100.
                        If B.StressCheck = 0.0# And MySP.StrutSectionType = StrutType.HydraulicStrut Then
                            If P3.HydraulicStruts(MySP.Index).HasRatedStrength Then
                                If B.Pa > 0 Then
                                    B.StressCheck = MySP.Fx(MyJ) / B.Pa
                                    If FS_Limit > 1.0# Then
                                        B.Pa = Math.Min(B.Pa, P3.HydraulicStruts(MySP.Index).Pall)
                                        P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, True, MySP.Lfree, False, MyL)
                                        B.StressCheck = MySP.Fx(MyJ) / B.Pa
                                    End If
                                Else
                                    B.StressCheck = 100.0#
                                End If
                            End If
                        End If
                        MySP.MyXML(MyJ).Add_TwoParameterMultiply("Stress check STR", "all", "STR", "ult", "FS", "", Math.Round(B.StressCheck, 3), " ")
                        MySP.ResultsExist(MyJ) = True
                    End If

                Else
                    ' Timber struts are reduced by FS only when the timber code is not a service
                    ' code; with a service code, the values from AnalyzePost are kept as they are.
                    If MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex).IsService = False Then
                        MySP.MyXML(MyJ).Add_SimpleText("Determine allowable strut loads and stress ratio using a safety factor FS= " & Math.Round(FS_Limit, 3))
                        MySP.FS_ULT(MyJ) = FS_Limit
                        MaxCap = B.MaX
                        B.MaX = B.MaX / FS_Limit
                        MySP.MyXML(MyJ).Add_TwoParameterFractionExtended("Design moment capacity in x M", "x.all", "M", "x.ult", "", "FS", "", "", Math.Round(B.MaX, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, MaxCap, 1, 1, FS_Limit)
                        B.MaY = B.MaY / FS_Limit
                        MaxCap = B.Pa
                        B.Pa = B.Pa / FS_Limit
                        MySP.MyXML(MyJ).Add_TwoParameterFractionExtended("Design axial load capacity in x P", "all", "P", "ult", "", "FS", "", "", Math.Round(B.Pa, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, MaxCap, 1, 1, FS_Limit)
                        B.StressCheck = B.StressCheck * FS_Limit
                        MySP.MyXML(MyJ).Add_TwoParameterMultiply("Stress check STR", "all", "STR", "ult", "FS", "", Math.Round(B.StressCheck, 3), " ")
                        MySP.ResultsExist(MyJ) = True
                    End If
                End If

                ' The moment demand is the larger of |Mx|+MxDL and |Myy|+MyDL, and it is tracked
                ' as a maximum over every segment whatever that segment's ratio.
                MyMaxMM = Math.Max(MyMaxMM, Math.Max(Math.Abs(MyL.Mx) + MyL.MxDL, Math.Abs(MyL.Myy) + MyL.MyDL))
                ' Because the test is >= and TR starts at 0, a later segment wins a tie, and a
                ' first segment with a zero ratio is still recorded.
                If B.StressCheck >= TR Then
                    TR = B.StressCheck
                    MySP.StressCheck(MyJ) = TR
                    MySP.M(MyJ) = Math.Max(Math.Abs(MyL.Mx) + MyL.MxDL, Math.Abs(MyL.Myy) + MyL.MyDL)
                    MySP.MxALL(MyJ) = B.MaX
                    MySP.MyALL(MyJ) = B.MaY
                    MySP.Pall(MyJ) = B.Pa
                    MySP.PallSTR(MyJ) = B.Pa

                    MySP.StressCheck(MyJ) = Math.Round(B.StressCheck, 3)
                    MySP.StressCheckSTR(MyJ) = MySP.StressCheck(MyJ)
                    ' Geotechnical capacities are zeroed because this routine produces structural
                    ' results only.
                    MySP.PallGEO(MyJ) = 0.0#
                    MySP.PultGEO(MyJ) = 0.0#
                    MySP.Pult(MyJ) = MaxY
                    MySP.PultSTR(MyJ) = MaxX
                    MySP.MxULT(MyJ) = MaxM
                    MySP.MyULT(MyJ) = MaxV


                End If

            Catch ex As Exception

            End Try
        Next
        ' After the loop, M holds the largest moment over all segments rather than the governing
        ' segment's moment set inside the loop.
        MySP.M(MyJ) = MyMaxMM

    End Sub

    ''' <summary>
    ''' A raker is checked as one member, so B and MyL are created locally and filled by the checks
    ''' instead of being passed in as lists.
    ''' </summary>
    Public Sub PerformRakerSTRchecks(ByRef MySP As DEEPEX2014.MOD_Supports.Support, ByRef MyN As Integer, ByRef i As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseDA_FS_STR As Boolean, ByRef MyDesignApproachFSTR As Double, ByRef P3 As Project3D_Deep)


        Dim B As New Beam_Check
        Dim MyL As New BeamLoad
        Dim MyErr As String = ""
        Dim FS_Limit As Double = 1.0#
        Dim UnitSystem As Integer = DS.ProjectInfo.UnitSystem
        Dim Jx = MySP.Index
        ' Unlike the strut routine, staging is indexed with MyN directly, without clamping to the
        ' number of stages.
        If DS.Staging(0).S(MyN).UseWallFS Then FS_Limit = DS.Staging(0).S(MyN).FS_STR_Wall
        If UseDA_FS_STR Then FS_Limit = MyDesignApproachFSTR


        ' Supports flagged as piles return here before any check, so their results for this stage
        ' are left unchanged.
        If MySP.IsPile Then
            Exit Sub
        End If
        ' Self weight and the raker angle are set on B so the checks include the inclination and
        ' the member's own weight.
        B.IncludeWeight = True
        B.AnA = MySP.Angle
        B.UseAngleA = True
        B.IsEQK = DS.IsSeismic(MyN)
        Dim FS_S As Double = 1.0#
        If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(MyN).UseMultipleCodes Then

            Dim MySoilCode As New General_SoilCode
            ' The soil code index comes from Return_CurrentUserSoilCode rather than from the
            ' stage's SoilCode_Index, and the overstress is written straight onto B.
            Dim K As Integer = DS.Return_CurrentUserSoilCode
            Reset_SoilCode(MySoilCode)
            DS.Return_TempUserCode(MyN, K, MySoilCode)
            FS_S = MySoilCode.S(0).F_LV
            DS.SetBeamCheckOverstress(MySoilCode.S(0), B)
        End If

        Try

            Select Case MySP.StrutSectionType

                Case StrutType.StandardSteelPipe
                    ' Thermal input is passed to the strut section before Check_Steel_Strut, so
                    ' the check runs after it.
                    PassThermalToStrut(MyN, MySP, P3.Struts(MySP.Index), DS.ProjectInfo, MySP.MyXML(MyN), P3)
                    Check_Steel_Strut(MyN, B, MyL, MySP, P3.Struts(Jx), MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT), True, True, MyErr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyN), False, FS_S)
                Case StrutType.HydraulicStrut
                    PassThermalToStrut(MyN, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, DS.ProjectInfo, MySP.MyXML(MyN), P3)
                    Check_Steel_Strut(MyN, B, MyL, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT), True, True, MyErr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyN), False, FS_S)
                    P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, False, MySP.Lfree, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT).IsService, MyL)
                Case StrutType.TimberStrut
                    'Timber Design for timber pile elements.
                    Dim TimberPostSTR As New MOD_TimberDesign.TimberPileSTRdesign
                    ' For timber, StrutSupportPassBeamLoads prepares B and MyL, including a
                    ' dead-load factor read from SteelCodes at index MySupportConcCodeULT, before
                    ' AnalyzePost reads them.
                    StrutSupportPassBeamLoads(MyN, B, MyL, MySP, P3.TimberStrutSections(MySP.Index), True, True, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyN), MySP.IncludeSecondaryPY, FS_S, MOD_SteelCodes.SteelCodes(DS.MySupportConcCodeULT).LF_DL, 0.0#, P3)
                    TimberPostSTR.AnalyzePost(P3.TimberStrutSections(MySP.Index), MyL, B, DS.ProjectInfo, P3.Timber(P3.TimberStrutSections(MySP.Index).TimbMatIndex), MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex), True, True, MySP.MyXML(MyN))

            End Select

            MySP.ResultsExist(MyN) = True
            ' Ultimate capacities are stored before the safety factor below reduces B's fields.
            MySP.Pult(MyN) = B.Pa
            MySP.PultSTR(MyN) = B.Pa
            MySP.MxULT(MyN) = B.MaX
            MySP.MyULT(MyN) = B.MaY

            ' This is the same rule as for struts: every section except type code 2 is rerun with
            ' a differing allowable code, which overwrites B and records FS_ULT as 1.
            If DS.MySupportSteelCodeULT <> DS.MySupportSteelCodeALL And MySP.StrutSectionType <> 2 Then
                If MySP.StrutSectionType = StrutType.StandardSteelPipe Then
                    Check_Steel_Strut(MyN, B, MyL, MySP, P3.Struts(Jx), MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL), True, True, MyErr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyN), False, 1.0#)
                Else
                    Check_Steel_Strut(MyN, B, MyL, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL), True, True, MyErr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyN), False, 1.0#)
                    P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, True, MySP.Lfree, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL).IsService, MyL)
                End If
                MySP.ResultsExist(MyN) = True
                MySP.FS_ULT(MyN) = 1.0#
            Else
                ' With FS = 2, an ultimate Pa of 400 is stored below as an allowable 200, and a
                ' ratio of 0.4 becomes 0.8.
                MySP.FS_ULT(MyN) = FS_Limit
                B.MaX = B.MaX / FS_Limit
                B.MaY = B.MaY / FS_Limit
                B.Pa = B.Pa / FS_Limit
                B.StressCheck = B.StressCheck * FS_Limit
                ' The zero-ratio rebuild for rated hydraulic struts follows the strut routine: the
                ' ratio is Fx over Pa, Pa is capped at Pall when FS > 1, and a ratio of 100 is
                ' used when Pa is not positive.
                If B.StressCheck = 0.0# And MySP.StrutSectionType = StrutType.HydraulicStrut Then
                    If P3.HydraulicStruts(MySP.Index).HasRatedStrength Then
                        If B.Pa > 0 Then
                            B.StressCheck = MySP.Fx(MyN) / B.Pa
                            If FS_Limit > 1.0# Then
                                B.Pa = Math.Min(B.Pa, P3.HydraulicStruts(MySP.Index).Pall)
                                P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(B, True, MySP.Lfree, False, MyL)
                                B.StressCheck = MySP.Fx(MyN) / B.Pa
                            End If
                        Else
                            B.StressCheck = 100.0#
                        End If
                    End If
                End If
                MySP.MyXML(MyN).Add_TwoParameterMultiply("Stress check STR", "all", "STR", "ult", "FS", "", Math.Round(B.StressCheck, 3), " ")
                MySP.ResultsExist(MyN) = True
            End If
            ' Raker moments add the dead-load parts to the absolute moments.
            MySP.M(MyN) = Math.Max(Math.Abs(MyL.Mx) + MyL.MxDL, Math.Abs(MyL.Myy) + MyL.MyDL)
            ' These are stored after the factor or the allowable recheck, so they hold allowable
            ' rather than ultimate values.
            MySP.MxALL(MyN) = B.MaX
            MySP.MyALL(MyN) = B.MaY
            MySP.Pall(MyN) = B.Pa
            MySP.PallSTR(MyN) = B.Pa
            MySP.StressCheck(MyN) = Math.Round(B.StressCheck, 3)
            MySP.StressCheckSTR(MyN) = MySP.StressCheck(MyN)
        Catch ex As Exception
            ' If any step throws, the stage is marked as having no results and the exception
            ' message is written to the log.
            MySP.ResultsExist(MyN) = False
            MySP.MyXML(MyN).Add_SimpleText("Raker structural check could not be completed: " & ex.Message)
        End Try


    End Sub

End Class
End Module
End Namespace
