' Finds the critical passive wedge for a point at depth MyZ beside a wall at x = MyX by sweeping
' trial exit points along the ground surface, away from the wall. For each trial x, Rx_Pass_NEW
' supplies the wedge force, two companion forces (CV and PK) and flags. Every trial is written
' into the caller's Xwedge, Zwedge, Fpass, FpassCV and FpassPK arrays. The smallest flagged force
' of each kind is reported, the main one as the result with its position in Xcrit/Zcrit. R_Side
' picks the direction: 1 sweeps toward larger x, -1 toward smaller x.
Imports DeepEx
Imports GeometryNet
Imports GeometryNet.MOD_GEOMETRY
Imports GeometryNet.MOD_PREDICATES_2D
Imports OpenTK.Graphics.OpenGL4
Imports ZedGraph
Imports TriangleNet.Smoothing

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Returns the sentinel 10000000000.0 when no trial passes its flag test; the five output
    ''' arrays are reallocated on every call, and Xcrit/Zcrit keep their incoming values if no trial
    ''' counts.
    ''' </summary>
    Public Function PassiveWedgeForce_AtXZ(ByVal MyN As Integer, ByVal R_Side As Integer, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyX As Double, ByRef MyZ As Double, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySTF As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Xwedge() As Double, ByRef Zwedge() As Double, ByRef Fpass() As Double, ByRef Xcrit As Double, ByRef Zcrit As Double, ByRef UseClayPB As Boolean, ByRef FpassCV() As Double, ByRef FpassPK() As Double, ByRef FpassCVmin As Double, ByRef FpassPKmin As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim RX As Soil
        Dim i As Integer
        Dim XX1 As Double
        Dim XX2 As Double
        Dim W As Double
        Dim Z1 As Double
        Dim Z2 As Double
        Dim W0 As Double
        Dim q1 As Integer
        Dim u1 As Integer
        Dim Xcr As Double
        Dim xx As Double
        Dim Z9 As Double
        Dim m As Integer
        Dim m0 As Double
        Dim JJm As Integer
        Dim JJmPK As Integer
        Dim FCVTemp As Double
        Dim FPKtemp As Double
        Dim Dx As Double = 0.02
        Dim ZZ1 As Double
        Dim ZZ2 As Double
        Dim YY1 As Double
        Dim MinD As Double = 1
        Dim MinF As Integer = 0
        Dim Fcr As Double
        Dim FwLx As Integer
        Dim FwLy As Integer
        Dim mUser As Double
        Dim myConvRX_F_Fact As Double
        Dim YwaterLeft As Double
        Dim YwaterRight As Double
        Dim XminC As Double
        Dim Fteta As Double
        Dim FteMin As Double
        Dim FteMax As Double
        Dim ms As Double
        Dim ms0 As Double

        myConvRX_F_Fact = 1000
        m = 0
        Select Case MyU
            Case Is = 1
                myConvRX_F_Fact = 1 / P3.GeneralInfo.ConvC
            Case Is >= 2
                myConvRX_F_Fact = 1 / P3.GeneralInfo.ConvC
        End Select

        ' By default trial exit points lie between 0.95 and 5 times the depth of the point below
        ' the surface at the wall; wedge optimization replaces both multipliers with the stage
        ' settings.
        Ms0 = 0.95
        Ms = 5

        If MyST.WedgeSettings.UseWedgeOptimization = True Then
            Ms0 = MyST.WedgeSettings.Wedge_PASmin
            Ms = MyST.WedgeSettings.Wedge_PASmax

            ' RX is the soil at the point itself and is read only inside the optimization branches
            ' below, which is why it is looked up only here.
            RX = SoilAt_XYZ(MyN, MyX, MyZ, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
        End If


        'calcola premendo la ws TUTTA L'ITERAZIONE

        Call MyST.GetLeftRightWaterElev(YwaterLeft, YwaterRight, MyX)

        ' ySurf - MyZ is the depth used below; a negative depth makes both sweep ranges empty, so
        ' the arrays end up with no elements and the sentinel is returned.
        Dim ySurf As Double = Y_SurfaceGeneral(MyN, MyX, DS, P3)

        i = -1

        Select Case R_Side
            Case Is = 1
                'sul Lato SX della paratia
                XX1 = Ms0 * (ySurf - MyZ)
                XX2 = Ms * (ySurf - MyZ)

                If MyST.WedgeSettings.UseWedgeOptimization = True Then
                    ' With optimization the range also scales by tan(PI/4 + Fr/2), the horizontal
                    ' reach per unit depth of a passive Rankine plane; Fr is used in radians here,
                    ' and for soil type 1 with UseClayPB the peak angle FRpeak replaces it.
                    XX1 = (ySurf - MyZ) * Ms0 * Math.Tan(Math.PI / 4 + RX.Fr / 2)
                    XX2 = (ySurf - MyZ) * Ms * Math.Tan(Math.PI / 4 + RX.Fr / 2)

                    If UseClayPB = True Then
                        If RX.SoilType = 1 Then
                            XX1 = (ySurf - MyZ) * Ms0 * Math.Tan(Math.PI / 4 + RX.FRpeak / 2)
                            XX2 = (ySurf - MyZ) * Ms * Math.Tan(Math.PI / 4 + RX.FRpeak / 2)
                        End If
                    End If
                End If

                ' These sentinels survive only if no trial passes its flag test.
                Z1 = 10000000000.0
                Z2 = 10000000000.0
                Z9 = 10000000000.0
                W = 0
                W0 = 0.5
                ' Example: depth 4 with default multipliers gives XX1 = 3.8 and XX2 = 20; (20 -
                ' 3.8) / 20 = 0.81, so W0 = 0.5. A zero range would give a zero step, so 0.1 is
                ' used instead.
                W0 = Math.Min(W0, Math.Abs(XX2 - XX1) / 20)
                If W0 = 0 Then
                    W0 = 0.1
                End If

                ' This first pass only counts steps with the same bounds and step so the arrays
                ' can be sized; in the example it runs 33 times, leaving i = 32 and 33 slots per
                ' array.
                i = -1
                For xx = MyX + XX1 To MyX + XX2 Step W0
                    i = i + 1
                Next xx


                ' ReDim without Preserve discards earlier contents; slots after an early exit
                ' below keep the default zero.
                ReDim Xwedge(i)
                ReDim Zwedge(i)
                ReDim Fpass(i)
                ReDim FpassCV(i)
                ReDim FpassPK(i)


                i = -1

                For xx = MyX + XX1 To MyX + XX2 Step W0

                    YY1 = MOD_DeepCalculator.Y_Surface(MyN, xx, MyST, MyWi, P3, False)

                    ' ZZ1 is the rise over run from the point to the surface at xx; on this side
                    ' the run xx - MyX is positive.
                    ZZ1 = (YY1 - MyZ) / (xx - MyX)
                    'per xx dato trovo z passivo ZZ1


                    W = Rx_Pass_NEW(MyN, MyW, GWT, R_Side, MyZ, MyX, xx, MyST, MySTF, MyB, 0.0#, W0, 0.0#, m, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, UseClayPB, FCVTemp, FPKtemp, JJm, JJmPK, MyWi, P3)
                    ' W0 is passed on as the step width; the call also fills FCVTemp, FPKtemp, JJm
                    ' and JJmPK for this trial.
                    i = i + 1
                    Xwedge(i) = xx

                    Zwedge(i) = MOD_DeepCalculator.Y_Surface(MyN, xx, MyST, MyWi, P3, False)

                    Fpass(i) = W
                    FpassCV(i) = FCVTemp
                    FpassPK(i) = FPKtemp

                    ' Only a trial with m above 1 can become the minimum, and m is then set to 1
                    ' before the next call. The clamp at zero comes after the comparison, so a
                    ' later negative force still moves Xcrit/Zcrit while the result stays 0.
                    If W < Z1 And m > 1 Then
                        Z1 = W
                        Z1 = Math.Max(Z1, 0.0#)
                        m = 1
                        Xcrit = xx
                        Zcrit = Zwedge(i)
                    End If
                    ' The CV and PK minima follow the same rule with their own flags JJm and
                    ' JJmPK, but no position is recorded for them.
                    If FCVTemp < Z2 And JJm > 1 Then
                        Z2 = FCVTemp
                        Z2 = Math.Max(Z2, 0.0#)
                    End If
                    If FPKtemp < Z9 And JJmPK > 1 Then
                        Z9 = FPKtemp
                        Z9 = Math.Max(Z9, 0.0#)
                    End If

                    'this is the check for steep geometry
                    If ZZ1 < 0.2 Then Exit For
                    ' Together with the 0.2 test above, the sweep stops once the line to the
                    ' surface is flatter than 0.2, or when a zero run at xx = MyX gives an
                    ' infinite slope; the current trial has already been stored.
                    If Double.IsInfinity(ZZ1) = True Then Exit For

                Next xx
                ' Outputs are assigned only after the loop, so an early exit still reports the
                ' minima found so far.
                FpassCVmin = Z2
                FpassPKmin = Z9
                PassiveWedgeForce_AtXZ = Z1


            ' Mirror of the left side: negated offsets and a negative step make xx fall from MyX +
            ' XX1 to MyX + XX2.
            Case Is = -1
                'sul Lato DX della paratia

                XX1 = -Ms0 * (ySurf - MyZ)
                XX2 = -Ms * (ySurf - MyZ)

                If MyST.WedgeSettings.UseWedgeOptimization = True Then
                    XX1 = -(ySurf - MyZ) * Ms0 * Math.Tan(Math.PI / 4 + RX.Fr / 2)
                    XX2 = -(ySurf - MyZ) * Ms * Math.Tan(Math.PI / 4 + RX.Fr / 2)

                    If UseClayPB = True Then
                        If RX.SoilType = 1 Then
                            XX1 = -(ySurf - MyZ) * Ms0 * Math.Tan(Math.PI / 4 + RX.FRpeak / 2)
                            XX2 = -(ySurf - MyZ) * Ms * Math.Tan(Math.PI / 4 + RX.FRpeak / 2)
                        End If
                    End If
                End If

                Z1 = 10000000000.0
                Z2 = 10000000000.0
                Z9 = 10000000000.0
                W = 0
                W0 = 0.5
                W0 = Math.Min(W0, Math.Abs(XX2 - XX1) / 20)
                If W0 = 0 Then
                    W0 = 0.1
                End If

                i = -1
                ' Counting uses the same negative step as the sweep so the array size matches.
                For xx = MyX + XX1 To MyX + XX2 Step -W0
                    i = i + 1
                Next xx


                ReDim Xwedge(i)
                ReDim Zwedge(i)
                ReDim Fpass(i)
                ReDim FpassCV(i)
                ReDim FpassPK(i)


                i = -1

                For xx = MyX + XX1 To MyX + XX2 Step -W0

                    YY1 = MOD_DeepCalculator.Y_Surface(MyN, xx, MyST, MyWi, P3, False)

                    ' Here the run MyX - xx is positive, so ZZ1 keeps the same sign convention as
                    ' on the other side.
                    ZZ1 = (YY1 - MyZ) / (MyX - xx)
                    'per xx dato trovo z passivo ZZ1


                    W = Rx_Pass_NEW(MyN, MyW, GWT, R_Side, MyZ, MyX, xx, MyST, MySTF, MyB, 0.0#, W0, 0.0#, m, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, UseClayPB, FCVTemp, FPKtemp, JJm, JJmPK, MyWi, P3)
                    i = i + 1
                    Xwedge(i) = xx

                    Zwedge(i) = MOD_DeepCalculator.Y_Surface(MyN, xx, MyST, MyWi, P3, False)


                    Fpass(i) = W
                    FpassCV(i) = FCVTemp
                    FpassPK(i) = FPKtemp

                    ' Same flag, minimum and clamp rules as on the other side.
                    If W < Z1 And m > 1 Then
                        Z1 = W
                        If W <= 0 Then
                            u1 = u1
                        End If
                        Z1 = Math.Max(Z1, 0.0#)
                        m = 1
                        Xcrit = xx
                        Zcrit = Zwedge(i)
                    End If
                    If FCVTemp < Z2 And JJm > 1 Then
                        Z2 = FCVTemp
                        Z2 = Math.Max(Z2, 0.0#)
                    End If
                    If FPKtemp < Z9 And JJmPK > 1 Then
                        Z9 = FPKtemp
                        Z9 = Math.Max(Z9, 0.0#)
                    End If

                    'this is the check for steep geometry
                    If ZZ1 < 0.2 Then Exit For
                    If Double.IsInfinity(ZZ1) = True Then Exit For
                Next xx
                FpassCVmin = Z2
                FpassPKmin = Z9
                ' Returns the clamped minimum, or the sentinel if no trial counted.
                PassiveWedgeForce_AtXZ = Z1

        End Select

    End Function

End Module
End Namespace
