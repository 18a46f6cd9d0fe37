' Builds text lines for one stage of a wall analysis input file. One function writes a geom line
' and a water line from the ground and water levels on each side. The other two write UTAB tables
' of pressure against elevation, one from the stage's stored pressure profiles and one from a
' WallResults pressure matrix. All three first pick a left or right form. An explicit driving side
' in DR_SideFinal sets it; otherwise the larger of the last SurfaceL Y and the first SurfaceR Y
' decides. The chosen form sets which side is written first or which side is tagged U and which D.
' MyN indexes both the stage list and the column of the result matrices.
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Returns lines prefixed by four spaces and joined with vbCrLf: a geom line, plus a water line
    ''' unless the water mode is WaterDividedByGWT.
    ''' </summary>
    Function PAR_ADD_GEOM_WATER(ByRef MyN As Integer, ByRef ST As List(Of Stage), ByRef IsLEFT As Boolean, ByRef MyI As ProjectInformation, ByRef MyW As WallResults, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection) As String

        Dim OUT As String = ""
        Dim tempSpace As String = "    "
        Dim L_EL As Double
        Dim R_EL As Double
        Dim BOOL_LEFT As Boolean
        Dim i As Integer
        Dim L_DIST As Double
        Dim R_DIST As Double
        Dim WaterUpdate As String = ""
        Dim WALLBOTTOM As Double
        Dim WALLBOTTOM_STR As String = ""

        ' Water elevations are read at the wall X held in MyW; L_EL and R_EL feed both the
        ' wall-bottom value and the head difference written below.
        ST(MyN).GetLeftRightWaterElev(L_EL, R_EL, MyW.RES.X)

        If ST(MyN).Water.Mode = WaterMode.ByElevation Then
            ' In ByElevation mode the bottom value sits 100 above the highest of both water levels
            ' and the wall top, e.g. L_EL 10, R_EL 6 and Top 12 give " 112". Other modes use the
            ' active wall bottom rounded to 4 decimals.
            WALLBOTTOM = Math.Max(Math.Max(L_EL, R_EL), MyW.RES.Top) + 100
            WALLBOTTOM_STR = " " & WALLBOTTOM
        Else
            WALLBOTTOM_STR = " " & Math.Round(ST(MyN).WallBottomActive, 4)
        End If

        ' WaterUpdate ends up as " REMOVE UPDATE", " REMOVE NOUPD", " 0 UPDATE" or " 0 NOUPD",
        ' appended after the wall bottom.
        Dim TempUpdatePressures As String = " NOUPD"
        If ST(MyN).Water.UpdatePressures = True Then
            TempUpdatePressures = " UPDATE"
        End If
        If ST(MyN).Water.UseLining = True Then
            WaterUpdate = " REMOVE" & TempUpdatePressures
        Else
            WaterUpdate = " 0" & TempUpdatePressures
        End If

        If IsLEFT = True Then

            ' These are the two ground points touching the wall, the last of the left surface and
            ' the first of the right, so each surface array needs at least one point.
            i = ST(MyN).SurfaceL.GetUpperBound(0)
            L_DIST = ST(MyN).SurfaceL(i).Y
            R_DIST = ST(MyN).SurfaceR(0).Y

            ' A DR_SideFinal of -1 forces the left form and 1 the right form; the three checks
            ' below route those two values the same way, so only other values reach the Y
            ' comparison.
            If DS.UserDrivingSide = True Then
                If DR_SideFinal = -1 Then
                    GoTo 10
                End If
                If DR_SideFinal = 1 Then
                    GoTo 20
                End If
            End If
            If L_DIST = R_DIST Then
                If DR_SideFinal = -1 Then
                    GoTo 10
                End If
                If DR_SideFinal = 1 Then
                    GoTo 20
                End If
            End If


            If DR_SideFinal <> 0 Then
                If DR_SideFinal = -1 Then
                    GoTo 10
                End If
                If DR_SideFinal = 1 Then
                    GoTo 20
                End If
            End If
            ' Ties go left. With L_EL 10 and R_EL 6 the left form writes "water 10 4" then wall
            ' bottom and flags; the right form writes R_EL and R_EL - L_EL, so the difference is
            ' measured from the side listed first in geom.
            If L_DIST >= R_DIST Then
10:
                'RANNING TO THE LEFT OF THE PARATIE
                BOOL_LEFT = True
                'GEOM DIST# DIST ROTATION# ROTATION 
                OUT = OUT & tempSpace & "geom " & L_DIST & " " & R_DIST & vbCrLf
                ' In WaterDividedByGWT mode only the geom line is written.
                If ST(MyN).Water.Mode <> WaterMode.WaterDividedByGWT Then
                    OUT = OUT & tempSpace & "water " & L_EL & " " & L_EL - R_EL & WALLBOTTOM_STR & WaterUpdate & vbCrLf
                End If
            Else
20:
                'RANNING TO THE RIGHT OF THE PARATIE
                BOOL_LEFT = False
                'GEOM DIST# DIST ROTATION# ROTATION
                OUT = OUT & tempSpace & "geom " & R_DIST & " " & L_DIST & vbCrLf
                If ST(MyN).Water.Mode <> WaterMode.WaterDividedByGWT Then
                    If ST(MyN).Water.Mode <> WaterMode.WaterDividedByGWT Then
                        OUT = OUT & tempSpace & "water " & R_EL & " " & R_EL - L_EL & WALLBOTTOM_STR & WaterUpdate & vbCrLf
                    End If
                End If
            End If
        Else

            i = ST(MyN).SurfaceL.GetUpperBound(0)
            L_DIST = ST(MyN).SurfaceL(i).Y
            R_DIST = ST(MyN).SurfaceR(0).Y

            ' In this branch the user driving side is honoured only when the section has at least
            ' one wall; otherwise -1 and 1 still force a side through the tie and nonzero checks
            ' below.
            If DS.UserDrivingSide = True And DS.GetNumberOfWalls > 0 Then
                If DR_SideFinal = -1 Then
                    GoTo 22
                End If
                If DR_SideFinal = 1 Then
                    GoTo 24
                End If
            End If
            If L_DIST = R_DIST Then
                If DR_SideFinal = -1 Then
                    GoTo 22
                End If
                If DR_SideFinal = 1 Then
                    GoTo 24
                End If
            End If
            ' Labels 10 and 20 write the same lines as 22 and 24, so the result matches the forced
            ' left or right form.
            If DR_SideFinal <> 0 Then
                If DR_SideFinal = -1 Then
                    GoTo 10
                End If
                If DR_SideFinal = 1 Then
                    GoTo 20
                End If
            End If
            If L_DIST >= R_DIST Then
22:
                'RANNING TO THE LEFT OF THE PARATIE
                BOOL_LEFT = True
                'GEOM DIST# DIST ROTATION# ROTATION 
                OUT = OUT & tempSpace & "geom " & L_DIST & " " & R_DIST & vbCrLf
                If ST(MyN).Water.Mode <> WaterMode.WaterDividedByGWT Then
                    OUT = OUT & tempSpace & "water " & L_EL & " " & L_EL - R_EL & WALLBOTTOM_STR & WaterUpdate & vbCrLf
                End If
            Else
24:
                'RANNING TO THE RIGHT OF THE PARATIE
                BOOL_LEFT = False
                'GEOM DIST# DIST ROTATION# ROTATION
                OUT = OUT & tempSpace & "geom " & R_DIST & " " & L_DIST & vbCrLf
                If ST(MyN).Water.Mode <> WaterMode.WaterDividedByGWT Then
                    OUT = OUT & tempSpace & "water " & R_EL & " " & R_EL - L_EL & WALLBOTTOM_STR & WaterUpdate & vbCrLf
                End If

            End If
        End If

        Return OUT


    End Function

    ''' <summary>
    ''' Writes the stage's UPRESSL and UPRESSR profiles as "UTAB name U|D Y P" lines prefixed with
    ''' tempSpace. With a user driving side, a positive DR_SideFinal picks the right form and zero
    ''' or negative the left; otherwise the surface Y comparison decides, ties going left.
    ''' </summary>
    Function PAR_ADD_UTAB(ByRef MyN As Integer, ByRef ST As List(Of Stage), Wname As String, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection, ByRef tempSpace As String) As String

        Dim OUT As String = ""
        Dim i As Integer
        Dim BOOL_LEFT As Boolean
        Dim L_DIST As Double
        Dim R_DIST As Double
        Dim debug_boolean_output As Boolean = False
        If DS.UserDrivingSide = True Then
            If DR_SideFinal > 0 Then
                'write the opposite structure
                GoTo 20
            Else
                GoTo 10
            End If
        End If
        'Since there are no geometry rotations, we need to flip the UTAB output in the input file too.
        i = ST(MyN).SurfaceL.GetUpperBound(0)
        L_DIST = ST(MyN).SurfaceL(i).Y
        R_DIST = ST(MyN).SurfaceR(0).Y

        ' Left form tags the left profile U and the right D; the right form swaps the tags but
        ' still writes the left profile first.
        If L_DIST >= R_DIST Then
10:
            'RANNING TO THE LEFT OF THE PARATIE
            BOOL_LEFT = True
            'UTAB NORMAL DIST# 0 P#
            If ST(MyN).UPRESSL.P(0) = 0 And debug_boolean_output = True Then
                'write up the 1 mm above plus the last below it
                i = 0
                OUT = OUT & tempSpace & "UTAB " & Wname & " U " & ST(MyN).UPRESSL.Y(i) - 0.001 & " " & ST(MyN).UPRESSL.P(i) & vbCrLf
            End If
            ' One line per profile point in array order, so P needs at least as many entries as Y.
            ' Because And does not short-circuit, P(0) in the check above is read even with
            ' debug_boolean_output False, so each P array needs an element.
            For i = 0 To ST(MyN).UPRESSL.Y.GetUpperBound(0)
                OUT = OUT & tempSpace & "UTAB " & Wname & " U " & ST(MyN).UPRESSL.Y(i) & " " & ST(MyN).UPRESSL.P(i) & vbCrLf
            Next
            'end positive pressures on the utab
            'UTAB NORMAL DIST# 0 P#
            If ST(MyN).UPRESSR.P(0) = 0 And debug_boolean_output = True Then
                'write up the 1 mm above plus the last below it
                i = 0
                OUT = OUT & tempSpace & "UTAB " & Wname & " D " & ST(MyN).UPRESSR.Y(i) - 0.001 & " " & ST(MyN).UPRESSR.P(i) & vbCrLf
            End If
            For i = 0 To ST(MyN).UPRESSR.Y.GetUpperBound(0)
                OUT = OUT & tempSpace & "UTAB " & Wname & " D " & ST(MyN).UPRESSR.Y(i) & " " & ST(MyN).UPRESSR.P(i) & vbCrLf
            Next
            'end positive pressures on the utab

        Else
20:
            'RANNING TO THE RIGHT OF THE PARATIE
            'UTAB NORMAL DIST# 0 P#
            If ST(MyN).UPRESSL.P(0) = 0 And debug_boolean_output = True Then
                'write up the 1 mm above plus the last below it
                i = 0
                OUT = OUT & tempSpace & "UTAB " & Wname & " D " & ST(MyN).UPRESSL.Y(i) - 0.001 & " " & ST(MyN).UPRESSL.P(i) & vbCrLf
            End If
            For i = 0 To ST(MyN).UPRESSL.Y.GetUpperBound(0)
                OUT = OUT & tempSpace & "UTAB " & Wname & " D " & ST(MyN).UPRESSL.Y(i) & " " & ST(MyN).UPRESSL.P(i) & vbCrLf
            Next
            'end positive pressures on the utab
            If ST(MyN).UPRESSR.P(0) = 0 And debug_boolean_output = True Then
                'write up the 1 mm above plus the last below it
                i = 0
                OUT = OUT & tempSpace & "UTAB " & Wname & " U " & ST(MyN).UPRESSR.Y(i) - 0.001 & " " & ST(MyN).UPRESSR.P(i) & vbCrLf
            End If
            'end positive pressures on the utab
            For i = 0 To ST(MyN).UPRESSR.Y.GetUpperBound(0)
                OUT = OUT & tempSpace & "UTAB " & Wname & " U " & ST(MyN).UPRESSR.Y(i) & " " & ST(MyN).UPRESSR.P(i) & vbCrLf
            Next


        End If

        Return OUT
    End Function

    ''' <summary>
    ''' Builds UTAB lines from column MyN of the WallResults pressure matrices, with elevations from
    ''' W.RES.EL. Values are rounded to 5 decimals, and the lines carry no leading indent. Side
    ''' choice matches PAR_ADD_UTAB. WpresR and EL are walked up to WpresL's upper bound, so they
    ''' must be at least that long.
    ''' </summary>
    Function PAR_ADD_UTAB_FromWallPressures(ByRef MyN As Integer, ByRef W As WallResults, ByRef ST As List(Of Stage), Wname As String, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection, Optional OptForceZeroPressureatGWT As Boolean = False) As String

        Dim OUT As String = ""
        Dim i As Integer
        Dim BOOL_LEFT As Boolean
        Dim L_DIST As Double
        Dim R_DIST As Double

        If DS.UserDrivingSide = True Then
            If DR_SideFinal > 0 Then
                'write the opposite structure
                GoTo 20
            Else
                GoTo 10
            End If
        End If

        i = ST(MyN).SurfaceL.GetUpperBound(0)
        L_DIST = ST(MyN).SurfaceL(i).Y
        R_DIST = ST(MyN).SurfaceR(0).Y


        If L_DIST >= R_DIST Then
10:
            Dim np As Integer
            Dim nw As Integer

            'RANNING TO THE LEFT OF THE PARATIE
            BOOL_LEFT = True
            ' A zero-pressure point at the water table is written ahead of a side's rows only if
            ' that side turns from zero to positive after node 0. For example, a column 0,0,5,9
            ' triggers at node 2 and gives "U leftgwt 0" before the rows for nodes 2 and 3. A
            ' column that is positive from node 0 gets no extra point.
            If OptForceZeroPressureatGWT = True Then
                Dim leftgwt As Double
                Dim rightgwt As Double
                ' Water elevations here are taken at the X of the last left-surface point, not at
                ' the wall result X used for the water line.
                ST(MyN).GetLeftRightWaterElev(leftgwt, rightgwt, ST(MyN).SurfaceL(ST(MyN).SurfaceL.GetUpperBound(0)).X)
                For np = 1 To W.WpresL.GetUpperBound(0)
                    If W.WpresL(np, MyN) > 0 And W.WpresL(np - 1, MyN) = 0 Then
                        OUT &= "UTAB " & Wname & " U " & Math.Round(leftgwt, 5) & " " & Math.Round(0, 5) & vbCrLf
                        Exit For
                    End If
                Next
                For nw = 1 To W.WpresL.GetUpperBound(0)
                    If W.WpresR(nw, MyN) > 0 And W.WpresR(nw - 1, MyN) = 0 Then
                        OUT &= "UTAB " & Wname & " D " & Math.Round(rightgwt, 5) & " " & Math.Round(0, 5) & vbCrLf
                        Exit For
                    End If
                Next
            End If


            ' The left form writes only strictly positive pressures, so nodes with zero pressure
            ' drop out of the table.
            For np = 0 To W.WpresL.GetUpperBound(0)
                If W.WpresL(np, MyN) > 0 Then OUT &= "UTAB " & Wname & " U " & Math.Round(W.RES.EL(np), 5) & " " & Math.Round(W.WpresL(np, MyN), 5) & vbCrLf
            Next

            For nw = 0 To W.WpresL.GetUpperBound(0)
                If W.WpresR(nw, MyN) > 0 Then OUT &= "UTAB " & Wname & " D " & Math.Round(W.RES.EL(nw), 5) & " " & Math.Round(W.WpresR(nw, MyN), 5) & vbCrLf
            Next

        Else
20:
            'RANNING TO THE RIGHT OF THE PARATIE
            'UTAB NORMAL DIST# 0 P#
            'end positive pressures on the utab
            i = i
            ' Mirrors the left form with the tags swapped: the left water table and WpresL go
            ' under D, the right ones under U.
            If OptForceZeroPressureatGWT = True Then
                Dim leftgwt As Double
                Dim rightgwt As Double
                Dim np As Integer
                Dim nw As Integer
                ST(MyN).GetLeftRightWaterElev(leftgwt, rightgwt, ST(MyN).SurfaceL(ST(MyN).SurfaceL.GetUpperBound(0)).X)
                For np = 1 To W.WpresL.GetUpperBound(0)
                    If W.WpresL(np, MyN) > 0 And W.WpresL(np - 1, MyN) = 0 Then
                        OUT &= "UTAB " & Wname & " D " & Math.Round(leftgwt, 5) & " " & Math.Round(0, 5) & vbCrLf
                        Exit For
                    End If
                Next
                For nw = 1 To W.WpresL.GetUpperBound(0)
                    If W.WpresR(nw, MyN) > 0 And W.WpresR(nw - 1, MyN) = 0 Then
                        OUT &= "UTAB " & Wname & " U " & Math.Round(rightgwt, 5) & " " & Math.Round(0, 5) & vbCrLf
                        Exit For
                    End If
                Next
            End If

            ' Here the filter is nonzero rather than positive, so negative pressures are written
            ' too.
            For np As Integer = 0 To W.WpresL.GetUpperBound(0)
                If W.WpresL(np, MyN) <> 0 Then OUT &= "UTAB " & Wname & " D " & Math.Round(W.RES.EL(np), 5) & " " & Math.Round(W.WpresL(np, MyN), 5) & vbCrLf
            Next
            For nw As Integer = 0 To W.WpresL.GetUpperBound(0)
                If W.WpresR(nw, MyN) <> 0 Then OUT &= "UTAB " & Wname & " U " & Math.Round(W.RES.EL(nw), 5) & " " & Math.Round(W.WpresR(nw, MyN), 5) & vbCrLf
            Next


        End If

        Return OUT

    End Function

End Module
End Namespace
