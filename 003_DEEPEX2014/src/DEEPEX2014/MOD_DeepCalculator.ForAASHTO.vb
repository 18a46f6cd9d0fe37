' Computes the AASHTO temporary-works apparent earth pressure on the driving side of one wall for
' one stage, and writes each step to an optional scratch writer and to the XML report. The single
' routine first gathers the excavation geometry, the subgrade stresses, a slope factor m and the
' top and bottom support elevations. It then either falls back to plain active pressures when no
' support lies above the excavation, or picks a case by soil layering and stability number. The
' single-layer cases compute a peak pressure PH that one final FHWA_DistributePressures call
' spreads over the wall. The stratified cases do their own distribution and return early.
' Driving-side spring values in MyW are recalculated and then overwritten in place, so the order
' of the calls matters.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' MyN selects the result column in every MyW array and Windex is handed on to the spring
    ''' routines. MyDRside is the fallback driving side, where a value of zero or less means left
    ''' and a positive value means right. SkipKaCalcs suppresses the active-pressure recalculation.
    ''' UseSingleAlpha chooses how the slope factor is formed, and AlphaSur goes to Math.Sin, so it
    ''' is in radians.
    ''' </summary>
    Public Sub AASHTO_TEMP_WORKS_PRESSURES(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData _
                                           , ByRef SP As List(Of MOD_Supports.Support), ByVal MyB As MOD_BoringClass.Boring, ByRef SL As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef Windex As Integer, ByVal SkipKaCalcs As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result _
                                           , ByRef UseSingleAlpha As Boolean, ByRef AlphaSur As Double, ByRef MyDRside As Integer, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' Ksp encodes the support situation from GetTopBottomSupportElevations: above zero for
        ' several supports, zero for one support, below zero for none above excavation. s is the
        ' first node index checked above the excavation and NFLAG is the node index at excavation
        ' level.
        Dim i, s, Ksp, NFLAG As Integer
        Dim El_base As Double

        ' H1 is the height from the surface to the top support and H2 the height from the bottom
        ' support to the excavation, both in elevation units. PH is the peak apparent pressure
        ' handed to the final distribution, and TotLoad is the horizontal force it is derived
        ' from.
        Dim Dexc, Top, Exce, H, H1, H2, PVT, PVE, PH, TotLoad, NsIndex As Double
        Dim UseLimitFhwa As Boolean
        Dim StructureWasUsed As String = ""
        Dim Daux As Integer
        Dim NsBase As Double
        Dim Pelevation As Double
        Dim aUXsungrade As Double
        Dim tW As Double
        Dim SuBase As Double

        Dim prefactEV As String
        Dim ResultText As String

        ' aUXcohesive is reused for several values: first the cohesion of the top layer, then the
        ' 4/3 multiplier, then the equivalent Ka. AVEPH and AVEPHB are H1 and H2 as percentages of
        ' H.
        Dim mKaTrial, aUXcohesive, AUXfrictional, AVEPH, Mfactor, AVEPHB As Double
        Dim Bottom, SuAve As Double
        Dim M1Factor As Double

        ' Despite its name, this stays True only while every J-end spring from s to NFLAG-1 has
        ' the same friction and cohesion as spring s. It therefore selects the single uniform
        ' layer branch.
        Dim CohesiveLayerwithMultipleSoilLayers As Boolean

        ' Blank entries at the start separate this stage's output from earlier text in both the
        ' scratch output and the XML.
        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG(Chr(32))
        End If

        ' Defaults to the no-support code, and the support lookup below overwrites it by
        ' reference.
        Ksp = -1
        s = 0
        NFLAG = 0
        Daux = 0
        ' Two tabs indent every scratch line written by this routine.
        prefactEV = Chr(9) & Chr(9)
        ' The default slope factor is 1 + sin(AlphaSur), so AlphaSur = 0 gives 1 and 0.3 rad gives
        ' about 1.2955. It is kept unless the integrated ratio below replaces it.
        M1Factor = 1 + Math.Sin(AlphaSur)
        MyXML.Add_SimpleText(Chr(32))

        ' Fills the excavation elevation Dexc, the surface elevation Exce, the height H, the side
        ' Daux and the node indexes s and NFLAG, all by reference. Every later step depends on
        ' these values.
        SetExcavationLevelsAndIndexes(ST, MyW, Dexc, Exce, H, Daux, s, NFLAG)

        ' A side of zero means the geometry did not fix a driving side, so the caller's side is
        ' used.
        If Daux = 0 Then
            Daux = MyDRside
        End If

        ' Effective vertical stress at the excavation node on the driving side. It drives the
        ' total-load formulas and the cohesive-only case.
        If (Daux > 0) Then
            aUXsungrade = MyW.SvR(NFLAG, MyN)
        Else
            aUXsungrade = MyW.SvL(NFLAG, MyN)
        End If

        ' Total vertical stress at the excavation node. It is the denominator of every Su/σv term
        ' and of the stability number.
        Select Case Daux
            Case <= 0
                tW = MyW.SvTL(NFLAG, MyN)
            Case > 0
                tW = MyW.SvTR(NFLAG, MyN)
        End Select

        ' Without a single surface angle, m is the ratio of the integrated wedge active force to
        ' the Rankine active force from the top to the excavation. The mClay contribution is added
        ' to both. For example, PVE = 120 and PVT = 100 give m = 1.2. When PVT is not positive,
        ' the sine-based default stays.
        If UseSingleAlpha = False Then

            'find pressure and total load
            PVE = Integrate_ActivePressures(MyW, MyN, 0, NFLAG, Daux)
            PVT = IntegrateCalculate_ActiveRankinePressures(MyW, MyN, 0, NFLAG, Daux)
            mKaTrial = Integrate_mClayPressures(MyW, MyN, 0, NFLAG, Daux, ST.mClay)
            PVE += mKaTrial
            PVT += mKaTrial
            If (PVT > 0) Then
                M1Factor = PVE / PVT
            End If

        End If

        ' Scratch header with the geometry and the stresses. The XML lines that follow repeat it
        ' in equation form.
        ResultText = prefactEV & "AASHTO GUIDE DESIGN SPECIFICATIONS FOR TEMPORARY WORKS 2nd Edition, selected for driving earth pressures" & vbNewLine
        ResultText = ResultText & prefactEV & "Excavation height H= " & H & ", Surface ELtop: = " & Exce & ", Excavation ELexc: " & Math.Round(Dexc, 3) & vbNewLine
        ResultText = ResultText & prefactEV & "Total vertical stress at excavation svtBOT = " & Math.Round(tW, 3) & MyI.UnitS & vbNewLine
        ResultText = ResultText & prefactEV & "Effective vertical stress at excavation sveBOT = " & Math.Round(aUXsungrade, 3) & MyI.UnitS


        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG(ResultText)
        End If

        MyXML.Add_SimpleText("AASHTO GUIDE DESIGN SPEC. FOR TEMPORARY WORKS 2nd Edition, selected for driving earth pressures, stage: " & ST.Name)
        MyXML.Add_SimpleText("Excavation height H= " & Math.Round(H, 3) & ", Surface ELtop: = " & Math.Round(Exce, 3) & ", Excavation ELexc: " & Math.Round(Dexc, 3))
        MyXML.Add_SimpleEqual("Total vertical stress " & GREEK_Sigma, "vt.Bot", Math.Round(tW, 3), MyI.UnitS & " at excavation level.")
        MyXML.Add_SimpleEqual("Effective vertical stress " & GREEK_Sigma, "ve.Bot", Math.Round(aUXsungrade, 3), MyI.UnitS & " at excavation level.")

        '-----------------------FIND TOP AND BOTTOM SUPPORT
        GetTopBottomSupportElevations(SP, MyN, Windex, Top, Pelevation, Dexc, Exce, Ksp)

        ' Stays True only in the one-support case, because both other support cases reset it.
        ' FHWA_TotalMaxPressure receives it.
        UseLimitFhwa = True
        ' Worked example: Exce = 0, Top = -2, Pelevation = -7, Dexc = -10 and H = 10 give H1 = 2,
        ' H2 = 3, AVEPH = 20% and AVEPHB = 30%.
        Try
            H1 = (Exce - Top)
            H2 = (Pelevation - Dexc)
            AVEPH = H1 / H * 100
            AVEPHB = H2 / H * 100
        Catch ex As Exception

        End Try

        ' Several supports: the trapezoid uses both the top and the bottom support ramps.
        If Ksp > 0 Then
            UseLimitFhwa = False
            ResultText = prefactEV & "AASHTO Trapezoidal earth pressure distribution for multiple supports is applied." & vbNewLine
            ResultText = ResultText & prefactEV & "Top support elevation ELsp1: " & Top & ", bottom support elevation ELspn= " & Pelevation & vbNewLine
            MyXML.Add_SimpleText("AASHTO Trapezoidal earth pressure distribution for multiple supports is applied.")
            MyXML.Add_SimpleEqual("Top support elevation EL", "sp1", Math.Round(Top, 3), P3.GeneralInfo.UnitL)
            MyXML.Add_SimpleEqual("Bottom support elevation EL", "spn", Math.Round(Pelevation, 3), P3.GeneralInfo.UnitL)
        ElseIf Ksp = 0 Then
            ResultText = prefactEV & "AASHTO Trapezoidal earth pressure distribution for one support is applied." & vbNewLine
            ResultText = ResultText & prefactEV & "Support elevation ELsp1: " & Top & vbNewLine
            MyXML.Add_SimpleText("AASHTO Trapezoidal earth pressure distribution for one supports is applied.")
            MyXML.Add_SimpleEqual("Support elevation EL", "sp1", Math.Round(Top, 3), P3.GeneralInfo.UnitL)
        Else
            'No support is active above excavation level
            MyXML.Add_SimpleText("AASHTO Trapezoidal earth pressure distribution is assumed by user.")
            ' With no support above the excavation, the apparent-pressure method is dropped. Only
            ' the active pressures are refreshed, optionally with wall friction, before returning.
            MyXML.Add_SimpleText("AASHTO approach though is not applicable because no support is active above excavation level.")
            MyXML.Add_SimpleText("Active or other method pressures to be used.")

            UseLimitFhwa = False

            If Not SkipKaCalcs Then

                ' Recomputes the active pressures on the driving side for this column.
                Drive_Ka(MyN, MyW, Daux)

                If ST.UseWallFRA = True Then

                    ResultText &= ", with active wall friction"
                    MyXML.Add_SimpleText("Active earth pressures recalculated with wall friction:")
                    Drive_ReCALC_WallFriction(MyN, Daux, MyW, ST, StructureWasUsed, prefactEV, False, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
                End If


            End If

            ' Returning here skips the spring Ka modification, the minimum-pressure settings and
            ' the final distribution.
            Exit Sub
        End If ' end sup > 0

        ' This text continues the support lines built in the Ksp branches above and is written
        ' once, after the m factor is reported.
        ResultText = ResultText & prefactEV & "H1= ELtop - ELsp1= " & H1 & ", Hn= ELspn - ELexc = " & H2 & vbNewLine
        ResultText = ResultText & prefactEV & "HPtr(%)= H1/H = " & Math.Round(AVEPH, 3) & ", HptrB (%)= Hn/H = " & Math.Round(AVEPHB, 3) & vbNewLine

        MyXML.Add_TwoParameterSubtract("Top height H", "1", "EL", "top.Surface", "EL", "sp1", Math.Round(H1, 3), MyI.UnitL)
        MyXML.Add_TwoParameterSubtract("Bottom height H", "n", "EL", "bot.support", "EL", "excavation", Math.Round(H2, 3), MyI.UnitL)
        MyXML.Add_TwoParameterFraction("Top height percentage HP", "trT", "H", "1", "H", "", Math.Round(AVEPH, 3), "% for trapezoidal pressure distribution.")
        MyXML.Add_TwoParameterFraction("Bottom height percentage HP", "trB", "H", "n", "H", "", Math.Round(AVEPHB, 3), "% for trapezoidal pressure distribution.")

        ' m is reported only when it differs from 1, and with a different equation depending on
        ' how it was derived.
        If (M1Factor <> 1 And UseSingleAlpha = True) Then
            MyXML.Add_TwoParameterAdd("Pressure factor for slopped ground m", "slope", "1", "", "sin(" & GREEK_ALPHA & ")", "", Math.Round(M1Factor, 3), " (approximate factor)")
        ElseIf (UseSingleAlpha = False And M1Factor <> 1) Then
            MyXML.Add_TwoParameterFractionExtended("Approximate pressure increase factor m", "slope", "F", "h.WedgeAnalysis", "", "F", "h.ActiveRankine", "", Math.Round(M1Factor, 3), " (approximation)", Math.Round(PVE, 3), 1, 1, Math.Round(PVT, 3))
            MyXML.Add_SimpleText("Note: m factor calculated from top of wall to excavation subgrade.")
        End If

        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG(ResultText)
        End If

        '---------------TEST IF A SINGLE SOIL LAYER IS PRESENT ABOVE EXCAVATION
        CohesiveLayerwithMultipleSoilLayers = True

        ' Compares each spring from s up to, but not including, the excavation node with the first
        ' one. Any change in friction or cohesion marks the profile as stratified and ends the
        ' scan. The right side below runs the same test on the SpRJ springs.
        If (Daux <= 0) Then

            AUXfrictional = MyW.SpLJ(s).Fr(MyN)
            aUXcohesive = MyW.SpLJ(s).c(MyN)
            ' Bottom keeps the top layer friction and SuAve its cohesion. Together they choose the
            ' frictional-only, c-phi or cohesive-only case later.
            Bottom = AUXfrictional

            SuAve = aUXcohesive

            For i = s To (NFLAG - 1)

                If (MyW.SpLJ(i).Fr(MyN) <> AUXfrictional) Then
                    CohesiveLayerwithMultipleSoilLayers = False
                    Exit For
                End If

                If (MyW.SpLJ(i).c(MyN) <> aUXcohesive) Then

                    CohesiveLayerwithMultipleSoilLayers = False
                    Exit For

                End If
            Next
        Else 'side>0
            AUXfrictional = MyW.SpRJ(s).Fr(MyN)
            aUXcohesive = MyW.SpRJ(s).c(MyN)
            Bottom = AUXfrictional

            SuAve = aUXcohesive

            For i = s To (NFLAG - 1)

                If (MyW.SpRJ(i).Fr(MyN) <> AUXfrictional) Then
                    CohesiveLayerwithMultipleSoilLayers = False
                    Exit For
                End If

                If (MyW.SpRJ(i).c(MyN) <> aUXcohesive) Then

                    CohesiveLayerwithMultipleSoilLayers = False
                    Exit For

                End If
            Next


        End If

        ' The message only reports which branch the uniformity test selected.
        If (CohesiveLayerwithMultipleSoilLayers = True) Then
            ResultText = prefactEV & "AASHTO solution will be applied for one layer above excavation"
            MyXML.Add_SimpleText("AASHTO solution with one layer above excavation is applied:")
        Else
            ResultText = prefactEV & "AASHTO solution will be applied with recommendations for stratified soil layers (multiple layers)"
            MyXML.Add_SimpleText("AASHTO solution for stratified soil layers (more than one soil layer) is applied:")
        End If
        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG(ResultText)
        End If

        ' The stability number is always set below, either from the basal safety factor or from
        ' the fallback in the catch.
        NsIndex = -1
        'CALCULATE FSBASAL AND THE STABILITY NUMBER
        Try

            ' Returns the basal safety factor. El_base is read afterwards as the depth to the firm
            ' base layer and feeds the Henkel equation.
            NsBase = Calculate_BasalFSIndex_Basic(MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, El_base, UseCustomLineMode, ResultText, prefactEV, True, MyXML, MyWinst, P3)
            MyXML.Add_SimpleEqual("FS", "basal", Math.Round(NsBase, 3), " basal stability safety factor")
            ResultText = prefactEV & "Depth to base rock layer (or other firm layer ot bottom of model) dBase = " & Math.Round(El_base, 3) & MyI.UnitL & vbNewLine
            MyXML.Add_SimpleEqual("d", "base", Math.Round(El_base, 3), MyI.UnitL & " depth to base rock or other firm layer to bottom of model.")

            ' Backs the average base strength out of FS = 5.7 Su / σvt. Because of this, NsIndex
            ' reduces to 5.7 / FS. For example, FS = 1.5 and tW = 200 give SuBase = 52.63 and
            ' NsIndex = 3.8.
            SuBase = (NsBase * tW / 5.7)

            NsIndex = (tW / SuBase)

            ResultText = ResultText & prefactEV & "FS basal = " & Math.Round(NsBase, 3) & ", SuBase(average)= FS Basal x svtBot/ 5.7 = " & Math.Round(SuBase, 3) & MyI.UnitS & vbNewLine
            ResultText = ResultText & prefactEV & "NsIndex = svtBOT / SuBase = " & Math.Round(NsIndex)

            MyXML.Add_FractionTwoByOne("Average base undrained shear strength S", "u.Base", "FS", "basal", "", GREEK_Sigma, "vt.Bot", "", "5.7", "", "", Math.Round(SuBase, 3), MyI.UnitS)
            MyXML.Add_TwoParameterFraction("Stability number (index) N", "sIndex", GREEK_Sigma, "vt.Bot", "S", "u.Base", Math.Round(NsIndex, 3), " per FHWA.")
        Catch ex As Exception
            ' If the basal calculation throws, NsIndex = 5 places the stage in the 4-to-6 band.
            ' SuBase then keeps its default of 0.
            ResultText = prefactEV & "Error in FSbasal or FSbasal not applicable, use NsIndex = 5 "
            NsIndex = 5
            MyXML.Add_SimpleEqual("Assumed stability index N", "sIndex", "5", " error in FSbasal or FSbasal not applicable.")
        End Try


        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG(ResultText)
        End If


        ' Reset before the stratified branch, which may reassign it to mClay.
        Mfactor = 1

        ' When skipped, the active pressures already stored in MyW are used unchanged.
        If (SkipKaCalcs = True) Then
            'skip
        Else
            ResultText = prefactEV & "AASHTO: Recalculate active earth pressures"

            MyXML.Add_SimpleText("Recalculate active earth pressures.")

            ' Active pressures must be refreshed before the spring modification and the
            ' minimum-pressure calls below, because those calls and the case branches read the
            ' springs' Sa and R values.
            Drive_Ka(MyN, MyW, Daux)

            '------------OPTIONAL CONFIGURATION FOR WALL FRICTION ON RANKINE
            If (ST.UseWallFRA = True) Then
                ResultText &= ", with active wall friction"
                MyXML.Add_SimpleText("Active earth pressures recalculated with wall friction:")
                Drive_ReCALC_WallFriction(MyN, Daux, MyW, ST, StructureWasUsed, prefactEV, False, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
            End If

            If (MyScratch IsNot Nothing) Then
                MyScratch.WriteMSG(ResultText)
            End If

        End If

        ' These three calls run in this order on the driving side for every case that reaches
        ' here. The case branches then read the resulting spring values.
        MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem, SL, DS.ProjectInfo, True, MyWinst, 1)
        ST.MinPressureOpts.SetMinActivePressures(MyW, MyN, Daux, ST, DS, Windex, -1)
        ST.MinPressureOpts.SetSpringMinR(MyW, MyN, Daux, ST, DS, Windex)


        ' When this option is set, no case-specific pressure is computed. PH keeps its default of
        ' 0 when it reaches the final distribution.
        If (ST.Drive_KaTrap_UseHdefinition = True) Then

        Else

            If (CohesiveLayerwithMultipleSoilLayers = True) Then
                '----------------------CASE OF FRICTIONAL SOIL ONLY
                If (SuAve = 0 And Bottom > 0) Then
                    ' Frictional-only layer: the peak pressure is the active pressure at the
                    ' excavation node, and the load is its triangle. For example, PH = 30 and H =
                    ' 10 give TotLoad = 150.
                    If (Daux <= 0) Then
                        PH = MyW.SpLI(NFLAG).Sa(MyN)
                    Else
                        PH = MyW.SpRI(NFLAG).Sa(MyN)
                    End If
                    TotLoad = PH * H / 2

                    ResultText = ResultText & prefactEV & "    Total horizontal load= qMax1 x H / 2= " & Math.Round(TotLoad, 3)
                    If (MyScratch IsNot Nothing) Then
                        MyScratch.WriteMSG(ResultText)
                    End If


                    ' The active pressure is shown divided by Drive_Ka_Mult, while qMax is shown
                    ' as the stored value.
                    ResultText = prefactEV & "Active pressure at excavation (one layer with only friction) sh.active1= " & Math.Round(PH / ST.Drive_Ka_Mult, 3) & MyI.UnitS & vbNewLine
                    ResultText = ResultText & prefactEV & "    qMax1 = sh.active1 = " & Math.Round(PH, 3) & ", qMax = " & Math.Round(PH, 3) & MyI.UnitS & vbNewLine
                    MyXML.Add_SimpleEqual("Active pressure at excavation " & GREEK_Sigma, "h.active", Math.Round(PH, 3), MyI.UnitS & " (El. " & Math.Round(MyW.RES.EL(NFLAG), 3) & MyI.UnitL & ")")
                    MyXML.Add_SimpleEqual("Total horizontal active soil force F", "h.active", Math.Round(TotLoad, MyI.RoundF + 1), MyI.UnitF)

                    ' With one support the active value is kept as qMax. With several supports it
                    ' is rescaled by H over (1.5H - 0.5H1 - 0.5Hn). For example, PH = 30, H = 10,
                    ' H1 = 2 and H2 = 3 give 300 / 12.5 = 24.
                    If (Ksp = 0) Then
                        MyXML.Add_SimpleEqual("Max apparent pressure set to active q", "max", Math.Round(PH, 3), MyI.UnitS & " for one support.")
                    ElseIf (Ksp >= 1) Then

                        PH = (PH * H) / ((1.5 * H) - (0.5 * H1) - (0.5 * H2))
                        MyXML.Add_FractionSimple("q", "max", "H " & GREEK_Sigma, "h.active", "", "", "", "1.5 H - 0.5 H1 - 0.5 Hn", "", "", "", Math.Round(PH, 3), MyI.UnitS & " for mult. supports)")
                    End If
                    If (MyScratch IsNot Nothing) Then
                        MyScratch.WriteMSG(ResultText)
                    End If
                Else
                    '----------------------CASE OF SOIL WITH FRICTION AND COHESION
                    If (Bottom > 0 And SuAve > 0) Then

                        ' A fixed 4/3 multiplier is applied to the active pressures of a c-phi
                        ' layer.
                        aUXcohesive = 1.3333333333333333

                        ' For example, a stored active pressure of 30 gives PH = 40. That value is
                        ' reported, but PH is replaced below by FHWA_TotalMaxPressure.
                        If (Daux <= 0) Then
                            PH = aUXcohesive * MyW.SpLI(NFLAG).Sa(MyN)
                        Else
                            PH = aUXcohesive * MyW.SpRI(NFLAG).Sa(MyN)
                        End If
                        ResultText = prefactEV & "Active pressure at excavation (one layer with friction and c') sh.active1= " & Math.Round(PH / aUXcohesive, 3) & MyI.UnitS & vbNewLine
                        ResultText = ResultText & prefactEV & "    qMax1 = sh.active1 x Pressure multiplier= " & Math.Round(PH / aUXcohesive, 3) & " x " & aUXcohesive & ", qMax = " & Math.Round(PH, 3) & MyI.UnitS & vbNewLine

                        ' This triangular estimate only feeds the text. The force actually used is
                        ' the integrated active force, multiplied by 4/3.
                        TotLoad = PH * H / 2
                        ResultText = ResultText & prefactEV & "    Total horizontal load= qMax1 x H / 2= " & Math.Round(TotLoad, 3)
                        MyXML.Add_SimpleEqual("Active pressure at excavation " & GREEK_Sigma, "h.active", Math.Round(PH / aUXcohesive, 3), MyI.UnitS & " (El. " & Math.Round(MyW.RES.EL(NFLAG), 3) & MyI.UnitL & ")")
                        TotLoad = Integrate_ActivePressures(MyW, MyN, 0, NFLAG, Daux)
                        MyXML.Add_SimpleEqual("Total horizontal active soil force F", "h.active", Math.Round(TotLoad, MyI.RoundF + 1), MyI.UnitF)
                        MyXML.Add_SimpleEqual("Multiplication factor on active forces m", "Ka.factor", Math.Round(aUXcohesive, 3), " deduced from total thrust equations.")
                        MyXML.Add_TwoParameterMultiply("Total driving soil force F", "h.total", "m", "Ka.factor", "F", "h.active", Math.Round(TotLoad * aUXcohesive, MyI.RoundF + 1), MyI.UnitF)

                        TotLoad = TotLoad * aUXcohesive

                        ' Converts the total force into a peak apparent pressure using H, H1, H2
                        ' and the one-support flag.
                        PH = FHWA_TotalMaxPressure(TotLoad, UseLimitFhwa, H, H1, H2, ResultText, MyXML, MyI)
                        ResultText = prefactEV & ResultText
                        If (MyScratch IsNot Nothing) Then
                            MyScratch.WriteMSG(ResultText)
                        End If
                    End If

                    '----------------------CASE OF COHESIVE SOIL ONLY
                    If (Bottom = 0 And SuAve > 0) Then

                        ' Cohesive-only layer: qMax is mClay times the effective vertical stress
                        ' at the excavation. For example, mClay = 0.4 and 100 give 40, and with m
                        ' = 1.2 they give 48.
                        ResultText = prefactEV & "Active pressure at excavation (cohesive only, likely clay layer) " & vbNewLine
                        MyXML.Add_SimpleText("Calculate pressure at excavation for solution with single cohesive layer (likely clay):")
                        If (Daux <= 0) Then
                            PH = ST.mClay * MyW.SvL(NFLAG, MyN)
                            ResultText = ResultText & prefactEV & "    qMax1 = mClay x sveBOT (left side)= " & ST.mClay & " x " & Math.Round(MyW.SvL(NFLAG, MyN), 3) & ", qMax = " & Math.Round(PH, 3) & MyI.UnitS & vbNewLine
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max", "m", "clay", GREEK_Sigma, "v.eff", Math.Round(PH, 3), MyI.UnitS)
                        Else
                            PH = ST.mClay * MyW.SvR(NFLAG, MyN)
                            ResultText = ResultText & prefactEV & "    qMax1 = mClay x sveBOT (right side)= " & ST.mClay & " x " & Math.Round(MyW.SvR(NFLAG, MyN), 3) & ", qMax = " & Math.Round(PH, 3) & MyI.UnitS & vbNewLine
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max", "m", "clay", GREEK_Sigma, "v.eff", Math.Round(PH, 3), MyI.UnitS)
                        End If

                        If (M1Factor <> 1) Then
                            PH *= M1Factor
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max.sloped", "m", "slope", "q", "max.horizontal", Math.Round(PH, 3), MyI.UnitS & " (approximation).")
                        End If
                        ResultText = ResultText & prefactEV & "Note: qMax may be later modified if NsIndex>4 and NsIndex <=6"
                        If (MyScratch IsNot Nothing) Then
                            MyScratch.WriteMSG(ResultText)
                        End If
                    End If

                    ' For 4 < Ns ≤ 6 with cohesion present, this result replaces any PH from the
                    ' c-phi or cohesive-only branch above. Ka = 1 - 4Su/σvt, with a floor of 0.22.
                    ' For example, Su = 10 and tW = 100 give 0.6, while Su = 20 gives 0.2, which
                    ' is raised to 0.22.
                    If (NsIndex > 4 And NsIndex <= 6 And SuAve > 0) Then

                        MyXML.Add_SimpleText("Stability index is between 4 and 6, modifications to FHWA apparent pressures are applied:")

                        Mfactor = 1
                        aUXcohesive = 1 - 4 * SuAve / tW
                        MyXML.Add_OneParameterMergeTwoParameterFraction("Equivalent K", "a", "1", "", "-", "4 S", "u", GREEK_Sigma, "v.total", Math.Round(aUXcohesive, 3), "")

                        If (aUXcohesive < 0.22) Then
                            aUXcohesive = 0.22
                            MyXML.Add_SimpleEqual("K", "a.min", "0.22", " as set by FHWA GEC7 for Ns between 4 and 6.")
                        End If

                        ' The soft-clay diagram ramps only at the top over a quarter of H. The new
                        ' H1 and H2 also reach the final FHWA_DistributePressures call.
                        H1 = 0.25 * H
                        H2 = 0

                        MyXML.Add_SimpleText("Soft clay diagram 23.c used according to Terzaghi-Peck")
                        MyXML.Add_SimpleEqual("H", "1", "0.25 H = " & Math.Round(H1, 3), MyI.UnitL)
                        MyXML.Add_SimpleEqual("H", "n", "0H " & Math.Round(H2, 3), MyI.UnitL)

                        If (M1Factor <> 1) Then
                            aUXcohesive *= M1Factor
                            MyXML.Add_TwoParameterMultiply("Equivalent K", "a", "m", "slope", "K", "a.horizontal", Math.Round(aUXcohesive, 3), " (approximation).")
                        End If

                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(NsIndex, 3), " typically indicates that basal stability is not an issue.")


                        ResultText = prefactEV & "AASHTO: NsIndex = " & Math.Round(NsIndex, 3) & " between 4 and 6, typically indicates that basal stability is not an issue" & vbNewLine
                        ResultText = ResultText & prefactEV & "kA1 = 1 - 4 x Su / svtBOT = 1 - 4 x " & Math.Round(SuAve, 3) & "/" & Math.Round(tW, 3) & " = " & Math.Round(aUXcohesive, 3) & vbNewLine

                        Try

                            ' Uses the effective subgrade stress. For example, Ka = 0.6, σve = 80
                            ' and H = 10 give 0.875 × 0.6 × 80 × 10 = 420.
                            TotLoad = (0.875 * aUXcohesive) * aUXsungrade * H
                            ResultText = ResultText & prefactEV & "    Total horizontal load= 0.875 x kA1 x sveBOT x  H= " & Math.Round(TotLoad, 3) & vbNewLine
                            MyXML.Add_TwoParameterMultiply("Total horizontal soil load F", "h.total", "0.875 H K", "a", GREEK_Sigma, "v.total", Math.Round(TotLoad, MyI.RoundF + 1), MyI.UnitF)

                            PH = FHWA_TotalMaxPressure(TotLoad, UseLimitFhwa, H, H1, H2, ResultText, MyXML, MyI)
                            ResultText = prefactEV & ResultText
                            If (MyScratch IsNot Nothing) Then
                                MyScratch.WriteMSG(ResultText)
                            End If


                        Catch ex As Exception
                        End Try

                    End If

                    ' For Ns > 6 the Henkel form is used: Ka = 1 - 4Su/σvt + 2√2 (dBase/H)(1 -
                    ' 5.14 SuBase/σvt). For example, Su = 20, tW = 100, dBase = 5, H = 10 and
                    ' SuBase = 15 give 0.2 + 1.414 × 0.229 ≈ 0.524.
                    If (NsIndex > 6 And SuAve > 0) Then

                        ResultText = prefactEV & "AASHTO: NsIndex = " & Math.Round(NsIndex, 3) & " > 6, typically indicates that basal stability can be issue. Use Henkel equation for kA (Eq. 12, pg 58 FHWA)." & vbNewLine
                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(NsIndex, 3), " greater than 6 indicates that basal stability may be an issue.")

                        Try

                            ' As in the 4-to-6 band, the soft-clay geometry replaces the
                            ' support-based H1 and H2.
                            H1 = 0.25 * H
                            H2 = 0


                            MyXML.Add_SimpleText("Soft clay diagram 23.c used according to Terzaghi-Peck")
                            MyXML.Add_SimpleEqual("H", "1", "0.25 H = " & Math.Round(H1, 3), MyI.UnitL)
                            MyXML.Add_SimpleEqual("H", "n", "0H " & Math.Round(H2, 3), MyI.UnitL)

                            ResultText = ResultText & prefactEV & "kA1 = 1 - 4 x Su / svtBOT + 2 x (2)^0.5 x (Dbase/H) x (1-5.14 x SuBase /svtBOT) " & vbNewLine
                            aUXcohesive = (1 - (4 * SuAve / tW) + 2 * (Math.Sqrt(2)) * (El_base / H) * (1 - (5.14 * SuBase / tW)))

                            'Print Ka equations
                            Dim StringTwo(2) As String
                            StringTwo(0) = MyXML.Return_OneParameterMergeTwoParameterFraction("", "1", "", "-", "4 c", "", GREEK_Sigma, "vt.Bot", "")
                            StringTwo(1) = MyXML.Return_TwoParameterFraction("+", "2.8284 D", "base", "H", "")
                            StringTwo(2) = MyXML.Return_OneParameterMergeTwoParameterFraction("(", "1", "", "-", "5.14 S", "u.Base", GREEK_Sigma, "vt.Bot", ")")
                            MyXML.Add_GenericEquations("Equivalent K", "a.horizontal", StringTwo, Math.Round(aUXcohesive, 3), " (Henkel basal mechanism.")

                            If (M1Factor <> 1) Then
                                aUXcohesive *= M1Factor
                                MyXML.Add_TwoParameterMultiply("Equivalent K", "a", "m", "slope", "K", "a.horizontal", Math.Round(aUXcohesive, 3), " (approximation).")
                            End If

                            ResultText = ResultText & prefactEV & "Ka1 = 1 - 4 x " & Math.Round(SuAve, 3) & " / " & Math.Round(tW, 3) & " + 2 x 2^0.5 x (" & Math.Round(El_base, 3) & "/" & Math.Round(H, 3) & ") x "
                            ResultText = ResultText & "(1 - 5.14 x " & Math.Round(SuBase, 3) & "/" & Math.Round(tW, 3) & ")"
                            ResultText = ResultText & " = " & Math.Round(aUXcohesive, 3) & vbNewLine


                        Catch ex As Exception
                            ' If anything in the Ka block throws, Ka falls back to 1, so the load
                            ' below still gets a value.
                            aUXcohesive = 1
                            ResultText = ResultText & prefactEV & "Likely error with zero total stress at excavation level, use Ka1= 1"
                        End Try


                        If (MyScratch IsNot Nothing) Then
                            MyScratch.WriteMSG(ResultText)
                        End If

                        Try

                            ' The same 0.875 factor as in the 4-to-6 band is applied to the
                            ' effective subgrade stress.
                            TotLoad = (0.875 * aUXcohesive) * aUXsungrade * H

                            ResultText = ResultText & prefactEV & "    Total horizontal load= kA1 x sveBOT x  0.875= " & Math.Round(TotLoad, 3) & vbNewLine
                            If (MyScratch IsNot Nothing) Then
                                MyScratch.WriteMSG(ResultText)
                            End If
                            PH = FHWA_TotalMaxPressure(TotLoad, UseLimitFhwa, H, H1, H2, ResultText, MyXML, MyI)
                            ResultText = prefactEV & ResultText

                            If (MyScratch IsNot Nothing) Then
                                MyScratch.WriteMSG(ResultText)
                            End If

                        Catch ex1 As Exception

                        End Try


                    End If ' NsIndex > 6
                End If

            Else
                '-------------STRATIFIED SOIL LAYERS ABOVE EXCAVATION
                If (Ksp = 0) Then
                    ' With one support there is no bottom support height, so the bottom ramp
                    ' becomes two thirds of the height below the support. For example, H = 10 and
                    ' H1 = 2 give 53.33%.
                    AVEPHB = 2 * (H - H1) / (3 * H) * 100
                End If

                ' The 4/3 multiplier is reported here and used as the factor for Drive_Ka_Trap in
                ' the Ns ≤ 6 path. The Henkel path overwrites it.
                aUXcohesive = 1.3333333333333333
                ResultText = prefactEV & "AASHTO Pressure multiplier for frictional soils kA= " & aUXcohesive
                MyXML.Add_SimpleEqual("Multiplication factor on active forces m", "Ka.factor", Math.Round(aUXcohesive, 3), " as deduced from Manual")

                ' For stratified soil with Ns > 6, cohesion and σ'v·tanφ are averaged over the
                ' nodes s through NFLAG inclusive, so the count is NFLAG - s + 1. Friction goes to
                ' Math.Tan, so it is in radians. For example, cohesions of 10, 20 and 30 average
                ' to 20.
                If (NsIndex > 6) Then

                    'Average cohesive and frictional resistances above excavation
                    Select Case Daux
                        Case Is <= 0
                            SuAve = 0
                            AUXfrictional = 0
                            For i = s To NFLAG
                                SuAve += MyW.SpLJ(i).c(MyN)
                                AUXfrictional += MyW.SvL(i, MyN) * Math.Tan(MyW.SpLJ(i).Fr(MyN))
                            Next
                            SuAve /= (NFLAG - s + 1)
                            AUXfrictional /= (NFLAG - s + 1)
                        Case Is > 0
                            SuAve = 0
                            AUXfrictional = 0
                            For i = s To NFLAG
                                SuAve += MyW.SpRJ(i).c(MyN)
                                AUXfrictional += MyW.SvR(i, MyN) * Math.Tan(MyW.SpRJ(i).Fr(MyN))
                            Next
                            SuAve /= (NFLAG - s + 1)
                            AUXfrictional /= (NFLAG - s + 1)
                    End Select

                    ResultText = prefactEV & "AASHTO: NsIndex = " & Math.Round(NsIndex, 3) & " > 6, typically indicates that basal stability can be issue. Use Henkel equation for kA (Eq. 12, pg 58 FHWA)." & vbNewLine
                    ResultText = ResultText & prefactEV & " To approximate the solution, the program combines the frictional and cohesive resistances into SuAve= Su.temp + Average(SVeffective x tan(Friction) = " & Math.Round(SuAve, 3) & " + " & Math.Round(AUXfrictional, 3) & vbNewLine
                    ' The averaged frictional resistance is added to the averaged cohesion, so
                    ' both enter the Henkel Su term.
                    SuAve += AUXfrictional

                    MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(NsIndex, 3), " greater than 6 indicates that basal stability may be an issue.")
                    MyXML.Add_SimpleText("With stratified soils, " & GREEK_PHI & " cohesive resistances averaged above the excavation as:")
                    MyXML.Add_ThreeParameterMerge("S", "u.Average", "S", "u", "", "+ Average ", "(", GREEK_Sigma, "v.Eff", "", " ", "tan(" & GREEK_PHI & ")", "", "", ")", Math.Round(SuAve, 3), MyI.UnitS)

                    ResultText = ResultText & prefactEV & "kA1 = 1 - 4 x Su / svtBOT + 2 x (2)^0.5 x (Dbase/H) x (1-5.14 x SuBase /svtBOT) " & vbNewLine
                    aUXcohesive = (1 - (4 * SuAve / tW) + 2 * (Math.Sqrt(2)) * (El_base / H) * (1 - (5.14 * SuBase / tW)))

                    'Print Ka equations
                    Dim StringThree(2) As String
                    StringThree(0) = MyXML.Return_OneParameterMergeTwoParameterFraction("", "1", "", "-", "4 S", "u.Average", GREEK_Sigma, "vt.Bot", "")
                    StringThree(1) = MyXML.Return_TwoParameterFraction("+", "2.8284 D", "base", "H", "")
                    StringThree(2) = MyXML.Return_OneParameterMergeTwoParameterFraction("(", "1", "", "-", "5.14 S", "u.Base", GREEK_Sigma, "vt.Bot", ")")
                    MyXML.Add_GenericEquations("Equivalent K", "a.eq", StringThree, Math.Round(aUXcohesive, 3), " FHWA Eq. 12 (Henkel basal mechanism).")

                    ResultText = ResultText & prefactEV & "Ka1 = 1 - 4 x " & Math.Round(SuAve, 3) & " / " & Math.Round(tW, 3) & " + 2 x 2^0.5 x (" & Math.Round(El_base, 3) & "/" & Math.Round(H, 3) & ") x "
                    ResultText = ResultText & "(1 - 5.14 x " & Math.Round(SuBase, 3) & "/" & Math.Round(tW, 3) & ")"
                    ResultText = ResultText & " = " & Math.Round(aUXcohesive, 3) & vbNewLine

                    If (M1Factor <> 1) Then
                        aUXcohesive *= M1Factor
                        MyXML.Add_TwoParameterMultiply("Equivalent K", "a.eq", "m", "slope", "K", "a.eq.horizontal", Math.Round(aUXcohesive, 3), " (approximation).")
                    End If

                    ' Unlike the uniform-layer branches, the force here is the full triangle
                    ' 0.5·Ka·σ've·H.
                    TotLoad = 0.5 * aUXcohesive * aUXsungrade * H
                    MyXML.Add_TwoParameterMultiply("Total driving soil force F", "h.total", "0.5 H K", "a.eq", GREEK_Sigma, "vEff.bot", Math.Round(TotLoad, MyI.RoundF + 1), MyI.UnitF)
                    ResultText = ResultText & prefactEV & "    Total horizontal load= kA1 x sveBOT x  H / 2= " & Math.Round(TotLoad, 3) & vbNewLine

                    If (MyScratch IsNot Nothing) Then
                        MyScratch.WriteMSG(ResultText)
                    End If
                    PH = FHWA_TotalMaxPressure(TotLoad, UseLimitFhwa, H, H1, H2, ResultText, MyXML, MyI)
                    ResultText = prefactEV & ResultText
                    If (MyScratch IsNot Nothing) Then
                        MyScratch.WriteMSG(ResultText)
                    End If

                    ' Distributed here because the Exit Sub at the end of the stratified branch
                    ' skips the final distribution call.
                    FHWA_DistributePressures(Ksp, MyW, MyN, PH, Daux, s, NFLAG, H1, H, H2, ST.Use50PerCentLimitStiffProfiles)

                Else

                    ' With Ns ≤ 6, the 4/3 factor applies to active pressures with top and bottom
                    ' ramps at two thirds of the support percentages. For example, AVEPH = 20
                    ' becomes 13.33% of H.
                    ResultText = prefactEV & "FHWA: earth pressures from active x factor, with top triangular portion= " & Math.Round(AVEPH, 3) & "% of H , bottom triangular portion= " & Math.Round(AVEPHB, 3) & "% of H, and factor kA=" & Math.Round(aUXcohesive, 3)
                    If (MyScratch IsNot Nothing) Then
                        MyScratch.WriteMSG(ResultText)
                    End If

                    MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(NsIndex, 3), " smaller than 6 indicates that basal stability should not be an issue.")
                    ' AVEPH / 150 × H equals (2/3)(AVEPH/100)H. Math.Round without digits shows it
                    ' as a whole number.
                    MyXML.Add_SimpleEqual("Top triangular portion percentage H", "tr.top", "0.666 Htop= " & Math.Round(AVEPH / 150 * H), MyI.UnitL)
                    MyXML.Add_SimpleEqual("Bottom triangular portion percentage H", "tr.bot", "0.666 Htop= " & Math.Round(AVEPHB / 150 * H), MyI.UnitL)

                    Drive_Ka_Trap(MyN, MyW, Daux, aUXcohesive, AVEPH * 2 / 3, AVEPHB * 2 / 3, ST.UseWallFRA, ST, MyB, SL, tempUserCode, SkipKaCalcs, StructureWasUsed, prefactEV, MyXML, DS, Windex, MyWinst, True, P3.Soils)

                    ' The Peck undrained-clay adjustment uses mClay as its factor, and triangle
                    ' heights in length units built from the same two-thirds scaling. For example,
                    ' H = 10 and AVEPH = 20 give 1.333.
                    Mfactor = ST.mClay
                    Dim TopTriangle As Double = H * (AVEPH / 100) * 2 / 3
                    Dim BottomTriangle As Double = H * (AVEPHB / 100) * 2 / 3
                    FHWA_SetUndrainedClaysPeck(MyN, MyW, Daux, Mfactor, ST.Use50PerCentLimitStiffProfiles, StructureWasUsed, prefactEV, UseSingleAlpha, AlphaSur, MyXML, TopTriangle, BottomTriangle, NsIndex, P3.Soils, P3.GeneralInfo, ST.FHWA_PECK_SOFT_CLAY_METHOD)

                    ' The largest R over nodes 0..NFLAG on both spring ends is found. QMaxLimit
                    ' starts at 0, so negative values never count.
                    If (ST.Use50PerCentLimitStiffProfiles = True) Then
                        'Do not allow pressures smaller than 50% of the max pressure below the lowest support

                        Dim QMaxLimit, Rlimit, Elevation_MaxR As Double
                        Dim m232 As Double

                        Select Case Daux
                            Case Is <= 0
                                For i = 0 To NFLAG

                                    QMaxLimit = Math.Max(QMaxLimit, MyW.SpLI(i).R(MyN))
                                    QMaxLimit = Math.Max(QMaxLimit, MyW.SpLJ(i).R(MyN))

                                Next
                            Case Is > 0
                                For i = 0 To NFLAG

                                    QMaxLimit = Math.Max(QMaxLimit, MyW.SpRI(i).R(MyN))
                                    QMaxLimit = Math.Max(QMaxLimit, MyW.SpRJ(i).R(MyN))

                                Next

                        End Select

                        Try

                            Rlimit = 0.5 * QMaxLimit
                            ResultText = prefactEV & "FHWA: User has selected the option not to allow hor. earth pressure smaller than 50% of the max earth pressure below the lowest support." & vbNewLine
                            ResultText = ResultText & prefactEV & "    Pressure increased on lower triangular portion from 50% =  plim= " & Math.Round(Rlimit, 3) & " to max at excavation."

                            If (MyScratch IsNot Nothing) Then
                                MyScratch.WriteMSG(ResultText)
                            End If

                            m232 = QMaxLimit / (AVEPHB * H / 100)
                            Elevation_MaxR = MyW.RES.EL(NFLAG) + 0.5 * AVEPHB * H / 100

                            For i = 0 To (NFLAG - 1)

                                If (MyW.RES.EL(i) < Elevation_MaxR) Then
                                    Select Case Daux
                                        Case Is <= 0

                                            If (MyW.SpLI(i).R(MyN) < Rlimit) Then

                                                MyW.SpLI(i).R(MyN) = Rlimit + m232 * (Elevation_MaxR - MyW.RES.EL(i))
                                                MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)

                                            End If
                                        Case Is > 0

                                            If (MyW.SpRI(i).R(MyN) < Rlimit) Then

                                                MyW.SpRI(i).R(MyN) = Rlimit + m232 * (Elevation_MaxR - MyW.RES.EL(i))
                                                MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)

                                            End If

                                    End Select

                                End If

                            Next

                            i = NFLAG
                            Select Case Daux
                                Case <= 0
                                    MyW.SpLI(i).R(MyN) = QMaxLimit
                                Case > 0
                                    MyW.SpRI(i).R(MyN) = QMaxLimit
                            End Select

                        Catch ex As Exception

                        End Try
                    End If

                End If

                ' Every stratified path ends here, so it never reaches the final distribution.
                Exit Sub
            End If

        End If

        ' Spreads PH over the trapezoid defined by Ksp, H1, H and H2 on the driving side from node
        ' s to NFLAG. Those values may have been replaced by the stability-number branches.
        FHWA_DistributePressures(Ksp, MyW, MyN, PH, Daux, s, NFLAG, H1, H, H2, ST.Use50PerCentLimitStiffProfiles)

    End Sub


End Module
End Namespace
