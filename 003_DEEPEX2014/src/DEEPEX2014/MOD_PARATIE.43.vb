' Keeps lists of per-stage soil property changes and writes text command lines for a wall's staged
' analysis: strip loads from sloping ground, net distributed loads, geometry and water lines, and
' field surcharges, each function returning its lines as a string. The shared SOIL_CHANGE routines
' work on one list passed by reference: duplicate removal, bounding each change's last stage, and
' shifting stage numbers when a stage is deleted. The command writers read the stage's left and
' right surface polylines, taking the last left point and the first right point as the ground
' levels at the wall. They also read stress and water-pressure tables indexed by elevation node
' and stage. A last routine updates the boring's layer OCR and Ko values in place from Su
' profiles.
Option Strict Off

Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    Partial Public Class SOIL_CHANGE
        ' TYPE as the spring changes read it: the side the change applies to, mirrored by RIGID and DYN
        ' (-1 upstream, +1 downstream, as the modulus changes write it); LAT (0) applies to both sides.
        Public Const RIGID As Integer = -1
        Public Const LAT As Integer = 0
        Public Const DYN As Integer = 1
        Public TYPE As Integer                      ' 0=apply to all layers of that soil; 1=single top layer; 2=single intermediate layer; 3=single lowest layer 
        Public Soil_Index As Integer                ' index of the affcted soil (0 to n-1)
        ' variable to change can be a soil property:
        ' 0 = tanfi
        ' 1 = Su
        ' 2 = Su/Sp
        ' 3 = Sugrad
        ' 4 = gl
        ' 5 = Su0
        ' 6 = Gmax %
        ' 7 = API
        ' 8 = OCR
        ' or it can change a layer multiplier parameter:
        ' 11 = Cpinterface
        ' 12 = DeltaPHI_interface
        Public VAR As Integer
        Public VAL As Double                        ' new value of the pro
        Public nACT As Integer                      ' first stage  (count 1) when this change will become effective
        Public nFIN As Integer                      ' last stage when this change will be effective
        ''' <summary>
        ''' When True, duplicate detection compares nLayer instead of Soil_Index.
        ''' </summary>
        Public IsAppliedToLayer As Boolean
        Public nLayer As Integer                    ' index of soil layer when applicable
        ''' <summary>
        ''' Compared in duplicate removal, so changes that match on everything else but differ here
        ''' are both kept.
        ''' </summary>
        Public AppliedWall As Integer

        ''' <summary>
        ''' Removes entry n; an out-of-range index raises an exception that is caught and ignored,
        ''' leaving the list unchanged.
        ''' </summary>
        Public Shared Sub Delete_SoilChange(ByRef SL As List(Of SOIL_CHANGE), ByVal n As Integer)
            Try
                SL.RemoveAt(n)
                Exit Sub
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Scans every pair of entries and deletes the earlier entry of any pair that matches on
        ''' start stage, variable, wall, layer mode, and soil or layer, so the later entry wins. For
        ''' VAR of 2 or less TYPE is not compared; above 2 TYPE must also match.
        ''' </summary>
        Public Shared Sub Remove_Redudant_SoilChanges(ByRef SL As List(Of SOIL_CHANGE))

            Dim ACT As Integer, FIN As Integer, i As Integer
1:              i = SL.Count - 1
            ' A one-item list has no pair. An empty list gives i = -1, so both loops are skipped.
            If i = 0 Then Exit Sub
            For ACT = 0 To i - 1
                For FIN = ACT + 1 To i
                    If SL(ACT).nACT = SL(FIN).nACT Then
                        If SL(ACT).VAR = SL(FIN).VAR Then
                            If SL(ACT).AppliedWall = SL(FIN).AppliedWall Then
                                If SL(ACT).IsAppliedToLayer = SL(FIN).IsAppliedToLayer Then
                                    If Not SL(ACT).IsAppliedToLayer Then
                                        If SL(ACT).Soil_Index = SL(FIN).Soil_Index Then

                                            ' Example: two Su changes (VAR 1) for soil 0 starting
                                            ' at stage 3 with TYPE 0 and TYPE 1 still count as
                                            ' duplicates, so the first is removed.
                                            If SL(ACT).VAR <= 2 Then
                                                Delete_SoilChange(SL, ACT)
                                                ' RemoveAt shifts later indices and shortens the
                                                ' list, so the scan restarts from label 1 with a
                                                ' fresh count instead of continuing with stale
                                                ' ACT/FIN bounds.
                                                GoTo 1
                                            Else
                                                If SL(ACT).TYPE = SL(FIN).TYPE Then
                                                    Delete_SoilChange(SL, ACT)
                                                    GoTo 1
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Layer-applied changes match on nLayer alone; Soil_Index
                                        ' is not compared in this branch.
                                        If SL(ACT).nLayer = SL(FIN).nLayer Then

                                            If SL(ACT).VAR <= 2 Then
                                                Delete_SoilChange(SL, ACT)
                                                GoTo 1
                                            Else
                                                If SL(ACT).TYPE = SL(FIN).TYPE Then
                                                    Delete_SoilChange(SL, ACT)
                                                    GoTo 1
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next FIN
            Next ACT


        End Sub
        ''' <summary>
        ''' Drops every change starting after stage nST, opens the rest to nST + 1, then shortens
        ''' ranges where a later matching change takes over. Any exception is swallowed and the list
        ''' stays as far as it was processed.
        ''' </summary>
        Public Shared Sub Set_SoilChange_nFIN(ByRef SL As List(Of SOIL_CHANGE), ByVal nST As Integer)

            If SL.Count = 0 Then Exit Sub

            Try
1:              Dim i As Integer = SL.Count - 1
                If i < 0 Then Exit Sub
                Dim j As Integer
                For j = 0 To i
                    ' Deleting shifts indices, so the loop restarts from label 1. Entries already
                    ' visited simply get the same nFIN again. If the list empties, i becomes -1
                    ' and the Sub exits.
                    If SL(j).nACT > nST Then Delete_SoilChange(SL, j) : GoTo 1
                    ' Example: nST = 5 gives every remaining change nFIN = 6 before the pairwise
                    ' trimming below.
                    SL(j).nFIN = nST + 1
                Next j

                ' With zero or one change left there is no pair to compare.
                If i <= 0 Then Exit Sub
                Dim k As Integer
                For j = 0 To i - 1
                    For k = j + 1 To i
                        If SL(j).Soil_Index = SL(k).Soil_Index Then
                            If SL(j).VAR = SL(k).VAR Then
                                If SL(j).TYPE = SL(k).TYPE Then
                                    ' Two changes that match on soil, variable and type but start
                                    ' at different stages split the range. The earlier one ends
                                    ' the stage before the nearest later one begins. For example,
                                    ' nACT 2, 5 and 3 give the first nFIN = 2. AppliedWall and
                                    ' nLayer are not compared here.
                                    If SL(j).nACT <> SL(k).nACT Then
                                        If SL(j).nACT < SL(k).nACT Then
                                            SL(j).nFIN = Math.Min(SL(j).nFIN, SL(k).nACT - 1)
                                        Else
                                            SL(k).nFIN = Math.Min(SL(k).nFIN, SL(j).nACT - 1)
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    Next k
                Next j

            Catch
            End Try
        End Sub
        ''' <summary>
        ''' Adjusts stage numbers after stage n is removed. nACT drops by one only when it is after
        ''' n, while nFIN always drops by one. Example: n = 2 turns nACT 3, nFIN 6 into 2 and 5, but
        ''' nACT 2, nFIN 6 into 2 and 5.
        ''' </summary>
        Public Shared Sub Delete_Stage_ForSoilChange(ByRef SL As List(Of SOIL_CHANGE), ByVal n As Integer)
            Try
                Dim i As Integer, imax As Integer
                imax = SL.Count - 1
                For i = 0 To imax
                    If SL(i).nACT > n Then SL(i).nACT -= 1
                    SL(i).nFIN -= 1
                Next i

            Catch
            End Try
        End Sub
        ''' <summary>
        ''' Copies all nine instance fields into S2. Because S2 is ByRef, a Nothing argument is
        ''' replaced by a new instance that the caller's variable then holds.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SOIL_CHANGE)
            If S2 Is Nothing Then S2 = New SOIL_CHANGE
            S2.TYPE = TYPE
            S2.Soil_Index = Soil_Index
            S2.VAR = VAR
            S2.VAL = VAL

            S2.nACT = nACT
            S2.nFIN = nFIN
            S2.IsAppliedToLayer = IsAppliedToLayer
            S2.nLayer = nLayer
            S2.AppliedWall = AppliedWall

        End Sub

    End Class

    ''' <summary>
    ''' Walks the surface segments on one side of the wall and, for each segment lying wholly at or
    ''' above the lower wall-side ground level, asks PAR_GenerateStripsBetweenTwoPoints for strip
    ''' loads built from vertical stresses at the segment's end X positions. Segments dipping below
    ''' that level add a warning line instead.
    ''' </summary>
    Public Function PAR_GenerateUphillStripsForSurfaceAtExcavationBase(ByRef MyN As Integer, ByRef Wname As String, ByRef DR_Side As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef GWT As GroundWater, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef nDIV As Integer, ByRef MinDX As Double, ByRef MyLF As Double, ByRef P3 As Project3D_Deep) As String
        Dim i As Integer
        Dim t As Integer
        Dim Yt As Double
        Dim Yt1 As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim Sv0 As Double
        Dim Sv01 As Double
        Dim Sv02 As Double
        Dim OutS As String

        OutS = ""
        Dim Levdw As Double
        Dim Levup As Double
        ' Levdw receives the first elevation returned and Levup the second; they become the stress
        ' calculation's reference elevation for the left and right sides respectively.
        ST.GetLeftRightWaterElev(Levdw, Levup, MyW.X)

        Dim YB As Double
        Dim EL_bottom_excav As Double

        If (DR_Side <= 0) Then
            ' left side

            t = ST.SurfaceL.GetUpperBound(0)
            ' YB is the lower of the two ground levels at the wall, e.g. left 12.0 and right 8.0
            ' give 8.0; stresses are evaluated at this elevation.
            YB = Math.Min(ST.SurfaceL(t).Y, ST.SurfaceR(0).Y)
            EL_bottom_excav = Levdw

        Else
            t = ST.SurfaceL.GetUpperBound(0)
            YB = Math.Min(ST.SurfaceL(t).Y, ST.SurfaceR(0).Y)

            t = ST.SurfaceR.GetUpperBound(0)
            EL_bottom_excav = Levup

        End If


        Dim Sv00 As Double

        If (DR_Side <= 0) Then
            ' The left case subtracts the stress at the wall-side point, so each strip carries
            ' only the stress beyond that point. Example: 60 at a segment end and 50 at the wall
            ' give 10.
            Sv00 = SVE(P3.Slabs, MyN, ST.SurfaceL(t).X, YB, EL_bottom_excav, Sv0, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
            ' Runs to t - 2, so the last segment, which ends at the wall, is not turned into
            ' strips.
            For i = 0 To t - 2
                Yt = ST.SurfaceL(i).Y
                Yt1 = ST.SurfaceL(i + 1).Y
                X1 = ST.SurfaceL(i).X
                X2 = ST.SurfaceL(i + 1).X

                ' A flat segment lying exactly at YB adds no load and produces neither strips nor
                ' a warning.
                If Yt = Yt1 And Yt = YB Then Continue For

                ' Check if Both P0 and P1 are above the hord and one of them is higher than the hord
                If (Yt >= YB And Yt1 >= YB) Then
                    ' -------------------------------------------------------------
                    Sv01 = SVE(P3.Slabs, MyN, X1, YB, EL_bottom_excav, Sv0, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3) - Sv00
                    Sv02 = SVE(P3.Slabs, MyN, X2, YB, EL_bottom_excav, Sv0, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3) - Sv00

                    ' Strips are written only when both excess stresses are positive; otherwise
                    ' the segment is passed over silently.
                    If (Sv01 > 0 And Sv02 > 0) Then
                        OutS = OutS & PAR_GenerateStripsBetweenTwoPoints(MyN, Wname, True, YB, MyW, X1, X2, Sv01, Sv02, 1.0, 3.0, 10, MyLF, ST, DS.ProjectInfo, 45.0)
                    End If

                    ' -------------------------------------------------------------
                Else
                    OutS = OutS & "* WARNING Stage:" & MyN & " irregular slope does not meet conditions for automatic inclusion" & vbCrLf
                End If


            Next i


        Else ' right side

            ' On the right side every segment is used, the raw stresses are passed without
            ' subtracting a wall-side value, and no positivity check is made.
            For i = 0 To t - 1
                Yt = ST.SurfaceR(i).Y
                Yt1 = ST.SurfaceR(i + 1).Y
                X1 = ST.SurfaceR(i).X
                X2 = ST.SurfaceR(i + 1).X


                If Yt = Yt1 And Yt = YB Then Continue For

                ' Check if Both P0 and P1 are above the hord and one of them is higher than the hord
                '----------------------------------------------------------------------------------
                If (Yt >= YB And Yt1 >= YB) Then
                    Sv01 = SVE(P3.Slabs, MyN, X1, YB, EL_bottom_excav, Sv0, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                    Sv02 = SVE(P3.Slabs, MyN, X2, YB, EL_bottom_excav, Sv0, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                    OutS = OutS & PAR_GenerateStripsBetweenTwoPoints(MyN, Wname, True, YB, MyW, X1, X2, Sv01, Sv02, 1.0, 3.0, 10, MyLF, ST, DS.ProjectInfo, 45.0)
                Else
                    OutS = OutS & "* WARNING Stage:" & MyN & " irregular slope does not meet conditions for automatic inclusion" & vbCrLf
                End If
            Next i
        End If

        If (OutS <> "") Then
            Return OutS
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Writes one "dload step" line per elevation interval from the first node down to the node at
    ''' stage i's excavation level. Each value is the WIL/WJL entry plus the left-minus-right water
    ''' pressure at that node. Arrays are indexed (node, stage).
    ''' </summary>
    Public Function PAR_SetNetLoadingForCNmethod(ByRef DS As DesignSection, ByRef i As Integer, ByRef WnameS() As String, ByRef Windex As Integer, ByRef tempSpace1 As String) As String
        Dim j As Integer
        Dim Pleft As Double
        Dim Pright As Double
        Dim Out As String

        Out = ""

        Dim EL As Double
        Dim EL_index As Double

        EL = DS.Staging(Windex).S(i).GetExcavationLevel

        EL_index = Find_iAtEL(DS.Staging(Windex).Wres, EL)
        ' Clamping keeps the index within the elevation array even if the lookup returns a value
        ' outside it.
        EL_index = Math.Max(EL_index, 0)
        EL_index = Math.Min(EL_index, DS.Staging(Windex).Wres.RES.EL.GetUpperBound(0))
        ' Index 0 leaves no interval above the excavation, so no lines are written.
        If EL_index = 0 Then Return ""

        For j = 0 To EL_index - 1

            ' Pright uses the lower node j + 1 of the interval and Pleft the upper node j.
            ' Example: WIL 5, left water 20, right water 12 give Pright = 13.
            Pright = DS.Staging(Windex).Wres.WIL(j + 1, i) + (DS.Staging(Windex).Wres.WpresL(j + 1, i) - DS.Staging(Windex).Wres.WpresR(j + 1, i))
            Pleft = DS.Staging(Windex).Wres.WJL(j, i) + (DS.Staging(Windex).Wres.WpresL(j, i) - DS.Staging(Windex).Wres.WpresR(j, i))

            If Pleft <> 0 Or Pright <> 0 Then
                ' Format: wall name, node j + 1 elevation (3 decimals), Pright (4 decimals), node
                ' j elevation, Pleft; intervals where both values are zero are skipped.
                Out = Out & tempSpace1 & tempSpace1 & "dload step " & WnameS(Windex) & " " & Math.Round(DS.Staging(Windex).Wres.RES.EL(j + 1), 3) & " " & Math.Round(Pright, 4) & " " & Math.Round(DS.Staging(Windex).Wres.RES.EL(j), 3) & " " & Math.Round(Pleft, 4) & vbCrLf
            End If

        Next j

        Return Out

    End Function

    ''' <summary>
    ''' Builds the "geom" and "water" lines for stage MyN. The branch (left or right) is chosen from
    ''' DR_SideFinal or, failing that, from which wall-side ground level is higher. The water line
    ''' is omitted when Water.Mode is 4.
    ''' </summary>
    Public Function PAR_ADD_GEOM_WATER_CN(ByRef MyN As Integer, ByRef ST As List(Of Stage), ByRef IsLEFT As Boolean, ByRef MyI As ProjectInformation, ByRef MyW As WallResults, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection) As String
        'DriveSide
        ' -1 = left
        '  1 = right

        Dim Out As String
        Dim Pleft As Double
        Dim Pright As Double
        Dim t As Integer

        Dim COMM As Boolean
        Dim DeltaY As Double
        Dim YL As Double
        Dim YR As Double
        Dim Spaces4 As String
        Out = ""
        Spaces4 = "    "

        Dim Temp1 As String, T2 As String
        ' Pleft and Pright here are the two water elevations at the wall's x, not pressures.
        ST(MyN).GetLeftRightWaterElev(Pleft, Pright, MyW.RES.x)


        ' Temp1 is the active wall bottom rounded to 4 decimals. T2 adds " REMOVE" when lining is
        ' used, otherwise " 0", then the update flag, e.g. " 0 NOUPD".
        Temp1 = " " & Math.Round(ST(MyN).WallBottomActive, 4)
        Dim S3 As String
        S3 = " NOUPD"
        If ST(MyN).Water.UpdatePressures Then S3 = " UPDATE"

        If ST(MyN).Water.UseLining Then
            T2 = " REMOVE" & S3
        Else
            T2 = " 0" & S3
        End If


        If IsLEFT Then

            t = ST(MyN).SurfaceL.GetUpperBound(0)
            YL = ST(MyN).SurfaceL(t).Y
            YR = ST(MyN).SurfaceR(0).Y
            DeltaY = Math.Min(YL, YR)

            ' A DR_SideFinal of -1 or 1 fixes the branch in each of the checks below. Only another
            ' value falls through to the YL >= YR comparison.
            If DS.UserDrivingSide Then
                If DR_SideFinal = -1 Then GoTo GoLeft
                If DR_SideFinal = 1 Then GoTo GoRight
            End If

            If YL = YR Then ' should be based on really stage
                If DR_SideFinal = -1 Then GoTo GoLeft
                If DR_SideFinal = 1 Then GoTo GoRight
            End If


            If DR_SideFinal = -1 Then GoTo GoLeft
            If DR_SideFinal = 1 Then GoTo GoRight

            ' Left branch example: YL 10, YR 6 and water elevations 8 and 5 give "geom 6 6" and
            ' "water 8 3 <bottom> 0 NOUPD".
            If YL >= YR Then
GoLeft:
                COMM = True

                Out = Out & Spaces4 & "geom " & DeltaY & " " & DeltaY & vbCrLf
                If ST(MyN).Water.Mode <> 4 Then Out = Out & Spaces4 & "water " & Pleft & " " & Pleft - Pright & Temp1 & T2 & vbCrLf

            Else ' OK

GoRight:

                COMM = False

                ' Unlike the other branches, the IsLEFT right branch writes the two actual ground
                ' levels, right then left, rather than their minimum twice.
                Out = Out & Spaces4 & "geom " & YR & " " & YL & vbCrLf
                If ST(MyN).Water.Mode <> 4 Then
                    If ST(MyN).Water.Mode <> 4 Then Out = Out & Spaces4 & "water " & Pright & " " & Pright - Pleft & Temp1 & T2 & vbCrLf
                End If

            End If

        Else ' Drive_skip
            ' Same side selection as above, except that the user driving side is honoured only
            ' when the section has at least one wall.
            t = ST(MyN).SurfaceL.GetUpperBound(0)
            YL = ST(MyN).SurfaceL(t).Y
            YR = ST(MyN).SurfaceR(0).Y
            DeltaY = Math.Min(YL, YR)

            If DS.UserDrivingSide And DS.GetNumberOfWalls() > 0 Then
                If DR_SideFinal = -1 Then GoTo GoLeft2
                If DR_SideFinal = 1 Then GoTo GoRight2
            End If

            If YL = YR Then ' should be based on really stage
                If DR_SideFinal = -1 Then GoTo GoLeft2
                If DR_SideFinal = 1 Then GoTo GoRight2
            End If


            If DR_SideFinal = -1 Then GoTo GoLeft2
            If DR_SideFinal = 1 Then GoTo GoRight2

            If YL >= YR Then
                ' OK
GoLeft2:
                COMM = True

                Out = Out & Spaces4 & "geom " & DeltaY & " " & DeltaY & vbCrLf
                If ST(MyN).Water.Mode <> 4 Then Out = Out & Spaces4 & "water " & Pleft & " " & Pleft - Pright & Temp1 & T2 & vbCrLf

            Else
GoRight2:

                ' Both branches here write the minimum ground level twice; only the water line
                ' differs, with the right elevation first and a right-minus-left difference.
                COMM = False

                ' OK

                Out = Out & Spaces4 & "geom " & DeltaY & " " & DeltaY & vbCrLf
                If ST(MyN).Water.Mode <> 4 Then Out = Out & Spaces4 & "water " & Pright & " " & Pright - Pleft & Temp1 & T2 & vbCrLf

            End If

        End If ' DRIVE_SIDE

        Return Out

    End Function

    ''' <summary>
    ''' Sums, for the left and right sides of wall Windex, the factored field surcharges spanning
    ''' each whole surface, the excess stress above the excavation level, and any slab stress at the
    ''' wall. It returns one surcharge command built by PARATIE_ADD_Surcharge, with the driving side
    ''' first.
    ''' </summary>
    Public Function PAR_FieldSurcharges_CN(ByRef S As List(Of Surcharge), ByRef ST As Stage, ByRef MyN As Integer, ByRef MyW As WallResults, ByVal Windex As Integer, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection, ByRef SoilCode1 As Integer, ByVal DR_Side As Integer, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef P3 As Project3D_Deep)
        ' DRIVE SIDE Before

        Dim i As Integer
        Dim k As Integer
        Dim CCC As String
        Dim CC As String
        Dim QtotLEFT As Double
        Dim YfsLEFT As Double
        Dim QtotRIGHT As Double
        Dim YfsRIGHT As Double

        Dim FoundFieldSurcharge As Boolean

        Dim FSmultiplier As Double = 1.0
        Dim MySoil As General_SoilCode
        Dim counterLEFT As Integer
        Dim counterRIGHT As Integer
        Dim nmax As Integer

        Dim SoilCODE1_dummy As Integer = Nothing

        MySoil = New General_SoilCode(SoilCODE1_dummy)
        counterLEFT = 0   ' conter the number of field surcharges applied
        counterRIGHT = 0  ' conter the number of field surcharges applied


        nmax = ST.SurfaceL.GetUpperBound(0)
        ' When the two wall-side ground levels are equal, the final driving side replaces DR_Side;
        ' since it is ByVal, the caller's value is unchanged.
        If ST.SurfaceL(nmax).Y = ST.SurfaceR(0).Y Then
            DR_Side = DR_SideFinal
        End If
        Dim Spaces As String

        Spaces = "     "

        Dim QslabLeft As Double
        Dim QslabRight As Double
        Dim CCslab As String
        Dim IsLeftSlabLoad As Boolean, IsRightSlaLoad As Boolean

        Try
            ' MySoil is filled for this stage before its first entry's multiplier settings are
            ' read below.
            DS.Return_TempUserCode(MyN, SoilCode1, MySoil)


            If S.Count = 0 Then GoTo 201

            k = S.Count - 1
            QtotLEFT = 0.0 : YfsLEFT = 0.0
            QtotRIGHT = 0.0 : YfsRIGHT = 0.0
            i = MyN
            Dim ii As Integer
            For ii = 0 To k

                ' Wall-mounted surcharges and those inactive at stage MyN are skipped before any
                ' factor is computed.
                If S(ii).IsOnWall Or S(ii).IsActive(MyN) = False Then GoTo 200

                FSmultiplier = 1.0
                ' The factor is computed before the wall, field and surface filters below, so it
                ' also runs for surcharges that are then skipped.
                FSmultiplier = LoadFactor_StripSurcharge(MyN, S(ii), ii, DS, ST, MySoil, 0, CCC, DR_Side, MySoil.S(0).UseGlobalMultiplierInParatie, MySoil.S(0).F_DriveEarth, MySpaceS, OptRecordXML, MyXML)

                ' A WallIndex of -1 applies to every wall.
                If S(ii).WallIndex <> Windex AndAlso S(ii).WallIndex <> -1 Then GoTo 200


                If S(ii).IsFieldSurcharge = False Then GoTo 200

                If Not S(ii).IsSurface Then GoTo 200

                ' A surcharge counts as a left field surcharge only if its ends match the left
                ' polyline's first and last X to 5 decimals. Its left load uses Qz row 1 and the
                ' right load uses row 0, at stage column i.
                If Math.Round(S(ii).x(0), 5) = Math.Round(ST.SurfaceL(0).X, 5) And Math.Round(S(ii).x(1), 5) = Math.Round(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X, 5) Then

                    ' FieldSurcharge
                    QtotLEFT += S(ii).Qz(1, i) * FSmultiplier
                    FoundFieldSurcharge = True
                    counterLEFT += 1
                    ' The elevation is overwritten, not summed, with the left ground level at the
                    ' wall.
                    YfsLEFT = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                Else
                    If Math.Round(S(ii).x(0), 5) = Math.Round(ST.SurfaceR(0).X, 5) And Math.Round(S(ii).x(1), 5) = Math.Round(ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X, 5) Then

                        ' FieldSurcharge
                        QtotRIGHT += S(ii).Qz(0, i) * FSmultiplier
                        FoundFieldSurcharge = True

                        counterRIGHT += 1
                        YfsRIGHT = ST.SurfaceR(0).Y
                    End If
                End If


200:        Next ii
201:

            Dim EL_Exc As Double
            Dim YLEFT_tip As Double
            Dim YRIGHT_tip As Double
            Dim xL As Double
            Dim xR As Double

            EL_Exc = ST.GetExcavationLevel
            YLEFT_tip = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            YRIGHT_tip = ST.SurfaceR(0).Y

            xL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
            xR = ST.SurfaceR(0).X

            QslabLeft = Slab_VerticalStressAtXZ(MyN, xL, YLEFT_tip, DS, MySoil, CCslab, Spaces, P3.Slabs)

            QslabRight = Slab_VerticalStressAtXZ(MyN, xR, YRIGHT_tip, DS, MySoil, CCslab, Spaces, P3.Slabs)

            Dim elindexExcavation As Integer

            ' Node index of the excavation level, used for both sides' stress lookups below.
            elindexExcavation = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, EL_Exc)

            Dim CCextra_Left As Double   ' THE EXCESS LOAD FROM THE AUTO-SURCHARGES CAUSED BY fixed surcharges
            Dim CCextra_RIGHT As Double  ' THE EXCESS LOAD FROM THE AUTO-SURCHARGES CAUSED BY fixed surcharges

            If YLEFT_tip > EL_Exc Then

                ' Left extra load is total vertical stress minus water pressure at the excavation
                ' node, less the total stress at the left surface node. Example: 120 − 30 − 10 =
                ' 80.
                CCextra_Left = DS.Staging(Windex).Wres.SvTL(elindexExcavation, MyN) - DS.Staging(Windex).Wres.WpresL(elindexExcavation, MyN)

                ' WE NEED TO SUBTRACT INITIAL STRESS APPLIED AT SURFACE IN THE CK METHOD
                Dim eli As Integer
                eli = Find_iAtEL(DS.Staging(Windex).Wres.RES.EL, ST.GetSurfaceELleft)
                CCextra_Left -= DS.Staging(Windex).Wres.SvTL(eli, MyN)

                QtotLEFT += CCextra_Left

                counterLEFT += 1
                FoundFieldSurcharge = True

            End If

            ' The right side uses the same difference at the excavation node but subtracts no
            ' surface stress.
            If YRIGHT_tip > EL_Exc Then
                CCextra_RIGHT = DS.Staging(Windex).Wres.SvTR(elindexExcavation, MyN) - DS.Staging(Windex).Wres.WpresR(elindexExcavation, MyN)
                QtotRIGHT += CCextra_RIGHT
                counterRIGHT += 1
                FoundFieldSurcharge = True

            End If

            If QslabLeft > 0 Then IsLeftSlabLoad = True
            If QslabRight > 0 Then IsRightSlaLoad = True

            ' Without slab stress on either side, a command is written only if some field or
            ' excess load was found; otherwise CC is empty.
            If Not IsLeftSlabLoad And Not IsRightSlaLoad Then

                If FoundFieldSurcharge Then

                    ' take average of the surcharges lassts (in case the left or right surface level vary between stage
                    If counterLEFT <> 0 Then YfsLEFT = YfsLEFT * (1 / counterLEFT)
                    If counterRIGHT <> 0 Then YfsRIGHT = YfsRIGHT * (1 / counterRIGHT)

                    ' Surcharge elevations are capped at the excavation level, e.g. 9.0 with
                    ' excavation at 7.5 gives 7.5.
                    YfsLEFT = Math.Min(YfsLEFT, EL_Exc)
                    YfsRIGHT = Math.Min(YfsRIGHT, EL_Exc)

                    ' With DR_Side of 0 or less the left load and elevation are passed first,
                    ' otherwise the right ones.
                    If DR_Side <= 0 Then

                        CC = PARATIE_ADD_Surcharge(QtotLEFT, YfsLEFT, QtotRIGHT, YfsRIGHT)
                    Else
                        CC = PARATIE_ADD_Surcharge(QtotRIGHT, YfsRIGHT, QtotLEFT, YfsLEFT)
                    End If

                    If OptionIgnoreParatieCommentsB = False Then
                        CC = "* Field surcharge applied " + vbCrLf + CCC + vbCrLf + CC + vbCrLf
                    End If


                Else
                    CC = ""
                End If

            Else
                ' fIELD surcharge applied on slabs
                If counterLEFT <> 0 Then YfsLEFT = YfsLEFT * (1 / counterLEFT)
                If counterRIGHT <> 0 Then YfsRIGHT = YfsRIGHT * (1 / counterRIGHT)

                ' A side carrying slab load takes its slab stress and has its elevation reset to
                ' its ground level at the wall.
                If IsLeftSlabLoad Then
                    QtotLEFT += QslabLeft
                    YfsLEFT = YLEFT_tip
                End If

                If IsRightSlaLoad Then
                    QtotRIGHT += QslabRight
                    YfsRIGHT = YRIGHT_tip
                End If

                If OptionIgnoreParatieCommentsB = False Then
                    CC = Spaces & "* Field surcharge applied that also includes factored slab loads, note: surcharge elevations set to surface elevation at walls." + vbCrLf
                    CC = CC & Spaces & CCslab

                End If

                YfsLEFT = Math.Min(YfsLEFT, EL_Exc)
                YfsRIGHT = Math.Min(YfsRIGHT, EL_Exc)

                If DR_Side <= 0 Then
                    CC = CC & Spaces & PARATIE_ADD_Surcharge(QtotLEFT, YfsLEFT, QtotRIGHT, YfsRIGHT) & vbCrLf
                Else
                    CC = CC & Spaces & PARATIE_ADD_Surcharge(QtotRIGHT, YfsRIGHT, QtotLEFT, YfsLEFT) & vbCrLf
                End If


            End If

        Catch ex As Exception

        End Try


        ' If an exception occurs before CC is assigned, CC is Nothing, which VB string comparison
        ' treats as equal to "", so "" is returned.
        If CC <> "" Then
            Return CC
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' For each undrained layer after the first, reads an Su profile point at a chosen elevation
    ''' and, when one is found, replaces the layer's OCR and recomputes Ko from it. Nothing changes
    ''' when there are no profile tags or no profiles.
    ''' </summary>
    Public Sub PAR_AdjustBoringKoOCRforSuProfiles(ByRef MyB As Boring, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef mysoils As List(Of Soil))

        If DS.SuProfileTags.Count = 0 Then Exit Sub
        If P3.SuProfiles.Count = 0 Then Exit Sub

        Dim imax As Integer = MyB.MyLayers.Count - 1
        Dim Z As Double
        Dim minimum As Double = 1.0
        ' The offset below the layer top for the last layer is 1.0, or 5.0 when UnitSystem is 1 or
        ' more.
        If DS.ProjectInfo.UnitSystem >= 1 Then minimum = 5.0


        ' Starting at 1 leaves layer 0 unchanged.
        For i = 1 To imax
            If mysoils(MyB.MyLayers(i).LayerIndx).SoilType = MODsoils.SOILtype.UNDRAINED Then
                ' The last layer has no layer below it, so its sample point sits a fixed offset
                ' below its top. Other layers use the midpoint, e.g. tops at 10 and 4 give Z = 7.
                If i = imax Or imax = 1 Then
                    Z = MyB.MyLayers(i).EL - minimum
                Else
                    Z = 0.5 * (MyB.MyLayers(i).EL + MyB.MyLayers(i + 1).EL)
                End If
                Dim SM As MOD_SuProfile.SuProfilePoint
                SM = ReturnSuProfilePointAtEL(mysoils(MyB.MyLayers(i).LayerIndx), MyB.MyLayers(i).LayerIndx, MyB, DS, Z, P3.SuProfiles)

                ' When no profile point is returned, the layer keeps its existing OCR and Ko.
                If Not SM Is Nothing Then
                    MyB.MyLayers(i).OCR = SM.OCR
                    MyB.MyLayers(i).Ko = Ko_nOCR(mysoils(MyB.MyLayers(i).LayerIndx), SM.OCR)
                End If

            End If

        Next i

    End Sub

End Module
End Namespace
