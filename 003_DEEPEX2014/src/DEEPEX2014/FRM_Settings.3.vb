' Copies the choices in this settings dialog into shared module state and into every design
' section of Project3D: fonts, display flags, language, structural code indices, diagram styles,
' work directory, autosave, company and engineer, and unit system. The code-selection handlers
' only stage indices in the *temp variables and set UserHasSpecifiedNewGeneralCodeSettingsB. The
' OK handler later pushes those staged values into every section, so a code pick takes effect only
' when OK is pressed afterwards. On the first run (IsFirstTimeBB) with a metric choice, OK
' rebuilds the template project in the new units and at fixed elevations. Otherwise it offers to
' mark the defaults and converts units if the choice changed. In every case it then writes the
' settings XML and hides the form.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_3D_Project
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO.Directory
Imports DEEPEX2014.MOD_DesignSections
Imports System.IO
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SteelCodes
Imports System.Security
Imports System.Security.Permissions
Imports System.Linq

Namespace DEEPEX2014
    Partial Public Class FRM_Settings
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Most groups of settings sit in their own empty Try/Catch. A failure in one group skips
        ''' the rest of that group only, and the later groups are still applied.
        ''' </summary>
        Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles Button3.Click
            ' A logo is replaced only when one was chosen; otherwise Reports keeps its current
            ' image.
            If logoBitmap IsNot Nothing Then
                Reports.logoImage = logoBitmap
            End If
            Dim iRes As Integer
            Dim msg, FILEPATH As String
            Dim NewFontSize As Single
            Dim dI As Integer
            Dim i As Integer
            Try

                ' Large starts as the base font, so if a size conversion below throws, it is left
                ' as MyFontTemp rather than an older value.
                MyFontMedium = MyFontTemp
                MyFontLarge = MyFontMedium
                MyFontSmall = MyFontTemp
                i = 0
                ' The combo text is converted implicitly to Single, so "12" gives 12.0. Empty or
                ' non-numeric text throws into the Catch and skips the remaining font steps.
                NewFontSize = CBX_FontSizeL.Text
                If TOG_FontLBold.Pressed Then
                    MyFontLarge = New Font(MyFontTemp.FontFamily, NewFontSize, System.Drawing.FontStyle.Bold)
                Else
                    MyFontLarge = New Font(MyFontTemp.FontFamily, NewFontSize, System.Drawing.FontStyle.Regular)
                End If
                NewFontSize = CBX_FontSizeS.Text
                ' MyFontSmall was just set to MyFontTemp, so the small font takes the base family
                ' and style and only the new size.
                MyFontSmall = New Font(MyFontSmall.FontFamily, NewFontSize, MyFontSmall.Style)
            Catch ex As Exception
            End Try
            '-----------------------------------------------------
            ReadMetricSteelMemberDatabase = CHK_UseMetricSteelDatabase.Checked
            UseCodeMode = CHK_UseCode.Checked        'checking "use Code" statement
            CodeModeIndex = CBX_CodeModeIndex.SelectedIndex
            ShowAxes = CHK_ShowAxes.Checked         'checking "show Axes" statement
            ' The checkbox chooses between the two boring-placement constants rather than storing
            ' a Boolean.
            If CHK_ShowBoringOnSide.Checked Then
                ShowBoringOnSide = BoringShow_OnSide
            Else
                ShowBoringOnSide = BoringShow_OnActualLocation
            End If
            Show_Soil_CF = CHK_ShowSoilInfo.Checked
            Show_KpKaValues = CHK_ShowKaKp.Checked
            Show_Assumptions = CHK_ShowAssumptions.Checked
            ' SelectedIndex is -1 when nothing is selected; Math.Max turns that into language 0.
            LangNumber = Math.Max(LST_Lang.SelectedIndex, 0)        'checking "language" statement
            PARATIE_FOLDER_LEG = TXT_Paratie.Text '"paratieFiles" statement
            dI = -1
            Try
                Dim nn As Integer
                ' GetUpperBound(0) is the last index, so the loop covers every section from 0. If
                ' the array is Nothing, the Catch skips all code settings.
                nn = Project3D.DesignSections.GetUpperBound(0)
                For i = 0 To nn
                    ' Staged values from the code buttons and ribbon items overwrite each
                    ' section's size standard and code indices unconditionally, even if no code
                    ' was picked in this session.
                    Project3D.DesignSections(i).SizeStandard = MySizeStandardTemp
                    Project3D.DesignSections(i).SteelCodeIndex = SteelCodeIndexTemp
                    Project3D.DesignSections(i).ConcCodeIndex = ConcCodeIndexTemp
                    Project3D.DesignSections(i).MySupportConcCodeALL = MySupportConcCodeALLtemp
                    Project3D.DesignSections(i).MySupportConcCodeULT = MySupportConcCodeULTtemp
                    Project3D.DesignSections(i).MySupportSteelCodeALL = MySupportSteelCodeALLtemp
                    Project3D.DesignSections(i).MySupportSteelCodeULT = MySupportSteelCodeULTtemp

                Next
                ' Only after a general code button set the flag and CodeSetting1 (from its Tag)
                ' are the full code settings passed to each section. Each section's calculated
                ' results are then reset so stale results aren't kept.
                If (UserHasSpecifiedNewGeneralCodeSettingsB = True) And (CodeSetting1 >= 0) Then
                    nn = Project3D.DesignSections.GetUpperBound(0)
                    For i = 0 To nn
                        Project3D.DesignSections(i).PassStructuralCodeSettingsToDS(CodeSetting1, True, dI, Project3D)
                        ResetCalculatedDesignSection(Project3D.DesignSections(i), False)
                    Next
                End If
            Catch ex As Exception

            End Try

            Dim iDV, iDVO As Integer
            Dim iSubGraph As Integer
            Dim FillGraph As Boolean
            Dim ShowArrows As Boolean

            Try
                ' Moment style index to CustomType: 0 gives type 0 unfilled, 1 gives type 2
                ' filled, 2 gives type 3 filled. With no selection (-1), the defaults 0 and False
                ' apply, so the result matches case 0.
                iRes = CBX_Moment.SelectedIndex
                Select Case iRes

                    Case 0            'rectangle
                        iDVO = 0
                        FillGraph = False
                    Case 1            'triangle
                        iDVO = 2
                        FillGraph = True
                    Case 2
                        iDVO = 3
                        FillGraph = True
                End Select

                iDV = DrawResultsSettings(8).CustomType
                ' Sub-graphs 8 and 9 share the moment style, always with arrows off and pointing
                ' in.
                iSubGraph = 8
                DrawResultsSettings(iSubGraph).FillSeries = FillGraph
                DrawResultsSettings(iSubGraph).ShowArrows = False
                DrawResultsSettings(iSubGraph).ArrowsPointOut = False
                DrawResultsSettings(iSubGraph).CustomType = iDVO
                iSubGraph = 9
                DrawResultsSettings(iSubGraph).FillSeries = FillGraph
                DrawResultsSettings(iSubGraph).ShowArrows = False
                DrawResultsSettings(iSubGraph).ArrowsPointOut = False
                DrawResultsSettings(iSubGraph).CustomType = iDVO

            Catch ex As Exception
            End Try

            'Below, I read information from current graph settings.  I use them as default settings
            Try
                ' The pressure style is seeded from sub-graph 0, so with no pressure selection (-1
                ' matches no Case) the current fill and arrow settings are written back unchanged.
                iSubGraph = 0
                FillGraph = DrawResultsSettings(iSubGraph).FillSeries
                ShowArrows = DrawResultsSettings(iSubGraph).ShowArrows
            Catch ex As Exception
            End Try

            iRes = 0
            iRes = CBX_Pressure.SelectedIndex
            ' Pressure style table (fill, arrows): 0 gives (False, False), 1 gives (False, True),
            ' 2 gives (True, True), 3 gives (True, False).
            Select Case iRes
                Case 0            'rectangle
                    FillGraph = False
                    ShowArrows = False
                Case 1            'triangle
                    FillGraph = False
                    ShowArrows = True
                Case 2        'filled rectangle
                    FillGraph = True
                    ShowArrows = True
                Case 3          'filled (no arrow)
                    FillGraph = True
                    ShowArrows = False
            End Select

            ' The same pressure style goes to sub-graphs 0, 1, 2, 6, 7 and 23. Unlike the moment
            ' block, this is not inside a Try.
            iSubGraph = 0
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows
            iSubGraph = 1
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows
            iSubGraph = 2
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows

            iSubGraph = 6
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows

            iSubGraph = 7
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows

            iSubGraph = 23
            DrawResultsSettings(iSubGraph).FillSeries = FillGraph
            DrawResultsSettings(iSubGraph).ShowArrows = ShowArrows

            iRes = 0
            iRes = CBX_Graphs.SelectedIndex
            Dim DiagramSettingL, DiagramSettingR As Integer
            ' Diagram stacking pairs (L, R): 1 gives (-1, 1), 2 gives (-1, -1), 3 gives (1, 1), 4
            ' gives (0, 0). Index 0 or -1 fails the iRes > 0 guard below, so every section keeps
            ' its stacking types.
            Select Case CBX_Graphs.SelectedIndex
                Case 1
                    DiagramSettingL = -1
                    DiagramSettingR = 1
                Case 2
                    DiagramSettingL = -1
                    DiagramSettingR = -1
                Case 3
                    DiagramSettingL = 1
                    DiagramSettingR = 1
                Case 4
                    DiagramSettingL = 0
                    DiagramSettingR = 0
            End Select

            Try
                If iRes > 0 Then
                    Dim nn As Integer
                    nn = Project3D.DesignSections.GetUpperBound(0)
                    For i = 0 To nn
                        Project3D.DesignSections(i).StackDiagramsTypeL = DiagramSettingL
                        Project3D.DesignSections(i).StackDiagramsTypeR = DiagramSettingR
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                UseWorkDirectory = CHK_SaveInWorkDirectory.Checked
                ' An empty default directory stores a single space and turns working-directory
                ' saving off, even if its checkbox is ticked.
                If TXT_DefaultDirectory.Text <> "" Then
                    WorkDirectory = TXT_DefaultDirectory.Text
                Else
                    WorkDirectory = " "
                    UseWorkDirectory = False
                End If
            Catch ex As Exception

            End Try

            AutoSave = CHK_AutoSave.Checked
            Try
                ' If the value can't be converted, AutoSaveTime keeps its previous value while
                ' AutoSave still takes the checkbox state.
                AutoSaveTime = TXT_AutoSave.Value
            Catch ex As Exception

            End Try

            Project3D.GeneralInfo.Company = TXT_DefaultCompany.Text
            Project3D.GeneralInfo.Engineer = TXT_DefaultEngineer.Text
            DefaultCompany = TXT_DefaultCompany.Text
            DefaultEngineer = TXT_DefaultEngineer.Text
            ' Blank names become a single space in the project only. DefaultCompany and
            ' DefaultEngineer already received the raw text and can stay "".
            If Project3D.GeneralInfo.Company = "" Then Project3D.GeneralInfo.Company = " "
            If Project3D.GeneralInfo.Engineer = "" Then Project3D.GeneralInfo.Engineer = " "
            'Loop to keep the same company and engineer for all DS.

            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                ' Each section gets the names in both ProjectInfo and MyInfo, so neither copy
                ' keeps an old name.
                Project3D.DesignSections(i).ProjectInfo.Company = Project3D.GeneralInfo.Company
                Project3D.DesignSections(i).ProjectInfo.Engineer = Project3D.GeneralInfo.Engineer
                Project3D.DesignSections(i).MyInfo.Company = Project3D.GeneralInfo.Company
                Project3D.DesignSections(i).MyInfo.Engineer = Project3D.GeneralInfo.Engineer
            Next

            Dim iUnitOld, iUnit As Integer
            ' Radio buttons map to unit codes: English is 1 and the metric options are 2 to 6. If
            ' none is checked, iUnit stays 0.
            iUnitOld = Project3D.GeneralInfo.UnitSystem
            If RB_English.Checked Then iUnit = 1
            If RB_Metric.Checked Then iUnit = 2
            If RB_Metric1.Checked Then iUnit = 3
            If RB_Metric2.Checked Then iUnit = 4
            If RB_Metric3.Checked Then iUnit = 5
            If RB_Metric4.Checked Then iUnit = 6

            ' First-run branch: choosing English keeps the template as it is, while any metric
            ' choice converts and rebuilds it below.
            If IsFirstTimeBB = True Then
                If RB_English.Checked = True Then
                    iUnit = 1
                Else
                    ' The project and section 0 get the new unit system first, and the shared
                    ' nDesignSection is reset to 0 along the way.
                    Project3D.GeneralInfo.UnitSystem = iUnit
                    ResetProjectInfo(Project3D.GeneralInfo, iUnit)
                    nDesignSection = 0
                    Project3D.DesignSections(nDesignSection).ProjectInfo.UnitSystem = iUnit
                    ResetProjectInfo(Project3D.DesignSections(nDesignSection).ProjectInfo, iUnit)
                    Project3D.DesignSections(nDesignSection).MyInfo = Project3D.DesignSections(nDesignSection).ProjectInfo
                    For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                        ' 0.3048 converts feet to metres, rounded to 3 decimals; for example,
                        ' Right = 100 becomes 30.48.
                        Project3D.DesignSections(i).ProjectInfo.Left = Math.Round(Project3D.DesignSections(i).ProjectInfo.Left * 0.3048, 3)
                        Project3D.DesignSections(i).ProjectInfo.Right = Math.Round(Project3D.DesignSections(i).ProjectInfo.Right * 0.3048, 3)
                        Project3D.DesignSections(i).ProjectInfo.Top = Math.Round(Project3D.DesignSections(i).ProjectInfo.Top * 0.3048, 3)
                        Project3D.DesignSections(i).ProjectInfo.Bottom = Math.Round(Project3D.DesignSections(i).ProjectInfo.Bottom * 0.3048, 3)
                        ResetProjectInfo(Project3D.DesignSections(i).ProjectInfo, iUnit)
                        Project3D.DesignSections(i).MyInfo = Project3D.DesignSections(i).ProjectInfo

                        Try
                            ' The major X grid is a tenth of the view width but at least 2,
                            ' rounded to 2 decimals. For example, a width of 30.48 gives 3.05 and
                            ' a minor grid of 1.525. An error here keeps the old grid but
                            ' continues the loop.
                            Project3D.DesignSections(i).GlobalXY.MajorGridX = Math.Round(Math.Max(2, ((Project3D.DesignSections(i).MyInfo.Right - Project3D.DesignSections(i).MyInfo.Left) / 10)), 2)
                            Project3D.DesignSections(i).GlobalXY.MinorGridX = Project3D.DesignSections(i).GlobalXY.MajorGridX / 2
                        Catch ex As Exception
                        End Try
                    Next
                    Try

                    Catch ex As Exception

                    End Try
                    ' ModifyUnitsNew takes zero-based unit indices, so the conversion runs from 0
                    ' (English) to iUnit - 1.
                    ModifyUnitsNew(0, iUnit - 1, UnitConvert, True, Project3D.DesignSections, True, Project3D)

                    For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                        ' After conversion, each section's stages are rechecked and its redesign
                        ' parameters reset against its updated MyInfo.
                        Recheck_Stages(Project3D.DesignSections(i).ProjectInfo, Project3D.DesignSections(i), Project3D)
                        Reset_RedesignParameters(Project3D.DesignSections(i).DEEP_RED, Project3D.DesignSections(i).MyInfo)
                    Next

                    Dim dGrid As Double
                    ' dGrid shifts every section by the same amount so that section 0's initial
                    ' wall top lands at 100. For example, a top of 30 gives dGrid = 70.
                    dGrid = 100 - Project3D.DesignSections(0).Staging(0).MyWall.Top
                    For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                        Move_All(0, dGrid, Project3D.DesignSections(i), True, True, True, True, True, True, True, True, Project3D)
                        ' Fixed template values follow and overwrite the converted ones. Surfaces
                        ' run from -25 to 25, the view spans 80 to 110, water is at 95, and boring
                        ' 1 sits at X = -20 with its top two layers at elevation 100.
                        Project3D.DesignSections(i).Staging(0).S(0).SurfaceL(0).X = -25
                        Project3D.DesignSections(i).Staging(0).S(0).SurfaceR(Project3D.DesignSections(i).Staging(0).S(0).SurfaceR.GetUpperBound(0)).X = 25
                        Project3D.DesignSections(i).Staging(0).S(0).SurfaceR(0).X = 0.5
                        Project3D.DesignSections(i).ProjectInfo.Right = 25
                        Project3D.DesignSections(i).ProjectInfo.Left = -25
                        Project3D.DesignSections(i).ProjectInfo.Top = 110
                        Project3D.DesignSections(i).ProjectInfo.Bottom = 80

                        ' Every section takes section 0's ProjectInfo as MyInfo. Its Top and
                        ' Bottom are then recomputed from its own wall top: a top of 100 gives 110
                        ' and 75.
                        Project3D.DesignSections(i).MyInfo = Project3D.DesignSections(0).ProjectInfo
                        Project3D.DesignSections(i).Water(0, 0).Z = 95
                        Project3D.DesignSections(i).Water(0, 0).Zexc = 95
                        Project3D.Borings(1).Z = 100
                        Project3D.Borings(1).X = -20
                        Project3D.Borings(1).Y = 0
                        Project3D.Borings(1).MyLayers(0).EL = 100
                        Project3D.Borings(1).MyLayers(1).EL = 100
                        Project3D.DesignSections(i).GlobalXY.MajorGridY = 5
                        Project3D.DesignSections(i).GlobalXY.MinorGridY = 2.5
                        Project3D.DesignSections(i).MyInfo.Top = Math.Round(Project3D.DesignSections(i).Staging(0).MyWall.Top + 10, 0)
                        Project3D.DesignSections(i).MyInfo.Bottom = Math.Round(Project3D.DesignSections(i).Staging(0).MyWall.Top - 25, 0)
                        Project3D.DesignSections(i).Staging(0).MyWall.L = 15

                        ' Plot extents copy MyInfo, and axis titles show the project's length
                        ' unit, with the Z title split over two lines.
                        Project3D.DesignSections(i).GlobalXY.Xmin = Project3D.DesignSections(i).MyInfo.Left
                        Project3D.DesignSections(i).GlobalXY.Xmax = Project3D.DesignSections(i).MyInfo.Right
                        Project3D.DesignSections(i).GlobalXY.Ymax = Project3D.DesignSections(i).MyInfo.Top
                        Project3D.DesignSections(i).GlobalXY.Ymin = Project3D.DesignSections(i).MyInfo.Bottom
                        Project3D.DesignSections(i).GlobalXY.Ytitle = "Z" & vbNewLine & "(" & Project3D.GeneralInfo.UnitL & ")"
                        Project3D.DesignSections(i).GlobalXY.Xtitle = "X (" & Project3D.GeneralInfo.UnitL & ")"
                    Next
                End If
                FILEPATH = ParentDirectory & "TXTdata\FirstTimeB.txt"
                ' This documents-folder path is the one actually written. Demo versions write no
                ' marker and skip SaveDefault.
                FILEPATH = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "DEFAULT\FirstTimeB.txt"
                'writing new FIle
                If VersionDemo = False Then
                    Try
                        ' Legacy VB file I/O on channel 21. Output mode creates or truncates the
                        ' file, and PrintLine adds a newline after msg, so "False" is followed by
                        ' a blank line.
                        FileOpen(21, FILEPATH, OpenMode.Output)
                        msg = "False" + vbNewLine
                        PrintLine(21, msg)
                        FileClose(21)
                    Catch Ex As Exception
                    End Try
                    Try
                        SaveDefault()
                    Catch Ex As Exception
                    End Try

                End If
            Else

                msg = "Would you like to set these settings as default?"
                ' Answering Yes only rewrites the marker file. Unlike the first-run branch,
                ' SaveDefault is not called here.
                iRes = MsgBox(msg, vbYesNo, "Option: Set as default?")
                If iRes = vbYes Then

                    FILEPATH = ParentDirectory & "TXTdata\FirstTimeB.txt"
                    FILEPATH = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "DEFAULT\FirstTimeB.txt"
                    'writing new File

                    If VersionDemo = False Then
                        Try
                            FileOpen(21, FILEPATH, OpenMode.Output)
                            msg = "False" + vbNewLine
                            PrintLine(21, msg)
                            FileClose(21)
                        Catch Ex As Exception
                        End Try
                    End If
                End If
                ' Outside the first run, units are converted only when the choice changed, from
                ' the old zero-based index to the new one.
                If iUnitOld <> iUnit Then
                    Project3D.GeneralInfo.UnitSystem = iUnit
                    ModifyUnitsNew(iUnitOld - 1, iUnit - 1, UnitConvert, True, Project3D.DesignSections, True, Project3D)
                End If

            End If
            ' settingsPath is set to DEFAULT\Default.xml immediately before WriteSettingsToFile on
            ' every OK.
            settingsPath = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "DEFAULT\Default.xml"
            WriteSettingsToFile(Project3D)
            ' Hide keeps the form instance, so its controls still show these choices when it is
            ' shown again.
            Hide()
        End Sub

        Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles Button4.Click
            ' Cancel reverts nothing. Staged *temp code values and the code flag set by the
            ' buttons remain and are applied by a later OK.
            Hide()
        End Sub

        Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
            ' The engineer name is applied to the project and every section immediately, without
            ' waiting for OK. A blank name becomes a single space.
            If TXT_DefaultEngineer.Text = "" Then TXT_DefaultEngineer.Text = " "
            Project3D.GeneralInfo.Engineer = TXT_DefaultEngineer.Text
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MyInfo.Engineer = TXT_DefaultEngineer.Text
                Project3D.DesignSections(i).ProjectInfo.Engineer = TXT_DefaultEngineer.Text
            Next
        End Sub

        Private Sub BTN_PARATIE_Click(sender As Object, e As EventArgs) Handles BTN_PARATIE.Click
            Dim FILE_NAME As String = ModMain.ParentDirectory
            Dim Line As String
            ' This file lives under ParentDirectory, not under the documents folder used by the OK
            ' handler.
            FILE_NAME &= "ParatieFiles\paratiefolder.txt"

            Line = ""
            Line &= "False" & vbNewLine
            ' Line is reassigned here, so the file holds only the folder text followed by the
            ' newline PrintLine appends.
            Line = TXT_Paratie.Text & vbNewLine

            Try
                Try
                    FileOpen(100, FILE_NAME, OpenMode.Output)
                    PrintLine(100, Line)
                    FileClose(100)
                Catch ex As Exception
                    ' Write errors are shown with the full exception text, and the outer Try
                    ' absorbs anything else.
                    MessageBox.Show(ex.ToString)
                End Try
            Catch ex As Exception

            End Try

        End Sub

        Private Sub BTN_STRC_EUR_Click(sender As Object, e As EventArgs) Handles BTN_STRC_EUR.Click,
            BTN_STRC_US_ALLOW.Click, BTN_STRC_US_LRFD.Click, BTN_STRC_ITA.Click


            Try
                ' Each of the four buttons carries its general code mode index in Tag. The same
                ' index reads GeneralCodeModes and SteelCodes, and a non-numeric Tag throws so
                ' nothing is staged.
                Dim iii As Integer = sender.tag
                CodeSetting1 = iii
                Dim iSFCode As Integer
                Dim iCrztW As Integer
                Dim iWCrztW As Integer
                Dim iSCrztW As Integer
                Dim dTemp As Double = 0.6
                Dim dFS As Double
                iSFCode = MOD_SoilCodes.GeneralCodeModes(iii).CodeIndex_Wall_CONC
                iWCrztW = MOD_SoilCodes.GeneralCodeModes(iii).CodeIndex_SupportALL_STEEL
                iSCrztW = MOD_SoilCodes.GeneralCodeModes(iii).CodeIndex_SupportULT_STEEL
                dFS = MOD_SoilCodes.GeneralCodeModes(iii).FS_ULT
                dTemp = MOD_SteelCodes.SteelCodes(iii).Rtb
                iCrztW = MOD_SoilCodes.GeneralCodeModes(iii).CodeIndex_Wall_STEEL
                ' The wall concrete index is reused for both support concrete codes. The steel
                ' indices for the wall, allowable supports and ultimate supports come from
                ' separate fields. All of them are only staged here and are applied to sections on
                ' OK.
                ConcCodeIndexTemp = iSFCode
                MySupportConcCodeALLtemp = iSFCode
                MySupportConcCodeULTtemp = iSFCode
                MySteelCodeTemp = iCrztW
                MySupportSteelCodeALLtemp = iWCrztW
                MySupportSteelCodeULTtemp = iSCrztW
                ' This flag makes OK also call PassStructuralCodeSettingsToDS with CodeSetting1
                ' and reset every section's results.
                UserHasSpecifiedNewGeneralCodeSettingsB = True
                FSultTEMP = dFS
                FS_AllowTBtemp = dTemp
                UpdateDesignCodes(iCrztW, iSFCode)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Stages steel code index 5 for the wall, both support steel codes and the section steel
        ''' index. It does not set UserHasSpecifiedNewGeneralCodeSettingsB, so OK applies it only
        ''' through the first copy loop.
        ''' </summary>
        Private Sub RBTM_ALL_EC3_2007_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_EC3_2007.Click
            Dim iCrztB As Integer
            Dim iCrztW As Integer
            Dim s As String
            iCrztB = 5
            iCrztW = 5
            s = RBTM_ALL_EC3_2007.Text
            Try
                MySteelCodeTemp = iCrztW
                MySupportSteelCodeALLtemp = iCrztW
                MySupportSteelCodeULTtemp = iCrztB
                SteelCodeIndexTemp = iCrztW
                ' The drop's label shows its Tag on the first line and the chosen item's text on
                ' the second.
                RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbNewLine & s

            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
