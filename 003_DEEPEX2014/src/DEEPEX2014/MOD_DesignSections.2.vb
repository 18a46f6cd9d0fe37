' Reads one design section, plus the project-wide 3D data that travels with it, out of a saved
' project text, and then fills in defaults for whatever that layout does not carry. Reading is one
' forward pass: the integer n is a cursor into InputText. Each field is taken with GetTextToChar
' from position n up to a line break or DIVchar, and n is then moved past the field and its
' delimiter. Sections must be read in the fixed order written here, and blocks guarded by MyVER
' are read only for files of that version or later. Results land both in DS and P3 and in
' module-level globals, so those globals are reset at the start before anything is parsed.
Option Strict Off
Option Explicit On


Imports DeepExCloud

Imports TriangleNet.Voronoi.Legacy

Namespace DEEPEX2014
Partial Module MOD_DesignSections
#Region "**********************STRINGS ********************* WHEN CHANGES 6.00 to 7.00"
    ''' <summary>
    ''' Every parameter is ByRef. The cursor n is moved forward both here and through the returned
    ''' positions of the String_To helper readers. P3 collects soils, borings, tiebacks, slabs,
    ''' struts, footings and buildings, while DS keeps the walls, stages, supports and loads.
    ''' </summary>
    Sub StringToDesignSectionFromVersions7(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef InputText As String, ByRef CharsInFile1 As String, ByRef MyVER As Double, ByRef n As Integer,
                                           ByRef DIVchar As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' Creating a new tag manager makes support tags restart from the first value for this
        ' section, which is why it is done before any support is read.
        DS.TagManager = New MOD_DesignSectionTagManager.DesignSectionTagManager

        '*******************************************************************
        'RESETING GLOBALS THAT ARE PER PROJET SPECIFIC
        P3.CPTlogs.Clear()

        ' These flags and the globals below start from known values here, because the file reader
        ' only overwrites some of them, and some only for newer versions.
        DS.UpdateBitmapsNow = True
        DS.OptionNoTension = False


        ' ThrustModeAuto, ThrustUserMode, the Ka/Kp method globals and Show_SoilTestData are
        ' module-wide, so a project opened earlier would otherwise leave its settings behind.
        ThrustModeAuto = False
        ThrustUserMode = 0

        '06.13.2006
        Use_GlobalKaKpMethod = False
        Global_KaMethod = 0
        Global_KpMethod = 0

        Show_SoilTestData = False

        'SET ADJUSTMENTS TO TRUE
        EnableWallFrictionAdjust = True
        ' Wall friction and slope angle adjustment are switched on again near the end of the
        ' method, after all readers and default setters have run.
        EnableSlopeAngleAdjust = True
        EnableEqKpChanges = True

        '*******************************************************************

        '‘‘‘‘‘=============================DESIGN SECTION INFO =================================“““““
        DS.Name = "Design Section"
        'GET STEEL MATERIAL CODE
        DS.MySteelCode = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' The cursor moves past the value and the two characters of vbCrLf. Every line-terminated
        ' field below advances the same way, and fields ended by DIVchar advance by one.
        n = n + DS.MySteelCode.ToString.Length + 2

        'GET STEEL MATERIAL CODE FOR SUPPORTS
        DS.MySupportSteelCodeALL = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Supports have two steel codes, read as two lines: the first is stored in
        ' MySupportSteelCodeALL and the second in MySupportSteelCodeULT.
        n = n + DS.MySupportSteelCodeALL.ToString.Length + 2

        DS.MySupportSteelCodeULT = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + DS.MySupportSteelCodeULT.ToString.Length + 2

        '=============================== PROJECT INFO=================================
        n = StringToProjectInfo(InputText, n, DS.ProjectInfo, DIVchar)

        'SET FOR GENERALINFO OF 3D ALSO
        DS.MyInfo = DS.ProjectInfo

        ' The same project info object is shared by the section (as ProjectInfo and MyInfo) and by
        ' the 3D project's GeneralInfo.
        P3.GeneralInfo = DS.MyInfo

        '***************************************************
        '07.29.2015
        'SET UNITS
        Select Case DS.MyInfo.UnitSystem
            ' English units give a 10 ft major grid with 2.5 ft minor steps. SI gives a 3 m major
            ' grid with 1 m steps. Any other unit system leaves the grid untouched.
            Case eUnitSystem.English
                DS.GlobalXY.MajorGridX = 10 : DS.GlobalXY.MinorGridX = 2.5
                DS.GlobalXY.MajorGridY = 10 : DS.GlobalXY.MinorGridY = 2.5
                DS.GlobalXY.Xtitle = "X (ft)"
                DS.GlobalXY.Ytitle = "Z (ft)"

            Case eUnitSystem.SI
                DS.GlobalXY.MajorGridX = 3 : DS.GlobalXY.MinorGridX = 1
                DS.GlobalXY.MajorGridY = 3 : DS.GlobalXY.MinorGridY = 1
                DS.GlobalXY.Xtitle = "X (m)"
                DS.GlobalXY.Ytitle = "Z (m)"
        End Select
        '***************************************************


        Try
            ' If Recheck_Stages throws, the plot extents below are skipped without a message, and
            ' only SetDefaultGlobal after the Try sets up GlobalXY.
            DS.ProjectInfo = DS.MyInfo

            ' The global Project3D is passed here, not the P3 parameter.
            Recheck_Stages(DS.ProjectInfo, DS, Project3D)

            'WHEN OPEING GLOBAL XY = INFO
            DS.GlobalXY.Xmin = DS.MyInfo.Left
            ' The vertical axis takes the Top and Bottom of the project info, so Ymax is the top
            ' of the section and Ymin its bottom.
            DS.GlobalXY.Xmax = DS.MyInfo.Right
            DS.GlobalXY.Ymax = DS.MyInfo.Top
            DS.GlobalXY.Ymin = DS.MyInfo.Bottom

        Catch ex As Exception

        End Try

        ' This runs whether or not the Try above succeeded.
        SetDefaultGlobal(DS.GlobalXY, DS.MyInfo)
        '****************************************************************************

        DS.SetDataSeriesSettings()

        'STAGING ===================================================================================
        Dim ns As Integer
        ' The string is converted implicitly to Integer, because Option Strict is Off. The stored
        ' value is an upper index, not a count: 1 means walls 0 and 1.
        ns = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)

        ' The advance uses the length of the integer's own text form, so the file must write the
        ' number in that plain form for the cursor to stay aligned. Every count read this way
        ' relies on the same thing.
        n = n + ns.ToString.Length + 2

        ' This sizes DS.Staging to hold the walls, and each wall index ii below expects a
        ' Staging(ii) entry with its own stage list S.
        DS.SetNumberOfWalls(ns, DS.Staging)

        'WALLS---------------------------------------------------------------------
        Dim MyWall(ns) As Wall
        ' inWallSec is passed to every StringToWall call without being set here.
        Dim inWallSec As Integer
        Dim ii As Integer

        ' MyWall has ns + 1 slots because VB array bounds are inclusive. Each wall is read into
        ' its own slot and also into the matching Staging entry.
        For ii = 0 To ns
            MyWall(ii) = New Wall
            n = StringToWall(InputText, n, MyWall(ii), MyVER, DIVchar, inWallSec, True, DS.Staging(ii).MyWall, DS.Staging(ii).S, P3)
        Next ii


        'SOILS ===================================================================================
        '=================================SOILS =========================================

        'GET NUMBER OF SOILS
        Nsoils = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' Nsoils is a module-level variable, so the soil upper index read here stays visible to
        ' other code after opening.
        n = n + Nsoils.ToString.Length + 2
        '' number of soils
        Soil.RedimPreserve(P3.Soils, Nsoils, False)

        Dim i As Integer
        For i = 0 To Nsoils

            ' Each slot gets a fresh Soil before parsing, so no values carry over from a
            ' previously loaded project.
            P3.Soils(i) = New Soil(False)

            n = StringToSoil(InputText, n, P3.Soils(i), DIVchar, MyVER)
        Next i

        ' From 6.13 on, two boolean flags follow the soils on one line. The first ends at DIVchar
        ' (advance + 1) and the second at the line break (advance + 2). Both are stored in the
        ' section and in the matching global.
        If MyVER >= 6.13 Then
            Dim MyAutoCaquot As String

            MyAutoCaquot = GetTextToChar(InputText, n, CharsInFile1, DIVchar, True)

            ' CBool on the file text accepts "True"/"False" and also numeric text, where zero is
            ' False.
            Auto_SoilKP = CBool(MyAutoCaquot)
            DS.Auto_SoilKp = CBool(MyAutoCaquot)

            n = n + MyAutoCaquot.Length + 1

            '7.20.2013
            MyAutoCaquot = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            DS.Auto_SoilKp_Caquot = CBool(MyAutoCaquot)
            Auto_SoilKP_Caquot = CBool(MyAutoCaquot)

            n = n + MyAutoCaquot.Length + 2


        End If

        'BORINGS ==================================================================================
        '=================================BORINGS =====================================

        'GET NUMBER OF BORINGS
        Nborings = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        ' For borings the stored value is a real count, not an upper index, because the loop below
        ' starts at 1.
        n = n + Nborings.ToString.Length + 2

        P3.Borings.Clear()
        ' Slot 0 always holds a default surface boring that is not read from the file. File
        ' borings therefore land at indexes 1 to Nborings; for example, a count of 2 fills slots 1
        ' and 2.
        P3.Borings.Add(New Boring(False, False)) ' Default Boring For Surface

        For i = 1 To Nborings
            P3.Borings.Add(New Boring(True, True))
            n = P3.Borings(i).StringToBoring(InputText, n, DIVchar, MyVER)
        Next i

        ' The section is pointed at the first boring read from the file, not at the default
        ' surface boring in slot 0.
        DS.BoringIndex = 1


        'TIEBACKS =================================================================================
        'TIEBACKS
        'GET NUMBER OF ANCHORS
        Dim number_of_tiebacks As Integer
        number_of_tiebacks = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + number_of_tiebacks.ToString.Length + 2

        ' A stored value of -1 means the file has no tiebacks, and then the tieback array is
        ' released instead of resized.
        If number_of_tiebacks >= 0 Then
            ReDim Preserve P3.Tiebacks(number_of_tiebacks)
            For i = 0 To number_of_tiebacks
                '6) Tieback Stiffness input in terms of area and modulus
                n = StringToTieback(InputText, n, P3.Tiebacks(i), DIVchar, MyVER, P3.GeneralInfo)
            Next i
        Else
            Try
                P3.Tiebacks = Nothing
            Catch ex As Exception
                'no tiebacks
            End Try
        End If

        'SLABS =================================================================================
        'number_of_slabs
        Dim number_of_slabs As Integer
        ' Slabs use the same upper-index convention. A negative value reads nothing and leaves
        ' P3.Slabs as it was.
        number_of_slabs = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + number_of_slabs.ToString.Length + 2

        If number_of_slabs >= 0 Then
            ReDim Preserve P3.Slabs(number_of_slabs)
            For i = 0 To number_of_slabs
                n = StringToSlab(InputText, n, P3.Slabs(i), DIVchar, MyVER, DS.ProjectInfo)
            Next i
        End If

        Try
            ' Default rebars are built from the project info just read, and any failure is
            ' ignored.
            SetUpAllDefaultRebars(Rebars, DS.ProjectInfo)
        Catch ex As Exception
        End Try

        'GET NUMBER OF STRUTS
        Dim number_of_struts As Integer
        ' Struts use the same upper-index convention. A negative value reads nothing and leaves
        ' P3.Struts as it was.
        number_of_struts = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + number_of_struts.ToString.Length + 2

        If number_of_struts >= 0 Then
            ReDim Preserve P3.Struts(number_of_struts)
            For i = 0 To number_of_struts
                n = StringToStrut(InputText, n, P3.Struts(i), DIVchar, MyVER, DS.ProjectInfo)
            Next i
        End If

        'WATERS =================================================================================

        'GET NUMBER OF WATERS
        Dim Nwaters As Integer
        Nwaters = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + Nwaters.ToString.Length + 2

        If Nwaters >= 0 Then
            For i = 0 To Nwaters
                ' Water i is read into DS.Water(i) and given the stage list of Staging(i), so the
                ' water index follows the wall index.
                n = StringToWater(InputText, n, DS.Water(i), DIVchar, MyVER, DS.Staging(i).S)
            Next i
        End If

        '==========================================================================================================================================
        '======================SUPPORTS========================SUPPORTS===============================================================================

        Dim Nsupports As Integer
        Nsupports = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + Nsupports.ToString.Length + 2
        ' The list is cleared first so that index i of each added support matches loop counter i.
        DS.Supports.Clear()
        If Nsupports >= 0 Then
            For i = 0 To Nsupports
                DS.Supports.Add(New Support)
                ' Each support's tag comes from the fresh tag manager, in file order. For example,
                ' the third support read gets the third tag handed out.
                DS.TagManager.SetNextTagSupport()
                DS.Supports(i).Tag = DS.TagManager.ReturnCurrentSupportTag()
                ' WallIndexEnd starts at -1 before parsing, so StringToSupport can overwrite it;
                ' otherwise -1 is kept.
                DS.Supports(i).WallIndexEnd = -1

                n = StringToSupport(InputText, n, DS.Supports(i), DIVchar, MyVER)

            Next i
        Else

        End If

        'STAGING ==================================================================================================================================================================
        'GET NUMBER OF STAGES
        Dim stageCount As Integer

        ' The left wall's stages are read into Staging(0). The upper index becomes DS.Nstages, so
        ' 4 means stages 0 to 4.
        stageCount = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + stageCount.ToString.Length + 2
        If stageCount >= 0 Then
            For i = 0 To stageCount
                DS.Staging(0).S(i) = New Stage()
                n = DS.Staging(0).S(i).StringToStage(InputText, n, DS.Staging(0).S(i), MyVER, DIVchar, DS)
                ''FOR UNDERPINNING

                If MyVER < 6.0 Then
                    ' Files older than 6.0 get UndrainedAnalysis forced to 1 after each stage is
                    ' parsed, which overrides whatever the stage reader set.
                    DS.Staging(0).S(i).UndrainedAnalysis = 1
                End If

            Next i
            DS.Nstages = stageCount
        End If

        ' From 6.01 on, a boolean line tells whether a right wall follows. Only when it is True is
        ' a second stage list read into Staging(1); its upper index is not stored in Nstages.
        If MyVER >= 6.01 Then
            '7.22.2013 RIGHT WALL INPUT
            Dim RightWallText As String
            RightWallText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            DS.UseRightWall = CBool(RightWallText)
            n = n + RightWallText.Length + 2

            If (DS.UseRightWall = True) Then
                stageCount = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                n = n + stageCount.ToString.Length + 2

                If stageCount >= 0 Then
                    For i = 0 To stageCount
                        DS.Staging(1).S(i) = New Stage()
                        n = DS.Staging(1).S(i).StringToStage(InputText, n, DS.Staging(1).S(i), MyVER, DIVchar, DS)


                    Next i
                End If
            End If
        End If
        '**************************************************************************

        '********************************************************************************************************************************************************************
        'SUPPLOADS
        Dim nSurcharges As Integer
        nSurcharges = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + nSurcharges.ToString.Length + 2
        ' Surcharges and line loads below clear their lists before adding, so loop index i always
        ' points at the item just added.
        DS.Surcharges.Clear()
        If nSurcharges >= 0 Then
            For i = 0 To nSurcharges
                DS.Surcharges.Add(New Surcharge)
                n = DS.Surcharges(i).StringToSurcharge(InputText, n, DIVchar, MyVER)
            Next i
        End If



        'LINE LOADS ================================================================================================================================================================
        'LINELOA
        Dim kk As Integer
        Dim kkText As String
        '07.10.11

        kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
        n = n + kk.ToString.Length + 2
        DS.LineLoads.Clear()
        If kk >= 0 Then
            For i = 0 To kk
                DS.LineLoads.Add(New LineLoad)
                n = DS.LineLoads(i).StringToLineLoad(InputText, n, DIVchar, MyVER)
            Next i
        End If

        '*************************************************************************************
        '12.22.2008
        'REPORT FORMAT

        Try
            ' This block reads the report definitions. If any step throws, the reports are set to
            ' defaults, and n keeps whatever advance was made before the failure.
            kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            kk = CInt(kkText)
            n = n + kkText.Length + 2

            If kk >= 0 Then
                ReDim Preserve MyReports(kk)
                For i = 0 To kk
                    '==========================REPORT OPEN
                    n = String_ToPrintReport(MyReports(i), n, InputText, DIVchar)
                Next i
            End If
        Catch ex As Exception
            SetDefaultPrintReports(MyReports)
        End Try
        'SLOPE STABILITY =================================================
        'ANALYZE
        If MyVER >= 2.0 Then
            ' From version 2.0 on, one slope-stability flag is read for each listed left-wall
            ' stage, indexed into Staging(0).S.
            kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            kk = CInt(kkText)
            n = n + kkText.Length + 2
            For i = 0 To kk
                kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                DS.Staging(0).S(i).AnalyzeSlopeStability = CBool(kkText)
                n = n + kkText.Length + 2
            Next i

            'GET NUMBER OF SLOPE SEARCH COMBINATIONS
            kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            kk = CInt(kkText)
            n = n + kkText.Length + 2

            ' ReDim without Preserve drops any earlier slope search settings before the kk + 1
            ' entries are read.
            ReDim DS.SlopeSR(kk)

            For i = 0 To kk
                n = String_ToSlopeSearch(DS.SlopeSR(i), InputText, n, MyVER, DIVchar, P3.GeneralInfo)
            Next i

        End If

        '09.28.2008
        If MyVER >= 2.0 Then
            ' One PrintSlopeDetail value is read per report, indexed into MyReports, so this list
            ' expects at least as many reports as were read above.
            kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            kk = CInt(kkText)
            n = n + kkText.Length + 2
            If kk >= 0 Then
                For i = 0 To kk
                    kkText = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                    MyReports(i).PrintSlopeDetail = CInt(kkText)
                    n = n + kkText.Length + 2
                Next i
            End If
        End If
        '09.28.2008

        '7.09.2011
        If MyVER >= 3.0 Then
            ' The two auto-redesign settings are converted implicitly from their file text. The
            ' advance uses the length of the converted value's ToString.
            DS.Auto_Redesign_Supports = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            n = n + DS.Auto_Redesign_Supports.ToString.Length + 2

            DS.Auto_Redesign_Wall = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            n = n + DS.Auto_Redesign_Wall.ToString.Length + 2

            kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            n = n + kk.ToString.Length + 2
            For i = 0 To kk
                ' Each of the kk + 1 redesign records is read into the same DS.DEEP_RED target.
                n = StringToRedesign(InputText, n, DS.DEEP_RED, DIVchar, MyVER, DS.ProjectInfo)
            Next
        End If

        ' Footings are cleared for every version, so files older than 4 open with no footings.
        P3.Footings.Clear()
        If MyVER >= 4 Then
            kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
            n = n + kk.ToString.Length + 2
            If kk >= 0 Then
                For i = 0 To kk
                    P3.Footings.Add(New Footing(True))
                    n = P3.Footings(i).StringToFooting(InputText, n, MyVER, DIVchar)
                Next i

            End If
        End If

        ' The cost blocks need MyVER strictly above 4, while the footings need 4 or above. A file
        ' at exactly 4 reads footings but no cost data.
        If MyVER > 4 Then
            Try
                String_To_Deep_Cost_Options(MyVER, InputText, P3.DEEP_COST(0), n, DIVchar)
            Catch ex As Exception
                ' Cost reading errors show a message and parsing goes on from the current n rather
                ' than stopping the open.
                MsgBox(ex.ToString, , MyProgName & ": OPENING ERROR GENERAL COST OPTIONS DATA")

            End Try
        End If

        Try
            If MyVER > 4 Then GeneneralCost_From_String(P3.DEEP_COST(0), InputText, n, P3.DEEP_COST(0).CUR, DS.ProjectInfo.UnitSystem, DIVchar, MyVER, P3)     'EXPENSE ANALYIS

        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ": OPENING ERROR GENERAL COST DATA")
        End Try

        ' Files before 4.1 carry no schedule dates or expenses, so stage dates and expenses get
        ' defaults instead.
        If MyVER < 4.1 Then
            Set_Default_Dates(DS.Staging(0).S, DS)
            SetDefaultExpenses()
        End If


        Try
            If MyVER > 4 Then StringToGeneralExpenses(Expenses, InputText, n, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ": ERROR READING EXPENSE TRACK DATA")
        End Try

        Try
            ' Construction team data exists only from 4.2 on; a read error is reported and
            ' skipped.
            If MyVER >= 4.2 Then TEAM_From_String(InputText, n, TEAM, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ": ERROR READING CONSTRUCTION TEAM DATA")
        End Try

        'BUILDING
        Try
            ' Buildings are cleared for every version. From 5.13 on, each building is parsed and
            ' appended in file order.
            P3.Buildings.Clear()
            If MyVER >= 5.13 Then
                kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                n = n + kk.ToString.Length + 2

                If kk >= 0 Then
                    For i = 0 To kk
                        Dim Build_ As New Building

                        Build_.String_ToBuilding(InputText, n, DS.ProjectInfo, MyVER, DIVchar)

                        P3.Buildings.Add(Build_)
                    Next
                    ' This matrix has one row per building and one column per stage index, and
                    ' every cell starts True. For example, 2 buildings and 3 stages give a 2 by 3
                    ' all-True matrix.
                    ReDim DS.BuildingUsed(kk, DS.GetNumberOfStages)

                    'STAGES
                    For i = 0 To kk
                        For j As Integer = 0 To DS.GetNumberOfStages
                            DS.BuildingUsed(i, j) = True
                        Next j
                    Next i
                Else
                    DS.BuildingUsed = Nothing
                End If

            End If
        Catch ex As Exception
            ' A building read error is reported only when kk is non-negative.
            If kk >= 0 Then
                MsgBox(ex.ToString, , MyProgName & ": ERROR OPENING BUILDING DATA")
            End If
        End Try

        'PRESCRIBED LOADS
        Try
            ' Prescribed loads exist from version 6; for older files the list is just left empty.
            DS.PrescribedLoads.Clear()
            If MyVER >= 6 Then
                kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                n = n + kk.ToString.Length + 2

                If kk >= 0 Then
                    For i = 0 To kk
                        DS.PrescribedLoads.Add(New PrescribedLoad())
                        DS.PrescribedLoads(i).StringToPrescribedLoad(InputText, n, DIVchar)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

        'SOIL CHANGE STAGE
        DS.Soil_Changes.Clear()
        ' Soil changes exist from 6.15. A negative count is thrown on purpose into the empty
        ' Catch, which leaves the list empty.
        If MyVER >= 6.15 Then
            Try

                kk = GetTextToChar(InputText, n, CharsInFile1, vbCrLf, True)
                n = n + kk.ToString.Length + 2
                If (kk < 0) Then Throw New System.Exception
                For i = 0 To kk
                    DS.Soil_Changes.Add(New SOIL_CHANGE)
                    String_ToSoilChange(DS.Soil_Changes(i), InputText, n, DIVchar, MyVER)
                Next i

            Catch ex As Exception
            End Try
        End If

        '********************************************************************************************************
        '‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘‘
        'NEED TO SET UP OLD VERSIONS OF STATISTICS THAT WOULD NOT WORK

        Try
            'STRING TO STATISTICS
            n = StringToStatistics(InputText, n, DIVchar, MyVER, DS.STAT_Use, DS.STAT_nITER, DS.STAT_Confidence, DS.STAT_AutoSTRconfidence)

        Catch ex As Exception

        End Try

        '**************************************************
        '7.17.2013
        Try
            ' Files from 7.1 on carry user soil codes; older files get the codes reset.
            If MyVER >= 7.1 Then
                StringToSoilCodes(InputText, n, UserSoilCodes, DIVchar, MyVER)
            Else
                Reset_SoilCode(UserSoilCodes)
            End If

        Catch ex As Exception

        End Try

        Try
            ' This runs after the soil-code read. For versions before 7.1, the reset codes are
            ' replaced by one default General_SoilCode, so every file before 7.1 ends with a single
            ' entry.
            If MyVER < 7.1 Then
                'CREATE THE FIRST SOIL CODE
                UserSoilCodes.Clear()
                ' This default is the one entry the soil-code list holds for files older than 7.1.
                UserSoilCodes.Add(New General_SoilCode)
            End If
        Catch ex As Exception

        End Try

        '*************************************************
        'GRAPHS
        ReDim Preserve DS.SurfaceSettings(1)
        'Don't Draw Surface MYBORINGS
        DS.SurfaceSettings(0).BackColor = Color.White
        ' Surface style 0 is a black triangle marker of size 5 on a white back color, with no line
        ' set here.
        DS.SurfaceSettings(0).ForeColor = Color.Black
        DS.SurfaceSettings(0).MarkSize = 5
        DS.SurfaceSettings(0).MarkStyle = MarkStyles.Triangle
        DS.SurfaceSettings(0).UseBackColor = True

        ' The section is marked as not calculated, so results are not treated as current after
        ' opening.
        DS.IsCalculated = False

        ' Surface style 1 draws a magenta line with a 4-pixel pen and a point marker of size 0.
        DS.SurfaceSettings(1).BackColor = Color.White
        DS.SurfaceSettings(1).ForeColor = Color.Magenta
        DS.SurfaceSettings(1).MarkSize = 0
        DS.SurfaceSettings(1).UseBackColor = False
        DS.SurfaceSettings(1).MarkStyle = MarkStyles.Point
        DS.SurfaceSettings(1).UseLine = True
        DS.SurfaceSettings(1).MyPen = New Pen(DS.SurfaceSettings(1).ForeColor, 4)

        ' Only one water style and one layer-line style are kept. Water lines use a blue 2-pixel
        ' pen, and layer lines use a dashed light gray 1-pixel pen.
        ReDim Preserve DS.WaterSettings(0)
        DS.WaterSettings(0).MyPen = New Pen(Color.Blue, 2)
        DS.WaterSettings(0).BackColor = Color.White
        DS.WaterSettings(0).ForeColor = Color.Black
        DS.WaterSettings(0).MarkSize = 5
        DS.WaterSettings(0).UseBackColor = True
        DS.WaterSettings(0).MarkStyle = MarkStyles.TriangleDown

        ReDim Preserve DS.LayerLineSettings(0)
        DS.LayerLineSettings(0).MyPen = New Pen(Color.LightGray, 1)
        DS.LayerLineSettings(0).MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        DS.LayerLineSettings(0).BackColor = Color.White
        DS.LayerLineSettings(0).ForeColor = Color.Black
        DS.LayerLineSettings(0).MarkSize = 5
        DS.LayerLineSettings(0).UseBackColor = True
        DS.LayerLineSettings(0).MarkStyle = MarkStyles.TriangleDown

        ' The left stack shows pressure diagrams and the right shows area diagrams.
        DS.StackDiagramsTypeL = MOD_DrawDeepEX2D.StrutLoadTypes.PressureDiagrams
        DS.StackDiagramsTypeR = MOD_DrawDeepEX2D.StrutLoadTypes.AreaDiagrams


        'LINK TO DESIGN SECTION
        DS.LinkToDesignSection = False
        ' An index of -1 pairs with LinkToDesignSection = False, meaning no linked section.
        DS.LinkIndex = -1

        '****************CONCRETE CODE INDEX
        DS.ConcCodeIndex = 0

        ' The support concrete codes copy ConcCodeIndex, so they must be set after it is reset to
        ' 0.
        DS.MySupportConcCodeALL = DS.ConcCodeIndex
        DS.MySupportConcCodeULT = DS.ConcCodeIndex

        DS.UseLoadCombination = False
        ' Index -1 together with UseLoadCombination = False means no load combination is selected.
        DS.LoadCombinationIndex = -1

        '8.05.2014
        DS.Auto_SoikKo_Paratie = False
        ' This reset and ExamineHighSeismicReinfRequire start from False for every file read
        ' through this method.
        DS.DoNotPerformStructuralDesign = False
        DS.ExamineHighSeismicReinfRequire = False

        '************************************************************************************************

        'SET DEFAULT LOAD COMBINATIONS
        Try
            ' The global load combinations are released; every default setter in this part is
            ' wrapped so that its failure cannot stop the open.
            LoadCombinations = Nothing
        Catch ex As Exception
        End Try

        'SET DEFAULT WALES
        Try
            SetDefaultWales(P3.WaleSections, P3)
        Catch ex As Exception

        End Try

        'SET DEFAULT 3D
        Try
            SetDefault3D(DS, P3)
        Catch ex As Exception

        End Try

        Try
            ' Pile settings are reset for the unit system of the file just read.
            Reset_PileSettings(DS.ProjectInfo.UnitSystem)
        Catch ex As Exception

        End Try


        'RESET GLOBAL SURCHARGES
        Try
            ' Uniform area surcharges, surcharge grids, point loads and vehicles are project-wide.
            ' None of them is read here, so they are emptied.
            P3.UniformAreaSurcharges.Clear()
        Catch ex As Exception
        End Try

        Try
            P3.SurchargeGrids = Nothing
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

        'SET UP ALL STAGES ARE ACTIVE
        Dim maxj As Integer = DS.GetNumberOfStages
        ' Both bounds are upper indexes, and every stage of every wall is marked as having its
        ' base wall active.
        Dim maxI As Integer = DS.GetNumberOfWalls
        For i = 0 To maxI
            For j As Integer = 0 To maxj
                DS.Staging(i).S(j).BaseWallIsActive = True
            Next j
        Next i

        'CONVERT TO GRAVITY WALL'S
        '8.07.2018
        If MyVER < 8.079 Then
            'CONVERT WALLS TO GRAVITY WALLS
            Dim maxi_ As Integer
            ' This loop only overwrites maxj, so after it maxj holds the wall count of the last
            ' design section.
            maxi_ = P3.DesignSections.GetUpperBound(0)
            For i = 0 To maxi_
                maxj = P3.DesignSections(i).GetNumberOfWalls
            Next

            'ALWAYS DELETE THE GRAVITY WALL'S AS THEY MIGHT BE SORTED DIFFERENTLY
            Try
                ' Files before 8.079 rebuild gravity wall sections from the design section walls.
                ' The old wall section lists are dropped first so that the rebuilt list keeps only
                ' the converted walls.
                P3.WallSections = Nothing
            Catch ex As Exception

            End Try
            P3.RT_WallSections.Clear()

            Try
                ' A conversion failure is swallowed, and then RT_WallSections stays empty.
                DesignSections_WallsToWallSections(P3.DesignSections, P3.WallSections, P3.RT_WallSections, P3)
            Catch ex As Exception

            End Try


            ' Walls are named by zero-based position. For example, two converted walls become
            ' "Gravity wall 0" and "Gravity wall 1".
            Dim Tot_gravity_walls = P3.RT_WallSections.Count - 1
            For i = 0 To Tot_gravity_walls
                P3.RT_WallSections(i).Name = "Gravity wall " & i
            Next
        Else
        End If


        'USED TO RESET ADJUSTMENT FACTORS
        EnableWallFrictionAdjust = True
        EnableSlopeAngleAdjust = True


        Try
            ' Timber and concrete lagging defaults use the project info just read, so lagging
            ' sizes follow the file's unit system.
            SetDefaultTimberLagging(P3.TimberLaggingSections, P3.GeneralInfo)
        Catch ex As Exception

        End Try

        Try
            SetDefaultConcreteLagging(P3.ConcreteLaggingSections, P3.GeneralInfo, P3)
        Catch ex As Exception

        End Try

        Try
            SetDefaultConcreteCodes()
        Catch ex As Exception

        End Try

        Try
            ' The default report template is rebuilt, and any failure is ignored like the other
            ' defaults.
            FRM_Reports.defaultTemplate.defaultTemplate()
        Catch ex As Exception

        End Try

        'TGERT WALER SETTINGS
        P3.TimberStrutSections.Clear()
        P3.TimberWalerSections.Clear()

        ' Strut and waler lists each get their own call to SetDefaultPostList, built from the same
        ' project info.
        P3.TimberStrutSections = TimberSection.SetDefaultPostList(P3.GeneralInfo)
        P3.TimberWalerSections = TimberSection.SetDefaultPostList(P3.GeneralInfo)

        '*************************************************************
        'DOES NOT LINK ANY
        DS.TunnelInstances.Clear()

        '******************************************************************************************
        'SET UP DEFAULT HELICAL ANCHORS
        Try
            ' P3.HelicalAnchors is passed both as the first and as the third argument.
            SetDefault_HelicalAnchors(P3.HelicalAnchors, P3.GeneralInfo.UnitSystem, P3.HelicalAnchors, P3.GeneralInfo)
        Catch ex As Exception

        End Try

        'New CPT Log
        Try
            ' CPT logs are cleared a second time here, after all readers and default setters have
            ' run, as well as at the start.
            P3.CPTlogs.Clear()
        Catch ex As Exception
        End Try


        '3.16.2020
        SetMissingStructuralMaterials(P3)

    End Sub
#End Region

End Module
End Namespace
