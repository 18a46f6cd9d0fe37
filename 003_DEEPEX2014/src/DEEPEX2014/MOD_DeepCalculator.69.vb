Imports YieldPointLink

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

#Region "SoilSpring Properties"

    ''' <summary>
    ''' Updates friction, Su, OCR and Ko of spring index MyN from an SPT record. Depth is measured
    ''' down from the SPT top elevation.
    ''' </summary>
    Sub Setup_SoilSpringStrengthSPT(ByRef MyEL As Double, _
                                ByRef MySP As SoilSpring, _
                                ByRef MySPT As MOD_SPT.SPT_Record, _
                                ByRef MyN As Integer, _
                                ByRef SL_EQ As MOD_Soil_Equations.Soil_Equations, _
                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
                                ByRef MySVE As Double, _
                                ByRef IsRAD As Boolean, _
                                ByRef MyI As MODprojectInfo.ProjectInformation, _
                                ByRef MySVEcurrent As Double)

        'Set up soil spring properties

        Dim MyDepth As Double = MySPT.TopEL - MyEL
        Dim OutValue1 As Double
        Dim OutValue2 As Double
        Dim OutValue3 As Double

        ' IF we are extracting friction angles from SPT test
        '*********************************************************************************************
        If SL_EQ.SoilFrictionSPT_Equation > 0 Then
            Dim MyS As New Soil(False)
            MyS.SoilType = MySP.SoilType(MyN)
            MyS.FR = MySP.Fr(MyN)
            Dim MyOutput As MOD_XmlResults.MyXML_Result
            MyOutput = New MOD_XmlResults.MyXML_Result
            ' The spring friction is replaced by the SPT-derived value whenever an SPT friction
            ' equation is chosen.
            MySP.Fr(MyN) = MySPT.SetFrictionAtElevation(MyDepth, MyS, MySVE, tempUserCode, SL_EQ.SoilFrictionSPT_Equation, IsRAD, MyI, MyOutput, OutValue1, OutValue2, OutValue3)
        End If

        If SL_EQ.EstimateSu_FromSPT Then
            ' Su is estimated only for soil type 1 springs with zero friction.
            If MySP.SoilType(MyN) = 1 Then
                If MySP.Fr(MyN) = 0 Then
                    Dim MyS As New Soil(False)
                    MyS.SoilType = MySP.SoilType(MyN)
                    MyS.FR = MySP.Fr(MyN)
                    MyS.c = MySP.c(MyN)
                    Dim MyOutput As MOD_XmlResults.MyXML_Result
                    MyOutput = New MOD_XmlResults.MyXML_Result
                    MySP.c(MyN) = MySPT.SetUndrainedStrengthAtElevation(MyDepth, MyS, MySVE, tempUserCode, MyOutput, MyI)
                End If
            End If
        End If

        If SL_EQ.EstimateKoOCR_FromSPT Then
            ' OCR and Ko are estimated only for soil types 0, 2 and 3.
            If MySP.SoilType(MyN) = 0 _
            Or MySP.SoilType(MyN) = 3 _
            Or MySP.SoilType(MyN) = 2 Then
                Dim MyS As New Soil(False)
                MyS.SoilType = MySP.SoilType(MyN)
                MyS.FR = MySP.Fr(MyN)
                MyS.c = MySP.c(MyN)
                MyS.OCR = MySP.OCR(MyN)
                Dim MyOUT As New MOD_XmlResults.MyXML_Result
                Dim SVEnew As Double
                MySP.OCR(MyN) = MySPT.SetOCRatElevation(MyDepth, MyS, MySVE, SVEnew, MySVEcurrent, MyI)
                MySP.Ko(MyN) = Ko_MayneKullhawy_1982_Sands(MySP.OCR(MyN), MyS.FR, True)
            End If
        End If

    End Sub

    Sub Setup_SoilSpringStrengthsCPT( _
    ByRef MyW As WallResults, _
    ByRef SL_EQ As Soil_Equations, _
    ByRef IsRad As Boolean, _
    ByRef MyI As ProjectInformation, _
    ByRef DS As DesignSection, _
    ByRef UserSoilCode1 As General_SoilCode, _
    ByRef MyCPT As List(Of CPTlog), _
    ByRef MyN As Integer, _
    ByRef MySoils As List(Of Soil), _
    ByRef MyST As Stage, _
    ByRef Borings As List(Of Boring))


        ' This happens near start of "3. Create Walls"

        Dim MyVal As Integer = -1

        ' Confirm that the CPT needs to be imported
        If DS.CPTindex < 0 Then Exit Sub
        If MyCPT Is Nothing Then Exit Sub
        ' CPTindex must be a valid zero-based position in MyCPT, or nothing is imported.
        If DS.CPTindex > MyCPT.Count - 1 Then Exit Sub 'Shift from zero indexed count

        ' The initial ground level is taken as the elevation of layer 1 of the design section's
        ' boring. CPT depths in all stages are measured from it.
        SetUp_SoilSpringStrengthsCPTbase( _
        MyW, _
        MyCPT(DS.CPTindex), _
        SL_EQ, _
        IsRad, _
        MyI, _
        UserSoilCode1, _
        MyN, _
        Borings(DS.BoringIndex).MyLayers(1).EL, _
        MySoils, _
        MyST)


    End Sub

    Sub SetUp_SoilSpringStrengthsCPTbase( _
    ByRef MyW As WallResults, _
    ByRef MyCPT As CPTlog, _
    ByRef SL_EQ As Soil_Equations, _
    ByRef IsRad As Boolean, _
    ByRef MyI As ProjectInformation, _
    ByRef tempUserCode As General_SoilCode, _
    ByRef MyN As Integer, _
    ByRef YgroundInit As Double, _
    ByRef MySoils As List(Of Soil), _
    ByRef MyST As Stage)

        ' All four spring arrays and SvL/SvR are indexed by the same node index as RES.EL. Left
        ' springs use SvL and right springs use SvR. Column 0 is passed as the initial SVE and
        ' column MyN as the current one.
        Dim MaxIndex As Integer = MyW.RES.EL.GetUpperBound(0)

        For i = 0 To MaxIndex

            ' Only springs active in stage MyN are adjusted.
            If MyW.SpLI(i).IsActive(MyN) Then
                Setup_SoilSpringStrengthCPT(YgroundInit, MyW.RES.EL(i), MyW.SpLI(i), MyCPT, MyN, SL_EQ, tempUserCode, MyW.SvL(i, 0), IsRad, MyI, MyW.SvL(i, MyN), _
                    MySoils, MyST)
            End If
            If MyW.SpLJ(i).IsActive(MyN) Then
                Setup_SoilSpringStrengthCPT(YgroundInit, MyW.RES.EL(i), MyW.SpLJ(i), MyCPT, MyN, SL_EQ, tempUserCode, MyW.SvL(i, 0), IsRad, MyI, MyW.SvL(i, MyN), _
                MySoils, MyST)
            End If

            If MyW.SpRI(i).IsActive(MyN) Then
                Setup_SoilSpringStrengthCPT(YgroundInit, MyW.RES.EL(i), MyW.SpRI(i), MyCPT, MyN, SL_EQ, tempUserCode, MyW.SvR(i, 0), IsRad, MyI, MyW.SvR(i, MyN), _
                MySoils, MyST)
            End If
            If MyW.SpRJ(i).IsActive(MyN) Then
                Setup_SoilSpringStrengthCPT(YgroundInit, MyW.RES.EL(i), MyW.SpRJ(i), MyCPT, MyN, SL_EQ, tempUserCode, MyW.SvR(i, 0), IsRad, MyI, MyW.SvR(i, MyN), _
                MySoils, MyST)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth is measured from YgroundInit, the initial ground level, not from the top of the CPT
    ''' log.
    ''' </summary>
    Sub Setup_SoilSpringStrengthCPT(ByRef YgroundInit As Double, _
                                ByRef MyEL As Double, _
                                ByRef MySP As SoilSpring, _
                                ByRef MyCPT As CPTlog, _
                                ByRef MyN As Integer, _
                                ByRef SL_EQ As Soil_Equations, _
                                ByRef tempUserCode As General_SoilCode, _
                                ByRef MySVE As Double, _
                                ByRef IsRAD As Boolean, _
                                ByRef MyI As ProjectInformation, _
                                ByRef MySVEcurrent As Double, _
                                ByRef MySoils As List(Of Soil), _
                                ByRef MyST As Stage)


        ' *************************************************************************************
        ' Inserted:     20130919
        ' Purpose:      Adjust the passive strengths of soil springs
        ' *************************************************************************************
        'Note: CPT log may have a different soil type to the borehole layer.

        Dim MyDepth = YgroundInit - MyEL
        Dim MyLayerIndex As Integer = MyCPT.FindIndexAtDepth(MyDepth)

        ' A depth outside the CPT log, or a sample without a soil behaviour type (SBTn below 1),
        ' leaves the spring unchanged.
        If MyLayerIndex < 0 Then Exit Sub
        If MyCPT.Samples(MyLayerIndex).SBTn < 1 Then Exit Sub

        Dim tempCLS As New Soil(False)
        ' The spring's soil from MySoils fills tempCLS. All CPT adjustments are made on tempCLS,
        ' and only friction and cohesion go back to the spring.
        MySoils(MySP.SoilIndex(MyN)).CopyTo(tempCLS, False, False)

        tempCLS.FR = MySP.Fr(MyN)
        ' The spring stores friction in radians. When IsRAD is False, tempCLS takes degrees, so
        ' 0.5236 becomes 30. The value is converted back after AdjustSoilAtDepth.
        If IsRAD = False Then tempCLS.FR *= 57.29577951308232
        tempCLS.c = MySP.c(MyN)
        ' Su and c both start from the spring cohesion, so AdjustSoilAtDepth sees the same
        ' strength in both fields.
        tempCLS.Su = MySP.c(MyN)

        ' Copy and adjust soil properties from CPTlog structure
        MyCPT.AdjustSoilAtDepth(tempCLS, MyDepth, MyI, IsRAD, SL_EQ.EstimateE_FromSPT, SL_EQ.EstimateKoOCR_FromSPT)

        ' Apply the characteristic friction angle to the soil spring
        MySP.Fr(MyN) = tempCLS.FR

        ' Return to radians, so 30 degrees becomes 0.5236, before the factor is applied with Tan
        ' and Atan.
        If IsRAD = False Then MySP.Fr(MyN) *= 0.017453292519943295

        ' Progress the spring angle
        If tempUserCode.S(0).F_Fr <> 1 And tempUserCode.S(0).F_Fr > 0 Then
            ' Factored angle = atan(tan(phi) / F_Fr). Example: 30 degrees with F_Fr 1.25 gives
            ' atan(0.577 / 1.25), about 24.8 degrees. A factor of 1 is skipped because it changes
            ' nothing, and a factor of 0 or less is skipped so the division never runs.
            MySP.Fr(MyN) = Math.Atan(Math.Tan(MySP.Fr(MyN)) / tempUserCode.S(0).F_Fr)
        End If


        ' Clay in an undrained stage drops friction and takes the CPT Su as its cohesion. Either
        ' way, clay cohesion is divided by F_Su, and every other soil type is divided by F_C.
        If tempCLS.SoilType = 1 Then

            If MyST.UndrainedAnalysis > UndrainedAnalysisCode.Drained Then
                MySP.Fr(MyN) = 0
                MySP.c(MyN) = tempCLS.Su
            End If


            If tempUserCode.S(0).F_Su <> 1 Then
                ' Example: c 50 with F_Su 1.5 gives 33.3.
                MySP.c(MyN) *= (1 / tempUserCode.S(0).F_Su)
            End If

            ' Non clay springs - cohesionless, bedrock and PR    
        Else
            If tempUserCode.S(0).F_C <> 1 Then
                MySP.c(MyN) *= (1 / tempUserCode.S(0).F_C)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stages 0 to nST inclusive are set. All four spring arrays must have at least as many nodes
    ''' as SpLI.
    ''' </summary>
    Sub SetUp_SoilSpringSoilTypes(ByRef MyW As WallResults, _
                                   ByRef MySoils As List(Of Soil), _
                                   ByRef nST As Integer)

        ' Set the soil types of the soil springs from their soils

        'added 200602

        Dim i As Integer
        Dim V As Integer
        For i = 0 To nST
            For V = 0 To MyW.SpLI.GetUpperBound(0)

                MyW.SpLI(V).SoilType(i) = MySoils(MyW.SpLI(V).SoilIndex(i)).SoilType
                MyW.SpLJ(V).SoilType(i) = MySoils(MyW.SpLJ(V).SoilIndex(i)).SoilType
                MyW.SpRI(V).SoilType(i) = MySoils(MyW.SpRI(V).SoilIndex(i)).SoilType
                MyW.SpRJ(V).SoilType(i) = MySoils(MyW.SpRJ(V).SoilIndex(i)).SoilType
            Next
        Next

    End Sub

    Sub RecheckSoilSpringAct(ByRef MyW As WallResults, _
                               ByRef MyST As List(Of Stage))
        Dim iStage As Integer

        ' Runs the activation check once for each stage, passing the stage position as MyN.
        For iStage = 0 To MyST.Count - 1
            RecheckSoilSpringAct(MyW, MyST(iStage), iStage)
        Next

    End Sub

    ''' <summary>
    ''' Every spring strictly below the surface on its side ends up active in stage MyN, whatever
    ''' branch is taken. Springs at or above the surface are left as they were, never deactivated.
    ''' </summary>
    Sub RecheckSoilSpringAct(ByRef MyW As WallResults, _
                             ByRef MyST As Stage, _
                             ByRef MyN As Integer)
        ''' <summary>
        ''' Check if the soil springs values need to be set to ACTIVE (original sense = EXCAVATED)
        ''' </summary>
        ''' <param name="MyW"></param>
        ''' <param name="MyST"></param>
        ''' <param name="MyN"></param>
        ''' <remarks></remarks>

        'Temporary turnoff of the error handler
        On Error Resume Next

        ' The left side is tested against the last point of SurfaceL, and the right side against
        ' the first point of SurfaceR.
        Dim Y1 As Double = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
        Dim Y2 As Double = MyST.SurfaceR(0).Y

        For J = 0 To MyW.SpLI.GetUpperBound(0)
            If MyW.RES.EL(J) < Y1 Then

                If MyW.SpLI(J).IsActive(MyN) Then
                    'Do nothing - remain as the assumed activation
                    'Could be passive, Ko, or Doctors rules
                ElseIf MyW.SpLI(J).IsExcavated(MyN) Then
                    MyW.SpLI(J).IsActive(MyN) = True
                Else
                    'Default - if not declared, then set it to excavated - aligns with the uses that
                    'were assumed earlier on the activation.
                    MyW.SpLI(J).IsActive(MyN) = True
                End If
            End If
            If MyW.RES.EL(J) < Y1 Then

                If MyW.SpLJ(J).IsActive(MyN) Then
                    'Do nothing - remain as the assumed activation
                    'Could be passive, Ko, or Doctors rules
                ElseIf MyW.SpLJ(J).IsExcavated(MyN) Then
                    MyW.SpLJ(J).IsActive(MyN) = True
                Else
                    MyW.SpLJ(J).IsActive(MyN) = True
                End If
            End If

        Next J

        For J = 0 To MyW.SpRI.GetUpperBound(0)
            ' Right springs use the same RES.EL node index as the left springs.
            If MyW.RES.EL(J) < Y2 Then

                If MyW.SpRI(J).IsActive(MyN) Then
                    'Do nothing - remain as the assumed activation
                    'Could be passive, Ko, or Doctors rules
                ElseIf MyW.SpRI(J).IsExcavated(MyN) Then
                    MyW.SpRI(J).IsActive(MyN) = True
                Else
                    'Default - if not declared, then set it to excavated - aligns with the uses that
                    'were assumed earlier on the activation.
                    MyW.SpRI(J).IsActive(MyN) = True
                End If
            End If
            If MyW.RES.EL(J) < Y2 Then

                If MyW.SpRJ(J).IsActive(MyN) Then
                    'Do nothing - remain as the assumed activation
                    'Could be passive, Ko, or Doctors rules
                ElseIf MyW.SpRJ(J).IsExcavated(MyN) Then
                    MyW.SpRJ(J).IsActive(MyN) = True
                Else
                    MyW.SpRJ(J).IsActive(MyN) = True
                End If
            End If

        Next J

        On Error GoTo 0
    End Sub
    Sub SetUp_SuSVE_ClayStrengthsAllStages(ByRef MyNo As Integer, _
                             ByRef MyW As WallResults, _
                             ByRef MySoils As List(Of Soil), _
                             ByRef MyST As List(Of Stage), _
                             ByRef UserSoilCode1 As General_SoilCode, _
                             ByRef OptUpdateSu As Boolean, _
                             ByRef MyI As ProjectInformation)

        ''' <summary>
        ''' Sets up the Su/SVE clay strengths of the soil springs for all stages.
        ''' </summary>
        ''' <param name="MyNo"></param>
        ''' <param name="MyW"></param>
        ''' <remarks></remarks>

        If OptUpdateSu = False Then
            ' When OptUpdateSu is False, every stage uses SVE column MyNo. Otherwise each stage
            ' uses its own column. Stages with UndrainedAnalysis 3 are not processed here, and
            ' stages with 0 exit inside.
            For i = 0 To MyST.Count - 1
                If MyST(i).UndrainedAnalysis <> UndrainedAnalysisCode.Undrained Then

                    SetUp_SuSVE_ClayStrengths(i, _
                     MyNo, _
                     MyW, _
                     MySoils, _
                     MyST(i), _
                     UserSoilCode1, _
                     MyI)
                End If
            Next
        Else
            For i = 0 To MyST.Count - 1
                If MyST(i).UndrainedAnalysis <> UndrainedAnalysisCode.Undrained Then
                    SetUp_SuSVE_ClayStrengths(i, _
                         i, _
                         MyW, _
                         MySoils, _
                         MyST(i), _
                         UserSoilCode1, _
                         MyI)
                End If
            Next
        End If


    End Sub
    Sub SetUp_SuSVE_ClayStrengths(ByRef MyN As Integer, _
                                 ByRef MyNo As Integer, _
                                 ByRef MyW As WallResults, _
                                 ByRef MySoils As List(Of Soil), _
                                 ByRef MyST As Stage, _
                                 ByRef UserSoilCode1 As General_SoilCode, _
                                 ByRef MyI As ProjectInformation)

        ''' <summary>
        ''' Finds the Su load factor of the stage, and then sets up the Su/SVE clay strengths.
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MyW"></param>
        ''' <remarks></remarks>

        Dim LF_Su As Double

        ' A single design code takes F_Su from the stage's code and case. Multiple codes take the
        ' first case of UserSoilCode1. With no code the factor is 1, so strengths are unfactored.
        If MyST.SoilCode_Use And MyST.UseMultipleCodes = False Then
            LF_Su = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
        ElseIf MyST.UseMultipleCodes Then
            LF_Su = UserSoilCode1.S(0).F_Su
        Else
            'Don't worry about available

            LF_Su = 1

        End If

        SetUp_SuSVE_ClayStrengths(MyN, _
                                  MyNo, _
                                  MyW, _
                                  MySoils, _
                                  MyST, _
                                  LF_Su, _
                                  MyI)

    End Sub
    Sub SetUp_SuSVE_ClayStrengths(ByRef MyN As Integer, _
                                 ByRef MyNo As Integer, _
                                 ByRef MyW As WallResults, _
                                 ByRef MySoils As List(Of Soil), _
                                 ByRef MyST As Stage, _
                                 ByRef LF_Su As Double, _
                                 ByRef MyI As ProjectInformation)


        ''' <summary>
        ''' Slightly changed since origianl version to permit iteration for general use (not just clay spring check)
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MyNo"></param>
        ''' <param name="MyW"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="MyST"></param>
        ''' <param name="LF_Su"></param>
        ''' <param name="MyI"></param>
        ''' <remarks></remarks>

        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Drained Then Exit Sub

        Dim i As Integer
        Dim MaxI As Integer 'This is actually a GETUPPERBOUND value so often "+1"
        Dim tempC() As Double
        Dim tempSve() As Double
        Dim tempELI() As Double

        ' First run over multi-SoilType soils in the soil list
        ' If no soil springs with multi SoilType design code - exit this SUB

        For i = 1 To MySoils.Count - 1
            If MySoils(i).SoilType = SoilTypes.Clay Then
                If MySoils(i).UseClaySVEslope = True Then Exit For ' This is a clay soil type where multiType equations occur
            End If
        Next

        ' If the search above never exits early, i ends at MySoils.Count, so this exits when no
        ' clay after index 0 uses the SVE slope. With fewer than two soils the loop never runs, i
        ' stays 1, and the Sub also exits. Soil 0 is never examined.
        If i > MySoils.Count - 1 Then Exit Sub

        MaxI = MyW.RES.EL.GetUpperBound(0)

        ReDim tempC(MaxI)
        ReDim tempSve(MaxI)
        ReDim tempELI(MaxI)
        '********************************************************************************************************

        For i = 0 To MyW.RES.EL.GetUpperBound(0)
            '********************************************************************************************************
            ' Change to S/Sv is tantamount to increasing SuStart.  Suinc changes from MySo.Mod_SVE to MyS.Su
            '********************************************************************************************************
            SetUpClaySoilSpringC_ForSuSVE(MyW.SpLI(i), MyN, LF_Su, MyW.SvL(i, MyNo), MySoils, MyST, MyI)

            '****************************************************************
            'Smooth sparse points for SVE clay springs on left (passive)
            '****************************************************************


            SetUpClaySoilSpringC_ForSuSVE(MyW.SpLJ(i), MyN, LF_Su, MyW.SvL(i, MyNo), MySoils, MyST, MyI)

            tempC(i) = MyW.SpLJ(i).c(MyN)
            tempSve(i) = MyW.SvL(i, MyNo)
            tempELI(i) = MyW.RES.EL(i)

            '**************************************************************************


            SetUpClaySoilSpringC_ForSuSVE(MyW.SpRI(i), MyN, LF_Su, MyW.SvR(i, MyNo), MySoils, MyST, MyI)
            SetUpClaySoilSpringC_ForSuSVE(MyW.SpRJ(i), MyN, LF_Su, MyW.SvR(i, MyNo), MySoils, MyST, MyI)

        Next i


    End Sub

    ''' <summary>
    ''' Sets c = (SuStart * ConvC + fClaySVEslope * SVE_0) / divisor. It then caps c at Su / LF_Su *
    ''' ConvC and floors it at 0. Example: SuStart 20, ConvC 1, slope 0.25, SVE 100, LF_Su 1.25
    ''' gives 45 / 1.25 = 36, capped by 40 / 1.25 = 32, so c = 32.
    ''' </summary>
    Sub SetUpClaySoilSpringC_ForSuSVE(ByRef S As SoilSpring, _
                                  ByRef MyN As Integer, _
                                  ByRef LF_Su As Double, _
                                  ByRef SVE_0 As Double, _
                                  ByRef MySoils As List(Of Soil), _
                                  ByRef MyST As Stage, _
                                  ByRef MyI As ProjectInformation)


        ''' <summary>
        ''' For a given soil spring, set up the properties if Su/Sv varies.
        ''' </summary>
        ''' <param name="S"></param>
        ''' <param name="MyN"></param>
        ''' <param name="LF_Su"></param>
        ''' <param name="SVE_0"></param>
        ''' <param name="MySoils"></param>
        ''' <remarks></remarks>

        Dim S_original As Double
        Dim S_final As Double


        If S.IsActive(MyN) = False Then Exit Sub

        ' Only change clay springs here
        If MySoils(S.SoilIndex(MyN)).SoilType <> SoilTypes.Clay Then Exit Sub

        ' Change clay springs here providing the SVE slope is used
        If MySoils(S.SoilIndex(MyN)).UseClaySVEslope = False Then Exit Sub

        ' In mode 2, only clays not flagged as drained are changed.
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Soil Then
            If MySoils(S.SoilIndex(MyN)).IsDrained Then Exit Sub
        End If


        Dim tempLFsvE As Double = LF_Su

        Dim tempSuLimitedS As Double
        Dim tempSuLimitedL As Double

        ' When the soil is not used in the variation, the SVE term is left unfactored. The cap
        ' still divides by LF_Su, so with the example numbers c = 45 is capped to 32.
        If MySoils(S.SoilIndex(MyN)).UseInVariation = False Then tempLFsvE = 1

        tempSuLimitedL = MySoils(S.SoilIndex(MyN)).SuStart / LF_Su
        tempSuLimitedS = MySoils(S.SoilIndex(MyN)).Su / LF_Su

        'Apply the SVE to the SuStart term rather than the Su
        S.c(MyN) = (MySoils(S.SoilIndex(MyN)).SuStart * MyI.ConvC + MySoils(S.SoilIndex(MyN)).fClaySVEslope * SVE_0) / tempLFsvE

        ' Adjust to avoid negative mobilised and ensure stability at greater deformations
        S.c(MyN) = Math.Min(S.c(MyN), tempSuLimitedS * MyI.ConvC)
        ' The floor keeps c from going negative if the slope or SVE_0 is negative.
        S.c(MyN) = Math.Max(S.c(MyN), 0)

    End Sub

    ''' <summary>
    ''' Chooses among four setups: borehole layers or custom layer lines, each with or without soil
    ''' zones. The scratch message is written only when a writer is supplied.
    ''' </summary>
    Sub SetUp_SoilSpringStandardProperties(ByRef MyB As Boring, _
                                  ByRef MyW As WallResults, _
                                  ByRef MyST As List(Of Stage), _
                                  ByRef MyGWT As GroundWater, _
                                  ByRef MySoils As List(Of Soil), _
                                  ByRef DS As DesignSection, _
                                  ByRef CheckActivationsB As Boolean, _
                                  ByRef Windex As Integer, _
                                  ByRef UseCustomLineMode As Boolean, _
                                  ByRef Winst As MOD_WallTemplate.WallInstance, _
                                  ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, _
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim MyTXT As String

        If UseCustomLineMode = False Then
            If MyScratch IsNot Nothing Then
                MyTXT = "10.0.A: Soil spring standard properties for wall " & Windex & " defined from borehole " & MyB.Name
                MyScratch.WriteMSG(MyTXT)
            End If
            If DS.SoilZones.Count = 0 Then
                SetUp_SoilSpringStandardProp_BASE(MyB, _
                                                   MyW, _
                                                   MyST, _
                                                   MyGWT, _
                                                   MySoils, _
                                                   DS, _
                                                   CheckActivationsB, _
                                                   Windex,
                                                   Winst)
            Else
                SetUp_SoilSpringStandardProp_BASE_WithZones(MyB, _
                                                            MyW, _
                                                            MyST, _
                                                            MyGWT, _
                                                            MySoils, _
                                                            DS, _
                                                            CheckActivationsB, _
                                                            Windex,
                                                            Winst)
            End If
        Else
            If MyScratch IsNot Nothing Then
                MyTXT = "10.0.B: Soil spring standard properties for wall " & Windex & " defined from custom layer lines at wall coordinates" & MyW.RES.x
                MyScratch.WriteMSG(MyTXT)
            End If
            If DS.SoilZones.Count = 0 Then
                SetUp_SoilSpringStandardPropCustomLayerLines(MyB, MyW, MyST, MyGWT, MySoils, DS, CheckActivationsB, Windex, Winst, P3)
            Else
                SetUp_SoilSpringStandardPropCustomLayerLines_WitZones(MyB, MyW, MyST, MyGWT, MySoils, DS, CheckActivationsB, Windex, Winst, P3)
            End If
        End If

    End Sub

#End Region

End Module
End Namespace
