' Computes and stores the setup of a helical anchor: shaft section, helix plates, an optional
' circular concrete section, and the geotechnical pull-out capacity. Helical_GEOCAP picks one of
' three paths. It uses a user-entered capacity, or the torque-rating cap, or a plate-by-plate
' bearing sum. The bearing sum walks each plate position along the support axis and reads the
' soil, pore pressure and vertical effective stress there. It also builds a cylindrical-shear
' alternative between plates and can add grouted shaft friction. The lower of the two totals is
' returned, and QDES receives the factored design value. Copy duplicates plates and scalar
' properties onto another anchor.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Clipper2Lib

Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_SoilCodeA
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MODdxf


Namespace DEEPEX2014
Partial Module MOD_Helical
    Partial Public Class Helical_Anchor
        ''' <summary>
        ''' Section-type codes stored in SectionType; the constructor picks the pipe code.
        ''' </summary>
        Public Const SectionType_PIPE As Integer = 0
        Public Const SectionType_SS As Integer = 1
        Public Const SectionType_HollowSquare As Integer = 2

        ''' <summary>
        ''' Helix plates. When UseDifferentPlates is off, only element 0 is read, and it stands for
        ''' all Nhelix plates.
        ''' </summary>
        Public MyPlates As New List(Of Helical_Plate)
        ''' <summary>
        ''' When enabled, each plate's vertical effective stress is raised to at least LimitSVE
        ''' before computing bearing.
        ''' </summary>
        Public UseLimitingEffectiveStress As Boolean,
               LimitSVE As Double

        Public HelicalPlateConfigs As List(Of HelicalPlateConfiguration) = New List(Of HelicalPlateConfiguration)
        Public PlateShape As Integer = 0

        '2024-09-16
        Public HasExternalRC As Boolean = False
        ''' <summary>
        ''' Circular concrete section. The constructor sets it to a 24-unit diameter with matching
        ''' area and moment of inertia.
        ''' </summary>
        Public RC As New ConcreteSection(1)

        Public DetailedSection As ConcreteDetailedSection = New ConcreteDetailedSection()
        Public DetailedSectionYY As ConcreteDetailedSection = New ConcreteDetailedSection

        ''' <summary>
        ''' Sets a default pipe shaft with one plate. The perimeter follows the shaft diameter, for
        ''' example 2.375·π ≈ 7.46.
        ''' </summary>
        Public Sub New()
            Name = "Helical"
            MAN = " "
            TEL = " "
            WEB = " "
            Dp = 2.375
            Tp = 0.5
            SectionType = SectionType_PIPE
            MyPlates = New List(Of Helical_Plate)
            MyPlates.Add(New Helical_Plate)
            UseDifferentPlates = False
            Fy = 60
            QuT = 40
            Qshaft = 50
            kT = 10
            TorqueRating = 4
            HasMechanicalConnection = False
            QyMechanical = 0


            PerimeterUser = Dp * PI

            RC = New ConcreteSection(1)
            RC.H = 24
            ' Area of a full circle of diameter H: π·24²/4 ≈ 452.4.
            RC.A = PI * RC.H ^ 2 / 4
            RC.Ixx = PipeI(RC.H, RC.H / 2, 4)
            RC.Name = "CIDH"
            RC.ConcMatIndex = 0
            RC.RebarMatIndex = 0
            RC.nLbot = 6
            RC.nLtop = 6
            RC.Type = 4

        End Sub
        ''' <summary>
        ''' Upper index for looping over plates. It uses the explicit plate list when plates differ,
        ''' and otherwise Nhelix − 1.
        ''' </summary>
        Public Function NumberOfHelixPlatesZeroBased() As Integer
            If UseDifferentPlates Then
                Return MyPlates.Count - 1
            Else
                Return Nhelix - 1
            End If
        End Function

        ''' <summary>
        ''' Rebuilds H2's plate list with new plate objects filled by CopyTo, then assigns the
        ''' scalar properties. With On Error Resume Next, a failing assignment is skipped and the
        ''' rest still run. The function sets no return value.
        ''' </summary>
        Public Function Copy(ByVal H1 As Helical_Anchor, ByRef H2 As Helical_Anchor) As Object
            Dim I As Integer
            On Error Resume Next
            H2.MyPlates.Clear()
            For I = 0 To H1.MyPlates.Count - 1
                H2.MyPlates.Add(New Helical_Plate)
                H1.MyPlates(I).CopyTo(H2.MyPlates(I))

            Next
            H2.Name = H1.Name
            H2.MAN = H1.MAN
            H2.TEL = H1.TEL
            H2.WEB = H1.WEB
            H2.Dp = H1.Dp
            H2.Tp = H1.Tp
            H2.A = H1.A
            H2.I = H1.I
            H2.Sxx = H1.Sxx
            H2.Sxy = H1.Sxy
            H2.Zxx = H1.Zxx
            H2.r = H1.r
            H2.J = H1.J
            H2.Ty = H1.Ty
            H2.Tplastic = H1.Tplastic
            H2.UseDifferentPlates = H1.UseDifferentPlates
            H2.Nhelix = H1.Nhelix
            H2.InitialOffset = H1.InitialOffset
            H2.Fy = H1.Fy
            H2.Fu = H1.Fu
            H2.E = H1.E
            H2.QuT = H1.QuT
            H2.Qshaft = H1.Qshaft
            H2.DFRP = H1.DFRP
            H2.DFRC = H1.DFRC
            H2.UseLimitingEffectiveStress = H1.UseLimitingEffectiveStress
            H2.LimitSVE = H1.LimitSVE
            H2.UseSoilBonds = H1.UseSoilBonds
            H2.IncludeShaftFriction = H1.IncludeShaftFriction
            H2.ShaftIsGrouted = H1.ShaftIsGrouted
            H2.ShaftGroutDiameter = H1.ShaftGroutDiameter
            H2.kT = H1.kT
            H2.TorqueRating = H1.TorqueRating
            H2.UseTorqueRatingMethod = H1.UseTorqueRatingMethod
            H2.MyTB = H1.MyTB
            H2.ElasticModification = H1.ElasticModification
            H2.PerimeterUser = H1.PerimeterUser
        End Function


        ''' <summary>
        ''' Returns the ultimate geotechnical capacity and writes the design capacity into QDES.
        ''' Both the plate sum and the cylindrical total are divided by GammaBearing and GammaShaft
        ''' term by term. The method text is written into SP.CapGEOcalc(MyN) at the end.
        ''' </summary>
        Public Function Helical_GEOCAP(ByVal MyN As Integer, _
        ByRef ST As Stage, _
        ByRef MySTF As Stage, _
        ByRef H As Helical_Anchor, _
        ByRef MyW As WallInstance, _
        ByRef TB As Tieback, _
        ByRef SP As Support, _
        ByRef MyB As Boring, _
        ByRef GWT As MODwater.GroundWaterStageData, _
        ByVal MyU As Integer, _
        ByRef MySoils As List(Of Soil), _
        ByRef tempUserCode As General_SoilCode, _
        ByRef DS1 As DesignSection, _
        ByRef GammaBearing As Double, _
        ByRef GammaShaft As Double, _
        ByRef QDES As Double, _
        ByRef UseCustomLineMode As Boolean, _
        ByRef UseSlopeCodeB As Boolean, _
        ByRef Wres As WallResults, _
        ByRef P3 As Project3D_Deep) As Double
            Dim AngleRad As Double
            Dim PHI As Double
            Dim Kq As Double
            Dim QCYL As Double
            Dim QsShaft As Double
            Dim Nc As Double = 1
            Dim Nq As Double = Exp(PI * Tan(PHI)) * Kq
            Dim CAPGEOTIP As Double
            Dim CAPGEO As Double
            Dim RES As Double = 0
            Dim k As Integer
            Dim L As Double
            Dim AHOM As Double
            Dim MySoil As Soil
            Dim TN As Double, X0 As Double, Y0 As Double
            ' Plate spacing taken from the first plate; the uniform-plate path uses it for every
            ' gap.
            Dim DH As Double = H.MyPlates(0).S
            Dim DH1 As Double = H.MyPlates(0).Dh * DS1.ProjectInfo.ConvDX
            QDES = 0
            CAPGEO = 0
            Dim IndexPreviousPlate As Integer
            Dim QCYL_DES As Double, BEaPage As Double, QS_GEO As Double, tempTOT As Double
            Dim CS As String, tpw As String
            Dim Xs As Double, ZZS As Double
            Dim T0 As Double, U_water As Double, qClay As Double, CURR_SVE As Double, temp1 As Double
            Dim ALFATEMP As Double, lastCAPBEA As Double, BC_nextPlate As Double
            Dim MyS2() As Support

            ' A user-entered capacity bypasses every calculation, and QDES stays 0 on this path.
            If TB.UserGeoCap Then
                CAPGEO = TB.FmaxGEO
                CAPGEOTIP = TB.FmaxGEO
                RES = CAPGEO
                CS = " User geotech capacity"
                GoTo L99
            End If

            ' Torque path: capacity = kT·TorqueRating, capped at the summed plate limits Qs. With
            ' the defaults, 10·4 = 40.
            If H.UseTorqueRatingMethod Then
                CS = " Torque rating method"
                CAPGEO = H.kT * H.TorqueRating

                If Not H.UseDifferentPlates Then
                    tempTOT = H.MyPlates(0).Qs * H.Nhelix
                Else
                    For k = 0 To H.MyPlates.Count - 1
                        tempTOT += H.MyPlates(k).Qs
                    Next
                End If
                CAPGEO = Min(CAPGEO, tempTOT)    'RITORNA IL VALORE MINIMO AL Fmax della vite
                RES = CAPGEO
                QDES = CAPGEO / GammaBearing
                GoTo L99

            End If

            TN = Tan(SP.Angle * PI / 180)
            AngleRad = SP.Angle * PI / 180
            ' Backs off the full free-plus-fixed length from the support point along the anchor
            ' angle. This gives the anchor's far end, and plates are placed from here toward the
            ' head.
            X0 = SP.X - (SP.Lfix + SP.Lfree) * Cos(AngleRad)
            Y0 = SP.Z - (SP.Lfix + SP.Lfree) * Sin(AngleRad)

            ' Picks the water level on the retained side (Z) or the excavation side (Zexc),
            ' according to which side of the wall the far end lies on.
            If X0 <= MyW.X Then
                temp1 = ST.Water.Z
            Else
                temp1 = ST.Water.Zexc
            End If

            Dim CuF As Double = 1000
            Dim LuF As Double = 12
            ' Conversion factors for cohesion and length come from the project only when MyU is 2
            ' or more; otherwise fixed values are used.
            If MyU >= 2 Then
                CuF = P3.GeneralInfo.ConvC
                LuF = P3.GeneralInfo.ConvLD

            End If

            ' The effective helix area of plate 0 is used for every plate, even when plates
            ' differ.
            AHOM = H.MyPlates(0).AhelixEffective


            CS = "Bearing plate method"


            If H.UseLimitingEffectiveStress Then CS &= ", with limiting stress"

            Xs = X0 + H.InitialOffset * Cos(AngleRad)
            ZZS = Y0 + H.InitialOffset * Sin(AngleRad)

            ' One pass per plate. Bearing is added to CAPGEO and QDES, and from the second plate
            ' on, the soil cylinder between it and the previous plate is added to QCYL.
            For k = 1 To H.Nhelix


                If k > 1 Then
                    ' Differing plates advance by the previous plate's spacing. Uniform plates are
                    ' placed directly at InitialOffset + S·(k−1).
                    If H.UseDifferentPlates Then
                        IndexPreviousPlate = k - 1
                        DH = H.MyPlates(IndexPreviousPlate).S
                        Xs += DH * Cos(AngleRad)
                        ZZS += DH * Sin(AngleRad)
                    Else
                        Xs = X0 + (DH * (k - 1) + H.InitialOffset) * Cos(AngleRad)
                        ZZS = Y0 + (DH * (k - 1) + H.InitialOffset) * Sin(AngleRad)
                    End If


                End If

                MySoil = ModMain.SoilAt_XYZ(MyN, Xs, ZZS, ST, MyB, MyW, MySoils, tempUserCode, False, DS1, UseCustomLineMode, False, False, P3.Slabs, P3, 0)

                qClay = MySoil.c / CuF
                PHI = MySoil.FR * PI / 180
                ' Bearing factor from friction angle: Nq = 0.5·(12·φ)^(φ/54). For φ = 30°,
                ' 360^0.556 ≈ 26.3, so Nq ≈ 13.2. A φ of 0 gives Nq = 0.5·1 = 0.5.
                Nq = 0.5 * (MySoil.FR * 12) ^ (MySoil.FR / 54)
                Nc = 1

                U_water = MODwater.Water_UatXYZ(MyN, GWT, MyW, ST, MySTF, Xs, ZZS, MyW.Y, MyU, DS1.ProjectInfo, DS1, Wres, P3)
                ' A custom water surface overrides the water level at this plate; any error there
                ' leaves the earlier level in place.
                Try
                    If ST.Water.UseCustomSurface Then temp1 = MODwater.Y_water(MyN, ST.Water, Xs, MyW.X)
                Catch
                End Try
                CURR_SVE = MOD_DeepCalculator.SVE(P3.Slabs, MyN, Xs, ZZS, temp1, U_water, _
                ST, MyB, MyW, False, MyU, MySoils, DS1, True, UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                If H.UseLimitingEffectiveStress Then
                    CURR_SVE = Max(CURR_SVE, H.LimitSVE)
                End If

                ' Plate bearing = (9·c + Nq·σ'v)·A. For example, c = 0, Nq = 13.2, σ'v = 2 and A =
                ' 0.5 give 13.2.
                T0 = (9 * qClay + Nc * Nq * CURR_SVE) * AHOM 'EFFECTIVE STRESS


                ' Caps the bearing at the plate limit Qs of the plate indexed by
                ' IndexPreviousPlate.
                T0 = Min(T0, H.MyPlates(IndexPreviousPlate).Qs)

                BEaPage = T0 / GammaBearing
                CAPGEO = CAPGEO + T0
                QDES = QDES + BEaPage

                If H.Nhelix > 1 Then
                    If k > 1 Then
                        ' Cylinder diameter is the mean of this plate's and the prior plate's
                        ' diameters, converted by ConvDX.
                        DH1 = 0.5 * (H.MyPlates(IndexPreviousPlate).Dh + H.MyPlates(Max(IndexPreviousPlate - 1, 0)).Dh) * DS1.ProjectInfo.ConvDX
                        ' Side shear of the cylinder: π·D·spacing·(mean cohesion + mean
                        ' σ'v·tan(mean φ)). The means are taken over the previous and current
                        ' plates, which are remembered in the three variables below.
                        QsShaft = PI * DH1 * DH * (0.5 * (BC_nextPlate + qClay) + 0.5 * (lastCAPBEA + CURR_SVE) * Tan(0.5 * (ALFATEMP + PHI)))
                        QS_GEO = QsShaft / GammaShaft
                        QCYL += QsShaft
                        QCYL_DES += QS_GEO
                    End If
                    ALFATEMP = PHI
                    lastCAPBEA = CURR_SVE
                    BC_nextPlate = qClay

                End If

            Next k

            'shaft geometrey capacity
            If H.Nhelix > 1 Then
                ' The cylindrical mechanism also includes the last plate's bearing; with a single
                ' plate, that bearing is the whole alternative.
                QCYL += T0
                QCYL_DES += BEaPage
            Else
                QCYL = T0
                QCYL_DES = BEaPage
            End If

            ' -1 is the integer value of True. The tieback routine adds bond friction only when
            ' the plate zone length L is shorter than the fixed length.
            If IncludeShaftFriction = -1 Then
                CS &= ", includes shaft friction."



                L = DH * (H.Nhelix - 1) + H.InitialOffset
                If L < SP.Lfix Then

                    ReDim MyS2(0)

                    MyS2(0) = SP
                    MyS2(0).Lfix = L

                    ' Sets fields on the passed tieback so Tieback_CAPG treats the shaft as a
                    ' bonded length. It uses the grout diameter, or the bare shaft with adhesion
                    ' multipliers DFRP and DFRC in percent.
                    With TB
                        .UserGeoCap = False
                        If H.ShaftIsGrouted Then
                            .Dfix = H.ShaftGroutDiameter
                        Else

                            'We are inserting a Tieback Grouted to work as a shaft friction for the helical pile
                            .Dfix = H.Dp
                            .UseAdhesionFactors = True
                            .DFRmult = H.DFRP / 100
                            .UseDFR_mult = True
                            .UseC_mult = True
                            .Cmult = H.DFRC / 100

                        End If


                        CAPGEOTIP = MOD_DeepCalculator.Tieback_CAPG(MyN, _
                       MyS2(0), _
                       ST, _
                       GWT, MyW, MyB, 10, MyU, MySoils, tempUserCode, DS1, UseSoilBonds, TB, UseCustomLineMode, UseSlopeCodeB, tpw, Wres, P3)

                        CAPGEO = CAPGEO + CAPGEOTIP

                        QCYL += CAPGEOTIP

                        QCYL_DES += CAPGEOTIP / GammaShaft

                        QDES = QDES + CAPGEOTIP / GammaShaft
                    End With
                End If
            End If

            ' Capacity is the lesser of the individual-plate sum and the cylindrical-shear total,
            ' and the same rule applies to the design values.
            RES = Min(CAPGEO, QCYL)
            QDES = Min(QDES, QCYL_DES)

L99:
            Try
                SP.CapGEOcalc(MyN) = CS
            Catch
            End Try

            Return RES
        End Function 'Helical PLATE CAPacity

        ''' <summary>
        ''' Empirical torque factor kt = 16.243·d^(−0.561). Diameter and result are rescaled when
        ''' MyU is not unit set 1. For d = 2.375 the result is ≈ 10.0, the constructor default.
        ''' </summary>
        Public Function Estimate_Kt(ByRef Dshaft As Double, ByRef MyU As Integer) As Double
            Dim res As Double

            Dim X As Double
            Dim Lfactor As Double
            X = Dshaft

            Lfactor = 1

            If MyU <> 1 Then
                X *= UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx
                Lfactor = UnitConvert(0).L / UnitConvert(MyU - 1).L
            End If

            res = 16.243 * X ^ (-0.561)
            res *= 1 / Lfactor

            Return res
        End Function

    End Class
End Module
End Namespace
