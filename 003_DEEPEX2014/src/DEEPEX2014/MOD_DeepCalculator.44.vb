Option Strict Off
Option Explicit On
Imports Newtonsoft.Json.Converters
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.DataStoreGroup


Namespace DEEPEX2014


Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Sets driving pressures on one side of wall Windex for stage MyN, using the method in
    ''' ST.Drive_AdaptiveApparent_PressureMethod. MyXML must not be Nothing, but MyScratch may be.
    ''' </summary>
    Sub Drive_AdaptiveAparent(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef SP As List(Of MOD_Supports.Support), ByVal MyB As MOD_BoringClass.Boring, ByRef SL As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef Windex As Integer, ByVal SkipKaCalcs As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef UseSingleAlpha As Boolean, ByRef AlphaSur As Double, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As Project3D_Deep)
        '*************************************************************************************************************
        '**  Drive_AdaptiveAparent
        '*************************************************************************************************************

        Dim xmlT As String = ""

        If MyScratch IsNot Nothing Then
            MyScratch.WriteMSG(" ")
        End If

        '****************************************************************
        '** Need to find the support bearing the most load...  For the
        '** time being, ignore supports.
        '** Find the support that carries the most amount of load.
        '****************************************************************
        Dim nSP As Integer = -1 '** Set to 0 for the support carrying the most load.

        '** How Adaptive_Apparent pressures are calculated, if using m
        '** = 0 do not need to do a preliminary calculation.  MUST do preliminary
        '** calculations with m not equal 0.
        Dim U As Double
        Dim VI As Double
        Dim ZR As Double
        Dim tmR As Double
        Dim iExc As Integer = 0
        Dim iTop As Integer = 0
        Dim DRside As Integer = 0
        Dim Wtl As String = vbTab & vbTab
        Dim RES As String
        Dim alR As Double = 1 + Math.Sin(AlphaSur)

        '** Note, this is for the wall stability index, not the base stability index
        '** What is the stability factor
        MyXML.Add_SimpleText(" ")


        Dim ELexc As Double
        Dim ELtop As Double
        Dim H As Double

        '** Get excavation elev, retaining wall height and set the initial indexes
        Call SetExcavationLevelsAndIndexes(ST, MyW, ELexc, ELtop, H, DRside, iTop, iExc)

        '** Cannot calibrate with a 0 thickness
        If H = 0 Then
            ' This also guards the divisions by H below and in the contribution factors. After
            ' this check DRside is -1 or 1, because it stays 0 only when both surfaces are level,
            ' which is H = 0.
            Exit Sub
        End If


        '** Take the Shallowest EL on the small side of the excavation to use for
        '** Stability index
        Dim vTL As Double

        ' DRside <= 0 means the left surface is higher, so the left side drives.
        If Not DRside > 0 Then
            vTL = MyW.SvL(iExc, MyN)
        Else
            vTL = MyW.SvR(iExc, MyN)
        End If

        '** Take the shallowest Right side for stability index
        Dim vTR As Double
        ' The report below labels vTR as total stress and vTL as effective stress at the
        ' excavation node.
        Select Case DRside
            Case Is <= 0
                vTR = MyW.SvTL(iExc, MyN)
            Case Is > 0
                vTR = MyW.SvTR(iExc, MyN)
        End Select

        MyXML.Add_SimpleText("Adaptive apparent driving earth pressures, stage: " & ST.Name)


        '** Report Excavation Geometry
        '****************************************************************************************
        MyXML.Add_SimpleText("Excavation height H= " & Math.Round(H, 3) & ", Surface ELtop: = " &
            Math.Round(ELtop, 3) & ", Excavation ELexc: " & Math.Round(ELexc, 3))

        MyXML.Add_SimpleEqual(
            "Total vertical stress " & Mod_Math.GREEK_Sigma, "vt.Bot", Math.Round(vTR, 3),
            MyI.UnitS & " at excavation level.")

        MyXML.Add_SimpleEqual(
            "Effective vertical stress " & Mod_Math.GREEK_Sigma, "ve.Bot", Math.Round(vTL, 3),
            MyI.UnitS & " at excavation level.")


        '** Get the Elevation of the Top and Bottom support
        '****************************************************************************
        Dim ELsp1 As Double
        Dim ELspN As Double
        ' With no support between ELexc and ELtop, ELsp1 is ELexc and ELspN is ELtop.
        Call GetTopBottomSupportElevations(SP, MyN, Windex, ELsp1, ELspN, ELexc, ELtop, nSP)

        '** How far away from the bottom support is the maximum pressure?  Since it is relative
        '** to the bottom brace.  This assumption implies that AdaptiveApparant pressures only work
        '** in Multi-braced walls.
        '********************************************************************************************
        Dim UseHmin As Boolean = True

        '** Top of Pressure diagram to the location of the top of the trianglular presurre diagram.
        '**
        '**********************************************************************
        Dim HTH As Double
        Dim HBH As Double
        ' Type 0 takes fractions of H. Type 1 takes fractions of the gap from ELtop to the highest
        ' support and from the lowest support to ELexc. Any other type leaves HTH and HBH at 0,
        ' giving a rectangle. Example: ELtop=100, ELsp1=97 and HsupTop=0.5 give HTH=1.5.
        Select Case ST.Drive_AdaptiveApparent_HtriangType
            Case 0
                HTH = H * ST.Drive_AdaptiveApparent_HsupTop
                HBH = H * ST.Drive_AdaptiveApparent_HsupBot
            Case 1
                HTH = (ELtop - ELsp1) * ST.Drive_AdaptiveApparent_HsupTop
                HBH = (ELspN - ELexc) * ST.Drive_AdaptiveApparent_HsupBot
        End Select

        ' These are where the top ramp ends and the bottom ramp starts. With HTH or HBH at 0 they
        ' equal ELtop or ELexc.
        Dim EleTopTri As Double = ELtop - HTH
        Dim EleBotTri As Double = ELexc + HBH

        '************************************************************************************
        '**
        '** Set the values of the Varibale Driving Trapezoidal Earth Pressure Diagram
        '**
        '************************************************************************************
        Select Case ST.Drive_AdaptiveApparent_PressureMethod
            Case MOD_DesignSectionClass.Drive_ADAPTIVE_APPARENTType.Calibrate_to_mval
                '** Set the min pressures
                '**
                Call ST.MinPressureOpts.SetMinActivePressures(MyW, MyN, DRside, ST, DS, Windex, -1)
                '** Set the min springs
                '**
                Call ST.MinPressureOpts.SetSpringMinR(MyW, MyN, DRside, ST, DS, Windex)

                '** Find the area of the active pressures
                '**
                U = Integrate_ActivePressures(MyW, MyN, 0, iExc, DRside)
                ' VI is the target thrust for the scaling step. Example: U=150 and mKa=1.2 give
                ' VI=180.
                VI = U * ST.Drive_AdaptiveApparent_mKa
                '** The Maximum Pressure is a Function of the area as well as the stability number (N)
                ZR = 2 * U / (2 * H - HTH - HBH)
                tmR = ZR / H
                '************************************************************************************************************
                '** Now, place the initial trapzoedal estimates for the adaptive pressure diagram.
                '****************************************************************************************
                Drive_PlaceTrapezoidalPressures(MyN, DRside, MyW, iTop, iExc, H, HTH, HBH, ZR)
                '**********************************************************************
                '** Got the values of AdaptiveApparent Trapz Bc, Initialize Paaray()
                '**********************************************************************

                '***********************************************************************************************************
                '**  Add in the contribution factor for the distribution of Reaction..
                '***************************************************************************************************
                Dim T As Integer = MyW.RES.EL.GetUpperBound(0)
                ' These are indexed by node 0..T like MyW.RES.EL. Only iTop to iExc are used.
                Dim TFinI(T) As Double
                Dim TFinJ(T) As Double
                ' This must run before Drive_Adaptive_SetMaxVals, which reads TFinI and TFinJ. It
                ' also replaces both arrays.
                Drive_AdaptiveApparent_SetContributionFactors(MyW, DRside, ST, MyN, iTop, iExc, DS, TFinI, TFinJ, vTL, H,
                                                              P3.Soils)

                Dim qMAXI(T) As Double    '** Max Pressure on L or R side at element I
                Dim qMAXJ(T) As Double
                Dim QI(T) As Double
                Dim QJ(T) As Double

                Drive_Adaptive_SetMaxVals(ZR, qMAXI, qMAXJ, iTop, iExc, TFinI, TFinJ)
                '***********************************************************************************************************
                '** Set the values of the Adaptive pressures based on if we are withinthe top or bottom
                '** of the triangular pressure diagram or below.
                '***************************************************************************************
                Drive_SetApparentPressures(QI, QJ, qMAXI, qMAXJ, MyW, iTop, iExc, HTH, HBH, EleTopTri,
                                           EleBotTri, ELtop, ELexc)
                ' The wall is written before Integrate_PressuresR, because that integration reads
                ' MyW and not QI or QJ.
                PassArrayPressuresToSide(DRside, QI, QJ, iTop, iExc, MyW, MyN, True)

                '** See if the pressure reaches a maximum
                '** before the desired m-value for the top brace.
                '** Brace this
                Dim Fmax As Double = Integrate_PressuresR(MyW, MyN, iTop, iExc, DRside)
                ' The scaling makes the integrated thrust from iTop to iExc equal VI. Example:
                ' VI=120 and Fmax=150 give Zmod=0.8. QI and QJ are local arrays, so the scaled
                ' values must be written to the wall again. When VI is zero or negative, the
                ' diagram keeps the area it was placed with.
                If VI > 0 Then
                    Dim Zmod As Double = VI / Fmax
                    Call Mod_Math.Array_Multiply(QI, Zmod)
                    Call Mod_Math.Array_Multiply(QJ, Zmod)
                    Call PassArrayPressuresToSide(DRside, QI, QJ, iTop, iExc, MyW, MyN, True)
                End If

                '****************************************************************
                '** Need to find the support bearing the most load...  For the
                '** time being, ignore supports.
                '********************************************************************************
                Dim [SuB] As Double

                '** Base failure, if we are using Peck's Apparent Pressure Diagram for Calibration (Modification)
                '** need to check the base.  If FS > 5.7, then Peck's approach still works
                '********************************************************************************************
                If ST.Drive_AdaptiveApparent_UsePeckForSu Then
                    Dim FSbase As Double
                    Dim ZBASE As Double
                    Dim NsIndex As Double = -1.0#

                    ' Any exception in the basal check or the report lines after it falls back to
                    ' NsIndex = 5 and replaces RES.
                    Try
                        FSbase = MOD_BasalFS.Calculate_BasalFSIndex_Basic(MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, ZBASE, UseCustomLineMode, RES, Wtl, True, MyXML, Winst, P3)

                        MyXML.Add_SimpleEqual("FS", "basal", Math.Round(FSbase, 3), " basal stability safety factor")
                        RES = Wtl & "Depth to base rock layer (or other firm layer ot bottom of model) dBase = " &
                            Math.Round(ZBASE, 3) & MyI.UnitL & vbCrLf
                        MyXML.Add_SimpleEqual("d", "base", Math.Round(ZBASE, 3),
                                              MyI.UnitL & " depth to base rock or other firm layer to bottom of model.")


                        '** Check to see if we are at the bottom, because this limits the bearing capacity
                        '*********************************************************************************
                        [SuB] = FSbase * vTR / 5.7

                        ' Since SuB = FS*vTR/5.7, this reduces to 5.7/FS and does not depend on
                        ' vTR. Example: FS=1.5 and vTR=171 give SuB=45 and NsIndex=3.8.
                        NsIndex = vTR / [SuB]
                        RES = RES & Wtl & "FS basal = " & Math.Round(FSbase, 3) & ", SuBase(average)= FS Basal x svtBot/ 5.7 = " &
                        Math.Round([SuB], 3) & MyI.UnitS & vbCrLf
                        RES = RES & Wtl & "NsIndex = svtBOT / SuBase = " & Math.Round(NsIndex)

                        MyXML.Add_FractionTwoByOne("Average base undrained shear strength S", "u.Base", "FS", "basal",
                                                   "", Mod_Math.GREEK_Sigma, "vt.Bot", "", "5.7", "", "", Math.Round([SuB], 3),
                                                   MyI.UnitS)
                        MyXML.Add_TwoParameterFraction("Stability number (index) N", "sIndex", Mod_Math.GREEK_Sigma, "vt.Bot",
                                                       "S", "u.Base", Math.Round(NsIndex, 3), " per FHWA.")
                    Catch ex As Exception
                        RES = Wtl & "Error in FSbasal or FSbasal not applicable, use NsIndex = 5 "
                        NsIndex = 5
                        MyXML.Add_SimpleEqual("Assumed stability index N", "sIndex", "5",
                                              " error in FSbasal or FSbasal not applicable.")
                    End Try
                    '** End Handle Bottom Stability Index calculations
                    '******************************************************

                    '**********************************************************************************************
                    '** Modify Borings Point Springs for FHWA behavior
                    '**********************************************************************************************
                    Call FHWA_SetUndrainedClaysPeck(MyN, MyW, DRside, ST.mClay, ST.Use50PerCentLimitStiffProfiles, xmlT,
                                                    vbTab, UseSingleAlpha, AlphaSur, MyXML, HTH, HBH, NsIndex, P3.Soils,
                                                    P3.GeneralInfo, ST.FHWA_PECK_SOFT_CLAY_METHOD)

                End If


                '** We need to re-calibrate the Kas by adding in the Strutting Loads: Second option in the near future
                '*************************************************************************************************
                Call MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem,
                                                 SL, DS.ProjectInfo, False, Winst, 1.0#)
                Drive_Ka_BelowSubgrade(MyN, DRside, MyW)

            ' qMAXI and qMAXJ come straight from the m value. There is no area pass and no
            ' contribution factor step before the diagram is shaped.
            Case MOD_DesignSectionClass.Drive_ADAPTIVE_APPARENTType.Calibrate_UsingTrialAndErrror_mval
                Dim T As Integer = MyW.RES.EL.GetUpperBound(0)
                Dim qMAXI(T) As Double    '** Max Pressure on L or R side at element I
                Dim qMAXJ(T) As Double
                '******************************************************************************************************
                '** The purpose of this method is to allow multiple trial and errors to adjust the
                '** m-value to try and match elastic models exact deflection.
                '******************************************************************************************************
                '** Since we are starting with a value of the max pressure already calculated, we do
                '** not need to add a preliminary Adaptive_Aparent Pass to find the areas, and the method
                '** of how the "Tripeizodal Pressures are defined is different
                '*************************************************************************************************
                Drive_AdaptivePass_SoilPressFromM(MyW, DRside, ST, MyN, iTop, iExc, DS, qMAXI, qMAXJ, H, P3.Soils)
                Dim QI(T) As Double
                Dim QJ(T) As Double
                Drive_SetApparentPressures(QI, QJ, qMAXI, qMAXJ, MyW, iTop, iExc, HTH, HBH, EleTopTri, EleBotTri,
                                           ELtop, ELexc)
                PassArrayPressuresToSide(DRside, QI, QJ, iTop, iExc, MyW, MyN, True)
            ' Only the trapezoid is placed in this branch. No minimum pressures, minimum springs
            ' or Ka changes are applied here.
            Case MOD_DesignSectionClass.Drive_ADAPTIVE_APPARENTType.Calibrate_USING_mTYPE
                '****************************************************************************************
                '** The purpose with this type of calibration is that not all Geotechnical Files allow
                '** variable between active and at rest.  Specifically, UNDRAINED Clays with an undrained
                '** shear strength profile are like this.  In addition, a majority of the developers are
                '** just not using soil profiles that vary between Ka and Ko....
                '****************************************************************************************
                Dim zBasePres As Double = ST.Drive_AdaptiveApparent_mHthrust * (H ^ 2)
                ' This uses the same trapezoid area rule as the other branches, but the target
                ' area is the user thrust m*H^2. Example: m=2 and H=10 give 200. With HTH=HBH=2.5
                ' the divisor is 7.5, so ZR is 26.667.
                ZR = zBasePres / (H - 0.5 * HTH - 0.5 * HBH)
                MyXML.Add_SimpleText("Adaptive pressures defined by user with total thrust method m H^2:")
                Drive_PlaceTrapezoidalPressures(MyN, DRside, MyW, iTop, iExc, H, HTH, HBH, ZR)
            Case MOD_DesignSectionClass.Drive_ADAPTIVE_APPARENTType.Using_KatoKoRatio
                MyXML.Add_SimpleText(
                    "Adaptive pressures defined from values between active and at-rest:")
                ' The report gives the driving stress as (1 - r)*Ka + r*Ko. Example: r=0.25 gives
                ' 0.75 Ka + 0.25 Ko.
                MyXML.Add_TwoParameterAdd(Mod_Math.GREEK_Sigma,
                    "h.drive", Math.Round(1 - ST.Drive_KaKoRat, 2) & Mod_Math.GREEK_Sigma, "h.Ka",
                    Math.Round(ST.Drive_KaKoRat, 2) & Mod_Math.GREEK_Sigma, "h.Ko", " total driving thrust", " ")
                Call MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem, SL,
                                                 DS.ProjectInfo, False, Winst, 1.0#)
                Drive_KaKo(MyN, MyW, DRside, ST.Drive_KaKoRat)
                '**************************************************************************************************
                '** Add the springs..
                '***************************************************************************************
                '***********************************************************************************
                '** Set the min pressures
                '***************************************************************************************
                Call ST.MinPressureOpts.SetMinActivePressures(MyW, MyN, DRside, ST, DS, Windex, -1)
                '***********************************************************************************
                '** Set the min springs..
                '***************************************************************************************
                Call ST.MinPressureOpts.SetSpringMinR(MyW, MyN, DRside, ST, DS, Windex)
                '***********************************************************************************
                '** Find the area of the active pressures
                '***************************************************************************************
                U = Integrate_PressuresR(MyW, MyN, 0, iExc, DRside)
                ' U is integrated from node 0 to iExc after the Ka change, the KaKo blend and the
                ' minimum pressures. It is then spread with the area rule of the first branch.
                MyXML.Add_SimpleEqual("Total thrust above excavation F", "h", Math.Round(U, P3.GeneralInfo.RoundF),
                                      P3.GeneralInfo.UnitF)
                '** The Maximum Pressure readjusts itself depending upon the area...
                '************************************************************************************************
                ZR = 2 * U / (2 * H - HTH - HBH)
                ' The rounding here affects the report only. ZR keeps full precision.
                MyXML.Add_FractionOneByTwo("Max. apparent pressure q", "max.app", "2 F", "h", "", "2H - H", "tr.Top", "",
                                           " + H", "tr.Bot", "", Math.Round(ZR, 3), P3.GeneralInfo.UnitS)
                tmR = ZR / H

                Drive_PlaceTrapezoidalPressures(MyN, DRside, MyW, iTop, iExc, H, HTH, HBH, ZR)
        End Select

    End Sub


    ''' <summary>
    ''' Builds per-node factors for iTop to iExc. Each factor is inversely proportional to a local
    ''' resistance estimate and normalized so their depth average over H is 1.
    ''' </summary>
    Public Sub Drive_AdaptiveApparent_SetContributionFactors(ByRef MyW As MOD_WallResults.WallResults,
                                                             ByRef DRside As Integer, ByRef ST As MOD_StageClass.Stage,
                                                             ByRef MyN As Integer, ByRef iTop As Integer,
                                                             ByRef iExc As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                             ByRef TFinI() As Double, ByRef TFinJ() As Double,
                                                             ByRef sveBOT As Double, ByRef H As Double,
                                                             ByRef Soils As List(Of MODsoils.Soil))

        Dim NDS As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim I, J As Integer, ELW As Double
        Dim GWT As Double = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        ' TFinI and TFinJ are ByRef, so ReDim replaces the caller's arrays with zeroed arrays of
        ' NDS+1 entries. Only iTop to iExc are filled.
        ReDim TFinI(NDS)
        ReDim TFinJ(NDS)
        Dim TinI(NDS) As Double
        Dim TinJ(NDS) As Double
        Dim PressTI(NDS) As Double
        Dim PressTJ(NDS) As Double
        Dim TSum As Double
        Dim UseHydro As Boolean

        '*******************************************************************************************
        '** Change on 05-17-2013
        '** objects edited:  Public Sub Drive_AdaptiveApparent_SetContributionFactors, public Function Drive_Adaptive_ReturnInitialContributionFactor_Tin
        '** If using Hydrostatic GammaD is zero below the water table check if node below the water
        '** table and use effective wieght except for side opposite the excavation.  Dang, in the future
        '** need to better handle the GS / phew of multilayered FEM w/o ground water effects.
        '*************************************************************************************
        If Not DRside > 0 Then
            ' The water level is taken at the wall x on the left, and at the right surface's first
            ' point on the right.
            ELW = MODwater.Water_EL(MyN, MyW.RES.x, DS, J, DS.Staging(0).S(MyN))
        Else
            ELW = MODwater.Water_EL(MyN, ST.SurfaceR(0).X, DS, J, DS.Staging(0).S(MyN))
        End If

        UseHydro = True
        If Not ST.Water.Mode = Water_Option.Hydrostatic Then UseHydro = False
        ' Elevations are compared at three decimals, so a water level equal to the excavation node
        ' within rounding counts as at or below it. The hydrostatic form is then used even when
        ' the stage water mode is not hydrostatic.
        If Math.Round(ELW, 3) <= Math.Round(MyW.RES.EL(iExc), 3) Then UseHydro = True


        ' TinJ is filled from the I-end spring and TinI from the J-end spring. The final loop
        ' crosses them back, so keep both loops in step.
        If Not DRside > 0 Then
            For I = iTop To iExc
                TinJ(I) = Drive_Adaptive_ReturnInitialContributionFactor_Tin(MyW.SpLI(I), sveBOT, MyN, GWT, ELW,
                                                                             MyW.RES.EL(I), PressTI(I), UseHydro,
                                                                             MyW.SvTL(I, MyN), MyW.WpresL(I, MyN), Soils)
                TinI(I) = Drive_Adaptive_ReturnInitialContributionFactor_Tin(MyW.SpLJ(I), sveBOT, MyN, GWT, ELW,
                                                                             MyW.RES.EL(I), PressTJ(I), UseHydro,
                                                                             MyW.SvTL(I, MyN), MyW.WpresL(I, MyN), Soils)
            Next I
        Else
            For I = iTop To iExc
                TinJ(I) = Drive_Adaptive_ReturnInitialContributionFactor_Tin(MyW.SpRI(I), sveBOT, MyN, GWT, ELW,
                                                                             MyW.RES.EL(I), PressTI(I), UseHydro,
                                                                             MyW.SvTR(I, MyN), MyW.WpresR(I, MyN), Soils)
                TinI(I) = Drive_Adaptive_ReturnInitialContributionFactor_Tin(MyW.SpRJ(I), sveBOT, MyN, GWT, ELW,
                                                                             MyW.RES.EL(I), PressTJ(I), UseHydro,
                                                                             MyW.SvTR(I, MyN), MyW.WpresR(I, MyN), Soils)
            Next I
        End If


        For I = iTop To iExc - 1
            TSum = TSum + (TinI(I) + TinJ(I + 1)) * (MyW.RES.EL(I) - MyW.RES.EL(I + 1)) / 2
        Next I
        TSum = TSum / H
        For I = iTop To iExc
            ' This undoes the crossing made when TinI and TinJ were filled, so TFinI comes from
            ' the I-end springs and TFinJ from the J-end springs. Dividing by the depth average
            ' makes the factors average 1 over H. If every Tin is 0.02, TSum is 0.02 and every
            ' factor is 1.
            TFinI(I) = TinJ(I) / TSum
            TFinJ(I) = TinI(I) / TSum
        Next I
    End Sub

    ''' <summary>
    ''' Returns 1/PTFin and passes the resistance estimate back through PTFin. Math.Tan and Math.Sin
    ''' take radians, so Fr must be in radians.
    ''' </summary>
    Function Drive_Adaptive_ReturnInitialContributionFactor_Tin(ByRef S As ModMain.SoilSpring, ByRef sveBOT As Double,
                                                                ByRef MyN As Integer, ByRef gw As Double,
                                                                ByRef ELW As Double, ByRef MyEL As Double,
                                                                ByRef PTFin As Double, ByRef UseHydrostaticDef As Boolean,
                                                                ByRef MySVT As Double, ByRef Uwat As Double,
                                                                ByRef Soils As List(Of MODsoils.Soil)) As Double


        Dim gAvg As Double = S.gD(MyN)
        Dim AREATRIANGLE As Double = 1.0
        ' Below the water level, gT - gw replaces gD.
        If MyEL < ELW Then gAvg = S.gT(MyN) - gw
        Dim Su As Double = 1.0#
        ' Only undrained soils with zero friction angle halve the cohesion term. All other soils
        ' use the full c.
        If Soils(S.SoilIndex(MyN)).SoilType = MODsoils.General_SoilType.Undrained Then If S.Fr(MyN) = 0 Then Su = 0.5
        ' This branch is also taken when SVT - Uwat is zero or negative, so the stress ratio in
        ' the other branch never divides by zero or turns negative. Fr is in radians. Example:
        ' c=0, Fr=30 degrees, sveBOT=100 and a ratio of 1 give tan30*0.5*100*sin30 = 14.43, so Tin
        ' = 0.069.
        If UseHydrostaticDef Or MySVT - Uwat <= 0 Then
            PTFin = Su * S.c(MyN) + Math.Tan(S.Fr(MyN)) * 0.5 * sveBOT * Math.Sin(Math.PI / 4 - S.Fr(MyN) / 2) *
                    AREATRIANGLE * gw / gAvg
        Else
            ' The friction term is scaled by total over effective vertical stress. Example:
            ' SVT=100 and Uwat=20 give a factor of 1.25.
            PTFin = Su * S.c(MyN) + Math.Tan(S.Fr(MyN)) * 0.5 * sveBOT * Math.Sin(Math.PI / 4 - S.Fr(MyN) / 2) *
                    (MySVT / (MySVT - Uwat))
        End If

        Drive_Adaptive_ReturnInitialContributionFactor_Tin = 0.0
        ' A node whose resistance is not positive returns 0 and gets no share of the maximum
        ' pressure.
        If PTFin > 0 Then Drive_Adaptive_ReturnInitialContributionFactor_Tin = 1 / PTFin
    End Function

    ''' <summary>
    ''' Each node's peak is the base maximum times its contribution factor. Example: qMAXo=20 and a
    ''' factor of 1.2 give 24.
    ''' </summary>
    Sub Drive_Adaptive_SetMaxVals(ByRef qMAXo As Double, ByRef qMaxI() As Double, ByRef qMaxJ() As Double,
                                  ByRef iTop As Integer, ByRef iExc As Integer, ByRef TFinI() As Double,
                                  ByRef TFinJ() As Double)
        Dim I As Integer
        For I = iTop To iExc
            qMaxI(I) = qMAXo * TFinI(I)
            qMaxJ(I) = qMAXo * TFinJ(I)
        Next I
    End Sub


    ''' <summary>
    ''' Finds the highest (ELsp1) and lowest (ELspN) support strictly between ELexc and ELtop. A
    ''' support counts only if it is active at stage MyN and attached to wall Windex at either end.
    ''' nSP ends one less than the count, so -1 means none qualified.
    ''' </summary>
    Public Sub GetTopBottomSupportElevations(ByRef SP As List(Of MOD_Supports.Support), ByRef MyN As Integer, ByRef Windex As Integer,
                                             ByRef ELsp1 As Double, ByRef ELspN As Double, ByRef ELexc As Double,
                                             ByRef ELtop As Double, ByRef nSP As Integer)
        '**************************************************************************************************
        '** Get the Elevations of the top and bottom support so we know which pressures to disregard in
        '** the triangular pressure diagram.
        '****************************************************************************************
        ' The bounds start inverted so that if no support qualifies, or there are none, type 1
        ' gives HTH = (ELtop - ELexc)*HsupTop = H*HsupTop, the same as type 0.
        ELsp1 = ELexc
        ELspN = ELtop
        nSP = -1
        If SP.Count = 0 Then Exit Sub

        ' An exception stops the scan, and the outputs keep what was found so far.
        Try
            Dim I As Integer
            For I = 0 To SP.Count - 1
                If SP(I).IsActive(MyN) Then
                    If SP(I).WallIndex = Windex Or SP(I).WallIndexEnd = Windex Then
                        If SP(I).Z < ELtop And SP(I).Z > ELexc Then
                            '** This is a support loading.  Just assing check it out on the R side
                            '** Most load is selected...
                            '********************************************************************
                            nSP = nSP + 1
                            ' The first qualifying support sets both bounds.
                            If nSP = 0 Then
                                ELsp1 = SP(I).Z
                                ELspN = SP(I).Z
                            Else
                                ELsp1 = Math.Max(ELsp1, SP(I).Z)
                                ELspN = Math.Min(ELspN, SP(I).Z)
                            End If
                        End If
                    End If
                End If

            Next I
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' ELexc and ELtop come from the left surface's last point and the right surface's first point.
    ''' DRside becomes -1 when the left is higher, 1 when the right is higher, and is unchanged when
    ''' both are level.
    ''' </summary>
    Public Sub SetExcavationLevelsAndIndexes(ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallResults.WallResults, ByRef ELexc As Double, ByRef ELtop As Double, ByRef H As Double, ByRef DRside As Integer, ByRef iTop As Integer, ByRef iExc As Integer)

        '** Get excavation elev, retaining wall height and set the initial indexes
        Dim NS1 As Integer = ST.SurfaceL.GetUpperBound(0)
        ELexc = Math.Min(ST.SurfaceL(NS1).Y, ST.SurfaceR(0).Y)
        ELtop = Math.Max(ST.SurfaceL(NS1).Y, ST.SurfaceR(0).Y)
        H = ELtop - ELexc
        If ST.SurfaceL(NS1).Y > ST.SurfaceR(0).Y Then
            DRside = -1
        ElseIf ST.SurfaceL(NS1).Y < ST.SurfaceR(0).Y Then
            DRside = 1
        End If


        Dim I As Integer
        ' The search from node 0 picks the first node at or below ELexc. If there is none, iExc
        ' keeps its passed value.
        For I = 0 To MyW.Nd()
            If MyW.RES.EL(I) <= ELexc Then
                iExc = I
                Exit For
            End If
        Next I

        ' iTop is searched only up to iExc, so iTop never exceeds iExc.
        For I = 0 To iExc
            If MyW.RES.EL(I) <= ELtop Then
                iTop = I
                Exit For
            End If
        Next I

    End Sub

    ''' <summary>
    ''' The loop sets qI at every node and qJ at every node but iBot. After the loop, qI at iTop and
    ''' iBot is recomputed with isTopNodeB True. So a node exactly at ELtop gets 0, and a node
    ''' exactly at ELexc gets qMax only when HtrB is 0.
    ''' </summary>
    Public Sub Drive_SetApparentPressures(ByRef qI() As Double, ByRef qJ() As Double, ByRef qMaxI() As Double,
                                          ByRef qMaxJ() As Double, ByRef MyW As MOD_WallResults.WallResults,
                                          ByRef iTop As Integer, ByRef iBot As Integer, ByRef HtrT As Double,
                                          ByRef HtrB As Double, ByRef ELtrT As Double, ByRef ELtrB As Double,
                                          ByRef ELtop As Double, ByRef ELexc As Double)
        Dim I As Integer
        For I = iTop To iBot
            '** Set the pressures for "I"
            '**********************************************************************************************************
            qI(I) = Drive_SetApparentPressure(qMaxI(I), MyW.RES.EL(I), False, HtrT, HtrB, ELtrT, ELtrB, ELtop, ELexc)

            '** If we are not at the top or bottom, set the values of the nodes "J"
            '**************************************************************************************************
            If I < iBot Then
                ' qJ(iBot) is never set. PassArrayPressuresToSide with OptExcludeLastJ True skips
                ' it as well.
                qJ(I) = Drive_SetApparentPressure(qMaxJ(I), MyW.RES.EL(I), False, HtrT, HtrB, ELtrT, ELtrB, ELtop,
                                                  ELexc)
            End If
        Next I

        '****************************************************************************************
        '** Now, take special care of the top node including multi-supported walls where the top
        '** of the triangle does not go all the way to the top.  Note that this also applies
        '** to all drivers excluding.
        '********************************************************************************************
        '** Top node
        '********************************************************************************************
        qI(iTop) = Drive_SetApparentPressure(qMaxI(iTop), MyW.RES.EL(iTop), True, HtrT, HtrB, ELtrT, ELtrB, ELtop,
                                             ELexc)

        '** Bottom node
        '********************************************************************************************
        qI(iBot) = Drive_SetApparentPressure(qMaxI(iBot), MyW.RES.EL(iBot), True, HtrT, HtrB, ELtrT, ELtrB, ELtop,
                                             ELexc)
    End Sub
    Public Function Drive_SetApparentPressure(ByRef qMax As Double, ByRef MyEL As Double, ByRef isTopNodeB As Boolean,
                                              ByRef HtrT As Double, ByRef HtrB As Double, ByRef ELtrT As Double,
                                              ByRef ELtrB As Double, ByRef ELtop As Double, ByRef ELexc As Double) As Double

        ' Any branch that assigns nothing returns 0. That covers nodes above ELtop or below ELexc
        ' and the end cases below. The ramp branches use strict bounds, so with HtrT or HtrB at 0
        ' they are never entered and never divide by zero. Example: HtrT=2 and a node 1 below
        ' ELtop give 0.5*qMax.
        If MyEL > ELtop Then
            '** Do nothing
        ElseIf MyEL < ELexc Then
            '** Do nothing
        ElseIf MyEL = ELtop Then
            '**********************************************************************
            '** Special condition I: Need to see if we are at the top of the
            '** excavation, or at the top of the our brace.  If so, then
            '** Actual distributed load should be 0.0.  If not, should be qMax
            '**********************************************************************
            If Not isTopNodeB Then
                ' At ELtop, only the loop call (isTopNodeB False) with no top triangle gives qMax.
                ' The end-node call made for iTop always returns 0.
                If HtrT = 0 Then
                    Drive_SetApparentPressure = qMax
                End If
            End If
        ElseIf MyEL = ELexc Then
            '**************************************************************************************************
            '** Special condition the bottom of the excavation, or at the top of the the bottom brace.
            '** If so, then actual distributed load should be 0.0
            '**************************************************************************************************
            If isTopNodeB Then
                ' At ELexc, only the end-node call gives qMax, and only when there is no bottom
                ' triangle. The loop call returns 0.
                If HtrB = 0 Then
                    Drive_SetApparentPressure = qMax
                End If
            End If
        ElseIf MyEL < ELtop And MyEL > ELtrT Then
            '*********************************************************************************************************
            '** Need to apply linear distributed load, Drive is >0 Load, the triangle is on the Left Side
            '*********************************************************************************************************
            Drive_SetApparentPressure = qMax * Math.Max(Math.Min((ELtop - MyEL) / HtrT, 1), 0)
        ElseIf MyEL < ELtrB And MyEL > ELexc Then
            '*********************************************************************************************************
            '** Need to apply linear distributed load, Drive is >0 Load, the triangle is on the Left Side
            '*********************************************************************************************************
            Drive_SetApparentPressure = qMax * Math.Max(Math.Min((MyEL - ELexc) / HtrB, 1), 0)
        Else
            '**************************************************************************************************
            '** Apply Constant Distributed Load
            '************************************************************************************************
            Drive_SetApparentPressure = qMax
        End If
    End Function
    ''' <summary>
    ''' With OptExcludeLastJ True, only the I-end spring is written at iBot, matching qJ being unset
    ''' there. With False, both ends are written at every node up to iBot.
    ''' </summary>
    Public Sub PassArrayPressuresToSide(ByRef DRside As Integer, ByRef qi() As Double, ByRef qj() As Double,
                                        ByRef iTop As Integer, ByRef iBot As Integer, ByRef MyW As MOD_WallResults.WallResults,
                                        ByRef MyN As Integer, ByVal OptExcludeLastJ As Boolean)
        Dim I As Integer
        '******************************************************************************************
        '** Set the pressures for node I and J in the wall array if we are
        '** NOT USING A LAYERED FEM MODEL
        '********************************************************************************************
        If Not OptExcludeLastJ Then
            If Not DRside > 0 Then
                For I = iTop To iBot
                    MyW.SpLI(I).R(MyN) = qi(I)
                    MyW.SpLJ(I).R(MyN) = qj(I)
                Next I
            Else
                For I = iTop To iBot
                    MyW.SpRI(I).R(MyN) = qi(I)
                    MyW.SpRJ(I).R(MyN) = qj(I)
                Next I
            End If
        Else
            '******************************************************************************************
            '** Set the pressures for node I and J in the wall array if we ARE
            '** USING A LAYERED FEM MODEL, EXCLUDING THE JF PRESSURE FOR THE FINAL NODE
            '************************************************************************************
            If Not DRside > 0 Then
                For I = iTop To iBot - 1
                    MyW.SpLI(I).R(MyN) = qi(I)
                    MyW.SpLJ(I).R(MyN) = qj(I)
                Next I
                I = iBot
                MyW.SpLI(I).R(MyN) = qi(I)
            Else
                For I = iTop To iBot - 1
                    MyW.SpRI(I).R(MyN) = qi(I)
                    MyW.SpRJ(I).R(MyN) = qj(I)
                Next I
                I = iBot
                MyW.SpRI(I).R(MyN) = qi(I)

            End If
        End If
    End Sub

End Module
End Namespace
