Imports System.Math
Imports MathNet.Numerics.Distributions
Imports Microsoft.Win32
Imports DEEPEX2014.MOD_1D__FEM_Objects
Imports DEEPEX2014.MOD_MultiDrains
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_RadialDrains
Imports DEEPEX2014.MOD_3D_Project
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.MOD_ConcreteCode

Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Ultimate capacities are divided by FS in place at every node 0..Nd, so calling this twice on
    ''' the same results divides twice. Example: 600 / 1.5 = 400.
    ''' </summary>
    Public Sub Mcap_DIVIDE(MyN As Integer, ByRef MyW As WallResults, FS As Double, ByRef OptPassXML As Boolean, ByRef MyI As ProjectInformation)
        Dim i As Integer
        Dim CapL As Double
        Dim CapR As Double
        Dim myUpper As Integer
        If OptPassXML = False Then
            myUpper = MyW.Nd
            For i = 0 To myUpper
                MyW.RES.MultL(i, MyN) /= FS
                MyW.RES.MultR(i, MyN) /= FS
            Next i
        Else

            myUpper = MyW.Nd
            For i = 0 To myUpper
                ' The ultimate values must be captured before the division so the report can show
                ' both the ultimate and the design capacity.
                CapL = MyW.RES.MultL(i, MyN)
                CapR = MyW.RES.MultR(i, MyN)
                MyW.RES.MultL(i, MyN) /= FS
                MyW.RES.MultR(i, MyN) /= FS
                With MyW.RES.MyXML(i, MyN)
                    .Add_TwoParameterFractionExtended("Left side design moment capacity M", "cap.des.L", "M", "cap.ult.L", "", "FS", "", "", Math.Round(MyW.RES.MultL(i, MyN), MyI.RoundF), MyI.UnitF, Math.Round(CapL, MyI.RoundF), 1, 1, Math.Round(FS, 3))
                    .Add_TwoParameterFractionExtended("Right side design moment capacity M", "cap.des.R", "M", "cap.ult.R", "", "FS", "", "", Math.Round(MyW.RES.MultR(i, MyN), MyI.RoundF), MyI.UnitF, Math.Round(CapR, MyI.RoundF), 1, 1, Math.Round(FS, 3))
                End With

            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same in-place division by FS as the WallResults overload, applied to beam results.
    ''' </summary>
    Public Sub Mcap_DIVIDE(MyN As Integer, ByRef MyW As WallBeamResults, FS As Double, ByRef OptPassXML As Boolean, ByRef MyI As ProjectInformation)
        Dim i As Integer
        Dim CapL As Double
        Dim CapR As Double
        Dim myUpper As Integer
        If OptPassXML = False Then
            myUpper = MyW.Nd
            For i = 0 To myUpper
                MyW.MultL(i, MyN) /= FS
                MyW.MultR(i, MyN) /= FS
            Next i
        Else
            myUpper = MyW.Nd
            For i = 0 To myUpper
                CapL = MyW.MultL(i, MyN)
                CapR = MyW.MultR(i, MyN)
                MyW.MultL(i, MyN) /= FS
                MyW.MultR(i, MyN) /= FS
                With MyW.MyXML(i, MyN)
                    .Add_TwoParameterFractionExtended("Left side design moment capacity M", "cap.des.L", "M", "cap.ult.L", "", "FS", "", "", Math.Round(MyW.MultL(i, MyN), MyI.RoundF), MyI.UnitF, Math.Round(CapL, MyI.RoundF), 1, 1, Math.Round(FS, 3))
                    .Add_TwoParameterFractionExtended("Right side design moment capacity M", "cap.des.R", "M", "cap.ult.R", "", "FS", "", "", Math.Round(MyW.MultR(i, MyN), MyI.RoundF), MyI.UnitF, Math.Round(CapR, MyI.RoundF), 1, 1, Math.Round(FS, 3))
                End With

            Next i
        End If
    End Sub





    ''' <summary>
    ''' Plain concrete gets one capacity per node, used for both the left and right side.
    ''' </summary>
    ''' <summary>
    ''' Vinyl sheet pile wall: the published moment per unit length of the section (Mallow under a
    ''' service steel code, Mult otherwise, which the caller then divides by the wall factor) times
    ''' the wall spacing S at every node, and the moment stress check against it (10 when the
    ''' capacity is zero), as for the corrugated sheets.
    ''' </summary>
    Public Sub VinylSHEETWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal UseWallAxial As Boolean, ByRef MyP() As Double, ByVal MyU As Integer, ByRef DS As DesignSection,
                                        ByVal FS As Double, ByRef MyWsec As Wall, ByRef UNB As WallUnbracedLengthTemporary)
        Dim Mseg As Double = MyWsec.MyVinylSheet.Mult
        If SteelCodes(DS.MySteelCode).IsService Then Mseg = MyWsec.MyVinylSheet.Mallow
        Mseg *= MyWsec.S
        For N As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(N, MyN) Then Continue For
            MyW.MultL(N, MyN) = Mseg
            MyW.MultR(N, MyN) = Mseg
            If Mseg > 0 Then
                MyW.StressCheck(N, MyN) = Math.Abs(MyW.M(N, MyN)) / Mseg
                MyW.MyXML(N, MyN).Add_FractionOneByTwoExtended("Wall Stress check RAT", "M", "M", "xx", "", "Spacing", "wall", "", "M", "cap", "", Math.Round(MyW.StressCheck(N, MyN), 3), DS.ProjectInfo.UnitM, Math.Round(MyW.M(N, MyN), DS.ProjectInfo.RoundM), 1.0, 1.0, Math.Round(MyWsec.S, 3), 1, Math.Round(Mseg, DS.ProjectInfo.RoundM))
            Else
                MyW.StressCheck(N, MyN) = 10
                MyW.MyXML(N, MyN).Add_SimpleText("Moment capacity is zero, set stress check to 10")
            End If
            MyW.StressCheckM(N, MyN) = MyW.StressCheck(N, MyN)
        Next N
    End Sub
    ''' <summary>
    ''' Steel sheet pile wall: RbX * Fy * Sxx of the sheet per unit length (the plastic modulus
    ''' when the project uses it for sheet piles), in moment units as Sxx * Fy * ConvFY / ConvLD (as for the filled steel beams),
    ''' times the wall spacing S at every node, with the moment stress check against it (10 when
    ''' the capacity is zero). The caller divides by the wall factor for strength codes.
    ''' </summary>
    Public Sub SHEETWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                   ByRef MyWsec As Wall, ByRef SC As SoilCodeCase, ByRef UNB As WallUnbracedLengthTemporary, ByRef MyWinst As WallInstance)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Sx As Double = MyWsec.Sheet.Sxx
        If MOD_3D_Project.Project3D.UsePlasticSectionModulusForSheetPiles Then
            Sx = MyWsec.Sheet.Zxx
            If Sx <= 0 Then Sx = SheetPilePlasticSectionModulus(MyWsec.Sheet, MyI)
        End If
        Dim Fb As Double = SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel
        Dim Mseg As Double = Sx * Fb * MyI.ConvFY / MyI.ConvLD * MyWsec.S
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Steel soldier pile (no concrete reinforcement): RbX * Fy * Sxx of the pile beam (two
    ''' channels when UseDoubleChannel), in moment units as Sxx * Fy * ConvFY / ConvLD (as for the filled steel beams), per
    ''' pile at every node, with the moment stress check against it (10 when the capacity is
    ''' zero). The caller divides by the wall factor for strength codes.
    ''' </summary>
    Public Sub SPWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                ByRef MyWsec As Wall, ByRef MyI As ProjectInformation, ByRef SC As SoilCodeCase, ByRef UNB As WallUnbracedLengthTemporary)
        Dim Sx As Double = MyWsec.Beam.Sxx
        If MyWsec.UseDoubleChannel Then Sx *= 2
        Dim Fb As Double = SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel
        Dim Mseg As Double = Sx * Fb * MyI.ConvFY / MyI.ConvLD
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Steel beams set in unreinforced concrete (soldier pile and tremie concrete, unreinforced
    ''' secant or tangent piles): the bending capacity is that of the steel beams alone, as
    ''' SPWALL_Mcapacity gives it; the plain concrete is not counted.
    ''' </summary>
    Public Sub SPTC_WALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                   ByRef MyWsec As Wall, ByRef SC As SoilCodeCase, ByRef UNB As WallUnbracedLengthTemporary)
        SPWALL_Mcapacity(MyN, MyW, ST, MyP, DS, FS, MyWsec, DS.ProjectInfo, SC, UNB)
    End Sub
    ''' <summary>
    ''' Passes the moment capacity Mseg to every node of the wall used in stage MyN, with the
    ''' section modulus, bending strength and capacity in the report, and the moment stress check
    ''' against it (10 when the capacity is zero).
    ''' </summary>
    Private Sub SetSteelWallMcap(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal Sx As Double, ByVal Fb As Double, ByVal Mseg As Double, ByRef MyI As ProjectInformation)
        For N As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(N, MyN) Then Continue For
            MyW.MultL(N, MyN) = Mseg
            MyW.MultR(N, MyN) = Mseg
            With MyW.MyXML(N, MyN)
                .Add_SimpleEqual("S", "xx", Math.Round(Sx, MyI.RoundSX), MyI.UnitSxx)
                .Add_SimpleEqual("F", "b", Math.Round(Fb, 3), MyI.UnitFy)
                .Add_SimpleEqual("M", "cap", Math.Round(Mseg, MyI.RoundM), MyI.UnitM)
            End With
            If Mseg > 0 Then
                MyW.StressCheck(N, MyN) = Math.Abs(MyW.M(N, MyN)) / Mseg
            Else
                MyW.StressCheck(N, MyN) = 10
                MyW.MyXML(N, MyN).Add_SimpleText("Moment capacity is zero, set stress check to 10")
            End If
            MyW.StressCheckM(N, MyN) = MyW.StressCheck(N, MyN)
        Next N
    End Sub
    ''' <summary>
    ''' Combined sheet pile wall (king piles with sheets, no concrete fill counted): RbX * Fy * Sxx
    ''' of the combined system per unit length, times the wall spacing S.
    ''' </summary>
    Public Sub COMBINEDSHEETWALL_Mcapacity(ByVal MyN As Integer, ByRef MyWsec As Wall, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                           ByRef MyW As WallBeamResults, ByRef SC As SoilCodeCase, ByRef UNB As WallUnbracedLengthTemporary, ByRef MyWinst As WallInstance)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Sx As Double = MyWsec.CombinedSheet.Sxx
        Dim Fb As Double = SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel
        Dim Mseg As Double = Sx * Fb * MyI.ConvFY / MyI.ConvLD * MyWsec.S
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Steel plate wall: plate of thickness W over the width S with the plate steel's bending
    ''' strength Fb times RbX, in the units of the plate shear check (VSPsteelPlate_Wall):
    ''' M = Fb * RbX * ConvFY * (S*ConvLD) * (W*ConvLD)^2 / 6 / ConvLD.
    ''' </summary>
    Public Sub STEELPLATEWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                        ByRef MyWsec As Wall, ByRef SC As SoilCodeCase, ByRef UNB As WallUnbracedLengthTemporary, ByRef MyWinst As WallInstance)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Sx As Double = (MyWsec.S * MyI.ConvLD) * (MyWsec.W * MyI.ConvLD) ^ 2 / 6
        Dim Fb As Double = MOD_3D_Project.Project3D.Steel(MyWsec.SteelMatIndex).Fb * SteelCodes(DS.SteelCodeIndex).RbX
        Dim Mseg As Double = Fb * MyI.ConvFY * Sx / MyI.ConvLD
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Timber sheet wall: boards of thickness W over the width S with the timber's bending
    ''' strength Fb, in the units of the timber shear check (VSPtimber_Wall):
    ''' M = Fb * ConvFY * (S*ConvLD) * (W*ConvLD)^2 / 6 / ConvLD.
    ''' </summary>
    Public Sub TIMBERSHEETWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                         ByRef MyWsec As Wall, ByRef P3 As Project3D_Deep, ByRef UNB As WallUnbracedLengthTemporary)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Sx As Double = (MyWsec.S * MyI.ConvLD) * (MyWsec.W * MyI.ConvLD) ^ 2 / 6
        Dim Fb As Double = P3.Timber(MyWsec.TimberMatIndex).Fb
        Dim Mseg As Double = Fb * MyI.ConvFY * Sx / MyI.ConvLD
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Timber soldier piles: a round pile of diameter W (class 33) or, with IsRect, a rectangular
    ''' timber section W deep over the width S (class 42), with the timber's bending strength Fb,
    ''' in the units of the timber shear check (VSPtimber_Wall).
    ''' </summary>
    Public Sub SPWALLtimber_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                      ByRef MyWsec As Wall, ByRef P3 As Project3D_Deep, ByVal IsRect As Boolean, ByRef UNB As WallUnbracedLengthTemporary)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        Dim Sx As Double = Math.PI * (MyWsec.W * MyI.ConvLD) ^ 3 / 32
        If IsRect Then Sx = (MyWsec.S * MyI.ConvLD) * (MyWsec.W * MyI.ConvLD) ^ 2 / 6
        Dim Fb As Double = P3.Timber(MyWsec.TimberMatIndex).Fb
        Dim Mseg As Double = Fb * MyI.ConvFY * Sx / MyI.ConvLD
        SetSteelWallMcap(MyN, MyW, Sx, Fb, Mseg, MyI)
    End Sub
    ''' <summary>
    ''' Unreinforced secant wall with steel beams in the primary piles and reinforced secondary
    ''' piles: the secondary piles are rated by SecantPile_2ndReinf_Mcapacity and the steel beams
    ''' (RbX * Fy * Sxx, divided by FS as that routine divides its own) are added to both
    ''' capacities; the moment stress check is then taken against the sum.
    ''' </summary>
    Public Sub SECANT_BEAM_REINF_WALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef ST As Stage, ByRef MyP() As Double, ByRef DS As DesignSection, ByVal FS As Double,
                                                ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef CC As ConcreteCode, ByRef MyWsec As Wall, ByRef PHI_GFRP As Double,
                                                ByRef P3 As Project3D_Deep, ByRef UNB As WallUnbracedLengthTemporary)
        Dim MyI As ProjectInformation = DS.ProjectInfo
        SecantPile_2ndReinf_Mcapacity(MyN, MyW, MyP, MCONC, MREB, DS, CC, FS, MyWsec, PHI_GFRP, P3)
        Dim Mbeam As Double = MyWsec.Beam.Sxx * SteelCodes(DS.MySteelCode).RbX * MyWsec.FySteel * MyI.ConvFY / MyI.ConvLD / FS
        For N As Integer = 0 To MyW.Nd
            If MyW.DoNotUseBaseWall(N, MyN) Then Continue For
            MyW.MultL(N, MyN) += Mbeam
            MyW.MultR(N, MyN) += Mbeam
            MyW.MyXML(N, MyN).Add_SimpleEqual("M", "cap.beam", Math.Round(Mbeam, MyI.RoundM), MyI.UnitM)
            Dim Mcap As Double = Math.Min(MyW.MultL(N, MyN), MyW.MultR(N, MyN))
            If Mcap > 0 Then
                MyW.StressCheckM(N, MyN) = Math.Abs(MyW.M(N, MyN)) / Mcap
            Else
                MyW.StressCheckM(N, MyN) = 10
            End If
            MyW.StressCheck(N, MyN) = Math.Max(MyW.StressCheck(N, MyN), MyW.StressCheckM(N, MyN))
        Next N
    End Sub
    Public Sub Mcapacity_PlainWall(ByRef MyN As Integer, ByRef MyW As WallBeamResults, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef MyWsec As Wall, ByRef MyXML As MyXML_Result)
        Try
            Dim i As Integer, mcap As Double, Ec As Double, MyA As Double
            Dim FtensionAllowable As Double, FcompAllowable As Double, ACT_WT_CONC_D As Double, ACT_WT_H2O As Double
            Dim myLTConc As Boolean

            ' Elastic section modulus Ixx / (H/2). Example: Ixx = 0.0833, H = 1 gives 0.1667.
            MyA = MyWsec.Diaphragm(0).Ixx / (MyWsec.Diaphragm(0).H * 0.5R)
            Ec = MyWsec.Diaphragm(0).A
            FcompAllowable = MyWsec.Fc
            Dim subXML As New MyXML_Result

            If MyWsec.PlainConcreteCodeMode = 1 Then
                'ACI 318 code
                ACT_WT_CONC_D = Project3D.Concrete(MyWsec.ConcMatIndex).g
                ACT_WT_H2O = MODwater.WaterSetDensity(0, MyI)
                myLTConc = False
                FtensionAllowable = 0.6R * RCsolver.ACI_318_fcTension(MyWsec.Fc, MyI, MyXML)
                FcompAllowable = FcompAllowable * 0.6R
                ' Concrete lighter than 2.25 times the water unit weight is treated as
                ' lightweight, and both allowables are scaled by 0.75. Example: water 9.81 gives a
                ' threshold of 22.07.
                If ACT_WT_CONC_D < (ACT_WT_H2O * 2.25R) Then
                    FtensionAllowable *= 0.75
                    FcompAllowable *= 0.75
                    myLTConc = True
                End If
                If Not MyXML Is Nothing Then
                    With subXML
                        .Add_SimpleText("Unreinforced concrete wall capacity per ACI 318-19 using concrete " & GREEK_PHI)
                        If myLTConc = True Then
                            Call .Add_SimpleEqual(GREEK_Lamda, "", "0.75", "light weight concrete")
                        Else
                            Call .Add_SimpleEqual(GREEK_Lamda, "", "1", "normal weight concrete")

                        End If
                        Call .Add_SimpleEqual(GREEK_PHI & "f", "t.des", "0.6 " & GREEK_Lamda & " fc.tension = " & Math.Round(FtensionAllowable, MyI.RoundF + 1), MyI.UnitFy)
                        Call .Add_SimpleEqual(GREEK_PHI & "f", "c.des", "0.6 " & GREEK_Lamda & " fc = " & Math.Round(FcompAllowable, MyI.RoundF + 1), MyI.UnitFy)
                    End With
                End If
            Else
                ' FcTP is a percentage of Fc. Example: FcTP = 10 and Fc = 4000 give 400. In this
                ' mode compression stays at the full Fc with no 0.6 factor.
                FtensionAllowable = MyWsec.FcTP * MyWsec.Fc / 100R
                If Not MyXML Is Nothing Then
                    With subXML
                        .Add_SimpleText("Unreinforced concrete wall capacity directly from material tension strength: ")
                        Call .Add_SimpleEqual("f", "t.des", Math.Round(MyWsec.FcTP / 100R, 2) & " fc = " & Math.Round(FtensionAllowable, MyI.RoundF + 1), MyI.UnitFy)
                        Call .Add_SimpleEqual("f", "c.des", Math.Round(FcompAllowable, MyI.RoundF + 1), MyI.UnitFy)
                    End With
                End If

            End If


            ' The loop runs to the upper bound of MultL, not to Nd.
            For i = 0 To MyW.MultL.GetUpperBound(0)

                ' The shared header rows go into each node's report ahead of that node's own
                ' capacity rows.
                Call MyW.MyXML(i, MyN).MyRow.AddRange(subXML.MyRow)

                ' Capacity depends on the axial force P at each node, so it changes along the
                ' wall.
                mcap = Mod_Concrete.PlainConcrete_Mcap(MyA, Ec, MyW.P(i, MyN), FtensionAllowable, FcompAllowable, MyU, MyI, MyW.MyXML(i, MyN))
                MyW.MultL(i, MyN) = mcap
                MyW.MultR(i, MyN) = mcap
            Next i

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Area, inertia and moduli are scaled by MySpacing, turning per-width sheet properties into
    ''' one equivalent beam.
    ''' </summary>
    Public Function ReturnEquivalentBeamFromSheetPile(ByRef MySheet As SheetPile, ByRef Esteel As Double, ByRef FySteel As Double, ByRef MySpacing As Double, ByRef MyI As ProjectInformation, Optional AllowPlasticZxx As Boolean = False) As SteelBeam
        Dim S As New SteelBeam
        S.Type = 1
        S.IsCustom = False
        S.A = MySheet.A * MySpacing
        S.bf = MySheet.b * 0.66     '2/3 of a Z sheet
        S.tf = MySheet.Tf
        ' With no flange thickness, a thickness of A / (1.5 * ConvLD) is estimated so that T and k
        ' are not built on zero.
        If MySheet.Tf = 0 Then S.tf = MySheet.A / (1.5 * MyI.ConvLD)
        S.D = MySheet.h
        S.T = S.D - 2 * S.tf
        S.tP = MySheet.Tf
        If MySheet.Tf = 0 Then S.tP = MySheet.A / (1.5 * MyI.ConvLD)
        S.E = Esteel
        S.Ixx = MySheet.Ixx * MySpacing
        S.Iyy = S.Ixx
        S.J = S.Ixx * 2
        S.E = Esteel
        S.IsComposite = False
        S.W = 0
        ' The elastic modulus is used unless AllowPlasticZxx is set. A plastic Zxx that is not
        ' positive is computed from the sheet.
        S.Zxx = MySheet.Sxx * MySpacing
        If AllowPlasticZxx = True Then
            If MySheet.Zxx <= 0 Then
                S.Zxx = SheetPilePlasticSectionModulus(MySheet, MyI) * MySpacing
            Else
                S.Zxx = MySheet.Zxx * MySpacing
            End If
        End If

        ' The sheet is treated as symmetric, so weak-axis values copy the strong-axis ones.
        S.Zyy = S.Zxx
        S.Fy = FySteel
        S.k = S.tf
        ' The warping constant has units of length^6, so the unit ratio is raised to the sixth
        ' power.
        S.Cw = 10000000.0 * MySpacing
        If MyI.UnitSystem >= 2 Then
            S.Cw *= (MOD_UnitConversions.UnitConvert(0).Dx / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).Dx) ^ 6
        End If
        Try
            ' Ixx/A is the same per unit width as per spacing, so the unscaled values are used
            ' here.
            S.rX = Math.Sqrt(MySheet.Ixx / MySheet.A)
        Catch ex As Exception
            S.rX = 0
        End Try
        S.rY = S.rX
        S.rT = S.rX
        S.Sxx = MySheet.Sxx * MySpacing
        S.Syy = MySheet.Sxx * MySpacing
        S.tf = MySheet.Tf
        S.tw = MySheet.Tw
        If S.tw = 0 Then S.tw = MySheet.A / (1.5 * MyI.ConvLD)
        S.W = MySheet.W * MySpacing
        S.J = 2 * S.Ixx
        Return S
    End Function


    Public Sub AdjustSteelBeamPropertiesForFilledRC(ByRef S As SteelBeam, ByRef c As ConcreteSection, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation, OptSetPlasticElasticMomentStrengths As Boolean, ByRef MyC As ConcreteCode,
                                                    ByRef MCAPEL_CONC_L As Double, ByRef MCAPEL_CONC_R As Double, ByRef MCAPELY_CONC_L As Double, ByRef MCAPELY_CONC_R As Double, OptPassConcreteMomentCapsToBeam As Boolean, OptMomentDirection As Boolean)
        Dim Phi As Double
        Dim SkipPlasticCalc As Boolean
        Dim MyBeam As New SteelBeam
        Dim ML As Double, MR As Double, MT As Double, Mb As Double
        Dim Mel_L_XX As Double
        Dim Mel_R_XX As Double
        Dim Mel_L_YY As Double
        Dim Mel_R_YY As Double
        Dim Mpl_L_XX As Double
        Dim Mpl_R_XX As Double
        Dim Mpl_L_YY As Double
        Dim Mpl_R_YY As Double

        ' The concrete core diameter is D minus two wall thicknesses, with a circular area.
        ' Example: D = 600, tP = 12 gives H = 576 and A ≈ 260,576.
        c.H = S.D - S.tP * 2
        c.A = Math.PI * 0.25 * (c.H ^ 2)
        S.Asr = c.ReturnTotalLongBarArea
        S.Ac = c.ReturnNetConcreteArea(S.Asr, MCONC, MREB, MyI)
        S.fc = MCONC(c.ConcMatIndex).Fc
        S.Ec = MCONC(c.ConcMatIndex).E
        S.Erebar = MREB(c.RebarMatIndex).E
        S.FyRebar = MREB(c.RebarMatIndex).Fb

        '7/23/14
        If OptSetPlasticElasticMomentStrengths = True Then
            '***************************************************************************************************************************
            'get elastic strengths  and plastic strengths
            '***************************************************************************************************************************

            Phi = 0.9R
            ' Phi comes from the code. For gamma-based codes it is 1/gSteel, so gSteel = 1.15
            ' gives 0.87.
            If MyC.UsesGamma = False Then Phi = MyC.Fb Else Phi = 1 / MyC.gSteel

            MyBeam = S

            Dim myTempC As New ConcreteSection(0)
            c.Copy(myTempC)
            ' SkipPlasticCalc is passed by value and stays True, so the Mpl outputs are not
            ' computed.
            SkipPlasticCalc = True

            Call ConcreteWallSectionGetElasticPlasticStrengthsAtZeroAxial(myTempC, 0, True, True, True, 0, True, 1, MCONC, MREB, MyI, MyC, Mel_L_XX, Mel_R_XX, Mpl_L_XX, Mpl_R_XX, SkipPlasticCalc:=SkipPlasticCalc)

            ' The smaller side governs, so the capacity holds in either bending direction.
            ML = System.Math.Min(Mel_L_XX, Mel_R_XX)
            ML = ML / Phi
            ' add steel
            MCAPEL_CONC_L = Math.Abs(Mel_L_XX / Phi)
            MCAPEL_CONC_R = Math.Abs(Mel_R_XX / Phi)

            If SkipPlasticCalc = True Then
                Mb = ML
                ' Steel yield moment S*Fy and plastic moment Z*Fy are both added on top of the
                ' same concrete elastic moment. Fy is converted with ConvFY and divided by ConvLD
                ' to give moment units.
                ML += MyBeam.Sxx * MyBeam.Fy * MyI.ConvFY / MyI.ConvLD
                Mb += MyBeam.Zxx * MyBeam.Fy * MyI.ConvFY / MyI.ConvLD
            Else
                Mb = Math.Min(Mpl_L_XX, Mpl_R_XX) / Phi
            End If
            S.Mpls_xx = Mb
            S.Mel_xx = ML


            ' An angle of 90 gives the weak-axis moments.
            Call ConcreteWallSectionGetElasticPlasticStrengthsAtZeroAxial(myTempC, 90, True, True, True, 0, True, 1, MCONC, MREB, MyI, MyC, Mel_L_YY, Mel_R_YY, Mpl_L_YY, Mpl_R_YY, SkipPlasticCalc:=SkipPlasticCalc)
            MT = Math.Min(Mel_L_YY, Mel_R_YY)
            MT = MT / Phi
            Mb = Math.Min(Mpl_L_YY, Mpl_R_YY)
            Mb = Mb / Phi
            ' add steel
            MCAPELY_CONC_L = Math.Abs(Mel_L_YY / Phi)
            MCAPELY_CONC_R = Math.Abs(Mel_R_YY / Phi)

            If SkipPlasticCalc = True Then
                Mb = MT
                MT += MyBeam.Syy * MyBeam.Fy * MyI.ConvFY / MyI.ConvLD
                Mb += MyBeam.Zyy * MyBeam.Fy * MyI.ConvFY / MyI.ConvLD
            Else
                Mb = Math.Min(Mpl_L_YY, Mpl_R_YY) / Phi
            End If
            S.Mpls_yy = Mb
            S.Mel_yy = MT
        Else

            ' This mode relies on the MCAPEL values left by an earlier call with
            ' OptSetPlasticElasticMomentStrengths set.
            If OptPassConcreteMomentCapsToBeam = True Then

                ML = 0 : MT = 0 : Mel_L_XX = 0 : Mel_R_XX = 0 : Mel_L_YY = 0 : Mel_R_YY = 0 : Mpl_L_XX = 0 : Mpl_R_XX = 0 : Mpl_L_YY = 0 : Mpl_R_YY = 0
                'get steel load in Kip

                ML = ML + S.Sxx * S.Fy * MyI.ConvFY / MyI.ConvLD
                Mb = Mb + S.Zxx * S.Fy * MyI.ConvFY / MyI.ConvLD
                S.Mpls_xx = Mb
                S.Mel_xx = ML
                ' And the concrete moment which may have a different sign
                Select Case OptMomentDirection

                    ' False takes the smaller of the two concrete sides; True takes the left side
                    ' only.
                    Case False
                        S.Mpls_xx += Math.Min(MCAPEL_CONC_L, MCAPEL_CONC_R)
                        S.Mel_xx += Math.Min(MCAPEL_CONC_L, MCAPEL_CONC_R)
                    Case True
                        S.Mpls_xx += MCAPEL_CONC_L
                        S.Mel_xx += MCAPEL_CONC_L
                    Case Else
                        S.Mpls_xx += MCAPEL_CONC_R
                        S.Mel_xx += MCAPEL_CONC_R
                End Select


                ' do same for YY
                ' by steel
                MT = MT + S.Sxx * S.Fy * MyI.ConvFY / MyI.ConvLD
                Mb = S.Zxx * S.Fy * MyI.ConvFY / MyI.ConvLD
                S.Mpls_yy = Mb
                S.Mel_yy = MT

                '  add concrete moment
                Select Case OptMomentDirection

                    Case False
                        S.Mpls_yy += Math.Min(MCAPELY_CONC_L, MCAPELY_CONC_R)
                        S.Mel_yy += Math.Min(MCAPELY_CONC_L, MCAPELY_CONC_R)
                    Case True
                        S.Mpls_yy += MCAPELY_CONC_L
                        S.Mel_yy += MCAPELY_CONC_L
                    Case Else
                        S.Mpls_yy += MCAPELY_CONC_R
                        S.Mel_yy += MCAPELY_CONC_R
                End Select

                ' These flags mark the beam as concrete-filled, so later checks use composite
                ' behaviour.
                S.IsEncased = True
                S.IsComposite = True
            End If
        End If


    End Sub
    Public Sub ConcreteWallSectionGetElasticPlasticStrengthsAtZeroAxial(ByRef S As ConcreteSection, ByRef ang As Double, ByRef OptSetReinforcement1 As Boolean, ByRef OptReSlice As Boolean, ByRef OptConsiderSectionPlacements As Boolean,
                                                                     ByRef SEC_POS As Integer, ByRef isBeam1 As Boolean, ByRef GeneralMode As Integer, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial,
                                                                     ByRef MyI As ProjectInformation, ByRef MyC As ConcreteCode, ByRef MEL_LEFT As Double, ByRef MEL_RIGHT As Double, ByRef MPL_LEFT As Double, ByRef MPL_RIGHT As Double, Optional SkipPlasticCalc As Boolean = True)
        '6/28/14 used form DetailConcreteRectangle from Macro4
        Dim CDS As New ConcreteDetailedSection
        Dim Phi As Double
        S.Pass_Fcd_Fyd(MyC)
        Call CDS.SetFromConcreteSection(S, ang, True, True, True, 0, True, 1, Concrete, RebarSteel, MyI)
        ' Phi is fixed at 0.65 here, whatever the code settings in MyC.
        Phi = 0.65

        Call CDS.GenerateEnvelope(RebarSteel, Concrete, S, MyC, Phi, MyI, False, False, 0)
        ' Elastic moments are read from the interaction envelope at zero axial load.
        Call CDS.DetermineAllowableMomentsFromEnvelope(MEL_LEFT, MEL_RIGHT, 0, True)
        '3/29/18
        If SkipPlasticCalc = False Then
            Call CDS.ReturnPlasticMomentStrengths(RebarSteel, Concrete, S, MyC, Phi, MyI, MPL_LEFT, MPL_RIGHT, False)
        End If

    End Sub

End Module
End Namespace
