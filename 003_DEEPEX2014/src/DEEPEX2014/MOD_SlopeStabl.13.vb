' Evaluates a stage's user-defined custom slip surfaces one after another and keeps the one with
' the lowest factor of safety. Each surface in the stage's CustomSlopeSurface list goes to
' AnalyzeSlopeStabilityCase, and the result is then read back from this object's FSrot and
' FSrotExists. A surface that yields a value gets soil nail mobilization, optional storage as an
' intermediate surface, and a comparison against the running minimum. A new minimum is copied into
' SF with its slices and its nail and reinforcement forces. A single-cell slope point array holds
' the best value, so the stage's critical slope point can be set at the end.
Option Strict Off
Option Explicit On

Imports Clipper2Lib
Imports OpenTK.Mathematics
Imports System.Text.Json.Serialization
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports MathNet.Numerics
Imports DEEPEX2014.CumTranz


Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' SLP is rebuilt below as a 1 by 1 array, so whatever the caller passes in is replaced.
        ''' Progress text goes to TXT_Up each time a lower factor of safety is found.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityUserSurfaceIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch,
                                                     ByRef Windex As Integer,
                                                     ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox,
                                                     ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                                     ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            'if we have user-specified coordinates then we need to treat this differently
            TypeDescribe = "User"

            Dim NXslices As Integer 'upper index of the slices
            Dim I As Integer = 0 'slope point row
            Dim J As Integer = 0 'slope point column
            Dim B1 As Integer 'upper bound of the slope point rows
            Dim B2 As Integer 'upper bound of the slope point columns
            Dim Segs As Integer
            Dim ErrStr As String
            Dim xc As Double
            Dim SlidingFldx As Double
            Dim yc As Double
            Dim SlidingFldz As Double
            Dim rotat As Double
            Dim GridLength As Double

            Dim SLsurface As New ModBorings.SurfaceLine
            'keep track of the current minimum FS
            Dim FSmin As Double = 1.0E+06
            ' zMin tracks the lowest FS reported to the text box and stored on the slope point.
            ' FSmin tracks the one copied into SF; both start from the same large sentinel and are
            ' lowered by the same values.
            Dim zMin As Double = 1.0E+06
            Dim FScrit As Double
            Dim Resid As Double
            Dim Stemp As Double
            Dim LastAngle As Double
            Dim DXnode As Double
            Dim DZnode As Double
            Dim errflag As Boolean
            Dim A_Pas As Double
            Dim A_Act As Double
            Dim SkipSlope As Boolean
            Dim UseCustomBasis As Boolean

            Dim A1 As ModMain.Dpoint
            Dim A2 As ModMain.Dpoint
            Dim PS As SlopePoint
            Dim PSrot As Double
            Dim ThreeDcoord As ModMain.Dpoint
            Dim LastThreeDcoord As ModMain.Dpoint
            Dim Bterm As ModMain.Dpoint

            Dim CrossWalls As Boolean

            Dim IntermedN As Integer
            Dim Iinter As Integer
            Dim DX_Segment As Double
            Dim DZ_Segment As Double

            '========================================
            UseCustomBasis = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)

            A_Act = SL.A_act
            A_Pas = SL.A_pas

            ' Record the wall side on this instance before any analysis, so the surface being
            ' computed carries it.
            Me.DR_Side = DR_Side

            B1 = 0
            B2 = 0
            Segs = SL.nR
            ' Without the exact-coordinate basis, the starting point is taken relative to the
            ' current wall, as offsets from its X position and top. Otherwise SL's absolute Xc and
            ' Yc are used.
            If UseCustomBasis = False Then
                'get the coordinate locations for the starting position of the circle grid as defined in the project
                xc = DS.Staging(Windex).MyWall.X + SL.xL
                SlidingFldx = DS.Staging(Windex).MyWall.X + SL.xR
                yc = DS.Staging(Windex).MyWall.Top + SL.yT
                SlidingFldz = DS.Staging(Windex).MyWall.Top + SL.yB
                rotat = FindAnglefromX(SlidingFldx, SlidingFldz, xc, yc)
                rotat = rotat - 3.0 * Math.PI / 2.0 + SL.Rotation * Math.PI / 180.0
                GridLength = Math.Sqrt((SlidingFldx - xc) ^ 2 + (SlidingFldz - yc) ^ 2)
                DXnode = GridLength * Math.Sin(rotat)
                DZnode = -GridLength * Math.Cos(rotat)
                'factor the delta-x, y to get delta per node point
                DXnode = DXnode / SL.nX
                DZnode = DZnode / SL.nY

            Else
                xc = SL.Xc
                SlidingFldx = xc + SL.DXX 'add the stride along x
                yc = SL.Yc
                SlidingFldz = yc + SL.DZZ 'add the stride along z
                'recompute to get sizes per node
                DXnode = (SlidingFldx - xc) / SL.nX
                DZnode = (SlidingFldz - yc) / SL.nY
            End If
            '================================================================================

            B1 = 0
            B2 = 0
            A1.X = SL.BL_PT1.X
            A1.Y = SL.BL_PT1.Y
            A2.X = SL.BL_PT2.X
            A2.Y = SL.BL_PT2.Y
            'now make sure the entrance is smaller x than the exit
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                A2.X = SL.BL_PT1.X
                A2.Y = SL.BL_PT1.Y
                A1.X = SL.BL_PT2.X
                A1.Y = SL.BL_PT2.Y
            End If
            ReDim SLP(B1, B2)

            PS = New SlopePoint
            PSrot = SL.Rotation * Math.PI / 180.0
            ' Cleared here and set True only when at least one custom surface returns a factor of
            ' safety. It gates the critical slope point search after the loop.
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = False

            FSmin = 1.0E+06
            '==================================
            Segs = SL.BL_Ndiv
            Segs = Math.Max(Segs, 0)
            ThreeDcoord = New ModMain.Dpoint
            LastThreeDcoord = New ModMain.Dpoint
            Bterm = New ModMain.Dpoint
            '================================
            SLP(I, J).X = xc
            SLP(I, J).Y = yc
            SLP(I, J).FSrotExists = False
            'allow users to store intermediate data for the custom slope surfaces if needed
            IntermedN = DS.Staging(0).S(MyN).CustomSlopeSurface.Count - 1
            If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes = True Then
                ' One intermediate slot per custom surface, indexed the same way as
                ' CustomSlopeSurface.
                ReDim DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(IntermedN)
            End If
            Iinter = -1
            zMin = 1.0E+06
            DX_Segment = (A2.X - A1.X)
            DZ_Segment = (A2.Y - A1.Y)


            For Iinter = 0 To IntermedN
                Try
                    errflag = FSrotExists
                    PS = SLP(I, J)
                    If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes = True Then
                        ' Each stored intermediate surface starts with Property1 set to -1.0. It
                        ' is filled with slice data only if the analysis for this surface produces
                        ' a factor of safety.
                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter) = New ModBorings.SurfaceLine
                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter).ResetPropertyNamesIndexST(0)
                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter).Property1(0) = -1.0

                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter).Property2(0) = Resid
                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter).Property3(0) = Stemp
                        DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter).MyName = "Custom slope surface " & CStr(Iinter)
                    End If

                    SkipSlope = False 'default

                    ' Analyze the current custom surface. FSrot, FSrotExists and Slices on this
                    ' instance are read afterwards as its result.
                    AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                              PS, LastAngle, Windex,
                                              UserSoilCase1, Xground, Zground, UseCustomLineMode,
                                              ThreeDcoord, LastThreeDcoord, A_Act, A_Pas, DS.Staging(0).S(MyN).CustomSlopeSurface(Iinter),
                                              UseSlopeCodeB, y3Dmin, y3Dmax,
                                              1.0, SkipSlope, Bterm, CrossWalls, False, MyScratch, OptRecordScratch, P3.WallSections, P3)
                    ' If the slope point lies left of the first slice, move it to the middle of
                    ' the slice span. For example, Xs1 = 2 and the last Xs2 = 10 give PS.X = 6.
                    If PS.X < Slices(0).Xs1 Then PS.X = 0.5 * (Slices(0).Xs1 + Slices(Slices.GetUpperBound(0)).Xs2)

                    If Me.FSrotExists = True Then
                        FScrit = Me.FSrot
                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                        If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes = True Then
                            PassSlicesToTemporarySurface(Me, DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(Iinter), FScrit)
                        End If
                        'need to calculate the destabilizing forces for the soil nails and pass to the surface
                        CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                            PS, LastAngle, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode,
                                            A1, A2, A_Act, A_Pas,
                                            SLsurface, UseSlopeCodeB, y3Dmin, y3Dmax, SkipSlope, Bterm, CrossWalls,
                                            MyScratch, OptRecordScratch, P3)
                        'store the critical FS on the slope point
                        If FScrit < zMin Then
                            ' Builds a report of the wedge's left and right top coordinates and
                            ' its FS, each rounded to 3 decimals, for the text box and
                            ' Calc_Message.
                            ErrStr = "Stage " & CStr(MyN) & ": Slope Stability => "
                            NXslices = Slices.GetUpperBound(0)

                            ErrStr = ErrStr & "Wedge XL= " & CStr(Math.Round(Slices(0).Xs1, 3)) & ", ZL= " & CStr(Math.Round(Slices(0).ZT1, 3)) & " and XR= " & CStr(Math.Round(Slices(NXslices).Xs2, 3)) & ", ZR= " & CStr(Math.Round(Slices(NXslices).ZT2, 3))
                            ErrStr = ErrStr & ", FS= " & CStr(Math.Round(FScrit, 3)) & vbCrLf

                            Calc_Message = ErrStr
                            SLP(I, J).FSrot = FScrit
                            zMin = FScrit
                            SLP(I, J).FSrotExists = True
                            Update_TXTbox(TXT_Up, ErrStr)

                            'PS can lag one stride behind, so for presenting helpful info, ensure that X agrees with the Slices info
                            If PS.X < Slices(0).Xs1 Then PS.X = 0.5 * (Slices(0).Xs1 + Slices(Slices.GetUpperBound(0)).Xs2)

                        End If
                        'keep the critical sliding surface and its forces
                        If FScrit < FSmin Then
                            FSmin = FScrit
                            ' SF gets the surface data and its slices before the nail and
                            ' reinforcement forces are copied from this instance into the stage.
                            Copy(Me, SF)
                            CopySlices(Me, SF)
                            CopySoilNailForceToSoilNails(MyN, Me, DS)
                            CopySoilReinfForceToSoilReinfs(MyN, Me, DS)
                            ' Copied again after Copy so SF always carries the side passed to this
                            ' call.
                            SF.DR_Side = DR_Side
                        End If

                    Else
                        errflag = errflag
                    End If
                Catch ex As Exception
                    errflag = errflag
                    'go on to the next custom slope surface
                End Try

            Next Iinter

            ' Large sentinel, so the first slope point that has a factor of safety becomes
            ' SLPcrit.
            FScrit = 1.0E+10

            If DS.Staging(0).S(MyN).SlopeStabIsCalculated = True Then
                'find the critical slope point
                For I = 0 To B1
                    For J = 0 To B2
                        If SLP(I, J).FSrotExists = True Then
                            ' X is set from the last PS position, and Y is capped at the project
                            ' top before the point is stored as the stage's critical slope point.
                            SLP(I, J).X = PS.X
                            SLP(I, J).Y = Math.Min(SLP(I, J).Y, DS.ProjectInfo.Top)

                            If SLP(I, J).FSrot < FScrit Then
                                DS.Staging(0).S(MyN).SLPcrit = SLP(I, J)
                                FScrit = SLP(I, J).FSrot
                            End If
                        End If
                    Next J
                Next I

            End If


        End Sub

    End Class

End Module
End Namespace
