' Computes soil stresses caused by footings and point loads for use in wall-pressure calculations.
' The point-load kernels each take a load point and a calculation point, with elevations that grow
' upward, and give zero when the calculation point lies above the load. The integration functions
' split a rectangular footing into a grid of equal cells and place an equal share of the load at
' each cell centre. They rotate the cells by the footing angle and add up a kernel's result over
' all the cells. Calculate_HorPointLoad_Sx_Wall evaluates the horizontal-load kernel at each wall
' node, trims the results by side and by active state, and adds them to the wall's pressure arrays
' for one stage.
Option Strict Off
Imports DEEPEX2014.deepex
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallTemplate

Namespace DEEPEX2014
Partial Module MOD_Footings


    ''' <summary>
    ''' Returns the vertical stress under a rectangular footing at elevation Z1 for stage MyN1, as
    ''' an influence factor times the mean pressure P/(Bx*By). SJG_05_2011_DEF chooses between two
    ''' closed-form factors.
    ''' </summary>
    Public Function Footing_Sz_AtCenter(ByRef F As Footing, ByRef MyN1 As Integer, ByRef Z1 As Double, ByRef SJG_05_2011_DEF As Boolean) As Double

        '=====================================================================
        'For rectangular footings, http://en.wikipedia.org/wiki/Boussinesq's_problem
        '=====================================================================

        Dim My_N As Integer = System.Math.Min(MyN1, F.IsActive.GetUpperBound(0))
        Dim dzL As Double
        dzL = F.z(My_N) - Z1
        ' A point above the footing base leaves the function at its default value of 0.
        If dzL < 0 Then

        ElseIf dzL = 0 Then
            ' At the base level the full mean pressure applies; for example P=100, Bx=2 and By=1
            ' give 50.
            Footing_Sz_AtCenter = F.P(My_N) / (F.Bx * F.By)
        Else
            Dim tempefic As Integer = 1
            Dim sy As Double
            Dim calc As Double

            ' This factor uses the depth ratio Xo=dzL/Bx and the aspect ratio By/Bx. For example,
            ' Bx=By=2 and dzL=1 give Xo=0.5 and sy=1. The fraction term is then 4/6.928=0.577 and
            ' the arctangent term is 0.524, so calc=(2/PI)*1.101, which is about 0.70.
            If SJG_05_2011_DEF = True Then
                'Bigger(shorter) dimension:
                sy = F.By / F.Bx


                'Force located Xo m below the center
                Dim Xo As Double
                Xo = dzL / F.Bx

                calc = (2 / PI) * (2 * Xo * sy * (1 + sy ^ 2 + 8 * Xo ^ 2) / (Math.Sqrt(1 + sy ^ 2 + 4 * Xo ^ 2) * (1 + 4 * Xo ^ 2) * (sy ^ 2 + 4 * Xo ^ 2)) + Math.Atan(sy / (2 * Xo * Math.Sqrt(1 + sy ^ 2 + 4 * Xo ^ 2))))
            Else
                ' This factor uses r=Bx/dzL and sy=By/dzL over the whole rectangle. For example,
                ' Bx=By=2 and dzL=1 give A=9 and B=16. The first term is 1.067, and the arctangent
                ' term is atan(24/-7)+PI=1.855, so calc=2.921/(4*PI), which is about 0.232.
                Dim sign As Double = 0
                sy = F.By / dzL
                Dim r As Double
                r = F.Bx / dzL
                Dim A As Double
                A = r ^ 2 + sy ^ 2 + 1
                Dim B As Double
                B = (r * sy) ^ 2

                ' When B>=A the arctangent denominator A-B is zero or negative, so atan falls in
                ' the negative branch. Adding PI moves it back into the (0, PI) range that the
                ' factor needs.
                If B >= A Then
                    sign = PI
                    tempefic = 1
                End If

                calc = (1 / (4 * PI)) * (2 * r * sy * Math.Sqrt(A) * (A + 1) / ((A + B) * A) + Math.Atan(2 * r * sy * Math.Sqrt(A) / (A - tempefic * B)) + sign)
            End If

            ' The factor scales the mean footing pressure. In the first example above this gives
            ' 0.70*P/4.
            Footing_Sz_AtCenter = calc * F.P(My_N) / (F.Bx * F.By)

        End If

    End Function


    ''' <summary>
    ''' Returns a horizontal normal stress at point C from a vertical point load Py at point L,
    ''' using Boussinesq-type terms. THETArad turns the horizontal direction in which the stress is
    ''' taken.
    ''' </summary>
    Public Function Point_Load_Boussinesq_Sx_3D(ByRef Py As Double, _
                                                ByRef xL As Double, ByRef yL As Double, ByRef zL As Double, _
                                                ByRef xC As Double, ByRef yC As Double, ByRef zC As Double, _
                                                ByVal v As Double, Optional ByRef THETArad As Double = 0) As Double
        Point_Load_Boussinesq_Sx_3D = 0

        Try
            Dim xLC As Double = Math.Abs(xC - xL)
            Dim yLC As Double = Math.Abs(yL - yC)
            ' zLC is the depth of C below the load, because elevations grow upward.
            Dim zLC As Double = zL - zC

            ' A calculation point above the load returns 0. The Try also returns 0 on any
            ' exception, because the result was preset to 0.
            If zLC < 0 Then Exit Function
            Dim rho As Double = Math.Sqrt(xLC ^ 2 + yLC ^ 2)
            Dim RR As Double = Math.Sqrt(rho ^ 2 + zLC ^ 2) 'La funciones de Boussinesq las pongo en funcion de la profundidad relativa al punto de carga


            ' FunSxy is a function of the horizontal offset rho and the depth. Funsz carries only
            ' the (1-2v) term. Both are divided by 2*PI and scaled by -Py.
            Dim FunSxy As Double = -Py * (-3 * rho ^ 2 * zLC / RR ^ 5 + (1 - 2 * v) / (RR * (RR + zLC))) / (2 * PI)
            Dim Funsz As Double = -Py * (1 - 2 * v) * (zLC / RR ^ 3 - 1 / (RR * (RR + zLC))) / (2 * PI)


            ' gama is the plan angle from L to C, measured from the x axis, minus THETArad. When
            ' xLC=0 and yLC>0, yLC/xLC is +Infinity and Atan gives PI/2.
            Dim gama As Double = Math.Atan(yLC / xLC) - THETArad
            Dim beta As Double



            beta = -gama + PI / 2


            ' Since beta=PI/2-gama, Cos(beta) equals Sin(gama), so the two terms are split by the
            ' cosine and sine of the same angle.
            Dim SXX As Double = FunSxy * Math.Cos(gama) + Funsz * Math.Cos(beta)

            Point_Load_Boussinesq_Sx_3D = SXX

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Returns the Boussinesq vertical stress 3*Py*z^3/(2*PI*R^5) at C from a vertical point load
    ''' at L. v and THETArad do not enter the result.
    ''' </summary>
    Public Function Point_Load_Boussinesq_Sz_3D(ByRef Py As Double, _
                                                ByRef xL As Double, ByRef yL As Double, ByRef zL As Double,
                                                ByRef xC As Double, ByRef yC As Double, ByRef zC As Double, ByRef v As Double, Optional ByRef THETArad As Double = 0) As Double
        Point_Load_Boussinesq_Sz_3D = 0

        Dim xLC As Double = Math.Abs(xC - xL)
        Dim yLC As Double = Math.Abs(yL - yC)
        Dim zLC As Double = zL - zC

        If zLC < 0 Then Exit Function

        Dim rho As Double
        rho = Math.Sqrt(xLC ^ 2 + yLC ^ 2)

        Dim RR As Double
        RR = Math.Sqrt(rho ^ 2 + zLC ^ 2) 'La funciones de Boussinesq las pongo en funcion de la profundidad relativa al punto de carga

        ' The load point itself (R=0) gives 0 instead of dividing by zero.
        If RR = 0 Then Exit Function

        Dim ff As Double
        ' For example, Py=10 and C directly below the load at depth 2 give R=2, so the stress is
        ' 240/(2*PI*32), which is about 1.19.
        ff = 3 * Py * zLC ^ 3 / (2 * PI * (RR ^ 5))
        'For the 3D equation, only uesd for theta point

        Point_Load_Boussinesq_Sz_3D = ff

    End Function


    ''' <summary>
    ''' Returns a horizontal normal stress at C from a vertical point load buried below the ground
    ''' surface at elevation zS. It builds Mindlin-type stresses in the x and y directions and
    ''' combines them by THETArad.
    ''' </summary>
    Public Function Point_Load_Mindlin_Sx_3D(ByRef Py As Double, ByRef zS As Double,
                                             ByRef xL As Double, ByRef yL As Double, ByRef zL As Double,
                                             ByRef xC As Double, ByRef yC As Double, ByRef zC As Double,
                                             ByVal v As Double, ByRef THETArad As Double) As Double
        Point_Load_Mindlin_Sx_3D = 0

        Try
            Dim xLC As Double = Math.Abs(xC - xL)
            Dim yLC As Double = Math.Abs(yL - yC)
            ' zhdif is the depth of the load below the surface, zLx is the depth of C below the
            ' load, and zLC adds twice the load depth to zLx. For example, zS=10, zL=8 and zC=5
            ' give zhdif=2, zLx=3 and zLC=7. xR is then the distance from the load to C, and RR
            ' the distance measured with zLC.
            Dim zhdif As Double = zS - zL
            Dim zLC As Double = zL - zC + 2 * zhdif
            Dim zLx As Double = zLC - 2 * zhdif

            ' A load above the surface, or a point more than two load depths above the load,
            ' returns 0.
            If zhdif < 0 Then Exit Function
            If zLC < 0 Then Exit Function

            Dim rho As Double = Math.Sqrt(xLC ^ 2 + yLC ^ 2)
            Dim RR As Double = Math.Sqrt(rho ^ 2 + zLC ^ 2)
            Dim xR As Double = Math.Sqrt(rho ^ 2 + zLx ^ 2)


            Dim FunSxy As Double = (-Py / (8 * PI * (1 - 2 * v))) * ((1 - 2 * v) * (zLC - zhdif) / xR ^ 3 - 3 * xLC ^ 2 * (zLC - zhdif) / xR ^ 5 _
                                        + (1 + 2 * v) * (3 * (zLC - zhdif) - 4 * v * (zLC + zhdif)) / RR ^ 3 _
                                        - (3 * (3 - 4 * v) * xLC ^ 2 * (zLC - zhdif) - 6 * zhdif * (zLC + zhdif) * ((1 - 2 * v) * zLC - 2 * v * zhdif)) / RR ^ 5 _
                                        - 30 * zhdif * xLC ^ 2 * zLC * (zLC + zhdif) / RR ^ 7 _
                                        - 4 * (1 - v) * (1 - 2 * v) / (RR * (RR + zLC + zhdif)) * (1 - xLC ^ 2 / (RR * (RR + zLC + zhdif)) - xLC ^ 2 / RR ^ 2))



            Dim Funsy As Double = (-Py / (8 * PI * (1 - 2 * v))) * ((1 - 2 * v) * (zLC - zhdif) / xR ^ 3 - 3 * yLC ^ 2 * (zLC - zhdif) / xR ^ 5 _
                                        + (1 + 2 * v) * (3 * (zLC - zhdif) - 4 * v * (zLC + zhdif)) / RR ^ 3 _
                                       - (3 * (3 - 4 * v) * yLC ^ 2 * (zLC - zhdif) - 6 * zhdif * (zLC + zhdif) * ((1 - 2 * v) * zLC - 2 * v * zhdif)) / RR ^ 5 _
                                        - 30 * zhdif * yLC ^ 2 * zLC * (zLC + zhdif) / RR ^ 7 _
                                        - 4 * (1 - v) * (1 - 2 * v) / (RR * (RR + zLC + zhdif)) * (1 - yLC ^ 2 / (RR * (RR + zLC + zhdif)) - yLC ^ 2 / RR ^ 2))


            ' The x-direction and y-direction stresses are projected onto the direction THETArad.
            ' THETArad=0 returns the x stress only, and PI/2 returns the y stress only.
            Point_Load_Mindlin_Sx_3D = FunSxy * Math.Cos(THETArad) + Funsy * Math.Sin(THETArad)

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns a vertical stress at C from a buried vertical point load Py, using the same depth
    ''' variables as Point_Load_Mindlin_Sx_3D.
    ''' </summary>
    Public Function Point_Load_Mindlin_Sz_3D(ByRef Py As Double, ByRef zS As Double,
                                             ByRef xL As Double, ByRef yL As Double, ByRef zL As Double,
                                             ByRef xC As Double, ByRef yC As Double, ByRef zC As Double,
                                             ByVal v As Double,
                                             ByRef THETArad As Double) As Double
        Point_Load_Mindlin_Sz_3D = 0

        Try
            Dim xLC As Double = Math.Abs(xC - xL)
            Dim yLC As Double = Math.Abs(yL - yC)
            Dim zhdif As Double = zS - zL
            Dim zLC As Double = zL - zC + 2 * zhdif
            Dim zLx As Double = zLC - 2 * zhdif

            If zhdif < 0 Then Exit Function
            If zLC < 0 Then Exit Function

            Dim rho As Double = Math.Sqrt(xLC ^ 2 + yLC ^ 2)
            Dim RR As Double = Math.Sqrt(rho ^ 2 + zLC ^ 2)
            Dim xR As Double = Math.Sqrt(rho ^ 2 + zLx ^ 2)
            ' RR2 measures the distance with zLC+zhdif, which is the depth of C below the load
            ' plus three times the load depth. It appears in all of the image terms of Funsz.
            Dim RR2 As Double = Math.Sqrt(rho ^ 2 + (zLC + zhdif) ^ 2)


            Dim Funsz As Double = (-Py / (8 * PI * (1 - v))) * (-(1 - 2 * v) * (zLC - zhdif) / xR ^ 3 _
                                    + (1 - 2 * v) * (zLC - zhdif) / RR2 ^ 3 _
                                     - 3 * (zLC - zhdif) ^ 3 / xR ^ 5 _
                                    - (3 * (3 - 4 * v) * zLC * (zLC + zhdif) ^ 2 - 3 * zhdif * (zLC + zhdif) * (5 * zLC - zhdif)) / RR2 ^ 5 _
                                     - 30 * zhdif * zLC * (zLC + zhdif) ^ 3 / RR2 ^ 7)

            Point_Load_Mindlin_Sz_3D = Funsz
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns a horizontal normal stress at C from a horizontal point load Px acting along x and
    ''' buried below the surface at zS. Every term is scaled by the x offset xLC, so a point with
    ''' xLC=0 gives 0.
    ''' </summary>
    Public Function Point_Load_Mindlin_Sx_3D_HorLoad(ByRef Px As Double, ByRef zS As Double, _
                                             ByRef xL As Double, ByRef yL As Double, ByRef zL As Double, _
                                             ByRef xC As Double, ByRef yC As Double, ByRef zC As Double,
                                             ByVal v As Double, ByRef THETArad As Double) As Double

        '===============================================================
        'IN THIS FUNCTION, xds = ydx
        'OJO: Esta función geera sigulartidades cuando zS=0
        Point_Load_Mindlin_Sx_3D_HorLoad = 0
        Try

            Dim xLC As Double = Math.Abs(xC - xL)
            Dim yLC As Double = Math.Abs(yL - yC)
            Dim zhdif As Double = zS - zL
            Dim zLC As Double = zL - zC + 2 * zhdif
            Dim zLx As Double = zLC - 2 * zhdif
            If zhdif < 0 Then Exit Function
            If zLC < 0 Then Exit Function


            Dim rho As Double = Math.Sqrt(xLC ^ 2 + yLC ^ 2)
            Dim RR As Double = Math.Sqrt(rho ^ 2 + zLC ^ 2)
            Dim xR As Double = Math.Sqrt(rho ^ 2 + zLx ^ 2)
            Dim RR2 As Double = Math.Sqrt(rho ^ 2 + (zLC + zhdif) ^ 2)

            Dim FunSxy As Double = (-Px * xLC / (8 * PI * (1 - v))) * (-(1 - 2 * v) / xR ^ 3 _
                                      - (1 - 2 * v) * (5 - 4 * v) / RR2 ^ 3 _
                                       - 3 * xLC ^ 2 / xR ^ 5 _
                                       - 3 * (3 - 4 * v) * xLC ^ 2 / RR2 ^ 5 _
                                       - 4 * (1 - v) * (1 - 2 * v) / (RR2 * (RR2 + zLC + zhdif) ^ 2) * (3 - (xLC ^ 2 * (3 * RR2 + zLC + zhdif) / (RR2 ^ 2 * (RR2 + zLC + zhdif)))) _
                                       + 6 * zhdif / RR2 ^ 5 * (3 * zhdif - (3 - 2 * v) * (zLC + zhdif) + 5 * xLC ^ 2 * zLC / RR2 ^ 2))

            Dim Funsy As Double = (-Px * xLC / (8 * PI * (1 - v))) * ((1 - 2 * v) / xR ^ 3 _
                                     + (1 - 2 * v) * (3 - 4 * v) / RR2 ^ 3 _
                                      - 3 * yLC ^ 2 / xR ^ 5 _
                                      - 3 * (3 - 4 * v) * yLC ^ 2 / RR2 ^ 5 _
                                      - 4 * (1 - v) * (1 - 2 * v) / (RR2 * (RR2 + zLC + zhdif) ^ 2) * (1 - (yLC ^ 2 * (3 * RR2 + zLC + zhdif) / (RR2 ^ 2 * (RR2 + zLC + zhdif)))) _
                                     + 6 * zhdif / RR2 ^ 5 * (zhdif - (1 - 2 * v) * (zLC + zhdif) + 5 * yLC ^ 2 * zLC / RR2 ^ 2))

            ' A point that coincides with the load makes xR zero, and 0 times an infinite term
            ' gives NaN. Such values are replaced by 0 so that they do not spread into sums.
            If Double.IsNaN(FunSxy) = True Then
                FunSxy = 0

            End If
            If Double.IsNaN(Funsy) = True Then
                Funsy = 0
            End If
            ' The x-direction and y-direction stresses are combined by the direction THETArad, in
            ' the same way as in the vertical-load version.
            Point_Load_Mindlin_Sx_3D_HorLoad = FunSxy * Math.Cos(THETArad) + Funsy * Math.Sin(THETArad)

        Catch ex As Exception

        End Try

    End Function


    Public Function Point_Load_Mindlin_Sx_3D_HorLoadXY(ByRef Pplanx As Double, ByRef Pplany As Double, ByRef zS As Double,
                                             ByRef xL As Double, ByRef yL As Double, ByRef zL As Double,
                                             ByRef xC As Double, ByRef yC As Double, ByRef zC As Double,
                                             ByVal v As Double, ByRef THETArad As Double) As Double
        ' The y component reuses the x-load routine by swapping the x and y coordinates of both
        ' points and adding PI/2 to the direction. The two load components are then added, since
        ' their stresses superpose.
        Point_Load_Mindlin_Sx_3D_HorLoadXY = Point_Load_Mindlin_Sx_3D_HorLoad(Pplanx, zS, xL, yL, zL, xC, yC, zC, v, THETArad) + Point_Load_Mindlin_Sx_3D_HorLoad(Pplany, zS, yL, xL, zL, yC, xC, zC, v, THETArad + PI / 2)
    End Function

    ''' <summary>
    ''' Adds, for stage MyN, the horizontal stress from a buried point load with plan components
    ''' FhorX and FhorY to the wall's QpresI and QpresJ pressures at each node. The stresses are
    ''' evaluated at the wall's plan position MyW.RES.x and MyW.RES.y.
    ''' </summary>
    Public Sub Calculate_HorPointLoad_Sx_Wall(ByRef FhorX As Double, ByRef FhorY As Double, ByRef ELsur As Double, ByRef Xload As Double, ByRef Yload As Double, ByRef ELload As Double, ByVal MyN As Integer, ByRef ST As Stage, ByRef MyW As WallResults, ByRef IgnoreSigns As Boolean, ByRef DS As DesignSection, ByVal MyLF As Double)
        ' Both arrays run from 0 to Nd, one entry per wall node, and start at zero.
        Dim PqresI(MyW.Nd) As Double
        Dim PqresJ(MyW.Nd) As Double

        ' ON the WALL coordinates
        Dim INCangleRad As Double = DS.AngleFromY * PI / 180       'Note: this angle is measure clockwise, angles positive downwards (towards the ground)

        'Vertical coordinates
        Dim fixeloadDisELvx As Double
        Dim fixeloadDisELvy As Double
        'on the vertical, angles positive upwards
        FindProjectionPointToLine(MyW.RES.y, MyW.RES.x, INCangleRad + PI / 2, Xload, Yload, fixeloadDisELvx, fixeloadDisELvy)

        'Rotate the systems (reference system in which the normal angle to the wall is the Y direction is better suited for planar calcs)
        Dim NewXAxis1 As Double
        Dim NewYAxis1 As Double
        Dim NewLoadX1 As Double
        Dim NewLoadY1 As Double
        ' The projection point comes from FindProjectionPointToLine. It is copied together with
        ' the load position, so that both can be rotated without changing Xload and Yload.
        NewXAxis1 = fixeloadDisELvx
        NewYAxis1 = fixeloadDisELvy
        NewLoadX1 = Xload
        NewLoadY1 = Yload
        ' Rotating both points by -INCangleRad around the wall position aligns the wall, so that a
        ' plain x comparison tells which side of the wall the load is on.
        If DS.AngleFromY <> 0 Then
            Rotate_Coordinates(NewXAxis1, NewYAxis1, MyW.RES.x, MyW.RES.y, -INCangleRad)
            Rotate_Coordinates(NewLoadX1, NewLoadY1, MyW.RES.x, MyW.RES.y, -INCangleRad)
        End If
        Dim SIGNView As Double
        ' Loads at or before the wall axis along rotated x get SIGNView=1, and loads beyond it get
        ' -1. The sign later decides which stress sign is kept and which spring set is checked.
        If NewLoadX1 <= NewXAxis1 Then 'model the included region
            SIGNView = 1
        Else
            SIGNView = -1
        End If

        For i = 0 To MyW.Nd

            'Build up influence. Par point.-
            Dim yes1 As Double = 0
            Dim yes2 As Double = 0
            ' Nodes above the surface elevation keep 0.
            If MyW.RES.EL(i) <= ELsur Then
                yes1 = Point_Load_Mindlin_Sx_3D_HorLoadXY(FhorX, FhorY, ELsur, Xload, Yload, ELload, MyW.RES.x, MyW.RES.y, MyW.RES.EL(i), MyW.nPoissonI(i), INCangleRad)
                ' The J-side value reuses the I-side result unless the Poisson ratios of the two
                ' sides differ, which saves a second kernel evaluation.
                yes2 = yes1
                'only necessary to calc Si in the case of Sx
                If MyW.nPoissonI(i) <> MyW.nPoissonJ(i) Then
                    yes2 = Point_Load_Mindlin_Sx_3D_HorLoadXY(FhorX, FhorY, ELsur, Xload, Yload, ELload, MyW.RES.x, MyW.RES.y, MyW.RES.EL(i), MyW.nPoissonJ(i), INCangleRad)
                End If


                ' Unless signs are ignored, only stress of the sign that matches the load's side
                ' is kept. For example, yes1=-3 becomes 0 when SIGNView=1.
                If IgnoreSigns = False Then
                    If SIGNView = 1 Then
                        yes1 = Math.Max(yes1, 0)
                        yes2 = Math.Max(yes2, 0)
                    Else
                        yes1 = Math.Min(yes1, 0)
                        yes2 = Math.Min(yes2, 0)
                    End If
                End If
            End If

            PqresI(i) = yes1
            PqresJ(i) = yes2

        Next

        PqresI(0) = 0
        PqresJ(MyW.Nd) = 0


        'INVERTIDA
        For i = 0 To MyW.Nd
            'Erase negative loads if not wanted.
            If SIGNView = 1 Then
                ' A node whose spring on the loaded side is inactive at stage MyN gets no pressure
                ' on that face.
                If MyW.SpLI(i).IsActive(MyN) = False Then
                    PqresI(i) = 0
                End If
                If MyW.SpLJ(i).IsActive(MyN) = False Then
                    PqresJ(i) = 0
                End If
            End If

            If SIGNView = -1 Then
                If MyW.SpRI(i).IsActive(MyN) = False Then
                    PqresI(i) = 0
                End If
                If MyW.SpRJ(i).IsActive(MyN) = False Then
                    PqresJ(i) = 0
                End If
            End If

            ' NaN values are detected through their string form and reset to 0 before they are
            ' accumulated.
            Dim PruebaText As String = PqresI(i).ToString
            If PruebaText = "NaN" Then
                PqresI(i) = 0
            End If
            PruebaText = PqresJ(i).ToString
            If PruebaText = "NaN" Then
                PqresJ(i) = 0
            End If


            ' The values are added to the existing stage pressures, so several loads can be
            ' superposed by repeated calls.
            MyW.QpresI(i, MyN) += PqresI(i)
            MyW.QpresJ(i, MyN) += PqresJ(i)

        Next

    End Sub


    ''' <summary>
    ''' Returns a normalized point-load stress with offsets and depth divided by H, as
    ''' (3*Py/(2*PI*H^2))*Bq^2*Cq/(Bq^2+Cq^2+Dq^2)^2.5. For example, Py=10, H=10, xLC=5, yLC=0 and
    ''' zLC=5 give Bq=Cq=0.5 and a result of about 0.0338.
    ''' </summary>
    Public Function Point_Load_Sx_3D_DB33(ByRef Py As Double, _
                                                  ByRef xL As Double, ByRef yL As Double, ByRef zL As Double, _
                                                  ByRef xC As Double, ByRef yC As Double, ByRef zC As Double, _
                                                  ByRef H As Double, ByRef THETArad As Double)
        ' A point above the load leaves the untyped return value at its default.
        If zC > zL Then Exit Function

        Dim Bq As Double
        Dim Dq As Double
        Dim Cq As Double

        Dim xLC As Double = Math.Abs(xC - xL)
        Dim yLC As Double = Math.Abs(yC - yL)
        Dim zLC As Double = Math.Abs(zL - zC)

        Bq = xLC / H
        Dq = yLC / H
        Cq = zLC / H

        Dim FC As Double
        FC = ((3 * Py) / (2 * PI * H ^ 2)) * ((Bq ^ 2 * Cq) / ((Bq ^ 2 + Cq ^ 2 + Dq ^ 2) ^ 2.5))
        Point_Load_Sx_3D_DB33 = FC
    End Function

    ''' <summary>
    ''' Returns a normalized lateral stress from a point load, with Bq=xLC/H and Cq=zLC/H. The
    ''' result is then reduced by the plan angle to the load.
    ''' </summary>
    Public Function Point_Load_Sx_3D_AREMA(ByRef Py As Double, _
                                                  ByRef xL As Double, ByRef yL As Double, ByRef zL As Double, _
                                                  ByRef xC As Double, ByRef yC As Double, ByRef zC As Double, _
                                                  ByRef H As Double, ByRef THETArad As Double) As Double

        If zC > zL Then Exit Function
        Dim Bq As Double
        Dim Cq As Double

        Dim xLC As Double = Math.Abs(xC - xL)
        Dim yLC As Double = Math.Abs(yC - yL)
        Dim zLC As Double = Math.Abs(zL - zC)

        Bq = xLC / H
        Cq = zLC / H

        ' The second formula is the first one with Bq fixed at 0.4 (0.16=0.4^2, and 1.77*0.16 is
        ' about 0.28), so the two branches nearly agree at the switch.
        If Bq > 0.4 Then
            Point_Load_Sx_3D_AREMA = 1.77 * (Py / H ^ 2) * (Bq ^ 2 * Cq ^ 2) / ((Bq ^ 2 + Cq ^ 2) ^ 3)
        Else
            Point_Load_Sx_3D_AREMA = 0.28 * (Py / H ^ 2) * Cq ^ 2 / ((0.16 + Cq ^ 2) ^ 3)
        End If

        'Not sure what value to apply to theta.-
        Dim angletoparall As Double = 0
        ' The reduction is cos^2(1.1*angle). For example, xLC=yLC gives an angle of PI/4 and a
        ' factor of about 0.42, while xLC=0 skips the angle and applies no reduction.
        If xLC > 0 Then
            angletoparall = Math.Atan(yLC / xLC)
        End If
        Point_Load_Sx_3D_AREMA = Point_Load_Sx_3D_AREMA * Math.Cos(1.1 * angletoparall) * Math.Cos(1.1 * angletoparall)

    End Function

    '============================================================================
    '============================================================================
    Public Function IntegrateFootingLoad(ByRef F As Footing, ByRef MyN As Double, _
                                         ByRef ST As Stage, ByRef MyW As WallInstance, _
                                         ByRef X As Double, ByRef Y As Double, ByRef Z As Double, _
                                         ByRef v As Double, _
                                         ByRef THETArad As Double, _
                                         ByRef tempWarningMindlin As Boolean, ByRef P3 As Project3D_Deep) As Double

        Dim Xq As Integer
        Dim Yq As Integer
        ' The footing is split into nx by ny cells, each count being the larger of the size over
        ' the spacing and nMin, and at least 1. With Option Strict Off the Double is rounded to
        ' the nearest integer: for example, Bx=3 and Dx=0.4 give 7.5, which rounds to 8.
        Dim nx As Integer = Math.Max(F.Bx / F.Dx, F.nMin)
        nx = Math.Max(nx, 1)
        Dim ny As Integer = Math.Max(F.By / F.Dy, F.nMin)
        ny = Math.Max(ny, 1)

        Dim SumLoad As Double
        Dim PL As Double
        Dim area As Double = (F.Bx / nx) * (F.By / ny)
        ' The stage index is clamped to the footing's last stage, in the same way as in
        ' Footing_Sz_AtCenter.
        Dim Pz As Integer = Math.Min(F.IsActive.GetUpperBound(0), MyN)
        ' Each cell carries the load times its share of the area, which equals P/(nx*ny).
        PL = F.P(Pz) * (area) / (F.Bx * F.By)

        Dim xo As Double
        Dim yo As Double

        Dim B0 As Double = F.Bx / nx
        Dim D0 As Double = F.By / ny

        'Get first the value at the corner and front.-
        Dim DepthCorner As Double = 0.75 * PL
        Dim TempDepthArray(nx - 1, ny - 1) As Double
        For Xq = 0 To nx - 1
            For Yq = 0 To ny - 1
                ' Cell centres are measured from the unrotated footing corner F.x-Bx/2, F.y-By/2,
                ' plus half a cell.
                xo = F.x - F.Bx / 2 + B0 * Xq + 0.5 * B0
                yo = F.y - F.By / 2 + D0 * Yq + 0.5 * D0

                'Rotate the point on the footing if it is not aligned with the global X-axis
                If F.THETA * PI / 180 + THETArad <> 0 Then 'reformed this so if F.THETAX and XY=0 still works
                    ' Each centre is turned about the footing centre by the footing angle plus
                    ' THETArad, so that the grid matches the footing's plan orientation.
                    Rotate_Coordinates(xo, yo, F.x, F.y, F.THETA * PI / 180 + THETArad)
                End If

                'Different cases. If surface no need to check.-                
                If F.IsSurface = True Then
                    'Add load and go through
                    SumLoad += Point_Load_Boussinesq_Sx_3D(PL, xo, yo, F.z(Pz), X, Y, Z, v, THETArad)
                Else
                    'If any value below, simply return 0.-
                    Dim SzY As Double = Y_Surface(MyN, F.x, ST, MyW, P3, False)
                    ' SzY is taken at F.x and does not change between cells, so every cell falls
                    ' into the same branch. A footing above the surface therefore always returns
                    ' 0.
                    If F.z(Pz) > SzY Then
                        SumLoad = 0
                    End If

                    '-----------------------------------------------------
                    If F.z(Pz) = SzY Then
                        SumLoad += Point_Load_Boussinesq_Sx_3D(PL, xo, yo, F.z(Pz), X, Y, Z, v, THETArad)
                    End If
                    If F.z(Pz) < SzY Then
                        ' A footing below the surface still uses the Boussinesq kernel, and each
                        ' cell's contribution is also kept in TempDepthArray.
                        TempDepthArray(Xq, Yq) = Point_Load_Boussinesq_Sx_3D(PL, xo, yo, F.z(Pz), X, Y, Z, v, THETArad)
                        SumLoad += TempDepthArray(Xq, Yq)

                    End If
                End If

            Next Yq
        Next Xq


        'Return value
        If SumLoad.ToString = "NaN" Then
        Else
            ' A NaN sum leaves the function at its default value of 0.
            IntegrateFootingLoad = SumLoad

        End If


    End Function

    ''' <summary>
    ''' Returns the vertical stress at (X, Y, Z) from footing F for stage MyN. At the base level it
    ''' uses a direct pressure, and elsewhere it sums the cell loads.
    ''' </summary>
    Public Function IntegrateFootingLoad_SZ(ByRef F As Footing, ByRef MyN As Double, _
                                        ByRef ST As Stage, ByRef MyW As WallInstance, _
                                        ByRef X As Double, ByRef Y As Double, ByRef Z As Double, _
                                        ByRef v As Double, _
                                        ByRef THETArad As Double, ByRef P3 As Project3D_Deep) As Double

        Dim Xq As Integer
        Dim Yq As Integer
        Dim nx As Integer = Math.Max(F.Bx / F.Dx, F.nMin)
        nx = Math.Max(nx, 1)
        Dim ny As Integer = Math.Max(F.By / F.Dy, F.nMin)
        ny = Math.Max(ny, 1)

        Dim SumLoad As Double
        Dim PL As Double
        Dim B0 As Double = F.Bx / nx
        Dim D0 As Double = F.By / ny
        Dim area As Double = (F.Bx / nx) * (F.By / ny)
        PL = F.P(MyN) * (area) / (F.Bx * F.By)

        Dim xo As Double
        Dim yo As Double

        ' At the base elevation the point gets the uniform pressure P/(Bx*By) if it lies inside
        ' the rotated footprint, and 0 otherwise.
        If Z = F.z(MyN) Then
            'Get Footing corners
            Dim FxRT(3) As Double
            Dim FyRT(3) As Double
            ' The corners run counter-clockwise from the lower-left corner and are rotated about
            ' the centre when THETA is not zero.
            FxRT(0) = F.x - F.Bx / 2
            FyRT(0) = F.y - F.By / 2
            FxRT(1) = FxRT(0) + F.Bx
            FyRT(1) = FyRT(0)
            FxRT(2) = FxRT(1)
            FyRT(2) = F.y + F.By / 2
            FxRT(3) = FxRT(0)
            FyRT(3) = FyRT(2)
            'If there is rotation, reorient 
            If F.THETA <> 0 Then
                'Rotate Coordinates
                Rotate_CoordinatesMult(FxRT, FyRT, F.x, F.y, F.THETA * PI / 180)
            End If
            'loop through X values along the footing corners
            Dim YLoopCoord() As Double
            Dim Yinter As Boolean
            ' Inter_ClosedPath_MultiYatX returns whether a vertical line at X crosses the outline,
            ' and fills YLoopCoord with the crossing Y values.
            Yinter = Inter_ClosedPath_MultiYatX(FxRT, FyRT, YLoopCoord, X, (Y <> 0))
            'If within the y-bounds of the footing assign a value
            If Yinter = True Then
                ' The point counts as inside when Y lies between the first and last crossing. For
                ' example, a 2 by 2 footing at the origin with X=0.5 gives crossings at -1 and 1,
                ' so Y=0.3 receives P/4.
                If Y <= Math.Max(YLoopCoord(0), YLoopCoord(YLoopCoord.GetUpperBound(0))) And Y >= Math.Min(YLoopCoord(0), YLoopCoord(YLoopCoord.GetUpperBound(0))) Then
                    SumLoad = F.P(MyN) / (F.Bx * F.By)
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Else
            ' Away from the base level, each cell load is summed at its rotated centre, in the
            ' same way as in IntegrateFootingLoad.
            For Xq = 0 To nx - 1
                For Yq = 0 To ny - 1
                    xo = F.x - F.Bx / 2 + B0 * Xq + 0.5 * B0
                    yo = F.y - F.By / 2 + D0 * Yq + 0.5 * D0

                    'Rotate the point on the footing if it is not aligned with the global X-axis
                    If F.THETA * PI / 180 + THETArad <> 0 Then 'reformed this so if F.THETAX and XY=0 still works
                        Rotate_Coordinates(xo, yo, F.x, F.y, F.THETA * PI / 180 + THETArad)
                    End If

                    'Different cases. If surface no need to check.-                
                    If F.IsSurface = True Then
                        'Add load and go through.-
                        SumLoad += Point_Load_Boussinesq_Sz_3D(PL, xo, yo, F.z(MyN), X, Y, Z, v, THETArad)
                    Else
                        'If any value below, simply return 0.-
                        Dim SzY As Double = Y_Surface(MyN, F.x, ST, MyW, P3, False)
                        If F.z(MyN) > SzY Then
                            SumLoad = 0
                        End If

                        '-----------------------------------------------------
                        If F.z(MyN) = SzY Then
                            SumLoad += Point_Load_Boussinesq_Sz_3D(PL, xo, yo, F.z(MyN), X, Y, Z, v, THETArad)
                        End If
                        'Get Boussinesq + Mindlin (following depth dependant load formulation)
                        If F.z(MyN) < SzY Then
                            ' A buried footing uses the Mindlin vertical kernel, with the surface
                            ' elevation SzY taken as zS.
                            SumLoad += Point_Load_Mindlin_Sz_3D(PL, SzY, xo, yo, F.z(MyN), X, Y, Z, v, THETArad)

                        End If


                    End If
                Next Yq
            Next Xq
        End If


        'Return value
        If SumLoad.ToString = "NaN" Then
        Else
            ' A NaN sum leaves the default return value of 0.
            IntegrateFootingLoad_SZ = SumLoad

        End If


    End Function

    ''' <summary>
    ''' Computes the same vertical stress as IntegrateFootingLoad_SZ without the ground-surface
    ''' checks, and needs no stage or wall data.
    ''' </summary>
    Public Function IntegrateFootingLoad_SZ3D(ByRef F As Footing, ByRef MyN As Double, ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef v As Double, ByRef THETArad As Double, ByRef P3 As Project3D_Deep) As Double

        Dim Xq As Integer
        Dim Yq As Integer
        Dim nx As Integer = Math.Max(F.Bx / F.Dx, F.nMin)
        nx = Math.Max(nx, 1)
        Dim ny As Integer = Math.Max(F.By / F.Dy, F.nMin)
        ny = Math.Max(ny, 1)

        Dim SumLoad As Double
        Dim PL As Double
        Dim B0 As Double = F.Bx / nx
        Dim D0 As Double = F.By / ny
        Dim area As Double = (F.Bx / nx) * (F.By / ny)
        PL = F.P(MyN) * (area) / (F.Bx * F.By)

        Dim xo As Double
        Dim yo As Double

        ' At the base elevation, the inside-footprint test and the uniform pressure are the same
        ' as in IntegrateFootingLoad_SZ.
        If Z = F.z(MyN) Then
            'Get Footing corners
            Dim FxRT(3) As Double
            Dim FyRT(3) As Double
            FxRT(0) = F.x - F.Bx / 2
            FyRT(0) = F.y - F.By / 2
            FxRT(1) = FxRT(0) + F.Bx
            FyRT(1) = FyRT(0)
            FxRT(2) = FxRT(1)
            FyRT(2) = F.y + F.By / 2
            FxRT(3) = FxRT(0)
            FyRT(3) = FyRT(2)
            'If there is rotation, reorient 
            If F.THETA <> 0 Then
                'Rotate Coordinates
                Rotate_CoordinatesMult(FxRT, FyRT, F.x, F.y, F.THETA * PI / 180)
            End If
            'loop through X values along the footing corners
            Dim YLoopCoord() As Double
            Dim Yinter As Boolean
            Yinter = Inter_ClosedPath_MultiYatX(FxRT, FyRT, YLoopCoord, X, (Y <> 0))
            'If within the y-bounds of the footing assign a value
            If Yinter = True Then
                If Y <= Math.Max(YLoopCoord(0), YLoopCoord(YLoopCoord.GetUpperBound(0))) And Y >= Math.Min(YLoopCoord(0), YLoopCoord(YLoopCoord.GetUpperBound(0))) Then
                    SumLoad = F.P(MyN) / (F.Bx * F.By)
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Else
            ' Every cell uses the Boussinesq kernel, whatever the footing's depth below the
            ' surface.
            For Xq = 0 To nx - 1
                For Yq = 0 To ny - 1
                    xo = F.x - F.Bx / 2 + B0 * Xq + 0.5 * B0
                    yo = F.y - F.By / 2 + D0 * Yq + 0.5 * D0

                    'Rotate the point on the footing if it is not aligned with the global X-axis
                    If F.THETA * PI / 180 + THETArad <> 0 Then 'reformed this so if F.THETAX and XY=0 still works
                        Rotate_Coordinates(xo, yo, F.x, F.y, F.THETA * PI / 180 + THETArad)
                    End If

                    'Add load and go through.-
                    SumLoad += Point_Load_Boussinesq_Sz_3D(PL, xo, yo, F.z(MyN), X, Y, Z, v, THETArad)
                Next Yq
            Next Xq
        End If

        'Return value
        If SumLoad.ToString = "NaN" Then
        Else
            ' A NaN sum leaves the default return value of 0.
            IntegrateFootingLoad_SZ3D = SumLoad
        End If


    End Function


End Module
End Namespace
