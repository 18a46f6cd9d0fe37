' Computes apparent earth pressures by the FHWA method on the driving side of a braced excavation,
' for one wall column MyN in one stage. It reads the excavation geometry and the support
' elevations and checks whether the soil above subgrade is one uniform layer or stratified. It
' turns a basal safety factor into a stability number, then chooses a pressure coefficient and a
' total thrust based on the soil type and that number. Most branches turn the thrust into a peak
' pressure with FHWA_TotalMaxPressure and pass it to FHWA_DistributePressures. The stratified path
' with a low number instead builds the trapezoid through Drive_Ka_Trap and the clay routine, then
' returns early. Each step is logged to the optional scratch writer and to the XML report.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Most arguments are ByRef. MyN is the column index used by every read and write of MyW's
    ''' per-wall arrays, and MySide (set below) decides whether the left or right arrays are used.
    ''' When SkipKaCalcs is true, the active pressures already in MyW are kept rather than
    ''' recomputed. UseSingleAlpha and AlphaSur control the sloped-ground factor. MyScratch may be
    ''' Nothing, and every write to it is guarded.
    ''' </summary>
    Public Sub FHWA_PRESSURES(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef SP As List(Of MOD_Supports.Support), MyB As MOD_BoringClass.Boring, ByRef SL As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef Windex As Integer, ByVal SkipKaCalcs As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef UseSingleAlpha As Boolean, ByRef AlphaSur As Double, ByRef MyDRside As Integer, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' Effective vertical stress at the excavation node on the driving side, as the log text
        ' labels it. It is the stress that the pressure coefficients multiply when the total
        ' thrust is formed.
        Dim QsUsedForMaxPressure As Double
        ' Undrained strength below subgrade, worked back from the basal safety factor. It feeds
        ' the basal-heave term of the kA equation used when the stability number is above 6.
        Dim SuAverageBasal As Double
        ' Stability number. It is -1 until the basal block sets it, and the bands used later are
        ' (4, 6] and above 6.
        Dim sIndex As Double
        Dim ExcavationLevel As Double
        Dim MySyntaxTotal As String
        Dim MySyntax As String = ""
        Dim spCount As Integer
        Dim basalFS As Double
        ' Pressure coefficient chosen by the branch taken: the floored cohesive form, the
        ' basal-heave form, or the plain user multiplier for stratified soil.
        Dim kAfrhg As Double
        ' Depth to the firm layer below subgrade. It is computed explicitly only on the
        ' circular-slope basal path and is used in the basal-heave kA term.
        Dim dBase As Double
        ' Heights of the top and bottom pressure ramps. They start from the support geometry, and
        ' the soft clay bands replace them with 0.25H and 0.
        Dim TopHeight As Double
        Dim BotHeight As Double
        ' Despite the names, these two hold the top and bottom support elevations returned by
        ' GetTopBottomSupportElevations, as the report lines below show.
        Dim sv_ExcTot As Double
        Dim sv_ExcEff As Double
        Dim sv_Surface As Double
        Dim HP_TopT As Double
        Dim HP_BotT As Double
        ' Stays True only while every J node from jTop down to the node above the excavation has
        ' the same friction and cohesion as the node at jTop.
        Dim SameMat As Boolean
        Dim cSame As Double
        Dim frSame As Double
        Dim SuAbove As Double
        Dim FrAbove As Double
        Dim SvTopT As Double
        Dim SvTopMid As Double
        Dim svKa_excavation_L As Double
        ' Total horizontal driving force. In the single-layer branches it is first a logged
        ' estimate and is then replaced by the integrated force.
        Dim FhTotal As Double
        Dim ActPressures As Double
        Dim ActPressuresR As Double

        'uses basic FHWA  9table 16)
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(" ")
        ' Starts at -1, which the Select below treats as no active support above excavation, so
        ' the routine exits without distributing anything.
        spCount = -1

        Dim iExc As Integer = 0
        Dim jTop As Integer = 0
        Dim MySide As Integer = 0
        Dim syntax As String = vbTab & vbTab

        ' Default sloped-ground factor, 1 + sin(AlphaSur) with AlphaSur in radians as Math.Sin
        ' requires. For example, AlphaSur = 0.2 gives about 1.199, and a flat surface gives
        ' exactly 1, which switches off every later slope adjustment.
        Dim Fm_Multiplier As Double = 1 + Math.Sin(AlphaSur)

        MyXML.Add_SimpleText(" ")

        ' Supplies the values used from here on: H (ExcavationLevel), the surface and excavation
        ' elevations, the driving side, and the node indexes jTop (top of wall) and iExc
        ' (excavation level).
        Call SetExcavationLevelsAndIndexes(ST, MyW, SvTopT, sv_Surface, ExcavationLevel, MySide, jTop, iExc)

        ' A side of zero falls back to the caller's driving side. A negative or zero side then
        ' selects the left arrays, and a positive side selects the right arrays.
        If MySide = 0 Then MySide = MyDRside

        If MySide <= 0 Then
            QsUsedForMaxPressure = MyW.SvL(iExc, MyN)
        Else
            QsUsedForMaxPressure = MyW.SvR(iExc, MyN)
        End If

        ' Total vertical stress at the excavation node. It is the denominator of the stability
        ' number and of the cohesive kA terms.
        Select Case MySide
            Case Is <= 0
                SvTopMid = MyW.SvTL(iExc, MyN)
            Case Is > 0
                SvTopMid = MyW.SvTR(iExc, MyN)
        End Select

        ' With varying slopes, the factor becomes the ratio of the integrated active force to the
        ' integrated Rankine force from the top down to the excavation. The mClay force is added
        ' to both. For example, 120 over 100 gives 1.2.
        If Not UseSingleAlpha Then
            ActPressures = Integrate_ActivePressures(MyW, MyN, 0, iExc, MySide)
            ActPressuresR = IntegrateCalculate_ActiveRankinePressures(MyW, MyN, 0, iExc, MySide)
            Dim ActPressures_mclay As Double = Integrate_mClayPressures(MyW, MyN, 0, iExc, MySide, ST.mClay)
            ActPressures += ActPressures_mclay
            ActPressuresR += ActPressures_mclay
            ' If the Rankine total is not positive, the factor keeps its 1 + sin(AlphaSur)
            ' default, which also avoids dividing by zero.
            If ActPressuresR > 0 Then
                Fm_Multiplier = ActPressures / ActPressuresR
            End If
        End If

        ' The scratch log gets plain text, while the XML report gets the same values as formatted
        ' equations. The two are kept in parallel throughout the routine.
        MySyntaxTotal = syntax & "FHWA (Federal Highway Administration) selected for driving earth pressures" & vbCrLf
        MySyntaxTotal &= syntax & "Excavation height H= " & ExcavationLevel & ", Surface ELtop: = " & sv_Surface & ", Excavation ELexc: " & Math.Round(SvTopT, 3) & vbCrLf
        MySyntaxTotal &= syntax & "Total vertical stress at excavation svtBOT = " & Math.Round(SvTopMid, 3) & MyI.UnitS & vbCrLf
        MySyntaxTotal &= syntax & "Effective vertical stress at excavation sveBOT = " & Math.Round(QsUsedForMaxPressure, 3) & MyI.UnitS

        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

        MyXML.Add_SimpleText("FHWA (Federal Highway Administration) selected for driving earth pressures, stage: " & ST.Name)
        MyXML.Add_SimpleText("Excavation height H= " & Math.Round(ExcavationLevel, 3) & ", Surface ELtop: = " & Math.Round(sv_Surface, 3) & ", Excavation ELexc: " & Math.Round(SvTopT, 3))
        MyXML.Add_SimpleEqual("Total vertical stress " & Mod_Math.GREEK_Sigma, "vt.Bot", Math.Round(SvTopMid, 3), MyI.UnitS & " at excavation level.")
        MyXML.Add_SimpleEqual("Effective vertical stress " & Mod_Math.GREEK_Sigma, "ve.Bot", Math.Round(QsUsedForMaxPressure, 3), MyI.UnitS & " at excavation level.")

        'find top and bottom support location for trapezoidal shape calcs

        Dim top_Of_Wall_Active As Double = Math.Max(sv_Surface, ST.WallTopActive)
        ' The wall top used is the higher of the surface elevation and the stage's active wall
        ' top. This allows supports above a raised wall top to be counted.
        Call GetTopBottomSupportElevations(SP, MyN, Windex, sv_ExcTot, sv_ExcEff, SvTopT, top_Of_Wall_Active, spCount)

        ' After the Select below this stays True only for the single-support case.
        ' FHWA_TotalMaxPressure receives it together with the ramp heights.
        Dim UseFHWAFHGEQUATION As Boolean = True
        Try
            ' Ramp heights are measured from the surface down to the top support and from the
            ' bottom support down to the excavation, then expressed as percentages of H. For
            ' example, surface 100, supports at 98 and 94, excavation at 90 and H = 10 give 2, 4,
            ' 20% and 40%. A negative top difference is clamped to 0.
            TopHeight = Math.Max(sv_Surface - sv_ExcTot, 0)
            BotHeight = sv_ExcEff - SvTopT
            HP_TopT = TopHeight / ExcavationLevel * 100
            HP_BotT = BotHeight / ExcavationLevel * 100
        Catch ex As Exception

        End Try


        ' A positive count means multiple supports, zero means one support, and any negative value
        ' means none is active above subgrade.
        Select Case spCount
            Case Is > 0
                UseFHWAFHGEQUATION = False
                MySyntaxTotal = syntax & "FHWA Trapezoidal earth pressure distribution for multiple supports is applied." & vbCrLf
                MySyntaxTotal &= syntax & "Top support elevation ELsp1: " & sv_ExcTot & ", bottom support elevation ELspn= " & sv_ExcEff & vbCrLf
                MyXML.Add_SimpleText("FHWA Trapezoidal earth pressure distribution for multiple supports is applied.")
                MyXML.Add_SimpleEqual("Top support elevation EL", "sp1", Math.Round(sv_ExcTot, 3), DS.ProjectInfo.UnitL)
                MyXML.Add_SimpleEqual("Bottom support elevation EL", "spn", Math.Round(sv_ExcEff, 3), DS.ProjectInfo.UnitL)
            Case 0
                MySyntaxTotal = syntax & "FHWA Trapezoidal earth pressure distribution for one support is applied." & vbCrLf
                MySyntaxTotal &= syntax & "Support elevation ELsp1: " & sv_ExcTot & vbCrLf
                MyXML.Add_SimpleText("FHWA Trapezoidal earth pressure distribution for one supports is applied.")
                MyXML.Add_SimpleEqual("Support elevation EL", "sp1", Math.Round(sv_ExcTot, 3), DS.ProjectInfo.UnitL)
            ' With no active support the routine returns here, before any pressures are recomputed
            ' or redistributed, so MyW keeps whatever the earlier active calculation produced.
            Case Else
                MyXML.Add_SimpleText("FHWA Trapezoidal earth pressure distribution is assumed by user.")
                MyXML.Add_SimpleText("FHWA approach though is not applicable because no support is active above excavation level.")
                MyXML.Add_SimpleText("Active or other method pressures to be used.")
                UseFHWAFHGEQUATION = False
                Exit Sub
        End Select

        ' These lines extend the support text built in the Select and reach the scratch log
        ' through the write in the Else branch below.
        MySyntaxTotal &= syntax & "H1= ELtop - ELsp1= " & TopHeight & ", Hn= ELspn - ELexc = " & BotHeight & vbCrLf
        MySyntaxTotal &= syntax & "HPtr(%)= H1/H = " & Math.Round(HP_TopT, 3) & ", HptrB (%)= Hn/H = " & Math.Round(HP_BotT, 3) & vbCrLf

        MyXML.Add_TwoParameterSubtract("Top height H", "1", "EL", "top.Surface", "EL", "sp1", Math.Round(TopHeight, 3), DS.ProjectInfo.UnitL)
        MyXML.Add_TwoParameterSubtract("Bottom height H", "n", "EL", "bot.support", "EL", "excavation", Math.Round(BotHeight, 3), DS.ProjectInfo.UnitL)
        MyXML.Add_TwoParameterFraction("Top height percentage HP", "trT", "H", "1", "H", "", Math.Round(HP_TopT, 3), "% for trapezoidal pressure distribution.")
        MyXML.Add_TwoParameterFraction("Bottom height percentage HP", "trB", "H", "n", "H", "", Math.Round(HP_BotT, 3), "% for trapezoidal pressure distribution.")

        ' The user's H-based definition fixes the peak pressure as H times Drive_TwoStep_RM1, for
        ' example H = 10 and 2 give 20. Every soil branch further down is then skipped, so this
        ' value goes straight to FHWA_DistributePressures.
        If ST.Drive_KaTrap_UseHdefinition Then
            svKa_excavation_L = ExcavationLevel * ST.Drive_TwoStep_RM1
            MyXML.Add_TwoParameterMultiply("Maximum pressure defined from q", "max", "B", "", "H", "exc", Math.Round(svKa_excavation_L, 3), MyI.UnitS, Math.Round(ST.Drive_TwoStep_RM1, 6), Math.Round(ExcavationLevel, 3))
        Else
            ' This block only reports the slope factor. It is applied later, to qMax or kA, inside
            ' the soil branches.
            If Fm_Multiplier <> 1 And UseSingleAlpha Then
                MyXML.Add_TwoParameterAdd("Pressure factor for slopped ground m", "slope", "1", "", "sin(" & Mod_Math.GREEK_ALPHA & ")", "", Math.Round(Fm_Multiplier, 3), " (approximate factor)")
            ElseIf Not UseSingleAlpha And Fm_Multiplier <> 1 Then
                MyXML.Add_TwoParameterFractionExtended("Approximate pressure increase factor m", "slope", "F", "h.WedgeAnalysis", "", "F", "h.ActiveRankine", "", Math.Round(Fm_Multiplier, 3), " (approximation)", Math.Round(ActPressures, 3), 1, 1, Math.Round(ActPressuresR, 3))
                MyXML.Add_SimpleText("Note: m factor calculated from top of wall to excavation subgrade.")
            End If
            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
        End If


        ' The comparison uses exact equality on doubles, so any difference in friction or cohesion
        ' marks the profile as stratified. When jTop is not above iExc the loop does not run and
        ' the profile counts as one layer.
        SameMat = True
        Dim i As Integer

        If MySide <= 0 Then
            frSame = MyW.SpLJ(jTop).Fr(MyN)
            cSame = MyW.SpLJ(jTop).C(MyN)
            FrAbove = frSame
            SuAbove = cSame
            ' The excavation node itself (iExc) is excluded from this check, unlike the averaging
            ' loop in the stratified branch, which includes it.
            For i = jTop To iExc - 1
                If MyW.SpLJ(i).Fr(MyN) <> frSame Then
                    SameMat = False
                    Exit For
                End If
                If MyW.SpLJ(i).C(MyN) <> cSame Then
                    SameMat = False
                    Exit For
                End If
            Next i
        Else
            frSame = MyW.SpRJ(jTop).Fr(MyN)
            cSame = MyW.SpRJ(jTop).C(MyN)
            FrAbove = frSame
            SuAbove = cSame
            For i = jTop To iExc - 1
                If MyW.SpRJ(i).Fr(MyN) <> frSame Then
                    SameMat = False
                    Exit For
                End If
                If MyW.SpRJ(i).C(MyN) <> cSame Then
                    SameMat = False
                    Exit For
                End If
            Next i
        End If

        If SameMat Then
            MySyntaxTotal = syntax & "FHWA solution will be applied for one layer above excavation"
            MyXML.Add_SimpleText("FHWA solution with one layer above excavation is applied:")
        Else
            MySyntaxTotal = syntax & "FHWA solution will be applied with recommendations for stratified soil layers (multiple layers)"
            MyXML.Add_SimpleText("FHWA solution for stratified soil layers (more than one soil layer) is applied:")
        End If
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

        ' Sentinel value. The Try block below either sets a real value or falls back to 5.
        sIndex = -1

        'this routine gives somewhat lower values for some cases
        Try

            ' The circular-slope method is used only when the user asks for it and the wall's
            ' active bottom lies below the excavation level value. Otherwise the basic equation is
            ' used, which ignores embedment.
            If ST.FHWA_UseRotationalFS_ForBasal Then

                ' A positive difference means the wall extends below subgrade, so there is an
                ' embedded length for the circular-slope search.
                Dim dTemp As Double = ST.GetExcavationLevel() - ST.WallBottomActive
                If dTemp > 0 Then
                    ' dBase is computed by a separate call only on this path. On the two basic
                    ' paths it is only passed into the basal routine.
                    basalFS = MOD_BasalFS.Calculate_BasalFSIndex_CircularSlope(P3, MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, dBase, UseCustomLineMode, MySyntaxTotal, syntax, True, MyXML, Windex, False)
                    dBase = MOD_BasalFS.Calculate_Dbase(P3, MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, UseCustomLineMode, MySyntaxTotal, syntax, False, MyXML, Windex)
                    MyXML.Add_SimpleEqual("FS", "basal", Math.Round(basalFS, 3), " basal stability safety factor from circular slope analysis to wall bottom")
                    MyXML.Add_SimpleEqual("D", "base", Math.Round(dBase, 3), MyI.UnitL & " depth for basal stability below subgrade")

                Else
                    ' Same basic routine and arguments as the non-rotational branch below.
                    basalFS = MOD_BasalFS.Calculate_BasalFSIndex_Basic(MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, dBase, UseCustomLineMode, MySyntaxTotal, syntax, True, MyXML, MyWinst, P3)
                    MyXML.Add_SimpleEqual("FS", "basal", Math.Round(basalFS, 3), " basal stability safety factor from traditional equations ignoring wall embedment")
                End If

            Else
                'Try the simplest solution for this case
                basalFS = MOD_BasalFS.Calculate_BasalFSIndex_Basic(MyN, MyW, MyB, ST, ST, GWT, MyI, SL, tempUserCode, DS, dBase, UseCustomLineMode, MySyntaxTotal, syntax, True, MyXML, MyWinst, P3)
                MyXML.Add_SimpleEqual("FS", "basal", Math.Round(basalFS, 3), " basal stability safety factor from traditional equations ignoring wall embedment")


            End If

            MySyntaxTotal = syntax & "Depth to base rock layer (or other firm layer ot bottom of model) dBase = " & Math.Round(dBase, 3) & MyI.UnitL & vbCrLf
            MyXML.Add_SimpleEqual("d", "base", Math.Round(dBase, 3), MyI.UnitL & " depth to base rock or other firm layer to bottom of model.")

            ' SuAverageBasal = FS·σvt/5.7, so the stability number σvt/SuAverageBasal reduces to
            ' 5.7/FS. For example, FS 1.5 gives 3.8, FS 1.0 gives 5.7 (the 4–6 band) and FS 0.8
            ' gives about 7.1 (above 6).
            SuAverageBasal = basalFS * SvTopMid / 5.7
            sIndex = SvTopMid / SuAverageBasal
            MySyntaxTotal &= syntax & "FS basal = " & Math.Round(basalFS, 3) & ", SuBase(average)= FS Basal x svtBot/ 5.7 = " & Math.Round(SuAverageBasal, 3) & MyI.UnitS & vbCrLf
            MySyntaxTotal &= syntax & "NsIndex = svtBOT / SuBase = " & Math.Round(sIndex)

            MyXML.Add_FractionTwoByOne("Average base undrained shear strength S", "u.Base", "FS", "basal", "", Mod_Math.GREEK_Sigma, "vt.Bot", "", "5.7", "", "", Math.Round(SuAverageBasal, 3), MyI.UnitS)
            MyXML.Add_TwoParameterFraction("Stability number (index) N", "sIndex", Mod_Math.GREEK_Sigma, "vt.Bot", "S", "u.Base", Math.Round(sIndex, 3), " per FHWA.")
        Catch ex As Exception
            MySyntaxTotal = syntax & "Error in FSbasal or FSbasal not applicable, use NsIndex = 5 "
            sIndex = 5
            MyXML.Add_SimpleEqual("Assumed stability index N", "sIndex", "5", " error in FSbasal or FSbasal not applicable.")
        End Try

        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

        'now recalculate active if needed plus frictional pressures

        Dim CparSaAve As Double = 1

        ' When SkipKaCalcs is set, the active pressures already stored in MyW are used as the base
        ' for the steps below.
        If SkipKaCalcs Then
            'do nothing, Ka modification already applied
        Else
            MySyntaxTotal = syntax & "FHWA: Recalculate active earth pressures"
            MyXML.Add_SimpleText("Recalculate active earth pressures.")

            ' Active pressures are recomputed first, and wall friction, when the stage enables it,
            ' is applied on top of them. The friction routine writes its text to MySyntax rather
            ' than to the running log.
            Drive_Ka(MyN, MyW, MySide)
            If ST.UseWallFRA Then
                MySyntaxTotal &= ", with active wall friction"
                MyXML.Add_SimpleText("Active earth pressures recalculated with wall friction:")
                Drive_ReCALC_WallFriction(MyN, MySide, MyW, ST, MySyntax, syntax, False, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
            End If

            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
        End If

        'redo for walls that have springs (this can be prohibitive for large numbers of springs)
        Call MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, ST, DS.ProjectInfo.UnitSystem, SL, DS.ProjectInfo, True, MyWinst, 1)
        'Do the same for Top of wall effects (Nga)
        ST.MinPressureOpts.SetMinActivePressures(MyW, MyN, MySide, ST, DS, Windex, -1)
        ' The spring adjustment and the minimum-pressure limits run whether or not SkipKaCalcs is
        ' set. They act on the active pressures before any FHWA diagram is built from them.
        ST.MinPressureOpts.SetSpringMinR(MyW, MyN, MySide, ST, DS, Windex)

        ' The H-based definition leaves svKa_excavation_L as set earlier, and control passes
        ' directly to the distribution call at the end.
        If ST.Drive_KaTrap_UseHdefinition Then

        Else
            ' The single-layer branches set qMax from the parameters at jTop. The stability-number
            ' bands that follow can then overwrite qMax and the ramp heights for soils with
            ' cohesion.
            If SameMat Then
                'one layer, weak so that firction exceeds the one of cohesion


                If SuAbove = 0 And FrAbove > 0 Then

                    ' Peak pressure from the active pressure Sa at the excavation node times the
                    ' user multiplier. It is logged here, and for these frictional cases it is
                    ' recalculated after the total force is known.
                    If MySide <= 0 Then
                        svKa_excavation_L = ST.Drive_Ka_Mult * MyW.SpLI(iExc).Sa(MyN)
                    Else
                        svKa_excavation_L = ST.Drive_Ka_Mult * MyW.SpRI(iExc).Sa(MyN)
                    End If

                    MySyntaxTotal = syntax & "Active pressure at excavation (one layer with only friction) sh.active1= " & Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3) & MyI.UnitS & vbCrLf
                    MySyntaxTotal &= syntax & "    qMax1 = sh.active1 x Pressure multiplier= " & Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3) & " x " & ST.Drive_Ka_Mult & ", qMax = " & Math.Round(svKa_excavation_L, 3) & MyI.UnitS & vbCrLf

                    ' This triangular-force estimate, qMax·H/2, is only logged. FhTotal is
                    ' overwritten by the integrated active force a few lines below.
                    FhTotal = svKa_excavation_L * ExcavationLevel / 2
                    MySyntaxTotal &= syntax & "    Total horizontal load= qMax1 x H / 2= " & Math.Round(FhTotal, 3)

                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                    MyXML.Add_SimpleEqual("Active pressure at excavation " & Mod_Math.GREEK_Sigma, "h.active", Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3), MyI.UnitS & " (El. " & Math.Round(MyW.RES.EL(iExc), 3) & MyI.UnitL & ")")
                    ' The integrated active force from the top node to the excavation node
                    ' replaces the estimate. It is then scaled by Drive_Ka_Mult, for example 100 ×
                    ' 1.2 = 120.
                    FhTotal = Integrate_ActivePressures(MyW, MyN, 0, iExc, MySide)
                    MyXML.Add_SimpleEqual("Total horizontal active soil force F", "h.active", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                    MyXML.Add_SimpleEqual("Multiplication factor on active forces m", "Ka.factor", Math.Round(ST.Drive_Ka_Mult, 3), " user defined value (1.1 to 1.3 recommended range.)")
                    MyXML.Add_TwoParameterMultiply("Total driving soil force F", "h.total", "m", "Ka.factor", "F", "h.active", Math.Round(FhTotal * ST.Drive_Ka_Mult, MyI.RoundF + 1), MyI.UnitF)

                    FhTotal *= ST.Drive_Ka_Mult
                    ' Optionally folds the water thrust above subgrade into the soil force, so the
                    ' trapezoid carries both. The water multiplier is 1 unless the stage ties it
                    ' to Drive_Ka_Mult.
                    If ST.FHWA_UseWaterThrustInTrapezoid Then
                        MyXML.Add_SimpleText("Water thrust to trapezoidal force redistribution per user selection.")
                        MyXML.Add_SimpleText("While this method is suggested in CALTRANS, it is not consistent with recommendations by Peck.")
                        Dim SvTopB As Double = WaterThrustToExcavationSubgrade(MyN, MySide, ST, MyW)
                        MyXML.Add_SimpleEqual("F", "h.water1", Math.Round(SvTopB, MyI.RoundF + 1), MyI.UnitF & " water force on driving side above excavation")
                        Dim watermult As Double = 1
                        If ST.FHWA_MultiplyWaterByKaMult Then
                            ' The water multiplier is never below 1. A Ka multiplier of 0.9 gives
                            ' 1, and 1.25 gives 1.25.
                            watermult = Math.Max(ST.Drive_Ka_Mult, 1)
                            MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures from Ka.mult")
                        Else
                            MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures")
                        End If

                        FhTotal += (SvTopB * watermult)
                        MyXML.Add_TwoParameterAdd("Total driving soil force F", "h.total", "F", "h.total", "mw F", "h.water1", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                    End If

                    ' Converts the total force into the peak pressure of the trapezoid defined by
                    ' H and the two ramp heights. The returned value replaces the Sa-based qMax.
                    svKa_excavation_L = FHWA_TotalMaxPressure(FhTotal, UseFHWAFHGEQUATION, ExcavationLevel, TopHeight, BotHeight, MySyntaxTotal, MyXML, MyI)
                    MySyntaxTotal = syntax & MySyntaxTotal

                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                Else
                    ' Same procedure as the frictional-only case, for a layer with both friction
                    ' and cohesion. The 4–6 and above-6 stability bands below can still override
                    ' the result, because SuAbove is positive here.
                    If FrAbove > 0 And SuAbove > 0 Then
                        If MySide <= 0 Then
                            svKa_excavation_L = ST.Drive_Ka_Mult * MyW.SpLI(iExc).Sa(MyN)
                        Else
                            svKa_excavation_L = ST.Drive_Ka_Mult * MyW.SpRI(iExc).Sa(MyN)
                        End If
                        MySyntaxTotal = syntax & "Active pressure at excavation (one layer with friction and c') sh.active1= " & Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3) & MyI.UnitS & vbCrLf
                        MySyntaxTotal &= syntax & "    qMax1 = sh.active1 x Pressure multiplier= " & Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3) & " x " & ST.Drive_Ka_Mult & ", qMax = " & Math.Round(svKa_excavation_L, 3) & MyI.UnitS & vbCrLf
                        FhTotal = svKa_excavation_L * ExcavationLevel / 2
                        MySyntaxTotal &= syntax & "    Total horizontal load= qMax1 x H / 2= " & Math.Round(FhTotal, 3)

                        MyXML.Add_SimpleEqual("Active pressure at excavation " & Mod_Math.GREEK_Sigma, "h.active", Math.Round(svKa_excavation_L / ST.Drive_Ka_Mult, 3), MyI.UnitS & " (El. " & Math.Round(MyW.RES.EL(iExc), 3) & MyI.UnitL & ")")
                        FhTotal = Integrate_ActivePressures(MyW, MyN, 0, iExc, MySide)
                        MyXML.Add_SimpleEqual("Total horizontal active soil force F", "h.active", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                        MyXML.Add_SimpleEqual("Multiplication factor on active forces m", "Ka.factor", Math.Round(ST.Drive_Ka_Mult, 3), " user defined value (1.1 to 1.3 recommended range.)")
                        MyXML.Add_TwoParameterMultiply("Total driving soil force F", "h.total", "m", "Ka.factor", "F", "h.active", Math.Round(FhTotal * ST.Drive_Ka_Mult, MyI.RoundF + 1), MyI.UnitF)

                        FhTotal *= ST.Drive_Ka_Mult
                        If ST.FHWA_UseWaterThrustInTrapezoid Then
                            MyXML.Add_SimpleText("Water thrust to trapezoidal force redistribution per user selection.")
                            MyXML.Add_SimpleText("While this method is suggested in CALTRANS, it is not consistent with recommendations by Peck.")
                            Dim SvTopB As Double = WaterThrustToExcavationSubgrade(MyN, MySide, ST, MyW)
                            MyXML.Add_SimpleEqual("F", "h.water1", Math.Round(SvTopB, MyI.RoundF + 1), MyI.UnitF & " water force on driving side above excavation")
                            Dim watermult As Double = 1
                            If ST.FHWA_MultiplyWaterByKaMult Then
                                watermult = Math.Max(ST.Drive_Ka_Mult, 1)
                                MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures from Ka.mult")
                            Else
                                MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures")
                            End If

                            FhTotal += (SvTopB * watermult)
                            MyXML.Add_TwoParameterAdd("Total driving soil force F", "h.total", "F", "h.total", "mw F", "h.water1", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                        End If

                        svKa_excavation_L = FHWA_TotalMaxPressure(FhTotal, UseFHWAFHGEQUATION, ExcavationLevel, TopHeight, BotHeight, MySyntaxTotal, MyXML, MyI)
                        MySyntaxTotal = syntax & MySyntaxTotal
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                    End If

                    ' For a purely cohesive layer, qMax is mClay times the effective vertical
                    ' stress at subgrade, with no force integration. For example, mClay 0.4 and
                    ' σve 100 give 40. When both friction and cohesion are zero, none of these
                    ' three branches runs.
                    If FrAbove = 0 And SuAbove > 0 Then
                        MySyntaxTotal = syntax & "Active pressure at excavation (cohesive only, likely clay layer) " & vbCrLf
                        MyXML.Add_SimpleText("Calculate pressure at excavation for solution with single cohesive layer (likely clay):")

                        If MySide <= 0 Then
                            svKa_excavation_L = ST.mClay * MyW.SvL(iExc, MyN)
                            MySyntaxTotal &= syntax & "    qMax1 = mClay x sveBOT (left side)= " & ST.mClay & " x " & Math.Round(MyW.SvL(iExc, MyN), 3) & ", qMax = " & Math.Round(svKa_excavation_L, 3) & MyI.UnitS & vbCrLf
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max", "m", "clay", Mod_Math.GREEK_Sigma, "v.eff", Math.Round(svKa_excavation_L, 3), DS.ProjectInfo.UnitS)
                        Else
                            svKa_excavation_L = ST.mClay * MyW.SvR(iExc, MyN)
                            MySyntaxTotal &= syntax & "    qMax1 = mClay x sveBOT (right side)= " & ST.mClay & " x " & Math.Round(MyW.SvR(iExc, MyN), 3) & ", qMax = " & Math.Round(svKa_excavation_L, 3) & MyI.UnitS & vbCrLf
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max", "m", "clay", Mod_Math.GREEK_Sigma, "v.eff", Math.Round(svKa_excavation_L, 3), DS.ProjectInfo.UnitS)
                        End If
                        ' The slope factor scales qMax directly here. For example, 40 × 1.2 gives
                        ' 48.
                        If Not Fm_Multiplier = 1 Then
                            svKa_excavation_L *= Fm_Multiplier
                            MyXML.Add_TwoParameterMultiply("Max. soil apparent pressure q", "max.sloped", "m", "slope", "q", "max.horizontal", Math.Round(svKa_excavation_L, 3), DS.ProjectInfo.UnitS & " (approximation).")
                        End If
                        'apply FHWA pressures
                        MySyntaxTotal &= syntax & "Note: qMax may be later modified if NsIndex>4 and NsIndex <=6"
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                    End If

                    ' Runs after the layer branches above and, for any layer with cohesion,
                    ' replaces their qMax, force and ramp heights. Frictional-only layers never
                    ' enter this band.
                    If sIndex > 4 And sIndex <= 6 And SuAbove > 0 Then

                        MyXML.Add_SimpleText("Stability index is between 4 and 6, modifications to FHWA apparent pressures are applied:")

                        CparSaAve = 1
                        ' Uses the total vertical stress. For example, Su 10 and σvt 100 give 0.6,
                        ' while Su 20 gives 0.2, which the floor below raises to 0.22.
                        kAfrhg = 1 - 4 * SuAbove / (SvTopMid)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("Equivalent K", "a", "1", "", "-", "4 S", "u", Mod_Math.GREEK_Sigma, "v.total", Math.Round(kAfrhg, 3), "")
                        If kAfrhg < 0.22 Then
                            kAfrhg = 0.22
                            MyXML.Add_SimpleEqual("K", "a.min", "0.22", " as set by FHWA GEC7 for Ns between 4 and 6.")
                        End If

                        ' Soft-clay shape: the pressure ramps up over the top quarter of H and
                        ' stays constant down to subgrade, with no bottom ramp.
                        TopHeight = 0.25 * ExcavationLevel
                        BotHeight = 0
                        MyXML.Add_SimpleText("Soft clay diagram 23.c used according to Terzaghi-Peck")
                        MyXML.Add_SimpleEqual("H", "1", "0.25 H = " & Math.Round(TopHeight, 3), MyI.UnitL)
                        MyXML.Add_SimpleEqual("H", "n", "0H " & Math.Round(BotHeight, 3), MyI.UnitL)

                        If Not Fm_Multiplier = 1 Then
                            kAfrhg *= Fm_Multiplier
                            MyXML.Add_TwoParameterMultiply("Equivalent K", "a", "m", "slope", "K", "a.horizontal", Math.Round(kAfrhg, 3), " (approximation).")
                        End If

                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(sIndex, 3), " typically indicates that basal stability is not an issue.")

                        MySyntaxTotal = syntax & "FHWA: NsIndex = " & Math.Round(sIndex, 3) & " between 4 and 6, typically indicates that basal stability is not an issue" & vbCrLf
                        MySyntaxTotal &= syntax & "kA1 = 1 - 4 x Su / svtBOT = 1 - 4 x " & Math.Round(SuAbove, 3) & "/" & Math.Round(QsUsedForMaxPressure, 3) & " = " & Math.Round(kAfrhg, 3) & vbCrLf

                        ' A ramp over 0.25H followed by a constant section has area (H − 0.125H) =
                        ' 0.875H times the peak, hence the 0.875 factor. The force uses the
                        ' effective stress. For example, kA 0.6, σve 80 and H 10 give 420.
                        Try
                            'The area under Fig. 20, page 40 is taken a 0.875 of the ExcavationLevel x ( kAfr x svtBot)  (see FHWA Table 16)
                            'soil force for the trapezatial portion of the diagram
                            FhTotal = (0.875 * kAfrhg * QsUsedForMaxPressure * ExcavationLevel)
                            MySyntaxTotal &= syntax & "    Total horizontal load= 0.875 x kA1 x sveBOT x  H= " & Math.Round(FhTotal, 3) & vbCrLf

                            MyXML.Add_SimpleText("Calculate total thrust from Peck soft clay diagram trapezoid, 0.875 is equal to 0.5 (H + 0.75H)")
                            MyXML.Add_TwoParameterMultiply("Total horizontal soil load F", "h.total", "0.875 H K", "a", Mod_Math.GREEK_Sigma, "ve.Bot", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)

                            If ST.FHWA_UseWaterThrustInTrapezoid Then
                                MyXML.Add_SimpleText("Water thrust to trapezoidal force redistribution per user selection.")
                                MyXML.Add_SimpleText("While this method is suggested in CALTRANS, it is not consistent with recommendations by Peck.")
                                Dim SvTopB As Double = WaterThrustToExcavationSubgrade(MyN, MySide, ST, MyW)
                                MyXML.Add_SimpleEqual("F", "h.water1", Math.Round(SvTopB, MyI.RoundF + 1), MyI.UnitF & " water force on driving side above excavation")
                                Dim watermult As Double = 1
                                If ST.FHWA_MultiplyWaterByKaMult Then
                                    watermult = Math.Max(ST.Drive_Ka_Mult, 1)
                                    MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures from Ka.mult")
                                Else
                                    MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures")
                                End If

                                FhTotal += (SvTopB * watermult)
                                MyXML.Add_TwoParameterAdd("Total driving soil force F", "h.total", "F", "h.total", "mw F", "h.water1", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                            End If

                            ' The ramp heights passed here are 0.25H and 0, not the support-based
                            ' values, and TotalMaxPressure returns the peak of that shape.
                            svKa_excavation_L = FHWA_TotalMaxPressure(FhTotal, UseFHWAFHGEQUATION, ExcavationLevel, TopHeight, BotHeight, MySyntaxTotal, MyXML, MyI)
                            MySyntaxTotal = syntax & MySyntaxTotal
                            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
                        Catch ex As Exception

                        End Try
                    End If

                    ' As in the 4–6 band, this overrides the layer-branch result for cohesive
                    ' layers, but kA includes the basal-heave term and has no 0.22 floor.
                    If sIndex > 6 And SuAbove > 0 Then
                        MySyntaxTotal = syntax & "FHWA: NsIndex = " & Math.Round(sIndex, 3) & " > 6, typically indicates that basal stability can be issue. Use Henkel equation for kA (Eq. 12, pg 58 FHWA)." & vbCrLf

                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(sIndex, 3), " greater than 6 indicates that basal stability may be an issue.")
                        Try

                            TopHeight = 0.25 * ExcavationLevel
                            BotHeight = 0
                            MyXML.Add_SimpleText("Soft clay diagram 23.c used according to Terzaghi-Peck")
                            MyXML.Add_SimpleEqual("H", "1", "0.25 H = " & Math.Round(TopHeight, 3), MyI.UnitL)
                            MyXML.Add_SimpleEqual("H", "n", "0H " & Math.Round(BotHeight, 3), MyI.UnitL)
                            MySyntaxTotal &= syntax & "kA1 = 1 - 4 x Su / svtBOT + 2 x (2)^0.5 x (Dbase/H) x (1-5.14 x SuBase /svtBOT) " & vbCrLf

                            ' For example, Su 10, σvt 100, dBase 5, H 10 and SuBase 15 give 1 −
                            ' 0.4 + 2.828 × 0.5 × (1 − 0.771) ≈ 0.924. The second term grows as
                            ' the base strength falls relative to σvt.
                            kAfrhg = 1 - 4 * SuAbove / SvTopMid + 2 * Math.Sqrt(2) * (dBase / ExcavationLevel) * (1 - 5.14 * SuAverageBasal / SvTopMid)

                            ' The three parts make up the displayed equation: the cohesive
                            ' reduction, the depth ratio with 2.8284 standing for 2√2, and the
                            ' bracketed base-strength term.
                            Dim Kparts(2) As String
                            'For the denominator

                            Kparts(0) = MyXML.Return_OneParameterMergeTwoParameterFraction("", "1", "", "-", "4 c", "", Mod_Math.GREEK_Sigma, "vt.Bot", "")

                            Kparts(1) = MyXML.Return_TwoParameterFraction("+", "2.8284 D", "base", "H", "")

                            Kparts(2) = MyXML.Return_OneParameterMergeTwoParameterFraction("(", "1", "", "-", "5.14 S", "u.Base", Mod_Math.GREEK_Sigma, "vt.Bot", ")")

                            MyXML.Add_GenericEquations("Equivalent K", "a.horizontal", Kparts, Math.Round(kAfrhg, 3), " (Henkel basal mechanism.")
                            If Not Fm_Multiplier = 1 Then
                                kAfrhg *= Fm_Multiplier
                                MyXML.Add_TwoParameterMultiply("Equivalent K", "a", "m", "slope", "K", "a.horizontal", Math.Round(kAfrhg, 3), " (approximation).")
                            End If

                            MySyntaxTotal &= syntax & "Ka1 = 1 - 4 x " & Math.Round(SuAbove, 3) & " / " & Math.Round(SvTopMid, 3) & " + 2 x 2^0.5 x (" & Math.Round(dBase, 3) & "/" & Math.Round(ExcavationLevel, 3) & ") x "
                            MySyntaxTotal &= "(1 - 5.14 x " & Math.Round(SuAverageBasal, 3) & "/" & Math.Round(SvTopMid, 3) & ")"
                            MySyntaxTotal &= " = " & Math.Round(kAfrhg, 3) & vbCrLf
                        Catch ex As Exception
                            ' If anything in the kA block throws, kA falls back to 1 and the
                            ' thrust is still formed with that value below.
                            kAfrhg = 1
                            MySyntaxTotal &= syntax & "Likely error with zero total stress at excavation level, use Ka1= 1"
                        End Try
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                        Try

                            ' Same 0.875 trapezoid area as in the 4–6 band, so the basal-heave kA
                            ' is applied over the same soft-clay shape.
                            FhTotal = (0.875 * kAfrhg * QsUsedForMaxPressure * ExcavationLevel)

                            MySyntaxTotal &= syntax & "    Total horizontal load= kA1 x sveBOT x  0.875= " & Math.Round(FhTotal, 3) & vbCrLf

                            MyXML.Add_SimpleText("Calculate total thrust from Peck soft clay diagram trapezoid, 0.875 is equal to 0.5 (H + 0.75H)")

                            MyXML.Add_TwoParameterMultiply("Total horizontal soil load F", "h.total", "0.875 H K", "a", Mod_Math.GREEK_Sigma, "ve.Bot", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)


                            If ST.FHWA_UseWaterThrustInTrapezoid Then
                                MyXML.Add_SimpleText("Water thrust to trapezoidal force redistribution per user selection.")
                                MyXML.Add_SimpleText("While this method is suggested in CALTRANS, it is not consistent with recommendations by Peck.")
                                Dim SvTopB As Double = WaterThrustToExcavationSubgrade(MyN, MySide, ST, MyW)
                                MyXML.Add_SimpleEqual("F", "h.water1", Math.Round(SvTopB, MyI.RoundF + 1), MyI.UnitF & " water force on driving side above excavation")
                                Dim watermult As Double = 1
                                If ST.FHWA_MultiplyWaterByKaMult Then
                                    watermult = Math.Max(ST.Drive_Ka_Mult, 1)
                                    MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures from Ka.mult")
                                Else
                                    MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures")
                                End If

                                FhTotal += (SvTopB * watermult)
                                MyXML.Add_TwoParameterAdd("Total driving soil force F", "h.total", "F", "h.total", "mw F", "h.water1", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                            End If

                            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
                            ' The scratch log gets the text twice: once before this call, and once
                            ' after TotalMaxPressure appends its own lines.
                            svKa_excavation_L = FHWA_TotalMaxPressure(FhTotal, UseFHWAFHGEQUATION, ExcavationLevel, TopHeight, BotHeight, MySyntaxTotal, MyXML, MyI)
                            MySyntaxTotal = syntax & MySyntaxTotal
                            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
                        Catch ex As Exception

                        End Try
                    End If
                End If

            Else
                'stratified soil layers above excavation
                If spCount = 0 Then HP_BotT = 2 * (ExcavationLevel - TopHeight) / (3 * ExcavationLevel) * 100

                ' Just above, for a single support, HP_BotT was replaced by two thirds of the
                ' height below the top ramp. For example, H 10 and TopHeight 2 give 2 × 8/30 × 100
                ' ≈ 53.33%.
                If ST.Drive_KaTrap_UseHdefinition Then

                Else
                    ' For stratified soil the coefficient starts as the user multiplier itself.
                    ' Only the above-6 branch replaces it with a computed kA.
                    kAfrhg = ST.Drive_Ka_Mult
                    MySyntaxTotal = syntax & "FHWA: Pressure multiplier for frictional soils kA= " & kAfrhg
                    MyXML.Add_SimpleEqual("Multiplication factor on active forces m", "Ka.factor", Math.Round(ST.Drive_Ka_Mult, 3), " user defined value (1.1 to 1.3 recommended range.)")

                    ' Above 6, strengths are averaged over the layers and the basal-heave kA is
                    ' applied. Otherwise the trapezoid is built by Drive_Ka_Trap and the clay
                    ' routine, and the routine returns early.
                    If sIndex > 6 Then
                        Select Case MySide
                            Case Is < 0
                                SuAbove = 0
                                frSame = 0
                                ' Unlike the SameMat check, this loop includes the excavation
                                ' node. Math.Tan works in radians, so Fr is read as radians. A
                                ' side of exactly zero matches neither case, so the values read at
                                ' jTop are kept.
                                For i = jTop To iExc
                                    SuAbove += MyW.SpLJ(i).C(MyN)
                                    frSame += MyW.SvL(i, MyN) * Math.Tan(MyW.SpLJ(i).Fr(MyN))
                                Next
                                ' Dividing by the node count turns the sums into plain node
                                ' averages. Frictional resistance σve·tan φ is then added to
                                ' cohesion to give one equivalent strength.
                                SuAbove /= (iExc - jTop + 1)
                                frSame /= (iExc - jTop + 1)
                            Case Is > 0
                                SuAbove = 0
                                frSame = 0
                                For i = jTop To iExc
                                    SuAbove += MyW.SpRJ(i).C(MyN)
                                    frSame += MyW.SvR(i, MyN) * Math.Tan(MyW.SpRJ(i).Fr(MyN))
                                Next
                                SuAbove /= (iExc - jTop + 1)
                                frSame /= (iExc - jTop + 1)
                        End Select

                        MySyntaxTotal = syntax & "FHWA: NsIndex = " & Math.Round(sIndex, 3) & " > 6, typically indicates that basal stability can be issue. Use Henkel equation for kA (Eq. 12, pg 58 FHWA)." & vbCrLf
                        MySyntaxTotal &= syntax & " To approximate the solution, the program combines the frictional and cohesive resistances into SuAve= Su.temp + Average(SVeffective x tan(Friction) = " & Math.Round(SuAbove, 3) & " + " & Math.Round(frSame, 3) & vbCrLf
                        SuAbove += frSame

                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(sIndex, 3), " greater than 6 indicates that basal stability may be an issue.")
                        MyXML.Add_SimpleText("With stratified soils, " & Mod_Math.GREEK_PHI & " cohesive resistances averaged above the excavation as:")
                        MyXML.Add_ThreeParameterMerge("S", "u.Average", "S", "u", "", "+ Average ", "(", Mod_Math.GREEK_Sigma, "v.Eff", "", " ", "tan(" & Mod_Math.GREEK_PHI & ")", "", "", ")", Math.Round(SuAbove, 3), MyI.UnitS)

                        MySyntaxTotal &= syntax & "kA1 = 1 - 4 x Su / svtBOT + 2 x (2)^0.5 x (Dbase/H) x (1-5.14 x SuBase /svtBOT) " & vbCrLf
                        ' Same basal-heave form as the single-layer case, with the averaged
                        ' strength in place of Su.
                        kAfrhg = 1 - 4 * SuAbove / SvTopMid + 2 * Math.Sqrt(2) * (dBase / ExcavationLevel) * (1 - 5.14 * SuAverageBasal / SvTopMid)

                        Dim Kparts(2) As String
                        Kparts(0) = MyXML.Return_OneParameterMergeTwoParameterFraction("", "1", "", "-", "4 S", "u.Average", Mod_Math.GREEK_Sigma, "vt.Bot", "")
                        Kparts(1) = MyXML.Return_TwoParameterFraction("+", "2.8284 D", "base", "H", "")
                        Kparts(2) = MyXML.Return_OneParameterMergeTwoParameterFraction("(", "1", "", "-", "5.14 S", "u.Base", Mod_Math.GREEK_Sigma, "vt.Bot", ")")
                        MyXML.Add_GenericEquations("Equivalent K", "a.eq", Kparts, Math.Round(kAfrhg, 3), " FHWA Eq. 12 (Henkel basal mechanism).")

                        MySyntaxTotal &= syntax & "Ka1 = 1 - 4 x " & Math.Round(SuAbove, 3) & " / " & Math.Round(SvTopMid, 3) & " + 2 x 2^0.5 x (" & Math.Round(dBase, 3) & "/" & Math.Round(ExcavationLevel, 3) & ") x "
                        MySyntaxTotal &= "(1 - 5.14 x " & Math.Round(SuAverageBasal, 3) & "/" & Math.Round(SvTopMid, 3) & ")"
                        MySyntaxTotal &= " = " & Math.Round(kAfrhg, 3) & vbCrLf

                        If Not Fm_Multiplier = 1 Then
                            kAfrhg *= Fm_Multiplier
                            MyXML.Add_TwoParameterMultiply("Equivalent K", "a.eq", "m", "slope", "K", "a.eq.horizontal", Math.Round(kAfrhg, 3), " (approximation).")
                        End If

                        ' Here the thrust uses a triangular area, 0.5·H, rather than the 0.875
                        ' trapezoid. For example, kA 0.9, σve 80 and H 10 give 360.
                        FhTotal = 0.5 * kAfrhg * QsUsedForMaxPressure * ExcavationLevel
                        MyXML.Add_TwoParameterMultiply("Total driving soil force F", "h.total", "0.5 H K", "a.eq", Mod_Math.GREEK_Sigma, "vEff.bot", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                        MySyntaxTotal &= syntax & "    Total horizontal load= kA1 x sveBOT x  H / 2= " & Math.Round(FhTotal, 3) & vbCrLf
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                        If ST.FHWA_UseWaterThrustInTrapezoid Then
                            MyXML.Add_SimpleText("Water thrust to trapezoidal force redistribution per user selection.")
                            MyXML.Add_SimpleText("While this method is suggested in CALTRANS, it is not consistent with recommendations by Peck.")
                            Dim SvTopB As Double = WaterThrustToExcavationSubgrade(MyN, MySide, ST, MyW)
                            MyXML.Add_SimpleEqual("F", "h.water1", Math.Round(SvTopB, MyI.RoundF + 1), MyI.UnitF & " water force on driving side above excavation")
                            Dim watermult As Double = 1
                            If ST.FHWA_MultiplyWaterByKaMult Then
                                watermult = Math.Max(ST.Drive_Ka_Mult, 1)
                                MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures from Ka.mult")
                            Else
                                MyXML.Add_SimpleEqual("m", "w", Math.Round(watermult, 3), " multiplier for water pressures")
                            End If

                            FhTotal += (SvTopB * watermult)
                            MyXML.Add_TwoParameterAdd("Total driving soil force F", "h.total", "F", "h.total", "mw F", "h.water1", Math.Round(FhTotal, MyI.RoundF + 1), MyI.UnitF)
                        End If

                        ' The support-based ramp heights (TopHeight, BotHeight) are still in
                        ' effect on this path, since only the single-layer bands replace them.
                        svKa_excavation_L = FHWA_TotalMaxPressure(FhTotal, UseFHWAFHGEQUATION, ExcavationLevel, TopHeight, BotHeight, MySyntaxTotal, MyXML, MyI)
                        MySyntaxTotal = syntax & MySyntaxTotal
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
                    Else
                        '***********************************************************************
                        'Trapezoid

                        '***********************************************************************

                        'Soil force for the trapezatial portion of the diagram
                        'a cohesive soil material should be used if the NsIndex> 4.
                        'A factore similar to kAFhr should be used to reduce the pressures for NsIndex<6

                        MySyntaxTotal = syntax & "FHWA: earth pressures from active x factor, with top triangular portion= " & Math.Round(HP_TopT, 3) & "% of H , bottom triangular portion= " & Math.Round(HP_BotT, 3) & "% of H, and factor kA=" & Math.Round(kAfrhg, 3)
                        ' The text reports the support-based percentages before they are scaled by
                        ' two thirds for Drive_Ka_Trap.
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)
                        MyXML.Add_SimpleEqual("Stability index number N", "sIndex", Math.Round(sIndex, 3), " smaller than 6 indicates that basal stability should not be an issue.")


                        ' HP_TopT/150 × H equals two thirds of the top ramp height. Math.Round
                        ' with no digits gives a whole number. For example, 20% of 10 becomes
                        ' 1.333, shown as 1.
                        MyXML.Add_SimpleEqual("Top triangular portion percentage H", "tr.top", "0.666 Htop= " & Math.Round(HP_TopT / 150 * ExcavationLevel), DS.ProjectInfo.UnitL)

                        ' The bottom percentage is scaled by two thirds, except for a single
                        ' support, where HP_BotT has already been redefined as two thirds of the
                        ' height below the top ramp.
                        Dim HP_BotTC As Double = HP_BotT * 2 / 3
                        Dim BotTriangleHeight As Double

                        ' For example, H 10 and TopHeight 2 give a bottom triangle of 5.33 and a
                        ' logged value of 5.
                        If spCount = 0 Then
                            HP_BotTC = HP_BotT
                            BotTriangleHeight = 2 * (ExcavationLevel - TopHeight) / 3
                            MyXML.Add_SimpleEqual("Bottom triangular portion percentage H", "tr.bot", "0.666 (H-h1)= " & Math.Round(HP_BotTC / 100 * ExcavationLevel), DS.ProjectInfo.UnitL)

                        Else
                            MyXML.Add_SimpleEqual("Bottom triangular portion percentage H", "tr.bot", "0.666 (H-h1)= " & Math.Round(HP_BotT / 150 * ExcavationLevel), DS.ProjectInfo.UnitL)

                            ' With multiple supports, the bottom triangle is two thirds of the
                            ' bottom ramp. For example, 40% of 10 gives 2.667.
                            BotTriangleHeight = ExcavationLevel * (HP_BotT / 100) * 2 / 3
                        End If

                        ' Builds the trapezoid in MyW from the active pressures with kA equal to
                        ' the user multiplier. The top percentage is two thirds of HP_TopT, for
                        ' example 20% becomes 13.33%.
                        Drive_Ka_Trap(MyN, MyW, MySide, kAfrhg, HP_TopT * 2 / 3, HP_BotTC, ST.UseWallFRA, ST, MyB, SL, tempUserCode, SkipKaCalcs, MySyntax, syntax, MyXML, DS, Windex, MyWinst, True, P3.Soils)

                        ' The clay routine below receives mClay as its coefficient. Its top and
                        ' bottom triangle heights are the same two-thirds values used for the
                        ' frictional trapezoid.
                        CparSaAve = ST.mClay

                        Dim TripBotHeight As Double = ExcavationLevel * (HP_TopT / 100) * 2 / 3
                        FHWA_SetUndrainedClaysPeck(MyN, MyW, MySide, CparSaAve, ST.Use50PerCentLimitStiffProfiles, MySyntax, syntax, UseSingleAlpha, AlphaSur, MyXML, TripBotHeight, BotTriangleHeight, sIndex, P3.Soils, P3.GeneralInfo, ST.FHWA_PECK_SOFT_CLAY_METHOD)


                        ' Optional floor: below the lowest support, the pressure may not fall
                        ' under half of the largest pressure found above subgrade.
                        If ST.Use50PerCentLimitStiffProfiles Then
                            Dim kp As Double
                            Dim spMax As Double
                            Dim ElLimit As Double
                            Select Case MySide
                                Case Is <= 0
                                    For i = 0 To iExc
                                        spMax = Math.Max(spMax, MyW.SpLI(i).R(MyN))
                                        spMax = Math.Max(spMax, MyW.SpLJ(i).R(MyN))
                                    Next
                                Case Is > 0
                                    For i = 0 To iExc
                                        spMax = Math.Max(spMax, MyW.SpRI(i).R(MyN))
                                        spMax = Math.Max(spMax, MyW.SpRJ(i).R(MyN))
                                    Next
                            End Select


                            Try

                                ' Half of the maximum pressure is the floor value.
                                Dim spMaxHalf As Double = 0.5 * spMax

                                MySyntaxTotal = syntax & "FHWA: User has selected the option not to allow hor. earth pressure smaller than 50% of the max earth pressure below the lowest support." & vbCrLf
                                MySyntaxTotal &= syntax & "    Pressure increased on lower triangular portion from 50% =  plim= " & Math.Round(spMaxHalf, 3) & " to max at excavation."
                                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(MySyntaxTotal)

                                ' kp is the slope that takes the floor up over the bottom ramp
                                ' height. ElLimit lies halfway down that ramp. For example, spMax
                                ' 40, HP_BotT 40% and H 10 give kp 10, and with excavation at 90,
                                ' ElLimit is 92.
                                kp = spMax / (HP_BotT * ExcavationLevel / 100)
                                ElLimit = MyW.RES.EL(iExc) + 0.5 * HP_BotT * ExcavationLevel / 100

                                For i = 0 To iExc - 1
                                    If MyW.RES.EL(i) < ElLimit Then
                                        Select Case MySide
                                            Case Is <= 0
                                                If MyW.SpLI(i).R(MyN) < spMaxHalf Then
                                                    MyW.SpLI(i).R(MyN) = spMaxHalf + kp * (ElLimit - MyW.RES.EL(i))
                                                    MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
                                                End If
                                            Case Is > 0
                                                If MyW.SpRI(i).R(MyN) < spMaxHalf Then
                                                    MyW.SpRI(i).R(MyN) = spMaxHalf + kp * (ElLimit - MyW.RES.EL(i))
                                                    MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
                                                End If
                                        End Select
                                    End If
                                Next
                                i = iExc
                                Select Case MySide
                                    Case Is <= 0
                                        MyW.SpLI(i).R(MyN) = spMax
                                    Case Is > 0
                                        MyW.SpRI(i).R(MyN) = spMax
                                End Select
                            Catch ex As Exception

                            End Try
                        End If
                        ' Returns here because Drive_Ka_Trap and the clay routine have already
                        ' written the pressures. Calling FHWA_DistributePressures as well would
                        ' overwrite them.
                        Exit Sub
                    End If
                End If
            End If

        End If

        ' Reached from the H-based definition, the single-layer branches and the stratified branch
        ' above 6. It receives the peak pressure svKa_excavation_L together with the ramp heights
        ' set by whichever branch ran last.
        FHWA_DistributePressures(spCount, MyW, MyN, svKa_excavation_L, MySide, jTop, iExc, TopHeight, ExcavationLevel, BotHeight, ST.Use50PerCentLimitStiffProfiles)

    End Sub

End Module
End Namespace
