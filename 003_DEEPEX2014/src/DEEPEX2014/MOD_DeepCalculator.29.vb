Option Strict Off
Option Explicit On
Imports System.Diagnostics.Eventing.Reader
Imports System.Math
Imports Clipper2Lib
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallTemplate
Imports DeepExLinkCsharp
Imports GMap.NET
Imports GMap.NET.Internals
Imports GMap.NET.MapProviders
Imports ImageMagick
Imports llsf.Math
Imports MathNet.Numerics
Imports NetCDFExt.Grid
Imports Networker
Imports NumericalMethods.SimpleInterpolation

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Wres1 is the baseline and Wres2 the compared result for stage MyN. DR_SIDE &gt; 0 selects
    ''' the right-side springs, otherwise the left. Local arrays are declared with upper bound MyL,
    ''' so they hold MyL + 1 entries, one per node 0..MyL, and start at zero.
    ''' </summary>
    Public Sub SetSurchargesFromSaDifferenceWithSmoothing(ByRef Wres1 As WallResults, ByRef Wres2 As WallResults, ByRef DR_SIDE As Integer, ByRef MyN As Integer, ByRef MyW As WallResults, ByVal AddSurcharges As Boolean, ByRef MyU As Integer)
        Dim MyL As Integer = Wres1.GetNd
        Dim DELTAL(MyL) As Double
        Dim DELTAR(MyL) As Double
        ' EL is filled with Wres1's node elevations in reverse index order and serves as the
        ' abscissa passed to the smoothing and noise routines together with each delta array.
        Dim EL(MyL) As Double

        'prepare median smooth
        For i As Integer = 0 To MyL : EL(i) = Wres1.RES.EL(MyL - i) : Next

        'differences of active pressures between the two results
        If Not DR_SIDE > 0 Then
            ' Left driving: each entry is Wres2 Sa minus Wres1 Sa, and only springs active in
            ' Wres1 contribute; inactive nodes stay 0. For example, Sa of 12 in Wres1 and 15 in
            ' Wres2 gives +3. I-end springs feed DELTAL and J-end springs feed DELTAR.
            For i As Integer = 0 To MyL
                If Wres1.SpLI(i).IsActive(MyN) Then DELTAL(i) += Wres2.SpLI(i).Sa(MyN) - Wres1.SpLI(i).Sa(MyN)
                If Wres1.SpLJ(i).IsActive(MyN) Then DELTAR(i) += Wres2.SpLJ(i).Sa(MyN) - Wres1.SpLJ(i).Sa(MyN)
            Next
        Else
            ' Right driving: the same difference is negated, so an increase in Sa gives a negative
            ' delta. For example, Sa of 10 rising to 14 stores -4, which survives the Min clipping
            ' below.
            For i As Integer = 0 To Wres1.GetNd
                If Wres1.SpRI(i).IsActive(MyN) Then DELTAL(i) += -(Wres2.SpRI(i).Sa(MyN) - Wres1.SpRI(i).Sa(MyN))
                If Wres1.SpRJ(i).IsActive(MyN) Then DELTAR(i) += -(Wres2.SpRJ(i).Sa(MyN) - Wres1.SpRJ(i).Sa(MyN))
            Next
        End If

        'smooth
        Dim MyLF As Integer

        'use loop and median 
        'this should smooth noise up to 2 contiguous nodes
        'and eliminate bimodal DELTAS (extra peaks for large contiguous noise on same side of model)
        Dim DH As Double = Abs(EL(0) - EL(MyL))
        ' The averaging window MyLF comes from GetDivSize, which receives the node count, MyU and
        ' DH, the total elevation span between the first and last entries of EL.
        MyLF = GetDivSize(MyL, MyU, DH)
        ' Averaging is applied first, then three RemoveNoise passes with parameter 3. DELTAR gets
        ' exactly the same sequence, so both ends are treated alike before they are merged.
        SmoothFunctionAverage(EL, DELTAL, MyLF)
        RemoveNoise(EL, DELTAL, 3)
        RemoveNoise(EL, DELTAL, 3)
        RemoveNoise(EL, DELTAL, 3)

        SmoothFunctionAverage(EL, DELTAR, MyLF)
        RemoveNoise(EL, DELTAR, 3)
        RemoveNoise(EL, DELTAR, 3)
        RemoveNoise(EL, DELTAR, 3)

        For i As Integer = 0 To MyL
            If DELTAR(i) <> DELTAL(i) Then
                DELTAR(i) = 0.5 * (DELTAR(i) + DELTAL(i))
                DELTAL(i) = DELTAR(i)
            End If
        Next

        ' Clipping keeps only the sign that matches the driving side. Left keeps values >= 0, so
        ' -1.5 becomes 0. Right keeps values <= 0, so the negated increases from above remain and
        ' positive values become 0.
        If Not DR_SIDE > 0 Then
            'positive - passive surcharge
            For i As Integer = 0 To MyL
                DELTAL(i) = Max(DELTAL(i), 0.0#)
                DELTAR(i) = Max(DELTAR(i), 0.0#)
            Next
        Else
            For i As Integer = 0 To MyL
                'positive - passive surcharge
                DELTAL(i) = Min(DELTAL(i), 0.0#)
                DELTAR(i) = Min(DELTAR(i), 0.0#)
            Next
        End If

        'add to the surcharge

        If AddSurcharges Then
            'surcharge and residual pressures which govern
            If Not DR_SIDE > 0 Then
                For i As Integer = 0 To Wres1.GetNd
                    If Wres1.SpLI(i).IsActive(MyN) Then MyW.QpresI(i, MyN) += DELTAL(i)
                    If Wres1.SpLJ(i).IsActive(MyN) Then MyW.QpresJ(i, MyN) += DELTAR(i)
                Next
            Else
                For i As Integer = 0 To Wres1.GetNd
                    If Wres1.SpRI(i).IsActive(MyN) Then MyW.QpresI(i, MyN) += DELTAL(i)
                    If Wres1.SpRJ(i).IsActive(MyN) Then MyW.QpresJ(i, MyN) += DELTAR(i)
                Next
            End If
        Else
            ' Without AddSurcharges the active nodes are overwritten with the delta. Inactive
            ' nodes keep whatever QpresI and QpresJ already held for stage MyN.
            If Not DR_SIDE > 0 Then
                For i As Integer = 0 To Wres1.GetNd
                    If Wres1.SpLI(i).IsActive(MyN) Then
                        MyW.QpresI(i, MyN) = DELTAL(i)
                    End If
                    If Wres1.SpLJ(i).IsActive(MyN) Then
                        MyW.QpresJ(i, MyN) = DELTAR(i)
                    End If
                Next
            Else
                For i As Integer = 0 To Wres1.GetNd
                    If Wres1.SpRI(i).IsActive(MyN) Then MyW.QpresI(i, MyN) = DELTAL(i)
                    If Wres1.SpRJ(i).IsActive(MyN) Then MyW.QpresJ(i, MyN) = DELTAR(i)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Computes the geometric side from the stage of wall Windex, then passes it as the third
    ''' argument to PARATIE_DrivingSide, whose return value is the final answer.
    ''' </summary>
    Function DrivingSideBasic(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer) As Integer
        'this only looks at surface elevation or water elevation
        DrivingSideBasic = DrivingSideBasic(DS.Staging(Windex).S(MyN))
        DrivingSideBasic = PARATIE_DrivingSide(Windex, DS, DrivingSideBasic)
    End Function

    ''' <summary>
    ''' Compares the Y of the last SurfaceL point with the Y of the first SurfaceR point. Left
    ''' higher gives -1 (left higher 10 vs right 6), right higher gives 1, and equal gives 0.
    ''' </summary>
    Function DrivingSideBasic(ByRef ST As Stage) As Integer
        'this only looks at surface elevation or water elevation
        DrivingSideBasic = 0
        If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y > ST.SurfaceR(0).Y Then
            DrivingSideBasic = -1                             'Just by stratigraphy
        ElseIf ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y < ST.SurfaceR(0).Y Then
            DrivingSideBasic = 1
        End If
    End Function
    '*********************************************************************************inputs
    Function DrivingSide(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef myST As Stage, ByRef MySTF As Stage, ByRef GWT As GroundWaterStageData, ByRef MyB As Boring,
                         ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Windex As Integer,
                         ByRef UseCustomLineMode As Boolean, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef p3 As Project3D_Deep) As Integer
        'function to establish Driving Side

        'this is for existing DEEP code - is only used for output results
        DrivingSide = 0

        Dim j As Integer
        Dim i As Integer
        ' i starts as the last index of myST.SurfaceL. The look-ahead branches below reassign it,
        ' and the Catch fallback reads it.
        i = myST.SurfaceL.GetUpperBound(0)

        ' Any exception raised while deciding falls to the Catch, which returns only the plain
        ' surface comparison of myST.
        Try
            ' PARATIE_DrivingSide is tried first with 0. All the checks below run only when it
            ' still returns 0, so a nonzero result from it always wins.
            DrivingSide = PARATIE_DrivingSide(Windex, DS, DrivingSide)
            If DrivingSide = 0 Then
                ' Differing surface points settle the side at once; the remaining checks only
                ' break ties between level surfaces.
                If myST.SurfaceL(i).Y <> myST.SurfaceR(0).Y Then                                                                                          'Different left/right surfaces
                    If myST.SurfaceL(i).Y > myST.SurfaceR(0).Y Then DrivingSide = -1 Else DrivingSide = 1                                                 'Just by stratigraphy

                Else
                    If myST.SurfaceL(i).Y = myST.SurfaceR(0).Y Then                                                                                       'Same right and left surfaces
                        ' Applies only with a right wall and when the two water levels match at
                        ' one decimal; for example, 5.04 and 4.96 both round to 5.0. In this
                        ' branch the two walls' stagings are compared, and DrivingSide stays 0 if
                        ' neither Case condition holds.
                        If DS.UseRightWall AndAlso Math.Round(myST.Water.Z, 1) = Math.Round(myST.Water.Zexc, 1) Then
                            If DS.UseRightWall Then
                                Dim MyVal As Double
                                Select Case Windex
                                    Case 0
                                        ' Wall 0 is left driving when its own left surface end is
                                        ' above the right surface start of wall 1's staging for
                                        ' the same stage.
                                        MyVal = DS.Staging(1).S(MyN).SurfaceR(0).Y
                                        If DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y > MyVal Then
                                            DrivingSide = -1
                                        End If
                                    Case 1
                                        ' Wall 1 is right driving only when wall 0's left surface
                                        ' end lies below both wall 0's right surface start and
                                        ' wall 1's own left surface end.
                                        MyVal = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
                                        If MyVal < DS.Staging(0).S(MyN).SurfaceR(0).Y And MyVal < myST.SurfaceL(i).Y Then
                                            DrivingSide = 1
                                        End If
                                End Select
                            Else
                            End If
                        Else
                            'check water levels if no custom water levels
                            If Not myST.Water.UseCustomSurface Then
                                ' Water decides only without custom water surfaces, and only when
                                ' the higher water lies above WallBottomActive. For example, Z 8,
                                ' Zexc 5 and a wall bottom of -10 return -1; equal levels fall
                                ' through to the look-ahead.
                                If myST.Water.Z > myST.Water.Zexc Then
                                    'The interior water elevation is higher than the exterior and above the wall bottom
                                    'Then the water on the inside is driving the design
                                    If myST.Water.Z > myST.WallBottomActive Then
                                        DrivingSide = -1
                                        Exit Function
                                    End If
                                ElseIf myST.Water.Z < myST.Water.Zexc Then
                                    'The exterior water elevation is higher than the interior and above the wall bottom
                                    'Then the water on the outside is driving the design
                                    If myST.Water.Zexc > myST.WallBottomActive Then
                                        DrivingSide = 1
                                        Exit Function
                                    End If
                                End If
                            End If



                            ' For wall 0 the later stages MyN+1 through GetNumberOfStages are
                            ' scanned in order, and the first stage that decides ends the
                            ' function. Each stage is tested in this order: surface points, then
                            ' wave directions when DesignMethod > 0, then average surface
                            ' elevations.
                            If Windex = 0 And MyN < DS.GetNumberOfStages() Then                                                   'If the MyN.th stage is in construction stage (idex=0)
                                For j = MyN + 1 To DS.GetNumberOfStages()                                                        'Then Look at the next service Stages
                                    i = DS.Staging(0).S(j).SurfaceL.GetUpperBound(0)
                                    If DS.Staging(0).S(j).SurfaceL(i).Y > DS.Staging(0).S(j).SurfaceR(0).Y Then
                                        DrivingSide = -1
                                        Exit Function
                                    ElseIf DS.Staging(0).S(j).SurfaceL(i).Y < DS.Staging(0).S(j).SurfaceR(0).Y Then
                                        DrivingSide = 1
                                        Exit Function
                                    Else
                                        'Strat OK, compute stage Water Elevations (note j index)
                                        'Using Average Surface Elevation is NOT necessary - PARATIE SUPPORT
                                        Dim ZelL As Double
                                        Dim ZelR As Double

                                        ' Mean Y of each whole surface, used only when the end
                                        ' points are level and the wave settings did not decide.
                                        ZelL = AverageStageSurfaceEL(DS.Staging(0).S(j).SurfaceL)
                                        ZelR = AverageStageSurfaceEL(DS.Staging(0).S(j).SurfaceR)

                                        If DS.Staging(0).S(j).WaveSettings.DesignMethod > 0 Then

                                            ' Left > 0 or Right < 0 is tested before the opposite
                                            ' case, so when both directions point the same way
                                            ' (both > 0) the result is -1.
                                            Dim Left As Integer = DS.Staging(0).S(j).WaveSettings.WaterTypeDirectionLeft(DS.Staging(0).S(j))
                                            Dim Right As Integer = DS.Staging(0).S(j).WaveSettings.WaterTypeDirectionRight(DS.Staging(0).S(j))

                                            If Left > 0 Or Right < 0 Then
                                                DrivingSide = -1
                                                Exit Function
                                            ElseIf Left < 0 Or Right > 0 Then
                                                DrivingSide = 1
                                                Exit Function
                                            End If

                                        End If

                                        If ZelL > ZelR Then
                                            DrivingSide = -1
                                            Exit Function
                                        ElseIf ZelL < ZelR Then
                                            DrivingSide = 1
                                            Exit Function
                                        End If
                                    End If
                                Next j
                            ElseIf Windex = 1 And MyN < DS.GetNumberOfStages() Then
                                ' Wall 1 looks only at the single next stage rather than scanning
                                ' all later ones. Its average-elevation result is also kept
                                ' without an early exit, which has the same effect because nothing
                                ' else runs afterward.
                                j = MyN + 1
                                i = DS.Staging(1).S(j).SurfaceL.GetUpperBound(0)
                                If DS.Staging(1).S(j).SurfaceL(i).Y > DS.Staging(1).S(j).SurfaceR(0).Y Then
                                    DrivingSide = -1
                                    Exit Function
                                ElseIf DS.Staging(1).S(j).SurfaceL(i).Y < DS.Staging(1).S(j).SurfaceR(0).Y Then
                                    DrivingSide = 1
                                    Exit Function
                                Else
                                    'Strat OK, compute stage Water Elevations (note j index)
                                    'Using Average Surface Elevation is NOT necessary - PARATIE SUPPORT
                                    Dim ZelL As Double
                                    Dim ZelR As Double

                                    ZelL = AverageStageSurfaceEL(DS.Staging(1).S(j).SurfaceL)
                                    ZelR = AverageStageSurfaceEL(DS.Staging(1).S(j).SurfaceR)

                                    If DS.Staging(1).S(j).WaveSettings.DesignMethod > 0 Then

                                        Dim Left As Integer = DS.Staging(1).S(j).WaveSettings.WaterTypeDirectionLeft(DS.Staging(1).S(j))
                                        Dim Right As Integer = DS.Staging(1).S(j).WaveSettings.WaterTypeDirectionRight(DS.Staging(1).S(j))

                                        If Left > 0 Or Right < 0 Then
                                            DrivingSide = -1
                                            Exit Function
                                        ElseIf Left < 0 Or Right > 0 Then
                                            DrivingSide = 1
                                            Exit Function
                                        End If

                                    End If

                                    If ZelL > ZelR Then
                                        DrivingSide = -1
                                    ElseIf ZelL < ZelR Then
                                        DrivingSide = 1
                                    End If
                                End If
                            Else
                                'Permanent Design
                                'Last Service Stage
                                DrivingSide = -1                                                                             'Default
                                'Strat OK, compute stage Water Elevations (note j index)
                                'Using Average Surface Elevation is NOT necessary - PARATIE SUPPORT
                                Dim ZelL As Double
                                Dim ZelR As Double

                                ' Default branch, for the last stage or a Windex other than 0 or
                                ' 1, where DrivingSide is preset to -1. j has not been assigned on
                                ' this path, so it is still 0 and stage 0 of Staging(Windex) is
                                ' examined; if nothing decides, -1 stands.
                                ZelL = AverageStageSurfaceEL(DS.Staging(Windex).S(j).SurfaceL)
                                ZelR = AverageStageSurfaceEL(DS.Staging(Windex).S(j).SurfaceR)

                                If DS.Staging(Windex).S(j).WaveSettings.DesignMethod > 0 Then

                                    Dim Left As Integer = DS.Staging(Windex).S(j).WaveSettings.WaterTypeDirectionLeft(DS.Staging(Windex).S(j))
                                    Dim Right As Integer = DS.Staging(Windex).S(j).WaveSettings.WaterTypeDirectionRight(DS.Staging(Windex).S(j))

                                    If Left > 0 Or Right < 0 Then
                                        DrivingSide = -1
                                        Exit Function
                                    ElseIf Left < 0 Or Right > 0 Then
                                        DrivingSide = 1
                                        Exit Function
                                    End If
                                End If

                                ' A tie on average elevation leaves the -1 default in place.
                                If ZelL > ZelR Then
                                    DrivingSide = -1
                                    Exit Function
                                ElseIf ZelL < ZelR Then
                                    DrivingSide = 1
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            Else

            End If
        Catch ex As Exception
            'there was an error - just take the most significant driving side !
            If myST.SurfaceL(i).Y > myST.SurfaceR(0).Y Then DrivingSide = -1 Else If myST.SurfaceL(i).Y < myST.SurfaceR(0).Y Then DrivingSide = 1 Else DrivingSide = 0

        End Try

    End Function

    ''' <summary>
    ''' Arithmetic mean of the Y values, summed over indices 0..a and divided by a + 1. For example,
    ''' Y values 4, 6 and 8 give 18 / 3 = 6. On Error Resume Next lets any failure pass without
    ''' raising, so the return value then depends on how far the steps got.
    ''' </summary>
    Public Function AverageStageSurfaceEL(ByRef S() As Dpoint) As Double

        On Error Resume Next

        Dim a = S.GetUpperBound(0)

        For i As Integer = 0 To a
            AverageStageSurfaceEL += S(i).Y
        Next
        AverageStageSurfaceEL /= (1 + a)

    End Function

    ''' <summary>
    ''' Stores the active pressure as R for every node of the driving side. CInt of True is -1 and
    ''' of False is 0, so inactive springs get 0 and Abs removes the sign flip: Sa of -20 on an
    ''' active spring gives (-20)(-1) = 20. MySide values other than -1 or 1 change nothing. The J
    ''' spring at the last node, Nd, is then forced to 0.
    ''' </summary>
    Sub Drive_Ka(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer)
        If MySide = -1 Then                                                                 'Left Driving: Save Ka(Active)
            For i As Integer = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * CInt(MyW.SpLI(i).IsActive(MyN)))
                MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * CInt(MyW.SpLJ(i).IsActive(MyN)))
            Next
            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
        End If
        If MySide = 1 Then                                                                 'Right Driving
            For i As Integer = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * CInt(MyW.SpRI(i).IsActive(MyN)))
                MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * CInt(MyW.SpRJ(i).IsActive(MyN)))
            Next
            MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
        End If
    End Sub

    Sub Drive_Ka(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef Itop As Integer, ByRef Ibot As Integer)
        Dim i As Integer
        If MySide = -1 Then                                                                 'Left Driving: Save Ka(Active)
            i = Itop
            MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * CInt(MyW.SpLJ(i).IsActive(MyN)))
            For i = Itop + 1 To Ibot - 1
                MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * CInt(MyW.SpLI(i).IsActive(MyN)))
                MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * CInt(MyW.SpLJ(i).IsActive(MyN)))
            Next
            i = Ibot
            MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * CInt(MyW.SpLI(i).IsActive(MyN)))
            If MyW.RES.EL.GetUpperBound(0) = Ibot Then
                MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
            End If
        End If
        If MySide = 1 Then                                                                  'Right Driving
            i = Itop
            MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * CInt(MyW.SpRJ(i).IsActive(MyN)))
            For i = Itop + 1 To Ibot - 1
                MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * CInt(MyW.SpRI(i).IsActive(MyN)))
                MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * CInt(MyW.SpRJ(i).IsActive(MyN)))
            Next
            i = Ibot
            MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * CInt(MyW.SpRI(i).IsActive(MyN)))
            If MyW.RES.EL.GetUpperBound(0) = Ibot Then
                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Drive_Ka, but it uses the at-rest value So instead of Sa.
    ''' </summary>
    Sub Drive_Ko(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer)
        If MySide = -1 Then                                                                 'Left Driving: Save Ko(At rest)
            For i As Integer = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).So(MyN) * CInt(MyW.SpLI(i).IsActive(MyN)))
                MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).So(MyN) * CInt(MyW.SpLJ(i).IsActive(MyN)))
            Next
            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
        End If
        If MySide = 1 Then                                                                 'Right Driving
            For i As Integer = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).So(MyN) * CInt(MyW.SpRI(i).IsActive(MyN)))
                MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).So(MyN) * CInt(MyW.SpRJ(i).IsActive(MyN)))
            Next
            MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
        End If

    End Sub

    ''' <summary>
    ''' Linear blend Sa + RAT_KaKo(So - Sa): 0 gives Sa and 1 gives So. For example, Sa 10, So 20
    ''' and a ratio of 0.25 give 12.5, which is then masked by activity and made positive.
    ''' </summary>
    Sub Drive_KaKo(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef RAT_KaKo As Double)
        If MySide = -1 Then                                                                 'Left Driving
            For i As Integer = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = Math.Abs((MyW.SpLI(i).Sa(MyN) + RAT_KaKo * (MyW.SpLI(i).So(MyN) - MyW.SpLI(i).Sa(MyN))) * CInt(MyW.SpLI(i).IsActive(MyN)))
                MyW.SpLJ(i).R(MyN) = Math.Abs((MyW.SpLJ(i).Sa(MyN) + RAT_KaKo * (MyW.SpLJ(i).So(MyN) - MyW.SpLJ(i).Sa(MyN))) * CInt(MyW.SpLJ(i).IsActive(MyN)))
            Next
            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
        End If
        If MySide = 1 Then                                                                 'Right Driving
            For i As Integer = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = Math.Abs((MyW.SpRI(i).Sa(MyN) + RAT_KaKo * (MyW.SpRI(i).So(MyN) - MyW.SpRI(i).Sa(MyN))) * CInt(MyW.SpRI(i).IsActive(MyN)))
                MyW.SpRJ(i).R(MyN) = Math.Abs((MyW.SpRJ(i).Sa(MyN) + RAT_KaKo * (MyW.SpRJ(i).So(MyN) - MyW.SpRJ(i).Sa(MyN))) * CInt(MyW.SpRJ(i).IsActive(MyN)))
            Next
            MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
        End If
    End Sub

    ''' <summary>
    ''' Rescales the R values already stored, so one of the routines above must fill R first. For
    ''' example, R 12 with LF 1.2 gives 14.4. Abs makes the result positive even for a negative LF,
    ''' and the last J spring is zeroed again.
    ''' </summary>
    Sub Drive_KaMult(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef LF As Double)
        If MySide = -1 Then                                                                 'Left Driving

            For i As Integer = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = Math.Abs(LF * MyW.SpLI(i).R(MyN))
                MyW.SpLJ(i).R(MyN) = Math.Abs(LF * MyW.SpLJ(i).R(MyN))
            Next

            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
        End If
        If MySide = 1 Then                                                                 'Right Driving
            For i As Integer = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = Math.Abs(LF * MyW.SpRI(i).R(MyN))
                MyW.SpRJ(i).R(MyN) = Math.Abs(LF * MyW.SpRJ(i).R(MyN))
            Next
            MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
        End If
    End Sub

End Module
End Namespace
