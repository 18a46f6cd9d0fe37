' Checks and sizes the wall structure for each construction stage. One routine checks arching in
' the unreinforced concrete between secant piles for shear and fiber stress, writes each step to
' an optional scratch log, and stores demand, capacity and ratios in the wall results. The other
' two routines first gather the active supports attached to the wall, sort them by node index from
' the top down and drop those below the current excavation node. They then assign each node an
' unbraced length equal to the span between the bracing points around it. One uses those lengths
' to fill left and right moment capacities; the other returns them in caller arrays.
Imports System.Math
Imports System.Xml.Serialization
Imports DEEPEX2014.MathNet
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Fits a circular arch across the clear span between piles and fixes its thickness s3 once.
    ''' Then, for each active stage, it turns the net lateral stress into shear, moment and axial
    ''' thrust. Every ratio stored in MyWres.RES is scaled by the stage factor a.
    ''' </summary>
    Public Sub SPTC_Wall_CheckArching(ByRef MyW As Wall, ByRef DS As DesignSection, ByRef MyWres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
        Dim ZL, ZC, ZR, xL, xC, xR, S, s1, s3, Ang, t, CapC, CapT, B, SxxArch, XcX, YC, Ri, Ro, Co, Ci, H, e, rC, rNA, a As Double
        Dim hArch, eNat, Vcap, Mdes, Pdes, SigmaRo, SigmaRi As Double
        Dim Sstr As String

        ' S starts as the centre-to-centre wall spacing and is cut to the clear opening before any
        ' geometry uses it; e.g. spacing 3.0 with bf·ConvDX = 1.0 gives S = 2.0.
        S = MyW.S

        Sstr = vbCrLf & "*******************************************************************************************" & vbCrLf
        Sstr = Sstr & "* Start calculations for SPTC pile wall: determine internal arching stresses on unreinforced concrete"
        Sstr = Sstr & " with simplified method." & vbCrLf

        ' With double channels, the channel offset is deducted together with the flange width.
        If MyW.UseDoubleChannel = False Then
            If MyW.Beam.Type = 1 Then
                S = S - MyW.Beam.D * P3.GeneralInfo.ConvDX
                Sstr = Sstr & " Clear span = wall spacing - beam.Diam = " & Math.Round(S, 3) & P3.GeneralInfo.UnitL & vbCrLf
            Else
                S = S - MyW.Beam.bf * P3.GeneralInfo.ConvDX
                Sstr = Sstr & " Clear span = wall spacing - beam.bf = " & Math.Round(S, 3) & P3.GeneralInfo.UnitL & vbCrLf
            End If
        Else
            S = S - (MyW.Beam.bf + MyW.ChannelOffset) * P3.GeneralInfo.ConvDX
            Sstr = Sstr & " Clear span = wall spacing - (beam.bf + beam.offset) = " & Math.Round(S, 3) & P3.GeneralInfo.UnitL & vbCrLf
        End If
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        ' The left, crown and right abscissas are symmetric about zero, which is why XcX can be
        ' set to 0 after the circle fit.
        xL = -S / 2
        xC = 0
        xR = S / 2
        '
        MyWres.RES.LagSpan = S
        '
        s3 = MyW.W * 0.95
        ' Every branch overwrites the 0.95·W value. s3 becomes the arch thickness, which later
        ' equals H and sets SxxArch.
        Select Case MyW.Beam.Type
            Case 1 'round pile
                '
                s3 = 0.5 * MyW.W - 0.5 * MyW.Beam.D * DS.ProjectInfo.ConvDX  'max length that can be considered for  arching
                s3 = Math.Min(s3, 0.5 * MyW.W)
            Case Else
                ' Other sections: thickness is the clear depth between flanges, capped at 0.75·W;
                ' e.g. (D − 2tf)·ConvDX = 0.8 with W = 1.0 gives s3 = 0.75. The arch ends sit at
                ' the inner flange face, y = −(D/2 − tf).
                s3 = (MyW.Beam.D - MyW.Beam.tf * 2) * DS.ProjectInfo.ConvDX  'max length that can be considered for  arching
                s3 = Math.Min(s3, 0.75 * MyW.W)
                ZL = -(MyW.Beam.D / 2 - MyW.Beam.tf) * DS.ProjectInfo.ConvDX
        End Select
        ' The crown point is the inner face of an arch whose outer face lies at W/2.
        ZC = MyW.W / 2 - s3
        ZR = ZL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("    Determine point locations: x1, y1 left inside flange, x2,y2 at center of arch inside radius, x3, y3, right inside flange")
        Sstr = "    x1 = - s1/2 = " & Math.Round(xL, 3) & DS.ProjectInfo.UnitL & ", y1= - Beam.D/2 + Beam.tf = " & Math.Round(ZL, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "    x2 = 0      = " & Math.Round(xC, 3) & DS.ProjectInfo.UnitL & ", y2=   Wall.Width/2 - t.arch = " & Math.Round(ZC, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "    x3 = + s1/2 = " & Math.Round(xR, 3) & DS.ProjectInfo.UnitL & ", y3= y1 = " & Math.Round(ZR, 3) & DS.ProjectInfo.UnitL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)

        ' Returns the inner radius Ri and the centre of the circle through the three points.
        Circle_FindRadiusAndCenterFrom3Points(xL, ZL, xC, ZC, xR, ZR, Ri, XcX, YC)
        ' And draw circle through these 3 points.
        XcX = 0 'center of circle is on y axis....

        Sstr = "   Center of circle, determined from points 1, 2, 3: Xc = 0, Yc= " & Math.Round(YC, 3) & DS.ProjectInfo.UnitL & ", radius Ri= " & Math.Round(Ri, 3) & DS.ProjectInfo.UnitL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        ' Adding s3 to Ri makes H = Ro − Ri equal to the arch thickness.
        Ro = Ri + s3
        Sstr = "   Outside arch radius Ro.1 = ((x1 - Xc) ^ 2 + (MyW.Beam.D / 2 - Yc) ^ 2)^1/2 = " & Math.Round(Ro, 3) & DS.ProjectInfo.UnitL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)

        'Equivalent Arch height's attributes
        H = Ro - Ri ' geometry, outer radius minus inner radius.
        rC = (Ro + Ri) / 2 'geometry. radius to the middle of an arch
        ' Example: Ri = 1, Ro = 2 gives rNA = 1/ln 2 ≈ 1.443, rC = 1.5, e ≈ 0.057, Co ≈ 0.557, Ci
        ' ≈ 0.443.
        rNA = H / Log(Ro / Ri) 'Poutre en Arc courbe, G.N. Savin, page 81.
        e = rC - rNA ' eccentricity of neutral axis, relative to arch center
        hArch = H
        eNat = Exp(1)
        Co = Ro - rNA
        Ci = rNA - Ri
        Sstr = "   Equivalent arch height:                 h= Ro - Ri = " & Math.Round(H, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Radius to center of arch:          rC= 0.5 (Ro+Ri) = " & Math.Round(rC, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Radius distance to neutral axis: rNA = h/ln(Ro/Ri) = " & Math.Round(rNA, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Eccentricity center radius to neutral e= rC - rNA  = " & Math.Round(e, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Distance from neutral axis to outer fiber Co=Ro-rNA= " & Math.Round(Co, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Distance from neutral axis to inner fiber Ci=rNA-Ri= " & Math.Round(Ci, 3) & DS.ProjectInfo.UnitL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        'Sxx of arch with Drect --- application of steel code equation. From AISC code.
        Ang = FindAnglefromX(xR, ZR, XcX, YC)
        '
        CapC = ConcreteCodes(DS.ConcCodeIndex).Fa * P3.Concrete(MyW.ConcMatIndex).Fc * P3.Concrete(MyW.ConcMatIndex).FcTP / 100 'Uncorrected Material strength
        CapT = ConcreteCodes(DS.ConcCodeIndex).Fa * P3.Concrete(MyW.ConcMatIndex).Fc 'Uncorrected Material strength
        Sstr = "   Concrete material design capacity in compression:   CapC = Mat.Fc x Reduction factor by code = " & Math.Round(ConcreteCodes(DS.ConcCodeIndex).Fa, 3) & " x " & Math.Round(P3.Concrete(MyW.ConcMatIndex).Fc, 3) & "= " & Math.Round(CapT, 3) & DS.ProjectInfo.UnitFy & vbCrLf
        Sstr = Sstr & "   Concrete material design capacity in tension (approx):   CapT = Mat.Fc x Reduction factor by code x Tension reduction factor = " & Math.Round(ConcreteCodes(DS.ConcCodeIndex).Fa, 3) & " x " & Math.Round(P3.Concrete(MyW.ConcMatIndex).Fc, 3) & " x" & Math.Round(P3.Concrete(MyW.ConcMatIndex).FcTP, 3) & "% = " & Math.Round(CapC, 3) & DS.ProjectInfo.UnitFy & vbCrLf
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        ' B is the plain-concrete shear stress from the ACI 318 routine with phi 0.75.
        B = VFrFvc_ACI318(0, MyW.Fc, 0.75, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, True, True)
        '
        'Shear check on arch depth
        Sstr = "   Ultimate design shear strength stress for plain concrete According to ACI 318, PHI=0.75: FVc.ult = " & Math.Round(B, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitD & "2"
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        t = MyW.W
        ' Two shear planes, each through the full wall width t, with ConvLD applied twice to
        ' convert area units. E.g. t = 2, B = 100, ConvLD = 12 gives Vcap = 2·2·12·100·12 = 57600.
        Vcap = 2 * t * DS.ProjectInfo.ConvLD * B * DS.ProjectInfo.ConvLD
        Sstr = "   Consider full depth of wall subjected to shear: Dvc= Wall width = " & Math.Round(t, 3) & DS.ProjectInfo.UnitL & vbCrLf
        Sstr = Sstr & "   Shear capacity Vcap = 2 sides x Dvc x FVc.ult x (" & DS.ProjectInfo.UnitL & " to " & DS.ProjectInfo.UnitD & " unit conversion factor^2) = "
        Sstr = Sstr & "   Vcap = " & Math.Round(t, 3) & " x " & Math.Round(B, 4) & " x " & Math.Round(DS.ProjectInfo.ConvLD, 7) & "^2 = " & Math.Round(Vcap, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
        ' Section modulus of unit width and depth s3; it is computed once because the arch
        ' geometry does not change between stages.
        SxxArch = RectSxx(1, s3)
        ' The upper bound is inclusive. Inactive stages leave their result entries untouched.
        For i = 0 To DS.GetNumberOfStages

            If MyWres.BaseWallIsActive(i) = True Then
                ' a starts as the wall structural factor and is then adjusted for SPTC arching; it
                ' multiplies both the shear and the stress ratio.
                a = DS.ReturnWallFS_STR(i)
                a = DS.SPTCarchingStructuralFS(a, i)
                Sstr = "   Calculate arch stress checks for secant pile and stage " & i & vbCrLf
                ' From here s1 is the maximum net lateral stress within the check elevation window
                ' for this stage, not a length.
                s1 = FindMaxTotalLateralStress(MyWres, i, DS.LimitSPTClaggingCheckElevation, DS.LimitSPTClaggingCheckReturnElevation(DS.Staging(Windex).S(i)))
                MyWres.RES.LagPressure(i) = s1
                ' Shear demand is the full clear span times the pressure; e.g. S = 2, s1 = 500
                ' gives V = 1000, and with Vcap = 57600 the ratio is about 0.0174·a.
                MyWres.RES.LagV(i) = S * s1
                MyWres.RES.LagVcap(i) = Vcap
                MyWres.RES.LagFSv(i) = MyWres.RES.LagV(i) / MyWres.RES.LagVcap(i) * a
                Sstr = Sstr & "       Max. net lateral stress:     sh.net = " & Math.Round(s1, 3) & DS.ProjectInfo.UnitS & vbCrLf
                Sstr = Sstr & "       shear on arch:  V.crit= s1 x sh.net = " & Math.Round(S, 3) & DS.ProjectInfo.UnitL & " x " & Math.Round(s1, 3) & DS.ProjectInfo.UnitS & " = " & Math.Round(MyWres.RES.LagV(i), 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf
                Sstr = Sstr & "       Shear check ratio:      V.crit/Vcap = " & Math.Round(MyWres.RES.LagV(i), 3) & "/" & Math.Round(MyWres.RES.LagVcap(i), 3) & " = " & Math.Round(MyWres.RES.LagFSv(i), 3) & vbCrLf
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
                ' Example: s1 = 500 and S = 2 give Mdes = 500·4/8 = 250; with cos(Ang) = 0.5, Pdes
                ' = 500·2·0.5/0.5 = 1000.
                Mdes = s1 * S ^ 2 / 8 'moment on arch due to distributed load. This is adequate way to calculate design moment for prabolic arch.
                Pdes = s1 * S * 0.5 / Cos(Ang) 'axial loads
                MyWres.RES.LagM(i) = Mdes
                MyWres.RES.LagP(i) = Pdes
                Sstr = "       Design moment for arch: Mdes = sh.net x s1^2/8 = " & Math.Round(s1, 3) & " x " & Math.Round(S, 3) & "^2/8= " & Math.Round(MyWres.RES.LagM(i), 3) & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & vbCrLf
                Sstr = Sstr & "       Design axial load on arch: Pdes = 0.5 x sh.net x s1 x cos(TH1) = 0.5 x " & Math.Round(s1, 3) & " x " & Math.Round(S, 3) & "x cos(" & Math.Round(Ang * 180 / Math.PI, 2) & ") = " & Math.Round(MyWres.RES.LagP(i), 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
                ' Both fibers share the axial term P/h. Bending subtracts on the outer fiber and
                ' adds on the inner one. Positive values are treated as compression by the
                ' capacity selection below.
                SigmaRo = (-Mdes / SxxArch + Pdes / hArch)
                SigmaRi = (+Mdes / SxxArch + Pdes / hArch)
                ' Both stresses are divided by the same unit factor so that they compare directly
                ' with CapT and CapC.
                SigmaRi *= 1 / (DS.ProjectInfo.ConvLD ^ 2 * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE)
                SigmaRo *= 1 / (DS.ProjectInfo.ConvLD ^ 2 * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE)
                Sstr = "       Stress on outer fiber: SigmaRo = -Mdes x Co/(h x e x Ro) + Pdes /h = " & Math.Round(SigmaRo, 5) & DS.ProjectInfo.UnitFy & vbCrLf
                Sstr = Sstr & "       Stress on inner fiber: SigmaRi = Mdes x Ci/(h x e x Ro) + Pdes /h = " & Math.Round(SigmaRi, 5) & DS.ProjectInfo.UnitFy & vbCrLf
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
                MyWres.RES.Secant_StressRi(i) = SigmaRi
                MyWres.RES.Secant_StressRo(i) = SigmaRo
                ' A compressive outer fiber is compared with the full strength CapT, and a tensile
                ' one with the reduced CapC. The inner fiber always uses CapT through
                ' Secant_QuCap.
                If MyWres.RES.Secant_StressRo(i) >= 0 Then
                    'Use Exterior stress and compare to compressive strength
                    MyWres.RES.Secant_QuCapT(i) = CapT
                    Sstr = "       Outer stress is compressive, design capacity Cap.Ro=  outer determined from CapC = " & Math.Round(CapT, 3) & vbCrLf
                Else
                    MyWres.RES.Secant_QuCapT(i) = CapC
                    Sstr = "       Outer stress is tensile, design capacity Cap.Ro= outer determined from CapT = " & Math.Round(CapC, 3) & vbCrLf
                End If
                MyWres.RES.Secant_QuCap(i) = CapT
                ' Example: SigmaRi = 1.0, SigmaRo = −0.1, CapT = 2, CapC = 0.2 gives max(0.5,
                ' 0.1/0.2 = 0.5) = 0.5, then times a.
                MyWres.RES.LagFSm(i) = (Max(SigmaRi / MyWres.RES.Secant_QuCap(i), Abs(SigmaRo) / MyWres.RES.Secant_QuCapT(i)) * a)
                Sstr = Sstr & "       Critical stress ratio = Max(SigmaRi/CapC, SigmaRo/Cap.Ro) = " & Math.Round(MyWres.RES.LagFSm(i), 3) & vbCrLf
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)
            End If
        Next i

        Sstr = "* End calculations for SPTC pile wall: determine internal arching stresses on unreinforced pile" & vbCrLf
        Sstr = Sstr & "*******************************************************************************************" & vbCrLf
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Sstr)

    End Sub
    '
    Public Sub CONCCOLWALL_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support),
                          MyP() As Double, ByRef MyU As Integer, ByRef Windex As Integer, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial,
                          ByRef MyI As ProjectInformation, ByRef MyWsec As Wall)
        ' Builds per-node unbraced lengths LU and LB for stage MyN, then fills MultL and MultR
        ' from the circular column capacity of the diaphragm at each usable node.
        Dim SupIndex(), SupBeamIndex() As Integer
        Dim iSupp As Integer = -1
        Dim i, j As Integer

        Dim MyNd As Integer = MyW.Nd
        Dim LB(MyNd), LU(MyNd) As Double
        Dim MySP1 As Beam_Check
        '
        Try
            ' Collects supports active in this stage that attach to this wall at either end, with
            ' their node index and list position. Any exception discards them all and takes the
            ' unbraced path.
            For i = 0 To MySP.Count - 1
                If MySP(i).IsActive(MyN) = True Then
                    If MySP(i).WallIndex = Windex Or (MySP(i).WallIndexEnd = Windex) Then
                        iSupp = iSupp + 1
                        ReDim Preserve SupIndex(iSupp), SupBeamIndex(iSupp)
                        SupIndex(iSupp) = Find_iAtEL(MyW, MySP(i).Z)
                        SupBeamIndex(iSupp) = i
                    End If
                End If
            Next i
        Catch
            iSupp = -1
        End Try
        '
        Dim YN, s1, s3 As Double
        Try
            ' No supports: YN is the lower of the last left-surface point and the first
            ' right-surface point. Nodes at or above YN get the top-to-YN length (at least 1);
            ' lower nodes get 1. An error inside this block falls through to the braced path.
            If iSupp < 0 Then
                'No braces are engaged below exc... Wall unbraced length would be the same for all points
                i = MyST.SurfaceL.GetUpperBound(0)
                YN = Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)
                For i = 0 To MyW.Nd
                    If MyW.RES.EL(i) >= YN Then LU(i) = Max(MyW.RES.Top - YN, 1) : LB(i) = MyWsec.Lb Else LU(i) = 1 : LB(i) = 1
                Next i
                GoTo newjump
            End If
        Catch
        End Try
        ' Exchange sort by ascending node index, keeping SupBeamIndex paired. Index 0 is the top,
        ' since EL(0) − EL(SupIndex) is used as a span.
        For i = 0 To iSupp
            For j = i To iSupp
                If SupIndex(i) > SupIndex(j) Then
                    Dim a As Integer = SupIndex(i) : Dim D As Integer = SupBeamIndex(i)
                    SupIndex(i) = SupIndex(j) : SupBeamIndex(i) = SupBeamIndex(j)
                    SupIndex(j) = a : SupBeamIndex(j) = D
                End If
            Next j
        Next i
        Dim OldExcN As Integer = MyW.RES.iExc(MyN)
        ' Cuts the list at the first support below the excavation node; after sorting, all later
        ' ones are deeper. If the first one is already below, the list empties and iSupp becomes
        ' −1.
        For i = 0 To iSupp
            If SupIndex(i) > OldExcN Then iSupp = i - 1 : ReDim Preserve SupIndex(iSupp) : ReDim Preserve SupBeamIndex(iSupp) : Exit For
        Next i
        ' Appends the excavation node as the last bracing point so the lowest span ends at
        ' excavation level; only SupIndex is extended.
        iSupp = iSupp + 1
        ReDim Preserve SupIndex(iSupp)
        SupIndex(iSupp) = MyW.RES.iExc(MyN)
        i = MyST.SurfaceL.GetUpperBound(0)
        YN = Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)
        Try
            ' Trace: supports at nodes 3 and 7 with iExc = 10 give SupIndex {3, 7, 10}. Nodes 0–4
            ' get EL(0) − EL(3), nodes 5–8 get EL(3) − EL(7), nodes 9–10 get EL(7) − EL(10), and
            ' deeper nodes get 1.
            s1 = MyW.RES.EL(0) - MyW.RES.EL(SupIndex(0))
            j = 0
            For i = 0 To MyW.Nd
                If i <= MyW.RES.iExc(MyN) Then
                    LU(i) = s1
                    LB(i) = MyWsec.Lb
                    If i > SupIndex(j) And iSupp > 0 Then j = j + 1 : s1 = MyW.RES.EL(SupIndex(j - 1)) - MyW.RES.EL(SupIndex(j))
                Else
                    LU(i) = 1 : LB(i) = 1
                End If
            Next i
        Catch
            'No braces are engaged below exc... Wall unbraced length would be the same for all points
            s1 = MyW.RES.EL(0) - MyW.RES.EL(MyW.RES.iExc(MyN))
            ' Fallback: one span from the top node to the excavation node for every node down to
            ' excavation.
            For i = 0 To MyW.Nd
                If i <= MyW.RES.iExc(MyN) Then
                    LU(i) = s1
                    LB(i) = MyWsec.Lb
                Else
                    LU(i) = 1 : LB(i) = 1
                End If
            Next i
        End Try
newjump:
        'find the capacity of the braced points.
        MySP1.Kx = 1
        MySP1.Ky = 1
        MySP1.CmX = 1
        MySP1.CmY = 1
        MySP1.Cb = 1

        For i = 0 To MyW.Nd
            ' Nodes flagged DoNotUseBaseWall for this stage keep their earlier capacity values.
            If MyW.RES.DoNotUseBaseWall(i, MyN) = False Then
                MySP1.Lb = LB(i)
                MySP1.Lx = LU(i)
                MySP1.Ly = LB(i)
                '
                s1 = CIRCOL_MultCONV(MyWsec.Diaphragm(MyW.RES.SlabIndex(i)), 0, MyU, False, MREB(MyWsec.ConcSteelIndex).Ft(0), 0.0, MCONC, MREB, MyI)
                ' The capacity comes from the diaphragm at the node's slab index, using the first
                ' Ft value of the wall's reinforcing steel; the same value is stored for both
                ' sides.
                MyW.RES.MultL(i, MyN) = s1
                MyW.RES.MultR(i, MyN) = s1
            End If
        Next i
    End Sub
    '
    Public Sub WallUnbraced(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support),
                            ByRef LuX() As Double, ByRef Lb() As Double, ByRef LuY() As Double, ByRef LbBasic As Double, ByRef Windex As Integer, ByRef MyWsec As Wall)
        '
        Dim SupIndex(), SupBeamIndex() As Integer
        ' Same support search, sort, truncation and span walk as the capacity routine, but the
        ' results go to LuX, Lb and LuY. The ReDim discards whatever the caller passed in. Some
        ' wall types also get the extra length LuXBasic.
        Dim iSupp As Integer = -1
        Dim i, j As Integer
        '
        Dim MyNd As Integer = MyW.Nd
        ReDim LuX(MyNd), Lb(MyNd), LuY(MyNd)

        Dim YN As Double
        Dim s1 As Double
        Dim LuXBasic As Double = 0.0
        '
        Select Case MyWsec.WallType
            ' Wall types 0–3 without reinforcement, and type 5, add W·LxUnbraced_Subgrade; e.g. W
            ' = 2 with factor 1.5 gives 3. All other types add 0.
            Case 0 To 3
                If MyWsec.UseReinforcement = False Then LuXBasic = MyWsec.W * MyWsec.LxUnbraced_Subgrade
            Case 5
                LuXBasic = MyWsec.W * MyWsec.LxUnbraced_Subgrade
        End Select
        '
        Try
            For i = 0 To MySP.Count - 1
                If MySP(i).IsActive(MyN) = True Then
                    If MySP(i).WallIndex = Windex Or (MySP(i).WallIndexEnd = Windex) Then
                        iSupp = iSupp + 1
                        ReDim Preserve SupIndex(iSupp), SupBeamIndex(iSupp)
                        SupIndex(iSupp) = Find_iAtEL(MyW, MySP(i).Z)
                        SupBeamIndex(iSupp) = i
                    End If
                End If
            Next i
        Catch
            iSupp = -1
        End Try
        '
        Try
            If iSupp < 0 Then
                'No braces are engaged below exc... Wall unbraced length would be the same for all points
                i = MyST.SurfaceL.GetUpperBound(0)
                YN = Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)
                For i = 0 To MyW.Nd
                    ' No supports: LuXBasic is added to the top-to-YN length, with a minimum of 1.
                    If MyW.RES.EL(i) >= YN Then LuX(i) = Max(LuXBasic + MyW.RES.Top - YN, 1) : Lb(i) = LbBasic Else LuX(i) = 1 : Lb(i) = 1
                Next i
                GoTo newjump
            End If
        Catch
        End Try
        '

        For i = 0 To iSupp
            For j = i To iSupp
                If SupIndex(i) > SupIndex(j) Then
                    Dim a As Integer = SupIndex(i) : Dim D As Integer = SupBeamIndex(i)
                    SupIndex(i) = SupIndex(j) : SupBeamIndex(i) = SupBeamIndex(j)
                    SupIndex(j) = a : SupBeamIndex(j) = D
                End If
            Next j
        Next i

        Dim OldExcN As Integer = MyW.RES.iExc(MyN)
        For i = 0 To iSupp
            If SupIndex(i) > OldExcN Then iSupp = i - 1 : ReDim Preserve SupIndex(iSupp) : ReDim Preserve SupBeamIndex(iSupp) : Exit For
        Next i
        iSupp = iSupp + 1
        ReDim Preserve SupIndex(iSupp)
        SupIndex(iSupp) = MyW.RES.iExc(MyN)
        i = MyST.SurfaceL.GetUpperBound(0)
        YN = Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)
        Try
            s1 = MyW.RES.EL(0) - MyW.RES.EL(SupIndex(0))
            j = 0
            ' Nodes down to excavation take the current span in LuX and LbBasic in Lb; deeper
            ' nodes get 1 in both.
            For i = 0 To MyW.Nd
                If i <= MyW.RES.iExc(MyN) Then
                    LuX(i) = s1
                    Lb(i) = LbBasic
                    If i > SupIndex(j) And iSupp > 0 Then j = j + 1 : s1 = MyW.RES.EL(SupIndex(j - 1)) - MyW.RES.EL(SupIndex(j))
                    If i >= SupIndex(iSupp) And iSupp > 0 Then If i < SupIndex(iSupp - 1) Then s1 = MyW.RES.EL(SupIndex(iSupp - 1)) - MyW.RES.EL(SupIndex(iSupp)) + LuXBasic
                Else
                    LuX(i) = 1 : Lb(i) = 1
                End If
            Next i
        Catch
            'No braces are engaged below exc... Wall unbraced length would be the same for all points
            s1 = LuXBasic + MyW.RES.EL(0) - MyW.RES.EL(MyW.RES.iExc(MyN))
            ' The fallback span runs from the top to the excavation node and includes LuXBasic.
            For i = 0 To MyW.Nd
                If i <= MyW.RES.iExc(MyN) Then
                    LuX(i) = s1 : Lb(i) = LbBasic
                Else
                    LuX(i) = 1 : Lb(i) = 1
                End If
            Next i
        End Try
newjump:
        ' LuY copies Lb for every node, including the value 1 used below excavation.
        For i = 0 To MyW.Nd
            LuY(i) = Lb(i)
        Next i
    End Sub

End Module
End Namespace
