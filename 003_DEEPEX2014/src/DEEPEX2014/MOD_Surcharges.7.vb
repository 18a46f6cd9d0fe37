Option Strict Off
Option Explicit On
Imports System.IO
Imports Networker.PipeClient
Imports Clipper2Lib
Imports Magick
Imports DeepEx2014
Imports Elegant.Ui
Imports DevExpress.XtraBars
Imports Networker
Imports Newtonsoft.Json
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables
Imports System.Reflection
Imports System.Drawing.Printing
Imports MathNet.Numerics
Imports TriangleNet.Meshing
Imports System.Security
Namespace DEEPEX2014
Partial Module MOD_Surcharges


    ''' <summary>
    ''' Triangular lateral pressure from a line load over the band Z2 &lt; MyEL &lt; Z1 (Z1 is the
    ''' upper elevation). Outside the band nothing is assigned, so the function returns 0. The peak
    ''' sits at mid-band and is sized so the triangle's area equals P·√Ka. Example: P=10, Z1=10,
    ''' Z2=6, Ka=0.25 gives Kamax=2·10·0.5/4=2.5 and zav=8. MyEL=8 returns 2.5 and MyEL=9 returns
    ''' 1.25, and the area is 0.5·4·2.5=5=10·0.5.
    ''' </summary>
    Private Function LineLoad_TrigPressSpring(ByRef P As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef MyEL As Double, ByRef SL As ModMain.SoilSpring, ByRef MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance) As Double
        If MyEL >= Z1 Then
        Else
            If MyEL > Z2 Then

                ' Coulomb Ka is used with a non-zero wall friction angle, with a vertical back
                ' (π/2) and a flat surface (0). With no friction it falls back to Rankine.
                Dim TAng As Double = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, SL.Fr(MyN))
                Dim KAmm, Kamax, zav As Double
                If TAng <> 0 Then
                    KAmm = Coulomb_Ka(SL.Fr(MyN), Math.PI / 2, 0, TAng, True, True)
                Else
                    KAmm = Rankine_Ka(SL.Fr(MyN), True)
                End If
                Kamax = 2 * P * Math.Sqrt(KAmm) / (Z1 - Z2)
                zav = (Z1 + Z2) * 0.5
                If MyEL >= zav Then
                    LineLoad_TrigPressSpring = 2 * (Z1 - MyEL) / (Z1 - Z2) * Kamax
                Else
                    LineLoad_TrigPressSpring = 2 * (MyEL - Z2) / (Z1 - Z2) * Kamax
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Spreads a strip surcharge down to the wall along lines at 45°+φ/2. It then spreads the load
    ''' evenly over the wider footprint and computes elastic vertical stress at each wall elevation
    ''' from the spread depth down to the active wall bottom. These stresses are handed to
    ''' Surcharge_ApplySVE_toQ and become lateral pressures on one side only.
    ''' </summary>
    Public Sub StripSurcharge_ElasticToVerticalThenKa(ByRef S1 As MOD_StripSurcharges.Surcharge,
                                        ByRef MyN As Integer,
                                          ByRef MyW As MOD_WallResults.WallResults,
                                          ByRef MyST As MOD_StageClass.Stage,
                                        ByRef LF As Double,
                                             ByRef DS As MOD_DesignSectionClass.DesignSection,
                                             ByRef MyB As MOD_BoringClass.Boring,
                                             ByRef MySoils As List(Of MODsoils.Soil),
                                             ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                             ByRef MyWi As MOD_WallTemplate.WallInstance,
                                             ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim MySurcharge As MOD_StripSurcharges.Surcharge
        ' A zero load factor, a surcharge inactive in this stage, or a load sitting on the wall
        ' adds nothing, so the routine returns before any work.
        If LF = 0 Then Exit Sub
        If S1.IsActive(MyN) = False Then Exit Sub
        If S1.IsOnWall Then Exit Sub

        MySurcharge = New MOD_StripSurcharges.Surcharge
        ' Changes go to a copy, so the caller's surcharge keeps its original geometry.
        S1.Copy(MySurcharge)

        Dim nUbound As Integer = MyW.RES.EL.GetUpperBound(0)
        ' One entry per wall elevation for each spring end and side. The side not loaded stays all
        ' zero.
        Dim TRI_LF(nUbound), TRI_LFI(nUbound), TRI_RF(nUbound), TRI_RRI(nUbound) As Double
        Dim Svar As New ModMain.Dpoint

        Dim x1, x2, G1, G2, G3 As Double
        Dim Ka1, Ka2 As MODsoils.Soil
        Dim BL As Double
        Dim UninflobisInf As Boolean

        Dim Z(1) As Double
        ' First check soils at lower end of surcharge face
        x1 = S1.x(0)
        Z(0) = S1.Z(0, MyN)
        ' φ is sampled at each end of the strip so each edge is projected with its own soil's
        ' failure angle.
        Ka1 = SoilAt_XYZ(MyN, x1, Z(0), DS, MyB, MySoils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
        ' Now check soils at upper end of surcharge face
        x2 = S1.x(1)
        Z(1) = S1.Z(1, MyN)
        Ka2 = SoilAt_XYZ(MyN, x2, Z(1), DS, MyB, MySoils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
        'Find top elevation of uninfluenced zone at +1
        If S1.x(1) <= MyW.RES.x Then
            'Find the x coordinate of surcharge when project to ground surface at -1
            G3 = S1.Z(1, MyN) - Math.Tan(Math.PI / 4 + Ka2.FR / 2) * (MyW.RES.x - S1.x(1))
            G2 = MyW.RES.x
            ' The outer edge is pushed outward along the same kind of line until it reaches depth
            ' G3. G1..G2 is then the spread footprint, ending at the wall.
            G1 = S1.x(0) - (S1.Z(0, MyN) - G3) / Math.Tan(Math.PI / 4 + Ka1.FR / 2)
            BL = G3
            UninflobisInf = True
            'At a wall vertical face
            Svar.X = MyW.RES.x
        Else
            ' Mirror case for a strip right of the wall. It projects from x(0) towards the
            ' right-side surface start and widens the strip to the right.
            G3 = S1.Z(0, MyN) - Math.Tan(Math.PI / 4 + Ka1.FR / 2) * (S1.x(0) - MyST.SurfaceR(0).X)
            G1 = MyW.RES.x
            G2 = S1.x(1) + (S1.Z(1, MyN) - G3) / Math.Tan(Math.PI / 4 + Ka2.FR / 2)
            BL = G3
            Svar.X = MyST.SurfaceR(0).X
        End If

        Dim B As Double = G2 - G1
        ' A spread depth at or below the active wall bottom means the load never reaches the
        ' retained height.
        If G3 <= MyST.WallBottomActive Then Exit Sub ' influential distance is BELOW the wall bottom

        'Construct the surcharge
        MySurcharge.X1 = G1
        MySurcharge.X2 = G2
        ' Both ends are set to G3 (BL), so the spread strip is level at the projected depth.
        MySurcharge.SetZ(0, G3, MyN)
        MySurcharge.SetZ(1, BL, MyN)

        'Convert to uniform (in x) equivalent elastic stress
        MySurcharge.Q(MyN).qZ1 = S1.Qz(0, MyN) * (S1.x(1) - S1.x(0)) / B
        MySurcharge.Q(MyN).qZ2 = S1.Qz(1, MyN) * (S1.x(1) - S1.x(0)) / B

        'Find the wall active bottom x-section
        Dim ibot As Integer = MOD_Walls.Find_iAtEL(MyW, G3)
        'Find the bottom of the wall
        Dim ibel As Integer = MOD_Walls.Find_iAtEL(MyW, MyST.WallBottomActive)

        MySurcharge.IsSurface = True

        'Set up the surface for the ground surface of this excavation stage
        Dim tempSurface As New MOD_StageClass.Stage
        ReDim tempSurface.SurfaceL(1)
        ReDim tempSurface.SurfaceR(1)
        tempSurface.SurfaceL(0).X = MyST.SurfaceL(0).X
        tempSurface.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X

        ' The surface is made level just above the spread load (1e-5 above the higher of G3 and
        ' the wall elevation there), so the stress routine sees the load lying on the ground.
        tempSurface.SurfaceL(0).Y = Math.Max(G3, MyW.RES.EL(ibot)) + 0.00001
        tempSurface.SurfaceL(1).Y = tempSurface.SurfaceL(0).Y

        tempSurface.SurfaceR(0).Y = tempSurface.SurfaceL(0).Y
        tempSurface.SurfaceR(1).Y = tempSurface.SurfaceL(0).Y

        tempSurface.SurfaceR(0).X = MyST.SurfaceR(0).X
        tempSurface.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
        'Ibot is index of first layer at excavation level, Ibel is index of layer containing wall bottom

        If UninflobisInf Then
            ' J-end stresses use nPoissonJ and I-end stresses use nPoissonI. In
            ' Surcharge_ApplySVE_toQ these feed QpresJ and QpresI in turn.
            For I = ibot To ibel
                Svar.Y = MyW.RES.EL(I)
                TRI_LF(I) = LF * MOD_DeepCalculator.SZ_StripLoad(MySurcharge, MyN, Svar, MyW.nPoissonJ(I), True, tempSurface, MyWi, P3)
                TRI_LFI(I) = LF * MOD_DeepCalculator.SZ_StripLoad(MySurcharge, MyN, Svar, MyW.nPoissonI(I), True, tempSurface, MyWi, P3)
            Next
            TRI_LFI(ibot) = 0 ' service pressures are zero at excacation level by definition
        Else
            For I = ibot To ibel
                Svar.Y = MyW.RES.EL(I)
                TRI_RF(I) = LF * MOD_DeepCalculator.SZ_StripLoad(MySurcharge, MyN, Svar, MyW.nPoissonJ(I), True, tempSurface, MyWi, P3)
                TRI_RRI(I) = LF * MOD_DeepCalculator.SZ_StripLoad(MySurcharge, MyN, Svar, MyW.nPoissonI(I), True, tempSurface, MyWi, P3)
            Next
            TRI_RRI(ibot) = 0 ' service pressures are zero at excacation level by definition
        End If

        ' Only ibot..ibel is passed. Elevations outside that range get no contribution.
        Surcharge_ApplySVE_toQ(MyW, MyN, MyST, TRI_LF, TRI_LFI, TRI_RF, TRI_RRI, ibot, ibel, MyWi)

    End Sub
    ''' <summary>
    ''' Turns vertical stress arrays into lateral spring pressures and adds them to the stage's
    ''' QpresI/QpresJ over indices iST..n inclusive. Each array must therefore reach index n.
    ''' Drive_PressureMethod picks the rule: 1 uses Ko, 8 uses Ka·Ko, and any other value uses Ka.
    ''' Left-side springs add pressure and right-side springs subtract it, so the two sides push in
    ''' opposite directions.
    ''' </summary>
    Public Sub Surcharge_ApplySVE_toQ(ByRef MyW As MOD_WallResults.WallResults,
                                      ByRef MyN As Integer,
                                      ByRef MyST As MOD_StageClass.Stage,
                                      ByRef SVL() As Double, ByRef SVLI() As Double,
                                      ByRef SVR() As Double, ByRef SVRI() As Double,
                                      ByRef iST As Integer, ByRef n As Integer,
                                      ByRef MyWi As MOD_WallTemplate.WallInstance)
        If MyST.Drive_PressureMethod = 1 Then
            For I = iST To n
                'Add spring pressure to line load pressure from surcharge for this state
                MyW.QpresI(I, MyN) += SurchargeOnSpringFromKoSV(MyW.SpLI(I), MyN, SVLI(I), MyWi)
                MyW.QpresJ(I, MyN) += SurchargeOnSpringFromKoSV(MyW.SpLJ(I), MyN, SVL(I), MyWi)
                MyW.QpresI(I, MyN) += -SurchargeOnSpringFromKoSV(MyW.SpRI(I), MyN, SVRI(I), MyWi)
                MyW.QpresJ(I, MyN) += -SurchargeOnSpringFromKoSV(MyW.SpRJ(I), MyN, SVR(I), MyWi)
            Next
        ElseIf MyST.Drive_PressureMethod = 8 Then ' ka*ko
            For I = iST To n
                'Add spring pressure to line load pressure from surcharge for this state
                MyW.QpresI(I, MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpLI(I), MyN, SVLI(I), MyWi, MyST)
                MyW.QpresJ(I, MyN) += SurchargeOnSpringFromKaKoSV(MyW.SpLJ(I), MyN, SVL(I), MyWi, MyST)
                MyW.QpresI(I, MyN) += -SurchargeOnSpringFromKaKoSV(MyW.SpRI(I), MyN, SVRI(I), MyWi, MyST)
                MyW.QpresJ(I, MyN) += -SurchargeOnSpringFromKaKoSV(MyW.SpRJ(I), MyN, SVR(I), MyWi, MyST)
            Next
        Else
            For I = iST To n
                'Add spring pressure to line load pressure from surcharge for this state
                MyW.QpresI(I, MyN) += SurchargeOnSpringFromKaSV(MyW.SpLI(I), MyN, SVLI(I), MyWi)
                MyW.QpresJ(I, MyN) += SurchargeOnSpringFromKaSV(MyW.SpLJ(I), MyN, SVL(I), MyWi)
                MyW.QpresI(I, MyN) += -SurchargeOnSpringFromKaSV(MyW.SpRI(I), MyN, SVRI(I), MyWi)
                MyW.QpresJ(I, MyN) += -SurchargeOnSpringFromKaSV(MyW.SpRJ(I), MyN, SVR(I), MyWi)
            Next
        End If
    End Sub

    Public Sub SurchargeApplyLateralFromVertical(ByRef MyW As MOD_WallResults.WallResults,
                                                     ByRef MyN As Integer,
                                                     ByRef ST As MOD_StageClass.Stage,
                                                     ByRef SVLI() As Double,
                                                     ByRef SVLJ() As Double,
                                                     ByRef SVRI() As Double,
                                                     ByRef SVRJ() As Double,
                                                     ByRef MyWi As MOD_WallTemplate.WallInstance)
        ' distributed aplication of earth pressure at rest
        Dim n As Integer = MyW.RES.EL.GetUpperBound(0)
        Surcharge_ApplySVE_toQ(MyW, MyN, ST, SVLJ, SVLI, SVRJ, SVRI, 0, n, MyWi)
    End Sub

    ''' <summary>
    ''' Strip surcharge by the CIRIA footing method. It finds the strip edge nearer the wall, the
    ''' clear distance to the wall face, the strip width and the soil friction at that edge. Footing
    ''' helpers turn these into a depth band (D to Bplus below the edge) and a stress Pn. Vertical
    ''' stresses are filled for the loaded side only and then passed on as lateral pressure.
    ''' </summary>
    Public Sub StripSurcharge_CiriaSP95_1993_MEthod(ByRef MyN As Integer,
                                           ByRef MyW As MOD_WallResults.WallResults,
                                           ByRef DS As MOD_DesignSectionClass.DesignSection,
                                           ByRef ST As MOD_StageClass.Stage,
                                           ByRef S As MOD_StripSurcharges.Surcharge,
                                           ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef LF As Double,
                                           ByRef MyWi As MOD_WallTemplate.WallInstance,
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim X1, Y1, Y2, MYwidth, H2, B1, Xtrue, Utilde, K1 As Double
        Dim LeftRight As Integer
        Dim CK1 As MODsoils.Soil
        Dim D, Bplus As Double
        Dim MyF As MOD_Footings.Footing
        Dim d_plus As Double
        Dim NewY1 As Double
        Dim SVA() As Double
        Dim SVB() As Double
        Dim SVC() As Double
        Dim SVD() As Double
        With S
            ' The default assumes the strip lies left of the wall, so x(1) is the near edge and
            ' Qz(1) is the near-edge load (both H2 and K1). B1 is the far-edge load.
            X1 = .x(1)
            Y1 = .Z(1, MyN)
            Y2 = .Z(0, MyN)

            H2 = .Qz(1, MyN)
            B1 = .Qz(0, MyN)

            K1 = .Qz(1, MyN)
            Utilde = Math.Abs(.x(1) - .x(0))
        End With
        LeftRight = -1
        Xtrue = MyW.RES.x

        ' A strip whose x(0) lies right of the wall is the mirror case. The near edge is x(0),
        ' distances are measured to the right-side surface start, and LeftRight=+1 sends the
        ' stresses to the right-side arrays.
        If S.x(0) > MyW.RES.x Then
            X1 = S.x(0)
            Y1 = S.Z(0, MyN)
            Y2 = S.Z(1, MyN)
            H2 = S.Qz(0, MyN)
            Xtrue = (ST.SurfaceR(0).X)
            LeftRight = +1
            B1 = S.Qz(1, MyN)
            K1 = S.Qz(0, MyN)
        End If
        MYwidth = Math.Abs(Xtrue - X1)
        ' Friction is sampled 0.01 below the near edge so the soil just under the load is used,
        ' not the material above it.
        CK1 = DS.SoilAt_XYZ_DS(MyN, X1, Y1 - 0.01, MySoils, tempUserCode, True, False, False, P3.Slabs, P3.Borings, P3)
        MyF = New MOD_Footings.Footing(False)
        D = MyF.CIRIA_METHOD_depthA(MYwidth, CK1.FR)
        If Y2 <> Y1 Then
            d_plus = (Y2 - Y1)
            ' A height difference between the edges shortens the effective width by
            ' d_plus·cos(45°+φ/2), with a floor of 0.1. Example: width 3, d_plus 1, φ=30° gives
            ' 3−1·0.5=2.5.
            Utilde -= d_plus * Math.Cos(Math.PI / 4 + CK1.FR / 2)
            Utilde = Math.Max(Utilde, 0.1)
        End If
        Bplus = MyF.CIRIA_METHOD_depthCD(MYwidth, Utilde, CK1.FR)
        Dim Pn As Double = MyF.CIRIA_Pn_Footing_Svo(H2, MYwidth, Utilde, D, Bplus, CK1.FR)
        ' The load factor scales only the stress value, not the depth band.
        If LF <> 1 Then Pn = Pn * LF
        Dim Ga As Double = DS.GroundElev(MyN, LeftRight)
        ' The band starts D below the near edge (NewY2) and ends Bplus below it (NewY1).
        Dim NewY2 As Double = Y1 - D
        NewY1 = Y1 - Bplus
        Dim nUbound As Integer = MyW.RES.EL.GetUpperBound(0)
        ReDim SVA(nUbound)
        ReDim SVB(nUbound)
        ReDim SVC(nUbound)
        ReDim SVD(nUbound)
        ' When the two edge loads differ, the overload that also takes K1 and B1 is used. When
        ' they are equal, only Pn is passed.
        If K1 <> B1 Then
            If LeftRight <= 0 Then
                MyF.CIRIA_SetSVinc(MyW, SVA, SVB, NewY2, NewY1, Pn, K1, B1)
            Else
                MyF.CIRIA_SetSVinc(MyW, SVC, SVD, NewY2, NewY1, Pn, K1, B1)
            End If
        Else
            If LeftRight <= 0 Then
                MyF.CIRIA_SetSVinc(MyW, SVA, SVB, NewY2, NewY1, Pn)
            Else
                MyF.CIRIA_SetSVinc(MyW, SVC, SVD, NewY2, NewY1, Pn)
            End If
        End If

        ' SVA/SVB are the left I/J stresses and SVC/SVD the right ones. The side not used stays
        ' all zero.
        SurchargeApplyLateralFromVertical(MyW, MyN, ST, SVA, SVB, SVC, SVD, MyWi)
    End Sub

    ''' <summary>
    ''' Minimum lateral surcharge. It builds a vertical stress from the driving-side soil's unit
    ''' weight and raises each spring end from the surcharge index to the excavation index to at
    ''' least that value's Ka pressure. Existing larger pressures are kept.
    ''' </summary>
    Public Sub NYC_DEP_MinSurcharge(ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallResults.WallResults,
                                    ByRef MyN As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of MODsoils.Soil),
                                    ByRef MyWi As MOD_WallTemplate.WallInstance)
        ' Min lateral surcharge of 300lb/Ft per Dep.pdf (bottom of page 100)
        Dim sur_lb_per_sqft As Double = 3
        If MyI.UnitSystem > 1 Then
            ' For UnitSystem above 1, the factor 3 is scaled by 0.3048.
            sur_lb_per_sqft *= 0.3048
        End If
        Dim iSur As Integer = MOD_Walls.Find_iSur(MyW, ST)
        ' A negative index from Find_iSur is clamped to the first elevation.
        iSur = Math.Max(iSur, 0)
        Dim iSoil As Integer = 1
        ' DR_Side 1 reads the soil on the right springs, and −1 or 0 on the left springs. Any
        ' other value keeps soil index 1.
        Select Case ST.DR_Side
            Case 1
                iSoil = MyW.SpRJ(iSur).SoilIndex(MyN)
            Case -1, 0
                iSoil = MyW.SpLJ(iSur).SoilIndex(MyN)
        End Select
        Dim sur As Double = MySoils(iSoil).gd * sur_lb_per_sqft * MyI.ConvG
        'Now apply the surcharge to q
        Dim iEXC As Integer = MOD_Walls.Find_iExc(MyW, ST)
        Dim exc As Double = ST.GetExcavationLevel()
        ' Nothing is applied when the excavation level is above the active wall top.
        If exc <= ST.WallTopActive Then
            If ST.DR_Side <= 0 Then
                MyW.QpresJ(iSur, MyN) = Math.Max(MyW.QpresJ(iSur, MyN), SurchargeOnSpringFromKaSV(MyW.SpLJ(iSur), MyN, sur, MyWi))
                For I = iSur + 1 To iEXC - 1
                    MyW.QpresI(I, MyN) = Math.Max(MyW.QpresI(I, MyN), SurchargeOnSpringFromKaSV(MyW.SpLI(I), MyN, sur, MyWi))
                    MyW.QpresJ(I, MyN) = Math.Max(MyW.QpresJ(I, MyN), SurchargeOnSpringFromKaSV(MyW.SpLJ(I), MyN, sur, MyWi))
                Next
                MyW.QpresI(iEXC, MyN) = Math.Max(MyW.QpresI(iEXC, MyN), SurchargeOnSpringFromKaSV(MyW.SpLI(iEXC), MyN, sur, MyWi))
            Else
                ' Right side: pressures are negative, so Math.Min applies the floor. Example:
                ' existing −2 against −3 becomes −3.
                MyW.QpresJ(iSur, MyN) = Math.Min(MyW.QpresJ(iSur, MyN), -SurchargeOnSpringFromKaSV(MyW.SpRJ(iSur), MyN, sur, MyWi))
                For I = iSur + 1 To iEXC - 1
                    MyW.QpresI(I, MyN) = Math.Min(MyW.QpresI(I, MyN), -SurchargeOnSpringFromKaSV(MyW.SpRI(I), MyN, sur, MyWi))
                    MyW.QpresJ(I, MyN) = Math.Min(MyW.QpresJ(I, MyN), -SurchargeOnSpringFromKaSV(MyW.SpRJ(I), MyN, sur, MyWi))
                Next
                MyW.QpresI(iEXC, MyN) = Math.Min(MyW.QpresI(iEXC, MyN), -SurchargeOnSpringFromKaSV(MyW.SpRI(iEXC), MyN, sur, MyWi))
            End If
        End If
    End Sub

    Partial Public Class UniformAreaSurcharge
        Public Name As String
        Public IsActive() As Boolean
        Public Z() As Double
        Public qZ() As Double
        ''' <summary>
        ''' Four plan corners. Elevation Z, load qZ and IsActive are kept per stage and indexed by
        ''' stage number.
        ''' </summary>
        Public X(), Y() As Double 'as floating point to ensure infinite or semi infinite extent and easier declarations:
        '_________________________________________________
        '|             X(1),Y(1)      X(0),Y(0)           |
        '                                               | 
        '|                                             | |
        '|                                             |  ==> d/dx
        '|                                             | |
        '|             X(2),Y(2)      X(3),Y(3)          |
        Public IsPerm As Boolean
        Public MyColor As System.Drawing.Color = System.Drawing.Color.Orange
        Public Windex As Integer 'Where in the list is it
        'the rest of the variables are computed:
        Public DetectPath As DetectionPath 'The path that will be drawn onscreen
        Public DetectPathPlan As New DetectionPath 'The path that will be drawn onscreen
        Public LOADTYPE As Integer = 0 'free(-1) or fixed is POSITIVE (0/1/2
        Public LoadIsGlobalOnly As Boolean = False
        ''' <summary>
        ''' Builds a square footprint of side DX centred on (X1,Y1) with corners 0 (+,−), 1 (+,+), 2
        ''' (−,+), 3 (−,−). Example: X1=10, Y1=5, DX=2 gives X=11,11,9,9 and Y=4,6,6,4. Z1 must hold
        ''' nST+1 entries. Every stage gets the same load q1, and the load is active from stage MyN
        ''' onward.
        ''' </summary>
        Public Sub New(ByVal MyN As Integer, ByVal nST As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1() As Double, ByVal q1 As Double, ByVal DX As Double, ByVal tempS As String)
            Name = tempS
            ReDim IsActive(nST)
            ReDim Z(nST)
            ReDim qZ(nST)
            ReDim Preserve X(0 To 3)
            ReDim Preserve Y(0 To 3)
            X(0) = X1 + DX * 0.5
            X(1) = X(0)
            X(2) = X1 - DX * 0.5
            X(3) = X(2)
            Y(0) = Y1 - DX * 0.5
            Y(1) = Y1 + DX * 0.5
            Y(2) = Y(1)
            Y(3) = Y(0)
            Dim I As Integer
            For I = 0 To nST
                Z(I) = Z1(I)
                qZ(I) = q1
            Next
            For I = MyN To nST
                IsActive(I) = True
            Next
            IsPerm = False ' if this is a segment on a permanent wall, it will not be erased when temporary props come out and when walls are erased.
            MyColor = System.Drawing.Color.Orange
        End Sub
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Shifts every corner by DX, DY. Any exception is caught and discarded.
        ''' </summary>
        Sub MoveCoordXY(ByVal DX As Double, ByVal DY As Double)
            Try
                Dim i As Integer
                For i = 0 To X.GetUpperBound(0)
                    X(i) += DX
                    Y(i) += DY
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Shifts the elevation either for stage MyN only or for every stage when MoveallB is set.
        ''' </summary>
        Sub MoveZ(ByRef DZ As Double, ByRef MyN As Integer, ByRef MoveallB As Boolean)
            Try
                If Not MoveallB Then
                    Z(MyN) += DZ
                Else
                    Dim i As Integer
                    For i = 0 To Z.GetUpperBound(0)
                        Z(i) += DZ
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Deep copies into U2: new arrays are allocated, so later edits to either object do not
        ''' affect the other. Z and qZ are sized from IsActive's bound, so all three per-stage
        ''' arrays are taken to be the same length. DetectPath, DetectPathPlan and LOADTYPE are not
        ''' assigned, so U2 keeps its own values for them.
        ''' </summary>
        Public Sub CopyTo(ByRef U2 As UniformAreaSurcharge)
            Try
                U2.Name = Name
                U2.IsPerm = IsPerm
                U2.MyColor = MyColor
                U2.Windex = Windex
                U2.LoadIsGlobalOnly = LoadIsGlobalOnly
                Dim n As Integer = IsActive.GetUpperBound(0)
                ReDim U2.Z(n)
                ReDim U2.qZ(n)
                ReDim U2.IsActive(n)
                Dim I As Integer
                For I = 0 To n
                    U2.IsActive(I) = IsActive(I)
                    U2.Z(I) = Z(I)
                    U2.qZ(I) = qZ(I)
                Next

                n = X.GetUpperBound(0)
                ReDim U2.X(n)
                ReDim U2.Y(n)
                For I = 0 To n
                    U2.X(I) = X(I)
                    U2.Y(I) = Y(I)
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Builds a new list of independent copies through CopyTo. The array overload returns
        ''' Nothing for a Nothing input.
        ''' </summary>
        Public Overloads Shared Function CloneList(ByRef L As List(Of UniformAreaSurcharge)) As List(Of UniformAreaSurcharge)
            Dim L2 As New List(Of UniformAreaSurcharge)
            For Each M In L
                Dim T As New UniformAreaSurcharge
                M.CopyTo(T)
                L2.Add(T)
            Next
            Return L2
        End Function
        Public Overloads Shared Function CloneList(ByRef L() As UniformAreaSurcharge) As UniformAreaSurcharge()
            If L Is Nothing Then Return Nothing
            Dim n As Integer = L.GetUpperBound(0)
            Dim L2(n) As UniformAreaSurcharge
            Dim I As Integer
            For I = 0 To n
                L2(I) = New UniformAreaSurcharge
                L(I).CopyTo(L2(I))
            Next
            Return L2
        End Function
        ''' <summary>
        ''' Writes name, IsPerm and Windex on one line, then the colour as ARGB. Next come the stage
        ''' upper bound, one line per stage (IsActive, Z, qZ), the corner upper bound and one line
        ''' per corner (X, Y), all separated by DIVS. An empty name is replaced in the object by a
        ''' single space, and a missing array is written as bound −1 with no rows.
        ''' </summary>
        Public Overloads Function ToString(ByVal DIVS As String) As String
            If Name = "" Then Name = " "
            ToString = Name & DIVS & IsPerm & DIVS & Windex & vbCrLf
            ToString &= MyColor.ToArgb & vbCrLf

            Dim n As Integer
            Try
                n = IsActive.GetUpperBound(0)
            Catch ex As Exception
                n = -1
            End Try

            ToString &= n & vbCrLf
            If n >= 0 Then
                Dim I As Integer
                For I = 0 To n
                    ToString &= IsActive(I) & DIVS & Z(I) & DIVS & qZ(I) & vbCrLf
                Next
            End If

            Try
                n = X.GetUpperBound(0)
            Catch ex As Exception
                n = -1
            End Try
            ToString &= n & vbCrLf
            If n >= 0 Then
                Dim I As Integer
                For I = 0 To n
                    ToString &= X(I) & DIVS & Y(I) & vbCrLf
                Next
            End If
        End Function

    End Class

End Module
End Namespace
