' Applies soil reinforcement, soil nail and wall wave-pressure forces to the slices of a sliding
' surface and runs a Bishop-style iteration for its rotational factor of safety. The reinforcement
' and nail routines get each active member's mobilized tension from its capacity call, store it
' per member on the surface, and keep per-stage running maxima with their intersection location on
' the DesignSection's objects. Reinforcement tension goes onto a slice as a force, while nail
' tension and shear become a resisting moment that the caller adds. Wave pressure finds its slices
' through ReturnSliceIndexAtPoint. The Bishop routine reads each slice's SUM_FY after SetSumFy,
' iterates the trial factor, and ends with one pass that computes each slice's horizontal
' imbalance.
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface


        ''' <summary>
        ''' Skips Winkler searches and sections without reinforcements. Otherwise it computes
        ''' tension for each reinforcement active at stage MyN, records it on S, updates the stage
        ''' maxima and pushes the per-unit-width force onto slice lastslice. S.SoilRForces and the
        ''' S.SoilRXint, S.SoilRZint and S.SoilRIint arrays must hold at least
        ''' DS.SoilReinforcements.Count entries.
        ''' </summary>
        Public Sub MP_PlaceSoilReinforcementsFxFyMXY_MobilizedShear(ByRef S As SlidingSurface, ByRef DS As DesignSection,
                                                                          ByRef MyN As Int32, ByRef tempUserCode As General_SoilCode,
                                                                          ByRef MySoils As List(Of Soil),
                                                                          ByRef MyB As Boring,
                                                                          ByRef SL As SlopeSearch,
                                                                           ByRef P3 As Project3D_Deep, ByRef UseSlopeCodeB As Boolean)

            If DS.SoilReinforcements.Count = 0 Then Exit Sub

            Dim lastslice As Int32
            Dim MrfCounter As Int32
            Dim MobFactor As Double = 1.0
            Dim Ang As Double
            Dim ReinforceF As Double

            Dim SUB_Ni As Double
            Dim SUB_Ti As Double
            Dim SUB_Xi As Double
            Dim SUB_Zi As Double

            ' With a Winkler support type no reinforcement force is added to the slices.
            If SL.SUP_Type = eTypeOfBearingSupport.LimitEquilibriumWinkler Then
                Exit Sub
            End If

            ' Any exception ends the loop silently, and reinforcements handled before it keep the
            ' values already stored.
            Try
                Dim MyRFINDEX As Int32
                For MyRFINDEX = 0 To DS.SoilReinforcements.Count - 1
                    ' The three location arrays are allocated together, sized by the stage count
                    ' (ReDim takes an upper bound), and only the X array is checked.
                    If DS.SoilReinforcements(MyRFINDEX).XintShearMAX Is Nothing Then
                        'initialize
                        ReDim DS.SoilReinforcements(MyRFINDEX).XintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilReinforcements(MyRFINDEX).ZintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilReinforcements(MyRFINDEX).IintShearMAX(DS.GetNumberOfStages)
                    End If

                    If DS.SoilReinforcements(MyRFINDEX).IsActive(MyN) Then

                        ' Starts at -1, and the nail routine below treats a negative index as
                        ' having no shear point.
                        Dim MYint As Integer = -1

                        ' Nothing else in this method assigns SUB_Xi, SUB_Zi, lastslice or MYint,
                        ' so the values read below are the variables passed to this call.
                        ReinforceF = DS.SoilReinforcements(MyRFINDEX).CAP_SoilReinf_Tension(MyN, DS.SoilReinforcements(MyRFINDEX), S, MyB, SUB_Ni, SUB_Ti,
                                                                                          DR_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, SUB_Xi, SUB_Zi, lastslice, MrfCounter, MYint, P3, UseSlopeCodeB,
                                                                                          SL.SOILREINF_TYPE)

                        ' Stored even when zero, at the same index as in DS.SoilReinforcements,
                        ' and before it is divided by spacing.
                        S.SoilRForces(MyRFINDEX) = ReinforceF
                        S.SoilRXint(MyRFINDEX) = SUB_Xi
                        S.SoilRZint(MyRFINDEX) = SUB_Zi
                        S.SoilRIint(MyRFINDEX) = MYint

                        ' FxMAX keeps the largest tension seen at this stage over every surface
                        ' tried.
                        DS.SoilReinforcements(MyRFINDEX).FxMAX(MyN) = Math.Max(ReinforceF, DS.SoilReinforcements(MyRFINDEX).FxMAX(MyN))

                        If ReinforceF > 0.0 Then
                            ' Equality holds only when this surface set or tied the maximum, so
                            ' the stored location follows the governing surface: with a stored 40
                            ' and a new 55 it updates, and with a new 30 it does not.
                            If DS.SoilReinforcements(MyRFINDEX).FxMAX(MyN) = ReinforceF Then
                                'running max
                                DS.SoilReinforcements(MyRFINDEX).XintShearMAX(MyN) = SUB_Xi
                                DS.SoilReinforcements(MyRFINDEX).ZintShearMAX(MyN) = SUB_Zi
                                DS.SoilReinforcements(MyRFINDEX).IintShearMAX(MyN) = MYint
                            End If

                            DS.SoilReinforcements(MyRFINDEX).DRside(MyN) = DR_Side

                            ' Divides by spacing to get force per unit width, so 60 at spacing 2
                            ' gives 30 on the slice.
                            ReinforceF /= DS.SoilReinforcements(MyRFINDEX).S

                            Ang = DS.SoilReinforcements(MyRFINDEX).Angle * Math.PI / 180.0

                            S.Slices(lastslice).Force_GenerateNormalNailForcesToSlices(ReinforceF, Ang, DR_Side)
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try


        End Sub

        ''' <summary>
        ''' Applies wave pressure from every wall of the section (indices 0 to GetNumberOfWalls
        ''' inclusive), using each stage holder's wall results and a load factor of 1.
        ''' </summary>
        Public Sub MP_WavePressureQx_MFX(ByRef MyN As Int32,
                                   ByRef S() As SlopeSlice, ByRef DR_Side As Int32,
                                        ByRef DS As DesignSection)

            Dim MyLF As Double = 1


            For II As Int32 = 0 To DS.GetNumberOfWalls
                Call MP_WavePressureQx_MFX(DS.Staging(II).Wres, MyN, S, DR_Side, MyLF, DS.Staging(II))
            Next
        End Sub
        ''' <summary>
        ''' Finds the slices that hold the wall's left and right faces just below its top. There it
        ''' applies the left resultant as a horizontal force and the right resultant with its sign
        ''' reversed, each at its lever elevation. A face that lies in no slice gets nothing.
        ''' </summary>
        Public Sub MP_WavePressureQx_MFX(ByRef Wres As WallResults,
                    ByRef MyN As Int32,
                   ByRef S() As SlopeSlice, ByRef DR_Side As Int32,
                        ByRef MyLF As Double, ByRef ST As StageHolder)

            Dim wAyL As Double
            Dim wAy As Double
            Dim wZ As Double
            Dim wZ2 As Double
            Dim Found_wAyL As Int32 = -1
            Dim Found_wAyR As Int32 = -1
            Dim wAnAy As Double
            Dim wzAy As Double

            wAnAy = WallResults.ForceAndLocation(Wres.uWaveL, Wres.RES.EL, MyN, wZ, wAy)

            ' The left face is always the wall X. The right face is the RT wall x-limit at
            ' mid-length elevation, or else the first point of stage 0's right surface.
            Dim xSP1 As Object = ST.MyWall.X
            Dim xSP2 As Object
            If ST.MyWall.UseRT_Wall Then
                ' The call can change xSP1, so it is reset to the wall X and only xSP2 is kept
                ' from it.
                Find_RT_Xlimits_AtEL(ST.RT_Wal, ST.MyWall.Top - 0.5 * ST.MyWall.L, xSP1, xSP2)
                xSP1 = ST.MyWall.X
            Else
                xSP2 = ST.S(0).SurfaceR(0).X
            End If

            ' The search uses an elevation 0.1 below the wall top, and a point outside the slices
            ' gives -1.
            Found_wAyL = ReturnSliceIndexAtPoint(S, xSP1, ST.MyWall.Top - 0.1)

            Found_wAyR = ReturnSliceIndexAtPoint(S, xSP2, ST.MyWall.Top - 0.1)


            ' For RT walls whose right point lies within the slice span but not in a slice at that
            ' elevation, the search is repeated at the elevation of stage MyN's right surface.
            If ST.MyWall.UseRT_Wall Then
                If Found_wAyR < 0 Then
                    If xSP2 < S(S.GetUpperBound(0)).Xs2 And xSP2 >= S(0).Xs1 Then
                        Found_wAyR = ReturnSliceIndexAtPoint(S, xSP2, ST.S(MyN).SurfaceR(0).Y)
                    End If
                End If
            End If


            If Found_wAyL >= 0 Then
                ' The left force is evaluated at the slice's left base elevation Zs1, and wAy then
                ' carries its lever elevation.
                wZ = S(Found_wAyL).Zs1
                wAyL = WallResults.ForceAndLocation(Wres.uWaveL, Wres.RES.EL, MyN, wZ, wAy)
                If wAyL <> 0 Then
                    ' Zero vertical force, applied at (xSP1, wAy).
                    S(Found_wAyL).Force_GenerateMomentsForcesXYToSlices(wAyL * MyLF, 0.0, xSP1, wAy, DR_Side, True, False)
                End If
            End If
            If Found_wAyR >= 0 Then
                wZ2 = S(Found_wAyR).Zs2
                ' The right face uses the slice's right base elevation Zs2, and the sign is
                ' negated so the force opposes the left one.
                wAnAy = -WallResults.ForceAndLocation(Wres.uWaveR, Wres.RES.EL, MyN, wZ2, wzAy)
                If wAnAy <> 0 Then
                    S(Found_wAyR).Force_GenerateMomentsForcesXYToSlices(wAnAy * MyLF, 0.0, xSP2, wzAy, DR_Side, True, False)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Set by Slope_Bishop when it converges: the total driving moment and the total resisting
        ''' moment.
        ''' </summary>
        Public MdriveALL As Double
        Public MresistALL As Double


        ''' <summary>
        ''' Returns the index of the first slice tagged with wall Windex, or -1. For RT walls, when
        ''' the DesignSection is used, it instead takes the slice whose x-range holds xSP1 and
        ''' returns it only if zSP1 lies above that slice's base there.
        ''' </summary>
        Public Function ReturnSliceAtWallIndex(ByRef S() As SlopeSlice, ByRef Windex As Int32, ByRef OptUseDSifApplicable As Boolean,
                                               ByRef DS As DesignSection, ByRef xSP1 As Double, ByRef zSP1 As Double)

            Dim ReturnI As Int32 = -1

            If OptUseDSifApplicable = False Then
                For I = 0 To S.GetUpperBound(0)
                    If S(I).WallIndex = Windex Then Return I
                Next
            Else
                If DS.Staging(Windex).MyWall.UseRT_Wall = False Then
                    For I = 0 To S.GetUpperBound(0)
                        If S(I).WallIndex = Windex Then Return I
                    Next
                Else
                    'find slices that are on the way up on the RTwall
                    'use xsp1 and zsp1 to find them.
                    For I = 0 To S.GetUpperBound(0)
                        ' The lower bound is strict, so an x on a shared boundary belongs to the
                        ' slice on its left.
                        If xSP1 > S(I).Xs1 And xSP1 <= S(I).Xs2 Then
                            'now where def on way up
                            Dim MyZ As Double = Mod_Math.Find_VALinBetweenX(xSP1, S(I).Xs1, S(I).Zs1, S(I).Xs2, S(I).Zs2)
                            If zSP1 > MyZ Then Return I
                            ' Only the first containing slice is tested, so a point below its base
                            ' gives -1.
                            Exit For
                        End If
                    Next
                End If

            End If
            Return ReturnI
        End Function


        ''' <summary>
        ''' Returns the first slice whose PointInSlice accepts (X1, Z1), or -1. An x at or beyond
        ''' the outer slice edges returns -1 without scanning, so with slices spanning 0 to 20, x =
        ''' 20 gives -1.
        ''' </summary>
        Public Function ReturnSliceIndexAtPoint(ByRef S() As SlopeSlice, ByRef X1 As Double, ByRef Z1 As Double) As Int32
            Dim FoundI As Int32 = -1
            Dim I As Int32
            Dim UB As Int32 = S.GetUpperBound(0)

            If X1 <= S(0).Xs1 Or X1 >= S(UB).Xs2 Then
            Else
                For I = 0 To UB
                    If S(I).PointInSlice(X1, Z1) Then
                        FoundI = I
                        Exit For
                    End If
                Next
            End If
            Return FoundI
        End Function

        ''' <summary>
        ''' Returns true if cant make
        ''' </summary>
        ''' <param name="L1">Pass a defined surface line, it will be populated.</param>
        ''' <param name="S1">List of soilnails</param>
        ''' <param name="MyN">Pass the stage</param>
        ''' <returns>True if line was not returned. False is success.</returns>
        Public Function GenerateSoilNailMassLine(ByRef L1 As SurfaceLine,
                                                 ByRef S1 As List(Of SoilNail),
                                                 ByRef MyN As Int32) As Boolean

            ' Builds L1 as a stepped polyline through the nail end points, sorted from the highest
            ' end to the lowest. The return value follows the summary: True means no line.
            Dim xGRID2() As Double
            Dim zGRID2() As Double
            Dim xGRID() As Double
            Dim zGRID() As Double

            ' An empty list gives True and leaves L1 untouched.
            If S1.Count = 0 Then Return True

            Dim ZMAX As Double
            Dim ZMIN As Double

            Dim Ival As Int32
            Dim JJ As Int32
            Dim KK As Int32

            'count the nails
            Dim I As Int32


            'get top and bottom of the array
            'count the number of nail plate center nodes as increasing
            Dim datcount As Int32 = -1

            Try
                ' Collects head (X, Z) and end (X2, Z2) for each active nail, growing the arrays
                ' by one per nail, so datcount ends as the active count minus one.
                For I = 0 To S1.Count - 1
                    If S1(I).IsActive(MyN) Then
                        datcount += 1

                        ReDim Preserve xGRID2(datcount), zGRID2(datcount)
                        ReDim Preserve xGRID(datcount), zGRID(datcount)

                        'place initial point
                        xGRID(datcount) = S1(I).X
                        'final point
                        xGRID2(datcount) = S1(I).X2
                        zGRID2(datcount) = S1(I).Z2
                        zGRID(datcount) = S1(I).Z
                    End If
                Next

                If datcount >= 0 Then

                    ' Despite the names, ZMAX and ZMIN come from the head X values, and ZMAX is
                    ' the largest head X.
                    ZMAX = Mod_Math.Array_FindMax(xGRID)
                    ZMIN = Mod_Math.Array_FindMin(xGRID)

                    ' A single active nail builds no line, and the final return reports True.
                    If datcount = 0 Then
                        'one nail
                        'not supporting user input
                    ElseIf datcount > 0 Then
                        ' TRUE MASS MODEL 
                        For Ival = 0 To datcount - 1
                            ' Exchange sort on end elevation, high to low, swapping all four
                            ' arrays together so each head stays paired with its end, which leaves
                            ' the lowest nail at index datcount.
                            For JJ = Ival + 1 To datcount
                                If zGRID2(Ival) < zGRID2(JJ) Then
                                    'sort by end elevation, high to low
                                    Call Mod_Math.SwapValues(zGRID2(Ival), zGRID2(JJ))
                                    Call Mod_Math.SwapValues(xGRID2(Ival), xGRID2(JJ))
                                    Call Mod_Math.SwapValues(xGRID(Ival), xGRID(JJ))
                                    Call Mod_Math.SwapValues(zGRID(Ival), zGRID(JJ))
                                End If
                            Next JJ
                        Next Ival

                        ' Picks the direction from the lowest nail: a head X at or beyond its end
                        ' X means the nails point toward decreasing X.
                        If xGRID(datcount) >= xGRID2(datcount) Then
                            ReDim Preserve L1.PT(1)
                            'account for slope faces, if nail is vertical make the face slightl
                            L1.PT(0).X = ZMAX
                            ' The first point sits at the largest head X, halfway between the
                            ' lowest nail's head and end elevations: a head at 10 and an end at 8
                            ' give 9.
                            L1.PT(0).Y = zGRID(datcount) - 0.5 * (zGRID(datcount) - zGRID2(datcount))

                            L1.PT(1).X = xGRID2(datcount)
                            L1.PT(1).Y = zGRID2(datcount)

                            KK = 1

                            ' Walks upward through the remaining nails and adds an end point only
                            ' when its X lies further in the nail direction than the last point
                            ' added. With the last X at 4, an end at 3 is added and one at 5 is
                            ' skipped.
                            For Ival = datcount - 1 To 0 Step -1
                                If xGRID2(Ival) < L1.PT(KK).X Then
                                    KK += 1
                                    ReDim Preserve L1.PT(KK)

                                    L1.PT(KK).X = xGRID2(Ival)
                                    L1.PT(KK).Y = zGRID2(Ival)
                                End If
                            Next

                            'avoid projection through tie back.
                            L1.ReverseIfRequired()
                        Else
                            ' In the other direction the line starts level, at the largest head X
                            ' and the lowest end elevation.
                            ReDim Preserve L1.PT(1)

                            L1.PT(0).X = ZMAX
                            L1.PT(0).Y = zGRID2(datcount)

                            L1.PT(1).X = xGRID2(datcount)
                            L1.PT(1).Y = zGRID2(datcount)

                            KK = 1

                            For Ival = datcount - 1 To 0 Step -1
                                ' This mirrors the loop above: only ends with a greater X than the
                                ' last point are added.
                                If xGRID2(Ival) > L1.PT(KK).X Then
                                    KK += 1
                                    ReDim Preserve L1.PT(KK)

                                    L1.PT(KK).X = xGRID2(Ival)
                                    L1.PT(KK).Y = zGRID2(Ival)
                                End If
                            Next
                        End If
                    End If


                End If

            Catch

            End Try

            ' True when fewer than two nails are active. After an exception with two or more nails
            ' it returns False, even if L1 is only partly built.
            Return datcount < 1


        End Function


        ''' <summary>
        ''' Returns True only when MyX lies between the first and last X of SoilNailMassLine and MyZ
        ''' is at or above the line there. A missing line, an empty point array or any runtime error
        ''' (through the handler label) returns False.
        ''' </summary>
        Public Function UseSoilMassParameters(ByRef MyX As Double, ByRef MyZ As Double) As Boolean

            'goal is to identify if LCpoint is within soil mass and if not then use it soil props based on X and Z of slope search points

            UseSoilMassParameters = False
            On Error GoTo hell
            If SoilNailMassLine Is Nothing Then Exit Function
            If SoilNailMassLine.PT Is Nothing Then Exit Function
            ' This range test passes nothing unless the line's first point has the smaller X.
            If MyX >= SoilNailMassLine.PT(0).X And MyX <= SoilNailMassLine.PT(SoilNailMassLine.PT.GetUpperBound(0)).X Then
                Dim ZZ As Double = SoilNailMassLine.Y_Surface(MyX)
                If MyZ >= ZZ Then Return True
            End If

            Exit Function
hell:
        End Function
        ''' <summary>
        ''' Iterates the trial factor IntBeta. Each pass finds Bishop normal forces, then the
        ''' resisting and driving moments, and compares their ratio with the trial. On a match the
        ''' factor is stored, and one more pass with it computes each slice's horizontal imbalance
        ''' before returning. Otherwise the trial moves halfway toward the ratio.
        ''' </summary>
        Public Sub Slope_Bishop(ByRef MyN As Int32, ByRef DS As DesignSection, ByRef S As SlidingSurface,
                                         ByRef SL As SlopeSearch, ByRef MyB As Boring,
                                         ByRef DR_Side As Int32, ByRef SLP As SlopePoint,
                                         ByRef y3D1 As Double, ByRef y3D2 As Double,
                                         ByRef MyU As Int32,
                                         ByRef MySoils As List(Of Soil),
                                         ByRef tempUserCode As General_SoilCode)

            Dim NAng As Double
            Dim T1 As Double
            Dim T2 As Double

            Dim LastSlice As Int32
            Dim tempDRIVEM As Double
            Dim ALOadj As Double
            Dim CosD() As Double
            Dim SinD() As Double
            Dim tanR() As Double
            Dim Ni As Int32
            Dim I As Int32
            Dim ii As Int32
            Dim IntBeta As Double
            Dim IntFS As Double
            Dim IntResM As Double
            Dim IntEndsM As Double
            Dim MobM As Double
            Dim SumOtM As Double
            Dim SumRY As Double
            Dim SumRX As Double
            Dim SUMS As Double
            Dim tempResM As Double

            Dim IterC As Boolean = False

            Dim SUM_Md() As Double
            Dim SUM_OTM() As Double
            Dim SOiltB() As Double
            Dim SUM_Mr() As Double
            Dim AL() As Double
            Dim AT() As Double
            Dim codeF As Double

            LastSlice = S.Slices.GetUpperBound(0)
            ALOadj = tempUserCode.S(0).F_LV

            ReDim CosD(LastSlice)
            ReDim SinD(LastSlice)
            ReDim tanR(LastSlice)

            ' Base-angle cosine and sine, tangent of FR, and each slice's SUM_FY are prepared
            ' once, because only the trial factor changes between passes.
            For Ni = 0 To LastSlice
                CosD(Ni) = Math.Cos(S.Slices(Ni).an)
                SinD(Ni) = Math.Sin(S.Slices(Ni).an)
                S.Slices(Ni).SetSumFy()
                tanR(Ni) = Math.Tan(S.Slices(Ni).FR)
            Next
            ' With DR_Side = 1 the sines are negated so the driving sense matches the sliding
            ' direction.
            If DR_Side = 1 Then
                For Ni = 0 To LastSlice
                    SinD(Ni) = -SinD(Ni)
                Next

            End If
            IntBeta = 1.0
            IntFS = 1.0
            ' These external wall and vertical-end moments are added on the resisting side, and
            ' the end moment is divided by the trial factor on each pass.
            IntResM = MexternalWalls
            IntEndsM = MexternalVerticalEndsRES

            IterC = False
            '=================================================================
            ReDim SUM_Md(LastSlice)
            ReDim SUM_OTM(LastSlice)
            ReDim SOiltB(LastSlice)
            ReDim SUM_Mr(LastSlice)
            ReDim AL(LastSlice)
            ReDim AT(LastSlice)

            'set code values equal to input tha maybe changing in LoadCases
            codeF = Math.Max(tempUserCode.S(0).F_Slope, 1.0)

            ' The outer loop runs nIter + 1 times, and each pass either converges or damps the
            ' trial.
            For ii = 0 To SL.nIter

                Do
                    MobM = 0.0
                    SumOtM = 0.0
                    SumRY = 0.0
                    SumRX = 0.0
                    S.SUM_DE = 0

                    ' Bishop normal N = (SUM_FY - cL·sin/(F·β)) / (cos + tanφ·sin/(F·β)), clipped
                    ' at zero. With SUM_FY 100, cL 10, sin 0.5, cos 0.866, tanφ 0.577 and F·β 1, N
                    ' = 95 / 1.155 ≈ 82.3.
                    For I = 0 To LastSlice
                        'bishop
                        AL(I) = CosD(I) + tanR(I) * SinD(I) / (codeF * IntBeta)
                        '
                        S.Slices(I).N = (S.Slices(I).SUM_FY - S.Slices(I).c * S.Slices(I).L * SinD(I) / (codeF * IntBeta)) / (CosD(I) + tanR(I) * SinD(I) / (codeF * IntBeta))
                        '
                        S.Slices(I).N = Math.Max(S.Slices(I).N, 0.0)

                        SOiltB(I) = S.Slices(I).N
                        SUM_Mr(I) = S.Slices(I).SUM_FY
                        Dim SliceOTM As Double = S.Slices(I).SUM_FY + S.Slices(I).UbF * CosD(I) - (S.Slices(I).UtF + S.Slices(I).uTwave) * Math.Cos(S.Slices(I).aT)

                        ' The slice's driving moment is its arm R times sin times SUM_FY.
                        tempDRIVEM = S.Slices(I).R * SinD(I) * S.Slices(I).SUM_FY
                        ' Available shear is cL + N·tanφ, and tB holds it divided by the code
                        ' factor and the trial factor.
                        AT(I) = S.Slices(I).c * S.Slices(I).L + S.Slices(I).N * tanR(I)
                        S.Slices(I).tB = AT(I) / (tempUserCode.S(0).F_Slope * IntBeta)

                        ' The resisting moment adds R times the available shear, plus tieback
                        ' shear projected by cos times R.
                        MobM = MobM + (0.0 * NAng) + (S.Slices(I).R * AT(I)) + (S.Slices(I).tBtiebacks * CosD(I) * S.Slices(I).R)
                        SumOtM += tempDRIVEM
                    Next

                    ' IterC is set only after convergence, so this branch runs on the pass that
                    ' uses the converged factor and then leaves with FSrot already stored.
                    If IterC Then
                        '============================
                        S.SUM_DE = 0
                        For I = 0 To LastSlice
                            'remember ER and Twater arent used in calculating imbalance
                            S.Slices(I).DELTA_FEx = ((S.Slices(I).FEQ_X + S.Slices(I).TL + S.Slices(I).ULF - S.Slices(I).URF - S.Slices(I).TR +
                                                 (DR_Side * S.Slices(I).tB * CosD(I)) -
                                                 (DR_Side * (S.Slices(I).UbF + S.Slices(I).N) * SinD(I)) +
                                                 (DR_Side * (S.Slices(I).UtF + S.Slices(I).uTwave) * Math.Sin(S.Slices(I).aT)) + S.Slices(I).QsurX)) * DR_Side + S.Slices(I).FsupX
                            S.SUM_DE += S.Slices(I).DELTA_FEx
                        Next

                        Exit Sub
                        '==============================================

                    End If

                    ' Driving moment is the absolute slice sum plus the external load and
                    ' earthquake moments.
                    SUMS = Math.Abs(SumOtM) + S.MexternalLOADS + S.MexternalEQK
                    tempResM = MobM + S.MexternalSupports + IntResM + IntEndsM / IntBeta
                    Try
                        IntFS = tempResM / SUMS
                    Catch
                    End Try


                    ' Converged when the ratio lies within ±TOL of the trial, so a trial of 1.20
                    ' with TOL 0.01 accepts 1.188 to 1.212.
                    If IntFS >= IntBeta * (1.0 - SL.TOL) And
                                 IntFS <= IntBeta * (1.0 + SL.TOL) Then

                        'GET FACTOR OF SAFETY WITH CORRECTED MOMENTS
                        IntFS = tempResM / SUMS
                        S.FSrot = IntFS
                        S.FSrotExists = True
                        S.MdriveALL = SUMS
                        S.MresistALL = tempResM
                        IterC = True

                        S.Slices(0).TL = T1 / IntBeta
                        S.Slices(LastSlice).TR = T2 / IntBeta

                        'run the slices once more with the converged factor
                        IntBeta = IntFS
                    Else
                        Exit Do
                    End If
                Loop

                Try
                    ' Damped update halfway toward the computed ratio: a trial of 1.0 with a ratio
                    ' of 1.4 gives 1.2.
                    IntFS = IntBeta + (IntFS - IntBeta) / 2
                Catch
                End Try

                IntBeta = IntFS
            Next
            'IF WE GET HERE THEN MODEL NEVER ITERATED
            S.FSrotExists = False
            S.FSrot = IntBeta

        End Sub
        ''' <summary>
        ''' Returns the water moment at the end slice in the sliding direction: the right water
        ''' force URF of the last slice when DR_SIde &gt; 0, else the left force ULF of the first
        ''' slice. The force is clipped at zero and multiplied by the height from its water
        ''' elevation up to SLP.Y, so URF 20 with SLP.Y 15 and YWR_EL 5 gives 200.
        ''' </summary>
        Public Function Slope_FirstSliceWaterMoment(ByRef SL As SlidingSurface, ByRef SLP As SlopePoint, ByRef DR_SIde As Int32) As Double
            Dim sliceindex As Int32
            Dim MyNumber As Double
            Dim WBOXW As Double
            Dim WBOXlever As Double

            If DR_SIde > 0 Then
                sliceindex = SL.Slices.GetUpperBound(0)
                WBOXlever = SLP.Y - SL.Slices(sliceindex).YWR_EL
                WBOXW = System.Math.Max(SL.Slices(sliceindex).URF, 0.0)

            Else
                sliceindex = 0
                WBOXlever = SLP.Y - SL.Slices(sliceindex).YWL_EL
                WBOXW = System.Math.Max(SL.Slices(sliceindex).ULF, 0.0)

            End If

            MyNumber = WBOXW * WBOXlever


            Slope_FirstSliceWaterMoment = MyNumber

        End Function

        ''' <summary>
        ''' Returns the summed absolute resisting moment about SLP from each active nail's mobilized
        ''' tension and, where enabled, its shear. It sets NailsAreInteresectedB when any tension is
        ''' positive and returns 0 for Winkler searches or when there are no nails.
        ''' </summary>
        Public Function Bishop_PlaceSoilNailFxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection,
                                                                          ByRef MyN As Int32, ByRef tempUserCode As General_SoilCode,
                                                                          ByRef MySoils As List(Of Soil),
                                                                          ByRef MyB As Boring,
                                                                          ByRef SL As SlopeSearch,
                                                                           ByRef SLP As SlopePoint, ByRef MOB_FACTOR As Double,
                                                                            ByRef NailsAreInteresectedB As Boolean, ByRef P3 As Project3D_Deep) As Double

            Dim RESM As Double
            Dim Ang As Double
            Dim Ang2 As Double
            Dim ReinforceF As Double
            Dim ShearF As Double
            Dim lastslice As Int32
            Dim MrfCounter As Int32

            Dim SUB_Ni As Double
            Dim SUB_Ti As Double
            Dim SUB_Xi As Double
            Dim SUB_Zi As Double

            NailsAreInteresectedB = False
            If DS.SoilNails.Count = 0 Then Exit Function
            Dim MyTieF As Double = 1.0
            If SL.SUP_Type = eTypeOfBearingSupport.LimitEquilibriumWinkler Then
                Exit Function
            End If

            Try
                Dim MynailIndex As Int32
                For MynailIndex = 0 To DS.SoilNails.Count - 1
                    If DS.SoilNails(MynailIndex).XintShearMAX Is Nothing Then
                        'initialize
                        ReDim DS.SoilNails(MynailIndex).XintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(MynailIndex).ZintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(MynailIndex).IintShearMAX(DS.GetNumberOfStages)
                    End If

                    If DS.SoilNails(MynailIndex).IsActive(MyN) Then
                        Dim MYint As Integer = -1
                        ReinforceF = DS.SoilNails(MynailIndex).CAP_SoilNail_Tension(MyN, DS.SoilNails(MynailIndex), S, MyB,
                                                                                   P3.Tiebacks,
                                                                                   SUB_Ni, SUB_Ti,
                                                                                   DR_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, SUB_Xi, SUB_Zi, lastslice, MrfCounter, MYint)

                        ' Unlike reinforcements, the stored force, FxMAX and the shear below all
                        ' include MOB_FACTOR.
                        ReinforceF *= MOB_FACTOR
                        S.NailForces(MynailIndex) = ReinforceF
                        S.NailXint(MynailIndex) = SUB_Xi
                        S.NailZint(MynailIndex) = SUB_Zi
                        S.NailIint(MynailIndex) = MYint

                        ' Keeps the running stage maximum, and its location below is updated only
                        ' when this surface sets it.
                        DS.SoilNails(MynailIndex).FxMAX(MyN) = Math.Max(ReinforceF, DS.SoilNails(MynailIndex).FxMAX(MyN))

                        If ReinforceF > 0.0 Then
                            NailsAreInteresectedB = True
                            If DS.SoilNails(MynailIndex).FxMAX(MyN) = ReinforceF Then
                                'running max
                                DS.SoilNails(MynailIndex).XintShearMAX(MyN) = SUB_Xi
                                DS.SoilNails(MynailIndex).ZintShearMAX(MyN) = SUB_Zi
                                DS.SoilNails(MynailIndex).IintShearMAX(MyN) = MYint
                            End If

                            ReinforceF /= DS.SoilNails(MynailIndex).S
                            Ang = DS.SoilNails(MynailIndex).Angle * Math.PI / 180.0
                            ' Horizontal component times vertical lever: 40 at spacing 2 gives 20,
                            ' and at 15° with a lever of 6 that is 20 × 0.966 × 6 ≈ 115.9.
                            RESM = ReinforceF * Math.Cos(Ang) * (SLP.Y - SUB_Zi)
                            ' Absolute values are summed, so no nail can reduce the total.
                            Bishop_PlaceSoilNailFxFyMXY += Math.Abs(RESM)

                            ' Shear needs a valid intersection index and the nail's IncludeShear
                            ' flag.
                            If MYint >= 0 And DS.SoilNails(MynailIndex).IncludeShear = True Then
                                'now we get the shear strength of the plate
                                'WE ARE GETTING THE SHEAR FOR MOBILIZED FORCE OF TENSION NOT EH TENSION CAPACITY OF THE NAIL

                                ShearF = DS.SoilNails(MynailIndex).CAP_SoilNail_GEO_Shear(MyN, DS.SoilNails(MynailIndex),
                                                                                      ReinforceF,
                                                                                      P3.Tiebacks,
                                                                                      DR_Side, MySoils,
                                                                                      tempUserCode, DS.MyInfo,
                                                                                      SUB_Xi, SUB_Zi, MYint,
                                                                                      0.0, True, True,
                                                                                      NailTC, MynailIndex)

                                ShearF *= MOB_FACTOR
                                NailT(MynailIndex) = ShearF
                                ' T keeps, for each intersection index and stage, the largest
                                ' shear seen.
                                DS.SoilNails(MynailIndex).T(MYint, MyN) = Math.Max(ShearF, DS.SoilNails(MynailIndex).T(MYint, MyN))
                                If ShearF > 0.0 Then

                                    ShearF /= DS.SoilNails(MynailIndex).S
                                    ' The shear direction is the nail angle turned a quarter turn
                                    ' by DR_Side, and its moment uses the horizontal lever SLP.X -
                                    ' SUB_Xi.
                                    Ang2 = Ang + DR_Side * Math.PI / 2.0
                                    RESM = ShearF * Math.Cos(Ang2) * (SLP.X - SUB_Xi)
                                    Bishop_PlaceSoilNailFxFyMXY += Math.Abs(RESM)
                                End If
                            End If
                        End If

                    End If
                Next
            Catch ex As Exception
            End Try
            Exit Function
        End Function

    End Class

End Module
End Namespace
