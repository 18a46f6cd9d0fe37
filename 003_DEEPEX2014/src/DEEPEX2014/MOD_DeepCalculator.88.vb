' Computes a sliding safety factor for a mechanically stabilized soil mass behind one wall at one
' stage, and writes each step of the calculation to an XML result log as it goes. The function
' first finds the wall's supports of types 8, 9 and 10. It builds a back line at the mass edge and
' sums the factored horizontal driving forces along it from soil, water, surcharge, earthquake,
' line loads and footings. It then builds a horizontal base line from the last of those supports
' to the foot of the back line and sums the cohesion and friction resistance along it. Tieback and
' earthquake terms are added to that resistance, and the ratio is returned; when the ratio is
' computed, the back line and base line are also stored in the wall results.
Imports ClipperLib
Imports DEEPEX2014.MOD_CapBlock
Imports DEEPEX2014.MOD_Diaphragm
Imports DEEPEX2014.MOD_DrilledPiers
Imports DEEPEX2014.MOD_PolarGrid
Imports DEEPEX2014.MOD_Search

Imports DEEPEX2014.MOD_TopoMark
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.DeepEx
Imports DEEPEX2014.MOD_Micropile
Imports GeometryLibNet
Imports Microsoft.VisualBasic.CompilerServices
Imports OpenTK
Imports OpenTK.Platform.Windows

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator




    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Returns -1 when the wall has no supports of the listed types on the chosen side. Returns
        ''' 0 when the factored driving force sums to zero. Otherwise it returns the factored base
        ''' resistance divided by the absolute factored driving force. DR_SIDE selects the side of
        ''' the wall and sets the direction signs throughout. Only column MyN of the per-stage line
        ''' arrays is filled or read.
        ''' </summary>
        Public Shared Function MSE_SlidingCheck(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef ST As MOD_StageClass.Stage,
                              ByRef Windex As Integer, ByRef DR_SIDE As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil),
                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef GWT As MODwater.GroundWaterStageData, ByRef Wres As MOD_WallResults.WallResults,
                                ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

            '============================================================
            'MSE_SlidingCheck
            '============================================================

            'check for supports on the back side of the wall.  These 
            'are allowed.
            '=================================================================================
            Dim Mytyps As New List(Of Integer)
            Mytyps.Add(8)   'micropile walls
            Mytyps.Add(9)   'tangent pile walls
            Mytyps.Add(10)  'soildier pile walls
            Dim GInd As New List(Of Integer)
            ' GInd holds indices into DS.Supports. Its last entry is used later as the far end of
            ' the base line.
            GInd = DS.ReturnSupportList(Windex, Mytyps, MyN, True, True, DR_SIDE)
            ' -1 marks the check as not applicable, which keeps it distinct from the 0 returned
            ' further down when no driving force is found.
            If GInd.Count = 0 Then Return -1

            'Now we want to create an MSE mass.  This must
            'be vertical if it contains supports so the backing
            'line is easy.
            '===========================================================
            Dim BackLine As RT_Line = MSE_SetRlineAtEdge(MyN, DS, MyI, ST, Windex, DR_SIDE, P3, MySoils, tempUserCode, GWT, Wres, SoilCase1, UseStandardFactorB, StandardFactor, False)
            ' The active wall bottom of the stage is the base elevation of the mass. It is used
            ' both as the y of every base-line point and as the level for the resisting water
            ' force.
            Dim MSE_ElBot As Double = ST.WallBottomActive

            'Not an it is time to consider the vertical distance resisting movement.
            'generally this is 10 feet per foot of wall movement.  The problem is that
            'EP>EA often makes this check impossible if you allow 10(1/4) = 2.5 feet of 
            'displacement.  Use a buried length of 1 foot per foot of displacement.  As
            'shown in the manual, this typically gives SF =1.5 to 15.  There really isn't much
            'a problem in many cases with this calculation and the program prints a warning
            'about this in the text file.
            'I - Planar types constants
            '================================================================
            Dim beta_Angle As Double = DS.AngleFromY * Math.PI / 180
            Call MyXML.Add_SimpleText("MSE Wall Sliding Check for wall " & Windex & " and stage " & MyN)
            ' Despite its name, this holds the x coordinate of the first back-line point. That x
            ' is then used to look up the surface elevation and the surface angle.
            Dim MSE_El_Surf As Double = BackLine.xp(0)

            'II - Surcharge/Slope at the wall
            '================================================================
            Dim Surf_Y As Double = Y_SurfaceGeneral(MyN, MSE_El_Surf, DS, P3)
            ' A wall on the positive side (DR_SIDE > 0) looks left for the surface slope; any
            ' other value looks right.
            Dim SearchRight As Boolean = True
            If DR_SIDE > 0 Then SearchRight = False

            ' The angle is in radians and is converted to degrees only for the log.
            Dim SurfAngle As Double = SurfaceAngle_AtX(MyN, DS.MyWall(Windex), ST, SearchRight, MSE_El_Surf, P3)
            Call MyXML.Add_SimpleEqual(GREEK_ALPHA, "sur", Math.Round(DEG(SurfAngle), 3), " deg. surface angle (or averaged)")

            'Then check Sliding.
            Dim Str_MSE_Handed As Integer = 1
            ' This handedness sign is +1 unless DR_SIDE is exactly 1. It is passed to the
            ' surcharge and water-force routines so that they orient pressures to the side of the
            ' mass.
            If DR_SIDE = 1 Then Str_MSE_Handed = -1

            ' GSF is -1, so the line "qx = Max(-qx*GSF, 0)" reduces to Max(qx, 0). For example, a
            ' surcharge pressure of 5 stays 5, and a pressure of -3 becomes 0.
            Dim GSF As Double = -1.0#
            ' The two extra digits affect only the rounding of values written to the log, not the
            ' calculation itself.
            Dim ROUNDF As Integer = MyI.RoundF + 2
            Dim KA_B As New List(Of Double)
            Dim KA_F As New List(Of Double)
            Dim Delts_A As New List(Of Double)
            Dim Delts_P As New List(Of Double)
            ' These arrays keep zeros wherever the wall friction angle is zero. Both are passed
            ' into the vertical friction calculation at the back line further below.
            Dim SXI_drive(BackLine.np, MyN) As Double
            Dim SxJ_drive(BackLine.np, MyN) As Double
            Dim SX_Flag As Boolean = False
            ' Every back-line point gets the same x direction, opposite in sign to DR_SIDE.
            Call ArraySetVal(BackLine.xDir, -DR_SIDE)
            ' The loop visits each back-line point from 0 to np inclusive. The per-point list
            ' entries (KA_F, KA_B, Delts_A, Delts_P) are therefore indexed by I.
            For I = 0 To BackLine.np
                If ST.UseWallFRA = True Then
                    ' With wall friction on, the delta for the i side comes from the fri angle.
                    ' The delta for the j side, on the next branch, comes from the frj angle. With
                    ' wall friction off, both deltas are 0.
                    Delts_A.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), BackLine.fri(I)))
                Else
                    Delts_A.Add(0)
                End If
                If ST.UseWallFRA = True Then
                    Delts_P.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), BackLine.frj(I)))
                Else
                    Delts_P.Add(0)
                End If
                ' Mysur_L starts at the top back-line x. On the left side it is clamped to the
                ' last SurfaceL x, and on the right side to the first SurfaceR x, so that the
                ' averaging window starts on the stage surface.
                Dim Mysur_L As Double = BackLine.xp(0)
                If DR_SIDE <= 0 Then
                    Mysur_L = Math.Min(Mysur_L, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X)
                Else
                    Mysur_L = Math.Max(Mysur_L, ST.SurfaceR(0).X)
                End If
                ' The averaging window extends away from the wall by half the depth of point I,
                ' with a minimum depth of 0.1. Example: top y 10, point y 4, DR_SIDE 1 gives a
                ' width of 3. With DR_SIDE of 0 the width is zero.
                Dim Mysur_R As Double = Mysur_L + DR_SIDE * 0.5 * Math.Max(Math.Abs(BackLine.yp(0) - BackLine.yp(I)), 0.1)
                ' Shift_Y is the average vertical spacing from the top down to point I. Max(I,1)
                ' avoids division by zero at the top point. Example: a 6 drop at I=3 gives 2.
                Dim Shift_Y As Double = Math.Abs(BackLine.yp(0) - BackLine.yp(I)) / Math.Max(I, 1)
                Dim AnglePase As Double = AverageSurfaceAngle_X1X2(MyN, Mysur_L, Mysur_R, ST, DS.Staging(Windex).MyWall, P3, Shift_Y)

                ' Jdex is the next point, capped at np, so the last point reuses its own angle.
                ' The j-side Ka uses the angle of the segment that follows.
                Dim Jdex As Integer = Math.Min(I + 1, BackLine.np)
                KA_F.Add(Coulomb_Ka(BackLine.fri(I), BackLine.an(I), AnglePase, Delts_A(I), True, True))
                KA_B.Add(Coulomb_Ka(BackLine.frj(I), BackLine.an(Jdex), AnglePase, Delts_P(I), True, True))

                ' The horizontal pressure is sve*Ka - 2c*sqrt(Ka), cut off at zero. Example: sve
                ' 100, Ka 0.25, c 10 gives 25 - 10 = 15. With c 30 the result is -5, which becomes
                ' 0.
                BackLine.sxi(I, MyN) = Math.Max(BackLine.sve(I, MyN) * KA_F(I) - 2 * BackLine.ci(I) * Math.Sqrt(KA_F(I)), 0)
                BackLine.sxj(I, MyN) = Math.Max(BackLine.sve(I, MyN) * KA_B(I) - 2 * BackLine.cj(I) * Math.Sqrt(KA_B(I)), 0)

                ' The pressure is converted to a drive term with cot(an - delta). This happens
                ' only where delta is nonzero, so zero-friction points keep their zero entry.
                If Delts_A(I) <> 0 Then SXI_drive(I, MyN) = BackLine.sxi(I, MyN) * Math.Cos(BackLine.an(I) - Delts_A(I)) / Math.Sin(BackLine.an(I) - Delts_A(I))
                If Delts_P(I) <> 0 Then SxJ_drive(I, MyN) = BackLine.sxj(I, MyN) * Math.Cos(BackLine.an(I) - Delts_P(I)) / Math.Sin(BackLine.an(I) - Delts_P(I))
                ' Windex_lat defaults to this wall. When walls exist at the point's x, it takes
                ' the first wall listed for the left side or the last wall for the right side.
                ' That wall's staging and geometry are then used for the surcharge lookup.
                Dim Windex_lat As Integer = Windex
                If DS.GetNumberOfWalls > 0 Then
                    Dim LAT_GInd As List(Of Integer) = DS.ListOfWallsAtX(BackLine.xp(I), MyN)
                    If LAT_GInd IsNot Nothing Then
                        If LAT_GInd.Count > 0 Then
                            If DR_SIDE <= 0 Then
                                Windex_lat = LAT_GInd(0)
                            Else
                                Windex_lat = LAT_GInd(LAT_GInd.Count - 1)
                            End If
                        End If
                    End If
                End If
                ' This gives the lateral pressure from buildings, footings, line loads and
                ' surcharges at the point. The result is sign-adjusted and clipped by the next
                ' line.
                Dim qx As Double = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, BackLine.xp(I), DS.MyWall(Windex).Y, BackLine.yp(I), BackLine.v(I), DS.Staging(Windex_lat).S(MyN), DS.MyWall(Windex_lat), DS, Str_MSE_Handed, beta_Angle, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, SX_Flag, P3, 0)
                qx = Math.Max(-qx * GSF, 0)

                BackLine.qx(I, MyN) = qx

            Next

            'X. Find the soil driving force.
            '=============================================================
            Dim Total_Soil_Drive As Double = 0.0#
            Dim Total_Water_Drive As Double = 0.0#
            Dim Total_sur_Drive As Double = 0.0

            ' The forces are integrated with the trapezoid rule, segment by segment down the back
            ' line. deltaY is positive when y decreases. For soil, the segment uses the j-side
            ' pressure of its upper point and the i-side pressure of its lower point. Example: y
            ' from 10 to 8, sxj(0)=0, sxi(1)=20 gives 20.
            For I = 1 To BackLine.np
                Dim deltaY As Double = BackLine.yp(I - 1) - BackLine.yp(I)
                Total_Soil_Drive += 0.5 * deltaY * (BackLine.sxj(I - 1, MyN) + BackLine.sxi(I, MyN))
                Total_Water_Drive += 0.5 * deltaY * (BackLine.up(I - 1, MyN) + BackLine.up(I, MyN))
                Total_sur_Drive += 0.5 * deltaY * (BackLine.qx(I - 1, MyN) + BackLine.qx(I, MyN))
            Next


            Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F",
                                   "h.soil", Math.Round(Total_Soil_Drive, ROUNDF), MyI.UnitWL & " unfactored hor. soil force")
            Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F",
                                  "h.water", Math.Round(Total_Water_Drive, ROUNDF), MyI.UnitWL & " unfactored hor. water force")
            Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F",
                                  "h.surch", Math.Round(Total_sur_Drive, ROUNDF), MyI.UnitWL & " factored surface force (pressures)")

            Dim KASFAC As Double = 0
            ' The driving-earth factor is the default. When the custom flag is set, it is replaced
            ' by the custom active factor.
            KASFAC = tempUserCode.S(0).F_DriveEarth
            If tempUserCode.S(0).UseCustomFS_DriveActive Then
                KASFAC = tempUserCode.S(0).FS_DriveActive
                Call MyXML.Add_SimpleEqual("LF",
                                   "h.soil", Math.Round(KASFAC, 3), " load factor from active earth pressure factors")
            Else
                Call MyXML.Add_SimpleEqual(
                                  "LF",
                                  "h.soil", Math.Round(KASFAC, 3), " load factor from driving earth pressures")
            End If

            'Determine the resisting water.
            '============================================================
            Dim iAtEL As Integer = Find_iAtEL(Wres.RES.EL, MSE_ElBot)
            ' The water force on the wall side up to the base elevation is subtracted from the
            ' driving water to give a net water force.
            Dim ResWater As Double = WaterForceOnWallSide(Wres, MyN,
                                                0,
                                                iAtEL, False, Str_MSE_Handed, False, MSE_ElBot)
            Call MyXML.Add_SimpleEqual("F",
                                   "res.water", Math.Round(ResWater, ROUNDF), MyI.UnitWL & " resisting water force")

            Dim TotalResistDrive As Double = 0
            Dim HOR_EQ_Drive_MSE As Double = 0
            Dim EQ_CalculationDetailsForSlices As String = ""
            ' The earthquake drive is computed only when the stage uses earthquake and the code
            ' factor is nonzero. Otherwise HOR_EQ_Drive_MSE stays 0, which also skips the
            ' soil-mass inertia block below.
            If ST.EQ_Use = True Then
                If tempUserCode.S(0).F_EQ <> 0 Then
                    ' Rout lies 0.66 of the back-line height away from the top point, on the
                    ' DR_SIDE side. Delta_R is twice that distance divided by np. Example: top x
                    ' 0, height 9, DR_SIDE 1, np 6 gives Rout 5.94 and Delta_R 1.98.
                    Dim Rout As Double = BackLine.xp(0) + DR_SIDE * 0.66 * Math.Abs(BackLine.yp(0) - BackLine.yp(BackLine.np))
                    Dim Delta_R As Double = 2 * Math.Abs(Rout - BackLine.xp(0)) / (BackLine.np)
                    Dim MiSur As Double = AverageSurfaceAngle_X1X2(MyN, BackLine.xp(0), Rout, ST, DS.Staging(Windex).MyWall, P3, Delta_R)
                    ' The averaged surface angle is given the sign of DR_SIDE before it is passed
                    ' to the Mononobe routine.
                    MiSur = MiSur * DR_SIDE

                    HOR_EQ_Drive_MSE = CALC_EQ_R_MononobeEC8_RT_LINE(MyN, DR_SIDE, BackLine, ST, DS.Staging(Windex).Water, DS.ProjectInfo,
                                                                 ST.EQ_kFlag, MiSur, EQ_CalculationDetailsForSlices, vbTab, False,
                                                                 Nothing, DS.Staging(Windex).MyWall, MySoils)

                    Call MyXML.Add_SimpleEqual("F", "h.EQ", Math.Round(HOR_EQ_Drive_MSE, ROUNDF), MyI.UnitWL & " driving earthquake force")
                    Call MyXML.Add_SimpleEqual("LF", "EQ", Math.Round(tempUserCode.S(0).F_EQ, 3), " load factor for earthquake")
                End If
            End If

            'Add water...
            '========================================================================
            Call MyXML.Add_SimpleEqual("LF",
                                   "water", Math.Round(tempUserCode.S(0).F_WaterDR, 3), " load factor for water")
            Call MyXML.Add_TwoParameterSubtract("F", "water.net", GREEK_Sigma_CAP & ".F", "h.water", "F", "res.water",
                                          Math.Round(Total_Water_Drive - ResWater, ROUNDF), " net driving water force")


            'Factored horizontal force is ...
            '==========================================================
            TotalResistDrive = (Total_Soil_Drive * KASFAC + (Total_Water_Drive - ResWater) * tempUserCode.S(0).F_WaterDR + Total_sur_Drive + HOR_EQ_Drive_MSE * tempUserCode.S(0).F_EQ)
            ' The factored drive is soil times KASFAC, plus net water times F_WaterDR, plus the
            ' surcharge sum, plus earthquake times F_EQ. The surcharge sum gets no extra factor
            ' because it is logged as already factored. Example: soil 100 with KASFAC 1.5 gives
            ' 150; water (40 - 10) times 1.0 gives 30; surcharge 12; no EQ; total 192.
            Call MyXML.Add_FourParameterAdd(GREEK_Sigma_CAP & ".F", "x", "LF.soil " & GREEK_Sigma_CAP & ".F", "h.soil", "", "+",
                                        "LF.water " & GREEK_Sigma_CAP & ".F", "water.net", "", "+", GREEK_Sigma_CAP & ".F", "h.surch", "", "+", "LF.eq F", "h.eq", "",
                                        Math.Round(TotalResistDrive, ROUNDF), MyI.UnitWL)


            'Time to find the length of the bottom line and whether or not it has reached a support.
            '=======================================================================================
            Dim MyRerth As New RT_Line
            ' The last support in GInd sets the far end of the base line. The foot of the back
            ' line (MSE_XEnd) sets the near end.
            Dim EndOfMSE As Integer = GInd.Count - 1
            Dim MSE_XEnd As Double = BackLine.xp(BackLine.np)
            Dim DistanceToSupport As Double = Math.Abs(DS.Supports(GInd(EndOfMSE)).X - MSE_XEnd)
            Dim dXgrid As Double = DS.PARATIE_Mesh
            ' The base is divided into segments of about one mesh spacing, with at least one
            ' segment. Assigning the Double to an Integer rounds it. Example: a distance of 7.3
            ' with a mesh of 0.5 gives 14.6, which rounds to 15 segments.
            Dim Retaining_triangle_sides As Integer = Math.Max(DistanceToSupport / dXgrid, 1)
            MyRerth.np = Retaining_triangle_sides

            Call Redim_RT_Line(MyRerth, MyN, True)
            Dim RES_MOMENT As Double = 0.0#
            ' The vertical friction force and moment at the back line come from the drive arrays
            ' filled in the first loop. The moment is made positive. Both values are written to
            ' the log.
            Dim RES_FORCE As Double = MSE_RTline_FY_MOM_FromValues(BackLine, MyN, 0, MSE_ElBot, RES_MOMENT, DS.Supports(GInd(EndOfMSE)).X, SXI_drive, SxJ_drive)
            RES_MOMENT = Math.Abs(RES_MOMENT)
            Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "v.res.friction", Math.Round(RES_FORCE, ROUNDF),
                                       " total vertical friction resistance at MSE edge")
            Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "v.res.friction", Math.Round(RES_MOMENT, ROUNDF),
                                      " total vertical friction moment resistance at MSE edge")

            'Before moving on re-diminsion the AntiSline.
            Dim AntiSline As New RT_Line
            ' AntiSline shares the base line's points but holds the soil found exactly at the base
            ' elevation. MyRerth holds the soil 0.01 below it. The base resistance later takes the
            ' lower of the two.
            AntiSline.np = MyRerth.np
            Call Redim_RT_Line(AntiSline, MyN, True)
            For J = 0 To MyRerth.np
                'Reset x and y coordinates of the bottom triangle.
                '=============================================================================
                MyRerth.xp(J) = DS.Supports(GInd(EndOfMSE)).X + (MSE_XEnd - DS.Supports(GInd(EndOfMSE)).X) * J / MyRerth.np
                ' The base points are evenly spaced from the support x at J=0 to MSE_XEnd at J=np,
                ' all at the base elevation. Example: support x 0, end x 6, np 3 gives x values 0,
                ' 2, 4, 6.
                MyRerth.yp(J) = MSE_ElBot

                AntiSline.xp(J) = MyRerth.xp(J)
                AntiSline.yp(J) = MyRerth.yp(J)

                'get the code at the bottom of each bottom triangle.
                '============================================================================
                Dim TestSoil As New Soil(False)
                Dim TestBoring As Boring = DS.BoringAtX(MyRerth.xp(J), MyN, MySoils, P3.Borings, P3, False)
                TestSoil = SoilAt_XYZ(MyN, MyRerth.xp(J), MyRerth.yp(J), ST, TestBoring, DS.MyWall(Windex),
                     MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                ' Friction angles are stored in radians, and cohesion is scaled by the project's
                ' ConvC factor. The i and j sides get identical values along the base.
                AntiSline.fri(J) = TestSoil.FR * Math.PI / 180.0#
                AntiSline.frj(J) = AntiSline.fri(J)
                AntiSline.ci(J) = TestSoil.c * DS.ProjectInfo.ConvC
                AntiSline.cj(J) = AntiSline.ci(J)
                AntiSline.SoilType(J) = TestSoil.SoilType

                Dim BC_Soil As New Soil(False)
                ' Sampling 0.01 below the base picks the soil beneath the sliding plane. At a
                ' layer boundary, this can differ from the soil found exactly at the base.
                BC_Soil = SoilAt_XYZ(MyN, MyRerth.xp(J), MyRerth.yp(J) - 0.01, ST, TestBoring, DS.MyWall(Windex),
                    MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                MyRerth.fri(J) = BC_Soil.FR * Math.PI / 180.0#
                MyRerth.frj(J) = MyRerth.fri(J)
                MyRerth.ci(J) = BC_Soil.c * DS.ProjectInfo.ConvC
                MyRerth.cj(J) = MyRerth.ci(J)
                MyRerth.SoilType(J) = BC_Soil.SoilType
                MyRerth.Kx(J) = BC_Soil.Kx
                MyRerth.gd(J) = BC_Soil.gd
                MyRerth.gt(J) = BC_Soil.gt

                'get the water table and the pore pressures.
                '==========================================================================================
                Dim MyWater As Double = Water_EL(MyN, GWT, MyRerth.xp(J), DS.MyWall(Windex).X, DS.Staging(0).S(MyN))
                ' Pore pressure and vertical effective stress at each base point feed the friction
                ' and normal-force sums below.
                MyRerth.up(J, MyN) = Water_UatXYZ(MyN, GWT, DS.MyWall(Windex), ST, ST, MyRerth.xp(J), MyRerth.yp(J), 0, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, Wres, P3)
                MyRerth.sve(J, MyN) = SVE_QUICK(MyN, MyRerth.xp(J), MyRerth.yp(J), TestBoring, MySoils, DS, True, tempUserCode, P3)
            Next

            'Next use SlopeStability approach to find the surcharge
            'on the top of the failure triangle.
            'This is the force PA based on sliding distance.
            '========================================================================
            Call ArraySetVal(MyRerth.IsAtBot, -1.0#)     'flag all to be at the bottom


            'X. Add restraint for horizontal EQ of the soil mass. These forces are also
            'present for vertical walls as well, but neglected.
            '===========================================================================
            Dim EQ_Horizontal_Mass_Force As Double = 0.0#
            Dim EQ_red_friction_by_Vertical_EQ As Double = 0.0#
            ' The inertia of the soil mass is added only when an earthquake drive was computed
            ' above.
            If HOR_EQ_Drive_MSE <> 0 Then

                Dim MyB As New SlidingSurface
                Dim Mysline As New SurfaceLine
                Dim Isline As Integer = -1
                ' The left-side outline starts at the top of the back line and keeps only points
                ' whose x increases. Its last point is dropped to the base elevation, and it
                ' closes at the larger base-end x, so the outline runs left to right.
                If DR_SIDE <= 0 Then
                    Mysline.AddPoint(BackLine.xp(0), BackLine.yp(0))
                    Isline += 1
                    For i1 = 1 To BackLine.xp.GetUpperBound(0)
                        If BackLine.xp(i1) > Mysline.PT(Isline).X Then
                            Isline += 1
                            Mysline.AddPoint(BackLine.xp(i1), BackLine.yp(i1))
                        End If
                    Next
                    ' Isline is reset to the actual last index of the outline, then used to set
                    ' that point's y to the base elevation.
                    Isline = Mysline.PT.GetUpperBound(0)
                    Mysline.PT(Isline).Y = MyRerth.yp(0)
                    Mysline.AddPoint(Math.Max(MyRerth.xp(0), MyRerth.xp(Retaining_triangle_sides)), MyRerth.yp(0))
                Else
                    ' The right-side outline starts with the base segment from lower to higher x.
                    ' It then walks the back line upward from its second-last point, appending
                    ' each point whose x exceeds the current last x.
                    ReDim Mysline.PT(1)
                    Mysline.PT(0).X = Math.Min(MyRerth.xp(0), MyRerth.xp(Retaining_triangle_sides))
                    Mysline.PT(1).X = Math.Max(MyRerth.xp(0), MyRerth.xp(Retaining_triangle_sides))
                    Mysline.PT(0).Y = MyRerth.yp(0)
                    Mysline.PT(1).Y = MyRerth.yp(0)
                    Isline = 1
                    For i1 = BackLine.xp.GetUpperBound(0) - 1 To 0 Step -1
                        If BackLine.xp(i1) > Mysline.PT(Isline).X Then
                            Isline += 1
                            Mysline.AddPoint(BackLine.xp(i1), BackLine.yp(i1))
                        End If
                    Next
                End If

                Dim GSURFv As New SlopePoint
                Dim gx As Double()
                Dim gy As Double()
                ' The ground surface arrays for the stage bound the slices from above, while
                ' Mysline bounds them from below.
                Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, gx, gy, True)

                Dim TempBoring As New Boring(False, False)
                ' The slice setup receives a boring filled from the project's boring at
                ' DS.BoringIndex.
                MOD_3D_Project.Project3D.Borings(DS.BoringIndex).CopyTo(TempBoring, False, False)
                Call MyB.SetSlicesCustomLimits(MyN, DR_SIDE, DS, TempBoring, MySoils, DS.SlopeSR(0), GSURFv, 5.0#, Windex, tempUserCode, False, gx, gy, DS.UseCustomLineMode, Mysline, False, False, 0.5, True, P3, False)
                ' The two slice sums come back unfactored. They are logged first, then both are
                ' multiplied by F_EQ.
                EQ_Horizontal_Mass_Force = MyB.SumSliceHorizontalSeismicForce
                EQ_red_friction_by_Vertical_EQ = MyB.SumSliceSeismicBaseShearChangeOnFrictionHorizontal

                Call MyXML.Add_SimpleEqual("F", "h.eq.mass.sls", Math.Round(EQ_Horizontal_Mass_Force, ROUNDF), " soil mass horizontal acceleration")
                Call MyXML.Add_SimpleEqual("t", "h.red.eq.mass.sls", Math.Round(EQ_red_friction_by_Vertical_EQ, ROUNDF),
                   " reduction in base friction due to vertical EQ acceleration")

                EQ_Horizontal_Mass_Force *= tempUserCode.S(0).F_EQ
                EQ_red_friction_by_Vertical_EQ *= tempUserCode.S(0).F_EQ
                Call MyXML.Add_TwoParameterMultiply("F", "h.eq.mass", "LF", "EQ",
                                                    "F", "h.eq.mass.sls", Math.Round(EQ_Horizontal_Mass_Force, ROUNDF), MyI.UnitWL)
                Call MyXML.Add_TwoParameterMultiply("t", "h.red.eq.mass", "LF", "EQ",
                                               "t", "h.red.eq.mass.sls", Math.Round(EQ_red_friction_by_Vertical_EQ, ROUNDF), MyI.UnitWL)

                ' The factored soil-mass inertia adds to the driving force. The friction reduction
                ' is applied to the resisting side further below.
                TotalResistDrive += EQ_Horizontal_Mass_Force
                Call MyXML.Add_TwoParameterAdd(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "F", "h.eq.mass", Math.Round(TotalResistDrive, ROUNDF), MyI.UnitWL)

            End If

            'Now add the line load horizontal force components.
            '======================================================================================================================
            Dim LoadFactorDetails As String = Nothing
            ' Only line loads active at stage MyN count. A load on this wall is always included.
            ' Any other load is included only when its x and elevation fall within the back line
            ' and base line. Each included load adds its Px times its load factor.
            If DS.LineLoads.Count > 0 Then
                For i1 = 0 To DS.LineLoads.Count - 1
                    If DS.LineLoads(i1).IsActive(MyN) = True Then
                        ' "And" evaluates both conditions; a load counts as on this wall only when
                        ' IsOnWall holds and its WallIndex equals Windex.
                        If DS.LineLoads(i1).IsOnWall = True And DS.LineLoads(i1).WallIndex = Windex Then
                            Dim Xtemp As Double
                            Xtemp = LoadFactor_LineLoad(MyN, DS.LineLoads(i1), i1, DS, ST, tempUserCode, SoilCase1, LoadFactorDetails, DR_SIDE, UseStandardFactorB, StandardFactor, vbTab)
                            TotalResistDrive += Xtemp * DS.LineLoads(i1).Px(MyN)
                            Call MyXML.Add_ThreeParameterMerge(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "", "+", "", "LF", "load", "",
                                "", Math.Round(DS.LineLoads(i1).Px(MyN), ROUNDF), "", "", "", Math.Round(TotalResistDrive, ROUNDF), " from line load on wall " & DS.LineLoads(i1).Name)
                        Else
                            If PointIsWithinMSElines(DS.LineLoads(i1).X, DS.LineLoads(i1).Z(MyN), BackLine, MyRerth, ST, DR_SIDE) = True Then
                                Dim Xtemp As Double
                                Xtemp = LoadFactor_LineLoad(MyN, DS.LineLoads(i1), i1, DS, ST, tempUserCode, SoilCase1, LoadFactorDetails, DR_SIDE, UseStandardFactorB, StandardFactor, vbTab)
                                TotalResistDrive += Xtemp * DS.LineLoads(i1).Px(MyN)
                                Call MyXML.Add_ThreeParameterMerge(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "", "+", "", "LF", "load", "",
                                "", Math.Round(DS.LineLoads(i1).Px(MyN), ROUNDF), "", "", "", Math.Round(TotalResistDrive, ROUNDF), " from line load within MSE " & DS.LineLoads(i1).Name)
                            End If
                        End If
                    End If
                Next
            End If

            'Pass surcharges to the failure triangle.
            '==============================================================
            Dim END_Point_Top As Boolean = False
            ' Surcharges are passed to both the back line and the base line. The base line's qy
            ' and QLy values are read by the base-resistance loop below.
            Call MSE_PassSurchargesToRTline(BackLine, MyN, ST, DS.MyWall(Windex), DS, P3, 1.0#, Wres, Windex, GWT, MySoils, tempUserCode,
                                            SoilCase1, UseStandardFactorB, StandardFactor, False, DR_SIDE, END_Point_Top)
            Call MSE_PassSurchargesToRTline(MyRerth, MyN, ST, DS.MyWall(Windex), DS, P3, 1.0#, Wres, Windex, GWT, MySoils, tempUserCode,
                                             SoilCase1, UseStandardFactorB, StandardFactor, False, DR_SIDE, END_Point_Top)

            Dim BasePFy As Double = 0.0#
            Dim BasePALTOT As Double = 0.0#
            ' The line load at the first base point adds its vertical force times tan of that
            ' point's friction angle.
            BasePFy += MyRerth.QLy(0, MyN) * Math.Tan(MyRerth.frj(0))
            ' For each base segment, CQ is average cohesion times length, and FQ is the trapezoid
            ' of tan(phi) times normal stress (sve+qy, clipped at zero). The lower of the two
            ' soils' totals is kept. Example: length 2, c 5, tan 0.5, stresses 80 and 100 give 10
            ' + 90 = 100.
            For i1 = 1 To MyRerth.np
                Dim DELX As Double = Math.Abs(MyRerth.xp(i1) - MyRerth.xp(i1 - 1))
                Dim CQ1 As Double = DELX * (0.5 * (MyRerth.cj(i1 - 1) + MyRerth.ci(i1)))
                Dim CQ2 As Double = DELX * (0.5 * (AntiSline.cj(i1 - 1) + AntiSline.ci(i1)))
                Dim FQ1 As Double = 0.5 * DELX * (Math.Tan(MyRerth.frj(i1 - 1)) * Math.Max(MyRerth.sve(i1 - 1, MyN) + MyRerth.qy(i1 - 1, MyN), 0) + Math.Tan(MyRerth.fri(i1)) * Math.Max(MyRerth.sve(i1, MyN) + MyRerth.qy(i1, MyN), 0))
                ' FQ2 uses the AntiSline friction angles with the base line's own normal stresses.
                Dim FQ2 As Double = 0.5 * DELX * (Math.Tan(AntiSline.frj(i1 - 1)) * Math.Max(MyRerth.sve(i1 - 1, MyN) + MyRerth.qy(i1 - 1, MyN), 0) + Math.Tan(AntiSline.fri(i1)) * Math.Max(MyRerth.sve(i1, MyN) + MyRerth.qy(i1, MyN), 0))

                BasePFy += Math.Min(CQ1 + FQ1, CQ2 + FQ2)

                'add the contribution of the line load.
                BasePFy += MyRerth.QLy(i1, MyN) * Math.Tan(Math.Min(MyRerth.fri(i1), AntiSline.fri(i1)))

                'add contribution to the base reaction on the MSE
                BasePALTOT += DELX * (Math.Max(MyRerth.sve(i1 - 1, MyN) + MyRerth.qy(i1 - 1, MyN), 0) + Math.Max(MyRerth.sve(i1, MyN) + MyRerth.qy(i1, MyN), 0)) * 0.5

                ' A nonzero line load at a base point is logged along with its x position.
                If MyRerth.QLy(i1, MyN) <> 0 Then
                    Call MyXML.Add_SimpleEqual("Base resistance increase due to line load Q", "ly", Math.Round(MyRerth.QLy(i1, MyN), ROUNDF + 1), MyI.UnitWL & " at x=" & Math.Round(MyRerth.xp(i1), 3))
                End If
            Next
            ' The average base friction angle is converted from radians to degrees and used only
            ' in the log.
            Dim MyAverageFR As Double = Array_FindAverage(MyRerth.fri)
            MyAverageFR = DEG(MyAverageFR)
            Call MyXML.Add_SimpleEqual(GREEK_PHI, "ave.base", Math.Round(MyAverageFR, 3), " deg, average base friction angle")
            Call MyXML.Add_SimpleEqual("N", "base", Math.Round(BasePALTOT, ROUNDF), MyI.UnitWL & " total vertical base reaction")

            ' The sign of qy on both lines is flipped only after the base sums, so the sums above
            ' use qy as the surcharge routine set it. The flipped lines are the ones stored in
            ' Wres at the end.
            Call ArrayDouble_Multiply(BackLine.qy, -1.0#)
            Call ArrayDouble_Multiply(MyRerth.qy, -1.0#)

            ' The base resistance is divided by the code sliding factor. Example: 120 with
            ' F_Sliding 1.5 gives 80.
            BasePFy = BasePFy * (1.0# / tempUserCode.S(0).F_Sliding)

            Call MyXML.Add_SimpleEqual("FS", "sliding", Math.Round(tempUserCode.S(0).F_Sliding, 3), " factor on sliding resistance per code")

            Call MyXML.Add_FractionSimple("t", "base", "", "t", "base", "", "", "FS", "sliding", "", "", Math.Round(BasePFy, ROUNDF), MyI.UnitWL & " ")

            'Add restraint for vertical movement.
            '=============================================================.
            BasePFy = (BasePFy + EQ_red_friction_by_Vertical_EQ)
            ' The factored reduction from vertical acceleration was added to the resistance just
            ' above. It is logged only when nonzero.
            If EQ_red_friction_by_Vertical_EQ <> 0 Then
                Call MyXML.Add_TwoParameterAdd("t", "base", "t", "base", "t", "h.red.eq.mass", Math.Round(BasePFy, ROUNDF), MyI.UnitWL & " adjusted for vertical eq. base shear")
            End If

            'Now I need tieback forces or other external
            'forces doing work.
            'first find the supports.
            '==============================================================
            Dim Suppl As New List(Of Integer)
            ' Mytyps is reused to collect the type-0 supports, tiebacks and props, on the same
            ' side.
            Mytyps.Clear()
            Mytyps.Add(0)   'tiebacks and props walls
            Suppl = DS.ReturnSupportList(Windex, Mytyps, MyN, True, True, DR_SIDE)
            If Suppl IsNot Nothing Then
                If Suppl.Count > 0 Then
                    For Each j In Suppl
                        ' Each support's horizontal resisting force on the soil block adds to the
                        ' base resistance.
                        Dim HOR_RESIST_SUPP As Double = MSE_SoilMassBlock_ResistingForce(DS.Supports(j), BackLine, MyRerth, MyN, DS, Windex, ST, DR_SIDE,
                                                                      MySoils, tempUserCode, EQ_CalculationDetailsForSlices, P3, True,
                                                                      ST.GravityWallSupportMoments)
                        Call MyXML.Add_SimpleEqual("F", "h.res.sup." & j,
                                               Math.Round(HOR_RESIST_SUPP, ROUNDF), " resisting horizontal support force (tieback etc.)")
                        BasePFy += HOR_RESIST_SUPP
                    Next
                    Call MyXML.Add_TwoParameterAdd("t", "base", "t", "base", GREEK_Sigma_CAP & ".F", "h.res.sup", Math.Round(BasePFy, ROUNDF), MyI.UnitWL & " ")
                End If
            End If


            'Now add footing horizontals that are on the MSE.
            '======================================================================================
            Dim FHOR As Double = MSE_FootingLoadFxComponentsWithin(BackLine, MyRerth, DS, MyN, P3.Footings, DR_SIDE, ST, P3, Wres, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor)

            ' The footing horizontal force adds to the drive as an absolute value, whatever its
            ' sign.
            TotalResistDrive = TotalResistDrive + Math.Abs(FHOR)
            If FHOR <> 0 Then
                Call MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "h.footings", Math.Round(FHOR, ROUNDF), " total horizontal footing load within MSE mass")
                Call MyXML.Add_TwoParameterAdd(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F",
                    "h.footings", Math.Round(TotalResistDrive, ROUNDF), MyI.UnitWL)
            End If

            'Make the safety factor.
            '=========================================================================================
            Dim SF2 As Double = 0.0#
            ' When the drive is zero, SF2 stays 0 and no lines are stored, so a 0 return marks a
            ' factor that could not be computed.
            If TotalResistDrive <> 0 Then
                SF2 = BasePFy / Math.Abs(TotalResistDrive)
                MyXML.Add_FractionSimple("FS", "mse.sliding", "", "t", "base", "", "", GREEK_Sigma_CAP & ".F", "x", "", "", Math.Round(SF2, 3), " MSE mass sliding safety factor")
                ' Stage, back line and base line are added to three parallel lists, so their
                ' entries line up by position.
                Wres.MSE_HasLines.Add(MyN)
                Wres.MSE_BackLine.Add(BackLine)
                Wres.MSE_BaseLine.Add(MyRerth)
            Else
                Call MyXML.Add_SimpleText("Total horizontal driving force is zero, safety factor cannot be computed")
            End If

            Return SF2
        End Function


    End Class

End Module
End Namespace
