' Builds vertical stress profiles in the soil along a wall's result nodes for one stage index MyN.
' Calculate_VerticalStresses_SoilRightSide builds the right-side total stress SvTR layer by layer.
' It then adds ponded water, slab loads and a plugged-lining uplift, stores the effective stress
' SvR and writes sample steps to the XML report. Elastic_VerticalStresses adds to SvTL and SvTR
' the elastic spread of strip loads, with each strip's intensity taken by EQVS_Stress from the
' soil column between the ground and the excavation level. Y_Surface gives the ground elevation at
' any X for both, by interpolating the left and right surface profiles around the wall.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Fills SvTR(i, MyN) with the right-side total vertical stress at each result node i from 0 to
    ''' Nd, then fills SvR with total minus WpresR, so WpresR must already hold this stage's
    ''' right-side water pressures. Node elevations RES.EL must fall as i grows, because each step
    ''' adds unit weight times the drop from node i-1 to node i.
    ''' </summary>
    Public Sub Calculate_VerticalStresses_SoilRightSide(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyB As MOD_BoringClass.Boring, ByRef MyST As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWater, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer, j As Integer, nLastSurfElement As Integer
        Dim k As Integer = 1
        Dim kS As Integer
        Dim gt As Double, GammaW As Double
        Dim MyConv As Double = 1000.0#
        Dim lastY_Top As Double = MyWinst.Top

        ' Any failure reading the wall element top, including an empty WallElements list, falls
        ' back to the wall instance top.
        Try
            nLastSurfElement = DS.WallElements.Count - 1
            lastY_Top = DS.WallElements(0).WallElementsTopEL(MyWinst, DS.WallElements, Windex)
        Catch ex As Exception
            lastY_Top = MyWinst.Top
        End Try

        ' Clears both right-side arrays for this stage over every stored elevation, so nodes above
        ' the ground keep zero.
        For i = 0 To MyW.RES.EL.GetUpperBound(0)
            MyW.SvTR(i, MyN) = 0
            MyW.SvR(i, MyN) = 0
        Next i

        ' Unit weights and the water weight below are divided by MyConv, which multiplies them by
        ' ConvG.
        MyConv = 1 / MyI.ConvG
        kS = 0

        ' yS is the right-side water elevation: the excavation water level, or the custom water
        ' surface sampled at the right profile's first X.
        Dim yS As Double = MyST.Water.Zexc
        If MyST.Water.UseCustomSurface Then
            yS = MyST.Water.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
        End If
        MyW.SvTR(0, MyN) = 0 '0 top left
        ' Node 0 starts with the stress SVE returns for that X and the wall top only when the wall
        ' top lies below the right ground at its first point; otherwise node 0 stays zero.
        If lastY_Top < MyST.SurfaceR(0).Y Then
            MyW.SvTR(0, MyN) += SVE(P3.Slabs, MyN, MyST.SurfaceR(0).X, lastY_Top, yS, 0, MyST, MyB, MyWinst, True, MyU, MySoils, DS, False, UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
        End If

        ' kS is still 0 here, so both branches measure depth from SurfaceR(0).Y, the right ground
        ' at the wall.
        If MyB.Nlayers = 1 Then
            k = 1
            For i = 1 To MyW.Nd
                MyW.SvTR(i, MyN) = 0
                ' Nodes at or below yS use the soil's gt weight, and nodes above it use gd.
                If MyW.RES.EL(i) <= yS Then
                    gt = MySoils(MyB.MyLayers(k).LayerIndx).gt / MyConv
                Else
                    gt = MySoils(MyB.MyLayers(k).LayerIndx).gd / MyConv
                End If
                ' Only nodes below the ground accumulate. Taking the smaller of the previous node
                ' and the ground elevation counts just the soil below the ground. For example,
                ' ground at 10, previous node at 11, this node at 9 and gt of 20 add 20 × (10 − 9)
                ' = 20.
                If MyW.RES.EL(i) < MyST.SurfaceR(kS).Y Then    ' calculating Sv on the right side for layer k
                    MyW.SvTR(i, MyN) = MyW.SvTR(i - 1, MyN) + gt * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceR(kS).Y) - MyW.RES.EL(i)) 'for all layers except the last
                End If
            Next i
        ElseIf MyB.Nlayers > 1 Then
            ' k is not reset between nodes, so the layer search only moves downward and relies on
            ' nodes being visited from top to bottom.
            k = 1
            For i = 1 To MyW.Nd
                MyW.SvTR(i, MyN) = 0
                ' MyLayers(k + 1).EL is the top of the next layer. k moves past every layer top
                ' the result point lies below, so a layer thinner than the node spacing is passed.
                Do While k + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) < MyB.MyLayers(k + 1).EL
                    k += 1
                Loop

                ' Keeps k a valid layer number before MyLayers(k) is read.
                k = Math.Min(k, MyB.Nlayers)
                If MyW.RES.EL(i) <= yS Then
                    gt = MySoils(MyB.MyLayers(k).LayerIndx).gt / MyConv
                Else
                    gt = MySoils(MyB.MyLayers(k).LayerIndx).gd / MyConv
                End If
                If MyW.RES.EL(i) < MyST.SurfaceR(kS).Y Then    ' calculating Sv on the right side for layer k
                    MyW.SvTR(i, MyN) = MyW.SvTR(i - 1, MyN) + gt * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceR(kS).Y) - MyW.RES.EL(i)) 'for all layers except the last
                End If
            Next i

        End If

        ' Water standing above the right ground adds its weight. The pass starts at the first node
        ' at or below yS. From there down, nodes at or above the ground take the water pressure
        ' itself, and nodes below the ground gain the full water column. For example, water at 12,
        ' ground at 10 and g of 10 give GammaW = 2 × 10 × ConvG. Exit For keeps the column from
        ' being added twice.
        If yS > MyST.SurfaceR(kS).Y Then
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) <= yS Then
                    GammaW = (yS - MyST.SurfaceR(kS).Y) * MyGWT.g / MyConv
                    For j = i To MyW.Nd
                        If MyW.RES.EL(j) >= MyST.SurfaceR(kS).Y Then
                            MyW.SvTR(j, MyN) = MyW.WpresR(j, MyN)
                        Else
                            If MyW.RES.EL(j) < MyST.SurfaceR(kS).Y Then
                                MyW.SvTR(j, MyN) = MyW.SvTR(j, MyN) + GammaW
                            End If
                        End If
                    Next j
                    Exit For
                End If
            Next i
        End If

        ' Slab stresses are added on both sides, the left at the wall's x and the right at the
        ' right ground's first X. After the loop SvL and SvR hold the values at node Nd, the wall
        ' bottom, and those are the values reported.
        If IncludeSlabsB Then
            Dim SvL As Double, SvR As Double
            For i = 0 To MyW.Nd
                SvL = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, MyW.RES.x, MyW.RES.EL(i), DS, tempUserCode, P3.Slabs)
                SvR = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, MyST.SurfaceR(0).X, MyW.RES.EL(i), DS, tempUserCode, P3.Slabs)
                MyW.SvTL(i, MyN) += SvL
                MyW.SvTR(i, MyN) += SvR
            Next i

            If SvL > 0 Then
                MyXML.Add_SimpleEqual("Slab weight at wall bottom on left side added to vertical stress, q", "slabs", Math.Round(SvL, 3), DS.ProjectInfo.UnitS)
            End If
            If SvR > 0 Then
                MyXML.Add_SimpleEqual("Slab weight at wall bottom on right side added to vertical stress, q", "slabs", Math.Round(SvR, 3), DS.ProjectInfo.UnitS)
            End If
        End If

        ' With a lining and the right side plugged, the water head above the right ground is
        ' removed from the total stress at every node lying at or below both yS and that ground. A
        ' head of 2 with g of 10 and ConvG of 1 removes 20.
        If MyST.Water.UseLining Then
            MyXML.Add_SimpleText("Lining is used (excavation side does not permit water to pass).")
            If MyST.WaterIsPluggedRight Then
                MyXML.Add_SimpleText("Right excavation side is plugged.")
                Dim YwallPt As Double = MyST.SurfaceR(0).Y
                Dim UBound As Double = yS - YwallPt
                UBound = Math.Max(UBound, 0)
                UBound = UBound * MyGWT.g * MyI.ConvG

                If UBound > 0 Then

                    For ii As Integer = 0 To MyW.Nd
                        If MyW.RES.EL(ii) <= yS And MyW.RES.EL(ii) <= YwallPt Then
                            MyW.SvTR(ii, MyN) += -UBound
                        End If
                    Next

                End If

            End If
        End If

        ' kS tracks the soil index of the last logged node. A sample calculation is written where
        ' node i's soil index differs from kS, and at the last node, provided the effective stress
        ' there is not zero.
        i = 0
        j = MyW.SpRI(i).SoilIndex(MyN)
        For i = 0 To MyW.Nd
            MyW.SvR(i, MyN) = MyW.SvTR(i, MyN) - MyW.WpresR(i, MyN)
            If MyW.SpRJ(i).SoilIndex(MyN) <> kS Or i = MyW.Nd Then
                If MyW.SvR(i, MyN) <> 0 Then

                    MyXML.Add_SimpleText("Sample vertical effective stress calculation on left wall side at El. " & Math.Round(MyW.RES.EL(i), 3) & " " & DS.ProjectInfo.UnitL)

                    MyXML.Add_SimpleEqual("Total vertical stress on right side " & Mod_Math.GREEK_Sigma, "v.total.R", Math.Round(MyW.SvTR(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_SimpleEqual("Water pressure on right side at point u", "water.R", Math.Round(MyW.WpresR(i, MyN), 3), DS.ProjectInfo.UnitS)

                    MyXML.Add_TwoParameterSubtract(Mod_Math.GREEK_Sigma, "v.eff", Mod_Math.GREEK_Sigma, "v.total.R", "u", "water.R", Math.Round(MyW.SvR(i, MyN), 3), DS.ProjectInfo.UnitS)

                End If

                kS = MyW.SpRJ(i).SoilIndex(MyN)
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Adds to SvTL and SvTR the vertical stress that strip loads on each side's ground produce at
    ''' the wall nodes. The strip width dXe is the mean node spacing, so Nd must be above zero and
    ''' EL(0) above EL(Nd). Nodes from 10 down to 0 with Nd of 20 give 0.5. Poisson's ratio is fixed
    ''' at 0.25.
    ''' </summary>
    Public Sub Elastic_VerticalStresses(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MyB As MOD_BoringClass.Boring, ByRef MyST As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWater, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim dXe As Double, X1 As Double, Ze As Double, Xe As Double, Ye As Double, RR2 As Double, SeL() As Double, ZeDOT As Double, SeR() As Double, Poisson As Double, RES As Double, i As Integer, nSL As Integer, nSR As Integer, Seq As Double
        Dim yTop As Double
        Poisson = 0.25

        nSL = MyW.Nd
        nSR = MyW.Nd
        ReDim SeL(nSL)
        ReDim SeR(nSR)
        Dim nSURF As Integer, nN As Integer
        For i = 0 To nSL
            SeL(i) = 0
            SeR(i) = 0
        Next i
        nSURF = MyST.SurfaceL.GetUpperBound(0)
        yTop = MyST.SurfaceL(nSURF).Y
        dXe = (MyW.RES.EL(0) - MyW.RES.EL(MyW.Nd)) / MyW.Nd
        ZeDOT = 0
        ' The left side is walked from its last profile point back to its first. Each strip load
        ' Seq is the trapezoid of the previous and current EQVS_Stress values over dXe, so the
        ' first strip carries only half of its Ze.
        For Xe = MyST.SurfaceL(nSURF).X To MyST.SurfaceL(0).X Step -dXe
            Ze = EQVS_Stress(Xe, MyN, MyST, MyB, True, Winst, MyU, MySoils, MyI, P3)
            Seq = ((ZeDOT + Ze) * dXe / 2)
            ' X1 is the horizontal offset from the strip's centre to the wall result x. Ye is the
            ' vertical distance from the node to the ground elevation that Y_Surface gives at X1.
            X1 = MyW.RES.x - Xe + dXe / 2
            For i = 0 To MyW.Nd
                Ye = Math.Abs(MyW.RES.EL(i) - Y_Surface(MyN, X1, MyST, Winst, P3, False))
                RR2 = Math.Pow(Ye, 2) + Math.Pow(X1, 2)
                If RR2 > 0 And Seq <> 0 Then
                    ' With Poisson 0.25, (3 − 2ν)/2 is 1.25 and 2π(1 − ν) is 1.5π. A node straight
                    ' below the strip (X1 = 0) therefore gets about 0.265 × Seq / Ye.
                    RES = Seq * Ye / (2 * Math.PI * (1 - Poisson) * RR2) * ((3 - 2 * Poisson) / 2 - Math.Pow(X1, 2) / RR2)
                Else
                    RES = 0
                End If
                ' Nodes at or above the left excavation level take no stress from this strip.
                If MyW.RES.EL(i) >= MyST.SurfaceL(nSURF).Y Then RES = 0
                SeL(i) += RES
            Next i
            ZeDOT = Ze
        Next Xe

        For i = 0 To nSL
            MyW.SvTL(i, MyN) += SeL(i)
        Next i

        nSURF = MyST.SurfaceR.GetUpperBound(0)
        yTop = MyST.SurfaceR(0).Y
        dXe = (MyW.RES.EL(0) - MyW.RES.EL(MyW.Nd)) / MyW.Nd
        ZeDOT = 0
        Ze = 0
        ' The right side mirrors the left, walking outward from the first right point with a
        ' positive step and measuring X1 from that point.
        For Xe = MyST.SurfaceR(0).X To MyST.SurfaceR(nSURF).X Step dXe
            Ze = EQVS_Stress(Xe, MyN, MyST, MyB, False, Winst, MyU, MySoils, MyI, P3)
            Seq = ((ZeDOT + Ze) * dXe / 2)
            X1 = Xe - MyST.SurfaceR(0).X + dXe / 2
            For i = 0 To MyW.Nd
                Ye = Math.Abs(MyW.RES.EL(i) - Y_Surface(MyN, X1, MyST, Winst, P3, False))
                RR2 = Math.Pow(Ye, 2) + Math.Pow(X1, 2)
                If RR2 > 0 And Seq <> 0 Then
                    RES = Seq * Ye / (2 * Math.PI * (1 - Poisson) * RR2) * ((3 - 2 * Poisson) / 2 - Math.Pow(X1, 2) / RR2)
                Else
                    RES = 0
                End If
                ' Nodes at or above the right ground at the wall take no stress from this strip.
                If MyW.RES.EL(i) >= MyST.SurfaceR(0).Y Then RES = 0
                SeR(i) += RES
            Next i
            ZeDOT = Ze
        Next Xe
        For i = 0 To MyW.Nd
            MyW.SvTR(i, MyN) += SeR(i)
        Next i

        nN = MyN
    End Sub
    ''' <summary>
    ''' Returns the weight of the soil column between the ground at X and a reference level YEnd.
    ''' YEnd is the last left profile point's Y when IsAtLeft, otherwise the first right point's Y.
    ''' Ground above YEnd gives a positive value, ground below it a negative one, and either is
    ''' scaled by ConvG at the end.
    ''' </summary>
    Public Function EQVS_Stress(ByVal X As Double, ByVal MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByVal IsAtLeft As Boolean, ByRef MyW As MOD_WallTemplate.WallInstance, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        Dim i As Integer, j As Integer, k As Integer
        Dim nYE_Tot As Double = 0.0#
        Dim nYL_Tot As Double = 0.0#
        Dim YEnd As Double
        Dim Ysurf As Double
        Dim YL As Double
        Dim GY As Double
        Dim conversion As Double = 1000.0#
        Select Case MyU
            Case 1
                conversion = 1000.0#
            Case 2
                conversion = 1.0#
        End Select
        conversion = 1 / MyI.ConvG
        nYL_Tot = MyB.Nlayers
        If IsAtLeft = True Then
            nYE_Tot = MyST.SurfaceL.GetUpperBound(0)
            YEnd = MyST.SurfaceL(nYE_Tot).Y   ' filling from top to bottom
            Ysurf = Y_Surface(MyN, X, MyST, MyW, P3, False)
        End If
        If Not IsAtLeft = True Then
            nYE_Tot = 0.0#
            YEnd = MyST.SurfaceR(nYE_Tot).Y
            Ysurf = Y_Surface(MyN, X, MyST, MyW, P3, False)
        End If
        ' Layers are searched from the bottom up. Because layer tops fall as k grows, the first k
        ' whose top is at or above the level is the layer holding it. i is that layer for YEnd and
        ' j for Ysurf, and each is 1 when no lower layer qualifies.
        If nYL_Tot > 1 Then
            i = 1
            j = 1
            For k = nYL_Tot To 2 Step -1
                If YEnd <= MyB.MyLayers(k).EL Then
                    i = k
                    Exit For
                End If
            Next k
            For k = nYL_Tot To 2 Step -1
                If Ysurf <= MyB.MyLayers(k).EL Then
                    j = k
                    Exit For
                End If
            Next k
        Else
            j = 1
            i = 1
        End If

        If Ysurf <= YEnd Then

            ' Ground below YEnd: the thickness between them is summed layer by layer downward from
            ' YEnd and subtracted. After the For loop k equals j, so the last piece uses the
            ' ground's layer.
            If j > i Then
                YL = YEnd


                For k = i To j - 1
                    GY -= (YL - MyB.MyLayers(k + 1).EL) * MySoils(MyB.MyLayers(k).LayerIndx).gt
                    YL = MyB.MyLayers(k + 1).EL
                Next k
                GY -= (YL - Ysurf) * MySoils(MyB.MyLayers(k).LayerIndx).gt

            Else
                GY = -(YEnd - Ysurf) * MySoils(MyB.MyLayers(i).LayerIndx).gt

            End If

        Else 'ground surface is below the excavated surface

            ' Ground above YEnd: the sum runs from the ground down through each layer top to YEnd.
            ' With the ground at 10, YEnd at 4 and layer 2's top at 6, j = 1 and i = 2 give (10 −
            ' 6) × gt1 + (6 − 4) × gt2. After the loop k equals i.
            If i > j Then
                YL = Ysurf

                For k = j To i - 1
                    GY += (YL - MyB.MyLayers(k + 1).EL) * MySoils(MyB.MyLayers(k).LayerIndx).gt
                    YL = MyB.MyLayers(k + 1).EL
                Next k

                GY += (YL - YEnd) * MySoils(MyB.MyLayers(k).LayerIndx).gt
            Else
                GY = (Ysurf - YEnd) * MySoils(MyB.MyLayers(i).LayerIndx).gt
            End If
        End If

        ' Dividing by 1/ConvG multiplies the summed weight by ConvG.
        Return GY / conversion

    End Function

    ''' <summary>
    ''' The design-section form takes its elevation from Y_SurfaceGeneral.
    ''' </summary>
    Public Function Y_Surface(ByRef MyN As Integer, ByRef X As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        Return Y_SurfaceGeneral(MyN, X, DS, P3)
    End Function

    ''' <summary>
    ''' Returns the ground elevation at X from the stage's left and right surface profiles, both
    ''' read in increasing X. Where X falls on a vertical step of a profile, the higher of the
    ''' step's two Ys is returned.
    ''' </summary>
    Public Function Y_Surface(ByVal MyN As Integer, ByVal X As Double, ByRef MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional IncludeSurfaceAboveTopOfWall As Boolean = False) As Double
        Dim i As Integer, nSurf As Integer, nn As Integer, nL As Integer, myM As Double

        ' Vertical wall: X at or left of the wall's x reads SurfaceL, and if no segment holds X
        ' the first left point's Y is kept.
        If MyW.UseRT_Wall = False Then
            If MyW.WallIsInclined = False Then
                If X <= MyW.X Then
                    nSurf = MyST.SurfaceL.GetUpperBound(0)
                    Y_Surface = MyST.SurfaceL(0).Y
                    For i = 0 To nSurf - 1
                        If X > MyST.SurfaceL(i).X And X <= MyST.SurfaceL(i + 1).X Then
                            myM = (MyST.SurfaceL(i + 1).Y - MyST.SurfaceL(i).Y) / (MyST.SurfaceL(i + 1).X - MyST.SurfaceL(i).X)
                            Y_Surface = MyST.SurfaceL(i).Y + myM * (X - MyST.SurfaceL(i).X)
                            Exit Function
                        End If
                        If MyST.SurfaceL(i).X = MyST.SurfaceL(i + 1).X And MyST.SurfaceL(i).X = X Then
                            If MyST.SurfaceL(i).Y <> MyST.SurfaceL(i + 1).Y Then
                                Y_Surface = Math.Max(MyST.SurfaceL(i).Y, MyST.SurfaceL(i + 1).Y)
                                Exit Function
                            End If
                        End If

                    Next i
                End If
                ' Compared at three decimals, X at or beyond the wall's far face (x plus the
                ' section's W) reads SurfaceR. Past the last point it takes the last point's Y.
                If Math.Round(X, 3) >= Math.Round(MyW.X + Project3D.WallSections(MyW.MyWallIndex).W, 3) Then

                    nSurf = MyST.SurfaceR.GetUpperBound(0)
                    For i = 0 To nSurf - 1
                        If X >= MyST.SurfaceR(i).X And X <= MyST.SurfaceR(i + 1).X Then
                            myM = (MyST.SurfaceR(i + 1).Y - MyST.SurfaceR(i).Y) / (MyST.SurfaceR(i + 1).X - MyST.SurfaceR(i).X)
                            Y_Surface = MyST.SurfaceR(i).Y + myM * (X - MyST.SurfaceR(i).X)
                            Exit Function
                        End If
                        If MyST.SurfaceR(i).X = MyST.SurfaceR(i + 1).X And MyST.SurfaceR(i).X = X Then
                            If MyST.SurfaceR(i).Y <> MyST.SurfaceR(i + 1).Y Then
                                Y_Surface = Math.Max(MyST.SurfaceR(i).Y, MyST.SurfaceR(i + 1).Y)
                                Exit Function
                            End If
                        End If
                    Next i
                    Y_Surface = MyST.SurfaceR(nSurf).Y
                    If Math.Round(X, 3) = Math.Round(MyST.SurfaceR(0).X, 3) Then
                        Y_Surface = MyST.SurfaceR(0).Y
                    End If
                Else
                    ' Inside the wall thickness the result is the wall top. With
                    ' IncludeSurfaceAboveTopOfWall set and both grounds level at the wall, it is
                    ' the higher of the top and the right ground.
                    If X > MyW.X And X < MyW.X + Project3D.WallSections(MyW.MyWallIndex).W Then
                        If IncludeSurfaceAboveTopOfWall Then
                            nSurf = MyST.SurfaceL.GetUpperBound(0)
                            If Math.Round(MyST.SurfaceL(nSurf).Y, 3) = Math.Round(MyST.SurfaceR(0).Y, 3) Then
                                Y_Surface = MyW.Top
                                Y_Surface = Math.Max(Y_Surface, MyST.SurfaceR(0).Y)
                            End If

                        Else
                            Y_Surface = MyW.Top
                        End If
                    End If

                End If
            Else ' inclined wall
                ' Inclined wall: the left profile covers X up to its last point and holds the
                ' first point's Y at or before its start. The right profile covers X from its
                ' first point and holds the last point's Y beyond its end.
                If MyST.SurfaceL IsNot Nothing Then
                    nL = MyST.SurfaceL.GetUpperBound(0)
                    If X <= MyST.SurfaceL(nL).X Then
                        nSurf = MyST.SurfaceL.GetUpperBound(0)
                        Y_Surface = MyST.SurfaceL(0).Y
                        If X <= MyST.SurfaceL(0).X Then Exit Function
                        For i = 0 To nSurf - 1
                            If X > MyST.SurfaceL(i).X And X <= MyST.SurfaceL(i + 1).X Then
                                myM = (MyST.SurfaceL(i + 1).Y - MyST.SurfaceL(i).Y) / (MyST.SurfaceL(i + 1).X - MyST.SurfaceL(i).X)
                                Y_Surface = MyST.SurfaceL(i).Y + myM * (X - MyST.SurfaceL(i).X)
                                Exit Function
                            End If
                            If MyST.SurfaceL(i).X = MyST.SurfaceL(i + 1).X And MyST.SurfaceL(i).X = X Then
                                If MyST.SurfaceL(i).Y <> MyST.SurfaceL(i + 1).Y Then
                                    Y_Surface = Math.Max(MyST.SurfaceL(i).Y, MyST.SurfaceL(i + 1).Y)
                                    Exit Function
                                End If
                            End If
                        Next i
                    End If
                End If
                If MyST.SurfaceR IsNot Nothing Then
                    If X >= MyST.SurfaceR(0).X Then
                        nSurf = MyST.SurfaceR.GetUpperBound(0)
                        If X >= MyST.SurfaceR(nSurf).X Then
                            Y_Surface = MyST.SurfaceR(nSurf).Y
                            Exit Function
                        End If
                        For i = 0 To nSurf - 1
                            If X >= MyST.SurfaceR(i).X And X <= MyST.SurfaceR(i + 1).X Then
                                myM = (MyST.SurfaceR(i + 1).Y - MyST.SurfaceR(i).Y) / (MyST.SurfaceR(i + 1).X - MyST.SurfaceR(i).X)
                                Y_Surface = MyST.SurfaceR(i).Y + myM * (X - MyST.SurfaceR(i).X)
                                Exit Function
                            End If
                            If MyST.SurfaceR(i).X = MyST.SurfaceR(i + 1).X And MyST.SurfaceR(i).X = X Then
                                If MyST.SurfaceR(i).Y <> MyST.SurfaceR(i + 1).Y Then
                                    Y_Surface = Math.Max(MyST.SurfaceR(i).Y, MyST.SurfaceR(i + 1).Y)
                                    Exit Function
                                End If
                            End If
                        Next i
                    End If
                End If

                ' X between the two profiles lies against the inclined face. xs is the left end's
                ' X shifted by tan(RAD(BetaWall)) times the height from the right ground up to the
                ' left end. With that tangent at 0.5, the left end at (0, 10) and the right ground
                ' at 4, xs = 0.5 × 6 = 3. From xs onward the right ground applies; before it, X,
                ' the left end and (xs, right ground) go to Find_VALinBetweenX.
                If MyST.SurfaceL IsNot Nothing And MyST.SurfaceR IsNot Nothing Then

                    If MyST.SurfaceL(nL).Y = MyST.SurfaceR(0).Y Then
                        Y_Surface = MyST.SurfaceR(0).Y
                        Exit Function
                    End If
                    Dim xs As Double = MyST.SurfaceL(nL).X + Math.Tan(RAD(MyW.BetaWall)) * (MyST.SurfaceL(nL).Y - MyST.SurfaceR(0).Y)

                    If X >= xs Then
                        Y_Surface = MyST.SurfaceR(0).Y
                    Else
                        Return Mod_Math.Find_VALinBetweenX(X, MyST.SurfaceL(nL).X, MyST.SurfaceL(nL).Y, xs, MyST.SurfaceR(0).Y)
                    End If

                ElseIf MyST.SurfaceL Is Nothing And MyST.SurfaceR IsNot Nothing Then

                    If X <= MyST.SurfaceR(0).X Then
                        Y_Surface = MyST.SurfaceR(0).Y
                    End If

                End If
            End If

        ElseIf MyW.UseRT_Wall = True Then

            ' Any other wall: both profiles are joined into one polyline, left points then right.
            ' Every segment whose left-open, right-closed span holds X gives a Y, and the highest
            ' is returned, so where the polyline folds back over X the top ground wins. If no
            ' segment holds X, the first point's Y is kept.
            Try
                Dim n As Integer = -1
                Dim myL() As Dpoint
                If MyST.SurfaceL IsNot Nothing Then
                    nn = MyST.SurfaceL.GetUpperBound(0)
                    myL = New Dpoint(nn) {}
                    For i = 0 To nn
                        myL(i) = MyST.SurfaceL(i)
                    Next
                    n = myL.GetUpperBound(0)
                End If
                If MyST.SurfaceR IsNot Nothing Then
                    nSurf = n + 1 + MyST.SurfaceR.GetUpperBound(0)
                    ReDim Preserve myL(nSurf)
                    For i = n + 1 To nSurf
                        myL(i) = MyST.SurfaceR(i - 1 - n)
                    Next
                End If

                Dim nSELECTED As Double(), IsFound As Boolean = False

                Dim ii As Integer = -1
                nSurf = myL.GetUpperBound(0)
                Y_Surface = myL(0).Y 'topmost point is the default
                For i = 0 To nSurf - 1
                    If X > myL(i).X And X <= myL(i + 1).X Then
                        If myL(i + 1).X = myL(i).X Then
                            Y_Surface = Math.Max(myL(i).Y, myL(i + 1).Y)
                            IsFound = True
                        Else
                            myM = (myL(i + 1).Y - myL(i).Y) / (myL(i + 1).X - myL(i).X)
                            Y_Surface = myL(i).Y + myM * (X - myL(i).X)
                            IsFound = True
                        End If

                        ii += 1
                        ReDim Preserve nSELECTED(ii)
                        nSELECTED(ii) = Y_Surface

                    End If


                Next i

                If IsFound Then
                    Y_Surface = nSELECTED(0)
                    For i = 0 To nSELECTED.GetUpperBound(0)
                        Y_Surface = Math.Max(Y_Surface, nSELECTED(i))
                    Next

                End If


            Catch ex As Exception
                ' Any error is shown in a message box, and the elevation set so far is returned.
                MsgBox(ex.ToString, 0, lstr(5275))
            End Try
        End If

    End Function

End Module
End Namespace
