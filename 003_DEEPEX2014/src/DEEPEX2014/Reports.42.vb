' Builds pieces of printed reports for an excavation project using DevExpress XtraReports: a
' damage-cost table for the most critical grid lines, single-stage result sketches, a subway
' operating cost and travel report, and a report that gathers per-tunnel subreports. Each report
' method follows one pattern: an XtraReportBuilder collects text, tables, images or subreports in
' the order they are added, getReport turns them into an XtraReport, and any exception makes the
' method return Nothing. The two stage-sketch methods overwrite shared display flags, draw each
' chosen result into a bitmap through DrawDeepEX2D.UpdateExcavationStages, and put the flags back
' in a Finally block. The subway report draws chart controls into bitmaps before adding them.
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014

Partial Module Reports


    Partial Public Class SubReport

        'DEFINITIONS



        Public Shared Function UtilitySummaryMostCriticalLinesDamageCosts(ByRef P3 As Project3D_Deep, Optional ByRef MaxCrit As Integer = -1) As String(,)

            'any results to report?
            If P3.LineDisplacementResults Is Nothing Then Return Nothing
            ' A missing list and an empty list both end here, so callers get Nothing instead of an
            ' empty table when the project has no displacement results. The Nothing test has to
            ' come first, because reading Count on a missing list would throw.
            If P3.LineDisplacementResults.Count = 0 Then Return Nothing

            'instantiate
            Dim myLineResults As List(Of LineResults3d)

            'keep only one set per line
            Dim myIndex As List(Of Integer)
            ' OUT is only filled at the end, by GenerateTableWithMaxDamageCostsList; every early
            ' exit returns Nothing instead.
            Dim OUT(,) As String
            myLineResults = New List(Of LineResults3d)
            For Each lr In P3.LineDisplacementResults
                ' Only results owned by an XY grid line are kept, in their original order. This
                ' matters because the indices returned by ReturnListIndexMostCritical point into
                ' this filtered list, not into P3.LineDisplacementResults.
                If lr.OWNER_TYPE = APP_INTERACTION_TYPE.XYGRID_LINES Then
                    myLineResults.Add(lr)
                End If
            Next
            'get the index of the most crtical
            myIndex = LineResults3d.ReturnListIndexMostCritical(myLineResults, MaxCrit)

            'any line with damage ratios?
            If myIndex Is Nothing Then Return Nothing
            ' An empty or missing index list returns Nothing, the same as having no results at
            ' all. Otherwise the table holds the lines of the list, most critical first.
            If myIndex.Count = 0 Then Return Nothing

            'generate tables
            Dim critical As New List(Of LineResults3d)
            ' The chosen lines are copied in the order of myIndex, so the table follows that
            ' order.
            For Each k In myIndex
                ' Each index is read against the filtered list. Example: project results A (grid
                ' line), B (other owner), C (grid line) give myLineResults = [A, C]; an index list
                ' [1, 0] then gives critical = [C, A].
                critical.Add(myLineResults(k))
            Next
            ' The table is built only from the chosen lines, together with the project's general
            ' information. Whatever the generator returns is passed back to the caller unchanged.
            OUT = LineResults3d.GenerateTableWithMaxDamageCostsList(critical, P3.GeneralInfo)

            'return 
            Return OUT


        End Function

        ''' <summary>
        ''' Function that draws a sketch of an excavation stage, its results,ila.
        ''' </summary>
        ''' <param name="ds">Design Section.</param>
        ''' <param name="dsIndex">Current index of DS.</param>
        ''' <returns>The report.</returns>

        Public Shared Function stageSketchesWithResultsOneStageHalf_MSE_SlidingChecks(ByRef ds As DesignSection, ByRef dsIndex As Integer, ByRef MyN As Integer, Optional ByRef SCL As Double = 1) As DevExpress.XtraReports.UI.XtraReport

            'Initializing
            Dim myReport As DevExpress.XtraReports.UI.XtraReport 'XtraReport
            ' Every image below goes to the builder with the same first argument, 0, and is
            ' followed by a spacer. The report is only made from the builder at the end of the
            ' Try.
            Dim rb As New XtraReportBuilder()
            ' Any exception below ends in the Catch, which returns Nothing instead of a partial
            ' report. That includes an exception from the inner Try, which reaches the Catch only
            ' after its Finally has put the display flags back.
            Try

                'DEFINITIONS
                'results to report?
                Dim NumStages As Integer = ds.GetNumberOfStages()
                Dim r As Integer 'row

                'get project name to insert in cover page
                Dim tmp As String = MyProjectFilename

                ' A name longer than 60 characters becomes its first 5 characters, "..", and its
                ' last 60 characters. Example: an 80-character name gives characters 0 to 4, "..",
                ' and characters 20 to 79, which is 67 characters in all.
                If tmp.Length > 60 Then tmp = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(tmp.Length - 60)
                'get diplay size of stage sketches
                Dim X As Integer = 700
                Dim Y As Integer = 400

                ' XoGen is a shared value passed to the drawing call. Setting it to 0 here means
                ' every call of this method starts drawing from the same value.
                XoGen = 0

                Dim myEps As System.Drawing.Size
                Dim ISX As Double

                ' myEps keeps the unscaled 700 by 400 size. Every sketch is resized to this size
                ' before it goes into the report, so SCL changes the drawing resolution but not
                ' the size of the printed image.
                myEps = New System.Drawing.Size

                myEps.Width = X
                myEps.Height = Y

                ISX = SCL
                ' X and Y are Integers, so each scaled product is rounded back to a whole pixel
                ' count. Example: SCL = 1.5 draws on a 1050 by 600 bitmap, which is later shrunk
                ' to 700 by 400; SCL = 1 draws at 700 by 400 directly.
                X = X * ISX
                Y = Y * ISX

                Dim j As Integer = MyN

                ' Only stage MyN of the first staging is checked. When its IncludeInReport is
                ' False, nothing is drawn and the builder's report is returned with no images. An
                ' out-of-range MyN throws here, and the method returns Nothing.
                If ds.Staging(0).S(j).IncludeInReport Then
                    'save existing settings

                    Dim Show_Soil_CF_OLD As Boolean = Show_Soil_CF
                    ' These flags live outside this method and are read again by later drawing.
                    ' Each one is copied before it is changed so that the Finally below can
                    ' restore it.
                    Dim Show_XY_OLD As Boolean = Show_XY
                    Dim Show_MinMax_OLD As Boolean = Show_MinMax
                    Dim Show_Envelopes_OLD As Boolean = Show_Envelopes
                    Dim Show_AnalysisSummary_OLD As Boolean = Show_AnalysisSummary
                    Dim Show_AllBuildings_OLD As Boolean = Show_AllBuildings
                    Dim Show_Dimensions_OLD As Boolean = Show_Dimensions
                    Dim Show_SoilSpringParameters_OLD As Boolean = Show_SoilSpringParameters
                    Dim Show_ToeFS_OLD As Boolean = Show_ToeFS
                    Dim Show_Assumptions_OLD As Boolean = Show_Assumptions
                    Dim Show_Reinforcement_OLD As Boolean = Show_Reinforcement
                    Dim Show_SliceResults_OLD As Boolean = Show_SliceResults
                    Dim Show_KpKaValues_OLD As Boolean = Show_KpKaValues
                    Dim Show_WaterElevations_OLD As Boolean = Show_WaterElevations
                    Dim Show_GlobalEnvelopes_OLD As Boolean = Show_GlobalEnvelopes
                    Dim Show_Ratio_OLD As Boolean = Show_Ratio_Combined
                    Dim Show_Ratio_Moment_OLD As Boolean = Show_Ratio_Moment
                    Dim Show_Ratio_Shear_OLD As Boolean = Show_Ratio_Shear
                    Dim Auto_SoilKP_OLD As Boolean = Auto_SoilKP
                    Dim Auto_SoilKP_Caquot_OLD As Boolean = Auto_SoilKP_Caquot
                    Dim Show_SpringNONLEVEL_OLD As Boolean = Show_SpringNONLEVEL
                    Dim Show_SpringFiles_OLD As Boolean = Show_SpringFiles
                    Dim Show_EuropeanBeamDimensions_OLD As Boolean = Show_EuropeanBeamDimensions
                    Dim Show_InfoOnSide_OLD As Boolean = Show_InfoOnSide
                    Dim Show_InfoOnSideInPrint_OLD As Boolean = Show_InfoOnSideInPrint
                    Dim Show_WallRatiosAsDiagrams_OLD As Boolean = Show_WallRatiosAsDiagrams


                    Dim ShowAxes_OLD As Boolean = ShowAxes
                    Dim ShowGrid_OLD As Boolean = ShowGrid
                    Dim ShowResultLegend_OLD As Boolean = ShowResultLegend
                    Try

                    'set PLOT

                    Show_Soil_CF = False
                    Show_XY = False
                    Show_MinMax = True
                    Show_Envelopes = False
                    Show_AnalysisSummary = False
                    Show_AllBuildings = False
                    Show_Dimensions = False
                    Show_SoilSpringParameters = False ' 03/25/09
                    ' The sliding-check sketch turns toe factors of safety on; the mobilization
                    ' method further down turns them off and otherwise uses the same flag
                    ' settings.
                    Show_ToeFS = True ' False '01/20/09 exists strange results
                    Show_Assumptions = False
                    Show_Reinforcement = False
                    Show_SliceResults = False
                    Show_KpKaValues = False
                    Show_WaterElevations = False '03/21/09
                    Show_GlobalEnvelopes = False '04/09/09
                    Show_Ratio_Combined = False '04/09/09
                    Show_Ratio_Moment = False
                    Show_Ratio_Shear = False
                    Auto_SoilKP = False '04/16/09
                    Auto_SoilKP_Caquot = False
                    Show_SpringNONLEVEL = False '08/06/09 Revision B-3
                    Show_SpringFiles = False '09/02/09 
                    Show_EuropeanBeamDimensions = False '09/04/09
                    Show_InfoOnSide = False '10/01/09
                    Show_InfoOnSideInPrint = False
                    Show_WallRatiosAsDiagrams = False

                    ShowAxes = False
                    ShowGrid = False '10/17/08 revision B-4
                    ' The result legend is on and axes and grid are off for every sketch drawn by
                    ' this method.
                    ShowResultLegend = True '09/04/13


                    'get number of columns on DrawResults
                    Dim NEND As Integer = DrawMyResults.GetUpperBound(0)
                    'prepare to print all results sketches that exist
                    Dim RES_TO_SHOW As New List(Of Integer)
                    ' Each entry is an index into the result flags, and one bitmap is drawn per
                    ' entry, in list order. Every entry must not exceed NEND, or the flag
                    ' assignment throws and the whole method returns Nothing.
                    RES_TO_SHOW.Add(0) 'Soils 1 ka kp
                    RES_TO_SHOW.Add(2) 'displacements
                    RES_TO_SHOW.Add(6) '8= map fs 6= F S       '
                    RES_TO_SHOW.Add(7)

                    'for each one
                    For r = 0 To RES_TO_SHOW.Count - 1
                        'get graph canvas
                        Dim temp() As Boolean
                        ' A new array of NEND + 1 flags, all False, is made for each sketch.
                        ' Because of this, only the flags set below are on for that drawing, and
                        ' nothing carries over from the previous entry.
                        ReDim temp(NEND)

                        'prepare image
                        Dim aBmp As New System.Drawing.Bitmap(X, Y)
                        Dim TG As System.Drawing.Graphics
                        TG = System.Drawing.Graphics.FromImage(aBmp)
                        TG.Clear(Color.White)

                        'set the stage to draw the results
                        temp(RES_TO_SHOW(r)) = True

                        'what if selected displ. =8? need also load  ( i =9)
                        Select Case RES_TO_SHOW(r)
                            ' This case and the next one only take effect when 8 or 9 is in
                            ' RES_TO_SHOW; they then turn on the paired flag as well.
                            Case 8
                                temp(26) = True
                        End Select

                        Select Case RES_TO_SHOW(r)
                            Case 9
                                temp(27) = True
                        End Select


                        ' Flag 13 is on in every sketch, in addition to the selected result.
                        ' Show_MinMax is set again for each sketch, so it is True at each drawing
                        ' call whatever an earlier call left.
                        temp(13) = True
                        Show_MinMax = True

                        'DRAW
                        Dim VertifcalOffset As Integer = 12
                        Dim myFw As Integer = 12
                        Dim myFMh As Integer = 12

                        ' The stage index j, the flag array and the design section index pass
                        ' through unchanged. The bitmap size X by Y tells the drawing routine how
                        ' large an area it has to fill.
                        DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, TG, X, Y, ds.MyInfo, ds.GlobalXY, j, XoGen, 15, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, temp, dsIndex, myFw, myFMh, VertifcalOffset, False, 10, -1)

                        VertifcalOffset = VertifcalOffset
                        myFMh = myFMh
                        myFw = myFw

                        ' The Graphics is released before resizing, so the drawing on aBmp is
                        ' complete when it is copied.
                        TG.Dispose()

                        ' The report gets the bitmap returned by ResizeImage, sized to myEps. The
                        ' large X by Y drawing is disposed once the copy exists, so only one
                        ' bitmap per sketch is kept.
                        Dim unscaledBmp As System.Drawing.Bitmap = aBmp
                        aBmp = ResizeImage(aBmp, myEps, True) '12/14/11
                        unscaledBmp.Dispose()

                        ' The small space keeps consecutive sketches apart in the report.
                        rb.addImage(0, aBmp)
                        rb.addSpace(6)

                    Next

                    Finally
                    'restore settings

                    Show_Soil_CF = Show_Soil_CF_OLD
                    ' Each flag gets back the value saved before the Try, whether drawing finished
                    ' or threw. A flag added to the settings above needs a matching save and
                    ' restore here, or it would stay changed for later drawing.
                    Show_XY = Show_XY_OLD
                    Show_MinMax = Show_MinMax_OLD
                    Show_Envelopes = Show_Envelopes_OLD
                    Show_AnalysisSummary = Show_AnalysisSummary_OLD
                    Show_AllBuildings = Show_AllBuildings_OLD
                    Show_Dimensions = Show_Dimensions_OLD
                    Show_SoilSpringParameters = Show_SoilSpringParameters_OLD '03/25/09
                    Show_ToeFS = Show_ToeFS_OLD
                    Show_Assumptions = Show_Assumptions_OLD
                    Show_Reinforcement = Show_Reinforcement_OLD
                    Show_SliceResults = Show_SliceResults_OLD
                    Show_KpKaValues = Show_KpKaValues_OLD
                    Show_WaterElevations = Show_WaterElevations_OLD
                    Show_GlobalEnvelopes = Show_GlobalEnvelopes_OLD ' 04/09/09
                    Show_Ratio_Combined = Show_Ratio_OLD '04/09/09
                    Show_Ratio_Moment = Show_Ratio_Moment_OLD
                    Show_Ratio_Shear = Show_Ratio_Shear_OLD
                    Auto_SoilKP = Auto_SoilKP_OLD '04/16/09
                    Auto_SoilKP_Caquot = Auto_SoilKP_Caquot_OLD
                    Show_SpringNONLEVEL = Show_SpringNONLEVEL_OLD '08/06/09 Revision B-3
                    Show_SpringFiles = Show_SpringFiles_OLD '09/02/09
                    Show_EuropeanBeamDimensions = Show_EuropeanBeamDimensions_OLD '09/04/09
                    Show_InfoOnSide = Show_InfoOnSide_OLD '10/01/09
                    Show_InfoOnSideInPrint = Show_InfoOnSideInPrint_OLD
                    Show_WallRatiosAsDiagrams = Show_WallRatiosAsDiagrams_OLD


                    ShowAxes = ShowAxes_OLD
                    ShowGrid = ShowGrid_OLD
                    ShowResultLegend = ShowResultLegend_OLD '09/04/13
                    End Try

                End If

                'finish
                myReport = rb.getReport


            Catch ex As Exception

                'Handling the exception
                Dim se As System.Exception = ex

                ' The exception is only held in a local variable, so callers see just Nothing and
                ' must check for it before using the report.
                myReport = Nothing


            End Try
            Return myReport


        End Function
        ''' <summary>
        ''' Builds a one-stage sketch in the same way as the sliding-check method above: same
        ''' scaling, same stage check, same save and restore of flags, and Nothing on error. The
        ''' differences are that toe factors of safety are off and that only result index 28 is
        ''' drawn.
        ''' </summary>
        Public Shared Function stageSketchesWithResultsOneStageHalf_MSE_Mobilization(ByRef ds As DesignSection, ByRef dsIndex As Integer, ByRef MyN As Integer, Optional ByRef SCL As Double = 1) As DevExpress.XtraReports.UI.XtraReport

            'Initializing
            Dim myReport As DevExpress.XtraReports.UI.XtraReport 'XtraReport
            Dim rb As New XtraReportBuilder()
            Try

                'DEFINITIONS
                'results to report?
                Dim NumStages As Integer = ds.GetNumberOfStages()
                Dim r As Integer 'row

                'get project name to insert in cover page
                Dim tmp As String = MyProjectFilename

                If tmp.Length > 60 Then tmp = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(tmp.Length - 60)
                'get diplay size of stage sketches
                Dim X As Integer = 700
                Dim Y As Integer = 400

                XoGen = 0

                Dim myEps As System.Drawing.Size
                Dim ISX As Double

                myEps = New System.Drawing.Size

                myEps.Width = X
                myEps.Height = Y

                ISX = SCL
                X = X * ISX
                Y = Y * ISX

                Dim j As Integer = MyN

                ' The same stage check as in the sliding-check method: a stage left out of the
                ' report gives a report with no images.
                If ds.Staging(0).S(j).IncludeInReport Then
                    'save existing settings

                    Dim Show_Soil_CF_OLD As Boolean = Show_Soil_CF
                    Dim Show_XY_OLD As Boolean = Show_XY
                    Dim Show_MinMax_OLD As Boolean = Show_MinMax
                    Dim Show_Envelopes_OLD As Boolean = Show_Envelopes
                    Dim Show_AnalysisSummary_OLD As Boolean = Show_AnalysisSummary
                    Dim Show_AllBuildings_OLD As Boolean = Show_AllBuildings
                    Dim Show_Dimensions_OLD As Boolean = Show_Dimensions
                    Dim Show_SoilSpringParameters_OLD As Boolean = Show_SoilSpringParameters
                    Dim Show_ToeFS_OLD As Boolean = Show_ToeFS
                    Dim Show_Assumptions_OLD As Boolean = Show_Assumptions
                    Dim Show_Reinforcement_OLD As Boolean = Show_Reinforcement
                    Dim Show_SliceResults_OLD As Boolean = Show_SliceResults
                    Dim Show_KpKaValues_OLD As Boolean = Show_KpKaValues
                    Dim Show_WaterElevations_OLD As Boolean = Show_WaterElevations
                    Dim Show_GlobalEnvelopes_OLD As Boolean = Show_GlobalEnvelopes
                    Dim Show_Ratio_OLD As Boolean = Show_Ratio_Combined
                    Dim Show_Ratio_Moment_OLD As Boolean = Show_Ratio_Moment
                    Dim Show_Ratio_Shear_OLD As Boolean = Show_Ratio_Shear
                    Dim Auto_SoilKP_OLD As Boolean = Auto_SoilKP
                    Dim Auto_SoilKP_Caquot_OLD As Boolean = Auto_SoilKP_Caquot
                    Dim Show_SpringNONLEVEL_OLD As Boolean = Show_SpringNONLEVEL
                    Dim Show_SpringFiles_OLD As Boolean = Show_SpringFiles
                    Dim Show_EuropeanBeamDimensions_OLD As Boolean = Show_EuropeanBeamDimensions
                    Dim Show_InfoOnSide_OLD As Boolean = Show_InfoOnSide
                    Dim Show_InfoOnSideInPrint_OLD As Boolean = Show_InfoOnSideInPrint
                    Dim Show_WallRatiosAsDiagrams_OLD As Boolean = Show_WallRatiosAsDiagrams


                    Dim ShowAxes_OLD As Boolean = ShowAxes
                    Dim ShowGrid_OLD As Boolean = ShowGrid
                    Dim ShowResultLegend_OLD As Boolean = ShowResultLegend
                    Try

                    'set PLOT

                    Show_Soil_CF = False
                    Show_XY = False
                    Show_MinMax = True
                    Show_Envelopes = False
                    Show_AnalysisSummary = False
                    Show_AllBuildings = False
                    Show_Dimensions = False
                    Show_SoilSpringParameters = False ' 03/25/09
                    ' Toe factors of safety stay off here, unlike in the sliding-check method.
                    Show_ToeFS = False
                    Show_Assumptions = False
                    Show_Reinforcement = False
                    Show_SliceResults = False
                    Show_KpKaValues = False
                    Show_WaterElevations = False '03/21/09
                    Show_GlobalEnvelopes = False '04/09/09
                    Show_Ratio_Combined = False '04/09/09
                    Show_Ratio_Moment = False
                    Show_Ratio_Shear = False
                    Auto_SoilKP = False '04/16/09
                    Auto_SoilKP_Caquot = False
                    Show_SpringNONLEVEL = False '08/06/09 Revision B-3
                    Show_SpringFiles = False '09/02/09 
                    Show_EuropeanBeamDimensions = False '09/04/09
                    Show_InfoOnSide = False '10/01/09
                    Show_InfoOnSideInPrint = False
                    Show_WallRatiosAsDiagrams = False

                    ShowAxes = False
                    ShowGrid = False '10/17/08 revision B-4
                    ShowResultLegend = True '09/04/13


                    'get number of columns on DrawResults
                    Dim NEND As Integer = DrawMyResults.GetUpperBound(0)
                    'prepare to print all results sketches that exist
                    Dim RES_TO_SHOW As New List(Of Integer)
                    ' Only one sketch is drawn. Index 28 must be within DrawMyResults' upper
                    ' bound, or the method returns Nothing.
                    RES_TO_SHOW.Add(28)

                    'for each one
                    For r = 0 To RES_TO_SHOW.Count - 1
                        'get graph canvas
                        Dim temp() As Boolean
                        ReDim temp(NEND)

                        'prepare image
                        Dim aBmp As New System.Drawing.Bitmap(X, Y)
                        Dim TG As System.Drawing.Graphics
                        TG = System.Drawing.Graphics.FromImage(aBmp)
                        TG.Clear(Color.White)

                        'set the stage to draw the results
                        temp(RES_TO_SHOW(r)) = True

                        'what if selected displ. =8? need also load  ( i =9)
                        Select Case RES_TO_SHOW(r)
                            Case 8
                                temp(26) = True
                        End Select

                        Select Case RES_TO_SHOW(r)
                            Case 9
                                temp(27) = True
                        End Select


                        temp(13) = True
                        Show_MinMax = True

                        'DRAW
                        Dim VertifcalOffset As Integer = 12
                        Dim myFw As Integer = 12
                        Dim myFMh As Integer = 12

                        DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, TG, X, Y, ds.MyInfo, ds.GlobalXY, j, XoGen, 15, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, temp, dsIndex, myFw, myFMh, VertifcalOffset, False, 10, -1)

                        VertifcalOffset = VertifcalOffset
                        myFMh = myFMh
                        myFw = myFw

                        TG.Dispose()

                        Dim unscaledBmp As System.Drawing.Bitmap = aBmp
                        ' As above, the report receives the copy resized to 700 by 400, and the
                        ' drawing made at the scaled size is disposed.
                        aBmp = ResizeImage(aBmp, myEps, True) '12/14/11
                        unscaledBmp.Dispose()

                        rb.addImage(0, aBmp)
                        rb.addSpace(6)

                    Next

                    Finally
                    'restore settings

                    Show_Soil_CF = Show_Soil_CF_OLD
                    Show_XY = Show_XY_OLD
                    Show_MinMax = Show_MinMax_OLD
                    Show_Envelopes = Show_Envelopes_OLD
                    Show_AnalysisSummary = Show_AnalysisSummary_OLD
                    Show_AllBuildings = Show_AllBuildings_OLD
                    Show_Dimensions = Show_Dimensions_OLD
                    Show_SoilSpringParameters = Show_SoilSpringParameters_OLD '03/25/09
                    Show_ToeFS = Show_ToeFS_OLD
                    Show_Assumptions = Show_Assumptions_OLD
                    Show_Reinforcement = Show_Reinforcement_OLD
                    Show_SliceResults = Show_SliceResults_OLD
                    Show_KpKaValues = Show_KpKaValues_OLD
                    Show_WaterElevations = Show_WaterElevations_OLD
                    Show_GlobalEnvelopes = Show_GlobalEnvelopes_OLD ' 04/09/09
                    Show_Ratio_Combined = Show_Ratio_OLD '04/09/09
                    Show_Ratio_Moment = Show_Ratio_Moment_OLD
                    Show_Ratio_Shear = Show_Ratio_Shear_OLD
                    Auto_SoilKP = Auto_SoilKP_OLD '04/16/09
                    Auto_SoilKP_Caquot = Auto_SoilKP_Caquot_OLD
                    Show_SpringNONLEVEL = Show_SpringNONLEVEL_OLD '08/06/09 Revision B-3
                    Show_SpringFiles = Show_SpringFiles_OLD '09/02/09
                    Show_EuropeanBeamDimensions = Show_EuropeanBeamDimensions_OLD '09/04/09
                    Show_InfoOnSide = Show_InfoOnSide_OLD '10/01/09
                    Show_InfoOnSideInPrint = Show_InfoOnSideInPrint_OLD
                    Show_WallRatiosAsDiagrams = Show_WallRatiosAsDiagrams_OLD


                    ShowAxes = ShowAxes_OLD
                    ShowGrid = ShowGrid_OLD
                    ShowResultLegend = ShowResultLegend_OLD '09/04/13
                    End Try

                End If

                'finish
                myReport = rb.getReport


            Catch ex As Exception

                'Handling the exception
                Dim se As System.Exception = ex

                ' Failures are reported only as Nothing, as in the other report methods.
                myReport = Nothing


            End Try
            Return myReport


        End Function
        ''' <summary>
        ''' Builds the subway operations report: a section title, up to three summary tables from
        ''' P3.SubwayOperations.TotalCost, and, when routing analysis is selected, a line of text
        ''' and two graph images for each rail line travel result. Any exception returns Nothing.
        ''' </summary>
        Public Shared Function SubwayOperationalAnalysis(ByRef P3 As Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport

            'Initializing
            Dim myReport As DevExpress.XtraReports.UI.XtraReport 'XtraReport
            Dim rb As New XtraReportBuilder()

            Dim cur As String
            Dim subres As SubwayTotalCostResults
            Dim table As String(,)

            Try

                rb.addText(0, "Subway Line Operational Cost & Benefit Analysis", SECTION_TITLE_FONT)

                ' The currency text comes from the first cost entry. If DEEP_COST is empty or
                ' missing, this throws and the method returns Nothing.
                cur = P3.DEEP_COST(0).CUR.DES

                subres = P3.SubwayOperations.TotalCost

                'only if there is some data 
                table = subres.GenerateTable(cur, 1)
                ' Each table is added with its caption only when its generator returns something.
                ' Captions keep fixed numbers, so "Table 2" can appear even when Table 1 was
                ' skipped.
                If table IsNot Nothing Then
                    rb.addText(0, "Table 1: Total annual costs and revenues", TABLE_TITLE_FONT)
                    rb.addTableQuick(0, table, BorderSide.All, TABLE_FONT, 1, True)
                End If

                table = subres.GenerateTableTrains
                If table IsNot Nothing Then
                    rb.addText(0, "Table 2: Required Number of Trains", TABLE_TITLE_FONT)
                    rb.addTableQuick(0, table, BorderSide.All, TABLE_FONT, 1, True)
                End If

                table = subres.GenerateTableRidership
                If table IsNot Nothing Then
                    rb.addText(0, "Table 3: Predicted Ticket Sales", TABLE_TITLE_FONT)
                    rb.addTableQuick(0, table, BorderSide.All, TABLE_FONT, 1, True)
                End If


                ' DO_NOT_PERFORM adds nothing, and any other value not listed here adds nothing
                ' either. Only PERFORM_ROUTINGS adds travel results.
                Select Case P3.SubwayOperations.PerformOperationalAnalysis

                    Case SUBWAY_CALCULATION_TYPE.DO_NOT_PERFORM

                    Case SUBWAY_CALCULATION_TYPE.PERFORM_ROUTINGS

                        For Each res In P3.SubwayOperations.RailLineTravelResults

                            ' The travel time is divided by 60 and rounded to one decimal place.
                            ' Example: 754 gives 12.5666…, which prints as 12.6 min.
                            rb.addText(0, "Total travel time: " & Math.Round(res.TotalTravelTime / 60, 1) & " min for line " & res.Name, SECTION_TEXT_FONT)

                            ' The bitmap is 620 by 385, the same size that the chart control and
                            ' its graph are given below. This lets DrawToBitmap fill it exactly.
                            Dim aBmp As New System.Drawing.Bitmap(620, 385)

                            Dim label As String = "Line " & res.Name

                            'get max and mins

                            Dim grfCTRL As New correlationControl.CorrelationValuePicker("Train Speed vs. Position", "Position", "Speed")

                            grfCTRL.ResumeLayout()

                            grfCTRL.Width = 620
                            grfCTRL.Height = 385

                            ' The inner graph takes the outer control's size, so the captured
                            ' rectangle covers the whole graph.
                            grfCTRL.GraphControl.Width = grfCTRL.Width
                            grfCTRL.GraphControl.Height = grfCTRL.Height

                            FRM_TrainTravelResults.GenerateTravelGraph(res, grfCTRL)

                            ' The control is created here without being placed on a form.
                            ' Invalidate, Refresh and Update make it paint the new data before its
                            ' image is taken.
                            grfCTRL.Invalidate()
                            grfCTRL.Refresh()
                            grfCTRL.GraphControl.Invalidate()
                            grfCTRL.GraphControl.Refresh()
                            grfCTRL.GraphControl.Update()

                            ' DrawToBitmap copies the graph's painted output into aBmp, starting
                            ' at the top-left corner.
                            grfCTRL.GraphControl.DrawToBitmap(aBmp, New Rectangle(0, 0, grfCTRL.GraphControl.Width, grfCTRL.GraphControl.Height))

                            Dim TG As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(aBmp)

                            ' Edge strips are painted white: 3 pixels at the top and left, and
                            ' from Height - 2 and Width - 2 at the bottom and right. With 385 by
                            ' 620 this starts the bottom strip at row 383 and the right strip at
                            ' column 618. Parts of the rectangles that fall outside the bitmap are
                            ' clipped.
                            TG.FillRectangle(Brushes.White, 0, 0, grfCTRL.GraphControl.Width, 3)
                            TG.FillRectangle(Brushes.White, 0, 0, 3, grfCTRL.GraphControl.Height)
                            TG.FillRectangle(Brushes.White, 0, grfCTRL.GraphControl.Height - 2, grfCTRL.GraphControl.Width, grfCTRL.GraphControl.Height)
                            TG.FillRectangle(Brushes.White, grfCTRL.Width - 2, 0, grfCTRL.GraphControl.Width, grfCTRL.GraphControl.Height)
                            TG.Dispose()
                            ' The control is only needed to produce the image, so it is disposed
                            ' once it has been captured; the bitmap is handed to the report.
                            grfCTRL.Dispose()

                            rb.addImage(0, aBmp)


                            ' The second graph uses the same steps as the first, with position
                            ' plotted against time in seconds, and is added right after it.
                            Dim aBmp2 As New System.Drawing.Bitmap(620, 385)

                            label = "Line " & res.Name

                            'get max and mins

                            Dim grfCTRl2 As New correlationControl.CorrelationValuePicker("Train Position vs. time", "Position", "Time (sec)")

                            grfCTRl2.ResumeLayout()

                            grfCTRl2.Width = 620
                            grfCTRl2.Height = 385

                            grfCTRl2.GraphControl.Width = grfCTRl2.Width
                            grfCTRl2.GraphControl.Height = grfCTRl2.Height

                            FRM_TrainTravelResults.GenerateTravelPositionGraph(res, grfCTRl2)

                            grfCTRl2.Invalidate()
                            grfCTRl2.Refresh()

                            grfCTRl2.GraphControl.Invalidate()
                            grfCTRl2.GraphControl.Refresh()
                            grfCTRl2.GraphControl.Update()

                            grfCTRl2.GraphControl.DrawToBitmap(aBmp2, New Rectangle(0, 0, grfCTRl2.GraphControl.Width, grfCTRl2.GraphControl.Height))

                            Dim TG2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(aBmp2)

                            TG2.FillRectangle(Brushes.White, 0, 0, grfCTRl2.GraphControl.Width, 3)
                            TG2.FillRectangle(Brushes.White, 0, 0, 3, grfCTRl2.GraphControl.Height)
                            TG2.FillRectangle(Brushes.White, 0, grfCTRl2.GraphControl.Height - 2, grfCTRl2.GraphControl.Width, grfCTRl2.GraphControl.Height)
                            TG2.FillRectangle(Brushes.White, grfCTRl2.Width - 2, 0, grfCTRl2.GraphControl.Width, grfCTRl2.GraphControl.Height)
                            TG2.Dispose()
                            grfCTRl2.Dispose()

                            rb.addImage(0, aBmp2)

                        Next



                End Select


                'finish
                myReport = rb.getReport


            Catch ex As Exception

                'Handling the exception
                Dim se As System.Exception = ex

                ' As in the other methods, failures reach the caller only as Nothing.
                myReport = Nothing


            End Try
            Return myReport

        End Function


        ''' <summary>
        ''' Draws the result of tunnels of DS.
        ''' </summary>
        ''' <param name="P3">Project that contains DS.</param>
        ''' <returns>DevExpress report.</returns>
        Public Shared Function TunnelInstanceResultsSegmentalResults(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport

            'Initializing
            Dim myReport As DevExpress.XtraReports.UI.XtraReport 'XtraReport
            ' Gathers one subreport per tunnel instance of the design section. With no tunnel
            ' instances, the builder's report is returned with nothing added.
            Dim rb As New XtraReportBuilder()

            Try
                For Each ti In DS.TunnelInstances
                    ' With four arguments, including the tunnel instance, this call goes to
                    ' another overload, not back into this method.
                    Dim tunRp As DevExpress.XtraReports.UI.XtraReport = TunnelInstanceResultsSegmentalResults(P3, ti, DS, InsertImages)
                    ' An instance whose report is Nothing is skipped, so one failed tunnel does
                    ' not remove the others. Subreports keep the order of DS.TunnelInstances.
                    If tunRp IsNot Nothing Then
                        rb.addSubreport(0, tunRp)
                    End If
                Next

                'finish
                myReport = rb.getReport


            Catch ex As Exception

                'Handling the exception
                Dim se As System.Exception = ex

                myReport = Nothing


            End Try
            ' Nothing here means the loop itself or the builder threw, not that a single tunnel
            ' failed.
            Return myReport

        End Function

    End Class

End Module

End Namespace
