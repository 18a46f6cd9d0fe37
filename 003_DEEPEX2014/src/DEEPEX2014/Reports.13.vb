' Builds DevExpress report sections for one design section of Project3D: a picture and caption for
' each stage's results, a table of stage assumptions for each wall group, and a detailed summary
' that chains several other subreports. Each function creates its own XtraReportBuilder, adds
' content in order and returns getReport, or Nothing if any step throws. The sketch function
' changes many module-level Show_ flags, calls the shared DrawDeepEX2D stage drawing, then puts
' the flags back. Stage and wall loops run up to and including GetNumberOfStages and
' GetNumberOfWalls. Whether a stage is included is read only from the first staging entry,
' Staging(0).
Imports System.Drawing.Imaging
Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Renders one image plus a caption for every stage of design section dsIndex that is
        ''' marked IncludeInReport; OmmitTitle skips the section heading and also gives the first
        ''' stage the shorter canvas.
        ''' </summary>
        Public Shared Function stageSketchesWithResultsHorizontalLEM(ByRef dsIndex As Integer, ByRef tempL As ReportTemplate, OmmitTitle As Boolean) As DevExpress.XtraReports.UI.XtraReport
            Dim xtraReportBuilder As New XtraReportBuilder
            Try

                Dim DS As MOD_DesignSectionClass.DesignSection
                DS = Project3D.DesignSections(dsIndex)
                Dim numStages As Integer = DS.GetNumberOfStages
                Dim tStr As String
                tStr = MyProjectFilename
                ' Paths longer than 67 characters keep the first 5 characters, then "..", then the
                ' last 60, which gives exactly 67; a 100-character path keeps characters 0–4 and
                ' 40–99.
                If tStr.Length > 67 Then
                    tStr = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(tStr.Length - 60)
                End If
                Dim nx As Integer
                Dim y1, x2, y2 As Integer
                ' Heading and intro text come from the "StageSketch" content blocks; the heading
                ' gets a 2-unit bottom border to act as an underline.
                If OmmitTitle = False Then
                    Dim test = xtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageSketch", "title"), SECTION_TITLE_FONT)
                    test.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    test.BorderWidth = 2
                    xtraReportBuilder.addSpace(5)
                    xtraReportBuilder.addLines(0, ReportContent.getBlock("StageSketch", "text"), SECTION_TEXT_FONT)
                End If
                nx = 622 : y1 = 745 : x2 = 560 : y2 = 775

                nx = 750 : y1 = 600 : x2 = 750 : y2 = 600
                MOD_DrawDeepEX2D.XoGen = 15

                ' Inclusive bound, so GetNumberOfStages is used as the last stage index, not as a
                ' count.
                For vNum As Integer = 0 To numStages
                    ' Pages without the section title get a 750×370 canvas; the first stage under
                    ' the title gets 700×600 instead.
                    If vNum > 0 Or OmmitTitle = True Then

                        nx = 750 : y1 = 370 : x2 = 750 : y2 = 370
                        MOD_DrawDeepEX2D.XoGen = 15

                    Else

                        nx = 700 : y1 = 600 : x2 = 700 : y2 = 600
                        MOD_DrawDeepEX2D.XoGen = 15

                    End If

                    ' myImageSize keeps the unscaled size that the finished bitmap is shrunk back
                    ' to after drawing.
                    Dim myImageSize As New Size
                    myImageSize.Width = nx : myImageSize.Height = y1
                    Dim scx As Double : Dim scy As Double

                    ' Drawing happens at a width of 900 with the same scale on both axes, e.g.
                    ' 750×370 gives scx = 1.2 and a 900×444 bitmap, while 700×600 gives scx ≈
                    ' 1.2857 and 900×771 after CInt rounding.
                    scx = 900 / nx
                    scy = scx
                    nx = CInt(nx * scx) : y1 = CInt(y1 * scy) : x2 = CInt(x2 * scx) : y2 = CInt(y2 * scy)
                    ' Only the first structure's stage flag decides inclusion; skipped stages
                    ' produce neither an image nor a caption.
                    If DS.Staging(0).S(vNum).IncludeInReport = True Then
                        Dim bm As New Bitmap(nx, y1)
                        Dim g As Graphics = Graphics.FromImage(bm)
                        g.Clear(Color.White)

                        ' Save every global display option so the report-specific settings below
                        ' can be undone after drawing.
                        Dim SC As Boolean = Show_Soil_CF
                        Dim SXY As Boolean = Show_XY
                        Dim sMINMAX As Boolean = Show_MinMax
                        Dim SENV As Boolean = Show_Envelopes
                        Dim SAS As Boolean = Show_AnalysisSummary
                        Dim SAB As Boolean = Show_AllBuildings
                        Dim SDIM As Boolean = Show_Dimensions
                        Dim Sspring As Boolean = Show_SoilSpringParameters
                        Dim STOE As Boolean = Show_ToeFS
                        Dim SASSP As Boolean = Show_Assumptions
                        Dim sREIN As Boolean = Show_Reinforcement
                        Dim sSLICES As Boolean = Show_SliceResults
                        Dim sKpKa As Boolean = Show_KpKaValues
                        Dim sWaterE As Boolean = Show_WaterElevations
                        Dim sGLOBENV As Boolean = Show_GlobalEnvelopes
                        Dim sRS As Boolean = Show_Ratio_Combined
                        Dim sRM As Boolean = Show_Ratio_Moment
                        Dim sRV As Boolean = Show_Ratio_Shear
                        Dim sAUTORES As Boolean = Auto_SoilKP
                        Dim sAUTOKP As Boolean = Auto_SoilKP_Caquot
                        Dim ss1 As Boolean = Show_SpringNONLEVEL
                        Dim ssf As Boolean = Show_SpringFiles
                        Dim ssi As Boolean = Show_EuropeanBeamDimensions
                        Dim sSIDE As Boolean = Show_InfoOnSide
                        Dim ssip As Boolean = Show_InfoOnSideInPrint
                        Dim sWR As Boolean = Show_WallRatiosAsDiagrams
                        Dim sAX As Boolean = ShowAxes
                        Dim sGrid As Boolean = ShowGrid
                        Dim sRESLEg As Boolean = ShowResultLegend

                        Dim sCAPV As Boolean = Show_CapacityV

                        ' Fixed report settings: only min/max values, toe FS and vertical capacity
                        ' stay on, and axes, grid, legend and side info are hidden for this
                        ' picture.
                        Show_Soil_CF = False
                        Show_XY = False
                        Show_MinMax = True
                        Show_Envelopes = False
                        Show_AnalysisSummary = False
                        Show_AllBuildings = False
                        Show_Dimensions = False
                        Show_SoilSpringParameters = False
                        Show_ToeFS = True
                        Show_Assumptions = False
                        Show_Reinforcement = False
                        Show_SliceResults = False
                        Show_KpKaValues = False
                        Show_WaterElevations = False
                        Show_GlobalEnvelopes = False
                        Show_Ratio_Combined = False
                        Show_Ratio_Moment = False
                        Show_Ratio_Shear = False
                        Auto_SoilKP = False
                        Auto_SoilKP_Caquot = False
                        Show_SpringNONLEVEL = False
                        Show_SpringFiles = False
                        Show_EuropeanBeamDimensions = False
                        Show_InfoOnSide = False
                        Show_InfoOnSideInPrint = False
                        Show_WallRatiosAsDiagrams = False
                        ShowAxes = False
                        ShowGrid = False
                        ShowResultLegend = False
                        Show_CapacityV = True


                        ' DRAW has one flag per DrawMyResults entry; entries that are not set here
                        ' stay False, so only the results named below are drawn.
                        Dim up As Integer = DrawMyResults.GetUpperBound(0)
                        Dim DRAW(up) As Boolean

                        ' Conventional analysis without springs draws xy, pressures, axial and
                        ' entries 13, 26 and 27; every other mode draws structure results and
                        ' moments/shears (entry 24), which also picks the caption below.
                        If DS.UseConventional = True And DS.UseSprings = False Then
                            DRAW(0) = True 'xy
                            DRAW(8) = True 'pressures
                            DRAW(26) = True
                            DRAW(9) = True 'axial
                            DRAW(27) = True
                            DRAW(10) = False
                            DRAW(13) = True
                        Else
                            DRAW(10) = True 'structureResults
                            DRAW(0 + 24) = True 'moments shears
                        End If

                        Show_MinMax = True 'override DESPITE previous variable 

                        ' Entry 23 is forced off in both modes.
                        DRAW(0 + 23) = False
                        Dim cury As Integer = 14
                        Dim curx As Integer = 16
                        Dim yBase As Integer = 20
                        Dim sep As Integer = 10

                        ' cStage.Bottom starts at wall 0's top minus its length, is lowered to the
                        ' lowest active wall bottom of any wall in this stage, then gets extra
                        ' margin below.
                        Dim cStage As New MODprojectInfo.ProjectInformation
                        cStage = DS.MyInfo
                        cStage.Bottom = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
                        Dim maxH As Double = 0
                        For i = 0 To DS.GetNumberOfWalls
                            cStage.Bottom = Math.Min(cStage.Bottom, DS.Staging(i).S(vNum).WallBottomActive)
                            maxH = Math.Max(maxH, DS.Staging(i).S(vNum).WallTopActive - DS.Staging(i).S(vNum).WallBottomActive)
                        Next
                        ' The margin is 15 in US units and 3.5 otherwise, so a lowest active
                        ' bottom of -12 in metric becomes -15.5.
                        If DS.ProjectInfo.UnitSystem = UnitSystemENUM.US Then
                            cStage.Bottom -= 15
                        Else
                            cStage.Bottom -= 3.5
                        End If

                        ' These three settings only apply during the drawing call and are set back
                        ' to fixed values right after it.
                        Show_WallInfo = True
                        Show_WallSpacings = True
                        TOE_FS_TABLE_POS = 1
                        ' Draws the stage onto the scaled bitmap through g, using the scaled x2/y2
                        ' as drawing extents and a vertical origin 50 above ZoGen; cury, curx,
                        ' yBase and sep are passed by reference to the layout.
                        DrawDeepEX2D.UpdateExcavationStages _
                            (Project3D, DS, g, x2, y2, cStage,
                             DS.GlobalXY, vNum, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports,
                             False, DRAW, dsIndex, cury, curx, yBase, False, -1, sep)

                        ' Reset to 0/False as fixed values, unlike the Show_ flags below, which
                        ' get their saved values back.
                        TOE_FS_TABLE_POS = 0
                        Show_WallInfo = False
                        Show_WallSpacings = False
                        ' Restore every option saved before drawing so the interactive view is not
                        ' affected by report generation.
                        Show_Soil_CF = SC
                        Show_XY = SXY
                        Show_MinMax = sMINMAX
                        Show_Envelopes = SENV
                        Show_AnalysisSummary = SAS
                        Show_AllBuildings = SAB
                        Show_Dimensions = SDIM
                        Show_SoilSpringParameters = Sspring
                        Show_ToeFS = STOE
                        Show_Assumptions = SASSP
                        Show_Reinforcement = sREIN
                        Show_SliceResults = sSLICES
                        Show_KpKaValues = sKpKa
                        Show_WaterElevations = sWaterE
                        Show_GlobalEnvelopes = sGLOBENV
                        Show_Ratio_Combined = sRS
                        Show_Ratio_Moment = sRM
                        Show_Ratio_Shear = sRV
                        Auto_SoilKP = sAUTORES
                        Auto_SoilKP_Caquot = sAUTOKP
                        Show_SpringNONLEVEL = ss1
                        Show_SpringFiles = ssf
                        Show_EuropeanBeamDimensions = ssi
                        Show_InfoOnSide = sSIDE
                        Show_InfoOnSideInPrint = ssip
                        Show_WallRatiosAsDiagrams = sWR
                        ShowAxes = sAX
                        ShowGrid = sGrid
                        ShowResultLegend = sRESLEg
                        Show_CapacityV = sCAPV

                        ' The Graphics is released before resizing; the full-size bitmap is kept
                        ' in bmFull so it can be disposed once ResizeImage has returned the
                        ' smaller copy.
                        g.Dispose()
                        Dim bmFull As Bitmap = bm
                        bm = Mod_Math.ResizeImage(bm, myImageSize, True)
                        bmFull.Dispose()
                        xtraReportBuilder.addImage(0, bm)
                        Dim graphText As String = ""
                        graphText = tempL.QuickDesignSectionDescription & " " & DS.Name & ", Stage " & vNum & " : " & DS.Staging(0).S(vNum).Name & vbCrLf
                        ' DRAW(24) is True only in the non-conventional or spring branch, so
                        ' displacement wording goes with that mode and stress/moment wording with
                        ' conventional mode.
                        If DRAW(24) = False Then
                            graphText &= "Horizontal Stresses, Bending Moments, Shears, Support Reactions"
                        Else
                            graphText &= "Horizontal Wall Displacements and Surface Settlements"
                        End If
                        xtraReportBuilder.addText(0, graphText, MyFontLarge, True)

                    End If
                Next



                Return xtraReportBuilder.getReport
            Catch ex As Exception
                ' Any failure, including a missing stage or wall index, discards the whole section
                ' and returns Nothing to the caller.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Starts on a new page and adds one assumptions table per wall group (Staging index) of
        ''' the design section, each followed by the legend text block.
        ''' </summary>
        Public Shared Function stageAssumptions(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim xtraReportBuilder = New XtraReportBuilder
            Try

                xtraReportBuilder.addPageBreak()
                Dim test = xtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageAssumptions", "title"), SECTION_TITLE_FONT)
                test.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                test.BorderWidth = 2
                xtraReportBuilder.addSpace(5)
                xtraReportBuilder.addLines(0, ReportContent.getBlock("StageAssumptions", "text"), SECTION_TEXT_FONT)


                Dim nasCount As Integer
                Dim myDS = Project3D.DesignSections(dsIndex)

                ' Used as an inclusive upper index, so a section with a single wall group gives
                ' nasCount = 0 and one pass.
                nasCount = myDS.GetNumberOfWalls


                For Nas = 0 To nasCount

                    Dim mystage As New List(Of Stage)
                    mystage = myDS.Staging(Nas).S
                    ' With a single group the heading is lstr(378) alone; with more groups, group
                    ' 0 is labelled lstr(378): lstr(379) and the others get their index number.
                    If nasCount = 0 Then
                        xtraReportBuilder.addLine(16, lstr(378), TABLE_TITLE_FONT)
                    Else
                        If Nas = 0 Then
                            xtraReportBuilder.addLine(16, lstr(378) & ": " & lstr(379), TABLE_TITLE_FONT)
                        Else
                            xtraReportBuilder.addLine(16, lstr(378) & ": " & Nas, TABLE_TITLE_FONT)
                        End If
                    End If
                    ' Every stage in this group's list gets its own column, so countComparative is
                    ' the last stage index.
                    Dim countComparative As Integer = mystage.Count - 1
                    Dim sizeArray(SECTION_TEXT_HEIGHT - 1) As Integer

                    sizeArray(0) = 50
                    sizeArray(1) = 80
                    sizeArray(2) = 40
                    sizeArray(3) = 50
                    sizeArray(4) = 40
                    sizeArray(5) = 40
                    sizeArray(6) = 40
                    sizeArray(7) = 40
                    sizeArray(8) = 40
                    sizeArray(9) = 40
                    sizeArray(10) = 40
                    sizeArray(11) = 40
                    sizeArray(12) = 40
                    sizeArray(13) = 40

                    ' The table is indexed as (row, column): rows 0–13 are the assumption fields,
                    ' columns 0 and 1 hold a two-line header, and column v+2 holds stage v, so
                    ' SECTION_TEXT_HEIGHT must be at least 14.
                    Dim tableStages(SECTION_TEXT_HEIGHT - 1, countComparative + 2) As String
                    tableStages(0, 0) = "Name"
                    tableStages(1, 0) = "Analysis"
                    tableStages(2, 0) = "Drive"
                    tableStages(3, 0) = "ka-Mult"
                    tableStages(4, 0) = "Htr T/B"
                    tableStages(5, 0) = "Resist"
                    tableStages(6, 0) = "Res"
                    tableStages(7, 0) = "Contle"
                    tableStages(8, 0) = "Support"
                    tableStages(9, 0) = "Axial"
                    tableStages(10, 0) = "Used"
                    tableStages(11, 0) = "Min Toe"
                    tableStages(12, 0) = "Toe"
                    tableStages(13, 0) = "Toe"
                    tableStages(0, 1) = ""
                    tableStages(1, 1) = "Method"
                    tableStages(2, 1) = "Press"
                    tableStages(3, 1) = ""
                    tableStages(4, 1) = "(%)"
                    tableStages(5, 1) = "Press"
                    tableStages(6, 1) = "Mult"
                    tableStages(7, 1) = "Method"
                    tableStages(8, 1) = "Model"
                    tableStages(9, 1) = "Incl"
                    tableStages(10, 1) = "FSwall"
                    tableStages(11, 1) = "FDtoe"
                    tableStages(12, 1) = "FSrot"
                    tableStages(13, 1) = "FSpas"
                    Dim sStr As String

                    For v = 0 To countComparative

                        tableStages(0, v + 2) = "Stage " & v.ToString

                        sStr = ""
                        ' Springs wins over Conventional when both are set; the drained/undrained
                        ' code is then appended, e.g. springs with UndrainedAnalysis = 1 gives
                        ' "Springs-U", and codes other than 0–2 add nothing.
                        If myDS.UseSprings Then sStr = "Springs" Else If myDS.UseConventional Then sStr = "Conventional"
                        If mystage(v).UndrainedAnalysis = 0 Then
                            sStr &= "-DR"
                        Else
                            If mystage(v).UndrainedAnalysis = 1 Then
                                sStr &= "-U"
                            Else
                                If mystage(v).UndrainedAnalysis = 2 Then
                                    sStr &= "-Up"
                                End If
                            End If
                        End If


                        tableStages(1, v + 2) = sStr
                        sStr = ""

                        ' sKA fills the "ka-Mult" row and SKAMULT2 fills the "Htr T/B (%)" row; a
                        ' method code that has no branch below leaves all three strings empty.
                        Dim sKA As String = ""
                        Dim SKAMULT2 As String = ""
                        If mystage(v).Drive_PressureMethod = 0 Then sStr = "Ka" : sKA = "N/A" : SKAMULT2 = "N/A"
                        If mystage(v).Drive_PressureMethod = 8 Then
                            sStr = "Ka + " & Math.Round(mystage(v).Drive_KaKoRat, 3) & "(Ko-Ka)"
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If
                        If mystage(v).Drive_PressureMethod = 9 Then
                            sStr = "Ka x " & Math.Round(mystage(v).Drive_Ka_Mult, 3)
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If

                        ' For Ka-Trap, values Ka_Mult 1.23456, Htri 10.4 and HtriBot 20.6 show as
                        ' "1.235" and "10/21", because Math.Round with no digits rounds to whole
                        ' numbers.
                        If mystage(v).Drive_PressureMethod = 3 Then
                            sStr = "Ka-Trap"
                            sKA = Math.Round(mystage(v).Drive_Ka_Mult, 3)
                            SKAMULT2 = (Math.Round(mystage(v).Drive_Ka_Htri)) & "/" & (Math.Round(mystage(v).Drive_Ka_HtriBot))
                        End If

                        ' CTA-17 shows fixed values rather than stage data.
                        If mystage(v).Drive_PressureMethod = 15 Then
                            sStr = "CTA-17"
                            sKA = 1.4
                            SKAMULT2 = "20% top"
                        End If


                        If mystage(v).Drive_PressureMethod = 6 Then
                            sStr = "FHWA"
                            sKA = Math.Round(mystage(v).Drive_Ka_Mult, 3)
                            SKAMULT2 = "m= " & Math.Round(mystage(v).mClay, 3)
                        End If

                        If mystage(v).Drive_PressureMethod = 1 Then
                            sStr = "Ko"
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If

                        If mystage(v).Drive_PressureMethod = 2 Then
                            sStr = "Peck 1969"
                            sKA = "N/A"
                            SKAMULT2 = "m= " & Math.Round(mystage(v).mClay, 3)
                        End If

                        If mystage(v).Drive_PressureMethod = 5 Then
                            sStr = "2 Step Rect"
                            ' The two-step rectangle shows both ratios as multiples of H, e.g.
                            ' "0.25x H".
                            sKA = Math.Round(mystage(v).Drive_TwoStep_RM1, 3) & "x H"
                            SKAMULT2 = Math.Round(mystage(v).Drive_TwoStep_RM2, 3) & "x H"
                        End If

                        If mystage(v).Drive_PressureMethod = 4 Then
                            sStr = "User Def."
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If

                        If mystage(v).Drive_PressureMethod = 7 Then
                            sStr = "Adap. App."
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If

                        If mystage(v).Drive_PressureMethod = 16 Then
                            sStr = "Schnabel 1982"
                            sKA = "N/A"
                            SKAMULT2 = "N/A"
                        End If

                        ' Wall friction on the driving side adds "+ " and the Greek delta to
                        ' whichever method label was chosen.
                        If mystage(v).UseWallFRA Then sStr &= "+ " & GREEK_DELTA

                        tableStages(2, v + 2) = sStr
                        tableStages(3, v + 2) = sKA
                        tableStages(4, v + 2) = SKAMULT2

                        ' Clearing both strings keeps drive-side text out of the resist columns
                        ' when the resist code matches no case.
                        sStr = ""
                        sKA = ""

                        ' Resist codes: 0 Ko, 1 Kp, 2 Ko×M with its M, 3 Kp/M with its divisor, 4
                        ' user, 5 pressure slope; for Kp-based methods, wall friction appends "+
                        ' d".
                        Select Case mystage(v).Resist_PressureMethod
                            Case 0
                                sStr = "Ko"
                                sKA = "N/A"
                            Case 2
                                sStr = "Ko x M"
                                sKA = Math.Round(mystage(v).Resist_Ko_M, 3)

                            Case 1
                                sStr = "Kp"
                                sKA = "N/A"
                                If mystage(v).UseWallFRP = True Then sStr &= "+ d"

                            Case 3
                                sStr = "Kp/M"
                                sKA = Math.Round(mystage(v).Resist_KpDIV, 3)
                                If mystage(v).UseWallFRP = True Then sStr &= "+ d"

                            Case 4
                                sStr = "User"
                                sKA = "N/A"
                            Case 5

                                sStr = "Pres. slope"
                                sKA = "N/A"

                        End Select

                        tableStages(5, v + 2) = sStr
                        tableStages(6, v + 2) = sKA

                        ' Conventional sections show "N/A" unless a flag is set, and FixedEarth
                        ' overrides FreeEarth when both are True; other sections show a blank
                        ' cell.
                        sKA = "N/A"
                        If myDS.UseConventional = True Then
                            If mystage(v).FreeEarth Then sKA = "Free Earth"
                            If mystage(v).FixedEarth Then sKA = "Fixed Earth"
                        Else
                            sKA = " "
                        End If

                        tableStages(7, v + 2) = sKA
                        ' The support model row is filled only for conventional sections with type
                        ' 0, 1 or 2; type 2 adds the negative-moment percentage rounded to one
                        ' decimal, e.g. "Simple span -12.5%".
                        If myDS.UseConventional = True Then

                            If mystage(v).WallBeamAnalysisType = 0 Then tableStages(8, v + 2) = "Simple span"
                            If mystage(v).WallBeamAnalysisType = 1 Then tableStages(8, v + 2) = "FHWA Simple span"
                            If mystage(v).WallBeamAnalysisType = 2 Then
                                tableStages(8, v + 2) =
                                    "Simple span -" & Math.Round(mystage(v).WallBeam_NegativeMomentPercent, 1) & "%"
                            End If

                        End If

                        If mystage(v).UseWallAxial = True Then tableStages(9, v + 2) = "True" Else tableStages(9, v + 2) = "N/A"
                        If mystage(v).UseWallFS = True Then tableStages(10, v + 2) = mystage(v).FS_STR_Wall.ToString Else tableStages(10, v + 2) = "N/A"

                        ' Toe safety factors only apply to conventional analysis; FSrot and FSpas
                        ' show a value only when that check is enabled for the stage.
                        If Project3D.DesignSections(dsIndex).UseConventional = True Then
                            tableStages(11, v + 2) = Math.Round(mystage(v).ToeFS, 3).ToString
                            If mystage(v).Use_FS_ROT = True Then
                                tableStages(12, v + 2) = Math.Round(mystage(v).ToeFSrot, 3).ToString
                            Else
                                tableStages(12, v + 2) = "N/A"
                            End If
                            If mystage(v).Use_FS_PAS = True Then
                                tableStages(13, v + 2) = Math.Round(mystage(v).ToeFSpas, 3).ToString
                            Else
                                tableStages(13, v + 2) = "N/A"
                            End If
                        Else
                            tableStages(11, v + 2) = "N/A"
                            tableStages(12, v + 2) = "N/A"
                            tableStages(13, v + 2) = "N/A"
                        End If

                    Next
                    ' Row 0 of the table holds the stage names, and the whole table is handed to
                    ' addTableSplitted, which receives bordered cells, a two-column header and the
                    ' layout numbers shown.
                    xtraReportBuilder.addTableSplitted(
                        0, " ", tableStages, DevExpress.XtraPrinting.BorderSide.All, SECTION_TEXT_FONT, 2, True, 7, 180, 100)

                    xtraReportBuilder.addLines(0, ReportContent.getBlock("StageAssumptions", "legend"), SECTION_TEXT_FONT)
                Next


                Return xtraReportBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Combines a full section summary with per-stage detail: overview image, summary tables,
        ''' toe stability and wall sections, then for each included stage its assumptions, a result
        ''' sketch and optional MSE checks.
        ''' </summary>
        Public Shared Function stageDetailedIO(
            ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim xtraReportBuilder = New XtraReportBuilder
            Try


                xtraReportBuilder.addText(0, "Detailed Summary for " & DS.Name, SECTION_TITLE_FONT)
                ' Draws one image of the last stage (GetNumberOfStages) at 680×500.
                InsertStageImage(DS, dsIndex, xtraReportBuilder, True, DS.GetNumberOfStages, False, False, False, 680, 500, False, 1, 96)

                InsertDSSummaryTable(DS, xtraReportBuilder)

                InsertDSsupportSummary(DS, xtraReportBuilder)

                ' toeStability and wallSections are built as separate reports and embedded as
                ' subreports, each followed by a page break.
                xtraReportBuilder.addSubreport(0, toeStability(dsIndex))

                xtraReportBuilder.addPageBreak()

                xtraReportBuilder.addSubreport(0, wallSections(dsIndex, False, False))
                xtraReportBuilder.addPageBreak()

                ' As above, only Staging(0) decides whether a stage appears; every included stage
                ' starts on a new page.
                For stageIDX As Integer = 0 To DS.GetNumberOfStages
                    If DS.Staging(0).S(stageIDX).IncludeInReport = True Then
                        xtraReportBuilder.addPageBreak()
                        xtraReportBuilder.addText(0, "Detailed Assumptions for Stage: " & DS.Staging(0).S(stageIDX).Name, SECTION_TITLE_FONT)
                        ' Assumption lines are listed only for wall groups that have an active
                        ' wall in this stage, with a 6-unit gap before every group after the
                        ' first.
                        For structIDX As Integer = 0 To DS.GetNumberOfWalls()
                            If DS.Staging(structIDX).S(stageIDX).AnyWallIsActive = True Then
                                If structIDX > 0 Then xtraReportBuilder.addSpace(6)
                                Dim stringBuilder As New List(Of String)
                                stringBuilder = DS.Generate_StageAssumptionsDetailedList(stageIDX, structIDX)
                                For Each Item As String In stringBuilder
                                    xtraReportBuilder.addText(0, Item, SECTION_TEXT_FONT)
                                Next
                            End If
                        Next

                        ' Adds the single-stage result sketch, built with the final argument 1.
                        xtraReportBuilder.addSubreport(0, stageSketchesWithResultsOneStageHalf(DS, dsIndex, stageIDX, 1))

                        ' MSE subreports are considered only when the section has
                        ' soil-reinforcement supports.
                        If DS.HasSoilReinforcementSupports Then
                            Dim bxsliding As Boolean = False
                            ' Mobilization output is always included for FE sections, and
                            ' otherwise when any wall group asks for LEM mobilization in this
                            ' stage; sliding output needs any group with an MSE_Sliding_METHOD
                            ' above 0.
                            Dim bxMOB As Boolean = DS.UseFE
                            For i = 0 To DS.GetNumberOfWalls()
                                If DS.Staging(i).S(stageIDX).MSE_Sliding_METHOD > 0 Then bxsliding = True
                                If DS.Staging(i).S(stageIDX).MSE_ExamineLEMmobilization = True Then bxMOB = True
                            Next

                            If bxsliding Then xtraReportBuilder.addSubreport(0,
                                                                             stageSketchesWithResultsOneStageHalf_MSE_SlidingChecks _
                                                                                 (DS, dsIndex, stageIDX, 1))

                            If bxMOB Then xtraReportBuilder.addSubreport(0, stageSketchesWithResultsOneStageHalf_MSE_Mobilization(DS, dsIndex, stageIDX, 1))

                        End If

                    End If

                Next
                Return xtraReportBuilder.getReport
            Catch ex As Exception
                ' One failing subreport or stage makes the whole detailed summary return Nothing.
                Return Nothing
            End Try
        End Function


    End Class

End Module
End Namespace
