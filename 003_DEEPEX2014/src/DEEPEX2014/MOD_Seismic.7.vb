' Computes earthquake loads on a wall at one stage. CALC_EQ_FX_FromAutoSearch takes a peak seismic
' force from the stage's autosearch failure surfaces (ST.ActiveCFS.MyCFS) and finds the top and
' bottom wall nodes that bound it. It then hands the force to EQ_DistributeTrapezoid and the
' resulting arrays to EQ_PassToWall. CALC_EQ_Hydrodynamic fills EQIw and EQJw with hydrodynamic
' water pressures per wall node by adding a left-side pass and a right-side pass of
' DynamicWaterPressure, and flips their sign for DR_SIDE = 1. Both map elevations to node indices
' in MyW.RES.EL through Find_iAtEL, use DR_SIDE to pick the excavation side, and write XML notes
' only when OptRecordXML is set.
Namespace DEEPEX2014
Partial Module MOD_Seismic
    ''' <summary>
    ''' Returns False with nothing applied when the stage has no failure surfaces or no excavation
    ''' node can be found; otherwise it distributes the force, passes it to the wall and returns
    ''' True.
    ''' </summary>
    Public Function CALC_EQ_FX_FromAutoSearch(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef tempECHO As String, ByRef MySpaceS As String,
                                 ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Boolean
        'This subrotine calculates the seismic forces to be applied when using the auto surface load vector.
        Dim EQ_FX_Maxwall As Double
        Dim EQ_FX_Max As Double
        Dim EQ_ELtest As Double
        Dim tempI As Integer
        Dim iF_EQ_FX_Max As Integer
        Dim EQ_Fx As Double
        Dim ArrayEQ_Fx() As Double
        Dim ArrayEQ_BM() As Double
        Dim EQ_FX_MaxE As Double
        Dim tempstring As String
        Dim tempstring2 As String
        Dim myiExc As Integer
        Dim myiBot As Integer
        Dim myiSur As Integer
        Dim SurfaceEL As Double
        Dim ExcEL As Double
        Dim EQ_ContinueDR_SIDE As Integer
        Dim iExcMax As Integer
        Dim iExcMin As Integer
        Dim iExc As Integer
        Dim iSL_Last As Integer
        Dim NewCalcn As Integer
        Dim i As Integer, j As Integer, iMin As Integer, iMax As Integer, iBot As Integer, iTmpBot As Integer, iSur As Integer, DumX() As Double, NoRows As Integer
        Dim iAL As Integer
        Dim iELb As Integer, iELt As Integer, ELt As Double, ELb As Double, DEL As Double, ELH As Double, HW As Double
        Dim DEL_Sur_Exc As Double, kh As Double
        Dim SoilOption As Integer
        Dim MyStringLine As String
        Dim i_Seismic_Pressure_Start As Integer
        Dim iEq_a_Skin_Friction As Integer
        Dim iEq_v_Skin_Friction As Integer
        Dim iEQd_Seismic As Integer
        Dim iEqd3 As Integer
        Dim iBottom As Integer
        Dim iTop As Integer
        Dim MySF As Double
        Dim aTAN As Double
        Dim NoRowsOld As Integer
        Dim EQ_Fx_Array() As Double
        Dim EQ_Fx_minus_topB() As Double
        Dim TriWedgeW As Double
        Dim TopWedgeWeight As Double
        Dim TopWedgeArea As Double
        Dim iS_L As Integer
        Dim iS_R As Integer
        Dim Surf_L As Double
        Dim Surf_R As Double
        'Variables for LimAqGwt22
        Dim MUtan As Double
        Dim CA As Double
        Dim DX As Double
        Dim N As Double
        Dim C_LimAqGwt22 As Double
        Dim iLimAqGwt22 As Double
        Dim ThisiLayer As Integer
        Dim iSlope As Double
        Dim Wsoil As Double
        Dim EQ_SlopeLine() As Double
        Dim EQ_Fx_Kakumaki() As Double
        Dim Kakumaki_Offset As Double
        Dim k As Integer
        Dim ExcDepth As Double
        Dim EQ_FX_Max_Kakumaki As Double
        Dim KakumakiOption As Boolean
        Dim A_EC8 As Double
        Dim Ab_EC8 As Double
        Dim Ab_EC8_Surface As Double
        Dim Ab_EC8_Exc As Double
        Dim iAL_Surface As Integer
        Dim MO_Elev As Double
        Dim ELb_for_Seismic_Pressures As Double
        Dim EQ_GWT_Elev_On_Wall As Double
        Dim EQ_Geotech_Analysis As Integer
        Dim EQ_ELt_Wall As Double
        Dim EQ_FX_Max_ForTrapezoidal As Double
        Dim Boring_Units As Double
        Dim iWallopt_Default_EQ_FX_Orig As Integer
        Dim My_EQ_ax As Double
        Dim ax_over_g As Double
        Dim ay_over_g As Double

        ' Starts as False so every early Exit Function reports that no seismic load was applied.
        CALC_EQ_FX_FromAutoSearch = False

        ' With no autosearch surfaces there is no FX_EQ value to read.
        If ST.ActiveCFS.MyCFS Is Nothing Then Exit Function

        If OptRecordXML Then MyXML.Add_SimpleText("Seismic forces to be determined from autosearch surfaces and applied as a trapezoid.")

        'Determine if Seismic Methods triangle or trapezoid are to be used, or jsut the largest below the surface.
        If ST.EQ_Hexc Then
            ' With EQ_Hexc the force is read at excavation level. ExcEL is the surface elevation
            ' on the side opposite DR_SIDE.
            ExcEL = ST.ReturnSideElev(-DR_SIDE)
            iExcMax = ST.ActiveCFS.MyCFS.GetUpperBound(0)
            tempI = 0
            ' Scans the surfaces in array order and stops at the first one whose base is at or
            ' below ExcEL. If none qualifies, iF_EQ_FX_Max keeps its initial value of 0.
            Do While tempI <= iExcMax
                If ST.ActiveCFS.MyCFS(tempI).PTbase.Y <= ExcEL Then
                    iF_EQ_FX_Max = tempI
                    Exit Do
                End If
                tempI += 1
            Loop
            ' Index 0 means either the first surface already reaches ExcEL or none did. Either way
            ' its force is scaled by height. Example: FX_EQ 100, surface 10, excavation 4, base 2
            ' gives 100*(10-4)/(10-2) = 75.
            If iF_EQ_FX_Max = 0 Then
                SurfaceEL = ST.ReturnSideElev(DR_SIDE)
                EQ_FX_Max = ST.ActiveCFS.MyCFS(iF_EQ_FX_Max).FX_EQ * (SurfaceEL - ExcEL) / (SurfaceEL - ST.ActiveCFS.MyCFS(iF_EQ_FX_Max).PTbase.Y)
            Else
                ' Otherwise ExcEL falls between this surface's base and the previous one's. Both
                ' bases and their forces go to Find_VALinBetweenX to get the force at ExcEL.
                EQ_FX_Max = Find_VALinBetweenX(ExcEL, ST.ActiveCFS.MyCFS(iF_EQ_FX_Max).PTbase.Y, ST.ActiveCFS.MyCFS(iF_EQ_FX_Max).FX_EQ, ST.ActiveCFS.MyCFS(iF_EQ_FX_Max - 1).PTbase.Y, ST.ActiveCFS.MyCFS(iF_EQ_FX_Max - 1).FX_EQ)

            End If

        Else
            ' Without EQ_Hexc the largest FX_EQ over all surfaces is used. EQ_FX_Max starts at 0,
            ' so if every force is negative the result is 0.
            iExcMin = ST.ActiveCFS.MyCFS.GetUpperBound(0)
            For tempI = 0 To iExcMin
                EQ_FX_Max = Math.Max(EQ_FX_Max, ST.ActiveCFS.MyCFS(tempI).FX_EQ)
            Next
        End If

        'Find depth of lowest point on wall to apply seismic to:
        iBot = Find_iAtEL(MyW, ST.WallBottomActive)
        tempstring = "Seismic pressures are applied to the wall bottom at EL= " & Math.Round(MyW.RES.EL(iBot), 3) & MyI.UnitL

        'Find depth of elevation of excavation:
        If DR_SIDE <= 0 Then
            ' The excavation node is taken from the surface point next to the wall. For DR_SIDE <=
            ' 0 that is the first right-surface point; otherwise it is the last left-surface
            ' point.
            iExc = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            iSL_Last = ST.SurfaceL.GetUpperBound(0)
            iExc = Find_iAtEL(MyW, ST.SurfaceL(iSL_Last).Y)
        End If
        If ST.EQ_Hexc Then
            ' EQ_Hexc moves the load bottom up to the excavation node. A negative index ends the
            ' function with False before any load is built.
            iBot = iExc
            If iBot < 0 Then Exit Function
            tempstring = "Seismic pressures are applied to the excavation at EL= " & Math.Round(MyW.RES.EL(iBot), 3) & MyI.UnitL
        End If
        'Find depth elevation of ground surface at wall:
        iSur = MyW.RES.iSUR(MyN)
        Surf_L = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Surf_R = ST.SurfaceR(0).Y
        ' When the excavation-side surface (right for -1, left for 1) lies below the retained
        ' side, the top is taken at that lower surface and the bottom is reset to the active wall
        ' bottom. This also undoes the EQ_Hexc choice. Example: DR_SIDE -1, left at 5, right at 8
        ' gives a top at EL 5.
        Select Case DR_SIDE
            Case -1
                If Surf_R > Surf_L Then
                    iSur = Find_iAtEL(MyW, Surf_L)
                    iBot = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
            Case 1
                If Surf_R < Surf_L Then
                    iSur = Find_iAtEL(MyW, Surf_R)
                    iBot = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
            Case Else
        End Select
        tempstring2 = "Ground surface at EL= " & Math.Round(MyW.RES.EL(iSur), 3) & MyI.UnitL

        ' Searches retained-side springs downward from iSur for the first node with SoilType 5,
        ' which the echo reports as top of rock. The bottom moves there only when that node lies
        ' strictly below iSur.
        If ST.EQ_MO_TO_ROCK Then
            iTmpBot = -1
            Select Case DR_SIDE
                Case -1
                    For i = iSur To iBot
                        If MyW.SpLJ(i).SoilType(MyN) = 5 Then
                            iTmpBot = i
                            Exit For
                        End If
                    Next
                Case 1
                    For i = iSur To iBot
                        If MyW.SpRJ(i).SoilType(MyN) = 5 Then
                            iTmpBot = i
                            Exit For
                        End If
                    Next
                Case Else
            End Select
            If iTmpBot > iSur Then
                iBot = iTmpBot
                tempECHO = tempECHO & MySpaceS & "* Seismic pressures with MO calculated to top of rock El. " & Math.Round(MyW.RES.EL(iTmpBot), 3) & vbNewLine
                If OptRecordXML Then MyXML.Add_SimpleText("* Seismic pressures with MO calculated to top of rock El. " & Math.Round(MyW.RES.EL(iTmpBot), 3))
            End If
        End If

        'Array length:
        NoRows = MyW.RES.EL.GetUpperBound(0)
        ReDim ArrayEQ_Fx(NoRows)
        ReDim ArrayEQ_BM(NoRows)

        ' Height over which the force is spread. Example: surface node at EL 10 and bottom at EL 2
        ' gives 8.
        DEL_Sur_Exc = MyW.RES.EL(iSur) - MyW.RES.EL(iBot)
        ' Spreads EQ_FX_Max over that height as a trapezoid, filling ArrayEQ_Fx and ArrayEQ_BM and
        ' appending to the echo.
        EQ_DistributeTrapezoid(ST, MyW, iSur, DEL_Sur_Exc, EQ_FX_Max, iBot, iExc, tempECHO, MySpaceS, ArrayEQ_Fx, ArrayEQ_BM, MyI, OptRecordXML, MyXML)

        ' Applies the filled arrays to the wall on the DR_SIDE side down to iBot.
        EQ_PassToWall(MyW, MyN, DR_SIDE, ArrayEQ_Fx, ArrayEQ_BM, ST, iBot)

        CALC_EQ_FX_FromAutoSearch = True
    End Function
    ''' <summary>
    ''' Result arrays run from index 0 to iBot. An exit on a negative excavation node leaves them as
    ''' they came in. The ignore option leaves them zero-filled.
    ''' </summary>
    Public Sub CALC_EQ_Hydrodynamic(ByRef MyN As Integer, ByRef kFlag As Integer, ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                                    ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal MyB1 As MOD_BoringClass.Boring, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                    ByRef EQIw() As Double, ByRef EQJw() As Double, ByRef ModelFromWaterPressureB As Boolean, ByRef tempECHO As String, ByRef MySoils As List(Of MODsoils.Soil),
                                    ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                    ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'This subroutine calculates the hydrodynamic water pressures to be applied.

        Dim DWPjUn As Double
        Dim kw As Double
        Dim DEL As Double
        Dim iithisbot As Integer
        Dim MyNewB As MOD_BoringClass.Boring
        Dim ii As Integer
        Dim iEXC As Integer
        Dim DumDs As MOD_DesignSectionClass.DesignSection
        Dim MyX As Double = MyW.RES.x
        Dim permLimit As Double
        Dim iBot As Integer
        Dim iSL_Last As Integer
        Dim iSur_LastL As Integer
        Dim iSur_LastR As Integer
        Dim iSur_Last As Integer
        Dim SurL As Double
        Dim SurR As Double
        Dim Surf_L As Double
        Dim Surf_R As Double
        Dim GWT_L As Double
        Dim GWT_R As Double
        Dim HL As Double
        Dim HR As Double
        Dim EL1 As Double
        Dim k As Double
        Dim EQ_ax_g As Double
        Dim EQ_ay_g As Double
        Dim EQ_aw As Double
        Dim C_ed_n1_10 As Double
        Dim GWT_R_Dum As Double
        Dim UWS_Dum As Double
        Dim GWT_L_Dum As Double
        Dim iSur_Dum As Double
        Dim uwallmax As Double
        Dim uwallmin As Double
        Dim MyUnitW As Double
        Dim C_ed_n As Double
        Dim MySoilCode As Integer
        Dim tempS As MODsoils.Soil
        Dim ModheavyMinus1 As Boolean
        Dim ModheavyPlus1 As Boolean
        Dim tempPressure As Double
        Dim RecordedIndex As Integer
        Dim FoundVoid As Boolean
        Dim UWS_flow As Double
        Dim FoundHydroDyn As Boolean
        Dim EQ_Static_Original As Double
        Dim kh As Double
        Dim kv As Double
        Dim ay_g As Double
        Dim i As Integer
        Dim iMin As Integer

        ' Later boring changes are made on MyNewB, returned by Clone, and not on MyB1.
        MyNewB = MyB1.Clone(False, False)

        ' With custom layer lines, the boring is rebuilt at the wall x for DR_SIDE <= 0, otherwise
        ' at the x of the first right-surface point.
        If UseCustomLineMode Then
            If DR_SIDE <= 0 Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyNewB, MySoils, P3)
            Else
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, ST.SurfaceR(0).X, DS, MyNewB, MySoils, P3)
            End If
        End If

        ' Keeps MyX at the same location as the boring above, so soil zones adjust the boring
        ' where it was built.
        If DR_SIDE = 1 Then
            MyX = ST.SurfaceR(0).X
        End If

        If DS.SoilZones.Count > 0 Then
            SoilZone.AdjustBoringForZones(MyNewB, MyN, MyX, MySoils, DS.SoilZones)
        End If
        permLimit = 0.0005 'Future use to let user input this.
        ' Scales the limit by the ratio of length factors between UnitConvert(1) and the project's
        ' unit system, so it compares directly with soil Kx.
        permLimit = permLimit * (UnitConvert(1).L / UnitConvert(MyI.UnitSystem - 1).L)
        'For permeability above limit of 0.0005 cm/sec. as per EC8, for the SLOPE case.
        'for all soils.

        If OptRecordXML And kFlag = -1 Then
            ' Recorded only for kFlag -1, the only mode that tests soil permeability against the
            ' limit.
            MyXML.Add_SimpleEqual("K", "x.limit", Math.Round(permLimit, 9), MyI.UnitL & " per sec. permeability limit per EC8 for impervious behavior")
        End If

        iBot = Find_iAtEL(MyW, ST.WallBottomActive)

        'EQ additions:
        If ST.EQ_Hexc Then
            ' The stored excavation index is replaced by the surface-based index just below
            ' whenever EQ_Hexc is set.
            iBot = MyW.RES.iExc(MyN)
        End If
        If DR_SIDE <= 0 Then
            iExc = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            iSL_Last = ST.SurfaceL.GetUpperBound(0)
            iExc = Find_iAtEL(MyW, ST.SurfaceL(iSL_Last).Y)
        End If
        If ST.EQ_Hexc Then
            iBot = iExc
            ' Exits before the arrays are resized, leaving the caller's arrays untouched.
            If iBot < 0 Then
                Exit Sub
            End If
        End If
        ' ReDim zero-fills both arrays. The ignore option then returns zero hydrodynamic pressure
        ' everywhere.
        ReDim EQIw(iBot)
        ReDim EQJw(iBot)
        If ST.EQ_IgnoreFreeWaterHydrodynamic Then
            If OptRecordXML Then MyXML.Add_SimpleText("Hydrodynamic water pressures (Westergaard) ignored by user option.")
            Exit Sub
        End If

        Dim DWPj(iBot) As Double

        ' Only the absolute horizontal coefficient reaches the pressure calculation, through
        ' C_ed_n below.
        kh = Math.Abs(ST.EQ_ax)
        kv = ST.EQ_ay
        EQ_ax_g = kh / (1.0 - kv)
        UWS_flow = 1.0

        ay_g = 1 - kv
        ' The "R" values here describe the excavation side. For DR_SIDE <= 0 that is the first
        ' right-surface point with Zexc; otherwise it is the last left-surface point with Z. SurL
        ' and SurR always receive the real left and right surface elevations.
        If DR_SIDE <= 0 Then
            Surf_R = ST.SurfaceR(0).Y
            SurR = Surf_R
            GWT_R = ST.Water.Zexc
            iSur_LastR = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
            If ST.Water.UseCustomSurface Then GWT_R = ST.Water.CustomSurface.Y_Surface(ST.SurfaceR(0).X)
        Else
            iSL_Last = ST.SurfaceL.GetUpperBound(0)
            iSur_LastR = Find_iAtEL(MyW, ST.SurfaceL(iSL_Last).Y)
            Surf_R = ST.SurfaceL(iSL_Last).Y
            SurL = Surf_R
            GWT_R = ST.Water.Z
            If ST.Water.UseCustomSurface Then GWT_R = ST.Water.CustomSurface.Y_Surface(MyW.RES.x)
        End If
        ' Surf_L and GWT_L mirror the selection above for the retained side.
        If DR_SIDE <= 0 Then
            iSL_Last = ST.SurfaceL.GetUpperBound(0)
            Surf_L = ST.SurfaceL(iSL_Last).Y
            iSur_LastL = Find_iAtEL(MyW, ST.SurfaceL(iSL_Last).Y)
            GWT_L = ST.Water.Z
            SurL = Surf_L
            If ST.Water.UseCustomSurface Then GWT_L = ST.Water.CustomSurface.Y_Surface(MyW.RES.x)
        Else
            iSL_Last = 0
            iSur_LastL = Find_iAtEL(MyW, ST.SurfaceR(iSL_Last).Y)
            Surf_L = ST.SurfaceR(iSL_Last).Y
            SurR = Surf_L
            GWT_L = ST.Water.Zexc
            If ST.Water.UseCustomSurface Then GWT_L = ST.Water.CustomSurface.Y_Surface(ST.SurfaceR(0).X)
        End If
        ' Keeps the index used for the zeroing after the left pass from going negative.
        iSur_LastL = Math.Max(iSur_LastL, 0)
        ' The pressure passes use the actual left (Z) and right (Zexc) water levels regardless of
        ' DR_SIDE. A custom water surface is sampled at the wall x for the left and at the first
        ' right-surface x for the right.
        GWT_L_Dum = ST.Water.Z
        GWT_R_Dum = ST.Water.Zexc
        If ST.Water.UseCustomSurface Then
            GWT_L_Dum = ST.Water.CustomSurface.Y_Surface(MyW.RES.x)
            GWT_R_Dum = ST.Water.CustomSurface.Y_Surface(ST.SurfaceR(0).X)
        End If
        ' Water height above the bottom node, clamped at 0. Example: water at 6 and bottom at -4
        ' gives 10; water below the bottom gives 0.
        HL = Math.Max(GWT_L_Dum - MyW.RES.EL(iBot), 0.0)
        HR = Math.Max(GWT_R_Dum - MyW.RES.EL(iBot), 0.0)
        MyUnitW = 1.0
        ' EL1 is the water unit weight GWT.G converted with MyI.ConvG and is passed as
        ' DynamicWaterPressure's first argument.
        EL1 = GWT.G * MyI.ConvG
        C_ed_n = kh * MyUnitW
        ' iMin remembers the last soil index sampled. XML detail is written once per new left soil
        ' layer plus at the iBot and iSur_LastR nodes.
        iMin = -1
        For i = 0 To iBot
            ' Nodes at or above the left water level get no pressure.
            If MyW.RES.EL(i) < GWT_L_Dum Then
                FoundVoid = False
                ' With left water plugged, nodes at or above the left ground surface get zero.
                If ST.WaterIsPluggedLeft Then
                    If MyW.RES.EL(i) >= SurL Then
                        tempPressure = 0.0
                        GoTo ContinueFor_1
                    End If
                End If
                'EQ: Below we need to handle free water pressure.
                tempPressure = DynamicWaterPressure(EL1, C_ed_n, HL, GWT_L_Dum, MyW.RES.EL(i), ModelFromWaterPressureB, MyW.WpresL(i, MyN))
                If OptRecordXML Then
                    If Not (iMin = MyW.SpLI(i).SoilIndex(MyN)) Or i = iBot Or i = iSur_LastR Then
                        MyXML.Add_SimpleText("Sample hydrodynamic pressure calculation on left side at El. " & Math.Round(MyW.RES.EL(i), 3))
                        ' For sampled nodes the call is repeated with MyXML and MyI so the
                        ' calculation is recorded. That return value is the one kept.
                        tempPressure = DynamicWaterPressure(EL1, C_ed_n, HL, GWT_L_Dum, MyW.RES.EL(i), ModelFromWaterPressureB, MyW.WpresL(i, MyN), MyXML, MyI)
                        iMin = MyW.SpLI(i).SoilIndex(MyN)
                        FoundVoid = True
                    End If
                End If
            Else
                tempPressure = 0.0
                GoTo ContinueFor_1
            End If
            ' Free water standing above the ground, with the wall top still higher, keeps its
            ' pressure. Below ground, kFlag decides: -1 zeros nodes whose soil Kx is below
            ' permLimit, 0 zeros every such node, and 1 keeps the pressure.
            If MyW.RES.EL(i) >= SurL And ST.WallTopActive > SurL Then
                tempPressure = tempPressure
            Else
                Select Case kFlag
                    Case -1
                        If MyW.RES.EL(i) <= SurL Then
                            ' Soil is looked up at the wall x and node elevation using the
                            ' adjusted boring MyNewB.
                            tempS = ModMain.SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, MyNewB, MyWi, P3.Soils, tempUserCode, False, DS, False, False, False,
                                                       P3.Slabs, P3)
                            EQ_Static_Original = tempS.Kx
                            If EQ_Static_Original < permLimit Then
                                'Rule: Soil is impervious!
                                tempPressure = 0.0
                                If OptRecordXML Then
                                    If FoundVoid Then
                                        MyXML.Add_SimpleEqual("K", "x", Math.Round(EQ_Static_Original, 8), MyI.UnitL & " per sec")
                                        MyXML.Add_SimpleEqual("q", "hydrodynamic", "0", MyI.UnitS & " (soil treated as impervious)")
                                        FoundVoid = False
                                    End If
                                End If
                            Else
                            End If
                        Else
                        End If
                    Case 0
                        tempPressure = 0.0
                        If OptRecordXML Then
                            If FoundVoid Then
                                MyXML.Add_SimpleEqual("q", "hydrodynamic", "0", MyI.UnitS & " (soil treated as impervious)")
                                FoundVoid = False
                            End If
                        End If
                    Case 1
                End Select
                ' Clearing FoundVoid limits the K and q XML lines to the node that was just
                ' sampled.
                FoundVoid = False
            End If
ContinueFor_1:
            ' The left pass assigns values; the right pass below adds to them.
            EQIw(i) = tempPressure
            EQJw(i) = tempPressure
        Next i
        Dim MyEx1 As Exception
        Dim MyEx As Exception
        ' When this side's surface is above its water level, the surface node is set to zero. Any
        ' exception, such as an index past iBot, is ignored.
        If Surf_L > GWT_L Then
            Try
                EQIw(iSur_LastL) = 0.0
            Catch MyEx1
            End Try
        End If
        ' Right-side pass with the same rules, using the right water level, right surface and
        ' right springs.
        iMin = -1
        For i = 0 To iBot
            If MyW.RES.EL(i) < GWT_R_Dum Then
                FoundVoid = False
                If ST.WaterIsPluggedRight Then
                    If MyW.RES.EL(i) >= SurR Then
                        tempPressure = 0.0
                        GoTo ContinueFor_2
                    End If
                End If
                'EQ: Below we need to handle free water pressure.
                tempPressure = DynamicWaterPressure(EL1, C_ed_n, HR, GWT_R_Dum, MyW.RES.EL(i), ModelFromWaterPressureB, MyW.WpresR(i, MyN))
                If OptRecordXML Then
                    If Not (iMin = MyW.SpRI(i).SoilIndex(MyN)) Or i = iBot Or i = iSur_LastR Then
                        MyXML.Add_SimpleText("Sample hydrodynamic pressure calculation on right side at El. " & Math.Round(MyW.RES.EL(i), 3))
                        tempPressure = DynamicWaterPressure(EL1, C_ed_n, HR, GWT_R_Dum, MyW.RES.EL(i), ModelFromWaterPressureB, MyW.WpresR(i, MyN), MyXML, MyI)
                        iMin = MyW.SpRI(i).SoilIndex(MyN)
                        FoundVoid = True
                    End If
                End If
            Else
                tempPressure = 0.0
                GoTo ContinueFor_2
            End If
            If MyW.RES.EL(i) >= SurR And ST.WallTopActive > SurR Then
                tempPressure = tempPressure
            Else
                Select Case kFlag
                    Case -1
                        If MyW.RES.EL(i) <= SurR Then
                            tempS = ModMain.SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, MyNewB, MyWi, P3.Soils, tempUserCode, False, DS, False, False, False,
                                P3.Slabs, P3)
                            EQ_Static_Original = tempS.Kx
                            If EQ_Static_Original < permLimit Then
                                tempPressure = 0.0
                                If OptRecordXML Then
                                    If FoundVoid Then
                                        MyXML.Add_SimpleEqual("K", "x", Math.Round(EQ_Static_Original, 8), MyI.UnitL & " per sec")
                                        MyXML.Add_SimpleEqual("q", "hydrodynamic", "0", MyI.UnitS & " (soil treated as impervious)")
                                        FoundVoid = False
                                    End If
                                End If
                            Else
                            End If
                        Else
                        End If
                    Case 0
                        tempPressure = 0
                        If OptRecordXML Then
                            If FoundVoid Then
                                MyXML.Add_SimpleEqual("q", "hydrodynamic", "0", MyI.UnitS & " (soil treated as impervious)")
                                FoundVoid = False
                            End If
                        End If
                    Case 1
                End Select
                FoundVoid = False
            End If
ContinueFor_2:
            ' Adding makes each entry the sum of left and right hydrodynamic pressures at that
            ' node.
            EQIw(i) += tempPressure
            EQJw(i) += tempPressure
        Next i
        ' For DR_SIDE 1 the summed pressures change sign, for example 3.2 becomes -3.2. Smaller
        ' DR_SIDE values keep the sign as computed.
        If DR_SIDE < 1 Then Exit Sub
        Try

            For i = 0 To iBot
                EQIw(i) *= -1.0
                EQJw(i) *= -1.0
            Next i

        Catch MyEx
        End Try
    End Sub
End Module
End Namespace
