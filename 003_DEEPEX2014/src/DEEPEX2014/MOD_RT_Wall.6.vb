' These routines turn a resultant normal force and its net moment into a bearing-stress
' distribution under a wall base, and write that distribution onto the points of an RT_Line in
' column MyN. Both follow the same path. They work out the base width and the eccentricity, then
' choose a trapezoid or a triangle from DR_Side and the eccentricity, and fix the stresses at the
' two ends of the zone in contact. Each line point then gets its stress from Find_VALinBetweenX.
' The contact range goes back through Xmin and Xmax, the low-side stress through MyQmin, and the
' peak stress is the return value. When MyScratch is supplied, it collects a step-by-step text
' report of the same calculation.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_XmlResults

Imports DEEPEX2014.MODprojectInfo
Imports Microsoft.VisualBasic.ApplicationServices
Imports DEEPEX2014.DEEPEX_SheetPile
Imports DEEPEX2014.DEEPEX_tools
Imports System.Security
Imports DeepExCloud
Imports Elegant.Ui.Extensions
Imports System.Drawing.Imaging
Imports DEEPEX2014.DEEPEX_Geometry
Imports DeepEx2
Imports System.Reflection
Imports Clipper2Lib
Imports DeepExLinkCsharp
Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' The base is measured along x here. The stresses are written into both R.sy and R.st for
    ''' column MyN, so those arrays must already have a column at index MyN.
    ''' </summary>
    Public Function Calc_RT_Wall_BaseStressesOnRTLine(ByRef MyN As Integer, ByRef R As RT_Line, ByRef DR_Side As Integer, ByRef Mdr As Double, ByRef Mres As Double, ByRef Nres As Double, ByRef Xmin As Double, ByRef Xmax As Double, ByRef MyQmin As Double, ByRef LBASE As Double, ByRef MyScratch As MyXML_Result, ByRef MyI As ProjectInformation) As Double


        'This function computes the base stresses on the rotated line


        'INPUTS
        '         MyN: Indice of the R_Stresses.N
        '        Lbase: the base length of the wall
        '        Mdr: Driving moment with respect to the toe of the wall
        '         Mres: Resisting moment with respect to the toe of the wall

        Dim p As Double = 1

        ' Every report line is guarded by the Nothing check, so passing no MyScratch skips the
        ' reporting and changes none of the results.
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText(" ")
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Calculation bearing stresses under wall or stress line:")
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The base point coordinates of the stress are: Xmin = " & Xmin & " and Xmax = " & Xmax)
        ' p is fixed at 1, so each division by p below leaves the value unchanged. It only lets
        ' the report state that loads act on a unit width.
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Loads are distributed over s= " & Math.Round(p, 3) & MyI.UnitL & " into the page.")


        Dim z As Double
        Dim Nres_R As Double
        Dim Nres_L As Double
        Dim Xmax_U As Double
        Dim Xmin_L As Double
        Dim QBRU As Double
        Dim QBRL As Double


        Dim b As Double
        Dim e As Double


        ' The width comes from LBASE. Xmin and Xmax only place the stress zone along x.
        b = LBASE

        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("B = Xmax - Xmin = " & Math.Round(b, 3) & MyI.UnitL)

        ' The contact zone starts as the full base. Only the triangular branches narrow it.
        Xmax_U = Xmax
        Xmin_L = Xmin


        ' (Mres - Mdr) / Nres is the distance of the resultant from the base edge, so e is its
        ' offset from the base centre. For example, b = 6, Nres = 120 and Mres - Mdr = 360 give e
        ' = 3 - 3 = 0, which is a uniform stress of 20.
        e = b / 2 - (Mres - Mdr) / Nres

        ' With b = 6, a value of e below -1 is raised to -1. The trapezoid formulas then give 0 on
        ' one side and 2 * Nres / b = 40 on the other.
        If e < -b / 6 Then
            If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Eccentricity from wall centroid X is smaller than -B/6 due to large resisting forces. Set to -B/6 to permit computations, eXX.init = " & Math.Round(e, 3))
            e = -b / 6
        End If

        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Eccentricity from wall centroid X: eXX = B / 2 - (Mres - Mdr) / Nres = " & Math.Round(e, 3))


        ' A DR_Side of zero or less is treated as left driving.
        If Not DR_Side > 0 Then
            If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Left side is driving so right side base stress is greatest")

            ' Inside the middle third the whole base stays in compression. For example, b = 6,
            ' Nres = 120 and e = 1 give 20 * (1 + 1) = 40 and 20 * (1 - 1) = 0.
            If e <= b / 6 And e >= -b / 6 Then
                Nres_R = Nres / b * (1 + 6 * e / b) / p
                Nres_L = Nres / b * (1 - 6 * e / b) / p

                ' QBRU is the stress passed for Xmin_L and QBRL the stress for Xmax_U in the
                ' interpolation call below, so left driving puts the larger stress at Xmax.
                QBRU = Nres_L
                QBRL = Nres_R

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a trapezoidal distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & Math.Round(Nres_L, 3))


            ElseIf e > b / 6 Then
                ' Beyond the middle third only part of the base is in contact. For example, b = 6,
                ' Nres = 120 and e = 1.5 give 480 / 9 = 53.33.
                Nres_R = 4 * Nres / (3 * (b - 2 * e)) / p
                Nres_L = 0
                ' z is the contact length that makes the triangle area 0.5 * q * z equal Nres. In
                ' the example, 240 / 53.33 = 4.5, so the zone runs from Xmax - 4.5 to Xmax.
                z = 2 * Nres / Nres_R / p
                Xmax_U = Xmax
                Xmin_L = Xmax_U - z

                QBRU = Nres_L
                QBRL = Nres_R

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            Else

                ' This branch uses the absolute eccentricity. It anchors the contact zone at Xmin,
                ' with the peak there and length Nres / (2 * Nres_R).
                Nres_R = 4 * Nres / (3 * (b - 2 * Math.Abs(e))) / p
                Nres_L = 0
                Xmin_L = Xmin
                z = Nres / (2 * Nres_R) / p
                Xmax_U = Xmin_L + z

                QBRU = Nres_R
                QBRL = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * Abs(eXX))))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            End If

        Else
            ' This mirrors the left-driving cases, with the high-stress end moved to Xmin.
            If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Right side is driving so left side base stress is greatest")

            If e <= b / 6 And e >= -b / 6 Then
                Nres_R = Nres / b * (1 + 6 * e / b) / p
                Nres_L = Nres / b * (1 - 6 * e / b) / p

                ' The larger, (1 + 6e/b) stress goes to Xmin here.
                QBRU = Nres_R
                QBRL = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a trapezoidal distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & Math.Round(Nres_L, 3))

            ElseIf e > b / 6 Then
                ' The triangle starts at Xmin with its peak there, so in the b = 6 example the
                ' zone is Xmin to Xmin + 4.5.
                Nres_R = 4 * Nres / (3 * (b - 2 * e)) / p
                Nres_L = 0
                Xmin_L = Xmin
                z = 2 * Nres / Nres_R / p
                Xmax_U = Xmin_L + z

                QBRU = Nres_R
                QBRL = Nres_L
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            Else

                ' Here the triangle is anchored at Xmax, with the peak at Xmax and zero at Xmax -
                ' z.
                Nres_R = 4 * Nres / (3 * (b - 2 * Math.Abs(e))) / p
                Nres_L = 0
                Xmax_U = Xmax
                z = 2 * Nres / Nres_R / p
                Xmin_L = Xmax - z

                QBRL = Nres_R
                QBRU = Nres_L
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the wall is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_L & " and Xright = " & Xmax_U)


                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            End If
        End If

        Try

            ' With no points on the line, no array is written, but the ByRef outputs below are
            ' still set.
            If R.xp Is Nothing Then Exit Try
            Dim m As Integer
            Dim jj As Integer
            m = R.xp.GetUpperBound(0)


            ' The points are compared by x alone. When the first and last x are equal, the stress
            ' columns are left unchanged.
            If R.xp(0) <> R.xp(m) Then

                For jj = 0 To m
                    ' Points outside the contact zone are set to 0, so column MyN holds no values
                    ' from an earlier call.
                    If R.xp(jj) >= Xmin_L And R.xp(jj) <= Xmax_U Then
                        z = Find_VALinBetweenX(R.xp(jj), Xmin_L, QBRU, Xmax_U, QBRL)
                        R.sy(jj, MyN) = z
                        R.st(jj, MyN) = z
                    Else
                        R.sy(jj, MyN) = 0
                        R.st(jj, MyN) = 0
                    End If
                Next jj

            End If
        Catch ex As Exception

        End Try
        ' Any exception while filling the arrays is caught and ignored, which can leave column MyN
        ' partly written. Xmin and Xmax then return the contact zone rather than the input base.
        Xmin = Xmin_L
        Xmax = Xmax_U

        ' MyQmin is 0 for a triangular result and the (1 - 6e/b) stress for a trapezoid.
        MyQmin = Nres_L

        ' The peak end stress is returned, for example 53.33 in the triangular case above.
        Return Math.Max(QBRU, QBRL)

    End Function


    ''' <summary>
    ''' This variant works along the straight chord between the first and last points of R. It takes
    ''' the net moment directly, and it writes only R.st and R.ecc for column MyN.
    ''' </summary>
    Public Function Calc_RT_Wall_BaseStressesOnRTLineInclined(ByRef MyN As Integer, ByRef R As RT_Line, ByRef DR_Side As Integer, ByRef Mnet As Double, ByRef Nres As Double, ByRef Xmin As Double, ByRef Xmax As Double, ByRef MyQmin As Double, ByRef MyScratch As MyXML_Result, ByRef MyI As ProjectInformation, Optional DescribeItem As String = "wall") As Double


        'This function computes the base stresses on the rotated line

        'NOTE THAT Mnet = Mres - Mdr

        'INPUTS
        '         MyN: Indice of the R_Stresses.N

        Dim p As Double = 1

        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText(" ")
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Calculation bearing stresses under " & DescribeItem & "  or stress line:")
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The base point coordinates of the stress are: Xmin = " & Xmin & " and Xmax = " & Xmax)
        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Loads are distributed over s= " & Math.Round(p, 3) & MyI.UnitL & " into the page.")


        Dim z As Double
        Dim Nres_R As Double
        Dim Nres_L As Double
        Dim Xmax_R As Double
        Dim Xmin_R As Double


        Dim b As Double
        Dim i As Integer
        Dim e As Double
        Dim Qi_Left As Double
        Dim Qi_Right As Double


        'Here delta and phi should be the same given the geometric hypothesis of almost aligning the two points (beginning and end of the line)
        i = R.xp.GetUpperBound(0)

        ' The width is the chord length between the end points. For example, points (0,0) and
        ' (3,4) give b = 5.
        b = Math.Sqrt(Math.Pow(R.xp(i) - R.xp(0), 2) + Math.Pow(R.yp(i) - R.yp(0), 2))

        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("B = Xmax - Xmin = " & Math.Round(b, 3) & MyI.UnitL)

        ' The incoming Xmin and Xmax appear only in the report above. From here on, positions are
        ' distances along the chord, from 0 to b.
        Xmin = 0
        Xmax = b

        Xmax_R = Xmax
        Xmin_R = Xmin


        ' The absolute value makes e non-negative, so DR_Side alone decides which end carries the
        ' larger stress. For example, b = 5, Mnet = 50 and Nres = 100 give e = 0.5, which is
        ' within b / 6 = 0.833.
        e = Math.Abs(Mnet / Nres)

        If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Eccentricity from " & DescribeItem & "  centroid X: eXX = B / 2 - (Mres - Mdr) / Nres = " & Math.Round(e, 3))

        If Not DR_Side > 0 Then
            If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Left side is driving so right side base stress is greatest")

            If e <= b / 6 And e >= -b / 6 Then
                ' In the example, 20 * (1 + 0.6) = 32 and 20 * (1 - 0.6) = 8.
                Nres_R = Nres / b * (1 + 6 * e / b) / p
                Nres_L = Nres / b * (1 - 6 * e / b) / p

                ' Qi_Left is the stress at Xmin_R and Qi_Right the stress at Xmax_R in the
                ' interpolation below.
                Qi_Left = Nres_L
                Qi_Right = Nres_R

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a trapezoidal distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & Math.Round(Nres_L, 3))

            ElseIf e > b / 6 Then

                ' For example, Mnet = 150 gives e = 1.5 > 0.833, so the peak is 400 / 6 = 66.67.
                Nres_R = 4 * Nres / (3 * (b - 2 * e)) / p
                Nres_L = 0
                ' The contact length is 200 / 66.67 = 3, so the zone runs from 2 to 5 along the
                ' chord, with the peak at the far end.
                z = 2 * Nres / Nres_R / p
                Xmax_R = Xmax
                Xmin_R = Xmax_R - z

                Qi_Left = Nres_L
                Qi_Right = Nres_R

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            Else

                ' As in the horizontal version, this branch anchors the zone at the start of the
                ' chord, with length Nres / (2 * Nres_R).
                Nres_R = 4 * Nres / (3 * (b - 2 * Math.Abs(e))) / p
                Nres_L = 0
                Xmin_R = Xmin
                z = Nres / (2 * Nres_R) / p
                Xmax_R = Xmin_R + z

                Qi_Left = Nres_R
                Qi_Right = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * Abs(eXX))))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            End If
        Else
            If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("Right side is driving so left side base stress is greatest")

            If e <= b / 6 And e >= -b / 6 Then
                Nres_R = Nres / b * (1 + 6 * e / b) / p
                Nres_L = Nres / b * (1 - 6 * e / b) / p


                ' Right driving puts the larger stress at the start of the chord.
                Qi_Left = Nres_R
                Qi_Right = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a trapezoidal distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (Nres / B) * (1 + 6 * eXX / B)/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = (Nres / B) * (1 - 6 * eXX / B)/S = " & Math.Round(Nres_L, 3))

            ElseIf e > b / 6 Then

                ' The triangle runs from 0 to z with its peak at 0, so in the example above the
                ' zone is 0 to 3.
                Nres_R = 4 * Nres / (3 * (b - 2 * e)) / p
                Nres_L = 0
                Xmin_R = Xmin
                z = 2 * Nres / Nres_R / p
                Xmax_R = Xmin_R + z


                Qi_Left = Nres_R
                Qi_Right = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            Else

                ' This triangle is anchored at the chord end b, with its peak there.
                Nres_R = 4 * Nres / (3 * (b - 2 * Math.Abs(e))) / p
                Nres_L = 0
                Xmax_R = Xmax
                z = 2 * Nres / Nres_R / p
                Xmin_R = Xmax - z


                Qi_Right = Nres_R
                Qi_Left = Nres_L

                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("The reaction under the base of the " & DescribeItem & "  is a triangular distributed load. The base point coordinates are: Xleft = " & Xmin_R & " and Xright = " & Xmax_R)
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMax = (4 * Nres / (3 * (B - 2 * eXX)))/S = " & Math.Round(Nres_R, 3))
                If Not (MyScratch Is Nothing) Then MyScratch.Add_SimpleText("qMin = " & Nres_L)

            End If
        End If

        Try

            If R.xp Is Nothing Then Exit Try
            Dim jj As Integer
            i = R.xp.GetUpperBound(0)

            ' Xj is each point's straight distance from the first point, which matches the 0 to b
            ' coordinates used for the contact zone.
            Dim Xj As Double
            For jj = 0 To i

                'new computation for grid stresses position, fixed inclination with different steps on Xi
                Xj = Math.Sqrt(Math.Pow(R.xp(jj) - R.xp(0), 2) + Math.Pow(R.yp(jj) - R.yp(0), 2))

                ' Outside the zone the stress is 0. R.sy is never written in this variant.
                If Xj >= Xmin_R And Xj <= Xmax_R Then
                    z = Find_VALinBetweenX(Xj, Xmin_R, Qi_Left, Xmax_R, Qi_Right)
                    R.st(jj, MyN) = z
                Else
                    R.st(jj, MyN) = 0
                End If

            Next jj

            ' The eccentricity is stored only when the loop finishes without an exception.
            R.ecc(MyN) = e

        Catch ex As Exception

        End Try
        ' The contact zone is returned as distances along the chord, not as x coordinates.
        Xmin = Xmin_R
        Xmax = Xmax_R

        ' MyQmin is 0 for a triangle and the (1 - 6e/b) stress for a trapezoid, for example 8
        ' above.
        MyQmin = Nres_L

        ' The peak end stress is returned, for example 32 for the trapezoid above or 66.67 for the
        ' triangle.
        Return Math.Max(Qi_Left, Qi_Right)

    End Function


End Module
End Namespace
