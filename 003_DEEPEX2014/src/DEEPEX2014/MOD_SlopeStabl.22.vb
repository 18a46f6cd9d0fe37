' Builds the slices of a trial slip surface and computes a rotational factor of safety for it from
' slice moments. SetSlices and SetSlicesCustomLimits generate the surface points, may switch the
' driving side and the wall index when a right wall is used, and then pass the points to
' SetSlicesFromPoints. SetSlicesFromPoints creates one slice per surface segment, matches shared
' slice boundaries, and applies tension-crack, wall and retaining-structure adjustments. It then
' sets weights, moment arms and earthquake forces. Slope_Ordinary needs those slices to exist: it
' reads their angles, weight sums, pore forces, strengths and tieback forces, and writes N, tB,
' FSrot and FSrotExists back onto the surface it is given. The driving side is held in three
' places that must agree: the DR_Side parameters, this instance's DR_Side field, and each slice's
' DR_Side.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.ModMain
Imports Clipper2Lib
Imports Networker
Imports DEEPEX2014.MOD_3D_Stresses

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' In the shown code, Slope_Ordinary adds MexternalLOADS and MexternalEQK to the driving
        ''' sum and adds MexternalSupports and MexternalWalls to the resisting sum. ResetResults
        ''' clears only Mexternal, MexternalEQK and MexternalLOADS.
        ''' </summary>
        Public Mexternal As Double
        Public MexternalLOADS As Double
        Public MexternalEQK As Double
        Public MexternalVerticalEndsRES As Double
        Public MexternalSupports As Double
        Public MexternalWalls As Double
        ''' <summary>
        ''' Zeroed by Slope_Ordinary on the surface it evaluates.
        ''' </summary>
        Public SUM_DE As Double
        ''' <summary>
        ''' Depth of the tension crack, taken from the end slice on the driving side. It is assigned
        ''' only when the search uses tension cracks, so otherwise it keeps its previous value.
        ''' </summary>
        Public Zcrack As Double

        ''' <summary>
        ''' Gives FS as the ratio of resisting to driving moment about the slip centre, with both
        ''' moments scaled by each slice's R. For example, resisting sums of 600 and driving sums of
        ''' 400 give FSrot = 1.5. Slices must already be set and carry R, an, FR, c, L and UbF.
        ''' </summary>
        Public Sub Slope_Ordinary(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyB As Boring, ByRef DR_Side As Integer, ByRef SLP As SlopePoint, ByRef y3D1 As Double, ByRef y3D2 As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode)
            Dim i As Integer
            Dim Ms As Integer = S.Slices.GetUpperBound(0)

            Dim summd As Double
            Dim sumNmd As Double
            Dim value As Double

            Dim SFcurved As Double
            Dim SLND As Double = tempUserCode.S(0).F_LV

            Dim Mtemp As Double
            Dim SUM_FWm As Double
            Dim Flip As Boolean

            Dim AngData() As Double
            Dim RData() As Double
            Dim TAN_U() As Double
            Dim F() As Double
            Dim D() As Double
            Dim Fr() As Double
            Dim F1vector() As Double

            Dim F1 As Double
            Dim Dt As Double

            Dim MYomax As Double
            Dim summt As Double
            Dim FS_TiebackFactor As Double

            Dim FS As Double
            Dim Mt As Double

            ReDim AngData(Ms) 'the cos coef of the slice
            ReDim RData(Ms)   'the sin coef of the slice
            ReDim TAN_U(Ms)

            ' Caches the cosine, sine and friction tangent of each slice. It also adds tieback
            ' components to SUM_FY, using the sine before any sign flip.
            For i = 0 To Ms
                AngData(i) = Math.Cos(S.Slices(i).an)
                RData(i) = Math.Sin(S.Slices(i).an)
                S.Slices(i).SetSumFy()
                If S.Slices(i).nTiebacks <> 0 Then
                    S.Slices(i).SUM_FY += -S.Slices(i).nTiebacks * Math.Abs(AngData(i)) + S.Slices(i).TpTiebacks * RData(i)
                End If
                TAN_U(i) = Math.Tan(S.Slices(i).FR)
            Next i

            ' For a right driving side the sines change sign, which flips the sign of each slice's
            ' driving moment term F1 below.
            If DR_Side = 1 Then 'reverse the proper ones
                For i = 0 To Ms
                    RData(i) = -RData(i)
                Next i
            End If

            ' Mt is read from this instance, while the load, earthquake and support moments are
            ' read from S. The two sources match only when S is this instance.
            Mt = MexternalWalls
            Mtemp = MexternalVerticalEndsRES
            Flip = False

            ReDim F(Ms) 'N+u-s weight of the slice
            ReDim D(Ms)  'the distance of the friction
            ReDim Fr(Ms) 'friction force

            MYomax = Math.Max(tempUserCode.S(0).F_Slope, 1) 'adverse slope parameter can't be less than 1 (yield points)
            SUM_FWm = 0.0#
            SFcurved = 0.0#
            summd = 0.0#
            sumNmd = 0.0#
            S.SUM_DE = 0.0#

            'sets the tieback adjustment for the friction resistance along the assumed shear surface
            FS_TiebackFactor = 1
            If SL.UseFactorForTiebackShear Then FS_TiebackFactor = Math.Min(SL.FactorTiebackShear, 1)

            summt = 0.0#
            ReDim F1vector(Ms)

            ' Example slice: with an = 30 degrees, value = 100, UbF = 10 and friction 30 degrees,
            ' N = 100*0.866-10 = 76.6. With c = 5 and L = 2, Fr = 5*2 + 76.6*0.577 = 54.2, and F1
            ' = 100*0.5*R.
            For i = 0 To Ms

                value = S.Slices(i).SumFyNoBottomWaterNoSupports() 'in the current version all add nuts are accounted for in the UBF.
                S.Slices(i).N = value * Math.Abs(AngData(i)) - S.Slices(i).UbF

                ' A negative effective normal force would subtract friction, so it is clamped to
                ' zero before Fr uses it.
                S.Slices(i).N = Math.Max(S.Slices(i).N, 0.0#)   'added this because of a rare divergence issue

                F1 = value * RData(i)
                F1 *= S.Slices(i).R   'here to add multiplier 3D form factor
                Fr(i) = (S.Slices(i).c * S.Slices(i).L + S.Slices(i).N * TAN_U(i))
                SUM_FWm += Fr(i) * S.Slices(i).R
                ' Fr has already been added into SUM_FWm at this point. The tieback shear
                ' therefore enters the moment sum only through summt, and the added tieback normal
                ' force does not change this slice's friction term.
                If S.Slices(i).nTiebacks <> 0 Then
                    Dt = S.Slices(i).TpTiebacks + S.Slices(i).tBtiebacks
                    summt += Dt * S.Slices(i).R
                    S.Slices(i).N += S.Slices(i).nTiebacks
                    Fr(i) += S.Slices(i).tBtiebacks
                End If

                ' Stores the slice's shear resistance, including tieback shear, on the slice so
                ' later code can read it.
                S.Slices(i).tB = Fr(i)

                SFcurved = SFcurved + F1

            Next i

            ' External load and earthquake moments add to the driving side, while supports, walls
            ' and tiebacks add to the resisting side.
            Dim DenSum As Double = SFcurved + S.MexternalLOADS + S.MexternalEQK
            Dim NumSum As Double = SUM_FWm + S.MexternalSupports + Mt + summt
            Try
                ' These are Double divisions, so a zero DenSum gives infinity or NaN instead of an
                ' exception. That value is then stored in FSrot.
                FS = NumSum / DenSum
            Catch ex As Exception
            End Try
            S.FSrotExists = True
            S.FSrot = FS

        End Sub

        ''' <summary>
        ''' Only these three moments are cleared. The wall, support and vertical-end moments and
        ''' SUM_DE keep their values.
        ''' </summary>
        Sub ResetResults()
            Mexternal = 0.0#
            MexternalEQK = 0.0#
            MexternalLOADS = 0.0#
        End Sub

        ''' <summary>
        ''' Generates the circular or wedge surface for centre SLP and radius R and then builds its
        ''' slices. DR_Side and Windex are ByRef, so a side switch made here reaches the caller.
        ''' </summary>
        Sub SetSlices(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double, ByRef Windex As Integer, ByRef tempUserCode As General_SoilCode, ByVal OptionIncludeWaterOnSides As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef OptForceCustomSurface As Boolean, ByVal OptAllowDRswitch As Boolean, ByRef P3 As Project3D_Deep, ByVal OptIncludeRTwallStrength As Boolean)
            Dim Xs() As Double
            Dim Ys() As Double
            Dim Zs() As Double

            Dim i As Integer = 0
            ' Drstart keeps the driving side as it was before surface generation, so a later
            ' switch can be detected.
            Dim Drstart As Object = DR_Side
            ' The loop body runs once: i is at least 1 before the i < 1 test, so the GoTo is not
            ' taken and Exit Do follows.
            Do
                Call GenerateSlipSurface(MyN, Xs, Ys, Zs, SS, DS.Staging(0).S(MyN), SLP.X, SLP.Y, R, DR_Side, DS.Staging(Windex).MyWall, DS, Xground, Zground, tempUserCode, MyB, MySoils, UseCustomLineMode, PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface, UseSlopeCodeB, OptForceCustomSurface, P3)
                ' Msurf + 1 is the index of the last surface point, so the tests below compare the
                ' two ends of the surface.
                Dim Msurf As Integer = Xs.GetUpperBound(0) - 1
                If OptAllowDRswitch Then
                    If DS.UseRightWall = True Then
                        ' When the surface ends lower than it starts, the driving side becomes
                        ' left (-1) on both the parameter and the field. Wall 1 is selected if the
                        ' end lies beyond that wall.
                        If Ys(Msurf + 1) < Ys(0) Then
                            DR_Side = -1
                            Me.DR_Side = -1
                            If Xs(Msurf + 1) > DS.Staging(1).MyWall.X Then
                                Windex = 1
                            End If
                        Else
                            ' VB's And evaluates both operands. Both ends must lie right of their
                            ' references before the right wall (index 1) and side 1 are chosen.
                            If Xs(Msurf + 1) > DS.Staging(1).MyWall.X And Xs(0) > DS.Staging(0).S(MyN).SurfaceR(0).X Then
                                Windex = 1
                                DR_Side = 1
                                Me.DR_Side = 1
                            End If
                        End If
                    End If
                    If DR_Side <> Drstart Then
                        i += 1
                        If i < 1 Then GoTo reduxIf 'JIC...
                    End If
                End If
                Exit Do
reduxIf:
            Loop
            ' Earthquake forces are applied only if stage 0 of design section MyN enables them.
            Call SetSlicesFromPoints(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, tempUserCode, OptionIncludeWaterOnSides, Xground, Zground, UseCustomLineMode, CustomFailureSurface, UseSlopeCodeB, OptionSetSideStrengths, DIV_SIDE, OptForceCustomSurface, Xs, Ys, DS.Staging(0).S(MyN).EQ_Use, P3, OptIncludeRTwallStrength)

        End Sub

        ''' <summary>
        ''' Same flow as SetSlices, but the surface comes from GenerateSlipSurfaceCustom. The
        ''' right-wall side switch is always evaluated here, with no option flag to turn it off.
        ''' </summary>
        Sub SetSlicesCustomLimits(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double, ByRef Windex As Integer, ByRef tempUserCode As General_SoilCode, ByVal OptionIncludeWaterOnSides As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef OptForceCustomSurface As Boolean, ByRef P3 As Project3D_Deep, ByVal OptIncludeRTwallStrength As Boolean)
            Dim Xs() As Double
            Dim Ys() As Double
            Dim Zs() As Double

            Dim i As Integer = 0
            Dim Drstart As Object = DR_Side
            Do
                GenerateSlipSurfaceCustom(MyN, Xs, Ys, Zs, SS, DS.Staging(0).S(MyN), SLP.X, SLP.Y, R, DR_Side, DS.Staging(Windex).MyWall, DS, Xground, Zground, tempUserCode, MyB, MySoils, UseCustomLineMode, CustomFailureSurface, UseSlopeCodeB, OptForceCustomSurface, P3)

                Dim Msurf As Integer = Xs.GetUpperBound(0) - 1
                If DS.UseRightWall = True Then
                    If Ys(Msurf + 1) < Ys(0) Then
                        DR_Side = -1
                        Me.DR_Side = -1
                        If Xs(Msurf + 1) > DS.Staging(1).MyWall.X Then
                            Windex = 1
                        End If
                    Else
                        If Xs(Msurf + 1) > DS.Staging(1).MyWall.X And Xs(0) > DS.Staging(0).S(MyN).SurfaceR(0).X Then
                            Windex = 1
                            DR_Side = 1
                            Me.DR_Side = 1
                        End If
                    End If
                End If
                If DR_Side <> Drstart Then
                    i += 1
                    If i < 1 Then GoTo reduxIf 'JIC...
                End If
                Exit Do
reduxIf:
            Loop
            Call SetSlicesFromPoints(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, tempUserCode, OptionIncludeWaterOnSides, Xground, Zground, UseCustomLineMode, CustomFailureSurface, UseSlopeCodeB, OptionSetSideStrengths, DIV_SIDE, OptForceCustomSurface, Xs, Ys, DS.Staging(0).S(MyN).EQ_Use, P3, OptIncludeRTwallStrength)

        End Sub

        ''' <summary>
        ''' Xs and Ys hold Ms + 2 points, one more than the number of slices. Every slice is
        ''' rebuilt, so any earlier Slices array is replaced.
        ''' </summary>
        Public Sub SetSlicesFromPoints(ByRef MyN As Integer, ByRef DR_SideBase As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double, ByRef tempUserCode As General_SoilCode, ByVal OptionIncludeWaterOnSides As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef OptForceCustomSurface As Boolean, ByRef Xs() As Double, ByRef Ys() As Double, ByRef OptUseEQK As Boolean, ByRef P3 As Project3D_Deep, ByVal OptIncludeRTwallStrength As Boolean)

            Dim i As Integer
            Dim Ms As Integer
            Dim StringStr As String

            Dim WallRight As Boolean
            Dim DR_SideLocal As Integer

            Dim UseStringData As Boolean

            Dim tempDbl As Double
            Dim SearchBegin As Double
            Dim SearchEnd As Double
            Dim Yfoot As Double
            Dim xleft As Double
            Dim xright As Double

            i = 0
            Ms = Xs.GetUpperBound(0) - 1
            ' A surface of two points would give a single slice. Inserting the midpoint at index 1
            ' splits it into two, and Ms is recomputed from the new bound.
            If Ms = 0 Then
                Array_InsertPoint(Xs, 0.5 * (Xs(0) + Xs(1)), 1)
                Array_InsertPoint(Ys, 0.5 * (Ys(0) + Ys(1)), 1)
                Ms = Xs.GetUpperBound(0) - 1
            End If
            ReDim Slices(Ms)
            DR_SideLocal = DR_SideBase
            UseStringData = False
            ' String data is used when custom lines, soil zones or a custom water surface apply.
            ' When it is on, the side-matching pass below is skipped.
            If UseCustomLineMode = True Then UseStringData = True
            If DS.SoilZones.Count > 0 Then UseStringData = True 'this should be modified for SOIL ZONES
            If DS.Staging(0).S(MyN).Water.UseCustomSurface = True Then UseStringData = True

            ' Mode 0, and any mode not listed, keeps the side passed in.
            Select Case SS.DrivingSideMode
                Case 0 'original as is
                Case -1 'left side specified
                    DR_SideLocal = -1
                Case 1  'right side specified
                    DR_SideLocal = 1
                ' Mode 2 compares the first point with Ys(Ms + 1), the end of the surface. Equal
                ' heights, or Ms of 1 or less, keep the base side.
                Case 2  'the lowest side
                    If Ms > 1 Then
                        If Ys(0) > Ys(Ms + 1) Then
                            DR_SideLocal = -1
                        ElseIf Ys(Ms + 1) > Ys(0) Then
                            DR_SideLocal = 1
                        End If
                    End If
            End Select

            ' Every slice except the last uses the resolved side. Only the first slice gets the
            ' wall-on-right flag, and only when the right side drives.
            For i = 0 To Ms - 1
                WallRight = False
                Slices(i) = New MOD_SlopeStabl.SlopeSlice(i, Xs(i), Xs(i + 1), Ys(i), Ys(i + 1), DS, MyN, P3)
                Slices(i).DR_Side = DR_SideLocal
                If i = 0 And DR_SideLocal = 1 Then WallRight = True
                Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_SideLocal, StringStr, True, True, UseStringData, OptionIncludeWaterOnSides, UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, WallRight, OptionSetSideStrengths, DIV_SIDE, P3, SS.UseRu, SS.Ru, SS.HoekBrownMode, SS, OptIncludeRTwallStrength)
            Next i

            ' Keeps the first slice's base from rising above its top. When it is clamped, the left
            ' effective vertical stress is zeroed.
            If Slices(0).Zs1 > Slices(0).ZT1 Then
                Slices(0).Zs1 = Slices(0).ZT1
                Slices(0).sveL = 0.0#
            End If

            'more final details for the last slice
            i = Ms
            ' The last slice records DR_SideBase but is parameterised with DR_SideLocal, and
            ' always with string data. It gets the wall flag when the base side is left.
            Slices(i) = New MOD_SlopeStabl.SlopeSlice(i, Xs(i), Xs(i + 1), Ys(i), Ys(i + 1), DS, MyN, P3)
            Slices(i).DR_Side = DR_SideBase
            WallRight = False
            If DR_SideBase = -1 Then WallRight = True
            Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_SideLocal, StringStr, True, True, True, OptionIncludeWaterOnSides, UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, WallRight, OptionSetSideStrengths, DIV_SIDE, P3, SS.UseRu, SS.Ru, SS.HoekBrownMode, SS, OptIncludeRTwallStrength)

            If UseStringData = False Then
                'set side to side values
                For i = 0 To Ms - 1
                    If Slices(i).WallIndex < 0 Then
                        Slices(i).FR2 = Slices(i + 1).FR1
                        Slices(i).c2 = Slices(i + 1).c1
                        Slices(i).URF = Slices(i + 1).ULF
                        Slices(i).YWR_EL = Slices(i + 1).YWL_EL
                        Slices(i).Yur = Slices(i + 1).Yul
                        Slices(i).utR = Slices(i + 1).utL
                        Slices(i).ubR = Slices(i + 1).ubL
                        Slices(i).svtR = Slices(i + 1).svtL
                        Slices(i).sveR = Slices(i + 1).sveL
                        Slices(i).Qu2 = Slices(i + 1).Qu1
                        Slices(i).HB_StrengthModel2 = Slices(i + 1).HB_StrengthModel1
                        Slices(i).a_hb2 = Slices(i + 1).a_hb1
                        Slices(i).m_hb2 = Slices(i + 1).m_hb1
                        Slices(i).s_hb2 = Slices(i + 1).s_hb1
                        Slices(i).GSI_2 = Slices(i + 1).GSI_1
                        Slices(i).mi2 = Slices(i + 1).mi1
                        Slices(i).dhb2 = Slices(i + 1).dhb1
                        Slices(i).SoilType2 = Slices(i + 1).SoilType1

                        ' When the boundary geometry still differs, the slice is recomputed with
                        ' side-data flags off and string data on.
                        If Slices(i).ZT2 <> Slices(i + 1).ZT1 Or Slices(i).Zs2 <> Slices(i + 1).Zs1 Then
                            Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_SideBase, StringStr, False, False, True, OptionIncludeWaterOnSides, UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, False, OptionSetSideStrengths, DIV_SIDE, P3, SS.UseRu, SS.Ru, SS.HoekBrownMode, SS, OptIncludeRTwallStrength)
                        End If
                        If OptionSetSideStrengths = True Then
                            Slices(i).PassSideParameters(Slices(i + 1), Slices(i), False)
                        End If
                    End If
                Next i
            End If


            If SS.UseTensionCrack = True Then
                If SS.Crack_FillWithWater = True Then
                    ' A left or unset driving side puts the crack in slice 0, and a right driving
                    ' side puts it in the last slice. Example: ZT1 = 10 and Zs1 = 7 give Zcrack =
                    ' 3.
                    If DR_SideBase <= 0 Then
                        Slices(0).SetTensionSlice(-1, True, DS.Staging(0).Water, DS.ProjectInfo)
                    Else
                        Slices(Ms).SetTensionSlice(1, True, DS.Staging(0).Water, DS.ProjectInfo)
                    End If
                End If
                Zcrack = 0.0
                If DR_SideBase <= 0 Then
                    Zcrack = Slices(0).ZT1 - Slices(0).Zs1
                Else
                    Zcrack = Slices(Slices.GetUpperBound(0)).ZT1 - Slices(Slices.GetUpperBound(0)).Zs1
                End If
            End If

            If OptionSetSideStrengths = True Then
                For i = 0 To Ms
                    Slices(i).SideSliceSetTribDX()
                Next i
            End If

            Dim SearchX As Double = 0.0#

            ' The wall loop runs from 0 to GetNumberOfWalls inclusive and skips walls inactive for
            ' MyN.
            For WIndex As Integer = 0 To DS.GetNumberOfWalls
                If DS.BaseWallIsActive(WIndex, MyN) Then
                    If DS.Staging(WIndex).MyWall.WallType() <> 7 Then
                        xleft = DS.Staging(WIndex).MyWall.X
                        xright = DS.Staging(WIndex).S(MyN).SurfaceR(0).X
                        ' The probe point is midway between the wall and the first point of its
                        ' right surface; for example, X = 0 and 2 give 1.0. Both top vertical
                        ' stresses of the first slice containing it are set to the larger of the
                        ' two.
                        tempDbl = 0.5 * (xleft + xright)

                        For i = 0 To Slices.GetUpperBound(0) - 1
                            If Slices(i).Xs1 <= tempDbl And tempDbl <= Slices(i).Xs2 Then
                                Slices(i).svtL = Math.Max(Slices(i).svtL, Slices(i).svtR)
                                Slices(i).svtR = Slices(i).svtL
                                Exit For
                            End If
                        Next

                    Else ''''RETAINING STRUCTURES!
                        ' Within the wall's x range, a slice whose base end lies inside the
                        ' retaining structure, or whose base crosses its outline, gets a fixed
                        ' cohesion. For UnitSystem above 1 that cohesion is 500 scaled by the
                        ' ratio of unit factors, and otherwise it is 100.
                        If OptIncludeRTwallStrength = True Then
                            SearchBegin = DS.Staging(WIndex).RT_Wal.x(0)
                            SearchEnd = Mod_Math.Array_FindMax(DS.Staging(WIndex).RT_Wal.x)

                            For i = 0 To Slices.GetUpperBound(0) - 1
                                If Slices(i).Xs1 >= SearchBegin And Slices(i).Xs2 <= SearchEnd Then
                                    WallRight = DS.Staging(WIndex).RT_Wal.PointIsWithin(Slices(i).Xs2, Slices(i).Zs2)
                                    Dim WallLeft As Boolean
                                    Dim TestIntersect As Boolean
                                    If WallRight = False Then WallLeft = DS.Staging(WIndex).RT_Wal.PointIsWithin(Slices(i).Xs1, Slices(i).Zs1)
                                    If WallRight = False And WallLeft = False Then TestIntersect = Path_Segment_Intersect_Array(DS.Staging(WIndex).RT_Wal.x, DS.Staging(WIndex).RT_Wal.y, Slices(i).Xs1, Slices(i).Zs1, Slices(i).Xs2, Slices(i).Zs2, SearchX, Yfoot)

                                    If WallLeft = True Or WallRight = True Or TestIntersect = True Then
                                        If DS.ProjectInfo.UnitSystem > 1 Then
                                            Slices(i).c1 = (500.0) * UnitConvert(1).c / UnitConvert(DS.ProjectInfo.UnitSystem - 1).c
                                            Slices(i).c2 = Slices(i).c1
                                            Slices(i).c = Slices(i).c1
                                        Else
                                            Slices(i).c1 = 100.0#
                                            Slices(i).c2 = 100.0#
                                            Slices(i).c = 100.0#
                                        End If

                                    End If
                                End If
                            Next
                        End If
                        ' Runs for every active type 7 wall, whether or not the cohesion override
                        ' above was applied.
                        Call AdjustSlicesForRTwall(WIndex, DS, MyB, MyN, MySoils, tempUserCode, DR_SideBase, StringStr, False, OptionIncludeWaterOnSides, UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, False, OptionSetSideStrengths, DIV_SIDE, P3, SS.UseRu, SS.Ru, SS.HoekBrownMode, SS, OptIncludeRTwallStrength)

                    End If

                End If
            Next

            ' Weights and averages are computed only after all side and wall changes above. Narm
            ' is the horizontal offset of the slice midpoint from the centre; for example, SLP.X =
            ' 20 and a slice from 4 to 6 give 15.
            For i = 0 To Ms
                Slices(i).CalculateWeightAndAverageParameters(Slices(i))

                Slices(i).SetRadius(SLP.X, SLP.Y)
                SearchX = (Slices(i).Xs1 + Slices(i).Xs2) * 0.5
                Slices(i).Narm = SLP.X - SearchX
            Next i

            'set EQ parameters
            If OptUseEQK = True Then
                If UseSlopeCodeB = False Then
                    For i = 0 To Ms
                        ' The horizontal acceleration is signed against DR_SideBase. Example: Wn =
                        ' 50, EQ_ax = 0.2, F_EQ = 1 and DR_SideBase = 1 give FEQ_X = -10.
                        Slices(i).Ax = -DR_SideBase * DS.Staging(0).S(MyN).EQ_ax * tempUserCode.S(0).F_EQ
                        Slices(i).Az = DS.Staging(0).S(MyN).EQ_ay * tempUserCode.S(0).F_EQ

                        Slices(i).FEQ_Y = Slices(i).Wn * DS.Staging(0).S(MyN).EQ_ay * tempUserCode.S(0).F_EQ
                        Slices(i).FEQ_X = -Slices(i).Wn * DS.Staging(0).S(MyN).EQ_ax * DR_SideBase * tempUserCode.S(0).F_EQ
                    Next i
                Else
                    ' Under slope code B, the earthquake factor comes from the case that
                    ' ReturnSlopeCodeCase returns instead of from tempUserCode.
                    Dim tempcase As New General_SoilCode(0)
                    tempcase.S(0) = ReturnSlopeCodeCase(MyN, tempUserCode, 0, DS, SS, True)
                    For i = 0 To Ms
                        Slices(i).Ax = -DR_SideBase * DS.Staging(0).S(MyN).EQ_ax * tempcase.S(0).F_EQ
                        Slices(i).Az = DS.Staging(0).S(MyN).EQ_ay * tempcase.S(0).F_EQ

                        Slices(i).FEQ_Y = Slices(i).Wn * DS.Staging(0).S(MyN).EQ_ay * tempcase.S(0).F_EQ
                        Slices(i).FEQ_X = -Slices(i).Wn * DS.Staging(0).S(MyN).EQ_ax * DR_SideBase * tempcase.S(0).F_EQ
                    Next i
                End If
            End If
        End Sub


    End Class

End Module
End Namespace
