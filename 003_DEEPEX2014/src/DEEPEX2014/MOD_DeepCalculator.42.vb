' Computes stage loads on a wall side for the excavation analysis: the water force from the active
' wall top down to the subgrade, the FHWA maximum apparent pressure from a total load, and Peck
' pressures for purely cohesive nodes between the surface and the subgrade. The Peck routine first
' derives a pressure factor m, either from a surface slope angle or from the ratio of integrated
' wedge to Rankine active pressures. It then walks the chosen side's nodes and writes each result
' into the node's R value for the stage. Selected nodes are computed a second time with reporting
' on, to fill the text echo and the XML report.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_ThermalEffects
Imports DEEPEX2014.ModConstants
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_PressureSigma
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_PARATIE
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014

Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Returns the water force on one side over the wall nodes from the active wall top down to the
    ''' excavation subgrade, or down to the active wall bottom if that is higher.
    ''' </summary>
    Public Function WaterThrustToExcavationSubgrade(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef ST As Stage, ByRef w As WallResults)
        Dim iTop As Integer = Find_iAtEL(w.RES.EL, ST.WallTopActive)
        ' Clamps to the first node so that a top elevation off the mesh still gives a valid start
        ' index.
        iTop = Math.Max(iTop, 0)
        ' The larger elevation is the shallower one, so the range stops at whichever of subgrade
        ' and wall bottom is reached first going down.
        Dim iBot As Integer = Find_iAtEL(w.RES.EL, Math.Max(ST.GetExcavationLevel, ST.WallBottomActive))
        ' Keeps the range non-empty and ordered, so the bottom index is never above the top index.
        iBot = Math.Max(iBot, iTop)
        Return WaterForceOnWallSide(w, MyN, iTop, iBot, False, DR_Side, False, 0.0)
    End Function


    ''' <summary>
    ''' Returns the peak of the FHWA apparent pressure diagram for a total load F over wall height
    ''' H. The result goes to tempECHO, which is overwritten rather than appended, and to the XML
    ''' report. Any exception, such as a missing report or project object, returns 0.
    ''' </summary>
    Public Function FHWA_TotalMaxPressure(ByRef TotalLoad As Double, ByRef HasOneSupport As Boolean, ByRef H As Double, ByRef H1 As Double, ByRef HN1 As Double, ByRef tempECHO As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim qMax As Double = 0
        Try
            If HasOneSupport Then
                ' One support: q = 2F/(4H/3) = 1.5F/H. For example, F = 100 and H = 10 give
                ' 200/13.333 = 15.
                qMax = 2 * TotalLoad / (H + H / 3)
                tempECHO = "qMax (one support) = 2 x Total load / (H + H/3) = 2 x " & Math.Round(TotalLoad, 3) & "/(" & Math.Round(H, 3) & " + " & Math.Round(H, 3) & "/3)= " & Math.Round(qMax, 3) & MyI.UnitS
                Call MyXML.Add_TwoParameterFractionExtended("Max. apparent pressure q", "max", "2 F", "h.total", "", "H + 0.333 H", "", "", Math.Round(qMax, 3), MyI.UnitF & " equation for one support level.", Math.Round(2 * TotalLoad, 3), 1, 1, Math.Round(H + H / 3, 3))
            Else
                ' Several supports: H1 and HN1 are taken off the trapezoid. For example, F = 100,
                ' H = 10 and H1 = HN1 = 3 give 200/(20 - 4) = 12.5.
                qMax = 2 * TotalLoad / (2 * H - 2 * (H1 + HN1) / 3)
                tempECHO = "qMax (mult. support) = 2 x Total load / (2 H -2 (H1+HN1)/3) = 2 x " & Math.Round(TotalLoad, 3) & "/(2 x " & Math.Round(H, 3) & " + 2(" & Math.Round(H1, 3) & " + " & Math.Round(HN1, 3) & ")/3)= " & Math.Round(qMax, 3) & MyI.UnitS
                Call MyXML.Add_TwoParameterFractionExtended("Max. apparent pressure q", "max", "2 F", "h.total", "", "2H - 0.667 (H1 + Hn)", "", "", Math.Round(qMax, 3), MyI.UnitF & " equation for multiple support levels.", Math.Round(2 * TotalLoad, 3), 1, 1, Math.Round(2 * H - 2 * (H1 + HN1) / 3, 3))
            End If
        Catch ex As Exception
            qMax = 0.0
        End Try
        Return qMax
    End Function

    ''' <summary>
    ''' Sets Peck pressures on the active side given by MySide (-1 left, 1 right) for the nodes from
    ''' the surface node down to the excavation node of stage MyN. It fills only nodes with zero
    ''' friction and positive cohesion; all other nodes keep their R values. Text is appended to
    ''' tempECHO.
    ''' </summary>
    Public Sub FHWA_SetUndrainedClaysPeck(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef mClay As Double, ByRef Use50PercentLimit As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef UseSingleAlpha As Boolean, ByRef AlphaSurDR As Double, ByRef MyXML As MyXML_Result, ByRef HtriangleTop As Double, ByRef HtriangleBot As Double, ByRef NsIndex As Double, ByRef Soils As List(Of Soil), ByRef MyI As ProjectInformation, ByRef OptGHMethodSoftClays As Integer)
        Dim i As Integer
        Dim DH As Double
        Dim llH As Double
        Dim DZ As Double
        Dim lH As Double
        ' Starts at -1 so that the first cohesive node met is always reported.
        Dim oSoilIndex As Integer = -1
        Dim Note As String
        Dim AlphaCorFactor As Double = 1
        tempECHO = tempECHO & MySpaceS & "* Peck pressures: 1st calculate active pressures " & vbCrLf
        ' Single slope angle: m = 1 + sin(alpha). For example, alpha = 0.5236 rad gives m = 1.5.
        If UseSingleAlpha And AlphaSurDR <> 0 Then AlphaCorFactor = 1 + Math.Sin(AlphaSurDR)
        Dim aTmpWidthW As Double
        Dim aTmpWidthR As Double
        Dim aTmp0 As Double
        Dim aTmp1 As Double
        Dim aTmpClay As Double
        Dim iExc As Integer = MyW.RES.iExc(MyN)
        Dim iMid As Integer
        ' The integrated ratio below is skipped when a single slope angle is used.
        If UseSingleAlpha Then GoTo 1341
        aTmpWidthW = Integrate_ActivePressures(MyW, MyN, 0, iExc, MySide)
        aTmpWidthR = IntegrateCalculate_ActiveRankinePressures(MyW, MyN, 0, iExc, MySide)
        aTmp0 = aTmpWidthW
        aTmp1 = aTmpWidthR
        ' The same clay pressure integral is added to both the wedge and the Rankine totals. For
        ' example, wedge 120, Rankine 100 and clay 20 give m = 140/120 = 1.167.
        aTmpClay = Integrate_mClayPressures(MyW, MyN, 0, iExc, MySide, mClay)
        aTmp0 += aTmpClay
        aTmp1 += aTmpClay
        ' A Rankine total of zero or less leaves m at 1 rather than dividing by it.
        If aTmp1 > 0 Then AlphaCorFactor = aTmp0 / aTmp1
1341:
        ' DH is the excavation depth from the surface node down to the subgrade node. Every node's
        ' Peck pressure uses it.
        DH = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(MyW.RES.iExc(MyN))
        llH = DH * 25 / 100
        Call MyXML.Add_SimpleText("Peck (1969) pressure calculations for stage for undrained clays in FHWA approach: " & MyN)
        ' The m factor is reported only when it differs from 1, with a wording that depends on how
        ' it was derived.
        If AlphaCorFactor <> 1 And UseSingleAlpha Then
            Call MyXML.Add_TwoParameterAdd("Pressure factor for slopped ground m", "slope", "1", "", "sin(" & GREEK_ALPHA & ")", "", Math.Round(AlphaCorFactor, 3), " (approximate factor)")
        Else
            If Not UseSingleAlpha And AlphaCorFactor <> 1 Then
                Call MyXML.Add_TwoParameterFractionExtended("Approximate pressure increase factor m", "slope", "F", "h.WedgeAnalysis", "", "F", "h.ActiveRankine", "", Math.Round(AlphaCorFactor, 3), " (approximation)", Math.Round(aTmp0, 3), 1, 1, Math.Round(aTmp1, 3))
                Call MyXML.Add_SimpleText("Note: m factor calculated from top of wall to excavation subgrade.")
            End If
        End If
        tempECHO = tempECHO & MySpaceS & "* Peck pressures calculations follow " & vbCrLf
        If MySide = -1 Then
            ' The stress at the subgrade node is the same value for every node in the loop below.
            Dim SvL_exc As Double = MyW.SvL(MyW.RES.iExc(MyN), MyN)
            Dim xH As Double = MyW.SvTL(MyW.RES.iExc(MyN), MyN) - MyW.SvTL(MyW.RES.iSUR(MyN), MyN)
            Dim PfrhStar1 As Double
            tempECHO = tempECHO & MySpaceS & "*     Effective stress at subgrade: gH = " & SvL_exc & vbCrLf
            ' CInt rounds halves to even. For example, iSUR = 4 and iExc = 9 give 6.5, which
            ' rounds to node 6.
            iMid = CInt(MyW.RES.iSUR(MyN) + (MyW.RES.iExc(MyN) - MyW.RES.iSUR(MyN)) / 2)
            For i = MyW.RES.iSUR(MyN) To MyW.RES.iExc(MyN)
                Note = ""
                ' DZ is the depth of node i below the surface node.
                DZ = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(i)
                If MyW.SpLI(i).Fr(MyN) = 0 And MyW.SpLI(i).c(MyN) > 0 Then
                    ' The first call, with reporting off, gives the value stored for the stage.
                    ' Note receives its text for the echo.
                    PfrhStar1 = PpeckFHWA(MyW.SpLI(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, False, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                    MyW.SpLI(i).R(MyN) = PfrhStar1
                    ' Reports again, with reporting on, when the soil changes and always at the
                    ' subgrade and mid nodes. oSoilIndex is shared with the J entries, so a soil
                    ' already reported is not repeated.
                    If oSoilIndex <> MyW.SpLI(i).SoilIndex(MyN) Or i = MyW.RES.iExc(MyN) Or i = iMid Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(i), 3) & vbCrLf
                        tempECHO = tempECHO & Note
                        oSoilIndex = MyW.SpLI(i).SoilIndex(MyN)
                        Call MyXML.Add_SimpleText("Sample calculation at El. " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpLI(i).SoilIndex(MyN)).Name)
                        Call PpeckFHWA(MyW.SpLI(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, True, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                    End If
                    Note = ""
                End If
                ' The J entry is handled only above the subgrade node. It uses the same DZ as node
                ' i, and it is reported only on a change of soil.
                If i < MyW.RES.iExc(MyN) Then
                    If MyW.SpLJ(i).Fr(MyN) = 0 And MyW.SpLJ(i).c(MyN) > 0 Then
                        PfrhStar1 = PpeckFHWA(MyW.SpLJ(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, False, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                        MyW.SpLJ(i).R(MyN) = PfrhStar1
                        If oSoilIndex <> MyW.SpLJ(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(i), 3) & vbCrLf
                            tempECHO = tempECHO & Note
                            oSoilIndex = MyW.SpLJ(i).SoilIndex(MyN)
                            Call MyXML.Add_SimpleText("Sample calculation at El. " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpLJ(i).SoilIndex(MyN)).Name)
                            Call PpeckFHWA(MyW.SpLJ(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, True, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                        End If
                    End If
                End If
                Note = ""
            Next i
        End If
        ' Mirrors the left-side pass using the right-side stresses and springs. Any MySide value
        ' other than -1 or 1 fills no nodes.
        If MySide = 1 Then
            Dim SvL_exc As Double = MyW.SvR(MyW.RES.iExc(MyN), MyN)
            Dim xH As Double = MyW.SvTR(MyW.RES.iExc(MyN), MyN) - MyW.SvTR(MyW.RES.iSUR(MyN), MyN)
            tempECHO = tempECHO & MySpaceS & "*     Effective stress at subgrade: gH = " & SvL_exc & vbCrLf
            iMid = CInt(MyW.RES.iSUR(MyN) + (MyW.RES.iExc(MyN) - MyW.RES.iSUR(MyN)) / 2)
            For i = MyW.RES.iSUR(MyN) To MyW.RES.iExc(MyN)
                DZ = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(i)
                Note = ""
                If MyW.SpRI(i).Fr(MyN) = 0 And MyW.SpRI(i).c(MyN) > 0 Then
                    MyW.SpRI(i).R(MyN) = PpeckFHWA(MyW.SpRI(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, False, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                    If oSoilIndex <> MyW.SpRI(i).SoilIndex(MyN) Or i = MyW.RES.iExc(MyN) Or i = iMid Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(i), 3) & vbCrLf
                        tempECHO = tempECHO & Note
                        oSoilIndex = MyW.SpRI(i).SoilIndex(MyN)
                        Call MyXML.Add_SimpleText("Sample calculation at El. " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpRI(i).SoilIndex(MyN)).Name)
                        Call PpeckFHWA(MyW.SpRI(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, True, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                    End If
                    Note = ""
                End If
                If i < MyW.RES.iExc(MyN) Then
                    If MyW.SpRJ(i).Fr(MyN) = 0 And MyW.SpRJ(i).c(MyN) > 0 Then
                        MyW.SpRJ(i).R(MyN) = PpeckFHWA(MyW.SpRJ(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, False, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                        If oSoilIndex <> MyW.SpRJ(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & Math.Round(MyW.RES.EL(i), 3) & vbCrLf
                            tempECHO = tempECHO & Note
                            oSoilIndex = MyW.SpRJ(i).SoilIndex(MyN)
                            Call MyXML.Add_SimpleText("Sample calculation at El. " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpRJ(i).SoilIndex(MyN)).Name)
                            Call PpeckFHWA(MyW.SpRJ(i), MyN, SvL_exc, DZ, DH, lH, mClay, Use50PercentLimit, Note, MySpaceS & vbTab, AlphaCorFactor, AlphaSurDR, True, MyXML, HtriangleTop, HtriangleBot, NsIndex, Soils, MyI, xH, OptGHMethodSoftClays)
                        End If
                        Note = ""
                    End If
                End If
            Next
        End If
    End Sub


End Module

End Namespace
