' Computes a basal-stability factor of safety for one wall at one stage and returns it. The
' excavation depth H is the drop between the ground surfaces on either side of the wall. It
' collects cohesion, friction angle and elevation for the soil from subgrade down to H below it,
' first at the wall's nodes and then, if the wall is shorter than that, at steps below the wall.
' These values are averaged into one equivalent shear strength. That strength is divided by the
' vertical stress plus surcharge on the retained side. It also fills the ByRef outputs Dbase and
' tempECHO and, when OptRecordXML is set, writes each step to MyXML.
Namespace DEEPEX2014
Partial Module MOD_BasalFS

    ''<summary> Basal Stablity for shear strength and cantilever overturning stresses </summary>
    Public Function Calculate_BasalFSIndex_Basic(ByRef MyN As Integer,
                                               ByRef MyW As WallResults,
                                               ByVal MyB As Boring,
                                               ByRef ST As Stage,
                                               ByRef STF As Stage,
                                               ByRef MyGWT As GroundWaterStageData,
                                               ByRef MyI As ProjectInformation,
                                               ByRef MySoils As List(Of Soil),
                                               ByRef tempUserCode As General_SoilCode,
                                               ByRef DS As DesignSection,
                                               ByRef Dbase As Double,
                                               ByRef UseCustomLineMode As Boolean,
                                               ByRef tempECHO As String,
                                               ByRef MySpaceS As String,
                                               ByRef OptRecordXML As Boolean,
                                               ByRef MyXML As MyXML_Result,
                                               ByRef Winst As WallInstance,
                                               ByRef P3 As Project3D_Deep) As Double

        'arg.0 = MyN
        'Arg.1 = MyW               ''Wall # calculations
        'Arg.2 = MyB               ''Boring data
        'Arg.3 = ST                ''Stage Data
        'Arg.4 = STF               ''Stage Data final
        'Arg.5 = MyGWT             ''Ground water data
        'Arg.6 = MyI               ''Project Information Info
        'Arg.7 = MySoils           ''Library of Soils
        'Arg.8 = tempUserCode      ''Soil code
        'Arg.9 = DS                ''Design Section info
        'Arg.10 = Dbase
        'Arg.11 = UseCustomLineMode
        'Arg.12 = tempECHO
        'Arg.13 = MySpaceS
        'Arg.14 = OptRecordXML     ''XML select
        'Arg.15 == MyXML           ''XML object
        'Arg.16 = Winst            ''Wall instance
        'Arg.17 = P3

        Dim tempFS As Double = -1D  '' Check FS of critical soil layer at the subgrave depth

        ' Only the excavation branch below sets this. It stays +1 when both surfaces are at the
        ' same elevation, but that case skips the whole calculation.
        Dim tempXY As Integer = 1   ''(-1) if right side is excavation, (+1) if left side is excavation

        ' These three arrays run in parallel with index 0 to Kmax: cohesion, friction angle in
        ' radians, and elevation of each sampled level. They grow with ReDim Preserve, so they
        ' stay Nothing until the first level is stored, and the rock checks test for that.
        Dim XTb() As Double
        Dim FRb() As Double
        Dim YYb() As Double
        Dim T1 As Double, T2 As Double, T3 As Double
        Dim TZ As Integer
        Dim Kmax As Integer = -1 ''Number of total layers of consideration

        Dim TH_min As Double
        Dim TH_max As Double

        Dim dz As Double
        Dim Sv As Double
        Dim Pwater As Double
        Dim H As Double

        Dim tempSoil As New Soil(False)

        Dim TempQsurY As Double
        Dim tempSv3 As Double

        Dim GSFNsur As SlopePoint
        Dim GSFNsub As SlopePoint

        ' In custom line mode the layer lines first build an equivalent boring at the wall x. The
        ' SoilAt_XYZ calls below then read that boring.
        If UseCustomLineMode = True Then
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)
        End If


        Dim tempLR As Integer
        Dim tempELwL As Double, tempELwR As Double
        ' Fills the left and right water elevations at the wall x. The SVE calls below use them as
        ' the water level for each side.
        ST.GetLeftRightWaterElev(tempELwL, tempELwR, MyW.RES.x)
        tempLR = ST.SurfaceL.GetUpperBound(0)

        Dim tempELjST As Double
        Dim tempELrST As Double
        Dim tempDexc As Double
        Dim dHexc As Double
        ' SurfaceL's last point and SurfaceR's first point are the ground points next to the wall.
        ' For example, with left 10 and right 4, the higher is 10, the lower is 4 and tempDexc =
        ' 6.
        tempELjST = Math.Max(ST.SurfaceL(tempLR).Y, ST.SurfaceR(0).Y)
        tempELrST = Math.Min(ST.SurfaceL(tempLR).Y, ST.SurfaceR(0).Y)
        tempDexc = tempELjST - tempELrST

        ' With zero or negative relief there is no excavation, and the Else branch near the end
        ' sets FS to 1000.
        If (tempDexc > 0) Then

            If ST.SurfaceL(tempLR).Y > ST.SurfaceR(0).Y Then
                tempXY = -1
            ElseIf ST.SurfaceL(tempLR).Y < ST.SurfaceR(0).Y Then
                tempXY = 1
            End If

            If OptRecordXML = True Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Evaluate basal stability for stage " & ST.Name)
                MyXML.Add_SimpleEqual("H", "exc", Math.Round(tempDexc, 3), MyI.UnitL & " excavation depth.")
                MyXML.Add_SimpleText("Examine soil layers from excavation subgrade to botom of wall, but limit to Hexc below.")


            End If

            ' Without soil zones, the soil type is read at the wall x. Strengths come from one
            ' side's per-node arrays: SpLI when tempXY <= 0, SpRI otherwise.
            If DS.SoilZones.Count = 0 Then
                ''2. Get Layer properites from subgrade to base elevation
                For i As Integer = MyW.RES.iExc(MyN) To MyW.Nd
                    ' Depth below subgrade of node i. It is 0 on the first pass, because the loop
                    ' starts at the subgrade node iExc(MyN).
                    dHexc = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i)

                    tempSoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i),
                                            ST, MyB, Winst, MySoils, tempUserCode,
                                            False, DS, False, False, False, P3.Slabs, P3, 0.0)

                    ' Soil type 5 is the type the XML text reports as rock. Any other type adds
                    ' node i as a new level.
                    If (tempSoil.SoilType <> 5) Then

                        Kmax = Kmax + 1
                        ReDim Preserve XTb(Kmax)
                        ReDim Preserve YYb(Kmax)
                        ReDim Preserve FRb(Kmax)
                        If tempXY <= 0 Then
                            XTb(Kmax) = MyW.SpLI(i).c(MyN)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                            FRb(Kmax) = MyW.SpLI(i).Fr(MyN)  ''Radians
                        Else
                            XTb(Kmax) = MyW.SpRI(i).c(MyN)
                            FRb(Kmax) = MyW.SpRI(i).Fr(MyN)
                        End If
                        YYb(Kmax) = MyW.RES.EL(i)
                    Else

                        ' If type 5 appears right at subgrade, nothing has been stored yet. FS is
                        ' then fixed at 1000 and all remaining steps are skipped.
                        If dHexc = 0 Then
                            If XTb Is Nothing Then
                                tempFS = 1000
                                If OptRecordXML = True Then
                                    MyXML.Add_SimpleEqual("Rock layer encountered at excavation subgrade, FS",
                                                            "basal", "1000", " basal stability not applicable.")

                                End If
                                GoTo L1A ''Exit if bottom layer is not soil
                            End If
                        Else
                            ' If type 5 appears below subgrade, that node is still stored as the
                            ' last level before the loop stops.
                            Kmax = Kmax + 1
                            ReDim Preserve XTb(Kmax)
                            ReDim Preserve YYb(Kmax)
                            ReDim Preserve FRb(Kmax)
                            If tempXY <= 0 Then
                                XTb(Kmax) = MyW.SpLI(i).c(MyN)   ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                                FRb(Kmax) = MyW.SpLI(i).Fr(MyN)  ''Radians
                            Else
                                XTb(Kmax) = MyW.SpRI(i).c(MyN)
                                FRb(Kmax) = MyW.SpRI(i).Fr(MyN)
                            End If
                            YYb(Kmax) = MyW.RES.EL(i)
                        End If
                        Exit For
                    End If

                    ' Stops once the node is at least H below subgrade. For example, with H = 6
                    ' and nodes every 0.5, that happens at the thirteenth node.
                    If dHexc >= tempDexc Then
                        Exit For
                    End If
                Next i
            Else

                ' With soil zones the same collection runs, but with two changes. When the left
                ' side is excavated, the soil type is read at the right surface's first x. The
                ' stored c and friction angle are the mean of the left and right arrays.
                For i As Integer = MyW.RES.iExc(MyN) To MyW.Nd
                    dHexc = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i)

                    If tempXY > 0 Then
                        tempSoil = SoilAt_XYZ(MyN, ST.SurfaceR(0).X, MyW.RES.EL(i),
                                                ST, MyB, Winst, MySoils, tempUserCode,
                                                False, DS, False, False, False, P3.Slabs, P3, 0.0)
                    Else
                        tempSoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i),
                            ST, MyB, Winst, MySoils, tempUserCode,
                            False, DS, False, False, False, P3.Slabs, P3, 0.0)
                    End If

                    If (tempSoil.SoilType <> 5) Then

                        Kmax = Kmax + 1
                        ReDim Preserve XTb(Kmax)
                        ReDim Preserve YYb(Kmax)
                        ReDim Preserve FRb(Kmax)

                        XTb(Kmax) = 0.5 * (MyW.SpLI(i).c(MyN) + MyW.SpRI(i).c(MyN))  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                        FRb(Kmax) = 0.5 * (MyW.SpLI(i).Fr(MyN) + MyW.SpRI(i).Fr(MyN))      ''Radians
                        YYb(Kmax) = MyW.RES.EL(i)

                    Else

                        If dHexc = 0 Then
                            If XTb Is Nothing Then
                                tempFS = 1000
                                If OptRecordXML = True Then
                                    MyXML.Add_SimpleEqual("Rock layer encountered at excavation subgrade, FS",
                                                                   "basal", "1000", " basal stability not applicable.")

                                End If
                                GoTo L1A ''Exit if bottom layer is not soil
                            End If
                        Else
                            Kmax = Kmax + 1
                            ReDim Preserve XTb(Kmax)
                            ReDim Preserve YYb(Kmax)
                            ReDim Preserve FRb(Kmax)
                            XTb(Kmax) = 0.5 * (MyW.SpLI(i).c(MyN) + MyW.SpRI(i).c(MyN))  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                            FRb(Kmax) = 0.5 * (MyW.SpLI(i).Fr(MyN) + MyW.SpRI(i).Fr(MyN))  ''Radians
                            YYb(Kmax) = MyW.RES.EL(i)
                        End If
                        Exit For
                    End If

                    If dHexc >= tempDexc Then
                        Exit For
                    End If
                Next i
            End If


            ' Dbase is a ByRef output. This early assignment is the value left if the extension
            ' loop below exits through L1A.
            Dbase = dHexc
            ''2b. IF Dbase < tempDexc, Then get Layer properties for up to H distance 
            If dHexc < tempDexc Then
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Investigate soils for basal stability within H below the excavation subgrade:")
                End If
                ' The step size for sampling below the wall toe is the spacing of the last two
                ' wall nodes, rounded to 5 decimals. For example, EL(Nd-1) = 2.0 and EL(Nd) = 1.5
                ' give dz = 0.5.
                dz = MyW.RES.EL(MyW.Nd - 1) - MyW.RES.EL(MyW.Nd)
                dz = Math.Round(dz, 5)
                Do While (dHexc < tempDexc)
                    ' If the spacing is zero or negative, the loop would never advance. The
                    ' function then returns with tempFS still at its initial -1.
                    If dz <= 0 Then
                        GoTo L1A
                    End If

                    dHexc = dHexc + dz
                    ' H is an elevation: subgrade node elevation minus depth below subgrade,
                    ' e.g. EL(iExc)=6, dHexc=5 gives H=1.
                    H = MyW.RES.EL(MyW.RES.iExc(MyN)) - dHexc

                    ' Below the wall there are no per-node arrays, so c and the friction angle
                    ' come straight from the Soil object. Each is converted here to the units of
                    ' the wall-node values.
                    tempSoil = SoilAt_XYZ(MyN, MyW.RES.x, H, ST, MyB, Winst, MySoils, tempUserCode,
                                          False, DS, False, False, False, P3.Slabs, P3, 0.0)

                    If (tempSoil.SoilType <> 5) Then
                        Kmax = Kmax + 1
                        ReDim Preserve XTb(Kmax)
                        ReDim Preserve YYb(Kmax)
                        ReDim Preserve FRb(Kmax)
                        ' Unit system 1 divides c by 1000, with N/m2 to kN/m2 as the code notes.
                        ' Systems 2 and above scale c by the project factor ConvC.
                        Select Case MyI.UnitSystem
                            Case 1
                                XTb(Kmax) = tempSoil.c / 1000 ''N/m2 to kN/m2
                            Case Is >= 2
                                XTb(Kmax) = tempSoil.c * MyI.ConvC  ''lb/ft2 to Ib/in2 or tsf to ksf
                        End Select
                        FRb(Kmax) = tempSoil.FR * Math.PI / 180  ''Radians
                        YYb(Kmax) = H
                    Else
                        ' A type 5 soil below the toe ends sampling without storing that level.
                        ' The jump also skips the dz step-back below.
                        GoTo L2
                    End If
                Loop
                ' The loop exits one step past H, so this steps dHexc back by one dz before it is
                ' reported as Dbase.
                dHexc = dHexc - dz
            End If
L2:
            Dbase = dHexc

            ' TH_min and TH_max are the wall's left and right x extents. For a wall with a drawn
            ' outline they are the min and max outline X, otherwise X and X + W. They are where
            ' the two sides' vertical stresses are sampled.
            If Winst.UseRT_Wall Then
                TH_min = Mod_Math.Array_FindMin(DS.Staging(MOD_DrawDeepEX2D.nWINDEX).RT_Wal.X)
            Else
                TH_min = Winst.X
            End If

            If Winst.UseRT_Wall Then
                TH_max = Mod_Math.Array_FindMax(DS.Staging(MOD_DrawDeepEX2D.nWINDEX).RT_Wal.X)
            Else
                TH_max = Winst.X + Winst.W
            End If

            Dim tempHH1 As Double
            Dim tempFR1 As Double
            Dim tempX1 As Double
            Dim ShearFILL As Double

            ' Kmax is -1 only if no level was stored. With the loop structure above, that means
            ' tempDexc was positive but nothing was collected.
            If Kmax >= 0 Then
                tempHH1 = 0
                tempFR1 = 0
                tempX1 = 0

                ' With more than one level, index 0 (the subgrade node itself) is left out of the
                ' average. With one level, that level is used alone.
                If Kmax = 0 Then
                    TZ = 0
                Else
                    TZ = 1
                End If

                If Winst.WallIsInclined = False Then
                    For i As Integer = TZ To Kmax
                        tempHH1 = tempHH1 + XTb(i)
                        tempX1 = MODwater.Water_UatXYZ(MyN, MyGWT, Winst, ST, STF, TH_min, YYb(i), 0.0, MyI.UnitSystem, MyI, DS, MyW, P3)
                        Sv = SVE(P3.Slabs, MyN, TH_min, YYb(i), tempELwL, tempX1, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                        ' Each side adds half of its effective vertical stress times tan(phi), so
                        ' each level gets the mean frictional strength of the two sides. Its
                        ' cohesion is added once.
                        tempFR1 = tempFR1 + 0.5 * Sv * Math.Tan(FRb(i))

                        tempX1 = MODwater.Water_UatXYZ(MyN, MyGWT, Winst, ST, STF, TH_max, YYb(i), 0.0, MyI.UnitSystem, MyI, DS, MyW, P3)
                        Sv = SVE(P3.Slabs, MyN, TH_max, YYb(i), tempELwR, tempX1, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                        tempFR1 = tempFR1 + 0.5 * Sv * Math.Tan(FRb(i))
                    Next i
                Else
                    ' For an inclined wall, the sampling x positions are moved out by the wall's
                    ' horizontal offset over the height from the ground surface down to
                    ' WallBottomActive. A positive BetaWall moves the right position. A negative
                    ' BetaWall moves the left position, using |BetaWall|.
                    Dim tempShiftLeft As Double
                    Dim tempShiftRight As Double
                    ' Both tempXY branches compute the same positions, so the choice of side here
                    ' does not change the result.
                    If tempXY > 0 Then 'x- is excavation side
                        If Winst.BetaWall >= 0 Then
                            tempShiftLeft = Math.Min(Winst.X, ST.GetSurfaceELleftX)
                            tempShiftRight = ST.SurfaceR(0).X + (ST.SurfaceR(0).Y - ST.WallBottomActive) * Math.Tan(Mod_Math.RAD(Winst.BetaWall))
                        Else
                            tempShiftLeft = Math.Min(Winst.X, ST.GetSurfaceELleftX) - (ST.GetSurfaceELleft - ST.WallBottomActive) * Math.Tan(Math.Abs(Mod_Math.RAD(Winst.BetaWall)))
                            tempShiftRight = ST.SurfaceR(0).X
                        End If
                    Else
                        If Winst.BetaWall >= 0 Then
                            tempShiftLeft = Math.Min(Winst.X, ST.GetSurfaceELleftX)
                            tempShiftRight = ST.SurfaceR(0).X + (ST.SurfaceR(0).Y - ST.WallBottomActive) * Math.Tan(Mod_Math.RAD(Winst.BetaWall))
                        Else
                            tempShiftLeft = Math.Min(Winst.X, ST.GetSurfaceELleftX) - (ST.GetSurfaceELleft - ST.WallBottomActive) * Math.Tan(Math.Abs(Mod_Math.RAD(Winst.BetaWall)))
                            tempShiftRight = ST.SurfaceR(0).X
                        End If
                    End If

                    For i As Integer = TZ To Kmax
                        tempHH1 = tempHH1 + XTb(i)
                        tempX1 = MODwater.Water_UatXYZ(MyN, MyGWT, Winst, ST, STF, tempShiftLeft, YYb(i), 0.0, MyI.UnitSystem, MyI, DS, MyW, P3)
                        Sv = SVE(P3.Slabs, MyN, tempShiftLeft, YYb(i), tempELwL, tempX1, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                        tempFR1 = tempFR1 + 0.5 * Sv * Math.Tan(FRb(i))

                        tempX1 = MODwater.Water_UatXYZ(MyN, MyGWT, Winst, ST, STF, tempShiftRight, YYb(i), 0.0, MyI.UnitSystem, MyI, DS, MyW, P3)
                        Sv = SVE(P3.Slabs, MyN, tempShiftRight, YYb(i), tempELwR, tempX1, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                        tempFR1 = tempFR1 + 0.5 * Sv * Math.Tan(FRb(i))
                    Next i
                End If

                ''Find average strength over zone of interest
                ShearFILL = (tempHH1 + tempFR1) / (Kmax + 1 - TZ)
            Else
                ' This branch is reached only with Kmax = -1, and the check below then replaces
                ' this value with 1000. ShearFILL stays 0 for the XML line.
                tempFS = 0
            End If

            If OptRecordXML = True Then
                MyXML.Add_SimpleText("Average shear and frictional strengths over depth of interest.")
                MyXML.Add_ThreeParameterMerge("Equivalent undrained shear strength based on S", "u.ave", "(c or S", "u", "", ") + ", "",
                                              GREEK_Sigma, "v.eff", "", "", "tan(" & GREEK_PHI & ")", "", "", "",
                                              Math.Round(ShearFILL, 3), MyI.UnitS)

            End If

            ' FS is 1000 when no soil level was stored.
            If Kmax = -1 Then
                tempFS = 1000 ''No soil encountered
            Else
                Dim tempHmax As Double
                Dim tempHmin As Double

                ''Special case for basal overturning at wall
                Dim Slice_1 As New SlidingSurface

                ' The right side is the excavation here, so the surcharge strip is on the left. It
                ' runs from 0.7H behind the wall to the wall, with its base at the active wall
                ' bottom.
                If tempXY = -1 Then
                    ReDim Slice_1.Slices(0)
                    Slice_1.Slices(0) = New SlopeSlice(0)

                    Slice_1.SetOutOfPlane3Dlimits(MyN, Winst, DS, DS.SlopeSR(0), P3)
                    tempHmin = Slice_1.YlimMIN
                    tempHmax = Slice_1.YlimMax

                    Slice_1.Slices(0).Xs1 = MyW.RES.x - 0.7 * tempDexc
                    Slice_1.Slices(0).Xs2 = MyW.RES.x

                    Slice_1.Slices(0).ZT1 = Y_SurfaceGeneral(MyN, Slice_1.Slices(0).Xs1, DS, P3)
                    Slice_1.Slices(0).ZT2 = Y_SurfaceGeneral(MyN, Slice_1.Slices(0).Xs2, DS, P3)

                    Slice_1.Slices(0).Zs1 = ST.WallBottomActive
                    Slice_1.Slices(0).Zs2 = ST.WallBottomActive

                    ' Qy_Slice fills the slice's total surface load QsurY. Dividing by the strip
                    ' width 0.7H turns it into an average pressure. For example, QsurY = 42 over
                    ' 0.7 × 6 = 4.2 gives 10.
                    Slice_1.Qy_Slice(MyN, tempHmin, tempHmax, Slice_1, DS.SlopeSR(0), DS, tempUserCode, ST.DR_Side, 0, False, 1.0, False, GSFNsur, P3)
                    TempQsurY = Slice_1.Slices(0).QsurY / (0.7 * tempDexc)

                    ' Total vertical stress is sampled at the top stored level YYb(0) at three
                    ' points: the wall, 0.5H behind it and H behind it. The pore pressure passed
                    ' in is 0.0.
                    T1 = SVE(P3.Slabs, MyN, MyW.RES.x, YYb(0), tempELwL, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)   ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    T2 = SVE(P3.Slabs, MyN, MyW.RES.x - 0.5 * Math.Abs(tempDexc), YYb(0), tempELwL, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)   ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    T3 = SVE(P3.Slabs, MyN, MyW.RES.x - Math.Abs(tempDexc), YYb(0), tempELwL, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)   ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    ' Pore pressure and effective vertical stress at the subgrade node are taken
                    ' from the excavation side (the right-side arrays here).
                    Pwater = MyW.WpresR(MyW.RES.iExc(MyN), MyN)
                    Sv = MyW.SvR(MyW.RES.iExc(MyN), MyN)
                ElseIf tempXY = 1 Then
                    ReDim Slice_1.Slices(0)
                    Slice_1.Slices(0) = New SlopeSlice(0)

                    Slice_1.SetOutOfPlane3Dlimits(MyN, Winst, DS, DS.SlopeSR(0), P3)
                    tempHmin = Slice_1.YlimMIN
                    tempHmax = Slice_1.YlimMax

                    ' This is the mirror case with the left side excavated. The strip starts at
                    ' the right surface's first x and extends 0.7H to the right. The stresses are
                    ' sampled from the wall's right edge X + W outward.
                    Slice_1.Slices(0).Xs1 = ST.SurfaceR(0).X
                    Slice_1.Slices(0).Xs2 = ST.SurfaceR(0).X + 0.7 * tempDexc

                    Slice_1.Slices(0).ZT1 = Y_SurfaceGeneral(MyN, Slice_1.Slices(0).Xs1, DS, P3)
                    Slice_1.Slices(0).ZT2 = Y_SurfaceGeneral(MyN, Slice_1.Slices(0).Xs2, DS, P3)

                    Slice_1.Slices(0).Zs1 = ST.WallBottomActive
                    Slice_1.Slices(0).Zs2 = ST.WallBottomActive

                    Slice_1.Qy_Slice(MyN, tempHmin, tempHmax, Slice_1, DS.SlopeSR(0), DS, tempUserCode, ST.DR_Side, 0, False, 1.0, False, GSFNsub, P3)
                    TempQsurY = Slice_1.Slices(0).QsurY / (0.7 * tempDexc)

                    T1 = SVE(P3.Slabs, MyN, Winst.X + Winst.W, YYb(0), tempELwR, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    T2 = SVE(P3.Slabs, MyN, Winst.X + Winst.W + 0.5 * Math.Abs(tempDexc), YYb(0), tempELwR, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    T3 = SVE(P3.Slabs, MyN, Winst.X + Winst.W + Math.Abs(tempDexc), YYb(0), tempELwR, 0.0, ST, MyB, Winst, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)  ''unit=2: N/m2 or N/m, =3: lb/ft2 or lb/ft
                    ' The excavation side is now the left, so the left-side arrays are used.
                    Pwater = MyW.WpresL(MyW.RES.iExc(MyN), MyN)
                    Sv = MyW.SvL(MyW.RES.iExc(MyN), MyN)
                End If

                ' The three samples are averaged equally. For example, 100, 110 and 120 give 110.
                tempSv3 = (T1 + T2 + T3) / 3
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Calculate total vertical stress at wall, 0.5 H, and H distances behind wall:")
                    MyXML.Add_SimpleEqual(GREEK_Sigma, "vt_wall", Math.Round(T1, 3), MyI.UnitS)
                    MyXML.Add_SimpleEqual(GREEK_Sigma, "vt_0.5H", Math.Round(T2, 3), MyI.UnitS)
                    MyXML.Add_SimpleEqual(GREEK_Sigma, "vt_1.0H", Math.Round(T3, 3), MyI.UnitS)
                    MyXML.Add_SimpleEqual(GREEK_Sigma, "vt_Average", Math.Round(tempSv3, 3), MyI.UnitS)
                    MyXML.Add_SimpleEqual("Surcharge q", "sur.ave", Math.Round(TempQsurY, 3), MyI.UnitS & " averaged over 0.7H behind the excavation")

                End If

                ' When the water option UseLining is set for this wall in stage 0, the water
                ' pressure is left out of the resisting side.
                If DS.Staging(0).S(MyN).Water.UseLining = True Then Pwater = 0.0

                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Water pressure at top u", "top", Math.Round(Pwater, 3), MyI.UnitS)
                End If

                ' A zero average vertical stress sets FS to 0.
                If tempSv3 = 0 Then
                    tempFS = 0.0
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("set FS", "basal", "0", " since vertical stress is zero.")
                    End If
                Else
                    ' For example, ShearFILL = 20, Pwater = 10, Sv = 30, tempSv3 = 110 and
                    ' TempQsurY = 10 give (114 + 10 + 30) / 120 ≈ 1.283.
                    tempFS = (5.7 * ShearFILL + Pwater + Sv) / (tempSv3 + TempQsurY) ''' FS = (5.7S_u + u_ave + sig_v_eff) /sig_v
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Math.Round(Sv, 3), MyI.UnitS & " effective vertical stress at excavation level (at subgrade).")

                        ' Only ArrSub1/ArrSub2 (numerator terms and subscripts) and
                        ' ArrSub21/ArrSub22 (denominator terms and subscripts) are filled. The
                        ' other arrays are passed with all entries Nothing.
                        Dim ArrXA(2) As String
                        Dim ArrSub1(2) As String
                        Dim ArrSub2(2) As String
                        Dim ArrSub3(2) As String
                        Dim ArrXB(1) As String
                        Dim ArrSub21(1) As String
                        Dim ArrSub22(1) As String
                        Dim ArrSub23(1) As String

                        ArrSub1(0) = "5.7 S"
                        ArrSub2(0) = "u.ave"

                        ArrSub1(1) = " + u"
                        ArrSub2(1) = "top"

                        ArrSub1(2) = " + " & GREEK_Sigma
                        ArrSub2(2) = "v.eff"

                        ArrSub21(0) = GREEK_Sigma
                        ArrSub22(0) = "vt_Average"

                        ArrSub21(1) = "+ q"
                        ArrSub22(1) = "sur.ave"


                        MyXML.Add_FractionGeneric("FS", "basal",
                                                  ArrXA, ArrSub1, ArrSub2, ArrSub3,
                                                  ArrXB, ArrSub21, ArrSub22, ArrSub23,
                                                  Math.Round(tempFS, 3), " (ignores 3D effects)")

                    End If
                End If
            End If

        Else
            ' No height difference between the two sides means there is no excavation to check.
            tempFS = 1000
            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("FS", "basal", "1000", " set as firm layer or other condition encountered.")

            End If

        End If

L1A:
        ' Every exit, including the early jumps, reaches this label. tempECHO is ByRef and builds
        ' up across calls, with one line per evaluation prefixed by MySpaceS.
        tempECHO = tempECHO & MySpaceS & "* Basal Factor of Safety: FS= " & Math.Round(tempFS, 3) & vbNewLine
        Return tempFS
    End Function


End Module
End Namespace
