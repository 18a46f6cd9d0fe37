' Turns a soil's stored strength parameters into the values one construction stage uses, and
' locates soil layers and undrained shear strength at a point. The two adjustment routines pick
' drained or undrained strength from the stage's analysis mode. They then reduce it by partial
' factors taken from the shared MOD_SoilCodes.SoilCodes table, from a slope-search code or from a
' user code, and can convert angles to radians. SoilSuAt_XYZ builds Su from the vertical effective
' stress at the point and factors it by the same rules. The Su-profile helpers share one lookup:
' the first tagged profile that covers the soil and elevation supplies Su and OCR.
Option Strict Off
Option Explicit On
Imports DeepEx2.MOD_AlignmentClass

Namespace DEEPEX2014
Partial Module ModMain

    ''' <summary>
    ''' Returns a new Soil and leaves MySoil's fields unread-from afterwards. Stage options come
    ''' from DS.Staging(0).S(MyN), except UseMultipleCodes, which is always read from stage S(0).
    ''' Factors reduce angles as atan(tan(phi)/F) and divide c and PL by their factor. Example: phi
    ''' 30° with Fr_Code 1.25 gives tan 0.5774/1.25 = 0.4619, so phi becomes about 24.79°.
    ''' </summary>
    Public Function SoilAt_AdjustForStagingAndCodes(ByRef MyN As Integer, ByRef z As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoil As MODsoils.Soil, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseRadians As Boolean, ByRef UseSlopeSearchCode As Boolean, ByRef UseSoilNailMassB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As MODsoils.Soil

        Dim MySLindex As Integer
        Dim Fr_Code As Double
        Dim C_Code As Double
        Dim Su_Code As Double
        Dim PL_Code As Double
        Dim Coh_Code As Double
        Dim ReturnVal As New MODsoils.Soil
        Dim UseDrained As Boolean
        ' The boring layer at z is needed only to get its soil index (LayerIndx) for matching Su
        ' profiles.
        MySLindex = ModBorings.LayerIndexAtEL(MyB, z)
        ' The fields are zeroed first, then overwritten by CopyTo, so the result starts from
        ' MySoil's values.
        ReturnVal.c = 0
        ReturnVal.FR = 0
        ReturnVal.gd = 0
        ReturnVal.gt = 0
        ReturnVal.c = 0
        MySoil.CopyTo(ReturnVal, False)

        ' Only SoilType 1 has the drained/undrained choice. Other types keep their copied c and
        ' FR.
        If (MySoil.SoilType = 1) Then
            Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                Case UndrainedAnalysisCode.Drained
                    ReturnVal.c = MySoil.c
                    ReturnVal.FR = MySoil.FR
                Case UndrainedAnalysisCode.UndrainedAll
                    ReturnVal.FR = 0
                    ReturnVal.c = MySoil.Su
                    ' UseDrained is set only in the branches that replace c with Su. So the
                    ' Su-profile override below runs only when c holds an undrained strength.
                    UseDrained = True
                Case UndrainedAnalysisCode.Soil
                    If (MySoil.IsUndrained) Then
                        ReturnVal.FR = 0
                        ReturnVal.c = MySoil.Su
                        UseDrained = True
                    End If

                ' Undrained mode keeps a friction angle (FRu) together with Su. Unlike
                ' UndrainedAll, which forces FR to 0.
                Case UndrainedAnalysisCode.Undrained
                    ReturnVal.FR = MySoil.FRu
                    ReturnVal.c = MySoil.Su
            End Select
            ' A matching profile point overwrites c (and OCR) before factoring, so profile Su is
            ' reduced by the same factor as soil Su.
            If (DS.SuProfileTags.Count > 0) Then
                If (UseDrained) Then
                    AdjustForSoilSuProfiles(ReturnVal, MyB.MyLayers(MySLindex).LayerIndx, MyN, MyB, DS, z, P3.SuProfiles)
                End If
            End If
        End If

        ' Routing: when UseMultipleCodes is False and UseSlopeSearchCode is True, control drops to
        ' the slope-search block. When UseMultipleCodes is False and the stage's code table
        ' applies, that table is used. Every other case jumps to label 1, which factors only when
        ' UseMultipleCodes is True.
        If (DS.Staging(0).S(0).UseMultipleCodes = False And UseSlopeSearchCode = True) Then
        Else
            ' Each factor starts at 1, so any factor the table branch does not set leaves its
            ' parameter unchanged.
            If (ReturnVal.UseInVariation = True And DS.Staging(0).S(MyN).SoilCode_Use = True And DS.Staging(0).S(0).UseMultipleCodes = False) Then
                C_Code = 1
                Su_Code = 1
                Fr_Code = 1
                Coh_Code = 1
                PL_Code = 1
                ' The NailM columns replace the ordinary factors for the nail-mass case. PL uses
                ' F_PL in both branches.
                If (UseSoilNailMassB = False) Then
                    Fr_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Fr
                    C_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_C
                    Su_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Su
                    PL_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
                Else
                    Fr_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_FrNailM
                    C_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_CnailM
                    Su_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_SuNailM
                    PL_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
                End If
            Else
                ' Jumping over the table-factor block matters. Without it, user-code factoring at
                ' label 1 and table factoring would both be possible on one call.
                GoTo 1
            End If
        End If
        ' The slope-search code replaces the friction, cohesion and Su factors, but PL still takes
        ' the stage's code-table factor.
        If (UseSlopeSearchCode = True) Then
            Coh_Code = 1
            PL_Code = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
            If (UseSoilNailMassB = False) Then
                Fr_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_Fr
                C_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_C
                Su_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_Su
            Else
                Fr_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_FrNailM
                C_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_CnailM
                Su_Code = MOD_SoilCodes.SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_SuNailM
            End If
        End If
        ' Coh_Code follows the same mode choice as c above. A c that was replaced by Su is divided
        ' by F_Su, while drained c is divided by F_C.
        If (MySoil.SoilType = 1) Then
            Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                Case UndrainedAnalysisCode.Drained
                    Coh_Code = C_Code
                Case UndrainedAnalysisCode.UndrainedAll
                    Coh_Code = Su_Code
                Case UndrainedAnalysisCode.Soil
                    If (MySoil.IsUndrained) Then
                        Coh_Code = Su_Code
                    Else
                        Coh_Code = C_Code
                    End If
                Case UndrainedAnalysisCode.Undrained
                    Coh_Code = Su_Code
            End Select
            ' FRcv and FRpeak are factored from their own values for SoilType 1. They are done
            ' here, before FR is factored, so no angle is reduced twice.
            ReturnVal.FRu = Math.Atan(Math.Tan(ReturnVal.FRu * Math.PI / 180) / Su_Code) * 180 / Math.PI
            ReturnVal.FRcv = Math.Atan(Math.Tan(ReturnVal.FRcv * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            ReturnVal.FRpeak = Math.Atan(Math.Tan(ReturnVal.FRpeak * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        Else
            Coh_Code = C_Code
            ' For other soil types FRcv and FRpeak are both derived from the still-unfactored FR.
            ' This must stay before the FR update at 114, or they would be factored twice.
            ReturnVal.FRcv = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            ReturnVal.FRpeak = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        End If
        ' In Undrained mode FR holds FRu, so it takes the Su factor instead of the friction
        ' factor.
        If (MySoil.SoilType = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisCode.Undrained) Then Fr_Code = Su_Code
        ReturnVal.FR = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        ReturnVal.c = ReturnVal.c / Coh_Code

        ' Only this path scales PL. The user-code path at label 1 leaves PL as copied.
        ReturnVal.PL = ReturnVal.PL / PL_Code
        ' Skips the user-code block so factors are applied once, then falls into the radians
        ' conversion.
        GoTo 2

1:
        ' The user code supplies only its first case S(0). If UseInVariation or UseMultipleCodes
        ' is False, the soil passes through unfactored.
        If (ReturnVal.UseInVariation = True And DS.Staging(0).S(0).UseMultipleCodes = True) Then

            C_Code = 1
            Su_Code = 1
            Fr_Code = 1
            Coh_Code = 1
            PL_Code = 1

            If (UseSoilNailMassB = False) Then
                Fr_Code = tempUserCode.S(0).F_Fr
                C_Code = tempUserCode.S(0).F_C
                Su_Code = tempUserCode.S(0).F_Su
            Else
                Fr_Code = tempUserCode.S(0).F_FrNailM
                C_Code = tempUserCode.S(0).F_CnailM
                Su_Code = tempUserCode.S(0).F_SuNailM
            End If


            If (MySoil.SoilType = 1) Then
                Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        Coh_Code = C_Code
                    Case UndrainedAnalysisCode.UndrainedAll
                        Coh_Code = Su_Code
                    Case UndrainedAnalysisCode.Soil
                        If (MySoil.IsUndrained) Then
                            Coh_Code = Su_Code
                        Else
                            Coh_Code = C_Code
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        Coh_Code = Su_Code
                End Select

                ReturnVal.FRu = Math.Atan(Math.Tan(ReturnVal.FRu * Math.PI / 180) / Su_Code) * 180 / Math.PI
                ReturnVal.FRcv = Math.Atan(Math.Tan(ReturnVal.FRcv * Math.PI / 180) / Fr_Code) * 180 / Math.PI
                ReturnVal.FRpeak = Math.Atan(Math.Tan(ReturnVal.FRpeak * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            Else
                Coh_Code = C_Code
                ReturnVal.FRcv = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
                ReturnVal.FRpeak = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            End If
            ' Same per-mode factor choice as the table path, so both sources give identical
            ' formulas for the same factor values.
            If (MySoil.SoilType = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisCode.Undrained) Then Fr_Code = Su_Code
            ReturnVal.FR = Math.Atan(Math.Tan(ReturnVal.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            ReturnVal.c = ReturnVal.c / Coh_Code
        End If

2:
        ' 0.017453292519943295 is π/180. Conversion happens after all factoring, because the
        ' tan/atan formulas above work in degrees.
        If (UseRadians = True) Then
            ReturnVal.FRu *= 0.017453292519943295
            ReturnVal.FR *= 0.017453292519943295
            ReturnVal.FRcv *= 0.017453292519943295
            ReturnVal.FRpeak *= 0.017453292519943295
        End If
        Return ReturnVal
    End Function
    ''' <summary>
    ''' Applies the same factoring rules as SoilAt_AdjustForStagingAndCodes, but in place on MyVAL
    ''' and without the undrained c swap, Su profiles, nail-mass factors or PL. Whatever MyVAL.c
    ''' holds on entry is what gets divided by the cohesion factor.
    ''' </summary>
    Sub SoilAdjustForSoilCode(ByRef MyVAL As MODsoils.Soil, ByRef MyST As MOD_StageClass.Stage, ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef UseSlopeSearchCode As Boolean, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseRadians As Boolean)
        Dim Fr_Code As Double
        Dim C_Code As Double
        Dim Su_Code As Double
        Dim Coh_Code As Double
        ' Gives Coh_Code a defined start before any of the routing branches below set it.
        Coh_Code = 1

        ' Routing matches the other adjustment routine. Slope-search factors apply only when
        ' MyST.UseMultipleCodes is False, and other unmatched cases jump to the user-code block.
        If (MyST.UseMultipleCodes = False And UseSlopeSearchCode = True) Then
        Else
            If (MyVAL.UseInVariation = True And MyST.SoilCode_Use = True And MyST.UseMultipleCodes = False) Then
                C_Code = 1
                Su_Code = 1
                Fr_Code = 1
                Coh_Code = 1
                Fr_Code = MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr
                C_Code = MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C
                Su_Code = MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
            Else
                GoTo 1
            End If
        End If

        ' SL's code overrides all three factors read from the stage table.
        If (UseSlopeSearchCode = True) Then
            Coh_Code = 1
            Fr_Code = MOD_SoilCodes.SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_Fr
            C_Code = MOD_SoilCodes.SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_C
            Su_Code = MOD_SoilCodes.SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_Su
        End If

        If (MyVAL.SoilType = 1) Then
            Select Case MyST.UndrainedAnalysis
                Case UndrainedAnalysisCode.Drained
                    Coh_Code = C_Code
                Case UndrainedAnalysisCode.UndrainedAll
                    Coh_Code = Su_Code
                Case UndrainedAnalysisCode.Soil
                    If (MyVAL.IsUndrained) Then
                        Coh_Code = Su_Code
                    Else
                        Coh_Code = C_Code
                    End If
                Case UndrainedAnalysisCode.Undrained
                    Coh_Code = Su_Code
            End Select
            MyVAL.FRu = Math.Atan(Math.Tan(MyVAL.FRu * Math.PI / 180) / Su_Code) * 180 / Math.PI
            MyVAL.FRcv = Math.Atan(Math.Tan(MyVAL.FRcv * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            MyVAL.FRpeak = Math.Atan(Math.Tan(MyVAL.FRpeak * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        Else
            Coh_Code = C_Code
            MyVAL.FRcv = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            MyVAL.FRpeak = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        End If
        ' In Undrained mode the friction angle takes the Su factor, as in
        ' SoilAt_AdjustForStagingAndCodes.
        If (MyVAL.SoilType = 1 And MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained) Then Fr_Code = Su_Code
        MyVAL.FR = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
        MyVAL.c = MyVAL.c / Coh_Code
        GoTo 2

1:
        ' User-code block: reads only case S(0) and applies nothing unless UseInVariation and
        ' UseMultipleCodes are both True.
        If (MyVAL.UseInVariation = True And MyST.UseMultipleCodes = True) Then

            C_Code = 1
            Su_Code = 1
            Fr_Code = 1
            Coh_Code = 1

            Fr_Code = tempUserCode.S(0).F_Fr
            C_Code = tempUserCode.S(0).F_C
            Su_Code = tempUserCode.S(0).F_Su

            If (MyVAL.SoilType = 1) Then
                Select Case MyST.UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        Coh_Code = C_Code
                    Case UndrainedAnalysisCode.UndrainedAll
                        Coh_Code = Su_Code
                    Case UndrainedAnalysisCode.Soil
                        If (MyVAL.IsUndrained) Then
                            Coh_Code = Su_Code
                        Else
                            Coh_Code = C_Code
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        Coh_Code = Su_Code
                End Select
                MyVAL.FRu = Math.Atan(Math.Tan(MyVAL.FRu * Math.PI / 180) / Su_Code) * 180 / Math.PI
                MyVAL.FRcv = Math.Atan(Math.Tan(MyVAL.FRcv * Math.PI / 180) / Fr_Code) * 180 / Math.PI
                MyVAL.FRpeak = Math.Atan(Math.Tan(MyVAL.FRpeak * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            Else
                Coh_Code = C_Code
                MyVAL.FRcv = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
                MyVAL.FRpeak = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            End If
            If (MyVAL.SoilType = 1 And MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained) Then Fr_Code = Su_Code
            MyVAL.FR = Math.Atan(Math.Tan(MyVAL.FR * Math.PI / 180) / Fr_Code) * 180 / Math.PI
            MyVAL.c = MyVAL.c / Coh_Code
        End If

2:
        ' Multiplying by π/180 after factoring leaves every returned angle in radians. The
        ' tan/atan steps above work in degrees.
        If (UseRadians = True) Then
            MyVAL.FRu *= 0.017453292519943295
            MyVAL.FR *= 0.017453292519943295
            MyVAL.FRcv *= 0.017453292519943295
            MyVAL.FRpeak *= 0.017453292519943295

        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when Z lies above the ground surface at X. Otherwise it returns the greatest
    ''' index among 0..Nlayers whose EL is above Z, or 1 if none is. Example: ELs 10, 5, 0 with Z =
    ''' 3 give 0, then 1, with no match at 0, so the result is 1.
    ''' </summary>
    Public Function LayerAt_XYZ_BASE(MyN As Integer, X As Double, Z As Double, ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional IncludeSurfaceAboveTopOfWall As Boolean = False) As Integer
        Dim myi As Integer
        Dim Layer As Integer = -1
        Dim Temp As Integer
        Dim BaseEL As Double

        ' IncludeSurfaceAboveTopOfWall is passed straight to Y_Surface and changes only the
        ' surface level used for the above-ground test.
        BaseEL = MOD_DeepCalculator.Y_Surface(MyN, X, MyST, MyW, P3, IncludeSurfaceAboveTopOfWall)
        If (Z <= BaseEL) Then
            Temp = 1

            ' The loop runs to Nlayers inclusive and keeps the last match, so order of MyLayers
            ' decides the answer.
            For myi = 0 To MyB.Nlayers
                If (Z < MyB.MyLayers(myi).EL) Then Temp = myi
            Next
            Layer = Temp
        End If
        Return Layer
    End Function
    ''' <summary>
    ''' Returns the undrained strength at (X, Z) for stage MyST, already divided by the applicable
    ''' Su factor. In Drained mode it is MySoil.c unchanged.
    ''' </summary>
    Public Function SoilSuAt_XYZ(MyN As Integer, X As Double, Z As Double, ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseRadians As Boolean, ByRef UseSlopeSearchCode As Boolean, ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef MySoil As MODsoils.Soil, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double


        Dim ReturnVAL As Double = MySoil.c
        Dim Layer As Integer
        Dim _IsPassive As Integer
        Dim SurfaceEL As Double
        Dim SVE_Depth As Double
        Dim Temp_Su_Code As Double
        Dim Temp_C_Code As Double
        Dim Temp_Coh_Code As Double
        ' Drained stages return the unfactored drained cohesion at once, skipping stress and
        ' factor work.
        If (MyST.UndrainedAnalysis = UndrainedAnalysisCode.Drained) Then Return ReturnVAL
        Layer = 1
        ' The layer scan starts at 1, not 0, and keeps the last layer whose EL is above Z. Layer
        ' defaults to 1.
        For i As Integer = 1 To MyB.Nlayers
            If (Z < MyB.MyLayers(i).EL) Then Layer = i
        Next
        Dim CurrentN_ = 0
        ' Effective stress is taken at stage 0 unless the design section asks for Su to be updated
        ' every stage.
        If (DS.UpdateSuAtEveryStage = True) Then CurrentN_ = MyN
        SurfaceEL = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, X, DS, P3)
        If (Z <= SurfaceEL) Then
            ' Pore pressure is computed only below the water level. Above it, WaterU keeps its
            ' default 0.
            Dim WaterEL As Double = MODwater.Water_EL(MyN, X, DS, _IsPassive, DS.Staging(0).S(MyN))
            Dim WaterU As Double
            If (Z < WaterEL) Then
                WaterU = MODwater.Water_UatXYZ(MyN, DS, X, Z, DS.Staging(0).MyWall.Y, DS.ProjectInfo)
            End If
            ' SVE_Depth is the vertical effective stress at the point. Su below grows linearly
            ' with it.
            SVE_Depth = MOD_DeepCalculator.SVE(Slabs, CurrentN_, X, Z, WaterEL, WaterU, MyB, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)
            If (MySoil.SoilType = 1) Then
                Select Case MyST.UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        ReturnVAL = MySoil.c
                    Case UndrainedAnalysisCode.UndrainedAll
                        ' Su = SuStart + fClaySVEslope·SVE/ConvC, then clamped to the range
                        ' 0..MySoil.Su. Example: SuStart 500, slope 0.25, SVE 1200, ConvC 1 gives
                        ' 800, capped to 700 if Su is 700. Undrained mode and non-clay soils keep
                        ' MySoil.c.
                        ReturnVAL = MySoil.SuStart + MySoil.fClaySVEslope * SVE_Depth / DS.ProjectInfo.ConvC
                        ReturnVAL = Math.Min(ReturnVAL, MySoil.Su)
                        ReturnVAL = Math.Max(ReturnVAL, 0)
                    Case UndrainedAnalysisCode.Soil
                        If (MySoils(MyB.MyLayers(Layer).LayerIndx).IsUndrained) Then
                            ReturnVAL = MySoil.SuStart + MySoil.fClaySVEslope * SVE_Depth / DS.ProjectInfo.ConvC
                            ReturnVAL = Math.Min(ReturnVAL, MySoil.Su)
                            ReturnVAL = Math.Max(ReturnVAL, 0)
                        End If
                End Select
            End If
        End If

        ' Same code routing as the adjustment routines, but only the Su factor is read, because
        ' only Su is returned.
        If (MyST.UseMultipleCodes = False And UseSlopeSearchCode = True) Then
        Else
            If (MySoil.UseInVariation = True And MyST.SoilCode_Use = True And MyST.UseMultipleCodes = False) Then
                Temp_Su_Code = MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
            Else
                GoTo 1
            End If
        End If

        If (UseSlopeSearchCode = True) Then
            Temp_Su_Code = MOD_SoilCodes.SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_Su
        End If
        Temp_Coh_Code = 1
        ' The factor is chosen from the soil of the boring layer found at Z. For other soil types,
        ' and in Undrained mode, Temp_Coh_Code stays 1 and the value is unchanged.
        If (MySoils(MyB.MyLayers(Layer).LayerIndx).SoilType = 1) Then
            Select Case MyST.UndrainedAnalysis
                Case UndrainedAnalysisCode.Drained
                    Temp_Coh_Code = Temp_C_Code
                Case UndrainedAnalysisCode.UndrainedAll
                    Temp_Coh_Code = Temp_Su_Code
                Case UndrainedAnalysisCode.Soil
                    If (MySoil.IsUndrained) Then
                        Temp_Coh_Code = Temp_Su_Code
                    End If
            End Select
        Else
        End If

        ' Dividing by the Su factor is the only reduction. Example: Su 700 with F_Su 1.4 returns
        ' 500.
        ReturnVAL /= Temp_Coh_Code
        GoTo 2

1:
        ' User-code path: only the Su factor of case S(0) is used. Non-clay soils divide by
        ' Temp_C_Code, which is 1 here, so their value is unchanged.
        If (MySoil.UseInVariation = True And MyST.UseMultipleCodes = True) Then
            'UswerDefined Code
            Temp_Coh_Code = 1
            Temp_C_Code = 1
            Temp_Su_Code = tempUserCode.S(0).F_Su

            If (MySoil.SoilType = 1) Then
                Select Case MyST.UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        Temp_Coh_Code = Temp_C_Code
                    Case UndrainedAnalysisCode.UndrainedAll
                        Temp_Coh_Code = Temp_Su_Code
                    Case UndrainedAnalysisCode.Soil
                        If (MySoil.IsUndrained) Then
                            Temp_Coh_Code = Temp_Su_Code
                        End If
                End Select
            Else
                Temp_Coh_Code = Temp_C_Code
            End If

            ReturnVAL /= Temp_Coh_Code
        End If
2:

        Return ReturnVAL
    End Function
    ''' <summary>
    ''' Overwrites MySL.c and MySL.OCR with the first matching profile point at Z. Tags are tried in
    ''' DS.SuProfileTags order, so earlier tags win.
    ''' </summary>
    Sub AdjustForSoilSuProfiles(ByRef MySL As MODsoils.Soil, ByRef MySoilIndex As Integer, ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Z As Double, ByRef L As List(Of MOD_SuProfile.SuProfile))

        If (DS.SuProfileTags.Count = 0) Then Exit Sub
        ' Profiles apply only to SoilType 1. Other soils return untouched.
        If (Not MySL.SoilType = 1) Then Exit Sub
        For Each T As String In DS.SuProfileTags
            Dim TheSuProfile As MOD_SuProfile.SuProfile = MOD_SuProfile.SuProfile.ReturnFromTag(T, L)

            If (TheSuProfile IsNot Nothing) Then
                ' A profile with SoilIndex 0 matches any soil. Otherwise the profile's index must
                ' equal the layer's soil index.
                If (TheSuProfile.SoilIndex = 0 Or TheSuProfile.SoilIndex = MySoilIndex) Then
                    Dim Rvalue As MOD_SuProfile.SuProfilePoint = TheSuProfile.ReturnValueAtElevation(Z)
                    ' A profile with no point at Z is skipped, letting a later tag supply the
                    ' value.
                    If (Rvalue IsNot Nothing) Then
                        MySL.c = Rvalue.Su
                        MySL.OCR = Rvalue.OCR
                        Exit Sub
                    End If
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Returns InitVal when there are no profile tags or the soil is not SoilType 1. Otherwise it
    ''' returns the first matching profile Su and reports its OCR through MyOCR. MyOCR is not
    ''' changed by the early returns.
    ''' </summary>
    Function ReturnSuProfiles(ByRef InitVal As Double, ByRef MySL As MODsoils.Soil, ByRef MySoilIndex As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Z As Double, ByRef L As List(Of MOD_SuProfile.SuProfile), ByRef MyOCR As Double) As Double

        If (DS.SuProfileTags.Count = 0) Then Return InitVal
        If (Not MySL.SoilType = 1) Then Return InitVal
        For Each T As String In DS.SuProfileTags
            Dim TheSuProfile As MOD_SuProfile.SuProfile = MOD_SuProfile.SuProfile.ReturnFromTag(T, L)

            If (TheSuProfile IsNot Nothing) Then
                If (TheSuProfile.SoilIndex = 0 Or TheSuProfile.SoilIndex = MySoilIndex) Then
                    Dim Rvalue As MOD_SuProfile.SuProfilePoint = TheSuProfile.ReturnValueAtElevation(Z)
                    If (Rvalue IsNot Nothing) Then
                        MyOCR = Rvalue.OCR
                        Return Rvalue.Su
                    End If
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Writes stage MyN's spring cohesion from the first matching profile point. Example: Su 1.2,
    ''' ConvC 1000 and LF_SU 1.5 give 1.2·1000/1.5 = 800.
    ''' </summary>
    Sub AdjustForSoilSpringSuProfiles(ByRef SP As SoilSpring, ByRef MySL As MODsoils.Soil, ByRef MySoilIndex As Integer, ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Z As Double, ByRef L As List(Of MOD_SuProfile.SuProfile), ByRef LF_SU As Double)


        If (DS.SuProfileTags.Count = 0) Then Exit Sub
        If (Not MySL.SoilType = 1) Then Exit Sub
        For Each T As String In DS.SuProfileTags
            Dim TheSuProfile As MOD_SuProfile.SuProfile = MOD_SuProfile.SuProfile.ReturnFromTag(T, L)

            If (TheSuProfile IsNot Nothing) Then
                If (TheSuProfile.SoilIndex = 0 Or TheSuProfile.SoilIndex = MySoilIndex) Then
                    Dim Rvalue As MOD_SuProfile.SuProfilePoint = TheSuProfile.ReturnValueAtElevation(Z)
                    If (Rvalue IsNot Nothing) Then
                        ' The profile Su is scaled by ConvC and divided by the load factor LF_SU.
                        ' Only slot MyN of SP.c changes.
                        SP.c(MyN) = Rvalue.Su * DS.ProjectInfo.ConvC / LF_SU
                        MySL.OCR = Rvalue.OCR
                        Exit Sub
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the same tag order and soil matching as the other profile helpers, but returns the
    ''' whole point (Su and OCR) without changing the soil. It returns Nothing when no profile
    ''' matches.
    ''' </summary>
    Function ReturnSuProfilePointAtEL(ByRef MySL As MODsoils.Soil, ByRef MySoilIndex As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Z As Double, ByRef L As List(Of MOD_SuProfile.SuProfile)) As MOD_SuProfile.SuProfilePoint
        If (DS.SuProfileTags.Count = 0) Then Return Nothing
        If (Not MySL.SoilType = 1) Then Return Nothing
        For Each T As String In DS.SuProfileTags
            Dim TheSuProfile As MOD_SuProfile.SuProfile = MOD_SuProfile.SuProfile.ReturnFromTag(T, L)

            If (TheSuProfile IsNot Nothing) Then
                If (TheSuProfile.SoilIndex = 0 Or TheSuProfile.SoilIndex = MySoilIndex) Then
                    Dim Rvalue As MOD_SuProfile.SuProfilePoint = TheSuProfile.ReturnValueAtElevation(Z)
                    If (Rvalue IsNot Nothing) Then Return Rvalue
                End If
            End If
        Next

        Return Nothing

    End Function



End Module
End Namespace
