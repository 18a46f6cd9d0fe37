' Computes the design tension in each MSE soil-reinforcement support for one stage and one wall,
' and writes the working to the MyXML report. The processed supports are treated in list order as
' stacked zones. Each support gets a tension per unit height from one of two kinds of method,
' chosen by the stage's preferred method for its type. The coherent method does a moment balance
' on the support's base line, giving an eccentricity, a reduced base pressure and a
' depth-dependent coefficient. The two stiffness methods each use a factor-based formula instead.
' For supports on the analysed wall, the tension is scaled by zone height and used to rescale
' MyW's soil reaction in place; surcharges, wall line loads and seismic thrust are added, and the
' tension, strain and optional support force are stored. A final pass stores, for those same
' supports, a length measured along the reinforcement from the wall. The zone variables carry
' state from one support to the next, so the support order matters.
Imports DEEPEX2014.MOD_Supports
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Results leave through the supports in DS, through the soil reactions rescaled in MyW and
        ''' through MyXML. The method returns early, before any support is changed, when either
        ''' support query comes back empty or when L3 is zero.
        ''' </summary>
        Public Shared Sub DriveMSE_CoherentAndStiffnessMethod(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef SP As List(Of Support), ByVal MyB As Boring, ByRef SL As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef Windex As Integer, ByVal SkipKaCalcs As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MyXML_Result, ByRef UseSingleAlpha As Boolean, ByRef AlphaSur As Double, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef SoilCase1 As Integer, ByVal OptPassReactionsToSupports As Boolean)

            ' Support type IDs that count as MSE reinforcement; both support queries below filter
            ' on this list.
            Dim CoherentOptions As New List(Of Integer)
            CoherentOptions.Add(CmpTypeID.Strip_reinf_soil_MSE)
            CoherentOptions.Add(CmpTypeID.Wire_grid_reinf_soil_MSE)
            CoherentOptions.Add(CmpTypeID.Geogrid_reinf_soil_MSE)
            Dim SupportIndex As List(Of Integer) = New List(Of Integer)
            ' Active pressure coefficients for the stage's driving side are prepared before any
            ' thrust is read from MyW further down.
            Drive_Ka(MyN, MyW, ST.DR_Side)
            ' Candidate MSE supports for this wall and stage on the driving side. This list is
            ' used again only in the count comparison that enables the simple edge-stress
            ' shortcut.
            SupportIndex = DS.ReturnSupportList(Windex, CoherentOptions, MyN, True, False, DS.Staging(Windex).S(MyN).DR_Side)
            If SupportIndex.Count = 0 Then
                Exit Sub
            End If
            ' gather any stiffness MSE 
            Dim SupportIndexStiff As List(Of Integer) = New List(Of Integer)
            ' The same query with the last flag set gives the supports that are actually
            ' processed. Every later loop walks this list, and the zone logic treats its first
            ' entry as the top layer.
            SupportIndexStiff = DS.ReturnSupportList(Windex, CoherentOptions, MyN, True, True, DS.Staging(Windex).S(MyN).DR_Side)
            If SupportIndexStiff.Count = 0 Then Exit Sub


            'handle cases with more than 2 supports here 
            'find Highest and lowest supports for calculations 

            If Windex = 1 Then
                If MyN = 5 Then
                    Windex = Windex
                End If
            End If

            Dim iY1, iESRCTOP, iESRC, iJACKY As Integer
            Dim L1, L2, L3 As Double
            If MyScratch IsNot Nothing Then
                MyScratch.WriteMSG(" ")
            End If
            ' The indices start at fixed defaults and are overwritten by
            ' SetExcavationLevelsAndIndexes. After that call, the sign of iJACKY picks the side
            ' almost everywhere: zero or negative reads left-side data, positive reads right-side
            ' data.
            iY1 = -1
            iESRCTOP = 0
            iESRC = 0
            iJACKY = 0
            Dim k0 = 1 + System.Math.Sin(AlphaSur)

            MyXML.Add_SimpleText(" ")
            ' Fills the levels L1 to L3 and the indices from the stage. A zero L3 stops the method
            ' here.
            Call SetExcavationLevelsAndIndexes(ST, MyW, L1, L2, L3, iJACKY, iESRC, iESRCTOP)
            If L3 = 0 Then Exit Sub
            Dim y2atElev As Double
            ' L3 is replaced by the height from level L2 down to the active wall bottom; for
            ' example, L2 = 10 and bottom 2 give L3 = 8. Every later formula that depends on
            ' height uses this value.
            y2atElev = L2 - ST.WallBottomActive
            L3 = y2atElev
            Dim IL2 = Find_iAtEL(MyW.RES.EL, ST.WallBottomActive)
            Dim TOP_ITEM, BOT_ITEM, LOWER_VARIABLE_POINTIN_CURVE As Integer
            Dim Pv As Double
            ' Vertical stress at the wall-bottom node. A negative iJACKY reads the left column
            ' SvL, while zero or positive reads SvR. Pv is the base stress fed to both stiffness
            ' formulas and to the cohesion factor.
            If iJACKY < 0 Then
                Pv = MyW.SvL(IL2, MyN)
            Else
                Pv = MyW.SvR(IL2, MyN)
            End If

            MyXML.Add_SimpleText("MSE Method Reinforcement Pressure Calculations")
            Dim Units As Double = 1
            ' Step length for integrating along the reinforcement and for sampling the base line:
            ' 1 for unit system 1 or below, 0.5 for higher unit systems.
            If DS.ProjectInfo.UnitSystem > 1 Then Units = 0.5
            Dim AngleRad As Double = AlphaSur
            ' Solves y = H + 0.3·y·tan α, so y = H / (1 − 0.3·tan α), the height of a surface
            ' sloping at α at a horizontal distance 0.3·y behind the face. With H = 8 and tan α =
            ' 0.5, y = 8 / 0.85 ≈ 9.41; with α = 0, y = H. ELTop is that elevation measured from
            ' the wall bottom, and it is the depth reference for coherent supports on this wall.
            Dim L3add = y2atElev + System.Math.Tan(AngleRad) * 0.3 * y2atElev / (1 - 0.3 * System.Math.Tan(AngleRad))
            Dim ELTop As Double = ST.WallBottomActive + L3add
            ' which level do we take for surface pressure for slice based analysis
            Dim ISUP As Integer
            ' TOP_ITEM and ISUP both start at the node for level L2. ISUP stays fixed as the upper
            ' limit of every face-thrust and water range, while TOP_ITEM is reassigned per
            ' support.
            TOP_ITEM = Find_iAtEL(MyW.RES.EL, L2)
            ISUP = TOP_ITEM
            ' BOT_ITEM keeps the wall-bottom node as the lower limit of the last zone.
            ' LOWER_VARIABLE_POINTIN_CURVE starts there too, so a lone support's zone reaches the
            ' wall bottom.
            LOWER_VARIABLE_POINTIN_CURVE = Find_iAtEL(MyW.RES.EL, ST.WallBottomActive)
            BOT_ITEM = LOWER_VARIABLE_POINTIN_CURVE
            Dim KO_multiplier As Double
            ' Driving-earth load factor. It only divides the service strain factor and decides
            ' whether the factored-load note is written.
            KO_multiplier = tempUserCode.S(0).F_DriveEarth
            Dim P_array() As Double, p_array_maxVert() As Double
            ' The ground-surface arrays filled here are consumed only by the seismic slice set-up
            ' inside the coherent branch.
            SlidingSurface.SetGroundSurfaceArray(MyN, DS, P_array, p_array_maxVert, True)

            'place surface loading in WallResults Array
            Dim MyWallWithSurchargeLoading = New WallResults()

            ' A separate surcharge-only wall result is built only when at least one processed
            ' support uses the coherent method, because that method reads its face surcharge from
            ' it.
            Dim RequiredSurchargeLoading As Boolean = False
            Dim SupportMethodsArray As New List(Of Integer)
            ' gather a list of the methods to be used 
            For Each iSSP In SupportIndexStiff
                SupportMethodsArray.Add(ST.GetMSEpreferredMethod(DS.Supports(iSSP).Type))
            Next
            If SupportMethodsArray.Contains(MSEmethodID.Coherent) Then
                RequiredSurchargeLoading = True
            End If
            '       call out to function in MOD_DeepCalculator for vertical loading not horizontal thrusts
            If RequiredSurchargeLoading Then
                Dim New_MyXML As New MyXML_Result
                Dim NMEAS = DS.GetNumberOfStages
                MyWallWithSurchargeLoading.RedimWallResults(NMEAS, MyW.GetNd)
                MyW.CopyTo(MyWallWithSurchargeLoading, True, True, True, True)
                ' The copy is sized by stage count and node count and takes MyW's data. It then
                ' gets fresh zeroed QpresI/QpresJ arrays, so the call below fills its surcharge
                ' pressures from zero rather than onto MyW's. That call reports into the separate
                ' New_MyXML, which keeps its output out of the main report.
                MyWallWithSurchargeLoading.QpresI = New Double(MyW.GetNd, NMEAS) {}
                MyWallWithSurchargeLoading.QpresJ = New Double(MyW.GetNd, NMEAS) {}
                PlaceHorizontallyLoadingSurchargesOnlyOnWall(MyN, MyWallWithSurchargeLoading, ST, MyB, DS.ProjectInfo, ST.Water, True, False, False, iJACKY, Windex, SL, DS, tempUserCode, UseStandardFactorB, StandardFactor, False, Nothing, SoilCase1, False, True, False, False, False, False, DS.UseCustomLineMode, vbTab, New_MyXML, False, False, 0, Winst, DS.GetWallSection(Windex, P3), MyScratch, P3, False, False)
            End If
            Dim EQ_rtLine As RT_Line
            Dim FX_eq_YL As Double
            Dim Ytemp, Yrevised As Double
            ' A nonzero FX_eq_YL is the flag every later seismic step tests. It is set only when
            ' the stage uses earthquake loading, has a nonzero horizontal or vertical
            ' acceleration, and the code factor F_EQ is positive. Otherwise EQ_rtLine is an empty
            ' line or stays unset, and no seismic term is added.
            If DS.Staging(Windex).S(MyN).EQ_Use Then
                If DS.Staging(Windex).S(MyN).EQ_ax <> 0 Or DS.Staging(Windex).S(MyN).EQ_ay <> 0 Then
                    'now calculate seismic pressure from stage data
                    If tempUserCode.S(0).F_EQ > 0 Then
                        EQ_rtLine = MSE_SetRlineAtEdge(MyN, DS, MyI, ST, Windex, iJACKY, P3, SL, tempUserCode, GWT, MyW, SoilCase1, UseStandardFactorB, StandardFactor, False)
                        Dim EQ_rtADJ As Double = AlphaSur

                        If UseSingleAlpha = False Then
                            Windex = Windex
                        End If
                        ' Resultant seismic thrust on the seismic line; the next line scales it by
                        ' the code earthquake factor.
                        FX_eq_YL = CALC_EQ_R_MononobeEC8_RT_LINE(MyN, iJACKY, EQ_rtLine, ST, DS.Staging(Windex).Water, DS.ProjectInfo, ST.EQ_kFlag, EQ_rtADJ, Nothing, vbTab, False, Nothing, DS.Staging(Windex).MyWall, SL)
                        FX_eq_YL *= tempUserCode.S(0).F_EQ
                        ' Elevation of the first point of the seismic line. It is kept as the
                        ' upper limit when the exact seismic thrust is integrated per zone near
                        ' the end of the loop.
                        Ytemp = EQ_rtLine.yp(0)
                        Yrevised = Ytemp
                    End If
                Else
                    EQ_rtLine = New RT_Line
                End If
            End If
            ' Global values over all processed supports. Pg is reported and fed to both stiffness
            ' formulas. AVERAGE_STIFFNESS enters the hysteresis factor, and Jlocal is the
            ' denominator of each layer's local stiffness ratio.
            Dim Pg = MSE_PHIg(SupportIndexStiff, DS, P3, L3, MyXML, MyN)
            Dim AVERAGE_STIFFNESS = MSE_returnAverageRstiffnessGlobal(SupportIndexStiff, DS, L3, P3, MyXML, MyN)
            Dim Jlocal = MSE_ReturnAverageLocalStiffness(SupportIndexStiff, MyN, MyW, DS, L3, P3, Windex, DS.Staging(Windex).S(MyN).DR_Side, ST, L2, MyXML)

            MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "g", Math.Round(Pg, 3), " for MSE walls per AASHTO")
            MyXML.Add_SimpleEqual("s", "loc.ave", Math.Round(Jlocal, 3), " average local stiffness")
            ' n starts at −1 and is incremented first in the loop, so it is the zero-based
            ' position in SupportIndexStiff, and SupportsPresent is the last such position. ELINT
            ' holds the top elevation of the current support's zone.
            Dim n As Integer = -1
            Dim SupportsPresent As Integer
            Dim ELINT As Double = 0
            SupportsPresent = SupportIndexStiff.Count - 1

            For Each item In SupportIndexStiff  'find location of lowest strip of these strips <0.1*Avertical spacing of EL2

                'get MSE method for this support
                n += 1

                Dim CopySoilReinforcement_Generic = New MSEcoherentMethodPressureEnvelope
                ' Pressure-coefficient envelope for the coherent branch. It is the stage's generic
                ' one, or for type 8 the wire-grid or strip envelope, depending on whether that
                ' reinforcement is flagged as a steel grid.
                CopySoilReinforcement_Generic = DS.Staging(Windex).S(MyN).MSEenvelope_Generic.Clone
                ' Per-stage outputs are reset first. Only the coherent branch writes them again,
                ' so stiffness-method supports keep eccentricity 0 and sliding factor −1.
                DS.Supports(item).MSE_Eccentricity(MyN) = 0
                DS.Supports(item).MSE_DirectFSsliding(MyN) = -1
                If DS.Supports(item).Type = 8 Then
                    'handle revised grids here 
                    If P3.SteelStrips(DS.Supports(item).Index).Is_SteelGrid Then
                        CopySoilReinforcement_Generic = DS.Staging(Windex).S(MyN).MSEenvelope_WireGrids.Clone
                    Else
                        CopySoilReinforcement_Generic = DS.Staging(Windex).S(MyN).MSEenvelope_Strips.Clone
                    End If
                End If

                ' Node index of the support elevation on the analysed wall. It bounds the
                ' face-thrust and water ranges even when the support belongs to another wall.
                Dim IZR = Find_iAtEL(MyW.RES.EL, DS.Supports(item).Z)
                MyXML.Add_SimpleEqual("Examine support at EL", item, Math.Round(DS.Supports(item).Z, 3), DS.ProjectInfo.UnitL)

                Dim Sigv_Addii, SUMV, FsigV_correctedAtI, sig_h_soil, KO_correctedatI As Double
                Sigv_Addii = 0
                SUMV = 0
                Dim AngleSur As Double = AlphaSur
                ' Placeholder values. Kev_corrected is overwritten in both branches below.
                Dim Ka_correctedatI As Double = Math.PI / 2
                Dim Kev_corrected As Double = Math.PI / 2
                Dim Fh_line As Double = 0
                ' Ko, the effective vertical stress and the overburden weight come from the wall
                ' that owns the support, read at that wall's node for the support elevation.
                ' sig_h_soil holds an X coordinate here: the surface point next to the wall on the
                ' driving side, which is the last left point or the first right point.
                If DS.Supports(item).WallIndex = Windex Then
                    'use the wall being analyzed
                    Call MSE_SetSupportKoV1svb(MyW, MyN, DS.Supports(item), IZR, Sigv_Addii, FsigV_correctedAtI, KO_correctedatI, DS.ProjectInfo, MyXML)
                    ' Soil value Fr at the support node, later the first argument of Coulomb_Ka.
                    ' BL or BR, chosen by side, becomes the second argument.
                    Fh_line = MyW.SpLJ(IZR).Fr(MyN)
                    If iJACKY <= 0 Then
                        Kev_corrected = MyW.BL(IZR)
                        sig_h_soil = DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).X
                    Else
                        Kev_corrected = MyW.BR(IZR)
                        sig_h_soil = DS.Staging(Windex).S(MyN).SurfaceR(0).X
                    End If

                Else
                    Dim IZRND = Find_iAtEL(DS.WallResult(DS.Supports(item).WallIndex).RES.EL, DS.Supports(item).Z)

                    Fh_line = DS.WallResult(DS.Supports(item).WallIndex).SpLJ(IZRND).Fr(MyN)
                    'use the correct wall

                    Call MSE_SetSupportKoV1svb(DS.WallResult(DS.Supports(item).WallIndex), MyN, DS.Supports(item), IZRND, Sigv_Addii, FsigV_correctedAtI, KO_correctedatI, DS.ProjectInfo, MyXML)

                    If iJACKY <= 0 Then
                        Kev_corrected = DS.WallResult(DS.Supports(item).WallIndex).BL(IZRND)
                        sig_h_soil = DS.Staging(DS.Supports(item).WallIndex).S(MyN).SurfaceL(DS.Staging(DS.Supports(item).WallIndex).S(MyN).SurfaceL.GetUpperBound(0)).X
                    Else
                        Kev_corrected = DS.WallResult(DS.Supports(item).WallIndex).BR(IZRND)
                        sig_h_soil = DS.Staging(DS.Supports(item).WallIndex).S(MyN).SurfaceR(0).X
                    End If
                End If
                MyXML.Add_SimpleText("Basic stresses-parameters at support elevation at wall:")
                MyXML.Add_SimpleEqual("K", "o", Math.Round(KO_correctedatI, 3), " from Jacky")
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.eff", Math.Round(FsigV_correctedAtI, MyI.RoundF + 1), " effective vertical stress")
                MyXML.Add_SimpleEqual("v", "1", Math.Round(Sigv_Addii, MyI.RoundF), MyI.UnitWL & " approx. weight over reinforcement")

                'compute length from wall to the top 
                Dim X_support = DS.Supports(item).X - (DS.Supports(item).Lfix + DS.Supports(item).Lfree) * Math.Cos(RAD(DS.Supports(item).Angle))
                Dim EL_Top As Double

                EL_Top = DS.Supports(item).Z

                Dim ELmidtop As Double = 0

                Dim iWI As Integer = DS.Supports(item).WallIndex
                Dim W_suppwall As WallResults
                If DS.Supports(item).WallIndex = Windex Then
                    W_suppwall = MyW
                Else
                    W_suppwall = DS.WallResult(DS.Supports(item).WallIndex)
                End If
                ' Top of the owning wall, capped at its ground surface on the driving side. It
                ' becomes the zone top for the first support.
                Dim SUPP_WALL_EL_TOP = DS.Staging(DS.Supports(item).WallIndex).S(MyN).WallTopActive

                If iJACKY <= 0 Then
                    SUPP_WALL_EL_TOP = Math.Min(SUPP_WALL_EL_TOP, DS.Staging(DS.Supports(item).WallIndex).S(MyN).GetSurfaceELleft)
                Else
                    SUPP_WALL_EL_TOP = Math.Min(SUPP_WALL_EL_TOP, DS.Staging(DS.Supports(item).WallIndex).S(MyN).GetMaxSurfaceELright)
                End If
                ' The first support's zone runs from that top to midway to the next support, and
                ' middle supports run from the previous midpoint (ELINT) to the next midpoint. The
                ' last support runs to the wall-bottom node, while its ELmidtop is set midway
                ' between it and the bottom. With a top at 10, supports at 8, 5 and 2, and bottom
                ' 0, the zones are 10–6.5, 6.5–3.5 and 3.5–0. A lone support keeps the wall-bottom
                ' index and an ELmidtop of 0.
                If n = 0 Then
                    TOP_ITEM = 0
                    ELINT = SUPP_WALL_EL_TOP
                    If SupportsPresent > 0 Then
                        ELmidtop = 0.5 * (EL_Top + DS.Supports(SupportIndexStiff(n + 1)).Z)
                        LOWER_VARIABLE_POINTIN_CURVE = Find_iAtEL(W_suppwall.RES.EL, ELmidtop)
                    End If
                ElseIf n = SupportsPresent Then
                    LOWER_VARIABLE_POINTIN_CURVE = BOT_ITEM
                    ELmidtop = 0.5 * ((ST.WallBottomActive) + DS.Supports(SupportIndexStiff(n)).Z)
                Else
                    ELmidtop = 0.5 * (EL_Top + DS.Supports(SupportIndexStiff(n + 1)).Z)
                    LOWER_VARIABLE_POINTIN_CURVE = Find_iAtEL(W_suppwall.RES.EL, ELmidtop)
                End If
                ' Zone height taken from node elevations. TOP_ITEM is node 0 for the first support
                ' and otherwise keeps the value set after the previous support's tension. The EC7
                ' stiffness branch divides the layer stiffness by this value.
                Dim T_spacing = MyW.RES.EL(TOP_ITEM) - MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE)

                MyXML.Add_SimpleEqual("Top zone EL", "tp." & item, Math.Round(MyW.RES.EL(TOP_ITEM), 3), MyI.UnitL)
                MyXML.Add_SimpleEqual("Bottom zone EL", "b." & item, Math.Round(MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE), 3), MyI.UnitL)
                MyXML.Add_TwoParameterSubtract(Mod_Math.GREEK_DELTA_CAP, "z", "El", "tp." & item, "El", "b" & item, Math.Round(T_spacing, 3), MyI.UnitL)
                'SET BASE RT LINE AT GROUND SURFACE

                Dim Rt_base As RT_Line = MSE_SetBaseRTline(MyN, DS.Supports(item).X, X_support, Units, EL_Top, SL, DS, Windex, ST, GWT, tempUserCode, P3, MyW, iJACKY)
                Dim bPassOption As Boolean = False
                MSE_PassSurchargesToRTline(Rt_base, MyN, ST, DS.MyWall(Windex), DS, P3, 1.0, MyW, Windex, GWT, SL, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, False, iJACKY, bPassOption)

                'resisting weight and moments on the base line
                Dim Fres_w As Double = 0
                Dim Mres_w As Double = 0
                ' Resisting vertical weight and its moment about the support X, with factor 1.0.
                ' The coherent branch uses them as Fres_w and Mres_w.
                RT_LineCalculateWnetAndMoments(Rt_base, MyN, DS.Supports(item).X, Mres_w, Fres_w, 1.0)
                MyXML.Add_SimpleEqual("Resisting moment from weight and vertical surcharge M", "res.w", Math.Round(Mres_w, MyI.RoundM), MyI.UnitM & "/" & MyI.UnitL)
                MyXML.Add_SimpleEqual("Resisting force from weight and vertical surcharge " & Mod_Math.GREEK_Sigma_CAP & "F", "res.w", Math.Round(Fres_w, MyI.RoundM), MyI.UnitF & "/" & MyI.UnitL)
                Dim Mres_QL, Fres_QL As Double
                ' Vertical line-load resultant and moment on the same line. These values are only
                ' written to the report.
                RT_LineCalculateQYLinetForceAndMoments(Rt_base, MyN, DS.Supports(item).X, Mres_QL, Fres_QL)
                MyXML.Add_SimpleEqual("Resisting moment from line load surcharge M", "res.y.QL", Math.Round(Mres_QL, MyI.RoundM), MyI.UnitM & "/" & MyI.UnitL)
                MyXML.Add_SimpleEqual("Resisting force from line load surcharge F", "y.QL", Math.Round(Fres_QL, MyI.RoundM), MyI.UnitF & "/" & MyI.UnitL)

                Dim UsedStripRecipStiffness As Boolean = True
                Dim total_School_Stress As Double = 0
                Dim Sigv_average As Double = 0
                Dim MomentArm As Double
                Dim iWaterLayerEdge, iWaterLayer As Integer
                Dim Veff3 As Double
                Dim UseSimpleEdgeStress As Boolean = False
                ' The edge shortcut applies only when both support lists have the same count and a
                ' single surface angle of exactly zero is in use. Otherwise the vertical stress is
                ' integrated along the reinforcement.
                If SupportIndexStiff.Count = SupportIndex.Count Then
                    If UseSingleAlpha And AlphaSur = 0 Then UseSimpleEdgeStress = True
                End If
                If UseSimpleEdgeStress Then
                    SUMV = 0
                    ' Half the horizontal reinforcement length; for example, length 6 at angle 0
                    ' gives 3. The edge stress is read at the wall-face X at the support
                    ' elevation.
                    MomentArm = (DS.Supports(item).Lfix + DS.Supports(item).Lfree) * Math.Abs(Math.Cos(RAD(DS.Supports(item).Angle))) / 2
                    Dim Y_water_edge As Double = Water_EL(MyN, sig_h_soil, DS, iWaterLayerEdge, DS.Staging(0).S(MyN))
                    Dim U_edge As Double = Water_UatXYZ(MyN, DS, sig_h_soil, Y_water_edge, DS.Supports(item).Z, DS.ProjectInfo)
                    total_School_Stress = SVE(P3.Slabs, MyN, sig_h_soil, DS.Supports(item).Z, Y_water_edge, U_edge, MyB, True, DS.ProjectInfo.UnitSystem, SL, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.edge", Math.Round(total_School_Stress, MyI.RoundF + 1), MyI.UnitS & " at edge of reinforcement")
                    MyXML.Add_SimpleEqual("Moment arm", "1", Math.Round(MomentArm, 3), MyI.UnitL)
                Else
                    'integrate the vertical stress over the reinforcement length
                    Dim StepsInSublayer As Integer = CInt(Math.Abs(X_support - sig_h_soil) / Units)
                    Dim X_res2 As Double = sig_h_soil
                    Dim SummrateMUL As Double = 0
                    Dim UAt3 As Double = 0
                    Dim Y_water As Double = Water_EL(MyN, sig_h_soil, DS, iWaterLayer, DS.Staging(0).S(MyN))
                    UAt3 = Water_UatXYZ(MyN, DS, sig_h_soil, Y_water, EL_Top, DS.ProjectInfo)
                    ' Starting stress at the wall face. Each step then pairs the previous stress
                    ' VeffS with the new stress Veff3.
                    Dim VeffS As Double = SVE(P3.Slabs, MyN, sig_h_soil, EL_Top, Y_water, UAt3, MyB, True, DS.ProjectInfo.UnitSystem, SL, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                    SUMV = 0
                    For iStep As Integer = 1 To StepsInSublayer
                        ' Evenly spaced sample points from the face to the far end, with the last
                        ' one exactly at X_support.
                        Dim X_res As Double = sig_h_soil + (X_support - sig_h_soil) * iStep / StepsInSublayer
                        Y_water = Water_EL(MyN, X_res, DS, iWaterLayer, DS.Staging(0).S(MyN))
                        UAt3 = Water_UatXYZ(MyN, DS, X_res, Y_water, EL_Top, DS.ProjectInfo)
                        Veff3 = SVE(P3.Slabs, MyN, X_res, EL_Top, Y_water, UAt3, MyB, True, DS.ProjectInfo.UnitSystem, SL, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        ' Trapezoid force of one step; for example, a step of 0.5 with stresses
                        ' 100 and 110 gives 0.5 × 0.5 × 210 = 52.5.
                        Dim dF_slice As Double = 0.5 * Math.Abs(X_res2 - X_res) * (Veff3 + VeffS)
                        ' Moment about the face of the rectangular part, taken at the step
                        ' midpoint. For example, with the face at 0, a step from 2 to 2.5 and
                        ' VeffS = 100, the moment is 2.25 × 0.5 × 100 = 112.5.
                        SummrateMUL += Math.Abs(sig_h_soil - 0.5 * (X_res2 + X_res)) * Math.Abs(X_res2 - X_res) * VeffS
                        ' Moment of the triangular part, taken at its centroid two thirds of the
                        ' slice past X_res2. In the same example: (2 + 2 × 0.5/3) × 0.25 × 10 ≈ 5.83.
                        ' Together with the rectangle this gives the moment of the trapezoid.
                        SummrateMUL += Math.Abs(sig_h_soil - (X_res2 + 2 * (X_res - X_res2) / 3)) * Math.Abs(0.5 * (X_res2 - X_res)) * (Veff3 - VeffS)
                        SUMV += dF_slice
                        ' The window shifts: this end becomes the next step's start.
                        X_res2 = X_res
                        VeffS = Veff3
                    Next
                    If SUMV <> 0 Then
                        ' Lever arm of the integrated load from the face: total moment divided by
                        ' total force.
                        MomentArm = SummrateMUL / SUMV
                    Else
                        MomentArm = Math.Abs(X_support - sig_h_soil) * 0.5
                    End If
                    ' The edge stress is the last sample, taken at the far end of the
                    ' reinforcement.
                    total_School_Stress = Veff3
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.edge", Math.Round(total_School_Stress, MyI.RoundF + 1), MyI.UnitS & " at edge of reinforcement")
                    Sigv_average = SUMV / Math.Abs(X_support - sig_h_soil)
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.ave", Math.Round(Sigv_average, MyI.RoundF + 1), MyI.UnitS & " average over reinforcement")
                    ' Cleared because the integral already contains the weight over the
                    ' reinforcement, so keeping Sigv_Addii would count it twice in the simplified
                    ' sums.
                    Sigv_Addii = 0
                End If

                ' Base length used for the eccentricity and the friction moment arm; for example,
                ' 8 for a face at 0 and a far end at −8.
                Dim SUMMRATE As Double = Math.Abs(X_support - sig_h_soil)
                Dim VERTICAL_COHERENT_LOAD As Double = 0
                Dim sumMX As Double = 0
                Dim Total_WT_ON_WALL_2 As Double = 0
                Dim sumFXY As Double = 0
                Dim sumMXY As Double = 0
                Dim highestD_atver_pressure As Double = 0
                Dim SUM_WT_ON_WALL As Double = 0
                Dim sumMX_Water As Double = 0
                'this LEVEL is the elevation at which kacalculation occur
                Dim iLev As Integer = 0
                Dim sumFX3 As Double = 0
                Dim sumF As Double = 0
                Dim Wnet As Double = 0

                'need to turn this off if no wall on one side 
                Dim UseOffsetWalls As Boolean
                ' Offset walls are taken into account whenever the design section has at least one
                ' wall.
                If DS.GetNumberOfWalls > 0 Then
                    UseOffsetWalls = True
                End If

                Dim M_sei_atBacksuppEL As Double = 0
                Dim Fh_seismic_on_RT_line As Double = 0
                ' Seismic horizontal force on the seismic line from 0 up to the support elevation,
                ' with its moment about that elevation. Only the coherent branch uses these.
                If Not FX_eq_YL = 0 Then
                    Fh_seismic_on_RT_line = MSE_RTline_FX_MEQ(EQ_rtLine, MyN, 0, EL_Top, M_sei_atBacksuppEL, EL_Top)
                End If
                ' Per-support choice between the coherent method and the two stiffness methods,
                ' made from the support type.
                Dim Pref_techn As Integer = ST.GetMSEpreferredMethod(DS.Supports(item).Type)

                Dim VERTICAL_COHERENT_LOAD1 As Double = 0 'effective stress determined by Coherent methods to be used in simplifed combined approach
                Dim VERTICAL_COHERENT_LOAD2_STIFFNESS As Double = 0
                Dim Tyunspaced As Double
                Select Case Pref_techn
                    Case MSEmethodID.Coherent
                        MyXML.Add_SimpleText("Reinforcement layer examined with coherent method")

                        ' Pressure-level flag for the slice call: 0 when the stage's
                        ' drive-pressure method is 1, otherwise 1.
                        iLev = 1
                        If ST.Drive_PressureMethod = 1 Then iLev = 0


                        ' Ground elevation above the far end. It is the top of the vertical
                        ' driving slice and the start point of the backfill angle check.
                        Dim Yse_array = Y_SurfaceGeneral(MyN, X_support, DS, P3)
                        Dim DHydro As Double = 0
                        Dim Pmaxdepth_toAdd As Double
                        ' Horizontal driving force on a vertical slice at the far end, from the
                        ' ground down to the support elevation; 40 is passed as a count. Several
                        ' arguments are read afterwards as results. Pmaxdepth_toAdd and
                        ' highestD_atver_pressure serve as resultant elevations for the soil and
                        ' water moments, and Total_WT_ON_WALL_2 serves as the vertical friction
                        ' load. SUM_WT_ON_WALL serves as the water force and DHydro as a reported
                        ' force.
                        VERTICAL_COHERENT_LOAD = Fhorizontal_VSliceSoilMSE(iLev, ST, MyN, X_support, EL_Top, Yse_array, 40, GWT, MyB, Winst,
                                                      DS.ProjectInfo.UnitSystem, SL, tempUserCode, DS, False, Pmaxdepth_toAdd, iJACKY, Total_WT_ON_WALL_2, Ka_correctedatI,
                                                     SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode,
                                                    SUM_WT_ON_WALL, highestD_atver_pressure, MyW, P3,
                                                    UseOffsetWalls, DHydro)

                        ' Overturning moment about the base elevation: force times the height of
                        ' its resultant above EL_Top; for example, 30 × (12 − 8) = 120.
                        sumMX = VERTICAL_COHERENT_LOAD * (Pmaxdepth_toAdd - EL_Top)
                        sumFX3 = sumMX
                        ' sumF gathers the horizontal driving force plus the magnitude of the
                        ' seismic force. Only the sliding factor uses it.
                        sumF += VERTICAL_COHERENT_LOAD
                        sumF += Math.Abs(Fh_seismic_on_RT_line)
                        sumMX_Water += (highestD_atver_pressure - EL_Top) * SUM_WT_ON_WALL
                        sumFXY = Total_WT_ON_WALL_2
                        ' sumFX3 becomes the total overturning moment: soil, then water, then the
                        ' seismic magnitude.
                        sumFX3 += sumMX_Water
                        sumFX3 += Math.Abs(M_sei_atBacksuppEL)
                        ' The vertical friction load, acting over the full base length, gives its
                        ' resisting moment about the support X.
                        sumMXY = sumFXY * SUMMRATE

                        MyXML.Add_SimpleText("Calculate forces and resulting moments at edge of reinforcement layer")
                        MyXML.Add_SimpleEqual("F", "x.drive.Edge." & item, Math.Round(VERTICAL_COHERENT_LOAD, MyI.RoundF), MyI.UnitWL)
                        MyXML.Add_SimpleEqual("F", "h.active" & item, Math.Round(DHydro, MyI.RoundF), MyI.UnitWL)
                        MyXML.Add_SimpleEqual("M", "x.drive.Edge" & item, Math.Round(sumMX, MyI.RoundF), MyI.UnitWL)
                        If Not SUM_WT_ON_WALL = 0 Then
                            MyXML.Add_SimpleEqual("F", "x.drive.water." & item, Math.Round(SUM_WT_ON_WALL, MyI.RoundF), MyI.UnitWL)
                            MyXML.Add_SimpleEqual("M", "x.drive.water" & item, Math.Round(sumMX_Water, MyI.RoundF), MyI.UnitWL)
                        End If

                        If Not Fh_seismic_on_RT_line = 0 Then
                            MyXML.Add_SimpleEqual("F", "x.drive.EQ" & item, Math.Round(Fh_seismic_on_RT_line, MyI.RoundF), MyI.UnitWL)
                            MyXML.Add_SimpleEqual("M", "x.drive.EQ" & item, Math.Round(M_sei_atBacksuppEL, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL)
                        End If


                        If Not sumFXY = 0 Then
                            MyXML.Add_SimpleEqual("F", "z.friction." & item, Math.Round(Total_WT_ON_WALL_2, MyI.RoundF), MyI.UnitWL)
                            MyXML.Add_TwoParameterMultiply("M", "res.friction." & item, "F", "z.friction" & item, "L", "base", Math.Round(sumMXY, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL)
                        End If
                        If UsedStripRecipStiffness Then
                            ' Net vertical load on the base: weight and surcharge plus the
                            ' vertical friction load.
                            Wnet = Fres_w + sumFXY
                            MyXML.Add_TwoParameterAdd("F", "z." & item, Mod_Math.GREEK_Sigma_CAP, "wnet", "F", "z.friction." & item, Math.Round(Wnet, MyI.RoundF), MyI.UnitWL & " total vertical load")
                        Else
                            Wnet = Sigv_Addii + SUMV + sumFXY
                            MyXML.Add_ThreeParameterAdd("F", "z." & item, "v", "1", "", "+", "v", "2", "", "+", "F", "z.friction." & item, "", Math.Round(Wnet, MyI.RoundF), MyI.UnitWL & " simplified total vertical load")
                        End If
                        Dim EQ_score As Double = 0
                        If Not FX_eq_YL = 0 Then
                            Dim EQ_element As New SlidingSurface
                            Dim EQelaL As New SurfaceLine
                            ReDim EQelaL.PT(1)
                            EQelaL.PT(0).X = Math.Min(DS.Supports(item).X, X_support)
                            EQelaL.PT(1).X = Math.Max(DS.Supports(item).X, X_support)
                            EQelaL.PT(0).Y = EL_Top
                            EQelaL.PT(1).Y = EL_Top
                            Dim EQSlopePT As New SlopePoint
                            ' Seismic inertia of the soil block over the reinforcement. A
                            ' horizontal line between the support and the far end at the support
                            ' elevation is split into slices, with 5 passed as a count. Its
                            ' seismic moment is taken about the lower-X end for a positive iJACKY,
                            ' or the higher-X end otherwise. The upward seismic force is then
                            ' removed from Wnet.
                            EQ_element.SetSlicesCustomLimits(MyN, iJACKY, DS, MyB,
                        SL, DS.SlopeSR(0), EQSlopePT, 5, Windex, tempUserCode, False, P_array, p_array_maxVert, DS.UseCustomLineMode, EQelaL, False, False, 0.5, True, P3, False)
                            If iJACKY > 0 Then
                                EQ_score = EQ_element.MX_SeismicAboutPT(EQelaL.PT(0), iJACKY)
                            Else
                                EQ_score = EQ_element.MX_SeismicAboutPT(EQelaL.PT(1), iJACKY)
                            End If
                            Dim VeffSeismicAddVSeismic = EQ_element.SumSliceUpSeismicForce
                            Wnet += -VeffSeismicAddVSeismic

                            MyXML.Add_SimpleEqual("M", "EQ.mass" & item, Math.Round(EQ_score, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL & " moment due seismic acceleration on soil mass")
                            MyXML.Add_SimpleEqual("F", "EQ.z" & item, Math.Round(VeffSeismicAddVSeismic, MyI.RoundF), MyI.UnitWL & " vertical force acceleration on soil mass +up")

                            MyXML.Add_TwoParameterSubtract("F", "z." & item, "F", "z." & item, "F", "EQ.z." & item, Math.Round(Wnet, MyI.RoundF), MyI.UnitWL)

                        End If

                        ' Water on the opposite side (−iJACKY), between the top node and the
                        ' support node, resists overturning. Its moment about the support
                        ' elevation is subtracted below.
                        Dim sumwater As Double = WaterForceOnWallSide(MyW, MyN, ISUP, IZR, False, -iJACKY, False, 0)
                        Dim sumwaterMom As Double = WaterMomentOnWallSide(MyW, MyN, ISUP, IZR, False, -iJACKY, False, 0, EL_Top)
                        If Not sumwater = 0 Then
                            MyXML.Add_SimpleEqual("F", "res.water." & item, Math.Round(sumwater, MyI.RoundF), MyI.UnitWL & " horizontal water resistance on wall")
                            MyXML.Add_SimpleEqual("M", "res.water" & item, Math.Round(sumwaterMom, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL & " moment due resisting water")
                        End If

                        Dim DRIVING_SUM As Double = 0
                        If UsedStripRecipStiffness Then
                            ' Net resisting moment about the support X: weight moment plus
                            ' friction moment, minus the soil, water and seismic overturning
                            ' moments.
                            DRIVING_SUM = Mres_w + sumMXY - sumFX3 - sumwaterMom - EQ_score
                            MyXML.Add_ThreeParameterAdd("M", "dr.sum." & item, "M", "dr." & item, "", "+", "M", "res.water." & item, "", "+", "M", "EQ.mass", "", Math.Round(sumFX3 + sumwaterMom + EQ_score, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL)
                            MyXML.Add_ThreeParameterAdd("M", "net." & item, "M", "res.w." & item, "", "+", "M", "res.friction.z." & item, "", "-", "M", "dr.sum." & item, "", Math.Round(DRIVING_SUM, MyI.RoundF), MyI.UnitM & "/" & MyI.UnitL)
                        Else
                            DRIVING_SUM = Sigv_Addii * SUMMRATE / 2 + SUMV * MomentArm + sumMXY - sumFX3 - sumwaterMom - EQ_score
                        End If
                        ' Position of the vertical resultant from the edge, for example 300 / 100
                        ' = 3. The eccentricity then follows from the base centre: with L = 8 it
                        ' is 4 − 3 = 1, and it is stored per stage on the support.
                        Dim mBAR_Water As Double = DRIVING_SUM / Wnet

                        MyXML.Add_FractionSimple("center of force from edge x", "eff." & item, "", "M", "net." & item, "", "", "F", "z." & item, "", "", Math.Round(mBAR_Water, 3), MyI.UnitL)

                        'find eccentricity 
                        Dim ez As Double = SUMMRATE / 2 - mBAR_Water
                        MyXML.Add_TwoParameterSubtract("Reaction eccentricity e", "cc." & item, "0.5 L", "base", "x", "eff." & item, Math.Round(ez, 3), MyI.UnitL)
                        DS.Supports(item).MSE_Eccentricity(MyN) = ez
                        ' Vertical pressure spread evenly over the reduced width L − 2e; for
                        ' example, 100 / (8 − 2) ≈ 16.67.
                        Dim Veffective_pressure = Wnet / (SUMMRATE - 2 * ez)
                        MyXML.Add_FractionSimple(Mod_Math.GREEK_Sigma, "v.press." & item, "", "F", "z." & item, "", "", "Lbase - 2 e", "cc." & item, "", "", Math.Round(Veffective_pressure, MyI.RoundF + 1), MyI.UnitS)

                        'enter this reinforcement here 
                        L3add = ELTop
                        ' Depth reference: ELTop for supports on this wall. For a support on
                        ' another wall it is that wall's active top, capped at its ground surface
                        ' on the driving side.
                        If Not DS.Supports(item).WallIndex = Windex Then
                            L3add = DS.Staging(DS.Supports(item).WallIndex).S(MyN).WallTopActive
                            If iJACKY <= 0 Then
                                L3add = Math.Min(L3add, DS.Staging(DS.Supports(item).WallIndex).S(MyN).GetSurfaceELleft)
                            Else
                                L3add = Math.Min(L3add, DS.Staging(DS.Supports(item).WallIndex).S(MyN).GetMaxSurfaceELright)
                            End If
                        End If
                        ' Depth below that reference, never negative, used to pick the coefficient
                        ' from the envelope.
                        Dim Depth_at_z As Double = Math.Max(L3add - EL_Top, 0)
                        MyXML.Add_SimpleEqual("Depth D", item, Math.Round(Depth_at_z, 3), MyI.UnitL)

                        ' Vertical stress at the far end, written to the report only.
                        Dim vertiINTERNAL_EFF_PRESS2 = SVE_QUICK(MyN, X_support, EL_Top, MyB, SL, DS, True, tempUserCode, P3)
                        MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.edge." & item, Math.Round(vertiINTERNAL_EFF_PRESS2, MyI.RoundF), MyI.UnitS)

                        MyXML.Add_SimpleEqual("Ground surface at edge EL", "gre." & item, Math.Round(Yse_array, 3), MyI.UnitL)
                        MyXML.Add_SimpleText("Calculate Ka with internal to MSE soil at support")

                        'needs to reflect internal slope as well here - using back slope.
                        Dim L6 = DS.Supports(item).X + iJACKY * (Yse_array - EL_Top) * 0.7
                        MyXML.Add_SimpleEqual("Examine surface angle at 0.7 H behind wall x", "0.7", Math.Round(L6, 3), MyI.UnitL)
                        Dim Yse2 = Y_Surface(MyN, L6, ST, Winst, P3, False)

                        ' Backfill angle from the rise between the far-end ground and the ground
                        ' at L6, over the horizontal distance between L6 and the surface point
                        ' next to the wall.
                        Dim A22 = 0.0
                        If iJACKY <= 0 Then
                            A22 = Math.Atan((Yse2 - Yse_array) / (ST.GetSurfaceELleftX - L6))
                        Else
                            A22 = Math.Atan((Yse2 - Yse_array) / (L6 - ST.SurfaceR(0).X))
                        End If

                        MyXML.Add_SimpleEqual("Backfill angle for internal checks " & Mod_Math.GREEK_ALPHA, "sur.i", Math.Round(DEG(A22), 3), "deg.")



                        ' Coulomb active coefficient for the internal checks, from the soil value
                        ' Fh_line, the side value Kev_corrected, the backfill angle and a zero
                        ' fourth argument.
                        Dim Ka_sur_i = Coulomb_Ka(Fh_line, Kev_corrected, A22, 0.0, True, True, MyXML)

                        'adjustment for vertical sloping surface from these sources 
                        If A22 <> 0 Then
                            ' Ko is raised for a sloping backfill; for example, Ko 0.5 and an
                            ' angle of 0.2 rad give 0.5 × 1.199 ≈ 0.599.
                            KO_correctedatI = KO_correctedatI * (1 + (System.Math.Sin(A22)))
                            MyXML.Add_SimpleEqual("K", "o", "1 + sin(" & Mod_Math.GREEK_ALPHA & ".sur.i)=" & Math.Round(KO_correctedatI, 3), " adjusted Ko for backfill slope")
                        End If

                        ' Envelope coefficient at this depth, built from Ko and Ka according to
                        ' the stage's coherent pressure-diagram option. Multiplying it by the
                        ' reduced base pressure gives the tension per unit vertical spacing; for
                        ' example, 16.67 × 0.4 ≈ 6.67.
                        Dim ka_at_z = CopySoilReinforcement_Generic.ReturnFromDepth(Depth_at_z, KO_correctedatI, Ka_sur_i, MyXML, ST.MSE_CoherentPressureDiagram, MyI.UnitL)
                        'Ty per unit spacing
                        Tyunspaced = Veffective_pressure * ka_at_z
                        MyXML.Add_TwoParameterMultiply("Max tension for unit vertical spacing T", "max1." & item, Mod_Math.GREEK_Sigma, "v.press." & item, "K", "r", Math.Round(Tyunspaced, MyI.RoundF + 1), MyI.UnitF)

                        'base resistance
                        Dim Pass_base_resist = RT_LineBaseResistance(Rt_base, Rt_base, MyN)
                        MyXML.Add_SimpleEqual("t", "base", Math.Round(Pass_base_resist, MyI.RoundF + 1), MyI.UnitF & " base direct resistance (soil)")
                        If tempUserCode.S(0).F_Sliding > 0 And Not tempUserCode.S(0).F_Sliding = 1 Then
                            MyXML.Add_SimpleEqual("FS", "sliding", Math.Round(tempUserCode.S(0).F_Sliding, 3), " sliding safety factor")
                            Pass_base_resist = Pass_base_resist / tempUserCode.S(0).F_Sliding
                            MyXML.Add_FractionSimple("t", "base", "t", "base", "FS", "sliding", Math.Round(Pass_base_resist, MyI.RoundF + 1), " adjusted by MSE sliding")
                        End If
                        If Pass_base_resist > 0 Then
                            If Math.Abs(sumF) > 0 Then
                                DS.Supports(item).MSE_DirectFSsliding(MyN) = Math.Abs(Pass_base_resist / sumF)
                            Else
                                DS.Supports(item).MSE_DirectFSsliding(MyN) = 100
                            End If
                        Else
                            DS.Supports(item).MSE_DirectFSsliding(MyN) = 0.01
                        End If



                    Case MSEmethodID.stiffness_Allen

                        MyXML.Add_SimpleText("Reinforcement layer examined with AASHTO 2019 stiffness method")

                        ' Active thrust on the face between the L2 node and the support node on
                        ' the driving side. The next line turns it into an average coefficient by
                        ' assuming F = 0.5·K·σv·z, so K = 2F/(σv·z); for example, F = 20, σv = 100
                        ' and z = 4 give 0.1.
                        Dim total_quadrail_Pressure_on_face = MyW.ActiveLinearPressureThrust(MyN, ISUP, IZR, iJACKY)

                        'find Ka this should only be for loading at I to work. 
                        Dim KA_avg = 2 * total_quadrail_Pressure_on_face / (FsigV_correctedAtI * (L2 - EL_Top))

                        ' Depth factor from the height L3. It is followed by the distribution
                        ' factor for the layer depth, with 0.12 passed as a parameter.
                        Dim ALPHA_REF = MSE_Zb(MyI, L3, MyXML)

                        Dim DT_max_range = MSE_Dtmax(L2 - EL_Top, ALPHA_REF, 0.12, MyXML)

                        ' Reference height chosen by unit system and passed unchanged to the
                        ' tension formula along with L3.
                        Dim REF_WALL_HEIGHT As Double = 20
                        If DS.ProjectInfo.UnitSystem > 1 Then REF_WALL_HEIGHT = 6.0280000000000005


                        MyXML.Add_SimpleEqual("F", "h.wall.act." & item, Math.Round(total_quadrail_Pressure_on_face, MyI.RoundF), MyI.UnitL & " active thrust at wall face")
                        MyXML.Add_FractionOneByTwo("K", "a.vh." & item, "2 F", "h.wall.act." & item, "", Mod_Math.GREEK_Sigma, "vb", "", "(ELtop - ELsup)", "", "", Math.Round(KA_avg, 3), " average calculated Ka")
                        MyXML.Add_SimpleEqual("z", "b." & item, Math.Round(ALPHA_REF, 3), " AASHTO factor")
                        MyXML.Add_SimpleEqual("DT", "max." & item, Math.Round(DT_max_range, 3), " pressure factor")
                        MyXML.Add_SimpleEqual("H", "ref", Math.Round(REF_WALL_HEIGHT, 3), MyI.UnitL)
                        MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.base.max." & item, Math.Round(Pv, MyI.RoundF + 1), MyI.UnitS)

                        ' Tension per unit spacing from the wall-bottom stress, the average
                        ' vertical stress, the distribution factor, the average coefficient, Pg
                        ' and the heights, with unit multipliers.
                        Tyunspaced = MSE_Tmax_StiffnessSimple(Pv, Sigv_average, DT_max_range, KA_avg,
                                                              1.0, Pg, REF_WALL_HEIGHT, L3, MyXML, 1)

                        MyXML.Add_SimpleEqual("Max tension for unit vertical spacing T", "max1." & item, Math.Round(Tyunspaced, MyI.RoundF), MyI.UnitF)


                    Case MSEmethodID.stiffness_EC7_ISO21002

                        MyXML.Add_SimpleText("Reinforcement layer examined with Allen 2015, 2018 method")

                        ' The same average coefficient as in the other stiffness branch, assuming
                        ' the thrust grows linearly with depth down to the support.
                        Dim Active_RAnkine_pressure = MyW.ActiveLinearPressureThrust(MyN, ISUP, IZR, iJACKY)

                        'find Ka this should only be for loading at I to work.
                        Dim Kah_average = 2 * Active_RAnkine_pressure / (FsigV_correctedAtI * (L2 - EL_Top))

                        Dim c1fb_substituted_cohesion As Double = 1
                        Dim OVERBATTER_FACTOR_PRESSURE As Double = 1
                        Dim Phi_base, fsSVstatic As Double
                        Phi_base = 0
                        fsSVstatic = 0
                        Dim Coh_base As Double

                        Dim iWall_ref_for_stiffness As Integer = MOD_Walls.Find_iAtEL(MyW.RES.EL, DS.Supports(item).Z)
                        Dim iMyCurWallID As Integer = Winst.MyWallIndex

                        ' Bending stiffness of the current wall section, used in the facing
                        ' stiffness term below.
                        Dim Ei_for_support_wall As Double = MOD_Walls.GetWallEI(P3, P3.WallSections(iMyCurWallID), Windex, P3.Concrete, P3.Steel, DS, False)
                        MyXML.Add_SimpleEqual("EI", "x.wall", Math.Round(Ei_for_support_wall, 1), MyI.UnitF & " " & MyI.UnitL & "^2/" & MyI.UnitL)

                        ' Base soil values at the support node from the J-side list: left for
                        ' DR_Side ≤ 0, right otherwise.
                        If ST.DR_Side <= 0 Then
                            Phi_base = MyW.SpLJ(iWall_ref_for_stiffness).Fr(MyN)
                            Coh_base = MyW.SpLJ(iWall_ref_for_stiffness).c(MyN)
                        Else
                            Phi_base = MyW.SpRJ(iWall_ref_for_stiffness).Fr(MyN)
                            Coh_base = MyW.SpRJ(iWall_ref_for_stiffness).c(MyN)
                        End If
                        'is this a batter wall?
                        If Winst.WallIsInclined Then
                            'get the angle for the wall surface
                            Dim omega_angle As Double = -ST.DR_Side * Winst.BetaWall
                            Dim Wall_angle = Math.Abs(RAD(omega_angle))
                            ' For an inclined face, the Rankine Ka for the base angle is compared
                            ' with the horizontal coefficient for the battered face computed next.
                            ' The batter angle is signed by the driving side and then taken as a
                            ' positive radian value.
                            Dim Ka_main = Rankine_Ka(Phi_base, True)
                            MyXML.Add_SimpleEqual("K", "a.Rankine", Math.Round(Ka_main, 3), " for " & GREEK_PHI & " " & Math.Round(DEG(Phi_base), 2) & " deg")
                            'eq 9 Allen 2018
                            Dim Kah_allen = (Math.Cos(Phi_base + Wall_angle) ^ 2) / ((Math.Cos(Wall_angle) ^ 3) * ((1 + Math.Sin(Phi_base) / (Math.Cos(Wall_angle))) ^ 2))
                            MyXML.Add_FractionOneByTwo("K", "abh", "[cos(" & Mod_Math.GREEK_PHI & " + " & Mod_Math.GREEK_omega & ")]", "", "2", "[cos(" & Mod_Math.GREEK_omega & ")]", "", "3", "[1 + sin(" & Mod_Math.GREEK_PHI & ") / cos(" & Mod_Math.GREEK_omega & ")]", "", "2", Math.Round(Kah_allen, 3), " from Allen 2018")

                            ' Batter factor (Ka/Kah)^0.4; a ratio of 0.8 gives 0.8^0.4 ≈ 0.915. A
                            ' face that is not inclined leaves the factor at 1, so the depth
                            ' factor below is then used unscaled.
                            OVERBATTER_FACTOR_PRESSURE = (Ka_main / Kah_allen) ^ 0.4
                            MyXML.Add_FractionSimple(Mod_Math.GREEK_PHI, "fb", "", "K", "a.rankine", "", "", "K", "abh", "", "0.4", Math.Round(OVERBATTER_FACTOR_PRESSURE, 3), " batter face factor")
                        End If
                        Dim hbyZ_depth_with_Batter As Double = MSE_Zb(MyI, L3, MyXML)
                        If Not OVERBATTER_FACTOR_PRESSURE = 1 Then
                            hbyZ_depth_with_Batter *= OVERBATTER_FACTOR_PRESSURE
                            MyXML.Add_TwoParameterMultiply("z", "b", "z", "b", Mod_Math.GREEK_PHI, "fb", Math.Round(hbyZ_depth_with_Batter, 3), MyI.UnitL & " adjusted for facing batter per Allen 2015, 18")
                        End If
                        Dim DT_max_range As Double
                        ' Distribution factor chosen by stage option. One option uses the
                        ' depth-based function. The other uses diagram functions of relative depth
                        ' (L2 − EL_Top)/L3, for example 4/8 = 0.5, with strips and other types on
                        ' separate curves. Any other option leaves the factor at 0.
                        Select Case ST.SoilReinforcementOpts.STIFFNESS_PRESS_OPTION
                            Case StiffnessPressureOptions.Allen_Horiz_Pressure
                                DT_max_range = MSE_Dtmax(L2 - EL_Top, hbyZ_depth_with_Batter, 0.12, MyXML)
                            Case StiffnessPressureOptions.Allen_diagram_ver11_2020
                                Dim Vt1cr = (L2 - EL_Top) / L3

                                MyXML.Add_FractionTwoByOne("depth ratio zbyh", "", "EL", "top", "", "-EL", "sup." & item, "", "H", "", "", Math.Round(Vt1cr, 4), "")
                                Select Case DS.Supports(item).Type
                                    Case CmpTypeID.Strip_reinf_soil_MSE

                                        DT_max_range = MSE_DTmax_AllenDiagramSteelStrips(Vt1cr, MyXML)
                                    Case Else

                                        DT_max_range = MSE_DTmax_AllenDiagramGeosynthetics(Vt1cr, MyXML)
                                End Select
                        End Select

                        Dim REF_WALL_HEIGHT As Double = 20
                        If DS.ProjectInfo.UnitSystem > 1 Then REF_WALL_HEIGHT = 6.0280000000000005
                        ' Layer stiffness per zone height; for example, J = 1000 over 0.5 gives
                        ' 2000. Against Jlocal = 1000, the ratio 2 is raised to Sform, giving
                        ' about 1.414. Type 8 uses exponent 0, so its factor is 1.
                        Dim JSTIFFNESS_ITEM As Double = MSE_Stiffness(DS.Supports(item), P3, MyXML, item)
                        Dim stiffness_depth_height As Double = JSTIFFNESS_ITEM / T_spacing
                        Dim Sform As Double = 0
                        If Not DS.Supports(item).Type = 8 Then Sform = 0.5
                        Dim periodic_addition_factor = (stiffness_depth_height / Jlocal) ^ Sform
                        MyXML.Add_TwoParameterFractionExtended(GREEK_PHI, "local", "s", "local." & item, Sform, "s", "local.ave", Sform, Math.Round(periodic_addition_factor, 3), " eq. 8 Allen 2015")

                        Dim Clocol As Double = 1 'no action if the cohesion is zero.
                        ' Cohesion factor exp(−16·c/Pv); for example, c = 5 and Pv = 100 give
                        ' exp(−0.8) ≈ 0.449. Zero or negative cohesion leaves the factor at 1.
                        If Coh_base > 0 Then
                            Clocol = Math.Exp(-16 * (Coh_base / Pv))
                            MyXML.Add_SimpleEqual(GREEK_PHI, "c", "e^(-16 c1/" & Mod_Math.GREEK_Sigma & "v.base = " & Math.Round(Clocol, 3), " cohesion factor Allen 2015, 2018")
                        Else
                            MyXML.Add_SimpleEqual(GREEK_PHI, "c", "1", " cohesion factor for zero cohesion")
                        End If

                        Dim HYSTERESIS_FACTOR As Double = 1
                        Dim Patm = GetAtmosphericPressure(MyI)  'can be over 1 atm if deep.
                        Dim fV_Zb As Double = 0.75
                        ' Effective height from the zone top ELINT down to the zone-bottom node. A
                        ' zero or negative result is replaced by 3 for unit system 1, or 0.6
                        ' otherwise, so the term below never divides by zero height.
                        Dim heff_unitVspacing_layer_1 As Double = ELINT - MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE)
                        MyXML.Add_TwoParameterSubtract("h", "eff", Math.Round(ELINT, 3), "@top", Math.Round(MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE), 3), "@midspanbelow", Math.Round(heff_unitVspacing_layer_1, 3), MyI.UnitL)
                        If heff_unitVspacing_layer_1 <= 0 Then
                            If MyI.UnitSystem = 1 Then
                                heff_unitVspacing_layer_1 = 3
                            Else
                                heff_unitVspacing_layer_1 = 0.6
                            End If
                            MyXML.Add_SimpleEqual("h", "eff", heff_unitVspacing_layer_1, MyI.UnitL & " set because calculated value was zero")
                        End If

                        ' Facing stiffness term: 1.5·H³·patm divided by 0.75·12·EI·heff/H, which
                        ' reduces to H⁴·patm / (6·EI·heff).
                        Dim K_atm_global = 1.5 * (L3 ^ 3 * Patm) / (fV_Zb * 12 * Ei_for_support_wall * heff_unitVspacing_layer_1 / L3)
                        MyXML.Add_FractionTwoByTwo("F", "f", "1.5 H", "", "3", "p", "atm", "", "12 (0.75) EI", "xx", "", "h.eff/H", "", "", Math.Round(K_atm_global, 3), " per Allen (use 12 to adjust Eb^3)")
                        MyXML.Add_SimpleText("0.75 factor included per Allen 2018 to account for settlement of panels")
                        ' Factor 0.57·(S_global·F/patm)^0.15, built from the average global
                        ' stiffness and the facing term.
                        HYSTERESIS_FACTOR = 0.57 * ((AVERAGE_STIFFNESS * K_atm_global / Patm) ^ 0.15)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_PHI, "fs", "0.57", "", "", "s.global F", "f", "p", "atm", Math.Round(HYSTERESIS_FACTOR, 3), " per Allen 2018", "0.15")

                        'incorporate ratio of stiffness here
                        Dim stiff_critcalots_localots As Double = periodic_addition_factor
                        ' Tension per unit spacing that combines the earlier factors: local
                        ' stiffness ratio, batter, cohesion and hysteresis.
                        Tyunspaced = MSE_Tmax_StiffnessSimpleExtended(Pv, Sigv_average, DT_max_range, Kah_average,
                                                                      stiff_critcalots_localots, Pg,
                                                                      REF_WALL_HEIGHT, L3, MyXML, OVERBATTER_FACTOR_PRESSURE, Clocol, HYSTERESIS_FACTOR)

                End Select

                ' Everything below applies only to supports on the analysed wall. A support on
                ' another wall keeps only the values set earlier in the loop: the reset outputs,
                ' or the coherent eccentricity and sliding factor.
                If DS.Supports(item).WallIndex = Windex Then
                    'multiply by the tributary length
                    TOP_ITEM = Find_iAtEL(W_suppwall.RES.EL, ELINT)
                    ' The zone top moves to the node at ELINT, and the tension per unit height is
                    ' multiplied by the zone height; for example, 6.67 × (10 − 6.5) ≈ 23.3.
                    Tyunspaced = Tyunspaced * (MyW.RES.EL(TOP_ITEM) - MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE))


                    MyXML.Add_ThreeParameterMerge("T", "max.1." & item, "T", "max.1." & item, "", "", "(", Math.Round(MyW.RES.EL(TOP_ITEM), 3) & MyI.UnitL, "", "", "-", Math.Round(MyW.RES.EL(LOWER_VARIABLE_POINTIN_CURVE), 3) & MyI.UnitL, "", "", ")", Math.Round(Tyunspaced, MyI.RoundF), MyI.UnitWL & " adjusted force for tributary height")

                    'get net pressure on wall of this segment:
                    Dim Ho_item = SoilForceOnWallSide(MyW, MyN, TOP_ITEM, LOWER_VARIABLE_POINTIN_CURVE, False, iJACKY, False, 0)

                    MyXML.Add_SimpleEqual("Initial force on wall T", "soil.H0." & item, Math.Round(Ho_item, MyI.RoundF), MyI.UnitF)


                    ' Soil force on the wall over the zone is measured, and this ratio makes it
                    ' equal the reinforcement tension times the wall spacing S; for example, 23.3
                    ' × 1 / 20 ≈ 1.17. MultiplySoilReaction then scales the stored reactions of
                    ' those nodes in MyW, so the wall results change in place for this stage.
                    Dim wall_mult_factor = Tyunspaced * MyW.S / Ho_item
                    MyXML.Add_SimpleEqual("Hor. Wall Spacing", "h", Math.Round(MyW.S, 3), MyI.UnitL)
                    MyXML.Add_FractionTwoByOne("m", "", "T", "max.1." & item, "", "Wall Spacing", "h", "", "T", "soil.H0." & item, "", Math.Round(wall_mult_factor, 3), " mult. factor for original pressures")


                    MyW.MultiplySoilReaction(MyN, TOP_ITEM, LOWER_VARIABLE_POINTIN_CURVE, iJACKY, wall_mult_factor)

                    If Not KO_multiplier = 1 Then
                        MyXML.Add_TwoParameterMultiply("T", "max.1." & item, "T", "max.1." & item, "LF", "sup.reactions", Math.Round(Tyunspaced, MyI.RoundF), MyI.UnitF & " for load combination")
                    End If
                    'now only if the method is the coherent method - the load is added from horizontal strips suirfaces on the top of the wall
                    Dim MyQforce As Double = 0
                    ' Face surcharge. With method value 1, it is read from the surcharge-only
                    ' copy, and only when that copy was built. Any other method reads all
                    ' surcharges from MyW over the same zone.
                    If Pref_techn = 1 Then
                        'Add surcharge loading via wall line or strip loads. 
                        If RequiredSurchargeLoading Then
                            MyXML.Add_SimpleText("Coherent method vertical strip loads surcharge included in Tmax1.")
                            MyXML.Add_SimpleText("Add applicable surcharges directly on wall and horizontal surcharges")

                            MyQforce = SurchargeForceOnWallSide(MyWallWithSurchargeLoading, MyN, TOP_ITEM, LOWER_VARIABLE_POINTIN_CURVE, False, iJACKY, False, 0)


                        End If
                    Else
                        MyXML.Add_SimpleText("Stiffness method, add front face surcharges on reinforcement from all loads")

                        MyQforce = SurchargeForceOnWallSide(MyW, MyN, TOP_ITEM, LOWER_VARIABLE_POINTIN_CURVE, False, iJACKY, False, 0)

                    End If
                    MyXML.Add_SimpleEqual("F", "q.sur.front." & item, Math.Round(MyQforce, MyI.RoundF), MyI.UnitWL & " surcharge force wall face at influence zone")
                    Tyunspaced += +MyQforce
                    MyXML.Add_TwoParameterAdd("T", "max.1." & item, "T", "max.1." & item, "F", "q.sur.front." & item, Math.Round(Tyunspaced, MyI.RoundF), MyI.UnitWL)

                    ' Line loads on this wall that are active in this stage add their share to the
                    ' zone tension. left_line_below is set when a support precedes this one, and
                    ' Right_line_below when one follows. When both exist, ELNextLine ends up at
                    ' the following support's elevation, because that assignment runs second.
                    If DS.LineLoads.Count > 0 Then
                        Dim i As Integer = -1
                        Dim left_line_below, Right_line_below As Boolean
                        Dim ELNextLine, ELThisLine As Double

                        If n = 0 Then left_line_below = False
                        If n = SupportsPresent Then Right_line_below = False

                        If n > 0 Then
                            left_line_below = True
                            ELNextLine = DS.Supports(SupportIndexStiff(n - 1)).Z
                        End If

                        If n < SupportsPresent Then
                            Right_line_below = True
                            ELNextLine = DS.Supports(SupportIndexStiff(n + 1)).Z
                        End If

                        For Each LL In DS.LineLoads
                            i += 1
                            If LL.IsOnWall And LL.WallIndex = Windex Then
                                If LL.IsActive(MyN) Then
                                    Dim Qline_toadd As Double = DetermineLineLoadOnMSEreinf(MyN, LL, item, ST, DS, iJACKY, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, Nothing, vbTab, MyW, TOP_ITEM, LOWER_VARIABLE_POINTIN_CURVE, DS.Supports(item).Z, left_line_below, ELNextLine, Right_line_below, ELThisLine)
                                    If Not Qline_toadd = 0 Then
                                        MyXML.Add_SimpleEqual("Wall line load added q", "ll." & LL.name, Math.Round(Qline_toadd, MyI.RoundF), MyI.UnitWL)
                                    End If
                                    Tyunspaced += Qline_toadd
                                    MyXML.Add_TwoParameterAdd("T", "max.1." & item, "T", "max.1." & item, "q", "ll." & LL.name, Math.Round(Tyunspaced, MyI.RoundF), MyI.UnitWL)
                                End If
                            End If
                        Next
                    End If


                    ' Force per reinforcement: tension per unit width times the reinforcement
                    ' spacing S, taken along its axis; for example, 25 × 1.5 / cos 10° ≈ 38.1.
                    DS.Supports(item).SoilReinfResults(MyN).Tsimple = Tyunspaced * DS.Supports(item).S / Math.Abs(Math.Cos(RAD(DS.Supports(item).Angle)))

                    MyXML.Add_FractionTwoByOne("T", "reinf." & item, "T", "max1." & item, "", "spacing", "h", "", "cos(" & Mod_Math.GREEK_ALPHA & ".r)", "", "", Math.Round(DS.Supports(item).SoilReinfResults(MyN).Tsimple, MyI.RoundF), MyI.UnitF)

                    ' Exact seismic thrust on the seismic line between its first-point elevation
                    ' and this zone's ELmidtop, added per spacing S without the angle term.
                    If Not FX_eq_YL = 0 Then
                        Dim M_sei_exact As Double
                        Dim Fh_line_seismic = MSE_RTline_FX_MEQ_Exact(EQ_rtLine, MyN, Yrevised, ELmidtop, M_sei_exact, EL_Top)
                        MyXML.Add_SimpleEqual("Add seismic thurst at back line F", "eq." & item, Math.Round(Fh_line_seismic, MyI.RoundF), MyI.UnitWL)
                        DS.Supports(item).SoilReinfResults(MyN).Tsimple += Fh_line_seismic * DS.Supports(item).S
                        MyXML.Add_TwoParameterAdd("T", "reinf." & item, "T", "reinf." & item, " spacing.h F", "eq", Math.Round(DS.Supports(item).SoilReinfResults(MyN).Tsimple, MyI.RoundF), MyI.UnitF)
                    End If

                    ' When requested, the design tension also becomes the support's force for this
                    ' stage, in Fx and FxST.
                    If OptPassReactionsToSupports Then
                        DS.Supports(item).Fx(MyN) = DS.Supports(item).SoilReinfResults(MyN).Tsimple
                        DS.Supports(item).FxST(MyN) = DS.Supports(item).Fx(MyN)
                    End If

                    'calculate basic strain to be returned. 
                    Dim strain12 = 1.2 / Math.Max(KO_multiplier, 1)
                    ' Service strain: 1.2 divided by the load factor (taken as at least 1), times
                    ' tension over Jstiffness. A load factor of 1.35 with T = 38 and J = 2000
                    ' gives 0.889 × 0.019 ≈ 1.69%.
                    DS.Supports(item).SoilReinfResults(MyN).eStrain = strain12 * DS.Supports(item).SoilReinfResults(MyN).Tsimple / DS.Supports(item).SoilReinfResults(MyN).Jstiffness
                    MyXML.Add_FractionOneByTwo(GREEK_Epsilon, "strain.max.service", "1.2 T", "reinf." & item, "", "LF", "reactions", "", "J", "stiffness", "", Math.Round(DS.Supports(item).SoilReinfResults(MyN).eStrain * 100, 3), "% strain")
                End If

                ' The midpoint becomes the next support's zone top, for supports on any wall.
                ELINT = ELmidtop


            Next

            ' Wall-face X on the driving side. An iJACKY greater than 1 matches neither case and
            ' leaves the value at 0.
            Dim iX As Double
            Select Case iJACKY
                Case Is <= 0
                    iX = DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).X
                Case 1
                    iX = DS.Staging(Windex).S(MyN).SurfaceR(0).X
            End Select
            Dim WorkingAngle As Double = 0
            Dim Wsupp As Double
            Dim P2 As New NODE(False)
            ' Surface angle for the inclined line: either the single angle, or the ground angle
            ' between the face and a point 0.35·L3 back on the driving side. Wsupp is the soil
            ' value Fr at node iESRCTOP on that side.
            If UseSingleAlpha Then
                WorkingAngle = AlphaSur
                Select Case iJACKY
                    Case Is <= 0
                        Wsupp = MyW.SpLI(iESRCTOP).Fr(MyN)
                    Case 1
                        Wsupp = MyW.SpRI(iESRCTOP).Fr(MyN)
                End Select
            Else

                Dim Xadjust_i As Double
                Select Case iJACKY
                    Case Is <= 0
                        Xadjust_i = iX - 0.35 * L3
                        WorkingAngle = SurfaceAngle_X1X2(MyN, iX, Xadjust_i, DS.Staging(Windex).S(MyN), DS.Staging(Windex).MyWall, P3)
                        Wsupp = MyW.SpLI(iESRCTOP).Fr(MyN)
                    Case 1
                        Xadjust_i = iX + 0.35 * L3
                        WorkingAngle = SurfaceAngle_X1X2(MyN, iX, Xadjust_i, DS.Staging(Windex).S(MyN), DS.Staging(Windex).MyWall, P3)
                        Wsupp = MyW.SpRI(iESRCTOP).Fr(MyN)
                End Select
            End If
            P2.X = iX
            P2.Y = ST.WallBottomActive
            ' The same height relation as for ELTop, y = L3 / (1 − 0.3·tan α), here using the
            ' working angle.
            Dim y_alpha_0 = L3 + System.Math.Tan(WorkingAngle) * 0.3 * L3 / (1 - 0.3 * System.Math.Tan(WorkingAngle))
            Dim alpha_rad_plus As Double
            ' Angle of a ray from the wall-face point at the wall bottom: π/2 + Wsupp/2 for the
            ' right side, 3π/4 − Wsupp/2 otherwise. With Wsupp = 0.6 these are about 1.87 and 2.06
            ' radians.
            If iJACKY > 0 Then
                alpha_rad_plus = Math.PI / 2 + (Wsupp / 2)
            Else
                alpha_rad_plus = 3 * Math.PI / 4 - (Wsupp / 2)
            End If

            ' Second pass, only for supports on the analysed wall. Results go to Linteresect,
            ' which holds −1 when no length applies.
            For Each iSSP As Integer In SupportIndexStiff 'step through again and determine live load considerations and ks for strips located at the intersecton point. 
                If DS.Supports(iSSP).WallIndex = Windex Then  'only do this for the wall in question
                    Dim YI = ST.GetSurfaceELleft
                    If iJACKY = 1 Then YI = ST.GetSurfaceELright
                    ' Depth of the support below the ground surface at the wall: the right side
                    ' when iJACKY = 1, otherwise the left.
                    Dim m = YI - DS.Supports(iSSP).Z   'z upto the top ..
                    Dim Lintersect As Double = -1
                    Select Case DS.Supports(iSSP).Type
                        Case CmpTypeID.Strip_reinf_soil_MSE
                            ' Strips get a constant 0.3·y in the upper half of y, then a value
                            ' falling linearly to zero at depth y. With y = 8 and m = 6: 0.3 × 8 ×
                            ' 2 / 4 = 1.2.
                            If m <= 0.5 * y_alpha_0 Then
                                Lintersect = 0.3 * y_alpha_0
                            Else
                                Lintersect = 0.3 * y_alpha_0 * (y_alpha_0 - m) / (0.5 * y_alpha_0)
                            End If
                        Case CmpTypeID.Wire_grid_reinf_soil_MSE, CmpTypeID.Geogrid_reinf_soil_MSE
                            ' Wire grids and geogrids: the reinforcement segment runs from the
                            ' support point back along its angle for its full length. The stored
                            ' length is the distance from the support point to where the ray
                            ' crosses that segment, and it stays −1 when there is no crossing.
                            Dim P1 As New NODE(False)
                            P1.X = DS.Supports(iSSP).X
                            P1.Y = DS.Supports(iSSP).Z
                            Dim P_temp As New NODE(False)
                            P_temp.X = DS.Supports(iSSP).X - (DS.Supports(iSSP).Lfree + DS.Supports(iSSP).Lfix) * System.Math.Cos(RAD(DS.Supports(iSSP).Angle))
                            P_temp.Y = DS.Supports(iSSP).Z - (DS.Supports(iSSP).Lfree + DS.Supports(iSSP).Lfix) * System.Math.Sin(RAD(DS.Supports(iSSP).Angle))
                            Dim P4 As New NODE(False)
                            If VectorLineSegmentIntersect(P2, alpha_rad_plus, P1, P_temp, P4, True) Then
                                Lintersect = Node_Distance(P1, P4)
                            End If
                    End Select

                    DS.Supports(iSSP).SoilReinfResults(MyN).Linteresect = Lintersect
                End If
            Next

        End Sub




    End Class

End Module
End Namespace
