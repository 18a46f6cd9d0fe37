' Computes the lateral soil thrust on a vertical slice in the ground for the RT_Wall calculations.
' Fhorizontal_VSliceSoil splits the slice from ys up to yt into VER_Ndiv equal steps. At each node
' it builds a pressure from a lateral coefficient, vertical effective stress, cohesion, optional
' pore pressure and surface loads, then integrates by trapezoids to return the force, its
' resultant elevation in Ycenter and the wall-friction part in FZfriction. In custom line mode, or
' when the surface inclination cannot be found, the soil force comes from an equivalent wedge and
' the surcharge is integrated on top of it. Fhorizontal_VsliceSoilWedgeAnalysis sweeps trial
' planes through the slice base and keeps the largest horizontal force.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    
    ''' <summary>
    ''' Returns the horizontal soil force on the slice, with outputs in Ycenter, FZfriction,
    ''' FwaterX, ZwaterX and RB. In the standard path that force is the factored earth force plus
    ''' the surcharge, plus pore pressure when AddWaterB is set. TYPP picks the coefficient: 0
    ''' at-rest, 1 Coulomb, 2 passive.
    ''' </summary>
    Public Function Fhorizontal_VSliceSoil(ByRef TYPP As Integer, ByRef ST As MOD_StageClass.Stage, _
            ByVal MyN As Integer, _
            ByRef xs As Double, _
            ByRef ys As Double, _
            ByRef yt As Double, _
            ByRef VER_Ndiv As Integer, _
            ByRef GWT As MODwater.GroundWaterStageData, _
            ByVal MyB As MOD_BoringClass.Boring, _
            ByRef MyW As MOD_WallTemplate.WallInstance, _
            ByRef MyU As Integer, _
            ByRef MySoils As List(Of MODsoils.Soil), _
            ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
            ByRef DS As MOD_DesignSectionClass.DesignSection, _
            ByRef R As MOD_RT_WALL.RT_Wall, _
            ByVal AddWaterB As Boolean, _
            ByRef Ycenter As Double, _
            ByVal DR_Side As Integer, _
            ByRef FZfriction As Double, _
            ByRef THETArad As Double, _
            ByRef SoilCase1 As Integer, _
            ByRef UseStandardFactorB As Boolean, _
            ByRef StandardFactor As Double, _
            ByRef UseCustomLineMode As Boolean, _
            ByRef FwaterX As Double, _
            ByRef ZwaterX As Double, _
            ByRef RB As MOD_RT_WALL.RT_Line, _
            ByRef Wres As MOD_WallResults.WallResults, _
            ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        'calculate the horizontal force on the vertical slice at "xs", between "ys" and "yt"

        Dim Dir_alphaV As Integer
        Dim FZW, Fdrive As Double
        Dim SoilCase As Boolean
        Dim Dir_Alpha, DeltaX, AkeaPwNext, FZwedge As Double
        Dim ArrKa(), ArrP(), ArrY() As Double
        Dim soilKa As Double

        ' In custom line mode the boring at xs is regenerated from the design section's layer
        ' lines before any soil lookup, and the standard branch below is skipped.
        If UseCustomLineMode Then
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)

        End If

        Dim VER_array(VER_Ndiv) As Double
        Dim Phi(VER_Ndiv), SOILC_(VER_Ndiv), SVE_V(VER_Ndiv) As Double
        Dim j, jp As Integer
        Dim DeltaY, YC, DYI As Double
        Dim Ka(VER_Ndiv) As Double
        Dim A2_Array(VER_Ndiv) As Double
        Dim Uw(VER_Ndiv), XP(VER_Ndiv) As Double
        Dim Wall_FRA_RAD As Double = 0
        ' Divisor for cohesion: 1000 for unit system 1, otherwise the reciprocal of the project's
        ' ConvC; any other MyU keeps 1000.
        Dim WMOD As Double = 1000
        Dim AkeaPw As Double
        Dim S1 As MODsoils.Soil
        Dim S9 As Double
        Dim Fsurcharge, Fslice As Double

        Select Case MyU
            Case 1
                WMOD = 1000
            Case Is >= 2
                WMOD = 1 / DS.ProjectInfo.ConvC
        End Select

        ' Nodes run downward from yt; e.g. ys = 0, yt = 4, VER_Ndiv = 2 gives DeltaY = 2 and nodes
        ' at 4, 2, 0.
        DeltaY = (yt - ys) / VER_Ndiv
        ' Water elevation at xs from the first stage's data, passed to SVE for effective stress.
        YC = MODwater.Water_EL(MyN, GWT, xs, MyW.X, DS.Staging(0).S(MyN))

        ' RB is resized to VER_Ndiv + 1 points at xs, each with an x direction opposite to
        ' DR_Side; its qx column later takes the surcharge pressure per node.
        RB.np = VER_Ndiv
        Redim_RT_Line(RB, 0, False)

        ReDim RB.xDir(VER_Ndiv)
        ReDim RB.yDir(VER_Ndiv)
        ReDim RB.xp(VER_Ndiv)
        ReDim RB.yp(VER_Ndiv)
        ReDim RB.an(VER_Ndiv)

        VER_array(0) = yt
        For j = 0 To VER_Ndiv
            VER_array(j) = yt - DeltaY * j
            RB.xDir(j) = -DR_Side
            RB.xp(j) = xs
            RB.yp(j) = VER_array(j)
        Next
        ' Stays -1 for at-rest and active, so cohesion lowers pressure and positive surcharge
        ' stresses count; the passive case sets +1, adding cohesion and counting only negative
        ' surcharge stresses.
        Dim AlphaFactor As Integer = -1

        Dim FS_DriveEarth As Double = 1
        Dim Fs_LPfavor As Double = 1

        ' The earth part of each slice is scaled by the code's driving-earth factor, replaced by
        ' the custom active factor when that option is on.
        FS_DriveEarth = tempUserCode.S(0).F_DriveEarth
        Fs_LPfavor = tempUserCode.S(0).F_LPfavor
        If tempUserCode.S(0).UseCustomFS_DriveActive = True Then
            FS_DriveEarth = tempUserCode.S(0).FS_DriveActive
        End If

        If UseCustomLineMode = True Then


        Else

            If DR_Side > 0 Then
                ' If the surface inclination cannot be found on this side, fall back to the
                ' wedge-based path.
                If MOD_DeepCalculator.SingleStageSurfaceAlpha(Dir_Alpha, ST, False, xs) = False Then GoTo UseCustomMode

            Else
                If MOD_DeepCalculator.SingleStageSurfaceAlpha(Dir_Alpha, ST, True, xs) = False Then GoTo UseCustomMode

            End If


            'COMPUTE THE CONTACT PRESSURES
            For j = 0 To VER_Ndiv
                S1 = ModMain.SoilAt_XYZ(MyN, xs, VER_array(j), ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)

                Phi(j) = S1.FR * Math.PI / 180 'to radians
                ' Cohesion is brought into calculation units by WMOD.
                SOILC_(j) = S1.c / WMOD
                XP(j) = S1.v
                Uw(j) = MODwater.Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, VER_array(j), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
                SVE_V(j) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, xs, VER_array(j), YC, Uw(j), ST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempUserCode, False, P3)
                Wall_FRA_RAD = 0
                ' Wall friction is used only when the stage enables it; A2_Array keeps it per node
                ' for the vertical friction force below.
                If ST.UseWallFRA Then Wall_FRA_RAD = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, Phi(j))
                A2_Array(j) = Wall_FRA_RAD

                Dir_Alpha = 0

                'Dir_Alpha is the inclination of Vertical Slice 
                If DR_Side > 0 Then
                    ' Surface inclination is taken over a horizontal distance of one third of the
                    ' node's depth below yt, toward DR_Side; e.g. a node 3 below yt looks 1 unit
                    ' out. Dir_alphaV takes the opposite sign for the surcharge routine.
                    Dir_Alpha = MOD_DeepCalculator.SurfaceAngle_X1X2(MyN, xs, xs + (yt - VER_array(j)) / 3, ST, MyW, P3)
                    Dir_alphaV = -1
                Else
                    Dir_Alpha = MOD_DeepCalculator.SurfaceAngle_X1X2(MyN, xs, xs - (yt - VER_array(j)) / 3, ST, MyW, P3)
                    Dir_alphaV = 1


                End If

                ' Infinite or NaN angles are treated as a level surface.
                If Double.IsNegativeInfinity(Dir_Alpha) Or Double.IsPositiveInfinity(Dir_Alpha) Then Dir_Alpha = 0
                If Double.IsNaN(Dir_Alpha) Then Dir_Alpha = 0

                ' For TYPP 0, Ka stays 0 where LayerAt is 0 or less, and cohesion is dropped; a
                ' TYPP other than 0, 1 or 2 leaves Ka at 0.
                Select Case TYPP
                    Case 0  'at-rest case
                        Dim LayerAt As Integer = ModMain.LayerAt_XYZ(MyN, xs, VER_array(j), ST, MyB, MyW, DS, False, P3.Soils, P3)
                        If LayerAt > 0 Then
                            Ka(j) = MyB.MyLayers(LayerAt).Ko * (1.0# + Math.Sin(Dir_Alpha))

                        End If

                        SOILC_(j) = 0
                    Case 1  'coulomb
                        Ka(j) = MODsoils.Coulomb_Ka(Phi(j), Math.PI / 2, Dir_Alpha, Wall_FRA_RAD, True, True)
                    Case 2
                        ' Rankine passive coefficient; e.g. phi = 30 degrees gives sin = 0.5 and K
                        ' = 1.5 / 0.5 = 3.
                        Ka(j) = (1 + Math.Sin(Phi(j))) / (1 - Math.Sin(Phi(j)))
                        AlphaFactor = 1

                End Select

            Next

            'DEVIDE INTO TRAPEZES OF DELTAY HEIGHT
            j = 0
            ' Surcharge stress at the top node, sign set by AlphaFactor and clipped at zero so
            ' only stresses acting in the chosen direction add pressure.
            AkeaPw = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, VER_array(j), XP(j), ST, MyW, DS, Dir_alphaV, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SoilCase, P3, 0)
            AkeaPw = Math.Max(-AkeaPw * AlphaFactor, 0.0#)
            RB.qx(j, 0) = AkeaPw

            For j = 0 To VER_Ndiv - 1
                jp = j + 1

                ' Node pressure is K times effective stress plus or minus 2c root K, clipped at
                ' zero so tension adds no force; e.g. active K = 0.33, stress 30, c = 5 gives 9.9
                ' - 5.74 = 4.16.
                Dim PSI_A0 As Double = Math.Max(Ka(j) * SVE_V(j) + AlphaFactor * 2 * SOILC_(j) * Math.Sqrt(Ka(j)), 0.0#)
                Dim PSI_B0 As Double = Math.Max(Ka(jp) * SVE_V(jp) + AlphaFactor * 2 * SOILC_(jp) * Math.Sqrt(Ka(jp)), 0.0#)

                If AddWaterB Then
                    PSI_A0 += Uw(j)
                    PSI_B0 += Uw(jp)

                End If

                ' Trapezoid area of earth (and water) pressure over the step; e.g. 10 and 20 over
                ' DeltaY = 2 give 30.
                DYI = DeltaY * (PSI_A0 + PSI_B0) / 2

                AkeaPwNext = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, VER_array(jp), XP(jp), ST, MyW, DS, Dir_alphaV, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SoilCase, P3, 0)
                AkeaPwNext = Math.Max(-AkeaPwNext * AlphaFactor, 0.0#)
                RB.qx(jp, 0) = AkeaPwNext

                ' Vertical wall-friction component: node pressure times tan of its wall friction
                ' angle, integrated by trapezoid without surcharge, returned as FZfriction.
                Fdrive = Fdrive + (PSI_A0 * Math.Tan(A2_Array(j)) + PSI_B0 * Math.Tan(A2_Array(jp))) * DeltaY / 2

                Fsurcharge = DeltaY * (AkeaPw + AkeaPwNext) / 2
                ' Only the earth part carries FS_DriveEarth; surcharge is added unfactored.
                ' Surcharge is then added to the node pressures so the centroid reflects the total
                ' trapezoid.
                Fslice = DYI * FS_DriveEarth + Fsurcharge
                PSI_A0 += AkeaPw
                PSI_B0 += AkeaPwNext

                S9 = 0
                If DYI <> 0 Then
                    ' VER_array(j) - S9 is used as the elevation of this step's resultant, so
                    ' DeltaX sums force times elevation.
                    S9 = Mod_Math.TrapezoidRight_Center(DeltaY, PSI_A0, PSI_B0)
                    DeltaX = DeltaX + Fslice * (VER_array(j) - S9)

                End If
                FZW = FZW + Fslice
                ' Carries the lower node's surcharge forward so each node is evaluated once.
                AkeaPw = AkeaPwNext

            Next

            ' Force-weighted mean elevation; with zero total force it defaults to mid-height of
            ' the slice.
            If FZW <> 0 Then
                Ycenter = DeltaX / FZW
            Else
                Ycenter = ys + (yt - ys) / 2.0
            End If
            FZfriction = Fdrive
            GoTo WaterForces

UseCustomMode:

        End If

        'USE CUSTOM LINE MODE
        Dim TrueSoilC As Boolean = True
        Dim soilCode_Soil_C As String = ""
        Dim Soil_MomentDQ As Double = 0
        ' The wedge routine gives the soil force and a pressure profile in ArrP and ArrY whose
        ' first moment about ys sets the lever arm. Any exception is swallowed, so whatever was
        ' assigned before it stands.
        Try
            FZwedge = GenerateEquivalentKa_wedge(MyN, DS, Soil_MomentDQ, ArrKa, ArrP, ArrY, xs, ys, VER_Ndiv, MyB, MySoils, tempUserCode, DR_Side, FZfriction, SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode, FwaterX, ZwaterX, TrueSoilC, soilCode_Soil_C, vbTab, P3)
            soilKa = RT_FxCalculateMoments(ys, ArrP, ArrY)
            Ycenter = ys
            If soilKa > 0 And FZwedge > 0 Then
                Ycenter = ys + (soilKa / FZwedge)
            End If
        Catch ex As Exception
        End Try
        FZW = FZwedge

        Dim qx As Double = 0
        Dim DeltaHooking As Double = 0

        Dim qlast(VER_Ndiv) As Double

        ' In this path the node loop never ran, so XP entries and Dir_alphaV are 0 and AlphaFactor
        ' is -1.
        j = 0
        AkeaPw = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, VER_array(j), XP(j), ST, MyW, DS, Dir_alphaV, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SoilCase, P3, 0)

        AkeaPw = Math.Max(-AkeaPw * AlphaFactor, 0.0#)

        RB.qx(j, 0) = AkeaPw
        For j = 0 To VER_Ndiv - 1
            jp = j + 1

            AkeaPwNext = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, VER_array(jp), XP(jp), ST, MyW, DS, Dir_alphaV, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SoilCase, P3, 0)
            AkeaPwNext = Math.Max(-AkeaPwNext * AlphaFactor, 0.0#)
            qlast(jp) = AkeaPwNext
            RB.qx(jp, 0) = AkeaPwNext

            Fsurcharge = DeltaY * (AkeaPw + AkeaPwNext) / 2
            Fslice = Fsurcharge

            S9 = 0
            If Fsurcharge <> 0 Then


                S9 = Mod_Math.TrapezoidRight_Center(DeltaY, AkeaPw, AkeaPwNext)
                ' Surcharge moment is taken about ys, matching soilKa, so the two combine below.
                DeltaHooking = DeltaHooking + (Fslice) * (VER_array(j) - S9 - ys)

            End If
            qx = qx + Fslice
            AkeaPw = AkeaPwNext

        Next

        'Solve First Order Moment
        If qx <> 0.0# Then
            ' Resultant elevation of wedge plus surcharge: total moment about ys over total force;
            ' without surcharge the wedge-only Ycenter and FZW stand.
            Ycenter = (soilKa + DeltaHooking) / (FZW + qx) + ys
            FZW = FZW + qx
        End If

WaterForces:

        ' Water force is integrated from ys up to ys + R.H, independent of yt, and is not added to
        ' the returned value.
        Dim Y1max As Double = ys + R.H


        FwaterX = MODwater.Water_between_two_points(DS, MyN, xs, ys, Y1max, ZwaterX, P3)

        Return FZW

    End Function

    ''' <summary>
    ''' Tries planar wedges through a point beside the slice base (xs, ys) and returns the governing
    ''' horizontal force from SlidingSurface.CustomSurface_HorizontalForce.
    ''' </summary>
    Public Function Fhorizontal_VsliceSoilWedgeAnalysis(ByRef TYPP As Integer, ByRef tanD As Double, ByVal MyN As Integer, _
               ByRef xs As Double, _
               ByRef ys As Double, _
               ByRef VER_Ndiv As Integer, _
               ByVal MyB As MOD_BoringClass.Boring, _
               ByRef MySoils As List(Of MODsoils.Soil), _
               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
               ByRef DS As MOD_DesignSectionClass.DesignSection, _
               ByVal DR_Side As Integer, _
               ByRef FZfriction As Double, _
               ByRef SoilCase1 As Integer, _
               ByRef UseStandardFactorB As Boolean, _
               ByRef StandardFactor As Double, _
               ByRef UseCustomLineMode As Boolean, _
                ByRef FwaterX As Double, _
              ByRef ZwaterX As Double, _
              ByRef OptionIncludeWaterOnSidesB As Boolean, _
              ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim XX() As Double
        Dim YY() As Double
        Dim SurfaceG As New ModBorings.SurfaceLine
        Dim S As MODsoils.Soil
        Dim SL As New MOD_SlopeStabl.SlidingSurface
        Dim GPnew As MOD_SlopeStabl.SlopePoint
        Dim Fwedge As Double
        Dim ActiveB As Boolean = True

        Dim Dmin As Integer
        Dim I As Integer
        Dim Nstep As Integer

        ' Offsets of 0.001 toward DR_Side and upward place the soil lookup just beside and above
        ' the base point rather than on it.
        Dim DxF As Double = xs + 0.001 * DR_Side
        Dim DyF As Double = ys + 0.001

        S = ModMain.SoilAt_XYZ_BASE(MyN, DxF, DyF, DS, MyB, MySoils, tempUserCode, True, False, False, P3, 0)
        Dim XS1 As Double
        Dim TanActive As Double
        Dim Dstep As Double

        Dim X1w As Double
        Dim swapB As Boolean = False
        Dim BA As Double

        ' The reference tan(pi/4 - FR/2) is scaled by the stage's Wedge_ACTmin and Wedge_ACTmax
        ' and turned back into angles. These are shifted by +pi/2 for DR_Side <= 0 and mirrored as
        ' pi/2 minus the angle for DR_Side > 0. BA is a reference plane angle for that side, later
        ' inserted into the sweep.
        If DR_Side <= 0 Then
            If ActiveB = True Then
                'angle of sliding surface
                BA = (3 * Math.PI / 4 - S.FR / 2)
                TanActive = (Math.PI / 4 - S.FR / 2)
                X1w = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmin * Math.Tan(TanActive))
                XS1 = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmax * Math.Tan(TanActive))
                X1w = X1w + Math.PI / 2
                XS1 = XS1 + Math.PI / 2

            Else
                BA = (3 * Math.PI / 4 + S.FR / 2)
                TanActive = (Math.PI / 4 + S.FR / 2)
                X1w = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmin * Math.Tan(TanActive))
                XS1 = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmax * Math.Tan(TanActive))
                X1w = X1w + Math.PI / 2
                XS1 = XS1 + Math.PI / 2

            End If

        Else

            If ActiveB = True Then
                'angle of sliding surface
                BA = (Math.PI / 4 + S.FR / 2)
                TanActive = (Math.PI / 4 - S.FR / 2)
                X1w = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmin * Math.Tan(TanActive))
                XS1 = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmax * Math.Tan(TanActive))

                X1w = Math.PI / 2 - X1w
                XS1 = Math.PI / 2 - XS1

            Else
                BA = (Math.PI / 4 - S.FR / 2)
                TanActive = (Math.PI / 4 + S.FR / 2)
                swapB = True

                X1w = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmin * Math.Tan(TanActive))
                XS1 = Math.Atan(DS.Staging(0).S(MyN).WedgeSettings.Wedge_ACTmax * Math.Tan(TanActive))

                X1w = Math.PI / 2 - X1w
                XS1 = Math.PI / 2 - XS1

            End If
        End If
        ' Steps are about 0.5 degrees apart, at least 5; e.g. a 1 degree range gives 2, raised to
        ' 5, so Dstep = 0.2 degrees. Equal min and max factors give Dstep = 0, forced to 0.5
        ' degrees.
        Nstep = CInt(Math.Abs(X1w - XS1) / (0.5 / 180 * Math.PI))

        Nstep = Math.Max(Nstep, 5)
        Dstep = (XS1 - X1w) / Nstep

        If Dstep = 0 Then Dstep = 0.5 / 180 * Math.PI

        ' XX and YY receive the ground surface profile that each trial plane is cut against.
        MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, XX, YY, True)


        Dim ArrX(Nstep) As Double
        Dim Xint(Nstep) As Double


        For I = 0 To Nstep
            ArrX(I) = X1w + Dstep * I
        Next
        ' The last angle is set exactly to XS1 so rounding in Dstep times Nstep cannot miss the
        ' end of the range.
        ArrX(Nstep) = XS1

        Mod_Math.Path_Insert_Xintersect(ArrX, Xint, BA)

        ' The upper bound is read after Path_Insert_Xintersect, so the loop covers every angle
        ' ArrX holds after BA is passed in.
        Dmin = ArrX.GetUpperBound(0)

        For I = 0 To Dmin

            ' Each trial surface runs at angle ArrX(I) from the offset base point to the ground
            ' profile; its horizontal force is stored in Xint(I).
            SurfaceG.Generate_SurfaceFromAngleAndPoint(SurfaceG, ArrX(I), xs + 0.001 * DR_Side, ys, XX, YY)
            SL.DR_Side = DR_Side

            ActiveB = True

            ' FZfriction, FwaterX and ZwaterX are passed ByRef on every call, so the caller gets
            ' what the call for the last angle leaves in them.
            Xint(I) = SL.CustomSurface_HorizontalForce(swapB, ActiveB, tanD,
                                          MyN,
                                          DS,
                                          tempUserCode,
                                          MyB,
                                          MySoils,
                                          DS.SlopeSR(0), GPnew, 1, 0,
                                          SoilCase1,
                                          XX, YY, UseCustomLineMode, SurfaceG, False, 0, 0, False, False, True, FZfriction, FwaterX, ZwaterX, OptionIncludeWaterOnSidesB, False, False, 1, False, 0, 1, False, P3)


        Next


        ' ActiveB is True after the loop, so the largest trial force is returned as the active
        ' thrust.
        If ActiveB = True Then

            Fwedge = Mod_Math.Array_FindMax(Xint)

        Else

            Fwedge = Mod_Math.Array_FindMin(Xint)

        End If

        Return Fwedge

    End Function

End Module
End Namespace
