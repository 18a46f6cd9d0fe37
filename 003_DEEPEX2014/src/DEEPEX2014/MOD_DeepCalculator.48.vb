' Computes, for every wall and construction stage, the horizontal soil and water thrust on each
' spring, then treats the wall as a beam and integrates its loads into shear, bending moment,
' slope and deflection. Elevations RES.EL run from index 0 to Nd, and EL(i-1) minus EL(i) is used
' as an element length, so elevations fall as the index rises. Each node carries four springs
' (left/right side, I/J end) whose reactions R are stored per stage MyN. The integrators build on
' one another: shear feeds moment, moment and shear feed slope, and slope feeds deflection.
' Helpers turn spring reactions, surcharge and water into the load intensities wi and wj, and can
' rebalance reactions.
Imports System.Math
Imports DeepEx2

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Both loops include their upper bound, so the values from GetNumberOfWalls and
    ''' GetNumberOfStages are used as last indexes rather than counts. Each wall's Staging entry
    ''' supplies its results Wres and the stage object S(MY_N) for the per-stage overload.
    ''' </summary>
    Public Sub Place_TotalSoilHorPress(ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim MY_N As Integer
        For MY_WN = 0 To DS.GetNumberOfWalls
            For MY_N = 0 To DS.GetNumberOfStages
                Place_TotalSoilHorPress(DS.Staging(MY_WN).Wres, DS.Staging(MY_WN).S(MY_N), MY_N)
            Next
        Next

    End Sub
    ' if total clay we place only soil (no water thrust)
    '  if effective stress we place both soil effective stress plus pore pressures 
    Public Sub Place_TotalSoilHorPress(ByRef MyW As WallResults, ByRef ST As MOD_StageClass.Stage, ByRef MyN As Integer)

        ' POINT_TOTAL_CLAY starts False, so any UndrainedAnalysis code other than Undrained takes
        ' the second branch, which adds pore pressure to every active spring.
        Dim POINT_TOTAL_CLAY As Boolean
        If ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
            POINT_TOTAL_CLAY = True
        End If
        Dim MyI As Integer
        ' The node range comes from the elevation array; WpresL and WpresR hold the water pressure
        ' for each node and stage on the left and right sides.
        Dim Ndmax = MyW.RES.EL.GetUpperBound(0)
        If POINT_TOTAL_CLAY Then

            For MyI = 0 To Ndmax
                ' In this branch the per-spring routine uses each spring's SoilType to decide
                ' whether the water term is added.
                Place_TotalSoilHorPressSoilSpring_TotalClays(MyW.SpLI(MyI), MyW.WpresL(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring_TotalClays(MyW.SpLJ(MyI), MyW.WpresL(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring_TotalClays(MyW.SpRI(MyI), MyW.WpresR(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring_TotalClays(MyW.SpRJ(MyI), MyW.WpresR(MyI, MyN), MyN)

            Next
        Else
            For MyI = 0 To Ndmax

                Place_TotalSoilHorPressSoilSpring(MyW.SpLI(MyI), MyW.WpresL(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring(MyW.SpLJ(MyI), MyW.WpresL(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring(MyW.SpRI(MyI), MyW.WpresR(MyI, MyN), MyN)
                Place_TotalSoilHorPressSoilSpring(MyW.SpRJ(MyI), MyW.WpresR(MyI, MyN), MyN)
            Next
        End If
        ' In the numbering used by Place_Shear, the J value at node i starts element i, so the
        ' last node's J springs have no element below. Their total thrust is forced to zero after
        ' the loop, overriding what the spring routine wrote.
        MyW.SpRJ(Ndmax).Sht(MyN) = 0.0R
        MyW.SpLJ(Ndmax).Sht(MyN) = 0.0R


    End Sub
    ' if total clay we place only soil (no water thrust)
    Public Sub Place_TotalSoilHorPressSoilSpring(ByRef S As SoilSpring, ByRef Uwat As Double, ByRef MyN As Integer)
        ' Sht is cleared first so an inactive spring reports zero for this stage instead of
        ' keeping a stale value. Example: active spring with R = 40 and Uwat = 15 gives Sht = 55.
        S.Sht(MyN) = 0.0#
        If S.IsActive(MyN) Then
            S.Sht(MyN) = S.R(MyN) + Uwat
        End If
    End Sub
    Public Sub Place_TotalSoilHorPressSoilSpring_TotalClays(ByRef S As SoilSpring, ByRef Uwat As Double, ByRef MyN As Integer)
        ' Reset as in the drained routine. Inactive springs end at zero whatever their soil type.
        S.Sht(MyN) = 0.0#
        If S.IsActive(MyN) Then
            ' SoilType code 1 keeps the soil reaction alone. Every other code adds the water
            ' pressure, exactly as the drained routine does.
            If S.SoilType(MyN) = 1 Then
                S.Sht(MyN) = S.R(MyN)
            Else
                S.Sht(MyN) = S.R(MyN) + Uwat
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the cosine of BetaWall, read in degrees, or 1 when the wall is not inclined. Callers
    ''' divide elevation differences by it to get lengths along the wall. Example: BetaWall = 30
    ''' gives 0.866, so a 2.0 drop in elevation becomes about 2.309 along the wall.
    ''' </summary>
    Public Function ReturnWallInclinedCosSine(ByRef W As WallInstance) As Double
        Dim CosSine As Double = 1.0R
        If W.WallIsInclined Then
            CosSine = Math.Cos(W.BetaWall * Math.PI / 180)
        End If
        Return CosSine
    End Function
    ''' <summary>
    ''' Integrates the load intensities down the wall into shear. Vi(i) is the shear just above node
    ''' i and Vj(i) the shear just below it. Between nodes the load varies linearly from wj(i-1) to
    ''' wi(i); at each node the point loads QL and FX add a jump.
    ''' </summary>
    Public Function Place_Shear(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, _
                               ByRef QL() As Double, ByRef FX() As Double, ByRef Winst As WallInstance) As Double
        Vi(0) = 0.0#
        ' The first node has nothing above it, so Vi(0) is zero and Vj(0) is just its point loads.
        Vj(0) = FX(0) + QL(0)
        Dim i As Integer
        Dim DELL As Double

        ' wall inclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)

        Dim cos_wall As Double
        cos_wall = ReturnWallInclinedCosSine(Winst)

        ' Folding the 1/2 of the trapezoid rule and the 1/cos length correction into one factor
        ' gives the load area along the inclined element in a single product.
        Dim c0_5 As Double = 0.5 / cos_wall
        For i = 1 To MyW.Nd
            DELL = MyW.RES.EL(i - 1) - MyW.RES.EL(i)

            ' Worked example: EL(0)=10, EL(1)=8, wj(0)=2, wi(1)=4, vertical wall: Vi(1) = Vj(0) +
            ' (4+2)*2*0.5 = Vj(0) + 6.
            Vi(i) = Vj(i - 1) + (wi(i) + wj(i - 1)) * DELL * c0_5
            Vj(i) = Vi(i) + QL(i) + FX(i)
        Next
        ' The shear just below the last node is returned, which is the net of all loads down the
        ' wall.
        Return Vj(MyW.Nd)
    End Function
    ''' <summary>
    ''' Integrates moment down the wall from M1(0) = 0, using the shear Vj just below the upper node
    ''' and the linear load over the element. It needs the Vj values that Place_Shear fills.
    ''' </summary>
    Public Function Place_Moment(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef M1() As Double, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, _
                               ByRef QL() As Double, ByRef Winst As WallInstance)
        M1(0) = 0.0#
        Dim i As Integer
        Dim DELL As Double

        ' wall unclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)
        Dim cos_wall As Double
        cos_wall = 1.0R / ReturnWallInclinedCosSine(Winst)
        For i = 1 To MyW.Nd
            DELL = (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * cos_wall
            ' The uniform part wj(i-1) gives w*L^2/2, and the triangular excess wi(i)-wj(i-1)
            ' gives dw*L^2/6. Example: wj=2, wi=4, L=2, Vj=0 gives M1 = -4 - 1.333 = -5.333 before
            ' the sign flip.
            M1(i) = M1(i - 1) - 0.5 * wj(i - 1) * DELL ^ 2 - (wi(i) - wj(i - 1)) * DELL ^ 2 / 6 - Vj(i - 1) * DELL

        Next
        ' Every moment is negated after integration, so the returned M1(Nd) and the whole array
        ' use the flipped sign. Place_MomentFromNodeToNode does not apply this flip.
        For i = 0 To MyW.Nd
            M1(i) = -M1(i)
        Next
        Return M1(MyW.Nd)
    End Function


    'called to define the investigated observed element to know if the internal strain or the internal moment are undefined 
    Public Function Place_MomentFromNodeToNode(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef M1() As Double, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, _
                                              ByRef QL() As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyWinst As WallInstance)
        ' M1(0) is zeroed on every call. Otherwise the walk starts from the caller's M1(i1), which
        ' must already hold the start moment unless i1 is 0.
        M1(0) = 0.0#
        Dim i As Integer
        Dim DELL As Double

        ' wall inclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)

        Dim cos_wall As Double
        cos_wall = 1.0R / ReturnWallInclinedCosSine(MyWinst)

        ' When i2 is above i1 (a smaller index), the loop runs upward and reads EL(i + 1), up to EL(i1).
        If i2 < i1 Then  ' to DOWN
            ' Walking upward uses the mirror of the downward formula. It takes the load wi(i+1)
            ' and shear Vi(i+1) just above the lower node, and adds the shear term because the
            ' step runs against the elevation order.
            For i = i1 - 1 To i2 Step -1
                DELL = (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * cos_wall
                M1(i) = M1(i + 1) - 0.5 * wi(i + 1) * DELL ^ 2 - (wj(i) - wi(i + 1)) * DELL ^ 2 / 6 + Vi(i + 1) * DELL

            Next
            Return M1(i2)
        Else
            ' Walking downward repeats Place_Moment's step from i1+1 to i2. When i2 equals i1, the
            ' loop is empty and M1(i1) is returned unchanged.
            For i = i1 + 1 To i2
                DELL = (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * cos_wall
                M1(i) = M1(i - 1) - 0.5 * wj(i - 1) * DELL ^ 2 - (wi(i) - wj(i - 1)) * DELL ^ 2 / 6 - Vj(i - 1) * DELL

            Next
            Return M1(i2)
        End If
    End Function

    ''' <summary>
    ''' Returns the first node in i1..i2 where the moment changes sign or becomes zero, or -1 if
    ''' none is found or i1 &gt; i2. The sign is taken as M1/|M1|. Example: M1 = 5, 3, -2 with i1=0,
    ''' i2=2 returns 2. If M1(i1) is zero, SgnM stays 0, so the next node is returned whether its
    ''' moment is zero or not.
    ''' </summary>
    Public Function I_ZeroMoment(ByVal MyN As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByRef M1() As Double, ByVal DR_Side As Integer) As Integer
        Dim i As Integer
        Dim SgnM As Integer = 0
        Dim Sgn As Integer
        Dim Inode As Integer = -1
        If Not M1(i1) = 0.0R Then SgnM = M1(i1) / Abs(M1(i1))


        For i = i1 To i2
            If Not M1(i) = 0.0R Then
                If Not M1(i) = 0.0R Then
                    Sgn = M1(i) / Abs(M1(i))
                Else
                    Inode = i
                    Exit For
                End If
                If Not Sgn = SgnM Then
                    Inode = i
                    Exit For

                End If

            Else
                ' A zero moment at the start node is not itself reported; only a zero found after
                ' i1 ends the search.
                If i > i1 Then
                    Inode = i
                    Exit For
                End If
            End If


        Next

        Return Inode
    End Function

    ''' <summary>
    ''' Fills Array1(i1..i2) with Val. Any exception, such as an index past the array end, is
    ''' swallowed, so the entries written before the failing index stay set and the caller gets no
    ''' error.
    ''' </summary>
    Public Sub Set_Value(ByVal Val As Double, ByVal i1 As Integer, ByVal i2 As Integer, ByRef Array1() As Double)
        Dim i As Integer
        Try
            For i = i1 To i2

                Array1(i) = Val
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Integrates slope upward element by element, from the bottom node to node 0. TH(Nd) is not
    ''' set here and serves as the starting slope. Each element adds the rotation produced by its
    ''' linear load, the shear Vi just above its lower node and the moment M1 there, divided by the
    ''' element's EI for stage MyN.
    ''' </summary>
    Public Sub Place_CantSlope(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef TH() As Double, ByRef M1() As Double, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, _
                               ByRef QL() As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Winst As WallInstance)
        Dim i As Integer
        Dim DELL As Double, FFc1 As Double, FFc2 As Double
        Dim loadC As Double, momC As Double
        Dim UnitLD As Double = 12
        Dim UnitMP As Double = 12
        Dim UnitEI As Double = 1.0R
        Dim DELTHETA As Double
        Dim ConvUnitTHmom1 As Double = 1 / 12.0R
        ' When UnitSystem is 2 or higher, the second block overrides all these factors with ConvLD
        ' and an EI factor of 1. Lower unit systems keep the factors of 12 and 1/12.
        If MyI.UnitSystem = 2 Then
            UnitLD = 100
            UnitMP = 100
            ConvUnitTHmom1 = 1 / 100.0R
            UnitEI = 10000



        End If
        If MyI.UnitSystem >= 2 Then
            UnitLD = MyI.ConvLD
            UnitMP = MyI.ConvLD
            ConvUnitTHmom1 = 1 / MyI.ConvLD

            UnitEI = 1.0R
        End If

        M1(0) = 0.0#

        ' wall unclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)
        Dim cos_wall As Double
        cos_wall = 1.0R / ReturnWallInclinedCosSine(Winst)

        ' Runs from the bottom element upward because each TH(i) is built from TH(i+1).
        For i = MyW.Nd - 1 To 0 Step -1  ' for every element
            DELL = UnitLD * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * cos_wall
            loadC = wj(i) * ConvUnitTHmom1
            momC = wi(i + 1) * ConvUnitTHmom1

            FFc1 = -Vi(i + 1)
            FFc2 = M1(i + 1) * UnitMP
            ' The load gradient across the element is computed first, then replaced by the
            ' rotation increment in the next step. It divides by DELL, so adjacent nodes must have
            ' distinct elevations.
            DELTHETA = (loadC - momC) / DELL
            Dim El_ELi As Double = MyW.EI(i, MyN) * UnitEI

            ' The terms are the integrals of a cantilever under a uniform load, a linearly varying
            ' load, an end shear and an end moment. Example: only FFc2 = 3, DELL = 2, EI = 1 gives
            ' DELTHETA = 6.
            DELTHETA = 1 / El_ELi * (momC * DELL ^ 3 / 6 + DELTHETA * DELL ^ 4 / 24 + FFc1 * DELL ^ 2 / 2 + FFc2 * DELL)
            If DELTHETA <> 0 Then
                i = i
            End If
            ' The element's rotation accumulates onto the slope at its lower node.
            TH(i) = TH(i + 1) + DELTHETA
        Next
    End Sub
    ''' <summary>
    ''' Integrates deflection upward from the bottom node, where DX1(Nd) is copied from DX0(Nd).
    ''' Each element adds its bending term divided by EI, plus the slope TH(i+1) times the element
    ''' length. TH must already hold the slopes from Place_CantSlope.
    ''' </summary>
    Public Function Place_CantDeflections(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef DX1() As Double, ByRef DX0() As Double, ByRef TH() As Double, ByRef M1() As Double, ByRef Vi() As Double, ByRef Vj() As Double, ByRef wi() As Double, ByRef wj() As Double, _
                               ByRef QL() As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Winst As WallInstance) As Double
        Dim i As Integer
        Dim DELL As Double, FFc1 As Double, FFc2 As Double
        Dim loadC As Double, momC As Double, FFC3 As Double, TponCant As Double
        Dim UnitLD As Double = 1.0R
        Dim UnitMP As Double = 1.0R
        Dim UnitEI As Double = 1.0R / 144.0R
        Dim UnitMomDisp As Double = 1
        Dim ConvUnitDeflCant As Double = 12.0R
        Dim ConvUnitTH As Double = 1.0R
        ' When UnitSystem is 2 or higher, the second block replaces these factors with
        ' ConvLD-based values and removes the final scaling. For lower systems, EI is scaled by
        ' 1/144 and deflections by 12 at the end.
        If MyI.UnitSystem = 2 Then
            UnitLD = 100
            UnitMP = 100
            ConvUnitDeflCant = 1.0R
            UnitEI = 10000.0R
            UnitMomDisp = 1.0R

        End If
        If MyI.UnitSystem >= 2 Then
            UnitLD = MyI.ConvLD
            UnitMP = MyI.ConvLD
            ConvUnitTH = 1 / MyI.ConvLD


            UnitEI = 1.0R
            ConvUnitDeflCant = 1.0R
            UnitMomDisp = 1.0R
        End If
        M1(0) = 0.0#
        ' The base deflection is the starting point; all upper nodes are offsets from it.
        DX1(MyW.Nd) = DX0(MyW.Nd)

        ' wall unclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)
        Dim cos_wall As Double
        cos_wall = 1.0R / ReturnWallInclinedCosSine(Winst)
        For i = MyW.Nd - 1 To 0 Step -1  ' for every element
            DELL = UnitLD * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * cos_wall
            loadC = wj(i) * ConvUnitTH
            momC = wi(i + 1) * ConvUnitTH

            FFc1 = -Vi(i + 1) * UnitMomDisp
            FFc2 = M1(i + 1) * UnitMP
            Dim DELTHETA As Double
            DELTHETA = (loadC - momC) / DELL
            Dim El_ELi As Double = MyW.EI(i, MyN) * UnitEI
            ' This is the next integral of the slope terms: uniform load L^4/24, gradient L^5/120,
            ' shear L^3/6 and moment L^2/2. Example: only FFc2 = 3 and DELL = 2 gives TponCant =
            ' 6.
            TponCant = momC * DELL ^ 4 / 24 + DELTHETA * DELL ^ 5 / 120 + FFc1 * DELL ^ 3 / 6 + FFc2 * DELL ^ 2 / 2


            ' With EI = 1, TH(i+1) = 0.5, TponCant = 6 and DELL = 2, the node moves 6 + 1 = 7
            ' beyond DX1(i+1).
            DX1(i) = DX1(i + 1) + 1.0 / El_ELi * TponCant + TH(i + 1) * DELL
        Next
        ' The unit conversion is applied once to every node after integration, including the
        ' copied base value.
        For i = 0 To MyW.Nd
            DX1(i) *= ConvUnitDeflCant
        Next
    End Function
    ' Wall points in C to hold 
    Public Sub Place_FixedCantR(ByVal MyN As Integer, ByVal DR_SIDE As Integer, ByRef MyW As WallResults, ByVal i1 As Integer, ByVal i2 As Integer _
            , ByRef saLI() As Double, ByRef saLJ() As Double, ByRef spLI() As Double, ByRef spLJ() As Double, ByRef saRI() As Double, ByRef saRJ() As Double, ByRef spRI() As Double, ByRef spRJ() As Double, ByRef Winst As WallInstance)
        ' For a segment from node i1 down to node i2, fixes active and passive reactions at both
        ' ends and interpolates the net soil pressure linearly between them. Each interior node is
        ' then rebalanced on the side the sign of that pressure selects. i1 must lie above i2,
        ' because the interpolation divides by the length between them.
        Dim Uw1 As Double
        Dim taext() As Double
        Dim W() As Double, REL() As Double, RER() As Double
        ReDim taext(MyW.Nd)
        ReDim W(MyW.Nd)
        ReDim REL(MyW.Nd)
        ReDim RER(MyW.Nd)
        Dim Uw2 As Double
        Dim Uw3 As Double
        Dim Uw4 As Double
        Dim MyU1 As Double
        Dim MyU2 As Double
        Dim i As Integer
        ' wall unclination is allowed but dimensions along the wall
        '  so all spring reactions defined locally are to be corrected with the 1/cos(beta) 
        ' the expand function is to correct all lateral stiffnesses multipliying ky by 1/cos(beta)
        '  this means that the springs are defined with a tilt which changes the global direction of local X (pointing to the soil)

        Dim cos_wall As Double
        cos_wall = 1.0R / ReturnWallInclinedCosSine(Winst)


        ' This is the along-wall length between the two end nodes, and it is the divisor of the
        ' pressure gradient.
        MyU1 = (MyW.RES.EL(i1) - MyW.RES.EL(i2)) * cos_wall

        Select Case DR_SIDE
            Case -1

                ' With DR_SIDE = -1, i1 gets passive reactions on the right and active ones on the
                ' left, and i2 gets the reverse. Case 1 mirrors this assignment.
                MyW.SpRJ(i1).R(MyN) = spRJ(i1)
                MyW.SpLJ(i1).R(MyN) = saLJ(i1)
                MyW.SpRI(i1).R(MyN) = spRI(i1)
                MyW.SpLI(i1).R(MyN) = saLI(i1)


                MyW.SpRJ(i2).R(MyN) = saRJ(i2)
                MyW.SpLJ(i2).R(MyN) = spLJ(i2)
                MyW.SpRI(i2).R(MyN) = saRI(i2)
                MyW.SpLI(i2).R(MyN) = spLI(i2)

                ' point THERE IS CANTILEVER

                Place_SOILWAtI(MyN, MyW, i1, Uw2, Uw1, MyW.RES.iExc(MyN), DR_SIDE)
                Place_SOILWAtI(MyN, MyW, i2, Uw3, Uw4, MyW.RES.iExc(MyN), 1)
                ' determining the influence point position and total water pressure
                MyU2 = (Uw3 - Uw1) / MyU1
                ' Example: Uw1 = 10, Uw3 = -20 over a length of 3 with nodes one unit apart gives
                ' taext = 10, 0, -10, -20.
                taext(i1) = Uw1
                For i = i1 To i2 - 1 ' if i1<i2 
                    taext(i) = Uw1 + MyU2 * (MyW.RES.EL(i1) - MyW.RES.EL(i)) * cos_wall
                    Uw2 = taext(i)

                Next
                taext(i2) = Uw3

                ' Interior nodes and i2 are rebalanced, but i1 is not. A pressure of exactly zero
                ' counts as non-positive here and takes the -1 branch with the right active
                ' arrays.
                For i = i1 + 1 To i2
                    If taext(i) <= 0.0R Then
                        REL(i) = saRI(i)
                        RER(i) = saRJ(i)

                        Place_RsoilAtIforW(MyN, MyW, i, REL(i), RER(i), MyW.RES.iExc(MyN), -1, saLI, saLJ, spLI, spLJ, saRI, saRJ, spRI, spRJ)
                    Else
                        REL(i) = spRI(i)
                        RER(i) = spRJ(i)

                        Place_RsoilAtIforW(MyN, MyW, i, REL(i), RER(i), MyW.RES.iExc(MyN), 1, saLI, saLJ, spLI, spLJ, saRI, saRJ, spRI, spRJ)
                    End If
                Next

            ' Mirror of case -1, with the sides swapped. Any DR_SIDE other than -1 or 1 leaves the
            ' springs untouched.
            Case 1

                MyW.SpRJ(i1).R(MyN) = saRJ(i1)
                MyW.SpLJ(i1).R(MyN) = spLJ(i1)
                MyW.SpRI(i1).R(MyN) = saRI(i1)
                MyW.SpLI(i1).R(MyN) = spLI(i1)


                MyW.SpRJ(i2).R(MyN) = spRJ(i2)
                MyW.SpLJ(i2).R(MyN) = saLJ(i2)
                MyW.SpRI(i2).R(MyN) = spRI(i2)
                MyW.SpLI(i2).R(MyN) = saLI(i2)

                Place_SOILWAtI(MyN, MyW, i1, Uw2, Uw1, MyW.RES.iExc(MyN), DR_SIDE)
                Place_SOILWAtI(MyN, MyW, i2, Uw3, Uw4, MyW.RES.iExc(MyN), -1)
                ' determining the influence point position and total water pressure

                MyU2 = (Uw3 - Uw1) / MyU1
                taext(i1) = Uw1
                For i = i1 To i2 - 1 ' if i1<i2 
                    taext(i) = Uw1 + MyU2 * (MyW.RES.EL(i1) - MyW.RES.EL(i)) * cos_wall
                    Uw2 = taext(i)

                Next
                taext(i2) = Uw3

                For i = i1 + 1 To i2

                    ' Here the test is strict, so a zero pressure takes the else branch with the
                    ' left active arrays and side 1, unlike the <= test in case -1.
                    If taext(i) < 0.0R Then
                        REL(i) = spLI(i)
                        RER(i) = spLJ(i)
                        Place_RsoilAtIforW(MyN, MyW, i, REL(i), RER(i), MyW.RES.iExc(MyN), -1, saLI, saLJ, spLI, spLJ, saRI, saRJ, spRI, spRJ)
                    Else
                        REL(i) = saLI(i)
                        RER(i) = saLJ(i)
                        Place_RsoilAtIforW(MyN, MyW, i, REL(i), RER(i), MyW.RES.iExc(MyN), 1, saLI, saLJ, spLI, spLJ, saRI, saRJ, spRI, spRJ)

                    End If
                Next

        End Select
    End Sub

    Public Sub Place_TotalWAtI(ByVal MyN As Integer _
                                   , ByRef MyW As WallResults, ByVal i As Integer _
                                    , ByRef wi As Double, ByRef wj As Double _
                                   , ByVal ELpass As Double, ByVal Dr_Side As Integer _
                                     , ByVal WaterFDR As Double, ByVal WaterFRES As Double, ByVal UseNetWaterPressureMethodB As Boolean)

        Dim uLeftL As Double
        Dim uLeftR As Double
        Dim uRightL As Double
        Dim uRightR As Double
        Dim coefLeftActiveUw As Double
        Dim coefLeftPassiveUw As Double
        Dim coefRightActiveUw As Double
        Dim coefRightPassiveUw As Double
        Dim coefWaterForDr As Double
        Dim coefWaterForRes As Double
        Dim DeltaUW As Double
        Dim WaterFDR_L As Double
        Dim WaterFRES_L As Double

        ' For Dr_Side above 0, the two water factors are swapped, so WaterFDR always weights the
        ' side taken as driving.
        If Dr_Side <= 0 Then
            WaterFDR_L = WaterFDR
            WaterFRES_L = WaterFRES
        Else
            WaterFDR_L = WaterFRES
            WaterFRES_L = WaterFDR
        End If


        ' Only -1 selects this layout. Dr_Side 0 falls into the other layout, even though the
        ' water-factor tests treat 0 like -1.
        If Dr_Side = -1 Then
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Sact
                    uRightL = MyW.S
                    uRightR = MyW.Spass
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Sact
                    uLeftR = MyW.Sact
                    uRightL = MyW.Spass
                    uRightR = MyW.Spass
                    coefWaterForDr = MyW.Swater
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        Else
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Spass
                    uRightL = MyW.S
                    uRightR = MyW.Sact
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Spass
                    uLeftR = MyW.Spass
                    uRightL = MyW.Sact
                    uRightR = MyW.Sact
                    coefWaterForDr = MyW.Swater
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        End If
        ' Left reactions push one way and right reactions the other, so the right side is
        ' subtracted. Surcharge QpresI/QpresJ is added on the left side only.
        wi = uLeftL * MyW.SpLI(i).R(MyN) + coefLeftActiveUw * MyW.QpresI(i, MyN) - MyW.SpRI(i).R(MyN) * uRightL
        wj = uLeftR * MyW.SpLJ(i).R(MyN) + coefLeftPassiveUw * MyW.QpresJ(i, MyN) - MyW.SpRJ(i).R(MyN) * uRightR

        If UseNetWaterPressureMethodB = False Then
            ' Method A weights each side's water pressure separately. Example: WpresL = 30, WpresR
            ' = 10, factors 1.2 and 1.0 give 1.2*30 - 10 = 26 before the coefficient.
            wi = wi + coefWaterForDr * (WaterFDR_L * MyW.WpresL(i, MyN) - WaterFRES_L * MyW.WpresR(i, MyN))
            wj = wj + coefWaterForRes * (WaterFDR_L * MyW.WpresL(i, MyN) - WaterFRES_L * MyW.WpresR(i, MyN))
        Else
            ' Method B weights only the net difference, using a factor chosen by its sign. With
            ' the same numbers, the difference 20 times 1.2 gives 24. A zero difference stays
            ' zero.
            DeltaUW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
            If Dr_Side <= 0 Then
                If DeltaUW > 0 Then
                    DeltaUW = DeltaUW * WaterFDR
                ElseIf DeltaUW < 0 Then
                    DeltaUW = DeltaUW * WaterFRES
                End If
            Else
                If DeltaUW < 0 Then
                    DeltaUW = DeltaUW * WaterFDR
                ElseIf DeltaUW > 0 Then
                    DeltaUW = DeltaUW * WaterFRES
                End If
            End If
            wi = wi + coefWaterForDr * DeltaUW
            wj = wj + coefWaterForRes * DeltaUW

        End If

    End Sub
    ''' <summary>
    ''' Same as Place_TotalWAtI, except every Spass multiplier is scaled by FSres. Sact, S and
    ''' Swater are unchanged. Example: Spass = 1 and FSres = 0.5 halve the weight of the
    ''' passive-side reactions below ELpass.
    ''' </summary>
    Public Sub Place_TotalWAtIwithFSres(ByVal MyN As Integer _
                                   , ByRef MyW As WallResults, ByVal i As Integer _
                                    , ByRef wi As Double, ByRef wj As Double _
                                   , ByVal ELpass As Double, ByVal Dr_Side As Integer _
                                     , ByVal WaterFDR As Double, ByVal WaterFRES As Double, ByVal UseNetWaterPressureMethodB As Boolean, ByRef FSres As Double)

        Dim uLeftL As Double
        Dim uLeftR As Double
        Dim uRightL As Double
        Dim uRightR As Double
        Dim coefLeftActiveUw As Double
        Dim coefLeftPassiveUw As Double
        Dim coefRightActiveUw As Double
        Dim coefRightPassiveUw As Double
        Dim coefWaterForDr As Double
        Dim coefWaterForRes As Double
        Dim DeltaUW As Double
        Dim WaterFDR_L As Double
        Dim WaterFRES_L As Double

        If Dr_Side <= 0 Then
            WaterFDR_L = WaterFDR
            WaterFRES_L = WaterFRES
        Else
            WaterFDR_L = WaterFRES
            WaterFRES_L = WaterFDR
        End If


        If Dr_Side = -1 Then
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Sact
                    uRightL = MyW.S
                    uRightR = MyW.Spass * FSres
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Sact
                    uLeftR = MyW.Sact
                    uRightL = MyW.Spass * FSres
                    uRightR = MyW.Spass * FSres
                    coefWaterForDr = MyW.Swater
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        Else
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Spass * FSres
                    uRightL = MyW.S
                    uRightR = MyW.Sact
                    coefWaterForDr = MyW.S
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Spass * FSres
                    uLeftR = MyW.Spass * FSres
                    uRightL = MyW.Sact
                    uRightR = MyW.Sact
                    coefWaterForDr = MyW.Swater
                    coefWaterForRes = MyW.Swater
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        End If
        wi = uLeftL * MyW.SpLI(i).R(MyN) + coefLeftActiveUw * MyW.QpresI(i, MyN) - MyW.SpRI(i).R(MyN) * uRightL
        wj = uLeftR * MyW.SpLJ(i).R(MyN) + coefLeftPassiveUw * MyW.QpresJ(i, MyN) - MyW.SpRJ(i).R(MyN) * uRightR

        If UseNetWaterPressureMethodB = False Then
            wi = wi + coefWaterForDr * (WaterFDR_L * MyW.WpresL(i, MyN) - WaterFRES_L * MyW.WpresR(i, MyN))
            wj = wj + coefWaterForRes * (WaterFDR_L * MyW.WpresL(i, MyN) - WaterFRES_L * MyW.WpresR(i, MyN))
        Else
            DeltaUW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
            If Dr_Side <= 0 Then
                If DeltaUW > 0 Then
                    DeltaUW = DeltaUW * WaterFDR
                ElseIf DeltaUW < 0 Then
                    DeltaUW = DeltaUW * WaterFRES
                End If
            Else
                If DeltaUW < 0 Then
                    DeltaUW = DeltaUW * WaterFDR
                ElseIf DeltaUW > 0 Then
                    DeltaUW = DeltaUW * WaterFRES
                End If
            End If
            wi = wi + coefWaterForDr * DeltaUW
            wj = wj + coefWaterForRes * DeltaUW

        End If

    End Sub

    Public Sub Place_SOILWAtI(ByVal MyN As Integer _
                                   , ByRef MyW As WallResults, ByVal i As Integer _
                                    , ByRef wi As Double, ByRef wj As Double _
                                   , ByVal ELpass As Double, ByVal Dr_Side As Integer)

        Dim uLeftL As Double
        Dim uLeftR As Double
        Dim uRightL As Double
        Dim uRightR As Double
        Dim coefLeftActiveUw As Double
        Dim coefLeftPassiveUw As Double
        Dim coefRightActiveUw As Double
        Dim coefRightPassiveUw As Double

        If Dr_Side = -1 Then
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S

                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Sact
                    uRightL = MyW.S
                    uRightR = MyW.Spass
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact

                Case Is < ELpass

                    uLeftL = MyW.Sact
                    uLeftR = MyW.Sact
                    uRightL = MyW.Spass
                    uRightR = MyW.Spass
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        Else
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Spass
                    uRightL = MyW.S
                    uRightR = MyW.Sact
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Spass
                    uLeftR = MyW.Spass
                    uRightL = MyW.Sact
                    uRightR = MyW.Sact
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        End If
        ' Left reaction minus right reaction, each scaled by its multiplier for the chosen end.
        wi = uLeftL * MyW.SpLI(i).R(MyN) - MyW.SpRI(i).R(MyN) * uRightL
        wj = uLeftR * MyW.SpLJ(i).R(MyN) - MyW.SpRJ(i).R(MyN) * uRightR
    End Sub


    ''' <summary>
    ''' Sets one side's reactions at node i to the given active arrays, then sizes the other side so
    ''' the reactions balance the magnitudes of wi and wj. That side's reaction is capped by its
    ''' passive array. Multipliers come from the same ELpass layout as the other helpers.
    ''' </summary>
    Public Sub Place_RsoilAtIforW(ByVal MyN As Integer _
                                   , ByRef MyW As WallResults, ByVal i As Integer _
                                    , ByRef wi As Double, ByRef wj As Double _
                                   , ByVal ELpass As Double, ByVal Dr_Side As Integer _
                                    , ByRef saLI() As Double, ByRef saLJ() As Double, ByRef spLI() As Double, ByRef spLJ() As Double, ByRef saRI() As Double, ByRef saRJ() As Double, ByRef spRI() As Double, ByRef spRJ() As Double)

        Dim uLeftL As Double
        Dim uLeftR As Double
        Dim uRightL As Double
        Dim uRightR As Double
        Dim coefLeftActiveUw As Double
        Dim coefLeftPassiveUw As Double
        Dim coefRightActiveUw As Double
        Dim coefRightPassiveUw As Double

        If Dr_Side = -1 Then
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S

                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Sact
                    uRightL = MyW.S
                    uRightR = MyW.Spass
                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact

                Case Is < ELpass

                    uLeftL = MyW.Sact
                    uLeftR = MyW.Sact
                    uRightL = MyW.Spass
                    uRightR = MyW.Spass
                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        Else
            Select Case MyW.RES.EL(i)
                Case Is > ELpass
                    uLeftL = MyW.S
                    uLeftR = MyW.S
                    uRightL = MyW.S
                    uRightR = MyW.S

                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.S
                Case ELpass

                    uLeftL = MyW.S
                    uLeftR = MyW.Spass
                    uRightL = MyW.S
                    uRightR = MyW.Sact

                    coefLeftActiveUw = MyW.S
                    coefLeftPassiveUw = MyW.Sact
                Case Is < ELpass

                    uLeftL = MyW.Spass
                    uLeftR = MyW.Spass
                    uRightL = MyW.Sact
                    uRightR = MyW.Sact

                    coefLeftActiveUw = MyW.Sact
                    coefLeftPassiveUw = MyW.Sact
            End Select
        End If

        Select Case Dr_Side
            Case -1


                MyW.SpLI(i).R(MyN) = saLI(i)
                MyW.SpLJ(i).R(MyN) = saLJ(i)
                ' Example: |wi| = 4, SpLI.R = 6, uLeftL = uRightL = 1 gives 10, which the cap
                ' reduces to spRI(i) = 8.
                MyW.SpRI(i).R(MyN) = (Abs(wi) + MyW.SpLI(i).R(MyN) * uLeftL) / uRightL
                MyW.SpRI(i).R(MyN) = Math.Min(MyW.SpRI(i).R(MyN), spRI(i))
                ' The J end is also scaled with the I-end multipliers uLeftL and uRightL, not
                ' uLeftR and uRightR.
                MyW.SpRJ(i).R(MyN) = (Abs(wj) + MyW.SpLJ(i).R(MyN) * uLeftL) / uRightL ' right original
                MyW.SpRJ(i).R(MyN) = Math.Min(MyW.SpRJ(i).R(MyN), spRJ(i))
            ' Mirror of case -1: the right side takes the active values and the left side is
            ' solved and capped. Any other Dr_Side leaves the springs unchanged.
            Case 1

                MyW.SpRI(i).R(MyN) = saRI(i)
                MyW.SpRJ(i).R(MyN) = saRJ(i)
                MyW.SpLI(i).R(MyN) = (Abs(wi) + MyW.SpRI(i).R(MyN) * uRightL) / uLeftL
                MyW.SpLI(i).R(MyN) = Math.Min(MyW.SpLI(i).R(MyN), spLI(i))
                MyW.SpLJ(i).R(MyN) = (Abs(wj) + MyW.SpRJ(i).R(MyN) * uRightL) / uLeftL
                MyW.SpLJ(i).R(MyN) = Math.Min(MyW.SpLJ(i).R(MyN), spLJ(i))
        End Select
    End Sub


End Module
End Namespace
