Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' FRM_SoilCodeSummary opened as the main window opens it, on a new project whose combinations are
''' the EC7 (2007) design approaches (as the wizard links a code): Save Database, then Import Database
''' (replacing all), then OK gives the project the same combinations back from TXTdata\SoilCodeDatabase.txt.
''' </summary>
Public Class SoilCodeDatabaseTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <Fact>
    Public Sub SavedCombinationsImportBackFromTheDatabase()
        Dim start As New FormHandlersTests()
        Dim EC7 = SoilCodes(2).S.Take(4).ToList
        UserSoilCodes.Clear()
        For Each C In EC7
            UserSoilCodes.Add(New MOD_SoilCodes.General_SoilCode(0) With {.Name = SoilCodes(2).Name})
            UserSoilCodes.Last.S(0) = C.Clone
        Next
        ' the user answers OK to the save's warning and Yes to "replace all existing combinations?"
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToList
                                        MainWindowRun.Descendants(F).OfType(Of Button).First(Function(b) {"OK", "Yes"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Dim failure As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of FRM_SoilCodeSummary).FirstOrDefault
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                Dim C = Function(n As String) f.GetType.GetField("_" & n, BF).GetValue(f)
                                Try
                                    C("TabControl1").SelectedIndex = 1
                                    ' the first row taken again from the standard code, as Import Combination does
                                    C("DGR").CurrentCell = C("DGR")(0, 0)
                                    C("BTN_Import_Combination").PerformClick()
                                    C("CBX_SoilCode2").SelectedIndex = 2
                                    C("BTN_Okstandard").PerformClick()
                                    C("BTN_SaveDatabase").PerformClick()
                                    C("BTN_ImportDatabase").PerformClick()
                                    C("TabControl1").SelectedIndex = 0
                                    C("BTNok").PerformClick()
                                Catch ex As Exception
                                    failure = ex
                                    f.Hide()
                                End Try
                            End Sub
        tm.Start()
        Dim frm As New FRM_SoilCodeSummary(0, False)
        tm.Dispose()
        answer.Dispose()
        If failure IsNot Nothing Then Throw failure
        Assert.Equal(EC7.Count, UserSoilCodes.Count)
        For k = 0 To EC7.Count - 1
            Dim S = UserSoilCodes(k).S(0)
            Assert.Equal("EC7, 2007", UserSoilCodes(k).Name)
            Assert.Equal(EC7(k).Name, S.Name)
            Assert.Equal({EC7(k).F_Fr, EC7(k).F_gDSTAB, EC7(k).F_gSTAB, EC7(k).F_RES, EC7(k).FS_Geosynthetics_Eq}, {S.F_Fr, S.F_gDSTAB, S.F_gSTAB, S.F_RES, S.FS_Geosynthetics_Eq})
            Assert.Equal(EC7(k).UseGlobalMultiplierInParatie, S.UseGlobalMultiplierInParatie)
        Next
    End Sub

    <Fact>
    Public Sub ATextFileWithNoLineAfterItsLastRecordImportsEveryRecord()
        ' a header and two 42-field records, the file ending with the second record's line end:
        ' both come into the grid (the count took a line after the last record for granted)
        Dim start As New FormHandlersTests()
        Dim file = IO.Path.GetTempFileName()
        Dim rec = Function(n As String) "T" & vbTab & n & vbTab & "0" & String.Concat(Enumerable.Repeat(vbTab & "1", 39)) & vbCrLf
        IO.File.WriteAllText(file, "'CODE" & vbCrLf & rec("R1") & rec("R2"))
        Try
            FormHandlersTests.OpenDialog("FRM_SoilCodeSummary",
                Sub(f)
                    Dim G = CType(FormHandlersTests.M(f, "DGR"), DataGridView)
                    Dim n = G.Rows.Count
                    f.GetType.GetMethod("InsertCombsFromFIle1", BF).Invoke(f, {file})
                    Assert.Equal({"R1", "R2"}, Enumerable.Range(n, G.Rows.Count - n).Select(Function(r) CStr(G(1, r).Value)).ToArray)
                End Sub, 0, False)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Each tab of the form, as SCODES EDIT opens it, shows every button it holds whole, within each
    ''' container up to the form (the generated layout put every container at (3,3), 200 x 100, so Exit
    ''' lay outside the group that held it).
    ''' </summary>
    <Fact>
    Public Sub EachTabShowsItsButtonsWhole()
        Dim start As New FormHandlersTests()
        Dim hidden As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of FRM_SoilCodeSummary).FirstOrDefault
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                Dim Tabs = CType(f.GetType.GetField("_TabControl1", BF).GetValue(f), TabControl)
                                For t = 0 To Tabs.TabCount - 1
                                    Tabs.SelectedIndex = t
                                    Application.DoEvents()
                                    For Each B In MainWindowRun.Descendants(f).OfType(Of ButtonBase).Where(Function(x) x.Visible)
                                        Dim P = B.Parent
                                        Do While P IsNot Nothing
                                            If Not P.RectangleToScreen(P.ClientRectangle).Contains(B.RectangleToScreen(B.ClientRectangle)) Then hidden.Add(B.Name & " in " & P.Name) : Exit Do
                                            P = P.Parent
                                        Loop
                                    Next
                                Next
                                f.Hide()
                            End Sub
        tm.Start()
        Dim frm As New FRM_SoilCodeSummary(0, False)
        tm.Dispose()
        Assert.Empty(hidden)
    End Sub

    ''' <summary>
    ''' File > New's project (ft, kips; sand phi 30) with the slurry 2 ft and the water 1 ft above the
    ''' trench top and a uniform surcharge of 0.5: the slurry force, the ponded-water uplift and the
    ''' surcharge side term on the critical wedge 20 ft down, by hand.
    ''' </summary>
    <Fact>
    Public Sub SlurryTrenchWithSlurryAndWaterAboveTheTopAndASurcharge()
        Dim start As New FormHandlersTests()
        Dim DS = Project3D.DesignSections(0)
        DS.Staging(0).S(0).Water.Z = 1
        ReDim MOD_SlurryTrench.SLcomb(0)
        MOD_SlurryTrench.SLcomb(0) = New MOD_SlurryTrench.SlurryCombination
        Dim SL = MOD_SlurryTrench.SLcomb(0)
        SL.ResetSlurryCombination(SL, DS, 0, 0, Project3D)
        SL.Dslurry = -2
        SL.q = 0.5
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Call New MOD_SlurryTrench.SlurryCombination().AnalyzeTrenchStabilityT(MOD_SlurryTrench.SLcomb, Project3D.DesignSections, Project3D)
        Finally
            closer.Dispose()
        End Try
        Assert.True(SL.SLcombIsCalculated)
        Dim k = Array.IndexOf(SL.EL, -20.0)
        Dim H = 20.0, L = 18.0, a = SL.ThetaPanel(k) * Math.PI / 180
        Assert.Equal(0.07 * H * (H + 4) / 2 * L, SL.MyPf(k), 6)
        Assert.Equal(0.0624 * H * (H + 2) / 2 / Math.Cos(a) * L, SL.MyPub(k), 6)
        ' Ka = 1 - sin 30 on each 2 ft strip of the wedge side within the panel length of the top
        Dim Tp = 0.0
        For J = 1 To 9
            Tp += 0.5 * 0.5 * ((H - 2 * (J - 1)) + (H - 2 * J)) * Math.Tan(a) * 2 * (L - 2 * J) / L / 2
        Next
        Assert.Equal(Tp, SL.MyTp(k), 6)
    End Sub

    ''' <summary>A 3D soil zone's stage flags follow the stage count; a zone wholly above the ground clips to nothing.</summary>
    <Fact>
    Public Sub SoilZoneStageFlagsAndAZoneAboveTheGround()
        Dim Z As New MOD_SoilZone.SoilZone3D
        Z.AddStage(2)
        Assert.Equal({True, True, True}, Z.IsActive.ToArray)
        Z.IsActive.Clear()
        Z.IsActive.AddRange({True, False, True, False, True})
        Z.AddStage(1)
        Assert.Equal({True, False}, Z.IsActive.ToArray)
        Dim zone As New List(Of ModMain.Dpoint) From {New ModMain.Dpoint With {.X = 2, .Y = 5}, New ModMain.Dpoint With {.X = 8, .Y = 5}, New ModMain.Dpoint With {.X = 8, .Y = 9}, New ModMain.Dpoint With {.X = 2, .Y = 9}}
        Assert.Empty(New MOD_SoilZone.SoilZone().BooleanIntersectSurfaces({0.0, 20.0}, {0.0, 0.0}, zone))
    End Sub

    ''' <summary>Factors the standard combinations give, as the code tables build them.</summary>
    <Fact>
    Public Sub StandardCombinationsGiveTheirOwnFactors()
        Dim start As New FormHandlersTests()
        ' Greek DA-3 (slope only): anchor skin from its own Su factor
        Assert.Equal(1.4, SoilCodes(4).S(2).F_Qskin)
        ' CSA S6-19: ULS 6 is the implicit seismic combination
        Dim CSA As New MOD_SoilCodes.General_SoilCode(0)
        Set_Canadian_CSA_S6_19(CSA, 1)
        Dim U6 = CSA.S.First(Function(c) c.Name = "ULS 6")
        Assert.Equal({0.0, 1.3}, {U6.F_LV, U6.FS_IC.ValMax})
        ' EC7 (2023) case C: water drives with the permanent-load factor
        Dim EC7 As New MOD_SoilCodes.General_SoilCode(0)
        Set_EC7_2023_StandardCodes(EC7)
        Assert.Equal(1.35, EC7.S(2).F_WaterDR, 9)
        ' BS 6349 case 76 keeps its own dead-load factors
        Dim B As New MOD_SoilCodes.SoilCodeCase
        SetAASHTOcaseFactors(B, 76)
        Assert.Equal({1.2, 0.9}, {B.FS_DeadLoad.ValMax, B.FS_DeadLoad.ValMin})
        ' AREMA allowable stress: Group I has no wind, Group II + ICE has ice and no centrifugal force
        Dim A1 As New MOD_SoilCodes.SoilCodeCase, A8 As New MOD_SoilCodes.SoilCodeCase
        SetAREMAcomboSetASD(A1, 62)
        SetAREMAcomboSetASD(A8, 69)
        Assert.Equal(0.0, A1.FS_WS.ValMax)
        Assert.Equal({1.0, 0.0}, {A8.FS_IC.ValMax, A8.FS_CE.ValMax})
    End Sub

    ''' <summary>
    ''' A combination's factors edited in the load combination form, copied, and the pile resistance
    ''' factors saved and opened twice, keep what was given.
    ''' </summary>
    <Fact>
    Public Sub EditedCombinationFactorsAreKept()
        Dim S As New MOD_SoilCodes.SoilCodeCase
        S.HasFloodFactor = True
        SetValuesToSoilCaseLoadFactors(52, S, 2.0, 0.5)
        Assert.Equal({2.0, 0.5}, {S.FS_FLOOD_COASTAL.ValMax, S.FS_FLOOD_COASTAL.ValMin})
        Dim C = S.Clone
        Assert.Equal(2.0, C.ReturnFloodWallFactor(True))
        C.FS_AccidentalEC7.ValMax = 9
        Assert.NotEqual(9.0, S.FS_AccidentalEC7.ValMax)
        Dim P As New MOD_SoilCodes.Pile_ResistaceFactorsAASHTO
        P.SetCANADIAN_Micropile_NBCC2005()
        For n = 1 To 2
            Dim sb As New System.Text.StringBuilder
            Using w = System.Xml.XmlWriter.Create(sb)
                P.WriteToXML(w)
            End Using
            Dim d As New System.Xml.XmlDocument
            d.LoadXml(sb.ToString)
            P = New MOD_SoilCodes.Pile_ResistaceFactorsAASHTO
            P.ReadFromXML(d.DocumentElement)
        Next
        Assert.Equal(2, P.Sets.Count)
        Assert.Equal({0.4, 0.4}, {P.Sets(1).SideResist, P.Sets(1).TipResist})
    End Sub

    ''' <summary>E from SPT for a sand by D'Appolonia (1970), as the estimation set offers it: 18 + 0.75 N MPa.</summary>
    <Fact>
    Public Sub DappoloniaModulusIsOfferedAndUsed()
        Assert.Contains(MOD_SoilEquationList.SoilEquationReferenceList.E_Dappolonia_1970, MOD_SoilEquationList.SoilEquationReferenceList.ReturnListOfElasticityEquations())
        Dim Sand As New MODsoils.Soil(False) With {.SoilType = 0}
        Dim I As New ProjectInformation With {.UnitSystem = 2}
        Dim E = New MOD_Soil_Statistical_Calculator.SoilStatistic().EstimateESPT(20, 60, 1, Sand, 4002, I, New MOD_XmlResults.MyXML_Result, 0, 0)
        Assert.Equal(33000.0, E, 6)
    End Sub
End Class
