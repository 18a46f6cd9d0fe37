' Computes the soil pressure under a retaining wall base from the vertical resultant and the net
' of resisting and driving moments. It chooses a trapezoidal or triangular distribution from the
' eccentricity and puts the larger end on the side set by the driving side. The result is two end
' values over a loaded span, which are sampled at each point of every base or key wall line and
' stored in that line's stage column of st and sy. The peak pressure is returned, and the smaller
' end value and the loaded span come back through ByRef arguments. Each step is also echoed to the
' optional scratch and XML report writers.
Imports System.Math
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    ''' <summary>
    ''' Xmin and Xmax are read as the base ends and then overwritten with the loaded span, so a
    ''' triangular case narrows them; MyQmin is only written. MyN selects the column of st and sy
    ''' filled for the current stage. A zero Nres gives Infinity or NaN from Double division rather
    ''' than an error, and NaN fails every eccentricity test below, sending control to the last
    ''' branch of the chosen side.
    ''' </summary>
    Function Calc_RT_Wall_BaseStresses(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As Stage, ByRef DR_Side As Integer,
                                      ByRef Mdr As Double, ByRef Mres As Double, ByRef Nres As Double, ByRef Xres As Double,
                                      ByRef Xc As Double, ByRef Yc As Double, ByRef Xmin As Double, ByRef Xmax As Double, ByRef MyQmin As Double,
                                      ByRef LBASE As Double,
                                      ByRef MyScratch As ScratchWriter, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                                      Optional Subscript As String = "") As Double


        'This routine calculates base stresses for the RT Wall Program. 

        'Distributed step - 
        '   qMin = ((N / b) (1 - 6 eXX / b)) / S 
        '   qmax = ((N / b) (1 + 6 eXX / b)) / S 

        'Additional xslice might be between abutment and base - so unit width should not be one but abutment width.
        '
        Dim S As Double = 1
      
         
        ' For general types 2 and 3 the pressure is spread over the abutment width instead of a
        ' unit strip, and every q below is divided by S; for example, S = 2 halves each pressure.
        If (R.GeneralType = 2 Or R.GeneralType = 3) Then
            S = R.AbutmentWidth
        End If

        'Calculate Forces needed to solve for base stresses

        Dim eXX, B As Double
        ' N is reused below as the last point index of a wall line and has nothing to do with
        ' Nres.
        Dim i, N, jj, LDIV2 As Integer
        Dim MyCalculation As String

        'Calculate base pressures - distributed forces and moments at wall base
        If (MyScratch IsNot Nothing) Then
            ' Scratch output is optional; each write is guarded, so a Nothing writer only skips
            ' logging and never changes the results.
            MyCalculation = "    "
            MyScratch.WriteMSG(MyCalculation)
        End If
        If (MyScratch IsNot Nothing) Then
            MyCalculation = "    G. Calculation of the load under the base of the wall"
            MyScratch.WriteMSG(MyCalculation)
        End If

        'We consider the load distributed along the base width - trapezoidal
        If (MyScratch IsNot Nothing) Then
            MyCalculation = "    " & "The base point coordinates of the stress are: Xmin = " &
            CStr(Xmin) & " and Xmax = " & CStr(Xmax)
            MyScratch.WriteMSG(MyCalculation)
        End If
        If (MyScratch IsNot Nothing) Then
            MyCalculation = "    " & "Loads are distributed over s= " & CStr(Round(S, 3)) & MyI.UnitL & " into the page."
            MyScratch.WriteMSG(MyCalculation)
        End If

        'Calculate Stress as function of B
        B = LBASE
        If (MyScratch IsNot Nothing) Then
            ' B is taken from LBASE, not computed from Xmin and Xmax.
            MyCalculation = "    B = Xmax - Xmin = " & CStr(B)
            MyScratch.WriteMSG(MyCalculation)
        End If

        ' The XML report repeats the scratch log but rounds coordinates to three decimals.
        If (MyXML IsNot Nothing) Then
            MyXML.Add_SimpleText("G. Calculation of base stresses under wall")
            MyXML.Add_SimpleText("The base point coordinates of the stress are: Xmin = " &
            CStr(Round(Xmin, 3)) & " and Xmax = " & CStr(Round(Xmax, 3)))
            MyXML.Add_SimpleText("Loads are distributed over s= " & CStr(Round(S, 3)) & MyI.UnitL & " into the page.")
        End If


        ' Xleft and Xright start as the full base. hmin and hmax end up as the pressures at Xleft
        ' and Xright respectively, not as the smaller and larger value, and both the stress
        ' sampling and the final Min and Max depend on that pairing.
        Dim qmax, qmin, btrap, hmin, hmax, Xleft, Xright As Double
        Xright = Xmax
        Xleft = Xmin


        'eXX = Center of base - location of resultant
        eXX = B / 2 - (Mres - Mdr) / Nres

        ' eXX subtracts the lever arm (Mres - Mdr)/Nres from half the base width. Example: B = 3,
        ' Mres - Mdr = 112.5 and Nres = 90 give a lever arm of 1.25, so eXX = 1.5 - 1.25 = 0.25.
        If (MyXML IsNot Nothing) Then

            MyXML.Add_OneParameterMergeTwoParameterFraction _
            ("e", "xx", "0.5 B", "", "-", "Mres-Mdr", "", "N", "res",
             CStr(Round(eXX, 3)), MyI.UnitL & "  reaction eccentricity")
        End If

        'Case when eXX < -B/6.
        If (eXX < -B / 6) Then

            ' Below -B/6 the trapezoid formula would give a negative end pressure. Clamping to
            ' exactly -B/6 makes that end zero instead: with B = 3 the clamp is -0.5, so 1 +
            ' 6(-0.5)/3 = 0, and the other end gets 2 Nres/B/S.
            If (MyScratch IsNot Nothing) Then
                MyScratch.WriteMSG("    Eccentricity from wall centroid X is smaller than -B/6 due to large resisting forces. Set to -B/6 to permit computations, eXX.init = " & CStr(Round(eXX, 3)))
            End If
            eXX = -B / 6

            If (MyXML IsNot Nothing) Then
                MyXML.Add_SimpleText("Eccentricity from wall centroid X is smaller than -B/6 due to large resisting forces. Set to -B/6 to permit computations, eXX.init = " & CStr(Round(eXX, 3)))
            End If

        End If
        If (MyScratch IsNot Nothing) Then
            MyScratch.WriteMSG("    Eccentricity from wall centroid X: eXX = B / 2 - (Mres - Mdr) / Nres = " & CStr(Round(eXX, 3)))
        End If


        ' A DR_Side of zero or less means the left side drives, so the larger pressure goes at
        ' Xright; positive values mirror every placement to Xleft.
        If (DR_Side <= 0) Then
            If (MyScratch IsNot Nothing) Then
                MyScratch.WriteMSG("    Left side is driving so right side base stress is greatest")
            End If
            ' Within plus or minus B/6 the whole base stays in compression. Example: B = 3, Nres =
            ' 90, eXX = 0.25 and S = 1 give Nres/B = 30 and 6 eXX/B = 0.5, so qmax = 45 and qmin =
            ' 15.
            If ((eXX <= B / 6) And (eXX >= -B / 6)) Then
                'Trapezoidal loading, eccentricity within B/6
                qmax = ((Nres / B) * (1 + (6 * eXX) / B)) / S
                qmin = ((Nres / B) * (1 - (6 * eXX) / B)) / S

                ' For this driving side qmin is kept at Xleft and qmax at Xright, so the sampled
                ' pressure rises toward the right edge.
                hmin = qmin
                hmax = qmax

                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a trapezoidal distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                       " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & CStr(Round(qmin, 3)))
                End If

                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a trapezoidal distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                                                   " and Xright = " & CStr(Round(Xright, 3)))
                    ' RoundF + 2 shows two more decimals than the project rounding, and the side
                    ' labels match where hmin and hmax were placed.
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(Nres / B)(1 + 6 eXX / B)/ S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " right side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "(Nres / B) (1 - 6 eXX / B)/S  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " left side")
                End If
            ElseIf (eXX > B / 6) Then

                ' Past B/6 only a triangle of length 1.5(B - 2 eXX) carries the load, with peak 4
                ' Nres/(3(B - 2 eXX)) divided by S. Example: B = 3, Nres = 100, eXX = 0.75 and S =
                ' 1 give qmax = 400/4.5 = 88.89.
                qmax = (4 * Nres / (3 * (B - 2 * eXX))) / S
                qmin = 0
                ' Because qmax was already divided by S, the final division cancels it, leaving
                ' btrap = 1.5(B - 2 eXX) whatever S is. With the numbers above btrap = 2.25,
                ' measured back from Xright so the loaded span ends at the right edge.
                btrap = (2 * Nres / qmax) / S  'ratio of areas and mass per unit width
                Xright = Xmax
                Xleft = Xright - btrap
                hmin = qmin
                hmax = qmax

                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                      " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = " & CStr(qmin))
                End If

                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                                         " and Xright = " & CStr(Round(Xright, 3)))
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(4 Nres / (3 (B - 2  eXX)))/S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " right side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "0  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " left side")
                End If

            Else
                'Triangular loading

                qmax = (4 * Nres / (3 * (B - 2 * Abs(eXX)))) / S
                qmin = 0
                Xleft = Xmin
                btrap = Nres / (2 * qmax) / S  'temporary
                Xright = Xleft + btrap
                ' In this branch the span runs forward from Xmin by btrap, with the peak stored in
                ' hmin at Xleft and zero in hmax at Xright.
                hmin = qmax
                hmax = qmin
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                       " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (4 * Nres / (3 * (B - 2 * Abs(eXX))))/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = " & CStr(qmin))
                End If
                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                                          " and Xright = " & CStr(Round(Xright, 3)))
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(4 Nres / (3 (B - 2  |eXX|)))/S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " left side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "0  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " right side")

                End If
            End If
        Else
            ' For a positive DR_Side the same formulas are used, but the larger end is placed at
            ' Xleft.
            If (MyScratch IsNot Nothing) Then
                MyScratch.WriteMSG("    Right side is driving so left side base stress is greatest")
            End If
            If ((eXX <= B / 6) And (eXX >= -B / 6)) Then
                'Trapezoidal loading, eccentricity within B/6
                qmax = ((Nres / B) * (1 + (6 * eXX) / B)) / S
                qmin = ((Nres / B) * (1 - (6 * eXX) / B)) / S

                ' The swap puts qmax at Xleft. With the 45 and 15 example, hmin = 45 and hmax =
                ' 15, and the return value is still 45 because the end of the function uses Max
                ' and Min.
                hmin = qmax
                hmax = qmin
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a trapezoidal distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                       " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & CStr(Round(qmin, 3)))
                End If
                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a trapezoidal distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                                             " and Xright = " & CStr(Round(Xright, 3)))
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(Nres / B)(1 + 6 eXX / B)/ S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " left side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "(Nres / B) (1 - 6 eXX / B)/S  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " right side")
                End If
            ElseIf (eXX > B / 6) Then
                'Triangular loading
                qmax = (4 * Nres / (3 * (B - 2 * eXX))) / S
                qmin = 0
                Xleft = Xmin
                ' This gives the same btrap = 1.5(B - 2 eXX) as on the other side, so B = 3 and
                ' eXX = 0.75 load Xmin to Xmin + 2.25, with the peak at Xleft.
                btrap = (2 * Nres / qmax) / S   'temporary
                Xright = Xleft + btrap
                hmin = qmax
                hmax = qmin
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                      " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = " & CStr(qmin))
                End If
                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                                  " and Xright = " & CStr(Round(Xright, 3)))
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(4 Nres / (3 (B - 2  eXX)))/S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " left side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "0  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " right side")

                End If

            Else
                'Triangular loading
                qmax = (4 * Nres / (3 * (B - 2 * Abs(eXX)))) / S
                qmin = 0
                ' This case anchors the triangle at Xmax, with the peak stored in hmax at Xright
                ' and zero in hmin at Xleft.
                Xright = Xmax
                btrap = (2 * Nres / qmax) / S
                Xleft = Xmax - btrap
                hmax = qmax
                hmin = qmin
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Xleft) &
                                      " and Xright = " & CStr(Xright))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & CStr(Round(qmax, 3)))
                End If
                If (MyScratch IsNot Nothing) Then
                    MyScratch.WriteMSG("    qMin = " & CStr(qmin))
                End If
                If (MyXML IsNot Nothing) Then
                    MyXML.Add_SimpleText("Base reaction is a triangular distributed load. The base point coordinates are: Xleft = " & CStr(Round(Xleft, 3)) &
                      " and Xright = " & CStr(Round(Xright, 3)))
                    MyXML.Add_SimpleEqual("q", "max" & Subscript, "(4 Nres / (3 (B - 2  |eXX|)))/S = " & CStr(Round(qmax, MyI.RoundF + 2)), MyI.UnitS & " right side")
                    MyXML.Add_SimpleEqual("q", "min" & Subscript, "0  = " & CStr(Round(qmin, MyI.RoundF + 2)), MyI.UnitS & " left side")

                End If
            End If

        End If


        ' LDIV2 is the last index of the wall lines in R.RL, and every branch below walks all of
        ' them.
        LDIV2 = R.RL.GetUpperBound(0)
        ' The same sampled pressure is stored in three ways: user points keep it in sy and divide
        ' st by cos(gamma), type 14 does the reverse, and all other walls store it unchanged in
        ' both.
        If (R.useUserPTS) Then
            Try
                For i = 0 To LDIV2

                    ' Lines without point arrays or bottom flags are skipped; only lines whose
                    ' first point is flagged at the bottom or as a key receive base stress.
                    If (R.RL(i).xp Is Nothing) Then Continue For 'no points
                    If (R.RL(i).IsAtBot Is Nothing) Then Continue For
                    If (R.RL(i).IsAtBot(0) = True Or R.RL(i).IsKey(0) = True) Then
                        'If groundline not on base, stresses on base need to be adjusted from ground line to base of wall.

                        N = R.RL(i).xp.GetUpperBound(0)
                        ' A line whose first and last x are equal spans no horizontal length of
                        ' the base and is skipped.
                        If (R.RL(i).xp(0) = R.RL(i).xp(N)) Then Continue For

                        ' gamma is the line's inclination from its last point to its first, in
                        ' radians, as the degree conversion in the log shows; Abs keeps the cosine
                        ' positive whatever the direction.
                        Dim gamma As Double = FindAnglefromX(R.RL(i).xp(N), R.RL(i).yp(N),
                                                             R.RL(i).xp(0), R.RL(i).yp(0))

                        Dim cos_of_gamma As Double = Abs(Cos(gamma))
                        If (MyScratch IsNot Nothing) Then
                            MyCalculation = "    The current RT wall line " & CStr(i) & " at base is inclined at " & CStr(Round(gamma * 180 / PI, 3)) & " deg"
                            MyScratch.WriteMSG(MyCalculation)
                        End If
                        If (MyScratch IsNot Nothing) Then
                            MyCalculation = "    Base stresses adjusted by cos of above angle."
                            MyScratch.WriteMSG(MyCalculation)
                        End If

                        For jj = 0 To N

                            ' Points inside the loaded span get the pressure found between (Xleft,
                            ' hmin) and (Xright, hmax); points outside, including the unloaded
                            ' part under a triangle, are set to zero.
                            If (R.RL(i).xp(jj) >= Xleft And R.RL(i).xp(jj) <= Xright) Then
                                ' qmax is reused as a scratch value for the sampled pressure; the
                                ' return value depends only on hmin and hmax, so this overwrite
                                ' does not change it.
                                qmax = Find_VALinBetweenX(R.RL(i).xp(jj), Xleft, hmin, Xright, hmax)
                                ' For example, with cos(gamma) = 0.8 a sampled 40 becomes st = 50
                                ' while sy stays 40.
                                R.RL(i).st(jj, MyN) = qmax / cos_of_gamma 'if we adjust to dip in y direction, we do not need the cos correct.
                                R.RL(i).sy(jj, MyN) = qmax
                            Else
                                R.RL(i).sy(jj, MyN) = 0
                                R.RL(i).st(jj, MyN) = 0
                            End If
                        Next

                    End If

                Next
            Catch ex As Exception
                ' Any failure in the user-points branch is passed on unchanged to the caller.
                Throw
            End Try
        Else
            ' Unlike the branch above, an exception here ends the sampling and is not passed on,
            ' so the remaining lines keep their earlier st and sy values for this stage.
            Try
                If (R.Type = 14) Then
                    'If groundline not on base, stresses on base need to be adjusted from ground line to base of wall.
                    For i = 0 To LDIV2

                        If (R.RL(i).xp Is Nothing) Then Continue For 'no points
                        If (R.RL(i).IsAtBot Is Nothing) Then Continue For
                        If (R.RL(i).IsAtBot(0) = True Or R.RL(i).IsKey(0) = True) Then

                            N = R.RL(i).xp.GetUpperBound(0)
                            If (R.RL(i).xp(0) = R.RL(i).xp(N)) Then Continue For

                            Dim gamma As Double = FindAnglefromX(R.RL(i).xp(N), R.RL(i).yp(N),
                                                            R.RL(i).xp(0), R.RL(i).yp(0))

                            Dim cos_of_gamma As Double = Abs(Cos(gamma))

                            For jj = 0 To N

                                If (R.RL(i).xp(jj) >= Xleft And R.RL(i).xp(jj) <= Xright) Then
                                    qmax = Find_VALinBetweenX(R.RL(i).xp(jj), Xleft, hmin, Xright, hmax)
                                    ' For type 14 the division moves to sy: st keeps the sampled
                                    ' pressure and sy is divided by cos(gamma).
                                    R.RL(i).st(jj, MyN) = qmax
                                    R.RL(i).sy(jj, MyN) = qmax / cos_of_gamma 'if we adjust to dip in y direction, we do not need the cos correct.
                                Else
                                    R.RL(i).sy(jj, MyN) = 0
                                    R.RL(i).st(jj, MyN) = 0

                                End If
                            Next

                        End If

                    Next

                Else
                    For i = 0 To LDIV2

                        If (R.RL(i).xp Is Nothing) Then Continue For 'no points
                        If (R.RL(i).IsAtBot Is Nothing) Then Continue For
                        If (R.RL(i).IsAtBot(0) = True Or R.RL(i).IsKey(0) = True) Then
                            N = R.RL(i).xp.GetUpperBound(0)
                            If (R.RL(i).xp(0) = R.RL(i).xp(N)) Then Continue For

                            ' Other wall types apply no inclination correction, so sy and st
                            ' receive the same value.
                            For jj = 0 To N

                                If (R.RL(i).xp(jj) >= Xleft And R.RL(i).xp(jj) <= Xright) Then
                                    qmax = Find_VALinBetweenX(R.RL(i).xp(jj), Xleft, hmin, Xright, hmax)
                                    R.RL(i).sy(jj, MyN) = qmax
                                    R.RL(i).st(jj, MyN) = qmax
                                Else
                                    R.RL(i).sy(jj, MyN) = 0
                                    R.RL(i).st(jj, MyN) = 0
                                End If
                            Next

                        End If

                    Next
                End If
            Catch ex As Exception

            End Try
        End If

        ' Xmin and Xmax are returned as the loaded span, which is narrower than the base in the
        ' triangular cases.
        Xmin = Xleft
        Xmax = Xright
        ' Min and Max are needed because hmin and hmax hold end values by position, not by size.
        MyQmin = Min(hmin, hmax)
        Return Max(hmin, hmax)

    End Function

End Module
End Namespace
