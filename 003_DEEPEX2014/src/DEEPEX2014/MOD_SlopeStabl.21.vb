' Applies external loads and structural supports to the slices of a trial sliding surface, and
' reduces slice base strength by a slope resistance factor. The two MP_LoadsAddQX_MFX entry points
' walk the line loads, strip surcharges and footings that are active in stage MyN. For each one
' they get a load factor from its LoadFactorSlope_ function and pass the factored load to a
' per-type routine, which finds the slices it touches and adds forces and moments through the
' slice's own generator methods. Wall, soil-nail facing and reinforcement routines add resistance
' the same way, or turn a wall slice's base friction into an equivalent cohesion. Every routine
' changes the slice objects in place, so the order in which the caller runs them decides what the
' slices hold when the factor of safety is computed.
Option Explicit On
Imports System.Math
Imports DEEPEX2014.ModBeddedFx

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface

#Region "Load Application Subroutines"
        ''' <summary>
        ''' Adds all loads active in stage MyN to slices S for driving side DR_Side. Each load's
        ''' factor is computed with the slip point coordinates SLP.X and SLP.Y and then used as the
        ''' multiplier on that load. MyL(Z) is paired with DS.LineLoads(Z), and MySUR(Z) with
        ''' DS.Surcharges(Z), so both lists must be in the same order as the design section's lists.
        ''' </summary>
        Public Sub MP_LoadsAddQX_MFX(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef MyL As List(Of LineLoad),
                                     ByRef MySUR As List(Of Surcharge), ByRef S() As SlopeSlice, ByRef DS As DesignSection,
                                     ByRef tempUserCode As General_SoilCode, ByRef UseSoilCode As Boolean, ByRef SoilCase1 As Integer, ByRef SLP As SlopePoint,
                                     ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef Footings As List(Of Footing), ByRef P3 As Project3D_Deep)


            'Set Line Loads on Slices
            Dim LoadCase_ As String
            ' Each active load assigns RES_FS before it is used, so a load never carries over the
            ' previous load's factor.
            Dim RES_FS As Double = 1.0#
            Try
                ' A nonzero Count counts as True. An exception in a line load or strip is passed
                ' to the caller; one in a footing stops the remaining footings only.
                If MyL.Count Then
                    For Z = 0 To MyL.Count - 1
                        If MyL(Z).IsActive(MyN) Then
                            RES_FS = LoadFactorSlope_LineLoad(MyN, DS.LineLoads(Z), Z,
                                                                DS, UseSoilCode, tempUserCode,
                                                                SoilCase1, LoadCase_, DR_Side,
                                                                False, 1.0#,
                                                                SLP.X, SLP.Y)
                            ' Line loads are added with AddToVerticalB False. Surcharges below
                            ' pass True for the moment flag and False for the vertical flag.
                            MP_LineLoadAddQx_MFX(MyL(Z), S, MyN, DR_Side, tempUserCode, False, RES_FS)
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Rethrowing keeps the original stack trace. Slices may already hold loads added
                ' by earlier items when this happens.
                Throw
            End Try

            'Set Surcharge Loads on Slices
            Try
                If MySUR.Count Then
                    For Z = 0 To MySUR.Count - 1
                        If MySUR(Z).IsActive(MyN) Then
                            RES_FS = LoadFactorSlope_StripSurcharge(MyN, DS.Surcharges(Z), Z,
                                                                UseSoilCode, DS, tempUserCode,
                                                                SoilCase1, LoadCase_, DR_Side,
                                                                False, 1.0#,
                                                                SLP.X, SLP.Y)
                            MP_StripLoadAddQx_MFX(MyN, DR_Side, MySUR(Z), DS, S, tempUserCode, True, False, RES_FS)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw
            End Try

            'Set Footing Loads on Slices
            If Footings Is Nothing Then Exit Sub
            Try


                For Z = 0 To Footings.Count - 1
                    ' A footing's activity array can be shorter than the stage count. Clamping the
                    ' stage to the array's upper bound makes such a footing keep its last defined
                    ' state in later stages: with IsActive bound 3 and MyN 5, Q = 3. Q is then
                    ' used as the stage for both the factor and the load.
                    Dim Q As Integer = Min(Footings(Z).IsActive.GetUpperBound(0), MyN)
                    If Footings(Z).IsActive(Q) Then

                        'Footing factor
                        RES_FS = LoadFactorSlope_Footing(Q, Footings(Z), Z,
                                                         DS, UseSoilCode, tempUserCode,
                                                         SoilCase1, LoadCase_, DR_Side,
                                                         False, 1.0#,
                                                                SLP.X, SLP.Y)

                        'Apply footing load
                        MP_FootingLoadAddQx_MFX(Footings(Z), S, Q, DR_Side, tempUserCode, False, RES_FS, DS, y3Dmin, y3Dmax, P3)
                    End If
                Next

            Catch ex As Exception
            End Try


        End Sub
        ''' <summary>
        ''' Same load pass as MP_LoadsAddQX_MFX, except that line loads and surcharges flagged
        ''' IsOnWall are left out, so only loads off the wall act on the tip wedge. Footings are
        ''' applied unchanged, with the same stage clamp.
        ''' </summary>
        Public Sub MP_LoadsAddQX_MFX_TipWedgeAnalysis(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef MyL As List(Of LineLoad),
                                         ByRef MySUR As List(Of Surcharge), ByRef S() As SlopeSlice, ByRef DS As DesignSection,
                                         ByRef tempUserCode As General_SoilCode, ByRef UseSoilCode As Boolean, ByRef SoilCase1 As Integer, ByRef SLP As SlopePoint,
                                         ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef Footings As List(Of Footing), ByRef P3 As Project3D_Deep)

            'Set Line Loads on Slices
            Dim LoadCase_ As String
            Dim RES_FS As Double = 1.0#
            Try
                If MyL.Count Then
                    For Z = 0 To MyL.Count - 1
                        If MyL(Z).IsActive(MyN) Then
                            ' Wall-mounted line loads get neither a factor nor slice forces in the
                            ' tip wedge pass.
                            If MyL(Z).IsOnWall = False Then
                                RES_FS = LoadFactorSlope_LineLoad(MyN, DS.LineLoads(Z), Z,
                                                                    DS, UseSoilCode, tempUserCode,
                                                                    SoilCase1, LoadCase_, DR_Side,
                                                                    False, 1.0#,
                                                                    SLP.X, SLP.Y)
                                MP_LineLoadAddQx_MFX(MyL(Z), S, MyN, DR_Side, tempUserCode, False, RES_FS)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw
            End Try

            'Set Surcharge Loads on Slices
            Try
                If MySUR.Count Then
                    For Z = 0 To MySUR.Count - 1
                        If MySUR(Z).IsActive(MyN) Then
                            If MySUR(Z).IsOnWall = False Then
                                RES_FS = LoadFactorSlope_StripSurcharge(MyN, DS.Surcharges(Z), Z,
                                                                    UseSoilCode, DS, tempUserCode,
                                                                    SoilCase1, LoadCase_, DR_Side,
                                                                    False, 1.0#,
                                                                    SLP.X, SLP.Y)
                                MP_StripLoadAddQx_MFX(MyN, DR_Side, MySUR(Z), DS, S, tempUserCode, True, False, RES_FS)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw
            End Try

            'Set Footing Loads on Slices
            If Footings Is Nothing Then Exit Sub
            Try


                For Z = 0 To Footings.Count - 1
                    ' Clamps the stage to the footing's activity array exactly as in the full load
                    ' pass.
                    Dim Q As Integer = Min(Footings(Z).IsActive.GetUpperBound(0), MyN)
                    If Footings(Z).IsActive(Q) Then

                        'Footing factor
                        RES_FS = LoadFactorSlope_Footing(Q, Footings(Z), Z,
                                                         DS, UseSoilCode, tempUserCode,
                                                         SoilCase1, LoadCase_, DR_Side,
                                                         False, 1.0#,
                                                                SLP.X, SLP.Y)

                        'Apply footing load
                        MP_FootingLoadAddQx_MFX(Footings(Z), S, Q, DR_Side, tempUserCode, False, RES_FS, DS, y3Dmin, y3Dmax, P3)
                    End If
                Next

            Catch ex As Exception
            End Try


        End Sub

        ''' <summary>
        ''' Applies a line load as a single point force. ReturnSliceIndexAtPoint picks the slice
        ''' containing the point (X, Z at stage MyN), and both components, Px and Pz, scaled by
        ''' MyLF, go to that slice with the load position as the point of application.
        ''' </summary>
        Public Sub MP_LineLoadAddQx_MFX(ByRef MyL As LineLoad, ByRef S() As SlopeSlice,
                                  ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                  ByRef AddToVerticalB As Boolean, ByRef MyLF As Double)


            If MyL.IsActive(MyN) Then
                Dim z As Integer = -1
                z = ReturnSliceIndexAtPoint(S, MyL.X, MyL.Z(MyN))

                ' A negative index means no slice contains the load point, and the load adds
                ' nothing to this surface.
                If z >= 0 Then
                    S(z).Force_GenerateMomentsForcesXYToSlices(MyL.Px(MyN) * MyLF, MyL.Pz(MyN) * MyLF, MyL.X, MyL.Z(MyN), DR_Side, True, AddToVerticalB)
                End If
            End If

        End Sub

        ''' <summary>
        ''' A strip surcharge covers the range x(0) to x(1), so it is offered to every slice rather
        ''' than to one. Each slice's Surcharge_GenerateMFXonSlice receives the whole surcharge, the
        ''' stage, the side and the factor MyLF.
        ''' </summary>
        Public Sub MP_StripLoadAddQx_MFX(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef MyL As Surcharge, ByRef DS As DesignSection, ByRef S() As SlopeSlice,
                                     ByRef tempUserCode As General_SoilCode, ByRef GenerateMomentOnSliceB As Boolean, ByRef OptionAddVerticalToSliceB As Boolean, ByRef MyLF As Double)

            If MyL.IsActive(MyN) Then

                Dim Last_Slice As Integer = S.GetUpperBound(0)
                ' Quick rejection when the strip lies wholly left of the first slice or wholly
                ' right of the last slice. Max and Min make the order of x(0) and x(1) irrelevant.
                ' For example, a strip from 2 to 5 with the first slice starting at Xs1 = 6 exits
                ' here.
                If Max(MyL.x(0), MyL.x(1)) < S(0).Xs1 Then Exit Sub
                If Min(MyL.x(0), MyL.x(1)) > S(Last_Slice).Xs2 Then Exit Sub

                For y = 0 To Last_Slice
                    S(y).Surcharge_GenerateMFXonSlice(MyL, MyN, DR_Side, MyLF, GenerateMomentOnSliceB, OptionAddVerticalToSliceB)
                Next y

            End If
        End Sub
        ''' <summary>
        ''' Handles staged walls crossed by the sliding surface. A wall is used only if it is active
        ''' in stage MyN and both its x position and its tip x lie within the surface's horizontal
        ''' span. The first slice tagged with that wall index then gets the wall force PWall from
        ''' MresistWalls, provided that slice reports WallIntersected. The slice's base friction is
        ''' removed and the force is recast as cohesion.
        ''' </summary>
        Public Sub MP_PlaceActiveWallFxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer,
                                         ByRef tempUserCode As General_SoilCode,
                                         ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch,
                                         ByRef SLP As SlopePoint, ByRef UseSlopeCodeB As Boolean, ByRef MyScratch As ScratchWriter,
                                         ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            Dim Xs11 As Double = S.Slices(0).Xs1
            Dim Tmp As Integer = S.Slices.GetUpperBound(0)
            Dim Xs21 As Double = S.Slices(Tmp).Xs2
            Dim MaxNwalls As Integer
            Dim TIP_X As Double
            Dim STWR As Double
            Dim PWall As Double

            Try
                MaxNwalls = DS.GetNumberOfWalls()

                ' GetNumberOfWalls is used as the last index, so the loop visits MaxNwalls + 1
                ' entries of DS.Staging.
                For W = 0 To MaxNwalls
                    If DS.Staging(W).S(MyN).AnyWallIsActive Then
                        ' The tip position is the first point of the wall's SurfaceR for this
                        ' stage.
                        TIP_X = DS.Staging(W).S(MyN).SurfaceR(0).X

                        ' A wall or tip outside the span from Xs11 to Xs21 cannot be cut by this
                        ' surface, so that wall is skipped.
                        If Xs11 > DS.Staging(W).MyWall.X Then Continue For
                        If Xs21 < DS.Staging(W).MyWall.X Then Continue For
                        If TIP_X < Xs11 Then Continue For
                        If TIP_X > Xs21 Then Continue For

                        Dim TempSliceIndex As Integer = -1
                        ' Only the first slice carrying this wall index is used. If no slice
                        ' carries it, the wall is skipped.
                        For CC = 0 To Tmp
                            If S.Slices(CC).WallIndex = W Then
                                TempSliceIndex = CC
                                Exit For
                            End If
                        Next
                        If TempSliceIndex < 0 Then Continue For

                        If S.Slices(TempSliceIndex).WallIntersected Then
                            ' PWall is read below after this call and is not assigned anywhere
                            ' else in this method.
                            STWR = MresistWalls(MyN, DR_Side, SL, S, SLP, 20, DS,
                                                              PWall, tempUserCode,
                                                              MyB, MySoils, UseSlopeCodeB, MyScratch, OptRecordScratch, P3.WallSections, P3)
                            S.Slices(TempSliceIndex).tBwall = 0.0# '[12-30-2021]: No wall shear resist when staged wall on slope
                        Else
                            Continue For
                        End If

                        ' With all friction angles zeroed, the slice base resists only through the
                        ' cohesion set next.
                        S.Slices(TempSliceIndex).FR = 0.0#
                        S.Slices(TempSliceIndex).FR1 = 0.0#
                        S.Slices(TempSliceIndex).FR2 = 0.0#
                        ' Dividing the wall force by the base length L and by |cos an| gives a
                        ' stress on the slice base. For example, PWall 30, L 2 and an 60° give c =
                        ' 30 / 2 / 0.5 = 30. c1 and c2 take the same value so both base ends
                        ' agree.
                        S.Slices(TempSliceIndex).c = PWall / S.Slices(TempSliceIndex).L / Abs(Cos(S.Slices(TempSliceIndex).an))
                        S.Slices(TempSliceIndex).c1 = S.Slices(TempSliceIndex).c
                        S.Slices(TempSliceIndex).c2 = S.Slices(TempSliceIndex).c
                        S.Slices(TempSliceIndex).FR = 0.0#
                    End If
                Next
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Works like the line load routine but applies only the vertical component Pz times MyLF.
        ''' The horizontal force passed is zero.
        ''' </summary>
        Public Sub MP_PointLoadAddQx_MFX(ByRef MyL As PointLoad, ByRef S() As SlopeSlice,
                                  ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                  ByRef AddToVerticalB As Boolean, ByRef MyLF As Double)


            If MyL.IsActive(MyN) Then
                Dim z As Integer = -1
                z = ReturnSliceIndexAtPoint(S, MyL.X, MyL.Z(MyN))

                If z >= 0 Then
                    S(z).Force_GenerateMomentsForcesXYToSlices(0.0#, MyL.Pz(MyN) * MyLF, MyL.X, MyL.Z(MyN), DR_Side, True, AddToVerticalB)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Spreads a footing over every slice that its plan footprint overlaps in x. For a footing
        ''' rotated by THETA degrees, the footprint reaches half of Bx·|cos θ| + By·|sin θ| on each
        ''' side of its center. For example, Bx 2, By 1 and THETA 90 give a half-width of 0.5, so
        ''' the footprint runs from x − 0.5 to x + 0.5.
        ''' </summary>
        Public Sub MP_FootingLoadAddQx_MFX(ByRef MyF As Footing, ByRef S() As SlopeSlice,
                                 ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                 ByRef AddToVerticalB As Boolean, ByRef MyLF As Double, ByRef DS As DesignSection, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                 ByRef P3 As Project3D_Deep)


            If MyF.IsActive(MyN) Then

                Dim myS As Integer = -1
                Dim LastS As Integer = S.GetUpperBound(0)
                Dim PL As Double
                Dim S_X As Double


                Dim myTheta As Double = MyF.THETA * PI / 180.0#
                Dim MaxX As Double = MyF.x + 0.5 * (MyF.Bx * Abs(Cos(myTheta)) + MyF.By * Abs(Sin(myTheta)))
                Dim MinX As Double = MyF.x - 0.5 * (MyF.Bx * Abs(Cos(myTheta)) + MyF.By * Abs(Sin(myTheta)))
                ' The footing lies wholly outside the surface's x span, so no slice takes any
                ' load.
                If S(0).Xs1 >= MaxX Then Exit Sub
                If S(LastS).Xs2 <= MinX Then Exit Sub

                For W = 0 To LastS
                    ' The strict comparisons mean a footprint that only touches a slice edge gives
                    ' that slice no load.
                    If MaxX <= S(W).Xs1 Then Continue For
                    If MinX >= S(W).Xs2 Then Continue For


                    ' P_FootingWithinSlice gets the slice edges, the 3D y range and the slice
                    ' levels Zs1 and Zs2, and returns this slice's share, which is then scaled by
                    ' MyLF. The force acts vertically at the footing level z for the stage.
                    PL = MyLF * P_FootingWithinSlice(MyF, MyN, y3Dmin, y3Dmax,
                                                         S(W).Xs1, S(W).Xs2, DS, S(W).Zs1, S(W).Zs2, P3)
                    ' The load acts at the middle of the overlap. For example, a footprint from 4
                    ' to 6 on a slice from 5 to 8 gives S_X = (5 + 6) / 2 = 5.5.
                    S_X = 0.5 * (Max(MinX, S(W).Xs1) + Min(MaxX, S(W).Xs2))
                    S(W).Force_GenerateMomentsForcesXYToSlices(0.0#, PL, S_X, MyF.z(MyN), DR_Side, True, AddToVerticalB)


                Next
            End If

        End Sub


#End Region

#Region "Soil Nails"
        ''' <summary>
        ''' Adds the shear capacity of active soil nail facings where they cross the sliding
        ''' surface. IncludeInSlidingSurface returns the crossing points in Temp1, or leaves it
        ''' Nothing. At each point, the facing's VcapX for stage MyN is applied to the slice
        ''' containing that point, at the negated base angle an of slice I1.
        ''' </summary>
        Public Sub MP_PlaceSoilNailFacingFxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer,
                                         ByRef tempUserCode As General_SoilCode,
                                         ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch)
            Dim NfC As Integer
            Dim N As Integer
            Dim S_ As Integer
            Dim I1 As Integer
            Dim Index1 As Integer
            Dim RF As Double = 1.0#
            Dim Temp1() As Dpoint
            Dim tempa As Double
            Dim tempv As Double
            Dim tempx As Double
            Dim D_ As Integer

            ' There is nothing to add when no facings exist or when the search runs without
            ' supports.
            If DS.SoilNailFacings.Count = 0 Then Exit Sub
            If SL.SUP_Type = SupportType.none Then Exit Sub

            Try
                NfC = DS.SoilNailFacings.Count - 1

                For q = 0 To NfC
                    'FS Faning/Rod
                    If Not DS.SoilNailFacings(q).IsActive(MyN) Then Continue For
                    ' Facings that are active but excluded from shear capacity in this stage add
                    ' no force.
                    If Not DS.SoilNailFacings(q).IncludeInShearCap(MyN) Then Continue For

                    Index1 = -1
                    Temp1 = Nothing

                    DS.SoilNailFacings(q).IncludeInSlidingSurface(S, MyN, Temp1)
                    If Temp1 Is Nothing Then Continue For

                    ' The direction of the slice scan and which side owns a boundary depend on
                    ' DR_Side. For DR_Side <= 0 the scan runs right to left, and a point on an
                    ' edge belongs to the slice on its left (Xs1 < X <= Xs2). Otherwise it runs
                    ' left to right, and an edge point belongs to the slice on its right (Xs1 <= X
                    ' < Xs2). Each point loads exactly one slice.
                    If DR_Side <= 0 Then
                        For N = 0 To Temp1.GetUpperBound(0)

                            For I1 = S.Slices.GetUpperBound(0) To 0 Step -1
                                If Temp1(N).X <= S.Slices(I1).Xs2 And Temp1(N).X > S.Slices(I1).Xs1 Then
                                    tempa = -Slices(I1).an
                                    tempv = DS.SoilNailFacings(q).BM_CheckXX(MyN).VcapX
                                    S.Slices(I1).Force_GenerateMomentsForcesToSlices(tempv, Temp1(N).X, Temp1(N).Y, tempa, DR_Side, False)
                                    Exit For
                                End If
                            Next

                        Next
                    Else
                        For N = 0 To Temp1.GetUpperBound(0)

                            For I1 = 0 To S.Slices.GetUpperBound(0)
                                If Temp1(N).X < S.Slices(I1).Xs2 And Temp1(N).X >= S.Slices(I1).Xs1 Then
                                    If Temp1(N).X < S.Slices(I1).Xs2 And Temp1(N).X >= S.Slices(I1).Xs1 Then
                                        tempa = -Slices(I1).an
                                        tempv = DS.SoilNailFacings(q).BM_CheckXX(MyN).VcapX
                                        S.Slices(I1).Force_GenerateMomentsForcesToSlices(tempv, Temp1(N).X, Temp1(N).Y, tempa, DR_Side, False)
                                        Exit For
                                    End If

                                End If
                            Next

                        Next
                    End If

                Next

            Catch ex As Exception

            End Try

        End Sub
#End Region

        ''' <summary>
        ''' Divides the base strength of every slice by a slope resistance factor: cohesions become
        ''' c / FS_RES and friction angles become atan(tan φ / FS_RES). Running it twice on the same
        ''' slices divides twice.
        ''' </summary>
        Public Sub ReduceSliceBaseParametersForCombinationFS_RES(ByRef S() As SlopeSlice, ByRef DS As DesignSection, ByRef MyN As Integer,
                                                                 ByRef tempUserCode As General_SoilCode, ByRef UseSlopeCase As Boolean,
                                                                 ByRef tempLoadCase As General_SoilCode)
            Dim FS_RES As Double = 1.0#

            ' With UseSlopeCase set, the factor comes from tempLoadCase. Otherwise it comes from
            ' the first stage's selected soil code case, or from tempUserCode when multiple codes
            ' are used. It stays 1.0 when no code is used.
            If Not UseSlopeCase Then
                If DS.Staging(0).S(0).SoilCode_Use And Not DS.Staging(0).S(0).UseMultipleCodes Then
                    FS_RES = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(0).SoilCode_Index).S(DS.Staging(0).S(0).SoilCode_Case).F_Slope
                ElseIf DS.Staging(0).S(0).UseMultipleCodes Then
                    FS_RES = tempUserCode.S(0).F_Slope
                End If
            Else
                FS_RES = tempLoadCase.S(0).F_Slope
            End If

            ' Factors below 1 are raised to 1, so strength is never increased. At exactly 1 the
            ' loop is skipped. For example, φ 30° with FS_RES 1.25 gives tan 30° = 0.577, then
            ' 0.462 after division, so about 24.8°.
            FS_RES = Max(FS_RES, 1.0#)

            If FS_RES <> 1.0# Then
                For i = 0 To S.GetUpperBound(0)
                    S(i).FR1 = Atan(Tan(S(i).FR1) / FS_RES)
                    S(i).c1 = S(i).c1 / FS_RES
                    S(i).FR2 = Atan(Tan(S(i).FR2) / FS_RES)
                    S(i).c2 = S(i).c2 / FS_RES
                    S(i).FR = Atan(Tan(S(i).FR) / FS_RES)
                    S(i).c = S(i).c / FS_RES
                Next
            End If

        End Sub

#Region "Soil Reinforcement"
        ''' <summary>
        ''' For each active reinforcement, CAP_SoilReinf_Tension returns the tension capacity VRsum
        ''' across this surface. It also returns the intersection point (xved, zved), the slice
        ''' index S_ and Iint. The results go into the surface's SoilR arrays for output. A
        ''' per-stage maximum and its location are kept on the reinforcement across all surfaces
        ''' tried, and a positive capacity is applied as a force on slice S_.
        ''' </summary>
        Public Sub MP_PlaceSoilReinforcementsFxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer,
                                         ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil),
                                         ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep,
                                         ByRef UseSlopeCodeB As Boolean)
            Dim NxC As Integer
            Dim N As Integer
            Dim S_ As Integer
            Dim D2 As Integer
            Dim RF As Double = 1.0#
            Dim tempa As Double
            Dim VRsum As Double
            Dim VRangle As Double
            Dim N___ As Integer = 0
            Dim xved As Double
            Dim zved As Double
            Dim Iint As Integer
            Dim S_1 As Boolean

            If DS.SoilReinforcements.Count = 0 Then Exit Sub
            If SL.SUP_Type = SupportType.none Then Exit Sub

            Try
                NxC = DS.SoilReinforcements.Count - 1
                For q = 0 To NxC

                    'Reset Shear Cap Values to RECORD MAX ONLY 7/15/2022
                    If DS.SoilReinforcements(q).XintShearMAX Is Nothing Then
                        ' The max-location arrays are sized once, from the stage count, the first
                        ' time they are found to be Nothing.
                        ReDim DS.SoilReinforcements(q).XintShearMAX(DS.GetNumberOfStages())
                        ReDim DS.SoilReinforcements(q).ZintShearMAX(DS.GetNumberOfStages())
                        ReDim DS.SoilReinforcements(q).IintShearMAX(DS.GetNumberOfStages())
                    End If

                    If Not DS.SoilReinforcements(q).IsActive(MyN) Then Continue For

                    'Fx for Pull-out versus. rock and Rod resistance
                    Iint = -1

                    'Line Up Pull-out
                    VRsum = DS.SoilReinforcements(q).CAP_SoilReinf_Tension(MyN, DS.SoilReinforcements(q), S,
                                                     MyB, VRangle,
                                                     tempa, DR_Side, DS.MyInfo.UnitSystem,
                                                     MySoils, tempUserCode, DS,
                                                     xved, zved, S_,
                                                     N___, Iint, P3, UseSlopeCodeB, SL.SOILREINF_TYPE)

                    'Save Reinforcement Data for Output
                    S.SoilRForces(q) = VRsum
                    S.SoilRXint(q) = xved
                    S.SoilRZint(q) = zved
                    S.SoilRIint(q) = Iint

                    'Save Reinforcement Data for FOS minimization search (7/15/2022)
                    DS.SoilReinforcements(q).FxMAX(MyN) = Max(VRsum, DS.SoilReinforcements(q).FxMAX(MyN))
                    ' A zero or negative capacity records no location, sets no DRside and adds no
                    ' force.
                    If VRsum > 0 Then
                        ' The location is updated only when this surface sets or equals the stage
                        ' maximum, so it always matches the largest FxMAX seen.
                        If DS.SoilReinforcements(q).FxMAX(MyN) = VRsum Then
                            DS.SoilReinforcements(q).XintShearMAX(MyN) = xved
                            DS.SoilReinforcements(q).ZintShearMAX(MyN) = zved
                            DS.SoilReinforcements(q).IintShearMAX(MyN) = Iint
                        End If
                        DS.SoilReinforcements(q).DRside(MyN) = DR_Side

                        'Convert Fx to Force at specify spacing
                        VRsum = VRsum / DS.SoilReinforcements(q).S

                        'Back to Radians
                        VRangle = DS.SoilReinforcements(q).Angle * PI / 180.0#

                        'Inject Reinforcement Forces into Overall Sliding Slice Equation
                        S.Slices(S_).Force_GenerateMomentsForcesToSlices(VRsum, xved, zved, VRangle, DR_Side, False)
                    End If

                Next

            Catch ex As Exception
            End Try

        End Sub

#End Region
    End Class

End Module
End Namespace
