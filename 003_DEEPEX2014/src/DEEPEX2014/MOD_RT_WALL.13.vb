' Retaining-wall routines for one stage MyN. They compute the ultimate bearing pressure under the
' wall base from overburden and averaged soil strength, and the length-weighted angle of the base
' segments. They test whether a support counts as a pile or a tiedown. They also share the wall's
' net moment and base resistance among its near-vertical pile supports.
' Calculate_PierType_SupportReactions picks the qualifying piles, turns stiffness-weighted moment
' and bearing shares into axial forces, and calls Calculate_PierType_LateralPileLoads, which uses
' GetPileSizeFromSupport and a subgrade modulus for the lateral analysis. It then shifts the wall
' deflections and stores axial capacities. Every result is written into stage-indexed arrays on
' the supports, the wall results and R.
Option Strict Off
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_Piles
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_WaterTypeClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_DeepCalculator

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    ''' <summary>
    ''' Ultimate bearing pressure of the wall base. Overburden is evaluated at a point one base
    ''' width in front of the base (IntersectX), at base level (qc1) and at B deeper (qc2), and
    ''' their difference over B gives an average unit weight. Cohesion and friction are averaged
    ''' over depth B under X. All of these go to Footing.BearingCapacityEquation_qU. It returns 0
    ''' when the base lies above the ground surface at IntersectX.
    ''' </summary>
    Public Function RT_Wall_BearingCapacity_qU(ByVal MyN As Integer, ByRef X As Double, ByRef B As Double, ByRef Z As Double, ByVal LookDIR As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef R As RT_Wall, ByVal BetaDeg As Double, ByVal IsStrip As Boolean, ByVal IsCircle As Boolean, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MySoils As List(Of Soil), ByRef MyB1 As MOD_BoringClass.Boring, ByRef tempUsercode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyU As Integer, ByRef OptionPassBearingCapFactorsToRTwall As Boolean, ByRef UseCustomLineMode As Boolean, ByRef Beff_bear As Double, ByRef baseTiltRad As Double, ByRef Wres As WallResults, ByRef FX As Double, ByRef Nres As Double, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyXML As MOD_XmlResults.MyXML_Result)


        ' The layers go into a fresh boring MyB, and only MyB is handed to
        ' GenerateEquivalentBoringAtX below, so MyB1 itself is not passed on to be rewritten.
        Dim MyB As New MOD_BoringClass.Boring(False, False)
        With MyB1
            Dim NeglectTopSlabTerm As Boolean = False
            Dim NonBaseLayerAboveFooting As Boolean = False
            .CopyTo(MyB, NeglectTopSlabTerm, NonBaseLayerAboveFooting)
        End With

        Dim qU_FOOTING As Double
        Dim qc1, qc2, IntersectX As Double
        Dim Bsurf As Double
        Dim sbp As Double
        Dim mys As Soil
        Dim Jpass As Integer
        Dim y_sub As Double
        Dim aveC As Double
        Dim aveFR As Double
        Dim srfY As Double
        Dim TEST1 As MOD_Footings.Footing
        Dim cACotPHI As Double

        Dim sx As Double
        Dim myY As Double


        ' Bsurf is passed to the bearing equation as its surface distance, ten base widths; for
        ' example, B=2 gives 20.
        Bsurf = 10 * B 'distance along surface selected to use for the bearing calculation
        ' One base width in the look direction: X=5, B=2, LookDIR=-1 gives IntersectX=3.
        IntersectX = X + (B * LookDIR)
        'check if direction is reversed
        If MyW.WallIsInclined Then
            ' For an inclined wall the point is pushed beyond the outermost x of the wall outline
            ' R.x. The extra 0.01 keeps it off the outline so that a soil type is found there.
            If LookDIR > 0 Then
                If MyW.BetaWall < 0 Then
                    ' Looking right with a negative wall batter, the point is also kept at least
                    ' 0.01 right of the first point of the right surface.
                    IntersectX = Math.Max(IntersectX, ST.SurfaceR(0).X + 0.01)
                End If
                IntersectX = Math.Max(IntersectX, Array_FindMax(R.x))
                IntersectX = IntersectX + 0.01 'we add a small distance just to make sure we can find a soil type
            Else
                IntersectX = Math.Min(IntersectX, Array_FindMin(R.x))
                IntersectX = IntersectX + (-0.01) 'we add a small distance just to make sure we can find a soil type
            End If
        End If

        ' Looking left, the point may not go past the last point of the left surface polyline.
        If LookDIR < 0 Then
            IntersectX = Math.Min(IntersectX, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X)

        End If

        ' y_sub is the water level on the side in front of the base; sbp is the pore pressure at
        ' base level Z at that point.
        y_sub = Y_water(MyN, ST.Water, IntersectX, MyW.X) 'passive side - in front of footing
        sbp = Water_UatXYZ(MyN, GWT, MyW, ST, ST, IntersectX, Z, 0, MyU, DS.ProjectInfo, DS, Wres, P3)


        If UseCustomLineMode = True Then
            'use the Custom Line Layer to create an equivalent soil profile at the wall 
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, IntersectX, DS, MyB, MySoils, P3)

        End If

        'calculate F'c and F'q (the reduction factor that occurs due to upward seepage forces).
        qc1 = SVE(P3.Slabs, MyN, IntersectX, Z, y_sub, sbp, ST, MyB, MyW, False, MyU, MySoils, DS, R, False, tempUsercode, False, P3)
        srfY = Y_Surface(MyN, IntersectX, ST, MyW, R, P3)
        ' sx is the embedment depth, surface elevation minus base elevation. Rounding to 10
        ' decimals stops tiny floating-point noise from counting as a base above ground.
        sx = srfY - Z
        sx = Math.Round(sx, 10)
        If sx < 0 Then
            Return 0
        End If

        ' A negative overburden value with positive pore pressure is replaced by qc1+sbp before
        ' use.
        If qc1 < 0 And sbp > 0 Then
            qc1 = sbp + qc1 'the water in front of the footing all the way to the wall face
        End If
        ' Pore pressure and overburden are evaluated again one width B deeper. Example: qc1=40,
        ' qc2=78, B=2 gives qU_FOOTING=19, reported below as the average unit weight.
        sbp = Water_UatXYZ(MyN, GWT, MyW, ST, ST, IntersectX, Z - B, 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        qc2 = SVE(P3.Slabs, MyN, IntersectX, Z - B, y_sub, sbp, ST, MyB, MyW, True, MyU, MySoils, DS, True, False, tempUsercode, False, P3) 'same as qc7 before modified for sve case...
        qU_FOOTING = (qc2 - qc1) / B


        'properties of the surface layer used to calculate the bearing capacity of the footing
        Dim NS As Double = 20 'quantity of cells

        ' The equivalent boring is regenerated at X, the base itself, because the strengths are
        ' sampled under the base and not at IntersectX.
        If UseCustomLineMode = True Then
            'use the Custom Line Layer to create an equivalent soil profile at the wall 
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB, MySoils, P3)

        End If

        ' One sample 0.001 under the base, then NS=20 steps down to depth B, so 21 samples in
        ' total; this is why the sums are divided by NS+1. With B=2 the steps are Z-0.1, Z-0.2, …,
        ' Z-2.
        myY = Z - 0.001
        mys = SoilAt_XYZ(MyN, X, myY, ST, MyB, MyW, MySoils, tempUsercode, False, DS, False, False, False, P3.Slabs, P3, 0)
        aveFR = aveFR + RAD(mys.FR)
        aveC = aveC + mys.C

        For Jpass = 1 To NS
            myY = Z - (B * Jpass / NS)
            mys = SoilAt_XYZ(MyN, X, myY, ST, MyB, MyW, MySoils, tempUsercode, False, DS, False, False, False, P3.Slabs, P3, 0)
            aveFR = aveFR + RAD(mys.FR)
            aveC = aveC + mys.C
        Next
        ' Cohesion units: MyU=1 divides by 1000 and MyU>=2 multiplies by ConvC. Any other MyU
        ' leaves it unchanged. Because the conversion is linear, converting the sum before
        ' averaging gives the same result.
        Select Case MyU
            Case Is = 1
                aveC = aveC / 1000
            Case Is >= 2
                aveC = aveC * DS.ProjectInfo.ConvC
        End Select

        aveC = aveC / (NS + 1)
        aveFR = aveFR / (NS + 1)
        MyXML.Add_SimpleEqual("c", "ave", Math.Round(aveC, DS.ProjectInfo.roundF + 1), DS.ProjectInfo.unitS)
        MyXML.Add_SimpleEqual(GREEK_PHI, "ave", Math.Round(DEG(aveFR), 2), " deg")
        ' Friction is summed and averaged in radians, reported in degrees, then left in degrees
        ' for the bearing equation.
        aveFR = DEG(aveFR)
        MyXML.Add_SimpleEqual(GREEK_GAMMA, "ave", Math.Round(qU_FOOTING, DS.ProjectInfo.roundF + 2), DS.ProjectInfo.unitF & "/" & DS.ProjectInfo.unitL & "3")

        TEST1 = New Footing(False)
        ' cACotPHI is taken from the wall and reported as well as passed on to the bearing
        ' equation.
        cACotPHI = Calc_RT_Wall_cACotPHI(MyN, R, ST, False, MyW, MyXML)
        MyXML.Add_SimpleEqual(GREEK_ALPHA, "c.cotPHI", Math.Round(cACotPHI, 3), " ")

        ' With the option off, the bearing equation works out its own factors. Otherwise the
        ' factors already stored on R for stage MyN (N, shape, depth and inclination terms) are
        ' passed in directly.
        If Not OptionPassBearingCapFactorsToRTwall Then

            Return TEST1.BearingCapacityEquation_qU(MyScratch, Beff_bear, Bsurf, True, False, sx, BetaDeg, qU_FOOTING, aveC, aveFR, qc1, baseTiltRad, cACotPHI, FX, Nres, ST.Bearing_Capacity_Equation, MyXML)
        End If
        Return TEST1.BearingCapacityEquation_qU(MyScratch, Beff_bear, Bsurf, True, False, sx, BetaDeg, qU_FOOTING, aveC, aveFR, qc1,
                                            R.Nc(MyN), R.Nq(MyN), R.Ng(MyN), R.Fcs(MyN), R.Fqs(MyN), R.Fgs(MyN), R.Fcd(MyN), R.Fqd(MyN), R.Fgd(MyN), R.Fci(MyN), R.Fqi(MyN), R.Fgi(MyN), cACotPHI, FX, Nres, ST.Bearing_Capacity_Equation, MyXML, 1, 1)


    End Function


    ''' <summary>
    ''' Length-weighted mean angle of the segments flagged IsAtBot(0): the sum of theta*DL divided
    ''' by the sum of DL, where segment j runs from point j+1 to point j. The mean is then mirrored
    ''' by side: DR_SIDE&gt;0 gives PI-mean, otherwise mean-PI. Example: mean 0.1 gives 3.04 or
    ''' -3.04. When R.RL is Nothing it returns 0 without mirroring.
    ''' </summary>
    Public Function RT_WAll_FindAverageBaseAngleRad(ByRef R As RT_Wall, ByRef DR_SIDE As Integer) As Double
        'finds the Average Angle for the SVE Integration
        'Integral of theta*dL / Integral of dL
        'with theta = atan(Dy/dx)

        Dim Avg_ANGLE As Double = 0
        Dim numer As Double = 0
        Dim DL As Double
        Dim DENOM As Double = 0
        Dim THETA As Double
        If R.RL Is Nothing Then
            Return 0
        End If
        For j = 0 To R.RL.GetUpperBound(0)
            If R.RL(j).IsAtBot IsNot Nothing Then
                If R.RL(j).IsAtBot(0) = True Then
                    theta = FindAnglefromX(R.x(j + 1), R.y(j + 1), R.x(j), R.y(j))
                    DL = Math.Sqrt((R.x(j + 1) - R.x(j)) ^ 2 + (R.y(j + 1) - R.y(j)) ^ 2)
                    numer = numer + (theta * DL)
                    DENOM = DENOM + DL
                End If
            End If
        Next
        ' With no flagged segment the mean stays 0, so the result is PI or -PI.
        If DL > 0 Then
            Avg_ANGLE = numer / DENOM
        End If
        If DR_SIDE > 0 Then
            Avg_ANGLE = Math.PI - Avg_ANGLE
        Else
            Avg_ANGLE = Avg_ANGLE - Math.PI
        End If
        Return Avg_ANGLE
    End Function

    ''' <summary>
    ''' True only when the support belongs to wall Windex and is not above the wall top R.y(0)+R.TH.
    ''' It must also be active in stage MyN, not prestressed when CheckPrestressB is set, angled
    ''' 60–120 degrees, and of pile type. Any exception leaves False.
    ''' </summary>
    Public Function SupportIsPile(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef Windex As Integer, ByRef SP As Support, ByRef CheckPrestressB As Boolean) As Boolean
        SupportIsPile = False
        Try
            Dim SpringMaxZ As Double = R.y(0) + R.TH
            If SP.WallIndex <> Windex Then GoTo done
            'This prop does not support this wall
            If SP.Z > SpringMaxZ Then GoTo done
            'Support is too high
            If SP.IsActive(MyN) = False Then GoTo done
            'support is not active
            If CheckPrestressB Then
                If SP.IsPrestressed(MyN) = True Then
                    GoTo done
                    'support is active but prestressed
                End If
            End If
            ' Only supports within 30 degrees of vertical qualify; both limits are inclusive.
            If SP.Angle < 60 Or SP.Angle > 120 Then GoTo done
            If SP.Type <> SupportTypes.pile Then GoTo done

            SupportIsPile = True

        Catch ex As Exception

        End Try
done:
    End Function
    ''' <summary>
    ''' Applies the same wall, height, stage, prestress and angle filters as SupportIsPile, but the
    ''' support type must be none of pile, general, MSE or 4.
    ''' </summary>
    Public Function SupportIsTiedown(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef Windex As Integer, ByRef SP As Support, ByRef CheckPrestressB As Boolean) As Boolean
        SupportIsTiedown = False
        Try
            Dim SpringMaxZ As Double = R.y(0) + R.TH
            If SP.WallIndex <> Windex Then GoTo done
            'This prop does not support this wall
            If SP.Z > SpringMaxZ Then GoTo done
            'Support is too high
            If SP.IsActive(MyN) = False Then GoTo done
            'support is not active
            If CheckPrestressB Then
                If SP.IsPrestressed(MyN) = True Then
                    GoTo done
                    'support is active but prestressed
                End If
            End If
            If SP.Angle < 60 Or SP.Angle > 120 Then GoTo done
            If SP.Type = SupportTypes.PILE Or SP.Type = SupportTypes.GENERAL Or SP.Type = SupportTypes.MSE Or SP.Type = 4 Then GoTo done

            SupportIsTiedown = True

        Catch ex As Exception

        End Try
done:
    End Function

    ''' <summary>
    ''' Shares net moment Mnet and base resistance Nres among the qualifying piles as axial forces
    ''' in proportion to their stiffness. It then runs the lateral pile analysis, adds the group
    ''' displacement to the wall deflections, stores allowable axial capacities and zeroes the soil
    ''' reaction on the base.
    ''' </summary>
    Public Sub Calculate_PierType_SupportReactions(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef ST As Stage, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SP As List(Of Support), ByRef Mnet As Double, ByRef Nres As Double, ByRef FXgroup As Double, ByRef DXgroup As Double, ByRef DR_Side As Integer, ByRef Windex As Integer, ByRef MyU As Integer, ByRef GWT As GroundWaterStageData, ByRef FX_PerM_Capacity As Double, ByRef UseCustomLineMode As Boolean, ByRef Wres As WallResults, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i, JS As Integer
        Dim SPXG As Double
        Dim jk As Integer
        Dim piecewise As Integer = -1
        Dim pieceArray() As Integer
        Dim SpringX(), MyE(), A(), L(), alpha(), SpringS(), KX(), SpringP(), SpringXL() As Double
        Dim S1 As Double
        Dim SX12 As Double
        Dim TEST As Boolean
        Dim sign As Integer
        Dim PultVert As Double
        Dim Fs As Double
        Dim GoTensionB As Boolean = False
        Dim GoCompressionB As Boolean

        Try
            Dim SpringMaxZ As Double = R.y(0) + R.TH
            ' The same filter as SupportIsPile with the prestress check always on. Any exception
            ' ends collection with the piles already gathered.
            For Jk = 0 To SP.Count - 1

                If SP(Jk).WallIndex <> Windex Then Continue For
                'This prop does not support this wall
                If SP(Jk).Z > SpringMaxZ Then Continue For
                'Support is too high
                If SP(Jk).IsActive(MyN) = False Then Continue For
                'support is not active
                If SP(Jk).IsPrestressed(MyN) = True Then
                    Continue For
                    'support is active but prestressed
                End If
                If SP(Jk).Angle < 60 Or SP(Jk).Angle > 120 Then Continue For
                If SP(Jk).Type <> SupportTypes.pile Then Continue For
                piecewise = piecewise + 1
                ReDim Preserve pieceArray(piecewise)
                pieceArray(piecewise) = Jk
            Next
        Catch
        End Try

        ' piecewise is the last index, so fewer than two qualifying piles leaves every output
        ' untouched.
        If piecewise < 1 Then Exit Sub

        ReDim SpringX(piecewise)
        ReDim MyE(piecewise)
        ReDim A(piecewise)
        ReDim L(piecewise)
        ReDim alpha(piecewise)
        ReDim SpringS(piecewise)
        ReDim KX(piecewise)
        ReDim SpringP(piecewise)
        ReDim SpringXL(piecewise)

        For i = 0 To piecewise
            'set spring values

            JS = pieceArray(i)
            SpringX(i) = SP(JS).X
            SpringS(i) = SP(JS).S
            SpringXL(i) = SP(JS).Lfree


            ' Stiffness KX = A*E*cos(L)/(Lfree*S) is the axial stiffness over the free length,
            ' projected to vertical and divided by the spacing.
            A(i) = P3.Struts(SP(JS).Index).BM.A
            MyE(i) = P3.Struts(SP(JS).Index).BM.E
            ' L is the tilt from vertical in radians: Angle 90 gives 0, and Angle 60 gives 0.524.
            L(i) = (90 - SP(JS).Angle) * Math.PI / 180
            'calculate KX...
            KX(i) = (A(i) * MyE(i) * Math.Cos(L(i))) / (SpringXL(i) * SpringS(i))

        Next

        'find the average X of the springs

        TEST = AverageXA(KX, SpringX, SPXG)
        ' SPXG is the stiffness-weighted mean X of the piles. If AverageXA fails, nothing is
        ' written to the supports.
        If Not TEST Then Exit Sub

        ' S1 is the stiffness second moment of the group about SPXG, the divisor of the moment
        ' share.
        S1 = MomentInertia_Agroup(KX, SpringX, SPXG)

        sign = DR_Side
        ' DR_Side=0 is treated as -1, and DR_Side itself is changed so that the lateral analysis
        ' sees the same side.
        If sign = 0 Then sign = -1 : DR_Side = -1
        For i = 0 To piecewise
            ' Moment share P_i = -sign*Mnet*K_i*(x_i-SPXG)/S1. Example: sign=-1, Mnet=100, K=1,
            ' offsets ±1, S1=2 gives +50 and -50. SX12 accumulates the total stiffness.
            SpringP(i) = -sign * Mnet * KX(i) * (SpringX(i) - SPXG) / S1
            SX12 = SX12 + KX(i)
        Next
        'apply bearing resistance of footing to spring forces.. account for P-delta in this part..
        For i = 0 To piecewise
            ' Nres is split by K_i/SX12; two equal piles each get Nres/2.
            SpringP(i) = SpringP(i) + (Nres * KX(i) / SX12)
        Next
        'apply P-delta forces to structure
        For i = 0 To piecewise
            ' Per-length vertical force becomes axial force per pile: multiplied by spacing S and
            ' divided by cos(L). For example, S=3 and L=0 triple it.
            SpringP(i) = SpringP(i) * (SpringS(i) / Math.Cos(L(i)))
        Next

        For i = 0 To piecewise
            ' The same force is stored as the total and the static value, and the stage is marked
            ' as having results.
            SP(pieceArray(i)).Fx(MyN) = SpringP(i)
            SP(pieceArray(i)).FxST(Myn) = SpringP(i)
            SP(pieceArray(i)).ResultsExist(MyN) = True 'FROM STATIC LOADS CASE FOR SECANT METHOD..
        Next


        Dim FXCHEC As Double

        ' Writes lateral force and moment on each pile, returns DXgroup through DX and returns the
        ' per-length lateral capacity.
        FXCHEC = Calculate_PierType_LateralPileLoads(MyN:=MyN, DR_Side:=DR_Side, R:=R, MyW:=MyW, SP:=SP, DS:=DS, ST:=ST, iSP:=pieceArray, Angle:=L, Paxial:=SpringP, MyB:=MyB, MySoils:=MySoils, tempUserCode:=tempUserCode, FXgroup:=FXgroup, DX:=DXgroup, MyU:=MyU, GWT:=GWT, UseCustomLineMode:=UseCustomLineMode, Wres:=Wres, P3:=P3)

        FX_PerM_Capacity = FXCHEC
        ' The displacement is converted (×12 for MyU=1, ×ConvLD for MyU>=2) and then added to
        ' every node in column MyN of Wres.dx, shifting the whole deflected shape.
        If MyU = 1 Then
            DXgroup = DXgroup * 12
        ElseIf MyU >= 2 Then
            DXgroup = DXgroup * DS.ProjectInfo.ConvLD
        End If

        'add DTemp to each node..

        For Jk = 0 To Wres.dx.GetUpperBound(0)
            Wres.dx(Jk, MyN) = Wres.dx(Jk, MyN) + DXgroup


        Next Jk

        'check axial capacity
        Dim LimitSkinB As Boolean
        Dim mSKIN As Double
        mSKIN = MOD_Piles.PileSettings(0).mSkin
        LimitSkinB = MOD_Piles.PileSettings(0).LimitSkinFriction
        Fs = MOD_Piles.PileSettings(0).FSallow
        ' The seismic safety factor replaces FSallow when the stage has a nonzero EQ_ax and EQ_Use
        ' is set.
        If ST.EQ_ax <> 0 And ST.EQ_Use = True Then Fs = MOD_Piles.PileSettings(0).FSeq

        For i = 0 To piecewise

            ' A negative axial force asks for tension capacity; zero or positive asks for
            ' compression.
            If SpringP(i) < 0 Then
                GoTensionB = True
                GoCompressionB = False
            Else
                GoTensionB = False
                GoCompressionB = True
            End If

            PultVert = PILE_FindAxialCapacity(MyN, SP(pieceArray(i)), R.y(0), MyB, MyW, ST, GWT, MySoils, tempUserCode, 40, DS, LimitSkinB, mSKIN, GoCompressionB, MyU, R, MOD_Piles.PileSettings(0), UseCustomLineMode, Wres, MyScratch, P3)
            If GoTensionB Then
                ' Tension capacity is reduced by TensionRP percent; for example, 50 halves it.
                PultVert = PultVert * (MOD_Piles.PileSettings(0).TensionRP / 100)
            End If
            SP(pieceArray(i)).PultGEO(MyN) = PultVert
            ' Allowable capacity = ultimate / Fs; for example, 300 with Fs=2 gives 150.
            SP(pieceArray(i)).PallGEO(MyN) = SP(pieceArray(i)).PultGEO(MyN) / Fs
        Next


        ' For stage MyN, sy is set to 0 at every point of each base segment flagged IsAtBot(0),
        ' after the piles have taken Mnet and Nres.
        For Jk = 0 To R.RL.GetUpperBound(0)

            If R.RL(Jk).IsAtBot IsNot Nothing Then
                If R.RL(Jk).IsAtBot(0) = True Then
                    For Jpass = 0 To R.RL(Jk).xp.GetUpperBound(0)
                        R.RL(Jk).sy(Jpass, MyN) = 0
                    Next
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' For each pile, gets the section, sets the depth range for the subgrade modulus and runs
    ''' DM7_LateralPileAnalysis with FXgroup. It stores lateral force and moment per pile, then
    ''' scales the forces by the allowable-to-actual moment ratio of the most stressed pile. The sum
    ''' of the scaled forces per spacing is returned as the lateral capacity.
    ''' </summary>
    Public Function Calculate_PierType_LateralPileLoads(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef R As RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef SP As List(Of Support), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef ST As Stage, ByRef iSP() As Integer, ByRef Angle() As Double, ByRef Paxial() As Double, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef FXgroup As Double, ByRef DX As Double, ByRef MyU As Integer, ByRef GWT As GroundWaterStageData, ByRef UseCustomLineMode As Boolean, ByRef Wres As WallResults, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        '========================================================================
        'Calculate_PierType_LateralPileLoads
        '========================================================================
        Dim DXtemp As Double
        Dim TopZ As Double = R.y(0)

        ' NPS is the last index of iSP; all local arrays are sized 0..NPS to match it.
        Dim NPS As Integer = iSP.GetUpperBound(0)
        Dim SpringXL(NPS) As Double
        Dim SpringX(NPS) As Double
        Dim DxtopLim(NPS) As Double
        Dim DyPoor(NPS) As Double
        Dim Ipoor(NPS) As Double
        Dim Epoor(NPS) As Double
        Dim KXMOD(NPS) As Double
        Dim SPS(NPS) As Double
        Dim Jk As Integer
        Dim SpringP(NPS) As Double
        Dim SpringM(NPS) As Double
        Dim SpringS(NPS) As Double
        Dim DXphi(NPS) As Double


        For Jk = 0 To NPS


            GetPileSizeFromSupport(SP:=SP(iSP(Jk)), Ipile:=Ipoor(Jk), DX:=DxtopLim(Jk), DY:=DyPoor(Jk), Epile:=Epoor(Jk), MyU:=MyU, P3:=P3)


            SpringXL(Jk) = SP(iSP(Jk)).Z - TopZ 'z is linear distance from top of pier to brace on strongback
            ' DXphi is the depth from TopZ to the lower end of the free length,
            ' Z-Lfree*cos(Angle), floored at 0.1. Example: TopZ=0, Z=-2, Lfree=10, Angle=0 gives
            ' 12.
            DXphi(Jk) = TopZ - (SP(iSP(Jk)).Z - (SP(iSP(Jk)).Lfree * Math.Cos(Angle(Jk))))

            If DXphi(Jk) < 0.1 Then
                DXphi(Jk) = 0.1
            End If

            SPS(Jk) = SP(iSP(Jk)).X
            SpringS(Jk) = SP(iSP(Jk)).S
            ' The modulus zone ends at the lesser of DXphi and 12 pile widths below TopZ. For
            ' example, DxtopLim=0.5 limits it to 6, so SpringX=TopZ-6.
            SpringX(Jk) = TopZ - Math.Min(DXphi(Jk), 12 * DxtopLim(Jk))


        Next

        For Jk = 0 To NPS
            ' The modulus is read along the vertical line at the pile's X, from 0.01 under TopZ
            ' down to SpringX.
            KXMOD(Jk) = Find_SubgradeModulusAlongVerticalLine(MyN, DS, MySoils, MyB, ST, GWT, SPS(Jk), TopZ - 0.01, SpringX(Jk), MyW, tempUserCode, 19, DxtopLim(Jk), MyU, UseCustomLineMode, Wres, P3)
        Next

        DM7_LateralPileAnalysis(DR_Side, SPS, DXphi, SpringS, KXMOD, FXgroup, SpringXL, DxtopLim, DyPoor, Ipoor, Epoor, MyU, SpringP, SpringM, DXtemp)
        DX = DXtemp
        Dim sign As Integer
        sign = DR_Side
        If DR_Side = 0 Then sign = -1
        For Jk = 0 To NPS
            ' The lateral force sign follows DR_Side, with 0 treated as -1.
            SP(iSP(Jk)).Flat(MyN) = -sign * SpringP(Jk)
            SP(iSP(Jk)).M(MyN) = SpringM(Jk)

        Next


        Dim s() As Double
        Dim sgj, SMAXJ As Double

        ReDim s(NPS)
        For Jk = 0 To NPS
            ' SMAXJ is the pile with the highest stress ratio. sgj starts at 0, so if no ratio
            ' exceeds 0, pile 0 is used.
            s(Jk) = PileStressCheck_STR(MyN, SP(iSP(Jk)), SpringM(Jk), Paxial(Jk), DS, MyU, True, iSP(Jk), P3)
            If s(Jk) > sgj Then sgj = s(Jk) : SMAXJ = Jk
        Next

        Dim Mall, mys As Double
        Mall = PileStressCheck_FindMallow(MyN, SP(iSP(SMAXJ)), P3.Struts, SpringM(SMAXJ), Paxial(SMAXJ), DS, MyU, iSP(SMAXJ), P3)
        Dim mao As Double
        Dim QUICK(NPS) As Double


        ' If the governing pile carries no moment, mys stays 0 and the function returns 0.
        If SpringM(SMAXJ) <> 0 Then
            mys = Math.Abs(Mall / SpringM(SMAXJ))
        End If

        For Jk = 0 To NPS
            ' Each lateral force is scaled and divided by spacing. Example: mys=1.5, P=30, S=3
            ' gives 15.
            QUICK(Jk) = mys * SpringP(Jk) / SpringS(Jk)
            mao = mao + QUICK(Jk)
        Next
        Return mao
    End Function

    Public Sub GetPileSizeFromSupport(ByRef SP As Support, ByRef Ipile As Double, ByRef DX As Double, ByRef DY As Double, ByRef Epile As Double, ByRef MyU As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' convert is 12 for MyU below 2, else ConvLD. Section sizes are divided by convert and
        ' inertia by convert^4. Only type 2 supports set outputs; other types leave them
        ' unchanged.
        Dim convert As Double = 12
        If MyU >= 2 Then convert = P3.GeneralInfo.ConvLD
        Dim jk As Integer = SP.Index
        Dim converts As Double = convert ^ 4
        If SP.Type = 2 Then


            ' BM.Type 0 uses bf across and Iyy when IsFlat, otherwise D across and Ixx. Any other
            ' type uses D in both directions with Ixx.
            If P3.Struts(jk).BM.Type = 0 Then
                If P3.Struts(jk).BM.IsFlat Then
                    DX = P3.Struts(jk).BM.bf / convert
                    DY = P3.Struts(jk).BM.D / convert
                    Ipile = P3.Struts(jk).BM.Iyy / (converts)
                Else
                    DX = P3.Struts(jk).BM.D / convert
                    DY = P3.Struts(jk).BM.bf / convert
                    Ipile = P3.Struts(jk).BM.Ixx / (converts)

                End If
            Else
                DX = P3.Struts(jk).BM.D / convert
                DY = DX
                Ipile = P3.Struts(jk).BM.Ixx / (converts)
            End If

            If P3.Struts(SP.Index).BM.IsComposite Then
            End If


            ' For MyU=1, E is multiplied by convert^2 (144 when convert=12). For MyU>=2 it uses
            ' ConvE*ConvEA/convert^2, and any other MyU leaves Epile unchanged.
            If MyU = 1 Then
                Epile = P3.Struts(jk).BM.E * (convert ^ 2)
            ElseIf MyU >= 2 Then
                Epile = P3.Struts(jk).BM.E * P3.GeneralInfo.ConvE * P3.GeneralInfo.ConvEA / ((convert ^ 2))
            End If

        End If

    End Sub


End Module
End Namespace
