' Resets a project to its defaults and shows design sections as tabbed editors. CreateNewProject
' replaces the caller's design-section array with one new section and fills it and the 3D project
' with default settings, materials, soils, stages, costs and unit-dependent geometry. Unless told
' to skip, it then hosts a FormMainNew in a new tab and refreshes the section list and tree. Each
' tab page created here is paired with its form in tabFormHash, and the section records its tab in
' TabContainer. editSectionName renames a section and finds its tabs again by their old caption.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps each tab page added to TabControlDesignSection to the FormMainNew docked inside it;
    ''' CreateNewProject and LST_Sections_DoubleClick add a new entry for every tab they create.
    ''' </summary>
    Public tabFormHash As Dictionary(Of TabPage, FormMainNew)


    ''' <summary>
    ''' DS and P3 are ByRef, so the caller's section array ends with exactly one element and the
    ''' project object holds the defaults set here. SKIP_NEWmdiChild = True resets the data only,
    ''' with no tab and no GUI refresh, but P3.InitializeAsNew still runs at the end.
    ''' </summary>
    Private Sub CreateNewProject(ByRef DS() As DesignSection, SKIP_NEWmdiChild As Boolean, AllowCodeModeB As Boolean, ByRef P3 As Project3D_Deep)

        Dim cNS As String
        ' The string chosen here is passed to Open_Default_GeneralOPTIONS below; for example,
        ' MyVersion 5.14 gives "," and 5.15 gives "~".
        If MyVersion <= 5.14 Then
            cNS = ","
        Else : cNS = "~"
        End If

        ' Shrinks the caller's array to a single slot, and the next line replaces whatever it held
        ' with a new DesignSection.
        ReDim Preserve DS(0)
        DS(0) = New DesignSection
        Dim i As Integer


        ' The unit system comes from the newly built section, and 0 is treated as 1. Later code
        ' treats 1 as the feet setup and 2 or more as the metre setup.
        Dim iUnitSystem As Integer = DS(0).PROJECTinfo.UnitSystem
        If iUnitSystem = 0 Then
            iUnitSystem = 1
        End If

        ResetProjectInfo(DS(0).MyInfo)
        DS(0).MyInfo.UnitSystem = iUnitSystem

        DS(0).UseCustomLineMode = False
        DS(0).OptionNoTension = True
        CustomUserGraphs = Nothing
        ResetProjectInfo(DS(0).PROJECTinfo, iUnitSystem)
        ResetProjectInfo(DS(0).MyInfo, iUnitSystem)
        P3.GeneralInfo = DS(0).MyInfo
        SetDefaultPrintReports(MyReports)

        DS(0).UseSoilBonds = True
        SetDefaultGlobal(DS(0).GlobalXY, DS(0).MyInfo)

        ' VB names are case-insensitive, so ProjectInfo, PROJECTinfo, MyINFO and MyInfo refer to
        ' the same two members throughout this method.
        DS(0).ProjectInfo = DS(0).MyINFO

        DS(0).UseRightWall = False
        DS(0).UserDrivingSide = False
        DS(0).ProblemType = 0

        DS(0).UseCustomResultAxisElevation = False
        DS(0).CustomAxisElevationDifference = 0
        DS(0).SetDataSeriesSettings()
        DS(0).UseActualKpEquationsInParatie = False

        DS(0).ControlESP = False

        DS(0).UseLoadCombination = False
        DS(0).LoadCombinationIndex = -1

        DS(0).PARATIE_Iterations = 40
        DS(0).DoNotPerformStructuralDesign = False
        DS(0).ExamineHighSeismicReinfRequire = False

        DS(0).Supports.Clear()
        DS(0).SoilNails.Clear()
        DS(0).WallElements.Clear()
        DS(0).PorePressureLines.Clear()
        DS(0).LayerLines.Clear()
        DS(0).HeelBlocks.Clear()
        DS(0).SoilZones.Clear()
        DS(0).StoneColumns.Clear()

        Try
            P3.CPTlogs.Clear()
        Catch ex As Exception
        End Try

        DS(0).SoilReinforcements.Clear()
        Try
            DS(0).MSEwalls = Nothing
        Catch ex As Exception
        End Try

        SetDefaultMaterials(iUnitSystem, P3)
        DS(0).MAT_Changes.Clear()
        Reset_PileSettings(DS(0).ProjectInfo.UnitSystem)
        ResetSoils(P3.Generalinfo, P3.Soils)
        ResetBorings(P3)
        ' Borings are used from index 1, matching BoringIndex = 1 below. In the metre branch this
        ' X of 50 is later changed to -20.
        P3.Borings(1).X = 50
        SetUpAllDefaultRebars(Rebars, P3.GeneralInfo.UnitSystem)
        Try
            SetDefaultWales(P3.WaleSections, P3)
        Catch ex As Exception
        End Try
        SetUpDesignCodes()
        Try
            Set_DefaultSoilCodes(SoilCodes)
        Catch ex As Exception
        End Try
        Try
            P3.TimberStrutSections.Clear()
            P3.TimberWalerSections.Clear()
            P3.TimberStrutSections = TimberSection.SetDefaultPostList(P3.Generalinfo)
            P3.TimberWalerSections = TimberSection.SetDefaultPostList(P3.Generalinfo)
        Catch ex As Exception
        End Try
        Try
            Reset_SoilCode(UserSoilCodes)
        Catch ex As Exception
        End Try
        Set_SteelDesign_Codes(SteelCodes)
        DS(0).SetNumberOfWalls(0)

        DS(0).RedimPreserveStaging(0)


        ReDim Preserve P3.WallSections(0)
        SetUpDefaultWall(P3.WallSections(0), P3.Generalinfo, 0, P3)
        ' Wall length 50 is the feet default; the metre branch later sets it to 15.
        DS(0).Staging(0).MyWall.L = 50

        Set_Default_RTwall(DS(0).Staging(0).RT_Wal, DS(0).Staging(0).MyWall, DS(0).ProjectInfo, P3)
        SetUpDefaultStages(DS(0).Staging(0).S, DS(0).Nstages, DS(0), P3)
        ResetWater(DS(0).Staging(0).Water, DS(0).Staging(0).S, DS(0), P3.GeneralInfo)
        DS(0).SetDefaultSupports(DS(0).Supports, DS(0).Nstages, P3.WallSections)

        SetDefaultTiebacks(P3.GeneralInfo, P3.Tiebacks, P3)
        SetDefaultSoilreinforcement(P3.GeneralInfo, P3)
        SetDefaultStruts(P3.GeneralInfo, P3.Struts, P3)
        SetDefaultSlabs(P3.GeneralInfo, P3.Slabs, P3)
        SetDefaultConcreteLagging(Project3D.ConcreteLaggingSections, P3.GeneralInfo, P3)
        SetDefaultTimberLagging(P3.TimberLaggingSections, P3.GeneralInfo)
        SetDefaultSurcharges(DS(0))
        SetDefaultLineLoads(DS(0), P3)

        CreateDefaultBearingPlates(P3.GeneralInfo, True, P3.BearingPlates)
        GFRP_Material.SetStandardMaterials(GFRP_Materials, P3.GeneralInfo.UnitSystem)

        ' Runs after SetDefaultSoilreinforcement, so the new section starts with no soil
        ' reinforcements whatever that call added.
        DS(0).SoilReinforcements.Clear()

        ReDim DS(0).SlopeSR(0)
        DefaultSlopeSearch(DS(0).SlopeSR(0), DS(0))
        P3.Footings.Clear()
        DS(0).MomentLoads.Clear()
        Reset_RedesignParameters(DS(0).DEEP_RED, DS(0).MYINFO)

        DS(0).BoringIndex = 1 ' FIRST BORING ACTIVE
        P3.Buildings.Clear()

        DS(0).WaleBeams.Clear()
        Try
            P3.SurchargeGrids = Nothing
        Catch ex As Exception
        End Try

        DS(0).PrescribedLoads.Clear()
        DS(0).Surcharges.Clear()
        DS(0).LineLoads.Clear()

        P3.RT_WallSections.Clear()
        P3.RT_WallSections.Add(New RT_Wall)

        Dim UNIT_CONV As UnitConversion
        Try
            UNIT_CONV = DetermineUnitConvertor(UnitConvert(0), UnitConvert(iUnitSystem - 1))
        Catch ex As Exception
        End Try

        ResetProjectInfo(P3.Generalinfo, iUnitSystem)
        SetDefaultConcreteCodes()
        SetDefault_HelicalAnchors(P3.HelicalAnchors, iUnitSystem, P3.HelicalAnchors, P3.GeneralInfo)
        CreateDefaultWaleSupports(P3.GeneralInfo)

        Dim FILE_name As String
        Dim CurrentUNIT As Currency
        Try
            FILE_name = ParentDirectory & "TXTdata\DEFAULT_COST_OPTIONS.txt"
            Open_Default_GeneralOPTIONS(P3.DEEP_COST(0), FILE_name, cNS)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "DEEP ERROR: COULD NOT OPEN DEFAULT COST OPTIONS DATABASE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' iUnitSystem is at least 1 by now, so costUnit ends equal to iUnitSystem; the fallback of
        ' 1 covers only a value of 0.
        Dim costUnit As Integer = 1
        If iUnitSystem > 0 Then
            costUnit = iUnitSystem
        End If
        Try
            FILE_name = ParentDirectory & "TXTdata\GEN_COST_TABLE_SHORT.TXT"
            Open_Default_GeneralCost(P3.DEEP_COST(0), FILE_name, CurrentUNIT, costUnit)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "DEEP ERROR: COULD NOT OPEN DEFAULT COST DATABASE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' When the unit of the loaded cost table differs from the project's, the cost data in
        ' DEEP_COST(0) is converted in place to the project unit system.
        If costUnit <> P3.GeneralInfo.UnitSystem Then
            UNIT_CONV = DetermineUnitConvertor(UnitConvert(costUnit), UnitConvert(P3.GeneralInfo.UnitSystem - 1))
            ModifyUnits_Cost_Data(P3.DEEP_COST(0), True, UNIT_CONV, P3.GeneralInfo.UnitSystem)
        End If
        Try
            Set_Default_Dates(DS(0).Staging(0).S, P3.DesignSections(0))
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        Try
            SetDefaultExpenses()
        Catch ex As Exception

        End Try
        Try
            SetDefaultConstructionTeam(P3.DEEP_COST(0), TEAM, DS(0).ProjectInfo, DS(0))
        Catch ex As Exception

        End Try
        P3.Buildings.Clear()

        Try
            P3.PointLoads = Nothing
        Catch ex As Exception
        End Try
        Try
            UPDATE_CHK_UseWALL(DS(0))
        Catch ex As Exception
        End Try

        Try
            ' Metre projects (2 or more) apply the unit system again and copy ProjectInfo into
            ' MyInfo, so both hold the same settings.
            If iUnitSystem >= 2 Then
                UNIT_CONV = DetermineUnitConvertor(UnitConvert(0), UnitConvert(iUnitSystem - 1))

                DS(0).ProjectInfo.UnitSystem = iUnitSystem
                DS(0).MYINFO.UnitSystem = iUnitSystem
                ResetProjectInfo(DS(0).ProjectInfo, iUnitSystem)


                DS(0).MyInfo = DS(0).ProjectInfo
            End If
        Catch ex As Exception
        End Try

        Try
            ' The mesh value is set for every unit system. Only the metre branch below rewrites
            ' the geometry: wall top 0, wall length 15, ground surfaces at elevation 0, and water
            ' at -5.
            DS(0).PARATIE_Mesh = 0.5
            If iUnitSystem >= 2 Then
                DS(0).GlobalXY.Ytitle = "Z" & vbCrLf & "(m)"
                DS(0).GlobalXY.Xtitle = "X (m)"
                DS(0).Staging(0).MyWall.Top = 0
                For i = 0 To DS(0).Staging(0).S(0).SurfaceL.GetUpperBound(0)
                    DS(0).Staging(0).S(0).SurfaceL(i).Y = 0
                Next
                For i = 0 To DS(0).Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    DS(0).Staging(0).S(0).SurfaceR(i).Y = 0
                Next
                DS(0).Staging(0).MyWall.L = 15

                ' Left ground starts at X -25 and right ground ends at X 25. The next change moves
                ' the right surface's first point to X 0.5, just right of the wall.
                DS(0).Staging(0).S(0).SurfaceL(0).X = -25
                DS(0).Staging(0).S(0).SurfaceR(DS(0).Staging(0).S(0).SurfaceR.GetUpperBound(0)).X = 25

                DS(0).Staging(0).S(0).SurfaceR(0).X = 0.5
                ' These extents also become the chart limits below; in metres that gives X from
                ' -25 to 25 and Z from -30 to 10.
                DS(0).ProjectInfo.Right = 25
                DS(0).ProjectInfo.Left = -25
                DS(0).ProjectInfo.Top = 10
                DS(0).ProjectInfo.Bottom = -30

                DS(0).MyInfo = DS(0).ProjectInfo
                DS(0).Water(0, 0).Z = -5
                DS(0).Water(0, 0).Zexc = -5

                ' The first boring is moved to X -20 on the left ground. Its first two layer
                ' elevations are set to 0 to match the surface.
                P3.Borings(1).Z = 0
                P3.Borings(1).X = -20
                P3.Borings(1).Y = 0

                P3.Borings(1).Mylayers(0).EL = 0
                P3.Borings(1).Mylayers(1).EL = 0

            Else
                DS(0).GlobalXY.Ytitle = "Z" & vbCrLf & "(ft)"
                DS(0).GlobalXY.Xtitle = "X (ft)"
            End If

            ' The axis limits are copied from ProjectInfo after SetDefaultGlobal, so the extents
            ' set above override what that call sets.
            SetDefaultGlobal(DS(0).GlobalXY, DS(0).MyInfo)
            DS(0).GlobalXY.Xmax = DS(0).ProjectInfo.Right
            DS(0).GlobalXY.Xmin = DS(0).ProjectInfo.Left
            DS(0).GlobalXY.Ymax = DS(0).ProjectInfo.Top
            DS(0).GlobalXY.Ymin = DS(0).ProjectInfo.Bottom
            DS(0).GlobalXY.UseMinorTickY = True
            DS(0).GlobalXY.UseMinorTickX = True
            If iUnitSystem > 1 Then
                ' Stages are rebuilt only for metre projects, after the surface and wall edits
                ' above.
                SetUpDefaultStages(DS(0).Staging(0).S, DS(0).Nstages, DS(0), P3)
            End If
        Catch ex As Exception
        End Try

        Reset_RedesignParameters(DS(0).DEEP_RED, DS(0).MYINFO)
        DS(0).Soil_Changes.Clear()
        Try
            SetDefault3D(DS(0), P3)
        Catch ex As Exception
        End Try

        Try
            P3.UniformAreaSurcharges.Clear()
        Catch ex As Exception
        End Try
        Try
            P3.PointLoads = Nothing
        Catch ex As Exception
        End Try
        Try
            P3.Vehicles = Nothing
        Catch ex As Exception
        End Try
        ' The unit system is applied again to all three info objects after all the default setup.
        ' This way each one ends with iUnitSystem whatever the calls in between did.
        P3.GeneralInfo.UnitSystem = iUnitSystem
        ResetProjectInfo(P3.GeneralInfo, iUnitSystem)
        ResetProjectInfo(DS(0).ProjectInfo, iUnitSystem)
        ResetProjectInfo(DS(0).MyInfo, iUnitSystem)
        Try
            OpenDefaultCompany(DS, False, Project3D)
        Catch ex As Exception
        End Try
        Try
            SetUpAllDefaultRebars(Rebars, iUnitSystem)
        Catch ex As Exception
        End Try
        Try
            SetStandardWarnings(StandardWarnings, P3.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber, 0))
        Catch ex As Exception
        End Try
        XML_DeepEX_Save.InitializeMissingItems(P3.Linings)
        XML_DeepEX_Save.InitializeMissingItems(P3.TimeHistoryMultipliers)
        DS(0).Name = "Base model"

        If Not SKIP_NEWmdiChild Then
            ' The new project is edited through section 0, and FormMainNew receives that index.
            nDesignSection = 0
            'INIZIALIZZA NUOVO ELEMENTO TABS
            Dim newEleTab As FormMainNew
            newEleTab = New FormMainNew(nDesignSection)

            Try
                Dim newTab As New Elegant.Ui.TabPage(DS(nDesignSection).Name)
                newTab.Controls.Add(newEleTab)
                newEleTab.Dock = DockStyle.Fill

                TabControlDesignSection.TabPages.Add(newTab)
                TabControlDesignSection.SelectTab(newTab)

                ' store PAGE inside of the project
                P3.DesignSections(nDesignSection).TabContainer = newTab
                ' newTab is always a new page, so Add never meets an existing key here. Any
                ' failure in this block is reported in a message box and the rest continues.
                tabFormHash.Add(newTab, newEleTab)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Try
                LoadCombinations = Nothing
            Catch ex As Exception
            End Try

            Try
                OpenDefaultCompany(P3.DesignSections, False, Project3D)
            Catch ex As Exception
            End Try


            Try
                ' Code mode is pushed to the sections only when the project has exactly one design
                ' section and UseCodeMode is on. It uses the settings at
                ' GeneralCodeModes(CodeModeIndex).
                If P3.DesignSections.GetUpperBound(0) = 0 Then
                    'If you select code mode (at the time of creating a model) we create all sections as code mode
                    If UseCodeMode Then
                        GeneralCodeModes(0).PassCodeSettings(P3.DesignSections, True, GeneralCodeModes(CodeModeIndex), P3)
                    End If
                End If
            Catch ex As Exception

            End Try
            ' The optimizer is rebuilt from the freshly reset GeneralInfo so it uses the new
            ' project's unit settings.
            ModelOptimizeOptions = New ModelOptimizer(P3.GeneralInfo)

            Try
                Me.Update()
            Catch ex As Exception
            End Try

            Try
                UpdateLoadCombList(LoadCombinations, CBX_LoadCombs)
            Catch ex As Exception
            End Try
            Try
                Update_DesignSectionElegant(LST_Sections, DS, P3)
            Catch ex As Exception
            End Try
            Try
                UpdateNewGUIdesignSection(DS(0), DS(0).Staging(0).S(0))
            Catch ex As Exception
            End Try

            Try
                Update_TreeALL(TREE_ALL, True, -1, True)
            Catch ex As Exception
            End Try
        End If

        Try
            ' Runs in both paths, including when SKIP_NEWmdiChild is True. A failure is only
            ' written to the console, and the method still returns normally.
            P3.InitializeAsNew()
        Catch ex As Exception
            Console.WriteLine("3D project initialization failed")
        End Try


    End Sub

    ''' <summary>
    ''' Opens another tab and form for the current nDesignSection. A section that already has a tab
    ''' gets a further one, and TabContainer is pointed at the newest page. Any exception is
    ''' swallowed, so a failed open leaves no message.
    ''' </summary>
    Private Sub LST_Sections_DoubleClick(sender As Object, e As EventArgs)
        Try
            'INIZIALIZZA NUOVO ELEMENTO TABS
            Dim newEleTab As FormMainNew
            newEleTab = New FormMainNew(nDesignSection)


            Dim newTab As New Elegant.Ui.TabPage(Project3D.DesignSections(nDesignSection).Name)
            newTab.Controls.Add(newEleTab)
            TabControlDesignSection.TabPages.Add(newTab)
            TabControlDesignSection.SelectTab(newTab)

            ' store PAGE inside of Project3D
            Project3D.DesignSections(nDesignSection).TabContainer = newTab

            newEleTab.Dock = DockStyle.Fill

            tabFormHash.Add(newTab, newEleTab)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works on the currently selected section, nDesignSection.
    ''' </summary>
    Private Sub MNU_Sections_Edit_Click(sender As Object, e As EventArgs) Handles btnEditSection.Click, MNU_Sections_Edit.Click
        Dim TEST_INPUT As String = Project3D.DesignSections(nDesignSection).Name
        editSectionName(nDesignSection)
    End Sub


    ''' <summary>
    ''' Asks for a new name, backs up the project, renames the section, then refreshes the list, tab
    ''' captions and tree. updateSectionListImages runs at the end whether the dialog was accepted,
    ''' cancelled or failed.
    ''' </summary>
    Private Sub editSectionName(nDES As Integer)
        Try
            Dim nS As Integer = nDES
            Dim oldName As String = Project3D.DesignSections(nS).Name
            Dim TEST_INPUT As String
            Dim listString As String
            ' LangNumber 1 shows Italian prompts; any other value shows English.
            If LangNumber = 1 Then
                listString = "Modifica sezione"
                TEST_INPUT = "Inserisci il nuovo nome della sezione:"
            Else
                listString = "Section Edit"
                TEST_INPUT = "Insert the new section name:"
            End If

            Dim nameInput As New FRM_GenericInput(listString, TEST_INPUT, Project3D.DesignSections(nS).Name)
            ' Uses And, not AndAlso, so getValue is read even when the dialog is cancelled. An
            ' empty name leaves the section unchanged and takes no backup.
            If nameInput.ShowDialog = Windows.Forms.DialogResult.OK And nameInput.getValue <> "" Then
                ' The backup is taken before the name changes, so it holds the old name.
                MyBackUp.BackUpProject(Project3D, 1, nDES)
                Project3D.DesignSections(nS).Name = nameInput.getValue
                Try
                    Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
                Catch ex As Exception
                End Try
                Try
                    Dim xT As Integer
                    ' Tabs are matched by caption, so every tab whose text equals the old name is
                    ' renamed. This includes a second tab for the same section, or one for another
                    ' section with the same name.
                    For xT = 0 To TabControlDesignSection.TabCount - 1
                        If TabControlDesignSection.TabPages(xT).Text = oldName Then
                            TabControlDesignSection.TabPages(xT).Text = Project3D.DesignSections(nS).Name
                        End If
                    Next xT

                Catch ex As Exception
                End Try
                Try
                    ' Unlike CreateNewProject, which passes True and -1, the tree is refreshed
                    ' here with False and 0.
                    Update_TreeALL(TREE_ALL, False, 0, True)
                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception
        End Try
        ' Outside the Try, so an exception here goes back to the click handler.
        updateSectionListImages()
    End Sub

End Class
End Namespace
