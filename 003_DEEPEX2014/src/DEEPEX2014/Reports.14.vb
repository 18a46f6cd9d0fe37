' Builds DevExpress report pieces for a design section: sketches of one excavation stage with
' analysis results drawn on them, and tables of stage surface coordinates and custom soil lines.
' The sketch builders save every shared display flag of MOD_DrawDeepEX2D, force the settings a
' report needs, and let DrawDeepEX2D.UpdateExcavationStages paint into off-screen bitmaps. A
' Boolean array indexed by MyResults values picks the result layers to draw, and a Finally block
' puts the flags back. Finished bitmaps are resized and appended to an XtraReportBuilder, whose
' getReport result is returned. The coordinate builders nest: the Object overload adds the soil
' line report and the per-section report, which adds one subreport per stage marked for the
' report.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Math
Imports System.Drawing.Printing
Imports Angles_CSharp
Imports Geometry
Imports Clipper2Lib_csharp
Imports Networker

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

#Region "Reports related sub routines"

        ''' <summary>
        ''' Builds two full-page sketches of stage MyN. The first has the deformed wall shapes, the
        ''' second the undeformed wall with water and toe results. Each is rotated into portrait and
        ''' stacked in one report. SCL sets only the drawing resolution, because both images are
        ''' shrunk back to the same fixed size before they are added.
        ''' </summary>
        Public Shared Function stageSketchesWithResultsOneStage(ByRef ds As DesignSection, ByRef dsIndex As Integer, ByRef MyN As Integer, Optional ByRef SCL As Double = 1) As DevExpress.XtraReports.UI.XtraReport
            Dim re As New XtraReportBuilder
            Try

                Dim N As Integer = ds.GetNumberOfStages()
                Dim MaxY As Integer

                Dim pn As String = MyProjectFilename
                ' Long project names keep their first 5 and last 60 characters joined by "..". An
                ' 80-character name becomes 5 + 2 + 60 = 67 characters, which is exactly the
                ' length that stops the shortening.
                If (pn.Length > 67) Then pn = MyProjectFilename.Substring(0, 5) + ".." + MyProjectFilename.Substring(pn.Length - 60)
                ' The sizes are assigned several times and only the last assignments count. The
                ' bitmap is 800 by 600 before scaling, and XoGen, which is not local, is left at 0
                ' for the drawing calls below.
                Dim W As Integer = 622
                Dim H As Integer = 745
                Dim w2 As Integer = 560
                Dim h2 As Integer = 775

                W = 750
                H = 600
                w2 = 750
                h2 = 600
                XoGen = 15
                W = 800
                H = 600
                w2 = 800
                h2 = 600
                XoGen = 0
                ' Sz is captured before the SCL scaling, so the report image is always 800 by 600.
                ' With SCL = 2 the sketch is drawn at 1600 by 1200 and then shrunk to 800 by 600,
                ' giving finer lines.
                Dim Sz = New Drawing.Size(W, H)
                ' The Double products are converted back to Integer with rounding. For example,
                ' 800 * 1.3 gives 1040.
                W = W * SCL
                H = H * SCL
                w2 = w2 * SCL
                h2 = h2 * SCL

                Dim i As Integer
                '*** SECTION - ADD Section sketch with results
                i = MyN

                ' Only stages flagged IncludeInReport in the first staging list are drawn. For any
                ' other stage the builder stays empty and an empty report is returned, not
                ' Nothing.
                If (ds.Staging(0).S(i).IncludeInReport) Then
                    ' Canvas for the first sketch. It is cleared to white so the unpainted areas
                    ' are not transparent in the report.
                    Dim b As New Bitmap(W, H)
                    Dim g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.White)

                    ' Every MOD_DrawDeepEX2D flag is copied before it is changed. These are shared
                    ' settings, so the on-screen drawing would otherwise keep the report settings
                    ' after this call.
                    Dim Show_Soil_CF As Boolean = MOD_DrawDeepEX2D.Show_Soil_CF
                    Dim Show_XY As Boolean = MOD_DrawDeepEX2D.Show_XY
                    Dim Show_MinMax As Boolean = MOD_DrawDeepEX2D.Show_MinMax
                    Dim Show_Envelopes As Boolean = MOD_DrawDeepEX2D.Show_Envelopes
                    Dim Show_AnalysisSummary As Boolean = MOD_DrawDeepEX2D.Show_AnalysisSummary
                    Dim Show_AllBuildings As Boolean = MOD_DrawDeepEX2D.Show_AllBuildings
                    Dim Show_Dimensions As Boolean = MOD_DrawDeepEX2D.Show_Dimensions

                    Dim Show_SoilSpringParameters As Boolean = MOD_DrawDeepEX2D.Show_SoilSpringParameters
                    Dim Show_ToeFS As Boolean = MOD_DrawDeepEX2D.Show_ToeFS
                    Dim Show_Assumptions As Boolean = MOD_DrawDeepEX2D.Show_Assumptions
                    Dim Show_Reinforcement As Boolean = MOD_DrawDeepEX2D.Show_Reinforcement
                    Dim Show_SliceResults As Boolean = MOD_DrawDeepEX2D.Show_SliceResults
                    Dim Show_KpKaValues As Boolean = MOD_DrawDeepEX2D.Show_KpKaValues
                    Dim Show_WaterElevations As Boolean = MOD_DrawDeepEX2D.Show_WaterElevations
                    Dim Show_GlobalEnvelopes As Boolean = MOD_DrawDeepEX2D.Show_GlobalEnvelopes
                    Dim Show_Ratio_Combined As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Combined
                    Dim Show_Ratio_Moment As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Moment
                    Dim Show_Ratio_Shear As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Shear

                    Dim Auto_SoilKP As Boolean = MOD_DrawDeepEX2D.Auto_SoilKP
                    Dim Auto_SoilKP_Caquot As Boolean = MOD_DrawDeepEX2D.Auto_SoilKP_Caquot
                    Dim Show_SpringNONLEVEL As Boolean = MOD_DrawDeepEX2D.Show_SpringNONLEVEL
                    Dim Show_SpringFiles As Boolean = MOD_DrawDeepEX2D.Show_SpringFiles

                    Dim Show_EuropeanBeamDimensions As Boolean = MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions
                    Dim Show_InfoOnSide As Boolean = MOD_DrawDeepEX2D.Show_InfoOnSide
                    Dim Show_InfoOnSideInPrint As Boolean = MOD_DrawDeepEX2D.Show_InfoOnSideInPrint
                    Dim Show_WallRatiosAsDiagrams As Boolean = MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams

                    Dim ShowAxes As Boolean = MOD_DrawDeepEX2D.ShowAxes
                    Dim ShowGrid As Boolean = MOD_DrawDeepEX2D.ShowGrid
                    Dim ShowResultLegend As Boolean = MOD_DrawDeepEX2D.ShowResultLegend
                    ' Report settings: only min/max labels stay on. Axes, grid, legend,
                    ' dimensions, side info and all optional overlays are switched off so the
                    ' sketch shows just the section and its results.
                    MOD_DrawDeepEX2D.Show_Soil_CF = False
                    MOD_DrawDeepEX2D.Show_XY = False
                    MOD_DrawDeepEX2D.Show_MinMax = True
                    MOD_DrawDeepEX2D.Show_Envelopes = False
                    MOD_DrawDeepEX2D.Show_AnalysisSummary = False
                    MOD_DrawDeepEX2D.Show_AllBuildings = False
                    MOD_DrawDeepEX2D.Show_Dimensions = False
                    MOD_DrawDeepEX2D.Show_SoilSpringParameters = False
                    MOD_DrawDeepEX2D.Show_ToeFS = False
                    MOD_DrawDeepEX2D.Show_Assumptions = False
                    MOD_DrawDeepEX2D.Show_Reinforcement = False
                    MOD_DrawDeepEX2D.Show_SliceResults = False
                    MOD_DrawDeepEX2D.Show_KpKaValues = False
                    MOD_DrawDeepEX2D.Show_WaterElevations = False
                    MOD_DrawDeepEX2D.Show_GlobalEnvelopes = False
                    MOD_DrawDeepEX2D.Show_Ratio_Combined = False
                    MOD_DrawDeepEX2D.Show_Ratio_Moment = False
                    MOD_DrawDeepEX2D.Show_Ratio_Shear = False


                    MOD_DrawDeepEX2D.Auto_SoilKP = False
                    MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False
                    MOD_DrawDeepEX2D.Show_SpringNONLEVEL = False
                    MOD_DrawDeepEX2D.Show_SpringFiles = False

                    MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = False
                    MOD_DrawDeepEX2D.Show_InfoOnSide = False
                    MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = False
                    MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = False

                    MOD_DrawDeepEX2D.ShowAxes = False
                    MOD_DrawDeepEX2D.ShowGrid = False
                    MOD_DrawDeepEX2D.ShowResultLegend = False
                    Dim b3 As Bitmap = Nothing
                    Dim g3 As Graphics = Nothing
                    ' The Finally below restores the saved flags even if drawing throws. The
                    ' exception then reaches the outer Catch, and the method returns Nothing.
                    Try
                    ' The flag array is sized to match DrawMyResults. Every MyResults value used
                    ' as an index must therefore be no greater than MaxY.
                    MaxY = MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)
                    Dim a(MaxY) As Boolean
                    ' The first sketch shows development, strut forces, the deformed and
                    ' scaled-deformed wall, rubble and trench members. PlateHeight is explicitly
                    ' kept off.
                    a(MyResults.Development) = True
                    a(MyResults.Strut) = True
                    a(MyResults.BucketDeFormed) = True
                    a(MyResults.BucketScaledDeformed) = True
                    a(MyResults.Rubble) = True
                    a(MyResults.TrenchMember) = True
                    MOD_DrawDeepEX2D.Show_MinMax = True
                    a(MyResults.PlateHeight) = False

                    ' tx, ty and th are passed to the drawing routine as text, spacing and title
                    ' sizes. tx and th take the section report constants; ty is fixed at 16.
                    Dim tx As Integer = SECTION_TEXT_HEIGHT : Dim ty As Integer = 16 : Dim th As Integer = SECTION_TITLE_HEIGHT
                    ' Paints the first sketch for stage i into g. w2 and h2 equal W and H after
                    ' scaling, so the drawing fills the whole bitmap. The vertical origin is
                    ' raised by 50 from ZoGen.
                    DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, g, w2, h2, ds.MyInfo, ds.GlobalXY, i, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, a, dsIndex, tx, ty, th, False, -1, -1)
                    '*** ADD Section sketch with results and global envelopes (no dimensions)
                    b3 = New Bitmap(W, H)
                    g3 = Graphics.FromImage(b3)
                    g3.Clear(Color.White)
                    ' The same array is reused, so Development, Strut and TrenchMember stay on
                    ' from the first sketch. Only the deformed-wall and rubble layers are turned
                    ' off here, and the toe and groundwater layers are added.
                    a(MyResults.BucketDeFormed) = False ' only undeformed wall with global envelopes
                    a(MyResults.BucketScaledDeformed) = False ' no scaled + deformed wall
                    a(MyResults.Rubble) = False
                    a(MyResults.TrenchMember) = True
                    a(MyResults.ToeBucket) = True
                    a(MyResults.GroundWater) = True
                    '*** ADD ANCHOR LOADS
                    a(MyResults.GroundWater_Bucket) = False ' no groundwater anchors
                    ' Turns the groundwater bucket layer on only if some wall has a nonzero QpresI
                    ' entry at stage i. The GoTo leaves both loops at the first hit. For example,
                    ' if wall 0 is all zero at stage i but wall 1 has QpresI(3, i) = 12.5, the
                    ' layer is turned on and no more walls are checked.
                    For ww As Integer = 0 To ds.GetNumberOfWalls()
                        For m As Integer = 0 To ds.Staging(ww).Wres.QpresI.GetUpperBound(0)
                            If (ds.Staging(ww).Wres.QpresI(m, i) <> 0) Then
                                a(MyResults.GroundWater_Bucket) = True
                                GoTo done2
                            End If
                        Next
                    Next
' Jump target for the search above. It is also reached normally when every QpresI entry at stage i
' is zero, and then the layer stays off.
done2:
                    ' PlateHeight stays False from the first sketch unless this stage uses EQ_Use.
                    If (ds.Staging(0).S(i).EQ_Use) Then a(MyResults.PlateHeight) = True


                    ' Paints the second sketch. It differs from the first call only in the target
                    ' graphics, the flag array and the True passed after th.
                    DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, g3, w2, h2, ds.MyInfo, ds.GlobalXY, i, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, a, dsIndex, tx, ty, th, True, -1, -1)

                    Finally
                    ' Restores every flag saved above, in the same groups, so later screen drawing
                    ' sees the user's settings again.
                    MOD_DrawDeepEX2D.Show_Soil_CF = Show_Soil_CF
                    MOD_DrawDeepEX2D.Show_XY = Show_XY
                    MOD_DrawDeepEX2D.Show_MinMax = Show_MinMax
                    MOD_DrawDeepEX2D.Show_Envelopes = Show_Envelopes
                    MOD_DrawDeepEX2D.Show_AnalysisSummary = Show_AnalysisSummary
                    MOD_DrawDeepEX2D.Show_AllBuildings = Show_AllBuildings
                    MOD_DrawDeepEX2D.Show_Dimensions = Show_Dimensions

                    MOD_DrawDeepEX2D.Show_SoilSpringParameters = Show_SoilSpringParameters
                    MOD_DrawDeepEX2D.Show_ToeFS = Show_ToeFS
                    MOD_DrawDeepEX2D.Show_Assumptions = Show_Assumptions
                    MOD_DrawDeepEX2D.Show_Reinforcement = Show_Reinforcement
                    MOD_DrawDeepEX2D.Show_SliceResults = Show_SliceResults
                    MOD_DrawDeepEX2D.Show_KpKaValues = Show_KpKaValues
                    MOD_DrawDeepEX2D.Show_WaterElevations = Show_WaterElevations
                    MOD_DrawDeepEX2D.Show_GlobalEnvelopes = Show_GlobalEnvelopes
                    MOD_DrawDeepEX2D.Show_Ratio_Combined = Show_Ratio_Combined
                    MOD_DrawDeepEX2D.Show_Ratio_Moment = Show_Ratio_Moment
                    MOD_DrawDeepEX2D.Show_Ratio_Shear = Show_Ratio_Shear


                    MOD_DrawDeepEX2D.Auto_SoilKP = Auto_SoilKP
                    MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = Auto_SoilKP_Caquot
                    MOD_DrawDeepEX2D.Show_SpringNONLEVEL = Show_SpringNONLEVEL
                    MOD_DrawDeepEX2D.Show_SpringFiles = Show_SpringFiles

                    MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = Show_EuropeanBeamDimensions
                    MOD_DrawDeepEX2D.Show_InfoOnSide = Show_InfoOnSide
                    MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = Show_InfoOnSideInPrint
                    MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = Show_WallRatiosAsDiagrams

                    MOD_DrawDeepEX2D.ShowAxes = ShowAxes
                    MOD_DrawDeepEX2D.ShowGrid = ShowGrid
                    MOD_DrawDeepEX2D.ShowResultLegend = ShowResultLegend
                    End Try


                    ' Both Graphics objects are released before their bitmaps are resized, so all
                    ' drawing is finished.
                    g.Dispose()
                    g3.Dispose()
                    ' The full-resolution bitmap is kept in b0 and disposed once the resized copy
                    ' exists. b must therefore refer to the new image returned by ResizeImage.
                    Dim b0 As Bitmap = b
                    b = Mod_Math.ResizeImage(b, Sz, True)
                    b0.Dispose()
                    ' Rotating 270 degrees turns the 800 by 600 landscape image into a 600 by 800
                    ' portrait image on the page.
                    b.RotateFlip(RotateFlipType.Rotate270FlipNone)

                    ' The first sketch is placed left-aligned, followed by a gap of
                    ' SECTION_TITLE_LEFT, and then the second sketch is processed the same way.
                    re.addImage(XtraReportBuilder.ImageAlignment.LEFT, b)
                    re.addSpace(SECTION_TITLE_LEFT)
                    Dim b30 As Bitmap = b3
                    b3 = Mod_Math.ResizeImage(b3, Sz, True)
                    b30.Dispose()
                    b3.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    re.addImage(XtraReportBuilder.ImageAlignment.LEFT, b3)
                Else
                    'no report data
                End If

                ' Returned only after both images are added. A failure in either sketch leads to
                ' the Catch instead.
                Return re.getReport
            Catch ex As Exception
                ' The exception text is only written to the debug output and is not shown to the
                ' user.
                System.Diagnostics.Debug.WriteLine(ex.ToString())
            End Try

            ' Any exception in building the report is written to the debug output, and the caller gets Nothing
            ' instead of a report. Callers must handle a Nothing result.
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds a compact set of stage MyN sketches, one 700 by 400 image per result group, with
        ''' the result legend shown. Unlike the full-page version, the images are neither rotated
        ''' nor paired; they are stacked with small gaps.
        ''' </summary>
        Public Shared Function stageSketchesWithResultsOneStageHalf(ByRef ds As DesignSection, ByRef dsIndex As Integer, ByRef MyN As Integer, Optional ByRef SCL As Double = 1) As DevExpress.XtraReports.UI.XtraReport
            Dim re As New XtraReportBuilder
            Try

                Dim N As Integer = ds.GetNumberOfStages()
                Dim MaxY As Integer

                Dim pn As String = MyProjectFilename
                ' Same name shortening as the full-page version: the first 5 and last 60
                ' characters are joined by "..".
                If (pn.Length > 67) Then pn = MyProjectFilename.Substring(0, 5) + ".." + MyProjectFilename.Substring(pn.Length - 60)
                Dim W As Integer = 700
                Dim H As Integer = 400

                XoGen = 0
                ' As above, Sz is fixed before scaling. With SCL = 1.5 each sketch is drawn at
                ' 1050 by 600 and shrunk to 700 by 400.
                Dim Sz = New Drawing.Size(W, H)
                W = W * SCL
                H = H * SCL

                Dim i As Integer
                '***  SECTION - ADD Section sketch with results
                i = MyN

                ' Stages not marked IncludeInReport produce an empty report rather than Nothing.
                If (ds.Staging(0).S(i).IncludeInReport) Then


                    ' Saves all shared MOD_DrawDeepEX2D flags before they are overridden, for the
                    ' restore in the Finally block.
                    Dim Show_Soil_CF As Boolean = MOD_DrawDeepEX2D.Show_Soil_CF
                    Dim Show_XY As Boolean = MOD_DrawDeepEX2D.Show_XY
                    Dim Show_MinMax As Boolean = MOD_DrawDeepEX2D.Show_MinMax
                    Dim Show_Envelopes As Boolean = MOD_DrawDeepEX2D.Show_Envelopes
                    Dim Show_AnalysisSummary As Boolean = MOD_DrawDeepEX2D.Show_AnalysisSummary
                    Dim Show_AllBuildings As Boolean = MOD_DrawDeepEX2D.Show_AllBuildings
                    Dim Show_Dimensions As Boolean = MOD_DrawDeepEX2D.Show_Dimensions

                    Dim Show_SoilSpringParameters As Boolean = MOD_DrawDeepEX2D.Show_SoilSpringParameters
                    Dim Show_ToeFS As Boolean = MOD_DrawDeepEX2D.Show_ToeFS
                    Dim Show_Assumptions As Boolean = MOD_DrawDeepEX2D.Show_Assumptions
                    Dim Show_Reinforcement As Boolean = MOD_DrawDeepEX2D.Show_Reinforcement
                    Dim Show_SliceResults As Boolean = MOD_DrawDeepEX2D.Show_SliceResults
                    Dim Show_KpKaValues As Boolean = MOD_DrawDeepEX2D.Show_KpKaValues
                    Dim Show_WaterElevations As Boolean = MOD_DrawDeepEX2D.Show_WaterElevations
                    Dim Show_GlobalEnvelopes As Boolean = MOD_DrawDeepEX2D.Show_GlobalEnvelopes
                    Dim Show_Ratio_Combined As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Combined
                    Dim Show_Ratio_Moment As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Moment
                    Dim Show_Ratio_Shear As Boolean = MOD_DrawDeepEX2D.Show_Ratio_Shear

                    Dim Auto_SoilKP As Boolean = MOD_DrawDeepEX2D.Auto_SoilKP
                    Dim Auto_SoilKP_Caquot As Boolean = MOD_DrawDeepEX2D.Auto_SoilKP_Caquot
                    Dim Show_SpringNONLEVEL As Boolean = MOD_DrawDeepEX2D.Show_SpringNONLEVEL
                    Dim Show_SpringFiles As Boolean = MOD_DrawDeepEX2D.Show_SpringFiles

                    Dim Show_EuropeanBeamDimensions As Boolean = MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions
                    Dim Show_InfoOnSide As Boolean = MOD_DrawDeepEX2D.Show_InfoOnSide
                    Dim Show_InfoOnSideInPrint As Boolean = MOD_DrawDeepEX2D.Show_InfoOnSideInPrint
                    Dim Show_WallRatiosAsDiagrams As Boolean = MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams

                    Dim ShowAxes As Boolean = MOD_DrawDeepEX2D.ShowAxes
                    Dim ShowGrid As Boolean = MOD_DrawDeepEX2D.ShowGrid
                    Dim ShowResultLegend As Boolean = MOD_DrawDeepEX2D.ShowResultLegend
                    ' The same report settings as the full-page version, except that
                    ' ShowResultLegend is turned on. Each small image then labels its own single
                    ' result group.
                    MOD_DrawDeepEX2D.Show_Soil_CF = False
                    MOD_DrawDeepEX2D.Show_XY = False
                    MOD_DrawDeepEX2D.Show_MinMax = True
                    MOD_DrawDeepEX2D.Show_Envelopes = False
                    MOD_DrawDeepEX2D.Show_AnalysisSummary = False
                    MOD_DrawDeepEX2D.Show_AllBuildings = False
                    MOD_DrawDeepEX2D.Show_Dimensions = False
                    MOD_DrawDeepEX2D.Show_SoilSpringParameters = False
                    MOD_DrawDeepEX2D.Show_ToeFS = False
                    MOD_DrawDeepEX2D.Show_Assumptions = False
                    MOD_DrawDeepEX2D.Show_Reinforcement = False
                    MOD_DrawDeepEX2D.Show_SliceResults = False
                    MOD_DrawDeepEX2D.Show_KpKaValues = False
                    MOD_DrawDeepEX2D.Show_WaterElevations = False
                    MOD_DrawDeepEX2D.Show_GlobalEnvelopes = False
                    MOD_DrawDeepEX2D.Show_Ratio_Combined = False
                    MOD_DrawDeepEX2D.Show_Ratio_Moment = False
                    MOD_DrawDeepEX2D.Show_Ratio_Shear = False


                    MOD_DrawDeepEX2D.Auto_SoilKP = False
                    MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False
                    MOD_DrawDeepEX2D.Show_SpringNONLEVEL = False
                    MOD_DrawDeepEX2D.Show_SpringFiles = False

                    MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = False
                    MOD_DrawDeepEX2D.Show_InfoOnSide = False
                    MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = False
                    MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = False

                    MOD_DrawDeepEX2D.ShowAxes = False
                    MOD_DrawDeepEX2D.ShowGrid = False
                    MOD_DrawDeepEX2D.ShowResultLegend = True
                    ' Guarantees the flag restore even if one of the sketches throws part-way
                    ' through the list.
                    Try
                    MaxY = MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)

                    ' The order of this list is the order of the images in the report: toe,
                    ' groundwater, groundwater bucket, development, deformed wall and rubble.
                    Dim LST As New List(Of Integer)
                    LST.Add(MyResults.ToeBucket)
                    LST.Add(MyResults.GroundWater)
                    LST.Add(MyResults.GroundWater_Bucket)
                    LST.Add(MyResults.Development)
                    LST.Add(MyResults.BucketDeFormed)

                    LST.Add(MyResults.Rubble)


                    ' One bitmap, one flag array and one drawing call per list entry, so every
                    ' result group appears in its own image.
                    For i1 = 0 To LST.Count - 1

                        ' The array is allocated anew on each pass, so flags from the previous
                        ' result group do not carry over into the next image.
                        Dim a(MaxY) As Boolean
                        Dim b As New Bitmap(W, H)
                        Dim g As Graphics = Graphics.FromImage(b)
                        g.Clear(Color.White)

                        ' The selected result is turned on. Development brings the strut forces
                        ' with it, and the deformed wall brings its scaled-deformed shape. Trench
                        ' members are drawn in every image.
                        a(LST(i1)) = True
                        If (LST(i1) = MyResults.Development) Then a(MyResults.Strut) = True ' Strut forces
                        If LST(i1) = MyResults.BucketDeFormed Then a(MyResults.BucketScaledDeformed) = True

                        a(MyResults.TrenchMember) = True
                        MOD_DrawDeepEX2D.Show_MinMax = True

                        ' Fixed text sizes of 12 are used instead of the section constants, to
                        ' suit the smaller images.
                        Dim tx As Integer = 12 : Dim ty As Integer = 12 : Dim th As Integer = 12
                        ' Draws into the whole W by H bitmap with a vertical origin of 15. This
                        ' call passes False and 10 where the full-page calls pass -1 for the first
                        ' of the two trailing values.
                        DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, g, W, H, ds.MyInfo, ds.GlobalXY, i, XoGen, 15, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, a, dsIndex, tx, ty, th, False, 10, -1)
                        ' The full-resolution bitmap and its Graphics are disposed once the
                        ' resized copy exists. Each iteration therefore keeps only the image that
                        ' goes into the report.
                        Dim b0 As Bitmap = b
                        b = Mod_Math.ResizeImage(b, Sz, True)
                        g.Dispose()
                        b0.Dispose()

                        ' Each image is added left-aligned, followed by a 6-unit gap before the
                        ' next result group.
                        re.addImage(XtraReportBuilder.ImageAlignment.LEFT, b)
                        re.addSpace(6)
                    Next

                    Finally
                    ' Restores every saved flag, including ShowResultLegend, which was forced on
                    ' for these images.
                    MOD_DrawDeepEX2D.Show_Soil_CF = Show_Soil_CF
                    MOD_DrawDeepEX2D.Show_XY = Show_XY
                    MOD_DrawDeepEX2D.Show_MinMax = Show_MinMax
                    MOD_DrawDeepEX2D.Show_Envelopes = Show_Envelopes
                    MOD_DrawDeepEX2D.Show_AnalysisSummary = Show_AnalysisSummary
                    MOD_DrawDeepEX2D.Show_AllBuildings = Show_AllBuildings
                    MOD_DrawDeepEX2D.Show_Dimensions = Show_Dimensions

                    MOD_DrawDeepEX2D.Show_SoilSpringParameters = Show_SoilSpringParameters
                    MOD_DrawDeepEX2D.Show_ToeFS = Show_ToeFS
                    MOD_DrawDeepEX2D.Show_Assumptions = Show_Assumptions
                    MOD_DrawDeepEX2D.Show_Reinforcement = Show_Reinforcement
                    MOD_DrawDeepEX2D.Show_SliceResults = Show_SliceResults
                    MOD_DrawDeepEX2D.Show_KpKaValues = Show_KpKaValues
                    MOD_DrawDeepEX2D.Show_WaterElevations = Show_WaterElevations
                    MOD_DrawDeepEX2D.Show_GlobalEnvelopes = Show_GlobalEnvelopes
                    MOD_DrawDeepEX2D.Show_Ratio_Combined = Show_Ratio_Combined
                    MOD_DrawDeepEX2D.Show_Ratio_Moment = Show_Ratio_Moment
                    MOD_DrawDeepEX2D.Show_Ratio_Shear = Show_Ratio_Shear


                    MOD_DrawDeepEX2D.Auto_SoilKP = Auto_SoilKP
                    MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = Auto_SoilKP_Caquot
                    MOD_DrawDeepEX2D.Show_SpringNONLEVEL = Show_SpringNONLEVEL
                    MOD_DrawDeepEX2D.Show_SpringFiles = Show_SpringFiles

                    MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = Show_EuropeanBeamDimensions
                    MOD_DrawDeepEX2D.Show_InfoOnSide = Show_InfoOnSide
                    MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = Show_InfoOnSideInPrint
                    MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = Show_WallRatiosAsDiagrams

                    MOD_DrawDeepEX2D.ShowAxes = ShowAxes
                    MOD_DrawDeepEX2D.ShowGrid = ShowGrid
                    MOD_DrawDeepEX2D.ShowResultLegend = ShowResultLegend
                    End Try


                Else
                    'no report data
                End If

                ' The report holds up to six images, or none if the stage is not marked for the
                ' report.
                Return re.getReport
            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine(ex.ToString())
            End Try

            ' Any exception was written to the debug output; the caller receives Nothing and must
            ' handle it.
            Return Nothing
        End Function

        ''' <summary>
        ''' gets the stage coordinates report of a design section
        ''' </summary>
        Public Shared Function StageCoordinates(ByRef DSindex As Object) As DevExpress.XtraReports.UI.XtraReport
            ' Looks up the design section by DSindex in Project3D. When UseCustomLineMode is set,
            ' the soil user line tables go first, followed by the stage coordinate tables.
            ' Exceptions are swallowed without logging and the result is Nothing.
            Try
                Dim re As New XtraReportBuilder

                ' 10-01-2020: soil user Lines
                If (Project3D.DesignSections(DSindex).UseCustomLineMode) Then
                    ' This subreport appears before the stage tables, so the soil lines lead the
                    ' coordinates section.
                    re.addSubreport(0, CustomSoilLineReports(Project3D.DesignSections(DSindex)))
                End If

                ' Hands the section itself to the DesignSection overload, which builds the
                ' per-stage tables.
                re.addSubreport(0, StageCoordinates(Project3D.DesignSections(DSindex)))
                Return re.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function
        Public Shared Function StageCoordinates(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            ' Adds one coordinate subreport per stage, for stages 0 through N inclusive.
            ' GetNumberOfStages is treated as the highest stage index. Stages not marked
            ' IncludeInReport are skipped, so if none are marked the report is empty.
            Try
                Dim re As New XtraReportBuilder

                Dim N As Integer = DS.GetNumberOfStages()
                For i = 0 To N
                    If (DS.Staging(0).S(i).IncludeInReport) Then
                        ' The inclusion flag is read from the first staging list only, even when a
                        ' second wall's staging exists.
                        re.addSubreport(0, StageCoordinates(DS, i))
                    End If
                Next

                Return re.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function
        Private Shared Function StageCoordinates(ByRef DS As DesignSection, ByRef MyN As Integer) As DevExpress.XtraReports.UI.XtraReport
            ' Builds the surface coordinate tables for one stage: a titled table for each surface.
            ' There are two tables normally, or three when UseRightWall is set: left, center and
            ' right.
            Try
                Dim re As New XtraReportBuilder
                re.addLine(16, "DS: " + DS.Name + ", stage " + CStr(MyN) + " coordinates", TABLE_TITLE_FONT)

                ' The tables have three columns, each 80 units wide.
                Dim vals(2) As Integer
                vals(0) = 80
                vals(1) = 80
                vals(2) = 80
                Dim rst(,) As String
                ' The side argument -1 fills rst with the left surface of this stage, taken from
                ' the first staging list.
                DS.SetTableOfCoordinates(rst, DS.Staging(0).S(MyN), -1)
                ' add left surface header
                re.addLine(16, "Left surface", TABLE_TITLE_FONT)

                ' Each table is added straight after rst is filled. rst is refilled by the next
                ' SetTableOfCoordinates call, so adding a table must happen before that refill.
                re.addTable(0, vals, rst, BorderSide.All, SECTION_TEXT_FONT, 1, True)
                Dim tX As String = "Right surface"
                ' With a right wall, side 1 of the first staging list lies between the two walls,
                ' so it is labeled as the center surface.
                If (DS.UseRightWall) Then tX = "Center surface"
                DS.SetTableOfCoordinates(rst, DS.Staging(0).S(MyN), 1)
                ' add right or center header surface
                re.addLine(16, tX, TABLE_TITLE_FONT)
                re.addTable(0, vals, rst, BorderSide.All, SECTION_TEXT_FONT, 1, True)

                ' The true right surface comes from the second staging list, Staging(1), at the
                ' same stage index. That list must therefore exist whenever UseRightWall is set.
                If (DS.UseRightWall) Then
                    ' add right surface if tie back
                    DS.SetTableOfCoordinates(rst, DS.Staging(1).S(MyN), 1)
                    re.addLine(16, "Right surface", TABLE_TITLE_FONT)
                    re.addTable(0, vals, rst, BorderSide.All, SECTION_TEXT_FONT, 1, True)
                End If

                Return re.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' get custom soil user line report (deepex 7.2.8)
        ''' </summary>
        Public Shared Function CustomSoilLineReports(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            ' Adds a section title and then one titled table per soil user line. If LayerLines is
            ' empty, only the title line appears. Exceptions are swallowed and Nothing is
            ' returned.
            Try
                Dim re As New XtraReportBuilder
                re.addLine(16, "DS: " + DS.Name + " soil user lines.", TABLE_TITLE_FONT)

                For j = 0 To DS.LayerLines.Count - 1
                    Dim vals(2) As Integer
                    vals(0) = 80
                    vals(1) = 80
                    vals(2) = 80
                    Dim rst(,) As String
                    ' GenerateTable fills rst for this line using the project's GeneralInfo. rst
                    ' is then shown with the same three 80-unit columns as the coordinate tables.
                    DS.LayerLines(j).GenerateTable(rst, Project3D.GeneralInfo)
                    ' The line's MyName is used as the table heading, so each table can be matched
                    ' to its soil line.
                    re.addLine(16, "Layer: " & DS.LayerLines(j).MyName, TABLE_TITLE_FONT)
                    re.addTable(0, vals, rst, BorderSide.All, SECTION_TEXT_FONT, 1, True)
                Next

                Return re.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

#End Region


    End Class ' subReportClass
End Module


End Namespace
