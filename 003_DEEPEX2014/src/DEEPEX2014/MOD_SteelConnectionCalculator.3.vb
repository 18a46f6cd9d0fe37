' Computes section properties of the weld group that joins a strut to a beam, then uses them for
' weld stress and ASD stiffener checks. DetermineWeldProperties models the welds as twelve line
' segments for I-shape and HSS struts, or as a pipe ring or arc sectors for bolted struts. It
' writes inertias, section moduli and total weld length into the results object. StressInWelds
' reads those same result fields to combine bending, axial and shear stress, so weld properties
' must be determined first. DesignASD clears the results, runs end plate and weld or web angle
' design, and appends stiffener equation results in K1-1 to K1-9 order before stiffener design.
Option Explicit On
Imports DEEPEX2014.MOD_SteelConnectionData
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator

    Partial Public Class SteelConnectionCalculator

        ''' <summary>
        ''' Each of the 12 welds gets a length, a center and an orientation. UseWeldsInteger scales
        ''' each weld, and a zero value drops it. A skew factor wele adjusts each weld. From these
        ''' the centroid, Ix, Iy and the farthest reaches ARMX and ARMY are found. tweld1 is the
        ''' weld thickness for the segment model; the bolted branch uses C.tWelds instead and
        ''' returns early.
        ''' </summary>
        Public Sub DetermineWeldProperties(ByRef C As SteelConnection, ByVal tweld1 As Double, ByRef RES As SteelConnectionResults)
            'determine the location and length of all of the components of the strut
            'this code will mostly work for HSS and wide flange beams
            'any W section between a W12 and 14 only works for bolted connections
            '12 welds
            Dim NWelds As Double = 12
            ' Arrays declared with upper bound 12 hold indices 0 to 12; index 0 is never used, so
            ' weld numbers 1 to 12 map directly.
            Dim myl(NWelds) As Double 'length of each weld
            Dim myx(NWelds) As Double 'x center of each weld
            Dim myy(NWelds) As Double 'y center of each weld
            'always assume 45 degress
            Dim mytheta(NWelds) As Double 'angle between x' and x
            Dim wele As Double
            Dim twelds As Double
            Dim xbar As Double, ybar As Double 'for weld analysis
            Dim Iynew As Double, Ixnew As Double, BFY As Double, ARMY As Double, BFX As Double, ARMX As Double
            Dim Lwelds As Double
            Dim prevx As Double, prevy As Double, i As Integer 'for transformation
            Dim ylow As Double, yhigh As Double
            Dim d As Double
            ' Types 0 and 2 fill the segment arrays and fall through to the shared inertia code
            ' after End Select; type 1 writes its own results and exits.
            Select Case C.Strut.Type
                Case 0  '#Strut Type I Shapes -----------------------------------------------------------------------
                    ' Odd welds lie along x (theta = pi/2) and even welds along y (theta = 0); the
                    ' later loops take Sin and Cos of theta to reach each weld's end points.
                    For idx As Integer = 1 To 12
                        mytheta(idx) = Math.PI / 2
                    Next
                    mytheta(2) = 0
                    mytheta(4) = 0
                    mytheta(6) = 0
                    mytheta(8) = 0
                    mytheta(10) = 0
                    mytheta(12) = 0
                    ' RES.LweldFlange and RES.LweldWeb are read right after this call, so it must
                    ' run before the lengths are assigned.
                    DetermineStrutWeldSizes(C, RES)
                    ' Welds 1 and 7 sit at y = +/-D/2 with the flange weld length, 2, 6, 8 and 12
                    ' have length tf, 3, 5, 9 and 11 sit beside the web, and 4 and 10 run along
                    ' the web. Multiplying an angle by UseStrutAngleAA or UseStrutAngleBB removes
                    ' the skew when that flag is zero, leaving Cos = 1.
                    myl(1) = RES.LweldFlange
                    myl(2) = (C.Strut.tf / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA))
                    ' The flange weld length minus the web thickness is split between both sides
                    ' of the web. LweldFlange = 8 and tw = 0.5 give 3.75 per side before the skew.
                    ' A web wider than the flange weld would give a negative length, which is
                    ' clamped to 0.
                    myl(3) = (RES.LweldFlange - C.Strut.tw) / 2 / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    If myl(3) < 0 Then myl(3) = 0
                    myl(4) = RES.LweldWeb
                    myl(5) = myl(3)
                    myl(6) = (C.Strut.tf / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA))
                    myl(7) = myl(1)
                    myl(8) = (C.Strut.tf / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA))
                    myl(9) = myl(3)
                    myl(10) = RES.LweldWeb
                    myl(11) = myl(3)
                    myl(12) = (C.Strut.tf / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA))


                    ' Y centers are measured from mid-depth and stretched by 1/Cos of angle AA.
                    ' Welds 1, 2, 3, 11 and 12 are above the axis, 5 to 9 mirror them below, and
                    ' the web welds sit at y = 0.
                    myy(1) = (C.Strut.D / 2) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(2) = ((C.Strut.D - C.Strut.tf) / 2) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(3) = ((C.Strut.D / 2 - C.Strut.tf)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(4) = 0
                    myy(5) = -myy(3)
                    myy(6) = -myy(2)
                    myy(7) = -myy(1)
                    myy(8) = myy(6)
                    myy(9) = -myy(3)
                    myy(10) = 0
                    myy(11) = myy(3)
                    myy(12) = myy(2)

                    ' X centers use the flange half width and the web half thickness, stretched by
                    ' 1/Cos of angle BB. Welds 8 to 12 mirror welds 2 to 6 across the web, and the
                    ' full flange welds 1 and 7 sit at x = 0.
                    myx(1) = 0
                    myx(2) = -C.Strut.bf / 2 / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    ' The weld beside the web is centered half its own length beyond the web face,
                    ' on the negative side.
                    myx(3) = -(myl(3) / 2) - (C.Strut.tw / 2) / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    myx(4) = -C.Strut.tw / 2 / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    myx(5) = myx(3)
                    myx(6) = myx(2)
                    myx(7) = 0
                    myx(8) = -myx(2)
                    myx(9) = -myx(3)
                    myx(10) = -myx(4)
                    myx(11) = -myx(3)
                    myx(12) = -myx(2)

                    ' This first pass sums the effective length and the first moments about both
                    ' axes. factor drops or multiplies each weld, and wele rescales it for skew.
                    For i = 1 To 12
                        Dim factor As Integer = C.UseWeldsInteger(i)
                        Select Case i
                            Case 1
                                ' wele = Cos(d)/Cos(45 deg), with d half of 90 plus or minus the
                                ' skew. With no skew, d = 45 deg and wele = 1. A 30 deg skew gives
                                ' wele of about 0.707 in the plus cases (d = 60 deg) and about
                                ' 1.225 in the minus cases (d = 30 deg).
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 2
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 3
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 4
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 5
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 6
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 7
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 8
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 9
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 10
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 11
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 12
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                        End Select
                        ' Lwelds is the sum of factor*l*|wele|, while BFX and BFY are the first
                        ' moments that locate the centroid after End Select.
                        Lwelds = Lwelds + factor * myl(i) * Math.Abs(wele)
                        BFX = BFX + factor * myl(i) * myx(i) * wele
                        BFY = BFY + factor * myl(i) * myy(i) * wele
                    Next
                    'this is now Lwelds times wele
                Case 2  '1/2 inch through thickness is how small we can reliably weld slots with the 5 axis plasma cutter
                    ' HSS struts reuse the same twelve-slot layout, angles and skew factors. Only
                    ' welds 1, 4, 7 and 10 get nonzero lengths, so the other eight add nothing to
                    ' length, moments or inertia.
                    For idx As Integer = 1 To 12
                        mytheta(idx) = Math.PI / 2
                    Next
                    mytheta(2) = 0
                    mytheta(4) = 0
                    mytheta(6) = 0
                    mytheta(8) = 0
                    mytheta(10) = 0
                    mytheta(12) = 0
                    DetermineStrutWeldSizesHSS(C, RES)
                    myl(1) = RES.LweldFlange
                    myl(2) = 0 'so these two welds are now dummies and will be multiplied by zero making it so they do not effect the effective throat equations
                    myl(3) = 0 'they are just here to keep the loop working easily.  All welds are calculated into myl however the inner slot welds are not counted towards the effective throat
                    myl(4) = RES.LweldWeb
                    myl(5) = 0
                    myl(6) = 0
                    myl(7) = myl(1)
                    myl(8) = 0
                    myl(9) = 0
                    myl(10) = RES.LweldWeb
                    myl(11) = 0
                    myl(12) = 0
                    myy(1) = (C.Strut.D / 2) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(2) = ((C.Strut.D - C.Strut.tf) / 2) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(3) = ((C.Strut.D / 2 - C.Strut.tf)) / Math.Cos(C.StrutAngleAA * Math.PI / 180 * C.UseStrutAngleAA)
                    myy(4) = 0
                    myy(5) = -myy(3)
                    myy(6) = -myy(2)
                    myy(7) = -myy(1)
                    myy(8) = myy(6)
                    myy(9) = -myy(3)
                    myy(10) = 0
                    myy(11) = myy(3)
                    myy(12) = myy(2)

                    myx(1) = 0
                    myx(2) = -C.Strut.bf / 2 / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    myx(3) = -(myl(3) / 2) + (C.Strut.tw / 2) / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    myx(4) = -C.Strut.D / 2 / Math.Cos(C.StrutAngleBB * Math.PI / 180 * C.UseStrutAngleBB)
                    myx(5) = myx(3)
                    myx(6) = myx(2)
                    myx(7) = 0
                    myx(8) = -myx(2)
                    myx(9) = -myx(3)
                    myx(10) = -myx(4)
                    myx(11) = -myx(3)
                    myx(12) = -myx(2)

                    For i = 1 To 12
                        Dim factor As Integer = C.UseWeldsInteger(i)
                        Select Case i
                            Case 1
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 2
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 3
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 4
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 5
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 6
                                d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 7
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 8
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 9
                                d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 10
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 11
                                d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                            Case 12
                                d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                                wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                        End Select
                        Lwelds = Lwelds + factor * myl(i) * Math.Abs(wele)
                        BFX = BFX + factor * myl(i) * myx(i) * wele
                        BFY = BFY + factor * myl(i) * myy(i) * wele
                    Next
                ' Bolted struts skip the segment model. The weld is treated either as a full ring
                ' of diameter D or as arc sectors, and the branch writes RES and exits.
                Case 1  '#Strut Type BOLTED Shapes -----------------------------------------------------------------------  This only works for W12s' or 14's' and a plate designed to weld on the outside or inside of the strut.  Note if  the beam is not connected w/ a baseplate bw<D/2 then the top flange welds are not fully in tension
                    ' The width compared with the strut is the beam flange width. With multiple
                    ' beams it is the total across all flanges and gaps. For example, bf = 8,
                    ' nBeams = 2 and a clearance of 2 give 8*2 + 1*2 = 18.
                    Dim mybfstrut = C.Beam.bf
                    ' failstrut starts True, which selects the full-ring model; only the
                    ' no-base-plate test below can set it False.
                    Dim failstrut = True
                    If C.UseMultipleBeams Then
                        mybfstrut = (mybfstrut * C.nBeams) + ((C.nBeams - 1) * C.ClearBetweenBeams)
                    End If
                    Dim ox As Double, cosf As Double, oy As Double, wlength As Double
                    ' Without a base plate, the strut depth is compared with the total flange
                    ' width. When skew BB is on, the depth is first stretched by 1/|Cos BB|. Only
                    ' a depth larger than that width switches to the sector model; any base plate
                    ' keeps the ring.
                    If C.BasePlateExists = False Then
                        Dim tempbp As Double = C.Strut.D
                        If C.UseStrutAngleBB Then
                            tempbp *= 1 / Math.Abs(Math.Cos(Mod_Math.RAD(C.StrutAngleBB)))
                        End If
                        'basically the only way we (the connection designer) will allow this is if this is true.
                        If tempbp > mybfstrut Then failstrut = False
                    End If
                    If failstrut = True Then
                        'strut unbroken
                        Ixnew = PipeI(C.Strut.D, C.tWelds, 12)
                        Iynew = Ixnew
                        ox = PipeSxx(C.Strut.D, C.tWelds, 12)
                        oy = ox
                        wlength = Math.PI * C.Strut.D
                        If C.UseStrutAngleBB Then
                            cosf = 1 / Math.Abs(Math.Cos(Mod_Math.RAD(C.StrutAngleBB)))
                            ox = ox * cosf
                            Ixnew = Ixnew * cosf
                            wlength = wlength * cosf
                        End If
                    Else
                        'strut broken want abs value so cosine doesnt apply to part over the plate that is perfect
                        Dim myalpha As Double = Math.Abs(Math.Atan(mybfstrut / C.Strut.D))
                        'circumference is pi*d but we only want to take the arc instead, the power here is that we dont assume the rss is connected.  We assume the 45 welds are connected and that d you only do the direct shear check.
                        wlength = 4 * myalpha * C.Strut.D / 2 '4 welds for each side
                        ' The sector helpers take the full included angle 2*alpha, radius D/2 and
                        ' C.tWelds. Ix is divided by D/2 for ox, and Iy by half the total flange
                        ' width for oy.
                        Ixnew = ThinPipeSymmetricalSectorIxx(myalpha * 2, C.Strut.D / 2, C.tWelds)
                        Iynew = ThinPipeSymmetricalSectorIyy(myalpha * 2, C.Strut.D / 2, C.tWelds)
                        ox = Ixnew / (0.5 * C.Strut.D)
                        oy = Iynew / (0.5 * mybfstrut)
                    End If
                    ' Skew AA is applied next. The ring branch scales ox, Ixnew and the length;
                    ' the sector branch scales only ox and Ixnew, so sector weld length never
                    ' includes the AA stretch.
                    If failstrut = True Then
                        If C.UseStrutAngleAA Then 'buna strut do it again for angles that are misaligned with the beam
                            cosf = 1 / Math.Abs(Math.Cos(Mod_Math.RAD(C.StrutAngleAA)))
                            ox = ox * cosf
                            Ixnew = Ixnew * cosf
                            wlength = wlength * cosf
                        End If
                    Else
                        If C.UseStrutAngleAA Then  'this really isnt right but it is the best we can do.  This will increase the length of the sector a bit and increase Ixx tempororily.  This is not really right
                            cosf = 1 / Math.Abs(Math.Cos(Mod_Math.RAD(C.StrutAngleAA)))
                            ox = ox * cosf
                            Ixnew = Ixnew * cosf
                        End If
                    End If
                    ' Exit Sub below keeps this branch from reaching the shared centroid code.
                    ' That code would overwrite these results with values from the unfilled
                    ' segment arrays.
                    RES.Ixwelds = Ixnew
                    RES.Iywelds = Iynew
                    RES.Sxwelds = ox
                    RES.Sywelds = oy
                    RES.WeldsLength = wlength
                    Exit Sub
            End Select
            ' Reached only for types 0 and 2. For any other Type, no lengths are set and Lwelds
            ' stays 0. The centroid is then 0/0, which gives NaN for Double rather than an
            ' exception, and Math.Max passes NaN on into every result.
            RES.WeldsLength = Math.Abs(Lwelds)
            'get the center of the weld
            xbar = BFX / Lwelds
            ybar = BFY / Lwelds
            Ixnew = 0
            Iynew = 0
            ARMX = 0
            ARMY = 0
            ' Odd welds lie along x, so their own inertia is l*t^3/12 about x and t*l^3/12 about
            ' y. Each adds the parallel-axis term l*t*distance^2 from the centroid. twelds =
            ' |tweld1*wele|, so 0.25 with wele 1.225 counts as about 0.306.
            For i = 1 To 11 Step 2
                Dim factor As Integer = C.UseWeldsInteger(i)
                Select Case i
                    Case 1
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 2
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 3
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 4
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 5
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 6
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 7
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 8
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 9
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 10
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 11
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 12
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                End Select
                twelds = tweld1 * wele
                twelds = Math.Abs(twelds)
                Ixnew = Ixnew + factor * (1 / 12 * myl(i) * (twelds ^ 3) + (myy(i) - ybar) ^ 2 * myl(i) * twelds)
                Iynew = Iynew + factor * (1 / 12 * twelds * myl(i) ^ 3 + (myx(i) - xbar) ^ 2 * myl(i) * twelds)

                'get location of the bolt in the weld group
                If factor > 0 Then
                    ' Sin(pi/2) = 1, so the two weld ends sit at myx +/- l/2. ARMX keeps the
                    ' farthest end distance from xbar over all enabled welds, with prevx and prevy
                    ' holding the two ends.
                    prevx = factor * Math.Abs(myx(i) - myl(i) / 2 * Math.Sin(mytheta(i)) - xbar)
                    prevy = factor * Math.Abs(myx(i) + myl(i) / 2 * Math.Sin(mytheta(i)) - xbar)
                    ARMX = Math.Max(ARMX, prevx)
                    ARMX = Math.Max(ARMX, prevy)

                    'get eccentric moment from the weld group
                    BFY = factor * Math.Abs(myy(i) - ybar)
                    ARMY = Math.Max(ARMY, BFY)
                End If
            Next
            ' Even welds lie along y, so the own-inertia terms swap: t*l^3/12 about x and l*t^3/12
            ' about y, each plus the same parallel-axis terms.
            For i = 2 To 12 Step 2
                Dim factor As Integer = C.UseWeldsInteger(i)
                Select Case i
                    Case 1
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 2
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 3
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 4
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 5
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 6
                        d = 0.5 * (90 - (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 7
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 8
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 9
                        d = 0.5 * (90 + (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 10
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 11
                        d = 0.5 * (90 - (C.UseStrutAngleAA * C.StrutAngleAA)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                    Case 12
                        d = 0.5 * (90 + (C.UseStrutAngleBB * C.StrutAngleBB)) * Math.PI / 180
                        wele = Math.Cos(d) / Math.Cos(45 / 180 * Math.PI)
                End Select
                twelds = tweld1 * wele
                Ixnew = Ixnew + factor * (1 / 12 * twelds * myl(i) ^ 3 + (myy(i) - ybar) ^ 2 * myl(i) * twelds)
                Iynew = Iynew + factor * (1 / 12 * myl(i) * twelds ^ 3 + (myx(i) - xbar) ^ 2 * myl(i) * twelds)

                'get location of the bolt in the weld group
                If factor > 0 Then
                    ' Cos(0) = 1, so the ends sit at myy +/- l/2, and ARMY ends as the largest y
                    ' distance from ybar to any weld end.
                    ylow = Math.Abs(myy(i) - myl(i) / 2 * Math.Cos(mytheta(i)) - ybar)
                    yhigh = Math.Abs(myy(i) + myl(i) / 2 * Math.Cos(mytheta(i)) - ybar)
                    ARMY = Math.Max(ARMY, ylow)
                    ARMY = Math.Max(ARMY, yhigh)
                End If

                'get eccentric moment from the weld group
                BFX = factor * Math.Abs(myx(i) - xbar)
                ARMX = Math.Max(ARMX, BFX)
            Next

            ' A full penetration weld replaces the segment-derived ARMX. The new value is the
            ' strut depth plus two flange thicknesses, times Cos of angle AA when that skew is on.
            If C.WeldType = "FULL PEN" Then
                ARMX = (C.Strut.D + 2 * C.Strut.tf) * Math.Cos(Math.PI * C.StrutAngleAA / 180 * C.UseStrutAngleAA)
            End If

            'create the results
            RES.Ixwelds = Ixnew
            RES.Iywelds = Iynew
            ' Each section modulus is inertia over the farthest reach. Sx divides by the y reach
            ' and Sy by the x reach. A zero reach divides to infinity or NaN as Double.
            RES.Sxwelds = Ixnew / ARMY
            RES.Sywelds = Iynew / ARMX

        End Sub
        ''' <summary>
        ''' Returns the peak weld stress: bending from both moments over RES.Sxwelds and
        ''' RES.Sywelds, plus an axial term and a shear term. RES must already hold
        ''' DetermineWeldProperties results. No return type is declared, so the Double comes back as
        ''' Object.
        ''' </summary>
        Public Function StressInWelds(ByVal ttweld As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad, ByRef C As SteelConnection)
            '20-053 Stress Analysis on the Welds
            Dim maxstress As Double
            ' Alignment 1 sends Mx to the x modulus and Myy to the y modulus, and alignment 2
            ' swaps them. Moments are multiplied by 12 before dividing. Any other alignment leaves
            ' maxstress at 0 before the shear term.
            Select Case C.StrutAlignment
                Case 1
                    ' A non-negative P is subtracted and a negative P is added as its absolute
                    ' value. The Max with bending alone means a positive P never lowers the
                    ' result. For example, bending 20 and P/(L*t) = 5 give 15, then Max(20, 15) =
                    ' 20.
                    If MyL.P >= 0 Then
                        '(IIIa)
                        maxstress = Math.Abs(MyL.Mx * 12) / RES.Sxwelds + Math.Abs(MyL.Myy * 12) / RES.Sywelds - MyL.P / (RES.WeldsLength * ttweld)
                    Else
                        '(IIIb)
                        maxstress = Math.Abs(MyL.Mx * 12) / RES.Sxwelds + Math.Abs(MyL.Myy * 12) / RES.Sywelds + Math.Abs(MyL.P / (RES.WeldsLength * ttweld))
                    End If
                    '(IIIc)
                    maxstress = Math.Max((Math.Abs(MyL.Mx * 12) / RES.Sxwelds + Math.Abs(MyL.Myy * 12) / RES.Sywelds), maxstress)
                ' Same three cases as alignment 1, with the moments swapped between the two
                ' section moduli.
                Case 2
                    If MyL.P >= 0 Then
                        '(IIIa)
                        maxstress = Math.Abs(MyL.Myy * 12) / RES.Sxwelds + Math.Abs(MyL.Mx * 12) / RES.Sywelds - MyL.P / (RES.WeldsLength * ttweld)
                    Else
                        '(IIIb)
                        maxstress = Math.Abs(MyL.Myy * 12) / RES.Sxwelds + Math.Abs(MyL.Mx * 12) / RES.Sywelds + Math.Abs(MyL.P / (RES.WeldsLength * ttweld))
                    End If
                    '(IIIc)
                    maxstress = Math.Max((Math.Abs(MyL.Myy * 12) / RES.Sxwelds + Math.Abs(MyL.Mx * 12) / RES.Sywelds), maxstress)
            End Select
            ' Shear is the resultant of Vx and Vy, so Vx = 3 and Vy = 4 give 5. It is spread over
            ' the same weld length and thickness and added directly to the normal stress.
            maxstress = maxstress + ((MyL.Vx ^ 2 + MyL.Vy ^ 2) ^ 0.5) / (RES.WeldsLength * ttweld)
            Return maxstress
        End Function
        Public Sub DesignASD(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)
            ' Clear runs first so STIFFEQ starts empty and the equations below append in K1-1 to
            ' K1-9 order.
            RES.Clear()
            ASDEndPlateDesign(C, RES, MyL)
            ' Both tests read the same flag, so at most one of double web angle design or the weld
            ' check runs.
            If C.UseDoubleWebAngles = True Then DesignDoubleWebAngles(C)
            If C.UseDoubleWebAngles = False Then WeldCheck(C, RES, MyL)
            ' The stiffener checks read RES.Pbf, RES.PbfTension and RES.Pflange after the design
            ' steps above, so those steps must stay ahead of them. Flanges 1 and 2 and flanges 3
            ' and 4 are each summed into one force.
            RES.STIFFEQ.Add(ASDEquationK1_1(RES.Pbf, RES.PbfTension, C, RES))
            RES.STIFFEQ.AddRange(ASDEquationK1_2_3(C, RES.Pflange(1) + RES.Pflange(2), RES.Pflange(3) + RES.Pflange(4), RES))
            RES.STIFFEQ.AddRange(ASDEquationK1_4_5(C, RES.Pflange(1) + RES.Pflange(2), RES.Pflange(3) + RES.Pflange(4), RES))
            RES.STIFFEQ.AddRange(ASDEquationK1_6_7(C, RES.Pflange(1) + RES.Pflange(2), RES.Pflange(3) + RES.Pflange(4), RES))
            ' Only K1-8 receives both summed flange forces already scaled by C.ASDPbfMult.
            RES.STIFFEQ.Add(ASDEquationK1_8(C, C.ASDPbfMult * (RES.Pflange(1) + RES.Pflange(2)), C.ASDPbfMult * (RES.Pflange(3) + RES.Pflange(4))))
            RES.STIFFEQ.Add(ASDEquationK1_9(C, RES.Pflange(1) + RES.Pflange(2), RES.Pflange(3) + RES.Pflange(4), RES, MyL))
            ' Stiffener design runs last, after every equation result is in STIFFEQ, and takes the
            ' multiplier separately.
            ASDStiffenerDesign(C, RES.Pbf, RES.PbfTension, C.ASDPbfMult, RES)

        End Sub
        Public Function ASDEquationK1_1(ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef C As SteelConnection, ByRef RES As SteelConnectionResults) As StiffenerEquationResult
            Dim qcomp As Double
            ' The result starts with no stiffener and zero required forces; only a negative
            ' tension value can change them.
            Dim ASDEq_K1_1 As New StiffenerEquationResult(1)
            ASDEq_K1_1.StiffenersRequired = 0
            ASDEq_K1_1.StiffenerForceReqT = 0
            ASDEq_K1_1.StiffenerForceReqC = 0
            ASDEq_K1_1.EquationName = "ASD Eq. K1-1"

            ' A tension value of zero or more marks the equation with -1 instead of 0. Nothing
            ' else is computed, and ResistanceProvided is not assigned.
            If MyPtension >= 0 Then '-----------------------------------------------------------------------------------------
                ASDEq_K1_1.StiffenersRequired = -1
            Else '------------------------------------------------------------------------------------------------------------
                'now comes the ASD calculations
                '(K1-1)
                qcomp = 0.4 * ((Math.Abs(RES.PbfTension) / C.Beam.Fy) ^ 0.5)
                ' K1-1 gives 0.4*sqrt(|PbfTension|/Fy), compared with the beam flange thickness.
                ' It reads RES.PbfTension, which DesignASD also passes in as MyPtension. For
                ' example, |PbfTension| = 36 and Fy = 36 give 0.4.
                ASDEq_K1_1.ResistanceProvided = qcomp
                ' When that value exceeds tf, K1-2 inverts K1-1 to get the force tf can carry, and
                ' the stiffener takes the rest. For example, tf = 0.3 gives (0.3/0.4)^2*36 =
                ' 20.25, so 36 - 20.25 = 15.75 is required.
                If qcomp > C.Beam.tf Then
                    ASDEq_K1_1.StiffenersRequired = 1
                    '(K1-2)
                    qcomp = ((C.Beam.tf / 0.4) ^ 2) * C.Beam.Fy
                    ASDEq_K1_1.StiffenerForceReqT = Math.Abs(MyPtension) - qcomp
                End If
            End If
            Return ASDEq_K1_1
        End Function

    End Class


End Module
End Namespace
