' Computes Wood-method seismic earth pressures along one wall for one stage and writes them into
' the wall result arrays. Each soil is judged pervious or impervious by comparing its horizontal
' permeability with a limit. The routine first fixes a node range, from the ground-surface node
' down to the wall-bottom or excavation node. It takes effective and total vertical stress
' differences over that range from the existing wall results and turns them into two candidate
' uniform pressures. Each node then picks one of the two by the soil found there; the diagram is
' optionally averaged, clipped at zero, signed by design side, and summarised on the stage. A text
' echo is always appended, and XML equation records are added when requested.
Option Strict Off
Option Explicit On


Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODsectionCut

Namespace DEEPEX2014
Partial Module MOD_Seismic


    'Wood (1973) method
    Friend Sub CALC_EQ_Wood_Automatic(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, ByVal MyB As Boring, ByRef tempUserCode As General_SoilCode, ByVal UseAverageEQB As Boolean, ByRef tempECHO As String, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)


        Dim tempS As String
        Dim UpX0 As Double
        Dim UpX1 As Double
        Dim doWaterAdd As Boolean

        ' Permeability limit in length per second, rescaled from the base unit system into the
        ' project's unit system by the ratio of the two length conversion factors, so it can be
        ' compared directly with each soil's Kx.
        Dim cThres As Double = 0.0005
        cThres *= UnitConvert(1).L / UnitConvert(MyI.UnitSystem - 1).L


        Dim MyY As Double
        Dim MyNew_X As Double
        Dim HH As Double
        Dim BB As Double
        Dim Hw As Double

        Dim Lay As Integer
        Dim topL As Integer
        Dim botL As Integer
        Dim Layb As Integer
        Dim topLB As Integer
        Dim botLB As Integer

        Dim i As Integer
        Dim Ln As Integer 'index of last layer
        Dim Lnb As Integer 'index of last layer

        Dim FF As Double
        Dim FFB As Double
        Dim topY As Double
        Dim Zi As Double

        Dim y_Boring As Double
        Dim y_Mud As Double
        Dim y_ExcG As Double
        Dim y_Ql As Double
        Dim y_Qr As Double

        Dim iIndex As Integer
        Dim jIndex As Integer

        Dim tempU_Soil_L As Double
        Dim tempU_Soil_R As Double

        'real variables
        Dim tDL1 As Double
        Dim tDL2 As Double

        Dim tDL1B As Double
        Dim tDL2B As Double

        Dim EQ_ax As Double
        Dim EQ_ay As Double
        Dim Theta_EQ As Double

        Dim WEI As Double

        Dim Sv1 As Double
        Dim Sv2 As Double
        Dim Svt1 As Double
        Dim Svt2 As Double

        Dim Sv1b As Double
        Dim Sv2b As Double
        Dim Svt1b As Double
        Dim Svt2b As Double


        Dim Sv_eff1 As Double
        Dim Sv_eff2 As Double

        Dim Sv_a As Double
        Dim Sv_b As Double
        Dim Sv_c As Double

        Dim DEQ1 As Double
        Dim DEQ2 As Double

        Dim DEQ1B As Double
        Dim DEQ2B As Double


        Dim tempEQI() As Double
        Dim tempEQJ() As Double

        'final user defined pressures
        Dim EQB As Double
        Dim TeQB As Double

        Dim UB As Double
        Dim ZB As Double

        Dim U_surface As Double
        Dim Z_surface As Double

        Dim Hf As Double
        Dim U_bot_Act As Double
        Dim Z_bot As Double

        Dim HN1 As Double
        Dim HN2 As Double

        Dim UN As Double
        Dim ZE As Double

        Dim Hw_CURRENT As Double

        Dim tempWeight As Double


        Dim CurrentSoilIndex As Integer

        Dim CDS As Double

        Dim tempSoil As Soil
        Dim tempKx As Double

        If OptRecordXML = True Then
            Call MyXML.Add_SimpleText("Seismic pressures according to Wood method with pervious-impervious behavior determined automatically from EC8 limits.")
            Call MyXML.Add_SimpleEqual("K", "limit", System.Math.Round(cThres, 8), MyI.UnitL & " per sec (EC8 permeability limit for impervious behavior)")
        End If

        ' In custom-line mode an equivalent boring is built before any soil lookup, at the wall's
        ' x for left-sided design or at the first right-surface point otherwise, so that the later
        ' SoilAt_XYZ calls see layers for that location.
        If UseCustomLineMode = True Then


            If DR_SIDE <= 0 Then
                Call DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, P3.Soils, P3)


            Else
                Call DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, ST.SurfaceR(0).X, DS, MyB, P3.Soils, P3)

            End If

        End If

        ' Default bottom of the loaded range: the result node at the active wall bottom; the
        ' excavation option and the surface comparison below may move it.
        jIndex = Find_iAtEL(MyW, ST.WallBottomActive)

        tempS = "Seismic pressures are applied to the wall bottom at EL= " & System.Math.Round(MyW.RES.EL(jIndex), 3) & MyI.UnitL

        Z_bot = ST.WallBottomActive

        ' Fills UpX0 and UpX1 with the water elevations on the left and right of the wall at its
        ' x; the one on the designed side becomes topY further down.
        Call ST.GetLeftRightWaterElev(UpX0, UpX1, MyW.RES.x)


        Dim cMessageTop As String

        ' For DR_SIDE = -1 the top comes from the first right-surface point; for any other value
        ' it comes from the last left-surface point, and iIndex is the node at that elevation.
        If DR_SIDE = -1 Then
            'right side has soil
            U_surface = ST.SurfaceR(0).Y
            UN = UpX1
            iIndex = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            'left side has soil
            Lay = ST.SurfaceL.GetUpperBound(0)
            iIndex = Find_iAtEL(MyW, ST.SurfaceL(Lay).Y)

            U_surface = ST.SurfaceL(Lay).Y
            UN = UpX0
        End If

        cMessageTop = "Ground surface at EL= " & System.Math.Round(U_surface, 3) & MyI.UnitL

        ' With the excavation option, pressures stop at the node of the surface elevation chosen
        ' above instead of the wall bottom.
        If ST.EQ_Hexc = True Then
            jIndex = iIndex

            tempS = "Seismic pressures are applied to the excavation at EL= " & System.Math.Round(MyW.RES.EL(jIndex), 3) & MyI.UnitL

            If OptRecordXML = True Then Call MyXML.Add_SimpleText("Seismic pressures assumed to excavation subgrade at El. " & System.Math.Round(MyW.RES.EL(jIndex), 3) & MyI.UnitL)

        End If

        tempECHO = tempECHO & MySpaceS & "* " & cMessageTop & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* " & tempS & vbCrLf

        'get elevations
        y_Ql = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        y_Qr = ST.SurfaceR(0).Y


        ' Overrides the excavation choice: when the surface on the side opposite the design
        ' direction stands higher (right above left for -1, left above right for 1), the range is
        ' pushed back down to the wall bottom.
        Select Case DR_SIDE
            Case -1
                If y_Qr > y_Ql Then jIndex = Find_iAtEL(MyW, ST.WallBottomActive)

            Case 1
                If y_Qr < y_Ql Then jIndex = Find_iAtEL(MyW, ST.WallBottomActive)
        End Select


        ReDim tempEQI(MyW.Nd)
        ReDim tempEQJ(MyW.Nd)

        '*******************************************************************
        'Wood Earth pressures (WoodQ)
        EQ_ax = System.Math.Abs(ST.EQ_ax)
        EQ_ay = ST.EQ_ay


        Theta_EQ = EQ_ax / (1 - EQ_ay)


        Sv_a = 1
        ' Vertical reduction factor (1 - Az); a positive Az lowers both candidate pressures.
        Sv_a = 1 - EQ_ay


        tempECHO = tempECHO & MySpaceS & "* Automatic calculation of Wood seismic pressures for wall: " & MyWi.Name & " , with Ax= " & EQ_ax & "g, Az= " & EQ_ay & "g" & vbCrLf

        ' Stress differences between the bottom node and the surface node are taken from the
        ' stored vertical stress profiles for the designed side; topL is clamped to 0 so a surface
        ' above the first node still indexes a valid node.
        If DR_SIDE <= 0 Then

            'left sided design
            Lay = ST.SurfaceL.GetUpperBound(0)
            Z_surface = ST.SurfaceL(Lay).Y
            topL = Find_iAtEL(MyW, ST.SurfaceL(Lay).Y)
            topL = System.Math.Max(topL, 0)
            ' Sv1 is the net effective vertical stress over the loaded height, Svt1 the net total
            ' stress; EQB here is only a provisional value that the node loop overwrites.
            Sv1 = MyW.SvL(jIndex, MyN) - MyW.SvL(topL, MyN)
            Svt1 = MyW.SvTL(jIndex, MyN) - MyW.SvTL(topL, MyN)
            EQB = Sv1 * EQ_ax

            topY = UpX0
            tempECHO = tempECHO & MySpaceS & "* Vertical net effective stress SV1 = sv'.bottom - sv'surface = " & System.Math.Round(MyW.SvL(jIndex, MyN), 3) & " - " & System.Math.Round(MyW.SvL(topL, MyN), 3) & " = " & System.Math.Round(Sv1, 3) & vbCrLf

            tempECHO = tempECHO & MySpaceS & "* Vertical net total stress SVT1 = svt.bottom - svt.surface = " & System.Math.Round(MyW.SvTL(jIndex, MyN), 3) & " - " & System.Math.Round(MyW.SvTL(topL, MyN), 3) & " = " & System.Math.Round(Svt1, 3) & vbCrLf

            If OptRecordXML = True Then
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Bot", System.Math.Round(MyW.SvTL(jIndex, MyN), 3), MyI.UnitS)
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Top.(" & System.Math.Round(Z_surface, 3) & ")", System.Math.Round(MyW.SvTL(topL, MyN), 3), MyI.UnitS)

                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Bot", System.Math.Round(MyW.SvL(jIndex, MyN), 3), MyI.UnitS)
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Top.(" & System.Math.Round(Z_surface, 3) & ")", System.Math.Round(MyW.SvL(topL, MyN), 3), MyI.UnitS)
            End If

        ElseIf DR_SIDE = 1 Then
            Lay = 0
            topL = Find_iAtEL(MyW, ST.SurfaceR(Lay).Y)
            topL = System.Math.Max(topL, 0)
            Z_surface = ST.SurfaceR(Lay).Y
            'rigth sided design
            Sv1 = MyW.SvR(jIndex, MyN) - MyW.SvR(topL, MyN)
            Svt1 = MyW.SvTR(jIndex, MyN) - MyW.SvTR(topL, MyN)

            EQB = Sv1 * EQ_ax
            topY = UpX1

            tempECHO = tempECHO & MySpaceS & "* Vertical net effective stress SV1 = sv'.bottom - sv'surface = " & System.Math.Round(MyW.SvR(jIndex, MyN), 3) & " - " & System.Math.Round(MyW.SvR(topL, MyN), 3) & " = " & System.Math.Round(Sv1, 3) & vbCrLf

            tempECHO = tempECHO & MySpaceS & "* Vertical net total stress SV2 = svt.bottom - svt.surface = " & System.Math.Round(MyW.SvTR(jIndex, MyN), 3) & " - " & System.Math.Round(MyW.SvTR(topL, MyN), 3) & " = " & System.Math.Round(Svt1, 3) & vbCrLf

            If OptRecordXML = True Then
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Bot", System.Math.Round(MyW.SvTR(jIndex, MyN), 3), MyI.UnitS)
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Top.(" & System.Math.Round(Z_surface, 3) & ")", System.Math.Round(MyW.SvTR(topL, MyN), 3), MyI.UnitS)

                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Bot", System.Math.Round(MyW.SvR(jIndex, MyN), 3), MyI.UnitS)
                Call MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Top.(" & System.Math.Round(Z_surface, 3) & ")", System.Math.Round(MyW.SvR(topL, MyN), 3), MyI.UnitS)
            End If

        End If


        'DEQ calculations 1 are for pervious layer and 2 for impervious

        DEQ1 = Sv1 * EQ_ax * Sv_a
        DEQ2 = Svt1 * EQ_ax * Sv_a

        tempECHO = tempECHO & MySpaceS & "* For pervious soils seismic load =>   DEQ1 = sv1 x Ax x (1-Az) = " & System.Math.Round(Sv1, 3) & " x " & System.Math.Round(EQ_ax, 3) & " x (1 - " & System.Math.Round(EQ_ay, 3) & ")= " & DEQ1 & vbCrLf
        tempECHO = tempECHO & MySpaceS & "* For impervious soils seismic load => DEQ2 = sv2 x Ax x (1-Az) = " & System.Math.Round(Svt1, 3) & " x " & System.Math.Round(EQ_ax, 3) & " x (1 - " & System.Math.Round(EQ_ay, 3) & ")= " & DEQ2 & vbCrLf


        Dim EqParts() As String
        ' The four parts are concatenated by the XML writer into the printed form (sv.bot -
        ' sv.top)(1 - Az) Ax for both the effective and the total-stress equations.
        If OptRecordXML = True Then
            ReDim EqParts(3)
            EqParts(0) = MyXML.Return_OneParameter("(" & GREEK_Sigma, "vEff.Bot", "")
            EqParts(1) = MyXML.Return_OneParameter(" - " & GREEK_Sigma, "vEff.El(" & System.Math.Round(Z_surface, 3) & ")", "")
            EqParts(2) = MyXML.Return_OneParameter(")(1 - A", "z", "")
            EqParts(3) = MyXML.Return_OneParameter(") A", "x", "")
            Call MyXML.Add_GenericEquations(GREEK_DELTA_CAP & "EQ", "1", EqParts, System.Math.Round(DEQ1, 3), MyI.UnitS & " (Wood earthquake pressure for pervious soils)")

            EqParts(0) = MyXML.Return_OneParameter("(" & GREEK_Sigma, "vTot.Bot", "")
            EqParts(1) = MyXML.Return_OneParameter(" - " & GREEK_Sigma, "vTot.El(" & System.Math.Round(Z_surface, 3) & ")", "")
            EqParts(2) = MyXML.Return_OneParameter(")(1 - A", "z", "")
            EqParts(3) = MyXML.Return_OneParameter(") A", "x", "")
            Call MyXML.Add_GenericEquations(GREEK_DELTA_CAP & "EQ", "2", EqParts, System.Math.Round(DEQ2, 3), MyI.UnitS & " (Wood earthquake pressure for impervious soils)")
        End If

        Hw = System.Math.Max(topY - MyW.RES.EL(jIndex), 0)

        'HW for Water meaning depth of water level on the back of the wall


        Hf = System.Math.Max(UN - U_surface, 0)
        'Hf is the depth of top of ground surface foundation depth to get the water level on the back of the wall

        Sv_c = 1

        CDS = GWT.g * MyI.ConvG

        'begin calculation of horizontal soil pressures
        WEI = EQ_ax * Sv_c
        Sv1 = Sv1 * WEI
        Svt1 = Svt1 * WEI


        'begin calculation of horizontal soil pressures to layers
        CurrentSoilIndex = -1

        ' Each node from the top down to jIndex gets one of the two uniform pressures; nodes above
        ' the ground surface get zero.
        If DR_SIDE <= 0 Then
            'left sided design
            'frontface is RIGHT for active calculations
            For i = 0 To jIndex
                'find layer data
                'layer index from wall instant coordinates

                If MyW.RES.EL(i) <= Z_surface Then
                    ' The soil is looked up at the wall's x and the node elevation; a Kx below the
                    ' limit selects the total-stress value DEQ2, otherwise the effective-stress
                    ' value DEQ1.
                    tempSoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, MyB, MyWi, P3.Soils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    tempKx = tempSoil.Kx
                    If tempKx < cThres Then
                        EQB = DEQ2
                    Else
                        EQB = DEQ1
                    End If

                    ' Echo and XML text are written only when the soil index stored for this node
                    ' on the left side changes; starting CurrentSoilIndex at -1 makes the first
                    ' loaded node always report.
                    If MyW.SpLI(i).SoilIndex(MyN) <> CurrentSoilIndex Then
                        CurrentSoilIndex = MyW.SpLI(i).SoilIndex(MyN)
                        tempECHO = tempECHO & vbCrLf & MySpaceS & "* Soils type " & CurrentSoilIndex & " at EL= " & System.Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL & ", name: " & P3.Soils(CurrentSoilIndex).Name & vbCrLf
                        If tempKx < cThres Then
                            tempECHO = tempECHO & MySpaceS & "* Permeability check Kx < Klimit (" & tempKx & " " & DS.ProjectInfo.UnitL & "/sec <" & cThres & " " & DS.ProjectInfo.UnitL & "/sec) . Soil is treated as impervious use DEQ2 = " & System.Math.Round(DEQ2, 3) & MyI.UnitS & vbCrLf
                        Else

                            tempECHO = tempECHO & MySpaceS & "* Permeability check Kx >= Klimit (" & tempKx & " " & DS.ProjectInfo.UnitL & "/sec <" & cThres & " " & DS.ProjectInfo.UnitL & "/sec) . Soil is treated as pervious use DEQ1 = " & System.Math.Round(DEQ1, 3) & MyI.UnitS & vbCrLf
                        End If

                        If OptRecordXML = True Then
                            Call MyXML.Add_SimpleText("Seismic pressures for soil type " & P3.Soils(CurrentSoilIndex).Name & " at El. " & System.Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL)
                            Call MyXML.Add_SimpleEqual("K", "x", System.Math.Round(tempKx, 10), MyI.UnitL & " per sec")

                            If tempKx < cThres Then
                                Call MyXML.Add_SimpleEqual("Permeability check Kx smaller than Klimit. Soil is treated as impervious use " & GREEK_DELTA_CAP & "EQ", "2", System.Math.Round(DEQ2, 3), MyI.UnitS)
                            Else
                                Call MyXML.Add_SimpleEqual("Permeability check Kx greater than Klimit. Soil is treated as pervious use " & GREEK_DELTA_CAP & "EQ", "1", System.Math.Round(DEQ1, 3), MyI.UnitS)
                            End If
                        End If
                    End If
                Else
                    EQB = 0
                    'outside of wall
                End If
                'sum results
                tempEQI(i) = EQB
                ' Both segment ends at the node take the same value, so within one soil the
                ' diagram is a constant block.
                tempEQJ(i) = EQB

            Next i

        Else
            'right side design
            ' note for DR_SIDE=1 front face is Left for active calculations
            For i = 0 To jIndex
                If MyW.RES.EL(i) <= Z_surface Then
                    tempSoil = SoilAt_XYZ(MyN, MyWi.X + MyWi.W, MyW.RES.EL(i), ST, MyB, MyWi, P3.Soils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    tempKx = tempSoil.Kx
                    If tempKx < cThres Then
                        EQB = DEQ2
                    Else
                        EQB = DEQ1
                    End If

                    If MyW.SpRI(i).SoilIndex(MyN) <> CurrentSoilIndex Then
                        CurrentSoilIndex = MyW.SpRI(i).SoilIndex(MyN)
                        tempECHO = tempECHO & vbCrLf & MySpaceS & "* Soils type " & CurrentSoilIndex & " at EL= " & System.Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL & ", name: " & P3.Soils(CurrentSoilIndex).Name & vbCrLf
                        If tempKx < cThres Then
                            tempECHO = tempECHO & MySpaceS & "* Permeability check Kx < Klimit (" & tempKx & " " & DS.ProjectInfo.UnitL & "/sec <" & cThres & " " & DS.ProjectInfo.UnitL & "/sec) . Soil is treated as impervious use DEQ2 = " & System.Math.Round(DEQ2, 3) & MyI.UnitS & vbCrLf
                        Else
                            tempECHO = tempECHO & MySpaceS & "* Permeability check Kx >= Klimit (" & tempKx & " " & DS.ProjectInfo.UnitL & "/sec <" & cThres & " " & DS.ProjectInfo.UnitL & "/sec) . Soil is treated as pervious use DEQ1 = " & System.Math.Round(DEQ1, 3) & MyI.UnitS & vbCrLf
                        End If

                        If OptRecordXML = True Then
                            Call MyXML.Add_SimpleText("Seismic pressures for soil type " & P3.Soils(CurrentSoilIndex).Name & " at El. " & System.Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL)
                            Call MyXML.Add_SimpleEqual("K", "x", System.Math.Round(tempKx, 10), MyI.UnitL & " per sec")
                            If tempKx < cThres Then
                                Call MyXML.Add_SimpleEqual("Permeability check Kx smaller than Klimit. Soil is treated as impervious use " & GREEK_DELTA_CAP & "EQ", "2", System.Math.Round(DEQ2, 3), MyI.UnitS)
                            Else
                                Call MyXML.Add_SimpleEqual("Permeability check Kx greater than Klimit. Soil is treated as pervious use " & GREEK_DELTA_CAP & "EQ", "1", System.Math.Round(DEQ1, 3), MyI.UnitS)
                            End If
                        End If
                    End If
                Else
                    EQB = 0
                    'outside of wall
                End If
                'sum results
                tempEQI(i) = EQB
                tempEQJ(i) = EQB

            Next i
        End If

        'finished
        'filling zero out of active area


        If jIndex < MyW.Nd Then
            For i = jIndex + 1 To MyW.Nd
                tempEQI(i) = 0
                tempEQJ(i) = 0
            Next i
        End If


        'check if load is applied to the bottom of the ground level
        If Z_surface > topY Then
            tempEQI(topL) = 0
        End If


        ' Averaging integrates the diagram by trapezoids and spreads the resulting thrust evenly
        ' over the height from the surface node to jIndex. Example: nodes at EL 10 and 9 with 18
        ' at both ends give (18 + 18) x 1 / 2 = 18 per unit length. TeQB starts at zero from its
        ' declaration.
        If UseAverageEQB = True Then
            For i = 1 To jIndex
                'trapezoid method
                TeQB = TeQB + ((tempEQJ(i - 1) + tempEQI(i)) * (MyW.RES.EL(i - 1) - MyW.RES.EL(i))) / 2
            Next i
            tempECHO = tempECHO & MySpaceS & "* Seismic force is averaged, total soil horizontal thrust = " & System.Math.Round(TeQB, 3) & " " & MyI.UnitWL & vbCrLf

            Try
                ' A zero height gives Infinity or NaN rather than an exception in floating-point
                ' division, so those results are reset to zero explicitly; the Catch only covers
                ' other failures.
                EQB = TeQB / (MyW.RES.EL(topL) - MyW.RES.EL(jIndex))
                If Double.IsNaN(EQB) OrElse Double.IsInfinity(EQB) Then EQB = 0
                tempECHO = tempECHO & MySpaceS & "* Averaged seismic pressure EQK.ave = " & System.Math.Round(TeQB, 3) & "/H = " & System.Math.Round(EQB, 3) & MyI.UnitS & vbCrLf
            Catch ex As Exception
                EQB = 0
            End Try

            If OptRecordXML = True Then
                Call MyXML.Add_SimpleEqual("Seismic force is averaged, total seismic thrust F", "eq.h", System.Math.Round(TeQB, MyI.RoundF), MyI.UnitF)

                Call MyXML.Add_FractionOneByTwo(GREEK_DELTA_CAP & "EQ", "ave", "F", "eq.h", "", "EL", "surface", "", "- EL", "base", "", System.Math.Round(EQB, 3), MyI.UnitS)

            End If
            ' The averaged block starts at the surface node: its upper end is zero and its lower
            ' end plus every node down to jIndex carry EQB.
            tempEQI(topL) = 0
            tempEQJ(topL) = EQB
            'fill rest
            For i = topL + 1 To jIndex
                tempEQI(i) = EQB
                tempEQJ(i) = EQB
            Next i

        End If

        ' The first node's upper end and the last loaded node's lower end are forced to zero, so
        ' nothing acts above the first node or below jIndex; negative values are then clipped to
        ' zero.
        tempEQI(0) = 0

        tempEQJ(jIndex) = 0

        For i = 0 To jIndex
            tempEQI(i) = System.Math.Max(tempEQI(i), 0)
            tempEQJ(i) = System.Math.Max(tempEQJ(i), 0)
        Next i

        'revert seismic load value if earth is not from the other side
        If DR_SIDE = 1 Then
            For i = 0 To jIndex
                MyW.EQI(i, MyN) = -tempEQI(i)
                MyW.EQJ(i, MyN) = -tempEQJ(i)
            Next i

        Else

            For i = 0 To jIndex
                MyW.EQI(i, MyN) = tempEQI(i)
                MyW.EQJ(i, MyN) = tempEQJ(i)
            Next i

        End If

        ' With the excavation option the lower end at jIndex and every node below it are
        ' explicitly zeroed in MyW.
        If ST.EQ_Hexc = True Then
            MyW.EQJ(jIndex, MyN) = 0

            For i = jIndex + 1 To MyW.Nd
                If i <= MyW.Nd Then
                    MyW.EQI(i, MyN) = 0
                    MyW.EQJ(i, MyN) = 0
                End If
            Next i
        End If


        Try
            ' Stage summary: the top is the higher of the ground surface and designed-side water
            ' level. EQ_Utop is the last EQB value, the average when averaging is used, otherwise
            ' the value from the last loop node. EQ_Ubot keeps the sign applied above.
            ST.EQ_Ztop = System.Math.Round(System.Math.Max(Z_surface, topY), 3)
            ST.EQ_Zbot = System.Math.Round(MyW.RES.EL(jIndex), 3)

            ST.EQ_Utop = System.Math.Round(EQB, 3)
            ST.EQ_Ubot = System.Math.Round(MyW.EQI(jIndex, MyN), 3)
        Catch er As Exception
            'job might be too big
        End Try

        ' The summary values are echoed to XML after rounding, reading them back from the stage so
        ' the record matches what was stored.
        If OptRecordXML = True Then
            Call MyXML.Add_SimpleEqual("EQ", "top", System.Math.Round(ST.EQ_Utop, 3), MyI.UnitS & " (seismic pressure at Ztop)")
            Call MyXML.Add_SimpleEqual("Z", "top", System.Math.Round(ST.EQ_Ztop, 3), MyI.UnitL & " (top elevation for seismic pressures)")

            Call MyXML.Add_SimpleEqual("EQ", "bot", System.Math.Round(ST.EQ_Ubot, 3), MyI.UnitS & " (seismic pressure at Zbot)")
            Call MyXML.Add_SimpleEqual("Z", "bot", System.Math.Round(ST.EQ_Zbot, 3), MyI.UnitL & " (bottom elevation for seismic pressures)")
        End If


    End Sub

End Module
End Namespace
