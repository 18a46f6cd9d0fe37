Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

#Region "Plate and shaft axial responses"

        ''' <summary>
        ''' Plate counterpart of SetPYresponse_ShaftFriction: refits the displacements of a curve
        ''' whose P values are already filled (PassPtoPYresponse). Every point but the last gets the
        ''' settlement of a rigid circular plate on the plate's soil, made hyperbolic with
        ''' Settlement_EXP_Rf; loads below the past pressure (OCR) reload on rEur times E. The last
        ''' point is forced to MyPult at a plastic displacement.
        ''' </summary>
        Private Sub SetPYresponse_Plate(ByRef MyN As Integer, ByRef PY As PYresponse, ByRef MyPR As HelicPlateResults, ByRef MyPult As Double,
                    ByRef HF As Double, ByRef Minst As Double, ByRef HA As Helical_Analysis_Settings, ByRef mPlastic As Double,
                    ByRef OptCheckMaxPlateD4 As Boolean, ByRef OptConsiderOCR As Boolean, ByRef PPast As Double)
            If PY.P Is Nothing Then Exit Sub
            Dim n As Integer = PY.P.GetUpperBound(0)
            If PY.y Is Nothing OrElse PY.y.GetUpperBound(0) < n Then ReDim Preserve PY.y(n)
            ' HF of 0 means the plate's own bearing area.
            Dim A As Double = HF
            If A <= 0 Then A = MyPR.Ah
            If HA.Settlement_Aeffect > 0 Then A *= HA.Settlement_Aeffect / 100.0#
            Dim SL As Soil = MyPR.MySL(MyN)
            Dim E As Double
            If MyPR.Esoil IsNot Nothing AndAlso MyPR.Esoil.GetUpperBound(0) >= MyN Then E = MyPR.Esoil(MyN)
            If E <= 0 Then E = MODsoils.SoilModel_ReturnE(SL, MyPR.V_SVE(MyN), False)
            ' The installation disturbance factor softens the soil under the plate.
            E *= Minst
            Dim Eur As Double = E
            If SL.rEur > 1 Then Eur = E * SL.rEur
            Dim Rf As Double = HA.Settlement_EXP_Rf
            Dim qUlt As Double = 0
            If A > 0 Then qUlt = MyPult / A
            Dim q As Double, qPast As Double, yPast As Double
            If OptConsiderOCR And PPast > 0 And A > 0 Then
                qPast = Math.Min(PPast, MyPult) / A
                yPast = CircularFooting_Settlement(qPast, Eur, MyPR.D, SL.v)
            End If
            For k = 0 To n - 1
                q = 0
                If A > 0 Then q = PY.P(k) / A
                If OptConsiderOCR And q <= qPast Then
                    PY.y(k) = CircularFooting_Settlement(q, Eur, MyPR.D, SL.v)
                Else
                    ' Virgin loading beyond the past pressure, on the hyperbolic curve.
                    Dim fH As Double = 1.0#
                    If qUlt > 0 Then fH = 1.0# / Math.Max(1.0# - Rf * q / qUlt, 0.01)
                    PY.y(k) = yPast + CircularFooting_Settlement(q - qPast, E, MyPR.D, SL.v) * fH
                End If
            Next k
            If n > 0 Then
                PY.y(n) = PY.y(n - 1) * mPlastic
                ' Plunging is taken at no less than a quarter of the plate diameter.
                If OptCheckMaxPlateD4 Then PY.y(n) = Math.Max(PY.y(n), MyPR.D * 0.25)
            End If
            PY.P(n) = MyPult
        End Sub

        ''' <summary>
        ''' Shaft counterpart of Kaxial_NH: E*A/L (E*A / (L * ConvLD)) of the helical shaft over
        ''' length tempL. Corrosion loss thins the shaft wall; the external pipe counts where the
        ''' distance from the pile head is within Lexternal, and with OptConsiderGrout the grout
        ''' column adds its area through Ec/E.
        ''' </summary>
        Public Shared Function Kaxial_Shaft(ByRef MyN As Integer, ByRef H As Helical_Anchor, ByRef tempL As Double, ByRef HA As Helical_Analysis_Settings,
                    ByRef MyI As ProjectInformation, ByRef OptIncludeCorrosion As Boolean, ByRef OptConsiderGrout As Boolean, ByRef Distance As Double,
                    ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults) As Double
            If tempL <= 0 Then Return 0
            Dim Es As Double = 29000.0
            If MyI.UnitSystem > 1 Then Es *= (UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E)
            Dim Tloss As Double
            If OptIncludeCorrosion AndAlso HRES.TlossSteel IsNot Nothing AndAlso HRES.TlossSteel.GetUpperBound(0) >= MyN Then Tloss = Math.Max(HRES.TlossSteel(MyN), 0)
            ' The steel area drops with the wall thickness that is left.
            Dim Asteel As Double = H.A
            If Tloss > 0 And H.Tp > 0 Then Asteel *= Math.Max(H.Tp - Tloss, 0) / H.Tp
            Dim EA As Double = Es * Asteel
            Dim Dout As Double = H.Dp
            If H.HasExternalPipe And Distance <= HP.Lexternal And HP.Lexternal > 0 Then
                Dim pA As Double = H.ExternalPipe.A
                If Tloss > 0 And H.ExternalPipe.Tp > 0 Then pA *= Math.Max(H.ExternalPipe.Tp - Tloss / 2.0, 0) / H.ExternalPipe.Tp
                EA += Es * pA
                ' The infill between the pipe bore and the shaft, as in PassToSteelBeam.
                Dim Abore As Double = (Math.PI / 4.0) * (H.ExternalPipe.Dp - 2.0 * H.ExternalPipe.Tp) ^ 2.0 - H.A
                If Abore > 0 Then EA += H.Ec * Abore
                Dout = H.ExternalPipe.Dp
            End If
            If OptConsiderGrout And HP.ShaftIsGrouted Then
                Dim HasGrout As Boolean = True
                If HP.ShaftGroutLimitLength Then HasGrout = (Distance <= HP.Lfree + HP.Lfix - HP.ShaftGrout_Offset)
                If HasGrout And HP.ShaftGroutDiameter > Dout Then
                    EA += H.Ec * (Math.PI / 4.0) * (HP.ShaftGroutDiameter ^ 2.0 - Dout ^ 2.0)
                End If
            End If
            Return EA * MyI.ConvFY / (tempL * MyI.ConvLD)
        End Function

        ''' <summary>
        ''' Cuts a response at settlement Ymax; the last point is interpolated at Ymax. A curve
        ''' that stays below Ymax, or Ymax of zero or less, is left as it is.
        ''' </summary>
        Public Sub SettlementPYtrim(ByRef PY As PYresponse, ByRef MyI As ProjectInformation, ByRef Ymax As Double)
            If PY.y Is Nothing Or PY.P Is Nothing Then Exit Sub
            If Ymax <= 0 Then Exit Sub
            Dim U As Integer = Math.Min(PY.y.GetUpperBound(0), PY.P.GetUpperBound(0))
            For i = 1 To U
                If PY.y(i) > Ymax Then
                    Dim Pm As Double = Find_VALinBetweenX(Ymax, PY.y(i - 1), PY.P(i - 1), PY.y(i), PY.P(i))
                    If PY.y(i - 1) = Ymax Then
                        ReDim Preserve PY.y(i - 1), PY.P(i - 1)
                    Else
                        ReDim Preserve PY.y(i), PY.P(i)
                        PY.y(i) = Ymax
                        PY.P(i) = Pm
                    End If
                    Exit Sub
                End If
            Next i
        End Sub

        ''' <summary>
        ''' Active factors of plate k: a plate bears on its own only when the next plate in the
        ''' load direction (below in compression, above in tension) is at least 3 diameters away;
        ''' closer plates act in proportion to spacing / (3 D). Plate 0 bears with the tip plate in
        ''' compression and the uppermost plate leads in tension, so those keep their factors.
        ''' </summary>
        Public Sub SetActiveFactorsForPYplateResponse(ByRef MyN As Integer, ByRef k As Integer, ByRef ActComp As Double, ByRef ActTens As Double,
                    ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults)
            If HP.MyPlates Is Nothing Then Exit Sub
            Dim U As Integer = HP.MyPlates.GetUpperBound(0)
            Dim D As Double = HP.MyPlates(k).D * Project3D.GeneralInfo.ConvDX
            If D <= 0 Then Exit Sub
            Dim s As Double
            If k > 0 Then
                s = Math.Sqrt((HP.MyPlates(k).X - HP.MyPlates(k - 1).X) ^ 2 + (HP.MyPlates(k).Z - HP.MyPlates(k - 1).Z) ^ 2)
                ActComp = Math.Min(ActComp, s / (3.0# * D))
            End If
            If k < U Then
                s = Math.Sqrt((HP.MyPlates(k).X - HP.MyPlates(k + 1).X) ^ 2 + (HP.MyPlates(k).Z - HP.MyPlates(k + 1).Z) ^ 2)
                ActTens = Math.Min(ActTens, s / (3.0# * D))
            End If
        End Sub

#End Region

#Region "Acceptance criteria"

        ''' <summary>
        ''' Helical piles: draws each criterion line up to Fult and, for the active ultimate
        ''' criteria, finds where the pile response crosses it.
        ''' </summary>
        Public Sub PerformAcceptanceTests(ByRef MyN As Integer, ByRef Fult As Double, ByRef H As Helical_Anchor, ByRef MyI As ProjectInformation,
                    ByRef PS() As PileSettlementAcceptance, ByRef HA As Helical_Analysis_Settings, ByRef DS As DesignSection,
                    ByRef HRES As HelicalPileResults, ByRef HP As Helical_Pile)
            If Not AcceptanceTests_Prepare(MyN, PS, HRES) Then Exit Sub
            For k = 0 To PS.GetUpperBound(0)
                PS(k).SetPYgraphPYresponse(HRES.PYcriteria(MyN).PY(k), Fult, MyI, HP, H, HA, MyN, HRES)
                AcceptanceTest_Evaluate(MyN, k, PS(k), HRES)
            Next k
        End Sub

        ''' <summary>
        ''' Non-helical counterpart of PerformAcceptanceTests; the criterion line takes the pile
        ''' stiffness of the non-helical sections, in the load direction of the stage.
        ''' </summary>
        Public Sub PerformAcceptanceTestsNH(ByRef MyN As Integer, ByRef Fult As Double, ByRef MyI As ProjectInformation,
                    ByRef PS() As PileSettlementAcceptance, ByRef HA As Helical_Analysis_Settings, ByRef DS As DesignSection,
                    ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef Concrete() As StructuralMaterial,
                    ByRef RebarSteel() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object), ByRef Timber() As StructuralMaterial)
            If Not AcceptanceTests_Prepare(MyN, PS, HRES) Then Exit Sub
            Dim LoadType As Integer = 1
            If HRES.Fx(MyN) < 0 Then LoadType = -1
            For k = 0 To PS.GetUpperBound(0)
                PS(k).SetPYgraphPYresponseNH(HRES.PYcriteria(MyN).PY(k), Fult, MyI, HP, HA, MyN, LoadType, HRES, Concrete, RebarSteel, NonHelicalSections, Timber)
                AcceptanceTest_Evaluate(MyN, k, PS(k), HRES)
            Next k
        End Sub

        Private Function AcceptanceTests_Prepare(ByRef MyN As Integer, ByRef PS() As PileSettlementAcceptance, ByRef HRES As HelicalPileResults) As Boolean
            If PS Is Nothing Or HRES.PYcriteria Is Nothing Then Return False
            If HRES.PYresponse(MyN).P Is Nothing Then Return False
            Dim U As Integer = PS.GetUpperBound(0)
            ReDim HRES.PYcriteria(MyN).PY(U), HRES.PYcriteria(MyN).HasPult(U), HRES.PYcriteria(MyN).Pult(U)
            ReDim HRES.PYcriteria(MyN).yUlt(U), HRES.PYcriteria(MyN).Pall(U), HRES.PYcriteria(MyN).yAll(U)
            For k = 0 To U
                HRES.PYcriteria(MyN).PY(k).Name = PS(k).Name
            Next k
            Return True
        End Function

        ''' <summary>
        ''' For an active ultimate criterion, Pult and yUlt are where the response first reaches
        ''' the criterion (or its slope, for slope-defined criteria). Pall is Pult times the
        ''' stage's design-to-ultimate GEO ratio, and yAll is read on the response at Pall.
        ''' </summary>
        Private Sub AcceptanceTest_Evaluate(ByRef MyN As Integer, ByRef k As Integer, ByRef PS As PileSettlementAcceptance, ByRef HRES As HelicalPileResults)
            If Not (PS.IsActive And PS.IsUltimateCriterion) Then Exit Sub
            Dim PYr As PYresponse = HRES.PYresponse(MyN)
            Dim Pu As Double, yU As Double, Found As Boolean
            If PS.DefineFromSlope Then
                If PYr.y.GetUpperBound(0) >= 2 Then Found = PS.FindPYatSlope(PYr, PS.mSlope, yU, Pu)
            Else
                Found = FindPYcriterionCrossing(PYr, HRES.PYcriteria(MyN).PY(k), yU, Pu)
            End If
            If Not Found Or Pu <= 0 Then Exit Sub
            Dim Rat As Double = 0
            If HRES.Fx(MyN) >= 0 Then
                If HRES.PultGEO(MyN) > 0 Then Rat = HRES.PallGEO(MyN) / HRES.PultGEO(MyN)
            Else
                If HRES.PultGEOtension(MyN) > 0 Then Rat = HRES.PallGEOtension(MyN) / HRES.PultGEOtension(MyN)
            End If
            If Rat <= 0 And HRES.FS_GEO IsNot Nothing AndAlso HRES.FS_GEO(MyN) > 0 Then Rat = 1.0# / HRES.FS_GEO(MyN)
            Dim Pa As Double = Pu * Rat
            Dim ya As Double
            Find_VALatX(PYr.P, PYr.y, Pa, ya)
            With HRES.PYcriteria(MyN)
                .HasPult(k) = True
                .Pult(k) = Pu
                .yUlt(k) = yU
                .Pall(k) = Pa
                .yAll(k) = ya
            End With
        End Sub

        ''' <summary>
        ''' First point past zero load where the response settles as much as the criterion line
        ''' (y linear in P through its two points); the crossing is interpolated on the segment.
        ''' </summary>
        Private Function FindPYcriterionCrossing(ByRef PYr As PYresponse, ByRef PYc As PYresponse, ByRef yX As Double, ByRef PX As Double) As Boolean
            If PYc.P Is Nothing Or PYr.P Is Nothing Then Return False
            If PYc.P.GetUpperBound(0) < 1 Then Return False
            Dim dP As Double = PYc.P(1) - PYc.P(0)
            If dP = 0 Then Return False
            Dim m As Double = (PYc.y(1) - PYc.y(0)) / dP
            Dim dPrev As Double = PYr.y(0) - (PYc.y(0) + m * (PYr.P(0) - PYc.P(0)))
            For i = 1 To PYr.P.GetUpperBound(0)
                Dim dCur As Double = PYr.y(i) - (PYc.y(0) + m * (PYr.P(i) - PYc.P(0)))
                If dCur >= 0 And dPrev < 0 Then
                    Dim t As Double = -dPrev / (dCur - dPrev)
                    PX = PYr.P(i - 1) + t * (PYr.P(i) - PYr.P(i - 1))
                    yX = PYr.y(i - 1) + t * (PYr.y(i) - PYr.y(i - 1))
                    Return True
                End If
                dPrev = dCur
            Next i
            Return False
        End Function

        ''' <summary>
        ''' The design capacity from settlement is the lowest Pall among the active criteria that
        ''' determine the load and found an ultimate point.
        ''' </summary>
        Public Sub SetDesignLoads_PYresponseList(ByRef MyN As Integer, ByRef PS() As PileSettlementAcceptance, ByRef HRES As HelicalPileResults)
            If PS Is Nothing Or HRES.PYcriteria Is Nothing Then Exit Sub
            With HRES.PYcriteria(MyN)
                .PallGEO = 0 : .yALLGEO = 0 : .PultGEO = 0 : .yUltGEO = 0
                If .HasPult Is Nothing Then Exit Sub
                Dim IsSet As Boolean
                For k = 0 To Math.Min(PS.GetUpperBound(0), .HasPult.GetUpperBound(0))
                    If PS(k).IsActive And PS(k).DetermineLoad And .HasPult(k) Then
                        If Not IsSet OrElse .Pall(k) < .PallGEO Then
                            .PallGEO = .Pall(k)
                            .yALLGEO = .yAll(k)
                            .PultGEO = .Pult(k)
                            .yUltGEO = .yUlt(k)
                            IsSet = True
                        End If
                    End If
                Next k
            End With
        End Sub

#End Region

#Region "Non-helical stress points"

        ''' <summary>
        ''' Pile weight from the weight per length of each section (myWall, in SP.Li order) over
        ''' the stress-point segments.
        ''' </summary>
        Public Shared Function CalculatePileWeightOnStressPoints(ByRef STRP As StressPoint, ByRef myWall As List(Of Double), ByRef LoadType As Integer,
                    ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef Concrete() As StructuralMaterial, ByRef Steel() As StructuralMaterial,
                    ByRef Timber() As StructuralMaterial, ByRef HP As Helical_Pile, ByRef RebarSteel() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object)) As Double
            Dim W As Double
            If STRP.Z Is Nothing Or myWall Is Nothing Then Return 0
            For i = 1 To STRP.Z.GetUpperBound(0)
                Dim Lseg As Double = Math.Sqrt((STRP.X(i) - STRP.X(i - 1)) ^ 2 + (STRP.Z(i) - STRP.Z(i - 1)) ^ 2)
                Dim iL As Integer = 0
                If STRP.Lid IsNot Nothing Then iL = STRP.Lid(i - 1)
                If iL >= 0 And iL < myWall.Count Then W += myWall(iL) * Lseg
            Next i
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("W", "pile", Math.Round(W, MyI.RoundF), MyI.UnitF)
            Return W
        End Function

        ''' <summary>
        ''' Passes the code axial capacity of each section (Pcap, in SP.Li order) to the stress
        ''' points that lie in it.
        ''' </summary>
        Public Sub CalculatePcapOnStressPoints(ByRef STRP As StressPoint, ByRef Pcap As List(Of Double), ByRef LoadType As Integer, ByRef C As PileResistanceSTR,
                    ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef SP As Helical_Pile, ByRef Concrete() As StructuralMaterial,
                    ByRef RebarSteel() As StructuralMaterial, ByRef Timber() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object),
                    ByRef HA As Helical_Analysis_Settings)
            If STRP.PYpileRES Is Nothing Or STRP.Lid Is Nothing Or Pcap Is Nothing Then Exit Sub
            For i = 0 To Math.Min(STRP.PYpileRES.GetUpperBound(0), STRP.Lid.GetUpperBound(0))
                If STRP.Lid(i) >= 0 And STRP.Lid(i) < Pcap.Count Then STRP.PYpileRES(i).Pcap = Pcap(STRP.Lid(i))
            Next i
        End Sub

        ''' <summary>
        ''' Non-helical counterpart of CalculateStructuralCapacityWithCodesStressPoint. Steel
        ''' sections (type 3) are checked with the steel code as the helical shaft is; the other
        ''' sections take the code axial capacity, the section shear capacity and the plastic
        ''' moment of the section (with concrete), with a linear P-M interaction.
        ''' </summary>
        Public Sub CalculateStructuralCapacityWithCodesStressPointNH(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor,
                    ByRef MyXL As MyXML_Result, ByRef STRP As StressPoint, ByRef iSTRP As Integer, ByVal UseMobilizedAxial As Boolean,
                    ByRef RES As HelicalPileResults, ByRef MyAxLoads As LoadGroup, ByVal IsSLS As Boolean, ByRef MPLwithConc() As Double,
                    ByRef MPLwithoutConc() As Double, ByRef P3 As Project3D_Deep)
            Dim iSec As Integer = STRP.NHsectionID(iSTRP)
            Dim NH As Object = P3.NonHelicalSections(iSec)
            Dim Bm1 As New BeamLoad
            Dim OptTension As Boolean = Not (MyAxLoads.TotalLoadZcomp(MyN) > 0.0)
            Dim LoadType As Integer = 1
            If OptTension Then LoadType = -1
            MyXL.Add_SimpleText("Structural calculations at El." & Math.Round(STRP.Z(iSTRP), 3) & " point " & iSTRP)
            PassLoadToBeamLoad(MyAxLoads, Bm1, MyN, OptTension)
            If UseMobilizedAxial Then
                Bm1.P = Math.Max(Math.Abs(STRP.PYpileRES(iSTRP).Paxial), Math.Abs(STRP.PYpileRES(iSTRP).PaxialBot))
                MyXL.Add_SimpleEqual("F", "mobilized", Math.Round(Bm1.P, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            Bm1.Mx = Math.Max(Math.Abs(STRP.PYpileRES(iSTRP).MTOP_XX), Math.Abs(STRP.PYpileRES(iSTRP).MBOT_XX))
            Bm1.Myy = Math.Max(Math.Abs(STRP.PYpileRES(iSTRP).MTOP_YY), Math.Abs(STRP.PYpileRES(iSTRP).MBOT_YY))
            Bm1.Vx = Math.Max(Math.Abs(STRP.PYpileRES(iSTRP).VTOP_XX), Math.Abs(STRP.PYpileRES(iSTRP).VBOT_XX))
            Bm1.Vy = Math.Max(Math.Abs(STRP.PYpileRES(iSTRP).VTOP_YY), Math.Abs(STRP.PYpileRES(iSTRP).VBOT_YY))

            Dim LF As Double = 1.0
            If SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Stages(MyN).UseWallFS Then
                LF = DS.Stages(MyN).FS_STR_Wall
                MultiplyBeamLoadsByFactor(Bm1, LF)
                MyXL.Add_SimpleEqual("Multiply loads by load factor LF", "user", Math.Round(LF, 3), " since design code is LRFD")
            End If

            Dim Chk As Double
            With STRP.PYpileRES(iSTRP)
                If NH.SectionType = 3 Then
                    Dim M1 As SteelBeam = NH.getSteelSection
                    Dim CHK_BM As New Beam_Check
                    Dim MyMes1 As String = ""
                    PassBeamCheckOptions(CHK_BM, MyN, DS, RES)
                    Dim SteelCalc2 As New SteelBeamCalculator
                    SteelCalc2.Analyze_SteelBeamComb(M1, Bm1, CHK_BM, MyMes1, SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo.UnitSystem, 0, False, MyXL, DS.ProjectInfo)
                    Dim StrM As Double = CHK_BM.StressCheck
                    .McapXX = SteelCalc2.Mall_SteelBeam(M1, SteelCodes(DS.SteelCodeIndex), CHK_BM, Bm1.P, DS.ProjectInfo.UnitSystem, Bm1.Mx, Bm1.Myy, False, 0, MyXL, Bm1.Vx, DS.ProjectInfo, Bm1.Vy)
                    .McapYY = CHK_BM.MaY
                    .Pcap = CHK_BM.Pa
                    .VcapBOT = CHK_BM.VcapXX
                    .VcapTOP = CHK_BM.VcapXX
                    .VcapBOTYY = CHK_BM.VcapYY
                    .VcapTOPYY = CHK_BM.VcapYY
                    Chk = Math.Max(CHK_BM.StressCheck, StrM)
                Else
                    Dim CC As ConcreteCode = ConcreteCodes(DS.ConcCodeIndex)
                    .Pcap = AxialCapacityUltStructuralCodes(P3, SP, NH, LoadType, CC, SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo, Nothing, False, 0, False, 0, 0)
                    Dim MplWo As Double, MplW As Double, UsedGFRP As Boolean
                    Dim Vcap As Double = CalcShearCap(NH, CC, Bm1, MyXL, True, DS.ProjectInfo, False, MplWo, MplW, IsSLS, UsedGFRP)
                    Dim Mcap As Double = MplW
                    If MPLwithConc IsNot Nothing AndAlso iSec <= MPLwithConc.GetUpperBound(0) AndAlso MPLwithConc(iSec) > 0 Then Mcap = MPLwithConc(iSec)
                    If Mcap <= 0 And MPLwithoutConc IsNot Nothing AndAlso iSec <= MPLwithoutConc.GetUpperBound(0) Then Mcap = MPLwithoutConc(iSec)
                    .McapXX = Mcap
                    .McapYY = Mcap
                    .VcapBOT = Vcap
                    .VcapTOP = Vcap
                    .VcapBOTYY = Vcap
                    .VcapTOPYY = Vcap
                    ' A capacity of zero or less counts as failing, with the sentinel 100.
                    .StressCheckP = 100
                    If .Pcap > 0 Then .StressCheckP = Math.Abs(Bm1.P) / .Pcap
                    .StressCheckM = 0
                    If Bm1.Mx <> 0 Or Bm1.Myy <> 0 Then
                        .StressCheckM = 100
                        If Mcap > 0 Then .StressCheckM = Math.Sqrt(Bm1.Mx ^ 2 + Bm1.Myy ^ 2) / Mcap
                    End If
                    .StressCheckV = 0
                    If Bm1.Vx <> 0 Or Bm1.Vy <> 0 Then
                        .StressCheckV = 100
                        If Vcap > 0 Then .StressCheckV = Math.Max(Bm1.Vx, Bm1.Vy) / Vcap
                    End If
                    Chk = Math.Max(.StressCheckP + .StressCheckM, .StressCheckV)
                    MyXL.Add_SimpleEqual("P", "cap", Math.Round(.Pcap, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    MyXL.Add_SimpleEqual("Stress check", "P+M", Math.Round(Chk, 3), "")
                End If
                If LF <> 1.0 Then
                    .McapXX *= (1.0 / LF)
                    .McapYY *= (1.0 / LF)
                    .Pcap *= (1.0 / LF)
                    .VcapBOT *= (1.0 / LF)
                    .VcapTOP = .VcapBOT
                    .VcapBOTYY *= (1.0 / LF)
                    .VcapTOPYY = .VcapBOTYY
                End If
                .StressCheck = Chk
            End With
            RES.StressCheckSTR(MyN) = Math.Max(RES.StressCheckSTR(MyN), Chk)
        End Sub

#End Region

    End Class
End Module
End Namespace
