Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Global stability of an RT wall for stage MyN. Moments are taken about the toe (SetXcYc), or
    ''' about the toe at elevation BaseEL when OptUseBaseEL is set (block joints). The wall weight,
    ''' the soil, water, load, wave and flow actions on its faces (Calc_RT_Wall_M_F_Over, or the
    ''' pier form; its base uplift already spans the two water levels of a tidal lag), the lateral
    ''' pressures that surcharges and line loads behind the wall put on it, a seismic stage's earth and hydrodynamic
    ''' pressures and inertia, the supports of wall Windex and footings on the crown are
    ''' summed into Mres, Mdr, N and the horizontal forces. From them come the base stresses, the
    ''' base shear, the overturning and sliding factors and, unless OptBlockJoint is set (a joint
    ''' between blocks does not bear on soil), the bearing capacity and its factor. Results go to
    ''' R, R.MyResults and the stage toe factors. OptIsBlock and iBlock only label the report.
    ''' </summary>
    Public Sub Calc_RT_Wall_Factors(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef Xwall As Double, ByRef Ywall As Double,
                                    ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MyB As Boring, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
                                    ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef Windex As Integer, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer,
                                    ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef CC As ConcreteCode, ByRef UseCustomLineMode As Boolean,
                                    ByRef ImpactWindex As Integer, ByRef Wres As WallResults, ByVal OptBlockJoint As Boolean, ByRef MyScratch As ScratchWriter,
                                    ByVal OptUseBaseEL As Boolean, ByVal BaseEL As Double, ByRef P3 As Project3D_Deep, ByRef SP As List(Of Support),
                                    ByVal OptIsBlock As Boolean, ByVal iBlock As Integer, ByRef MyXML As MyXML_Result)

        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim SubS As String = ""
        If OptIsBlock Then SubS = ",blk" & (iBlock + 1)

        'moment point at the toe
        Dim Xc As Double = Xwall, Yc As Double = Ywall
        R.SetXcYc(DR_Side, Xc, Yc)
        If OptUseBaseEL Then Yc = BaseEL

        'self weight of the wall body
        Dim UnitG As Double = P3.Concrete(R.ConcMatIndex).g
        If MyU >= 2 Then UnitG *= MyI.ConvG
        Dim Wwall, XcW, YcW As Double
        Calc_RT_Wall_SelfW(R, Wwall, XcW, YcW, UnitG, MyI, Xwall)
        Dim MresW As Double = Wwall * Math.Abs(Xc - XcW)

        'soil, water and load actions on the faces of the wall
        Dim Mdr, Mres, FXdr, FXres, Nres, Xres As Double
        Dim Nres_Soil, Nres_Water, Nres_Loads, Ndr_Loads, Mres_SoilY, Mres_WaterY, Mres_LoadsY, Mdrive_loadsY As Double
        Dim Mres_SoilX, Mres_WaterX, Mres_LoadsX, Mdrive_loadsX, Mdr_WaterX, FXres_SoilX, FXdrive_SoilX, FXres_Water, FXdrive_Water As Double
        Dim FXres_Loads, FXdrive_Loads, FYwater_UP, FY_soilXY, Mres_SoilXY, Mdr_SoilX, Mdr_WaterY As Double
        Dim FV_RES_wave, Mres_waveY, FVwave_UP, MDR_waveUP, FX_DR_Wave, FX_RES_Wave, M_FX_DR_Wave, M_FX_RES_Wave As Double
        Dim FX_DR_FLOW, FX_RES_FLOW, Mdr_FlowX, Mres_FlowX As Double
        If R.GeneralType = RT_Wall_General_S_Pier Then
            Calc_RT_Wall_M_F_OverPier(MyN, R, ST, DR_Side, Mdr, Mres, FXdr, FXres, Nres, Xres, Xc, Yc, MyW, Nres_Soil, Nres_Water, Nres_Loads, Ndr_Loads,
                                      Mres_SoilY, Mres_WaterY, Mres_LoadsY, Mdrive_loadsY, Mres_SoilX, Mres_WaterX, Mres_LoadsX, Mdrive_loadsX, Mdr_WaterX,
                                      FXres_SoilX, FXdrive_SoilX, FXres_Water, FXdrive_Water, FXres_Loads, FXdrive_Loads, FYwater_UP, FY_soilXY, Mres_SoilXY, Mdr_SoilX, Mdr_WaterY)
        Else
            Calc_RT_Wall_M_F_Over(MyN, R, ST, DR_Side, Mdr, Mres, FXdr, FXres, Nres, Xres, Xc, Yc, MyW, Nres_Soil, Nres_Water, Nres_Loads, Ndr_Loads,
                                  Mres_SoilY, Mres_WaterY, Mres_LoadsY, Mdrive_loadsY, Mres_SoilX, Mres_WaterX, Mres_LoadsX, Mdrive_loadsX, Mdr_WaterX,
                                  FXres_SoilX, FXdrive_SoilX, FXres_Water, FXdrive_Water, FXres_Loads, FXdrive_Loads, FYwater_UP, FY_soilXY, Mres_SoilXY, Mdr_SoilX, Mdr_WaterY,
                                  FV_RES_wave, Mres_waveY, FVwave_UP, MDR_waveUP, FX_DR_Wave, FX_RES_Wave, M_FX_DR_Wave, M_FX_RES_Wave, FX_DR_FLOW, FX_RES_FLOW, Mdr_FlowX, Mres_FlowX)
        End If

        'supports of this wall
        Dim MdrSUP, MresSUP, FXdrSUP, FXresSUP, FYupSUP, FYdownSUP, NresSUP, FXresSUP_ULT, FXresSUP_ALL, MRES_SUP_ALL, MRES_SUP_ULT As Double
        Dim SPACING As Double = 1
        Calc_RT_Wall_M_F_OverSupports(MyN, R, SP, DR_Side, MdrSUP, MresSUP, FXdrSUP, FXresSUP, FYupSUP, FYdownSUP, NresSUP, Windex, SPACING, Xc, Yc, MyU, MyI,
                                      FXresSUP_ULT, FXresSUP_ALL, P3, MRES_SUP_ALL, MRES_SUP_ULT)

        'footings resting on the crown
        Dim MresFT, MdrFT, FXresFT, FXdrFT, FZdownFT, FZupFT As Double
        If P3.Footings IsNot Nothing AndAlso P3.Footings.Count > 0 Then
            Calc_RT_Wall_FootingsOnTop(MyN, P3.Footings, R, MyW, ST, DR_Side, Xc, Yc, MresFT, MdrFT, FXresFT, FXdrFT, FZdownFT, FZupFT, TempUserCode.S(SoilCase1).F_LP, P3)
        End If

        'the wall's pressures are signed in x: positive drives where DR_Side <= 0 (side 1 stores them negated)
        Dim SideSign As Integer = If(DR_Side > 0, -1, 1)

        'surcharges and line loads behind the wall: their lateral pressures on the wall (QpresI/QpresJ)
        Dim FXsur, MdrSur As Double
        For i As Integer = 0 To Wres.Nd - 1
            If OptUseBaseEL AndAlso Wres.RES.EL(i + 1) < BaseEL Then Exit For
            Dim dZ As Double = Wres.RES.EL(i) - Wres.RES.EL(i + 1)
            Dim Fq As Double = 0.5 * (Wres.QpresJ(i, MyN) + Wres.QpresI(i + 1, MyN)) * dZ
            FXsur += SideSign * Fq
            MdrSur += SideSign * Fq * (Wres.RES.EL(i) - Mod_Math.TrapezoidRight_Center(dZ, Wres.QpresJ(i, MyN), Wres.QpresI(i + 1, MyN)) - Yc)
        Next

        'seismic stage: the seismic earth and hydrodynamic pressures on the wall (EQI/EQJ), the wall's
        'inertia and the vertical inertia of the soil and water it carries (the horizontal one is in
        'the earth and hydrodynamic pressures)
        Dim FXeq, MdrEQ, FXeqW, FYeqW, MdrEQW, FXeqS, FYeqS, MdrEQS As Double
        If ST.EQ_Use Then
            FXeq = SideSign * Calc_RT_wall_EQFX(MyN, Wres, Yc, MdrEQ, OptUseBaseEL, BaseEL)
            MdrEQ *= SideSign
            Calc_RT_Wall_EQ(ST, Xc, Yc, Wwall, XcW, YcW, DR_Side, ST.EQ_ax, ST.EQ_ay, FXeqW, FYeqW, MdrEQW)
            Dim Msoil, XcS, YcS As Double
            Calc_RT_Wall_RETmass(MyN, R, MyW, ST, Msoil, XcS, YcS, 0.5, P3)
            Calc_RT_Wall_EQ(ST, Xc, Yc, Msoil, XcS, YcS, DR_Side, 0, ST.EQ_ay, FXeqS, FYeqS, MdrEQS)
            FXeqW *= SideSign : MdrEQW *= SideSign : MdrEQS *= SideSign
        End If

        Dim MresT As Double = Mres + MresW + MresSUP + MresFT
        Dim MdrT As Double = Mdr + MdrSUP + MdrFT + MdrSur + MdrEQ + MdrEQW + MdrEQS
        Dim Nbase As Double = Nres + Wwall + NresSUP + FZdownFT - FZupFT - FYeqW - FYeqS

        'base stresses
        Dim Xmin, Xmax, qMin, qMax As Double
        R.SetBaseXlimits(Xmin, Xmax)
        Dim LBASE As Double = Xmax - Xmin
        If Nbase > 0 AndAlso LBASE > 0 Then
            qMax = Calc_RT_Wall_BaseStresses(MyN, R, ST, DR_Side, MdrT, MresT, Nbase, Xres, Xc, Yc, Xmin, Xmax, qMin, LBASE, MyScratch, MyI, MyXML, SubS)
        End If

        'sliding: passive resistance, base shear and supports against the driving forces
        Dim BaseShear As Double = Calc_RT_Wall_BaseShear(MyN, R, ST, True, MyW)
        Dim FXresT As Double = FXres + BaseShear + FXresSUP + FXresFT
        Dim FXdrT As Double = FXdr + FXdrSUP + FXdrFT + FXsur + FXeq + FXeqW

        Dim FSrot As Double = 100, FSpas As Double = 100, FSbear As Double = 100
        If MdrT > 0 Then FSrot = Math.Min(100, MresT / MdrT)
        If FXdrT > 0 Then FSpas = Math.Min(100, FXresT / FXdrT)

        'bearing on the effective width B' = B - 2e
        Dim eXX, Beff, Qu, qEff As Double
        If Nbase > 0 AndAlso LBASE > 0 Then
            eXX = LBASE / 2 - (MresT - MdrT) / Nbase
            Beff = Math.Max(0, LBASE - 2 * Math.Abs(eXX))
            If Beff > 0 Then qEff = Nbase / Beff
        End If
        If Not OptBlockJoint AndAlso Beff > 0 Then
            Dim LookDIR As Double = If(DR_Side > 0, -1.0, 1.0)
            Dim Xtoe As Double = If(DR_Side > 0, Xmin, Xmax)
            Dim Zbase As Double = Array_FindMin(R.y)
            Dim Xb As Double = 0.5 * (Xmin + Xmax)
            ' Ground slope in front of the toe over one base width, positive when it falls away.
            Dim y1 As Double = Y_Surface(MyN, Xtoe + LookDIR * LBASE, ST, MyW, R, P3)
            Dim y2 As Double = Y_Surface(MyN, Xtoe + LookDIR * 2 * LBASE, ST, MyW, R, P3)
            Dim BetaDeg As Double = Math.Max(0, DEG(Math.Atan((y1 - y2) / LBASE)))
            Dim baseTilt As Double = RT_WAll_FindAverageBaseAngleRad(R, DR_Side)
            Dim BearXML As MyXML_Result = MyXML
            If BearXML Is Nothing Then BearXML = New MyXML_Result
            ' The load's inclination takes the horizontal force on the base: the driving force less
            ' the resistance in front of the wall, of its supports and of footings.
            Dim FXbase As Double = FXdrT - (FXresT - BaseShear)
            Qu = RT_Wall_BearingCapacity_qU(MyN, Xb, LBASE, Zbase, LookDIR, MyW, R, BetaDeg, True, False, ST, GWT, MySoils, MyB, TempUserCode, DS, MyU, False,
                                            UseCustomLineMode, Beff, baseTilt, Wres, FXbase, Nbase, MyScratch, P3, BearXML)
            If qMax > 0 Then FSbear = Math.Min(100, Qu / qMax)
            ST.FS_Bearing = FSbear
        End If

        'results
        SetRTval(R.Mres, MyN, MresT) : SetRTval(R.Mdr, MyN, MdrT)
        SetRTval(R.FXres, MyN, FXresT) : SetRTval(R.FXdr, MyN, FXdrT)
        SetRTval(R.FXres_SUP, MyN, FXresSUP)
        SetRTval(R.Nres, MyN, Nres) : SetRTval(R.Nrbase, MyN, Nbase)
        SetRTval(R.BaseShear, MyN, BaseShear)
        SetRTval(R.Qmax, MyN, qMax) : SetRTval(R.QbaseMax, MyN, qMax) : SetRTval(R.QbaseMin, MyN, qMin)
        R.Wwall = Wwall
        With R.MyResults
            SetRTval(.Wwall, MyN, Wwall)
            SetRTval(.Nres_Soil, MyN, Nres_Soil) : SetRTval(.Nres_water, MyN, Nres_Water)
            SetRTval(.Nres_Loads, MyN, Nres_Loads) : SetRTval(.Ndr_Loads, MyN, Ndr_Loads)
            SetRTval(.Nres_SUP, MyN, NresSUP) : SetRTval(.Fuplift_water, MyN, FYwater_UP)
            SetRTval(.FY_SoilXY, MyN, FY_soilXY)
            SetRTval(.FZdown_FL, MyN, FZdownFT) : SetRTval(.FZup_FL, MyN, FZupFT)
            SetRTval(.Nbase, MyN, Nbase)
            SetRTval(.FXres_SoilX, MyN, FXres_SoilX) : SetRTval(.FXres_Water, MyN, FXres_Water) : SetRTval(.FXres_Sup, MyN, FXresSUP)
            SetRTval(.FXresKey, MyN, BaseShear) : SetRTval(.FXres, MyN, FXresT)
            SetRTval(.FXdr_SoilX, MyN, FXdrive_SoilX) : SetRTval(.FXdr_Water, MyN, FXdrive_Water) : SetRTval(.FXdr_SUP, MyN, FXdrSUP)
            SetRTval(.FxDR_FL, MyN, FXdrFT) : SetRTval(.FxDR, MyN, FXdrT)
            SetRTval(.FXdr_EQbackface, MyN, FXeq) : SetRTval(.M_EQbackface, MyN, MdrEQ)
            SetRTval(.FXdr_EQwall, MyN, FXeqW) : SetRTval(.FY_EQwall, MyN, FYeqW) : SetRTval(.M_EQwall, MyN, MdrEQW)
            SetRTval(.FY_EQsoil, MyN, FYeqS) : SetRTval(.M_EQsoil, MyN, MdrEQS)
            SetRTval(.MresW, MyN, MresW) : SetRTval(.Mres_SoilY, MyN, Mres_SoilY) : SetRTval(.Mres_SoilXY, MyN, Mres_SoilXY)
            SetRTval(.Mres_LoadsX, MyN, Mres_LoadsX) : SetRTval(.Mres_LoadsY, MyN, Mres_LoadsY) : SetRTval(.Mres_FL, MyN, MresFT)
            SetRTval(.Mres_WaterX, MyN, Mres_WaterX) : SetRTval(.Mres_WaterY, MyN, Mres_WaterY)
            SetRTval(.MresTotal, MyN, MresT)
            SetRTval(.Mdr_SoilX, MyN, Mdr_SoilX) : SetRTval(.Mdrive_WaterX, MyN, Mdr_WaterX) : SetRTval(.Mdrive_WaterY, MyN, Mdr_WaterY)
            SetRTval(.Mdrive_LoadsX, MyN, Mdrive_loadsX) : SetRTval(.Mdrive_LoadsY, MyN, Mdrive_loadsY) : SetRTval(.Mdr_FL, MyN, MdrFT)
            SetRTval(.Mdr, MyN, MdrT) : SetRTval(.Mnet, MyN, MresT - MdrT)
            SetRTval(.qMax, MyN, qMax) : SetRTval(.qMin, MyN, qMin)
            SetRTval(.FSrot, MyN, FSrot) : SetRTval(.FSpas, MyN, FSpas)
            SetRTval(.Qu, MyN, Qu) : SetRTval(.FSbear, MyN, FSbear)
            SetRTval(.Nbase_BC, MyN, Nbase) : SetRTval(.MresTotal_BC, MyN, MresT) : SetRTval(.Mdr_BC, MyN, MdrT)
            SetRTval(.B_BC, MyN, Beff) : SetRTval(.eXX_BC, MyN, eXX) : SetRTval(.qMax_BC, MyN, qEff) : SetRTval(.Qu_BC, MyN, Qu)
            SetRTval(.FSbear_BC, MyN, If(qEff > 0 AndAlso Not OptBlockJoint, Math.Min(100, Qu / qEff), 100))
        End With

        ST.ToeFSrot = FSrot : ST.ToeFSrot_Mres = MresT : ST.ToeFSrot_Mdr = MdrT
        ST.ToeFSpas = FSpas : ST.ToeFSpas_Fres = FXresT : ST.ToeFSpas_Fdr = FXdrT
        ST.ToeFSembed = Math.Min(FSrot, FSpas)
        ST.ToeFS = Math.Min(ST.ToeFSembed, FSbear)

        If MyXML IsNot Nothing Then
            MyXML.Add_SimpleEqual("M", "res" & SubS, CStr(Math.Round(MresT, MyI.RoundF + 1)), MyI.UnitM)
            MyXML.Add_SimpleEqual("M", "dr" & SubS, CStr(Math.Round(MdrT, MyI.RoundF + 1)), MyI.UnitM)
            MyXML.Add_SimpleEqual("N", "base" & SubS, CStr(Math.Round(Nbase, MyI.RoundF + 1)), MyI.UnitF)
            MyXML.Add_SimpleEqual("FS", "rot" & SubS, CStr(Math.Round(FSrot, 3)), "= Mres / Mdr")
            MyXML.Add_SimpleEqual("FS", "slide" & SubS, CStr(Math.Round(FSpas, 3)), "= Fres / Fdr")
            If Not OptBlockJoint Then MyXML.Add_SimpleEqual("FS", "bear" & SubS, CStr(Math.Round(FSbear, 3)), "= qU / qmax")
        End If
        If MyScratch IsNot Nothing Then
            MyScratch.WriteMSG("    FSrot = " & CStr(Math.Round(FSrot, 3)) & ", FSslide = " & CStr(Math.Round(FSpas, 3)) & ", FSbear = " & CStr(Math.Round(FSbear, 3)))
        End If
    End Sub

    ''' <summary>Writes a stage value where the stage array holds that stage.</summary>
    Private Sub SetRTval(ByRef A() As Double, ByVal MyN As Integer, ByVal V As Double)
        If A IsNot Nothing AndAlso MyN >= 0 AndAlso MyN <= A.GetUpperBound(0) Then A(MyN) = V
    End Sub

    ''' <summary>
    ''' Building footings as loads on RT line r, the same way Calc_RT_LineFootingsSur treats the
    ''' project footings: every active footing of every building active at stage MyN.
    ''' </summary>
    Public Sub Calc_RT_Line_BuildingsSur(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef R As RT_Line, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double,
                                         ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                         ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, ByRef Hexc As Double, ByVal UseFavorableFactor As Boolean)
        If BL Is Nothing OrElse BL.Count = 0 Then Exit Sub
        Dim THp_Max As Double = Math.Max(Hexc * 0.5, 1)
        Dim THm_Max As Double = THp_Max
        Try
            For Each B As Building In BL
                If B.Foot Is Nothing OrElse B.IsActive(Math.Min(MyN, B.IsActive.GetUpperBound(0))) = False Then Continue For
                For Each F As Footing In B.Foot
                    If F.IsActive(MyN) Then Calc_RT_Line_FootingSur(MyN, R, F, MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, THp_Max, THm_Max, MyWi, P3, UseFavorableFactor)
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
