' Checks the unreinforced concrete between primary piles of a secant wall as a curved arch under
' net lateral pressure, and computes the net area of a primary pile with its secondary piles.
' SecantPile_Wall_CheckArching derives the clear arch span, fits a circle through three points,
' and applies curved-beam formulas. It then walks every active stage, takes the governing net
' pressure from FindMaxTotalLateralStress, and stores span, shear, moment, axial load, fiber
' stresses and ratios in MyWres.RES. Each step is also written to an optional scratch report.
' SecantWall_MultiplePilesOffset supplies the pile-to-pile cover when several unreinforced piles
' sit in one bay.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Results go only into MyWres.RES arrays indexed by stage number. MyScratch may be Nothing,
    ''' and every report write checks for that first.
    ''' </summary>
    Public Sub SecantPile_Wall_CheckArching(ByRef MyW As Wall, ByRef DS As DesignSection, ByRef MyWres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
        Dim X1, y1, x2, y2, x3, y3, CHx, CHy, CHr, ro, hArch, rAv, rNA, e, Co, Ci As Double
        Dim CapC, CapT, HH As Double
        Dim totalpressure As Double
        Dim tempFS As Double
        Dim j As Integer
        Dim tempO As Double
        Dim WW As Double
        Dim VcrShear As Double
        Dim MC As Double
        Dim MTcr As Double
        Dim tempSpan As Double
        Dim tempR As Double
        Dim A1 As Double
        Dim XIN, YIN As Double
        Dim tempSP As Double
        Dim tempARCHbending, tempARCHaxial, Mouter, Minner As Double
        Dim tempCOVER As Double

        Dim TotalStr As String
        TotalStr = vbCrLf
        TotalStr &= "*******************************************************************************************" & vbCrLf
        TotalStr &= "* Start calculations for secant pile wall: determine internal arching stresses on unreinforced pile" & _
                    " with simplified method." & vbCrLf


        ' tempSP starts as the centre-to-centre wall spacing and is reduced below to the clear
        ' arch span s1. That span is stored as LagSpan and drives every stage load.
        tempSP = MyW.S    'Existing wall spacing
        'Determine offset for multiple piles
        tempO = Acos(MyW.S * 0.5 / MyW.W)
        If MyW.Secant_MultipleEmptyPiles And MyW.Secant_NemptyPiles > 1 Then
            ' The angle is taken from tempCOVER, which the call fills through its ByRef argument.
            ' The returned offset is kept in WW.
            WW = SecantWall_MultiplePilesOffset(MyW, MyW.S, tempCOVER)
            TotalStr &= "   wall has " & MyW.Secant_NemptyPiles & " unreinf. piles" & vbCrLf
            TotalStr &= " cover pile to pile = " & Round(tempCOVER, 3) & DS.ProjectInfo.UnitL & vbCrLf
            If tempCOVER > 0 Then
                ' Example: W = 1.0, cover = 0.2 gives acos(0.8) ≈ 36.87°.
                tempO = Acos((MyW.W - tempCOVER) / MyW.W)
                TotalStr &= "   multiple piles intersection angle a= acos((D-Cover)/D) = " & Round(tempO * 180 / PI, 2) & " deg"
            Else
                ' With a zero angle, Sin gives 0, so the intersection height YIN and the shear
                ' depth tempR computed later both become zero.
                tempO = 0                'In this case the piles do not intersect
                TotalStr &= "   secant piles do not intersect"
            End If
        Else
            TotalStr &= "   pile intersection angle a= acos(0.5 x wall spacing/ pile diameter) = " & Round(tempO * 180 / PI, 2) & " deg"
        End If
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)


        If Not MyW.UseReinforcement Then
            'check if using beam or channel
            If Not MyW.UseDoubleChannel Then
                TotalStr = "   Primary pile uses a single beam, clear spacing s1= Wall spacing - beam flange = "
                ' The beam flange width is in section units, and ConvDX brings it to length units.
                ' Example: S = 1.2 with bf x ConvDX = 0.3 gives s1 = 0.9.
                tempSP = tempSP - (MyW.Beam.bf * DS.ProjectInfo.ConvDX)
                TotalStr &= Round(MyW.S, 3) & " - " & Round(MyW.Beam.bf, 3) & DS.ProjectInfo.UnitD & " x " & Round(DS.ProjectInfo.ConvDX, 5) & " = " & Round(tempSP, 3) & DS.ProjectInfo.UnitL
            Else
                ' A double channel also removes the channel offset, converted with the same ConvDX
                ' factor as the flange.
                tempSP = tempSP - ((MyW.Beam.bf + MyW.ChannelOffset) * DS.ProjectInfo.ConvDX)
                TotalStr = "   Primary pile uses a double channel beam, clear spacing s1= Wall spacing -  ( beam flange + channel offset) = "
                TotalStr &= Round(MyW.S, 3) & " -(" & Round(MyW.Beam.bf, 3) & "+" & Round(MyW.ChannelOffset, 3) & ")" & DS.ProjectInfo.UnitD & " x " & Round(DS.ProjectInfo.ConvDX, 5) & " = " & Round(tempSP, 3) & DS.ProjectInfo.UnitL
            End If
        Else
            TotalStr = "   Pile uses a reinforced concrete, clear spacing s1= Wall spacing - pile diameter = "
            ' The reinforced case subtracts the full pile diameter W, which is used directly in
            ' length units without conversion.
            tempSP = tempSP - (MyW.W)
            TotalStr &= Round(MyW.S, 3) & " - " & Round(MyW.W, 3) & " = " & Round(tempSP, 3) & DS.ProjectInfo.UnitL

        End If
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

        ' The three points are symmetric about x = 0, so the fitted circle's centre lies on the y
        ' axis.
        x1 = -tempSP / 2            'point 1 on inside flange, x coordinate, left
        x2 = 0          'point 2 on inside flange, x coordinate
        x3 = tempSP / 2         'point 3 on inside flange, x coordinate, right

        MyWres.RES.LagSpan = tempSP
        If Not MyW.UseReinforcement Then
            ' Point 2 sits at half of y1, above the two end points, so the centre lands below
            ' them. Example: s1 = 0.9, y1 = -0.2, y2 = -0.1.
            y1 = -MyW.Beam.D / 2 * (DS.ProjectInfo.ConvDX)            'point 1 on inside flange, y coordinate
            y2 = 0          'point 2 on inside flange, y coordinate
            y3 = y1
            y2 = y1 / 2
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    Determine point locations: x1, y1 left inside flange, x2,y2 at center of arch inside radius, x3, y3, right inside flange")
            TotalStr = "    x1 = - s1/2 = " & Round(x1, 3) & DS.ProjectInfo.UnitL & ", y1= - Beam.D/2 = " & Round(y1, 3) & DS.ProjectInfo.UnitL & vbCrLf
            TotalStr &= "    x2 = 0      = " & Round(x2, 3) & DS.ProjectInfo.UnitL & ", y2=   y1/2 = " & Round(y2, 3) & DS.ProjectInfo.UnitL & vbCrLf
            TotalStr &= "    x3 = + s1/2 = " & Round(x3, 3) & DS.ProjectInfo.UnitL & ", y3= - Beam.D/2 = " & Round(y3, 3) & DS.ProjectInfo.UnitL
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)
        Else
            ' For reinforced piles the end height is the intersection height of two piles of
            ' diameter W at angle tempO.
            y1 = -MyW.W * 0.5 * Sin(tempO)            'point 1 on inside flange, y coordinate
            y2 = 0          'point 2 on inside flange, y coordinate
            y3 = y1
            y2 = y1 / 2
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    Determine point locations: x1, y1 left inside flange, x2,y2 at center of arch inside radius, x3, y3, right inside flange")
            TotalStr = "    x1 = - s1/2 = " & Round(x1, 3) & DS.ProjectInfo.UnitL & ", y1= - radius sin(alpha) = " & Round(y1, 3) & DS.ProjectInfo.UnitL & vbCrLf
            TotalStr &= "    x2 = 0      = " & Round(x2, 3) & DS.ProjectInfo.UnitL & ", y2=   y1/2 = " & Round(y2, 3) & DS.ProjectInfo.UnitL & vbCrLf
            TotalStr &= "    x3 = + s1/2 = " & Round(x3, 3) & DS.ProjectInfo.UnitL & ", y3= y1 = " & Round(y3, 3) & DS.ProjectInfo.UnitL
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)
        End If


        'Find circle that passes from the above 3 points.
        Circle_FindRadiusAndCenterFrom3Points(x1, y1, x2, y2, x3, y3, CHr, CHx, CHy)
        ' The centre is forced onto the symmetry axis. Continuing the example, points (±0.45,
        ' -0.2) and (0, -0.1) give Yc ≈ -1.1625 and Ri ≈ 1.0625.
        CHx = 0
        TotalStr = "   Center of circle, determined from points 1, 2, 3: Xc = 0, Yc= " & Round(CHy, 3) & DS.ProjectInfo.UnitL & ", radius Ri= " & Round(CHr, 3) & DS.ProjectInfo.UnitL
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)
        'ro is the outside radius of the arch and is determined as the smallest radius of 
        '1) either the distance of the center to point1 on the line passing through the two piles 
        '2) or the distance to the intersection of the two piles. 


        If MyW.UseReinforcement Then
            'Compute the radius of arch outer edge by using points 1 and 0:
            ro = Sqrt((x1 - CHx) ^ 2 + ((MyW.Beam.D / 2 * DS.ProjectInfo.ConvDX) - CHy) ^ 2)
            TotalStr = "   Outside arch radius Ro.1 = ((x1 - Xc) ^ 2 + (Yinter - Yc) ^ 2)^1/2 = " & Round(ro, 3) & DS.ProjectInfo.UnitL
        Else
            ' Ro.1 is the distance from the centre to (x1, +Beam.D/2), the flange line on the
            ' opposite face. Example: sqrt(0.45² + 1.3625²) ≈ 1.435.
            ro = Sqrt((x1 - CHx) ^ 2 + ((MyW.Beam.D / 2 * DS.ProjectInfo.ConvDX) - CHy) ^ 2)
            TotalStr = "   Outside arch radius Ro.1 = ((x1 - Xc) ^ 2 + (MyW.Beam.D / 2 - Yc) ^ 2)^1/2 = " & Round(ro, 3) & DS.ProjectInfo.UnitL
        End If


        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)


        ' These are the coordinates of the pile intersection point on a circle of radius W/2 at
        ' angle tempO. Example: W = 1.0 at 66.42° gives XIN = 0.2 and YIN ≈ 0.458.
        XIN = MyW.W * 0.5 * Cos(tempO)
        YIN = MyW.W * 0.5 * Sin(tempO)

        'Compute the radius of arch outer edge from the pile intersection point:
        A1 = Sqrt((XIN - CHx) ^ 2 + (YIN - CHy) ^ 2)

        TotalStr = "   Outside arch radius from pile intersects Ro.2 = ((D cos(a) - Xc) ^ 2 + (D sin(a) - Yc) ^ 2)^1/2 = " & Round(A1, 3) & DS.ProjectInfo.UnitL & vbCrLf


        ' The smaller candidate governs. Example: Ro.2 = sqrt(0.2² + 1.6205²) ≈ 1.633, so Ro =
        ' Min(1.633, 1.435) = 1.435.
        ro = Min(A1, ro)
        TotalStr &= "   Outside radius determined as Ro = Min(Ro.1, Ro.2) = " & Round(ro, 3) & DS.ProjectInfo.UnitL
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)


        'Compute arch height (cylindrical tube BPT 78-9-26)
        hArch = ro - CHr
        'CHR is the radius of the center of the arch located at the center of the internal region of the arch
        rAv = (ro + CHr) / 2
        ' The curved-beam neutral axis needs Ro > Ri > 0. If Ro equals Ri, Log returns zero and
        ' the division gives NaN. Example: h = 0.3725 and ln(1.435/1.0625) ≈ 0.3005 give rNA ≈
        ' 1.2394.
        rNA = hArch / Log(ro / CHr)          'Neutral axis of arch located at distance "h/ln(ro/ri)" from the center of the circle
        ' The eccentricity is small and sits in the stress denominators below, so small changes in
        ' Ro or Ri move the fiber stresses strongly. Example: e ≈ 1.2488 - 1.2394 ≈ 0.0094.
        e = rAv - rNA                'Eccentricity of neutral axis from center
        Co = ro - rNA                                              'Distance from neutral axis to outside fiber of arch
        Ci = rNA - CHr          'Distance from neutral axis to inside fiber of arch

        TotalStr = "   Equivalent arch height:                 h= Ro - Ri = " & Round(hArch, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "   Radius to center of arch:          rC= 0.5 (Ro+Ri) = " & Round(rAv, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "   Radius distance to neutral axis: rNA = h/ln(Ro/Ri) = " & Round(rNA, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "   Eccentricity center radius to neutral e= rC - rNA  = " & Round(e, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "   Distance from neutral axis to outer fiber Co=Ro-rNA= " & Round(Co, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "   Distance from neutral axis to inner fiber Ci=rNA-Ri= " & Round(Ci, 3) & DS.ProjectInfo.UnitL
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)


        ' HH is the angle of point 3 as seen from the circle centre. It is used later as the
        ' cosine divisor for the axial load.
        HH = FindAnglefromX(x3, y3, CHx, CHy)
        ' FcTP is a percentage. Example: Fa = 0.65, Fc = 30, FcTP = 10 gives CapC = 19.5 and CapT
        ' = 1.95.
        CapT = (ConcreteCodes(DS.ConcCodeIndex).Fa * P3.Concrete(MyW.ConcMatIndex).Fc * P3.Concrete(MyW.ConcMatIndex).FcTP / 100)
        CapC = (ConcreteCodes(DS.ConcCodeIndex).Fa * P3.Concrete(MyW.ConcMatIndex).Fc)
        TotalStr = "   Concrete material design capacity in compression:   CapC = Mat.Fc x Reduction factor by code = " & Round(ConcreteCodes(DS.ConcCodeIndex).Fa, 3) & " x " & Round(P3.Concrete(MyW.ConcMatIndex).Fc, 3) & "= " & Round(CapC, 3) & DS.ProjectInfo.UnitFy & vbCrLf
        TotalStr &= "   Concrete material design capacity in tension (approx):   CapT = Mat.Fc x Reduction factor by code x Tension reduction factor = " & Round(ConcreteCodes(DS.ConcCodeIndex).Fa, 3) & " x " & Round(P3.Concrete(MyW.ConcMatIndex).Fc, 3) & " x" & Round(P3.Concrete(MyW.ConcMatIndex).FcTP, 3) & "% = " & Round(CapT, 3) & DS.ProjectInfo.UnitFy & vbCrLf
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)
        ' The returned value is a shear stress in force per squared section unit, as the report
        ' line states. It is converted with ConvLD when building the capacity.
        VcrShear = VFrFvc_ACI318(0, MyW.Fc, 0.75, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, True, True)
        TotalStr = "   Ultimate design shear strength stress for plain concrete According to ACI 318, PHI=0.75: FVc.ult = " & Round(VcrShear, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitD & "2"
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

        ' This equals W x sin(tempO), the chord through both pile intersections. Example: W = 1.0
        ' at 66.42° gives about 0.9165.
        tempR = 0.5 * MyW.W * Sin(tempO) * 2
        ' The capacity counts two shear planes, each of depth tempR, times the shear stress.
        ' ConvLD is applied twice to turn a per-squared-section-unit stress into force per unit
        ' length.
        tempSpan = 2 * tempR * DS.ProjectInfo.ConvLD * VcrShear * DS.ProjectInfo.ConvLD

        TotalStr = "   Depth of pile subjected to shear: Dvc= 0.5 Pile.D x sin(a) x 2 = " & Round(tempR, 3) & DS.ProjectInfo.UnitL & vbCrLf
        TotalStr &= "        (this depth is determined at the intersection of the two piles)" & vbCrLf
        TotalStr &= "   Shear capacity Vcap = 2 sides x Dvc x FVc.ult x (" & DS.ProjectInfo.UnitL & " to " & DS.ProjectInfo.UnitD & " unit conversion factor^2) = "
        TotalStr &= "   Vcap = " & Round(tempR, 3) & " x " & Round(VcrShear, 4) & " x " & Round(DS.ProjectInfo.ConvLD, 7) & "^2 = " & Round(tempSpan, 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

        'Evaluate Critical Section, active stage by active stage
        For j = 0 To DS.GetNumberOfStages

            ' Inactive stages are skipped, so their RES entries keep whatever values they already
            ' held.
            If MyWres.BaseWallIsActive(j) Then

                TotalStr = "   Calculate arch stress checks for secant pile and stage " & j & vbCrLf

                ' The stage factor multiplies both the shear ratio and the stress ratio stored
                ' below.
                tempFS = DS.SPTCarchingStructuralFS(DS.ReturnWallFS_STR(j), j)

                ' The pressure search window comes from the section's elevation limits, with the
                ' lower limit looked up from this wall's staging entry for stage j.
                totalpressure = FindMaxTotalLateralStress(MyWres, j, DS.LimitSPTClaggingCheckElevation(), DS.LimitSPTClaggingCheckReturnElevation(DS.Staging(Windex).S(j)))

                MyWres.RES.LagPressure(j) = totalpressure                   'Lateral presure on arch, kN/m or kips/in


                'Evaluate Forces and ratios:
                'Shear force on arch, kN or kips             
                MyWres.RES.LagV(j) = tempSP * totalpressure
                MyWres.RES.LagVcap(j) = tempSpan
                ' The ratio is demand over capacity scaled by tempFS. A zero capacity follows
                ' Double rules and yields Infinity or NaN.
                MyWres.RES.LagFSv(j) = MyWres.RES.LagV(j) / MyWres.RES.LagVcap(j) * tempFS

                TotalStr &= "       Max. net lateral stress:     sh.net = " & Round(totalpressure, 3) & DS.ProjectInfo.UnitS & vbCrLf
                TotalStr &= "       shear on arch:  V.crit= s1 x sh.net = " & Round(tempSP, 3) & DS.ProjectInfo.UnitL & " x " & Round(totalpressure, 3) & DS.ProjectInfo.UnitS & " = " & Round(MyWres.RES.LagV(j), 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf
                TotalStr &= "       Shear check ratio:      V.crit/Vcap = " & Round(MyWres.RES.LagV(j), 3) & "/" & Round(MyWres.RES.LagVcap(j), 3) & " = " & Round(MyWres.RES.LagFSv(j), 3) & vbCrLf
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

                'Compute Bending moment  (conservative value)             
                MC = totalpressure * tempSP ^ 2 / 8  'Moment on arch, kN*M or  ksi*in          
                'Evaluate axial load on arch (conservative value)              
                MTcr = totalpressure * tempSP * 0.5 / Cos(HH)      'Tangential Load on arch, kN or ksi
                'Save moment and tangential load
                MyWres.RES.LagM(j) = MC
                ' The moment is a simply supported span moment, and the axial load is half the
                ' span load divided by cos(HH). Example: p = 50, s1 = 0.9 gives M ≈ 5.06 and P =
                ' 22.5/cos(HH).
                MyWres.RES.LagP(j) = MTcr
                TotalStr = "       Design moment for arch: Mdes = sh.net x s1^2/8 = " & Round(totalpressure, 3) & " x " & Round(tempSP, 3) & "^2/8= " & Round(MyWres.RES.LagM(j), 3) & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & vbCrLf
                TotalStr &= "       Design axial load on arch: Pdes = 0.5 x sh.net x s1 x cos(TH1) = 0.5 x " & Round(totalpressure, 3) & " x " & Round(tempSP, 3) & "x cos(" & Round(HH * 180 / PI, 2) & ") = " & Round(MyWres.RES.LagP(j), 3) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & vbCrLf
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

                'Compute stress at inner and outer surface
                'Sigmac.Ro= - M x Co/(h x e x Ro) + P / h
                tempARCHbending = -MC * Co / (hArch * e * ro)
                ' Bending enters with opposite signs at the two fibers, while the axial term P/h
                ' is the same at both. Positive values are read as compression in the capacity
                ' choice below.
                tempARCHaxial = MTcr / hArch
                Mouter = tempARCHbending + tempARCHaxial
                'Sigmac.Ri = M x Ci/(h x e x Ri) + P / h
                tempARCHbending = (MC * Ci / (hArch * e * CHr))
                tempARCHaxial = MTcr / hArch
                Minner = tempARCHbending + tempARCHaxial


                'Convert stresses to stress units
                Mouter *= 1 / (DS.ProjectInfo.ConvLD ^ 2 * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE)
                Minner *= 1 / (DS.ProjectInfo.ConvLD ^ 2 * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE)

                TotalStr = "       Stress on outer fiber: SigmaRo = -Mdes x Co/(h x e x Ro) + Pdes /h = " & Round(Mouter, 5) & DS.ProjectInfo.UnitFy & vbCrLf
                TotalStr &= "       Stress on inner fiber: SigmaRi = Mdes x Ci/(h x e x Ro) + Pdes /h = " & Round(Minner, 5) & DS.ProjectInfo.UnitFy & vbCrLf
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

                MyWres.RES.Secant_StressRi(j) = Minner
                MyWres.RES.Secant_StressRo(j) = Mouter


                'Compute capacities:
                If MyWres.RES.Secant_StressRo(j) >= 0 Then
                    'under compression use compression capacity
                    MyWres.RES.Secant_QuCapT(j) = CapC
                    TotalStr = "       Outer stress is compressive, design capacity Cap.Ro=  outer determined from CapC = " & Round(CapC, 3) & vbCrLf
                Else
                    MyWres.RES.Secant_QuCapT(j) = CapT
                    'under tension use tension capacity
                    TotalStr = "       Outer stress is tensile, design capacity Cap.Ro= outer determined from CapT = " & Round(CapT, 3) & vbCrLf
                End If
                ' The inner fiber is always compared with CapC, while the outer fiber's capacity
                ' depends on its sign.
                MyWres.RES.Secant_QuCap(j) = CapC

                'Save Critical ratio in LAGRES
                MyWres.RES.LagFSm(j) = Max(MyWres.RES.Secant_StressRi(j) / MyWres.RES.Secant_QuCap(j), Abs(MyWres.RES.Secant_StressRo(j)) / MyWres.RES.Secant_QuCapT(j)) * tempFS
                TotalStr &= "       Critical stress ratio = Max(SigmaRi/CapC, SigmaRo/Cap.Ro) = " & Round(MyWres.RES.LagFSm(j), 3) & vbCrLf

                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)

            End If  'Stage Active
        Next


        TotalStr = "* End calculations for secant pile wall: determine internal arching stresses on unreinforced pile" & vbCrLf
        TotalStr &= "*******************************************************************************************" & vbCrLf


        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(TotalStr)


    End Sub

    ''' <summary>
    ''' Only 2 or 3 unreinforced piles are handled. Any other count leaves cover and offset at 0,
    ''' and the caller then treats the piles as not intersecting.
    ''' </summary>
    Public Function SecantWall_MultiplePilesOffset(ByRef MyW As Wall, ByRef tempSP As Double, ByRef tempCOVER As Double) As Double
        Dim tempCLR, TEMPOFFSET As Double
        Select Case MyW.Secant_NemptyPiles
            Case 2
                If MyW.Secant_EmptyPile_Different Then
                    tempCLR = (2 * MyW.Secant_EmptyPile_Size + MyW.W - tempSP) / 3
                    TEMPOFFSET = MyW.Secant_EmptyPile_Size / 2 - tempCLR / 2
                Else
                    ' Example for equal piles: W = 1.0 and S = 1.8 give cover (3 - 1.8)/3 = 0.4
                    ' and offset 0.3.
                    tempCLR = (MyW.W * 3 - MyW.S) / 3
                    TEMPOFFSET = MyW.S / 6
                End If
            Case 3
                If MyW.Secant_EmptyPile_Different Then
                    tempCLR = (3 * MyW.Secant_EmptyPile_Size + MyW.W - tempSP) / 4
                    TEMPOFFSET = MyW.Secant_EmptyPile_Size - tempCLR
                Else
                    tempCLR = (4 * MyW.W - MyW.S) / 4
                    TEMPOFFSET = MyW.S / 4
                End If
        End Select
        tempCOVER = tempCLR

        Return TEMPOFFSET
    End Function

    ''' <summary>
    ''' D1 is the primary pile, with nPiles secondary piles of diameter D2 in spacing S. Overlaps
    ''' are subtracted only when the piles actually reach each other.
    ''' </summary>
    Public Function SecantWall_Area(ByRef D1 As Double, ByRef D2 As Double, ByRef S As Double, ByRef nPiles As Integer) As Double
        Dim A1, A2, b As Double
        Dim AA1, AA2, A0 As Double
        '...summing areas of pile cross sections subtracting the areas of the interesction
        '   of the adjacent piles
        If S - D1 <= D2 * nPiles Then
            'Compute sum of areas minus the intersections
            A1 = pi * D1 ^ 2 / 4
            A2 = nPiles * pi * D2 ^ 2 / 4
            'compute two side areas, along steel pile
            b = (D1 + nPiles * D2 - S) / (nPiles + 1) 'distance of sides from steel pile to surface of pile at intersection
            ' The centre spacing 0.5(D1 + D2) - b gives two piles an overlap of b. The factor 2
            ' counts the joints on both sides of the primary pile.
            AA1 = 2 * Area_InteresectionCircles(D1, D2, 0.5 * (D1 + D2) - b)
            'compute intermediate areas
            AA2 = (nPiles - 1) * Area_InteresectionCircles(D2, D2, D2 - b)
            A0 = A1 + A2 - AA1 - AA2
        Else
            ' Without overlap, the area is the plain sum of the circles.
            A0 = pi * D1 ^ 2 / 4 + nPiles * pi * D2 ^ 2 / 4
        End If
        Return A0

    End Function
    ''' <summary>
    ''' Returns the largest net pressure over all stages with no elevation limit. It relies on the
    ''' function's return variable starting at 0, and inactive stages contribute 0.
    ''' </summary>
    Public Function FindMaxTotalLateralStress(ByRef MyW As WallResults) As Double
        Dim totalpressure As Double
        Dim j As Integer
        For j = 0 To MyW.BaseWallIsActive.GetUpperBound(0)
            totalpressure = FindMaxTotalLateralStress(MyW, j, False, 0)
            FindMaxTotalLateralStress = Max(FindMaxTotalLateralStress, totalpressure)
        Next
        Return FindMaxTotalLateralStress
    End Function
    Public Function FindMaxTotalLateralStress(ByRef MyW As WallResults, ByRef MyN As Integer, LimitElevation As Boolean, ByRef LimEL As Double) As Double
        ' Runtime errors inside this overload do not propagate; execution simply continues with
        ' the next statement.
        On Error Resume Next
        Dim totalpressure, TEMP_WPIL, TEMP_WPIR, TEMP_SIL, TEMP_SIR, EQIL, EQIR As Double
        Dim i, IMAX As Integer
        Dim TopEL, BotEL As Double
        ' Exiting here returns 0 for an inactive stage.
        If Not MyW.BaseWallIsActive(MyN) Then Exit Function


        ' The search band runs from RES.Top down to Top - L. When LimitElevation is set, LimEL
        ' replaces the lower bound.
        TopEL = MyW.RES.Top - MyW.RES.L            'Top of lagging
        IMAX = MyW.RES.EL.GetUpperBound(0)
        If LimitElevation Then
            TopEL = LimEL
        End If
        For i = 0 To IMAX
            If MyW.RES.EL(i) <= MyW.RES.Top And MyW.RES.EL(i) >= TopEL Then
                ' Earth and water pressure go to their own side. Positive seismic and surcharge
                ' parts act on the left and negative parts, as magnitudes, act on the right.
                ' Example: 40 + 10 + 5 = 55 on the left and 20 + 10 + 3 = 33 on the right give a
                ' net of 22.
                TEMP_SIL = MyW.SpLI(i).R(MyN) + MyW.WpresL(i, MyN) + Max(MyW.EQI(i, MyN), 0) + Max(MyW.QpresI(i, MyN), 0)
                TEMP_SIR = MyW.SpRI(i).R(MyN) + MyW.WpresR(i, MyN) + Abs(Min(MyW.EQI(i, MyN), 0)) + Abs(Min(MyW.QpresI(i, MyN), 0))
                FindMaxTotalLateralStress = Max(FindMaxTotalLateralStress, Abs(TEMP_SIL - TEMP_SIR))
            End If
        Next

    End Function

End Module
End Namespace
