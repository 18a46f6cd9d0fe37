' Renders one report page as a single bitmap that holds two inclinometer graphs, an optional
' section drawing, a tube plot, an optional key plan and an information block, then wraps that
' bitmap in an XtraReport. InsertInclinometerElevationGraph picks the high- or low-resolution
' builder from MySite.UseHiResGraphs. Both builders follow the same steps: size two
' CorrelationValuePicker controls, fill them with the graph family chosen by Type, align their X
' scales unless a custom cumulative scale is set, apply font and marker overrides, take each
' graph's image, and paint everything onto one Graphics. Any exception is traced and the builder
' returns Nothing, and the Finally block disposes the Graphics and both pickers.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native.Properties
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Linq
Imports Elegant.Ui
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraReports
Imports System.Math
Imports DeepEx.Logging
Imports System.Text.Json
Namespace DEEPEX2014
Partial Module Reports


    Partial Public Class SubReport


        ''' <summary>
        ''' Low-resolution builder: draws at one bitmap pixel per template unit. grA and grB hold
        ''' the two graph variants that each Type case produces, and both go onto the same page
        ''' image.
        ''' </summary>
        Public Shared Function InsertInclinometerElevationGraph_LOWRES(ByVal myI As Inclino, ByRef Type As Int32, ByRef MyIndex As Int32, ByRef DrawDate As Date, ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport

            Dim rptX = New XtraReportBuilder

            ' The whole page is drawn into this bitmap, which is finally passed to the report
            ' builder as its only image.
            Dim myBmpAA = New Bitmap(TemplateWidth, TemplateHeight)
            Dim CC As Graphics = Graphics.FromImage(myBmpAA)
            Dim Wd As Int32 = TemplateWidth - 100
            Dim pea As New System.Drawing.Printing.PrintPageEventArgs(CC, New Rectangle(0, 0, Wd, 350), New Rectangle(0, 0, Wd, 350), Nothing)

            Dim grA As New correlationControl.CorrelationValuePicker

            Dim grB As New correlationControl.CorrelationValuePicker

            Try

                grA.GraphTitle = myI.Name
                grB.GraphTitle = myI.Name

                If myI.ShowDescription = True Then
                    grA.GraphTitle = myI.Name & vbCrLf & "(" & myI.QuickDescribe & ")"
                    grB.GraphTitle = myI.Name & vbCrLf & "(" & myI.QuickDescribe & ")"
                End If

                ' In the vertical layout MyOffset_X is both the width of each picker and the x
                ' distance between graph A and graph B on the page.
                Dim MyOffset_X As Int32 = CInt(TemplateWidth / 2)

                Dim myTopOffs As Int32 = 0


                If myI.IsHorizontalInclinometer = False Then

                    ' With a section to draw, the graphs are made 50 units narrower and shifted
                    ' right by myTopOffs, which despite its name is used as an x offset here. With
                    ' a template width of 800, MyOffset_X is 350 and twidth is 300, so A starts at
                    ' x=100 and B at x=450.
                    If myI.HasSection = True And myI.SectionIndex >= 0 Then
                        MyOffset_X = CInt(TemplateWidth / 2 - 50)
                        myTopOffs = 100
                    End If

                    Dim twidth As Int32 = MyOffset_X - 50
                    grA.Height = TemplateHeight - 100
                    grA.Width = MyOffset_X

                    grB.Height = TemplateHeight - 100
                    grB.Width = MyOffset_X

                    grA.GraphControl.Height = TemplateHeight - 200
                    grA.GraphControl.Width = twidth

                    grB.GraphControl.Height = TemplateHeight - 200
                    grB.GraphControl.Width = twidth
                Else

                    ' A horizontal inclinometer stacks the two graphs, each using nearly half the
                    ' template height. myTopOffs then becomes the y position of graph B. The
                    ' Double results of the divisions are converted implicitly to the Integer size
                    ' properties.
                    grA.Height = TemplateHeight / 2 - 50
                    grA.Width = TemplateWidth - 50

                    grB.Height = TemplateHeight / 2 - 50
                    grB.Width = TemplateWidth - 50
                    myTopOffs = CInt(TemplateHeight / 2 - 150)

                    grA.GraphControl.Height = TemplateHeight / 2 - 100
                    grA.GraphControl.Width = TemplateWidth - 50

                    grB.GraphControl.Height = TemplateHeight / 2 - 100
                    grB.GraphControl.Width = TemplateWidth - 50
                End If


                grA.BorderStyle = Windows.Forms.BorderStyle.None
                grB.BorderStyle = Windows.Forms.BorderStyle.None
                ' AADone becomes True only when a stored cumulative scale has a custom X axis, so
                ' the automatic X-scale alignment below is skipped and that scale is kept.
                Dim AADone As Boolean = False
                ' Type selects the graph family generated into both pickers. Only cases 0 and 1
                ' apply the stored cumulative scale first, and case 6 is the only one that does
                ' not pass preferences. Values with no case, such as 4, leave both pickers without
                ' generated graphs.
                Select Case Type
                    Case 0
                        If myI.GraphScaleCumulative Is Nothing Then

                        Else
                            myI.GraphScaleCumulative.PassToValuePicker(grA)
                            myI.GraphScaleCumulative.PassToValuePicker(grB)
                            If myI.GraphScaleCumulative.Xaxis.IsCustom = True Then AADone = True
                        End If

                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB(grB, myI, MyS.myPrefs)
                    Case 1
                        If myI.GraphScaleCumulative Is Nothing Then

                        Else
                            myI.GraphScaleCumulative.PassToValuePicker(grA)
                            myI.GraphScaleCumulative.PassToValuePicker(grB)
                            If myI.GraphScaleCumulative.Xaxis.IsCustom = True Then AADone = True
                        End If
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_ROT(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_ROT(grB, myI, MyS.myPrefs)
                    Case 2
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_ABS(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_ABS(grB, myI, MyS.myPrefs)
                    Case 8
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsIncAA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsIncBB(grB, myI, MyS.myPrefs)
                    Case 3
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_DELTA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_DELTA(grB, myI, MyS.myPrefs)
                    Case 5
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_CHK(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_CHK(grB, myI, MyS.myPrefs)
                    Case 6
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsTrueAA(grA, myI)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsTrueBB(grB, myI)
                    Case 7
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphs_Vector(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphs_VectorROT(grB, myI, MyS.myPrefs)

                End Select


                ' Both graphs must share one X scale so they can be compared side by side. After
                ' Graph_SetSameXscales, the larger major and minor step of the two is applied to
                ' both, and each range is widened to reach at least one major step on each side of
                ' zero. For example, major steps of 5 and 10 become 10 for both, and a range of
                ' -3..8 becomes -10..10.
                If AADone = False Then

                    MySite.Graph_SetSameXscales(grA, grB, True, myI)

                    Dim xint As Double = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.MajorStep, grB.GraphControl.GraphPane.XAxis.Scale.MajorStep)
                    Dim xminInt As Double = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.MinorStep, grB.GraphControl.GraphPane.XAxis.Scale.MinorStep)

                    grA.GraphControl.GraphPane.XAxis.Scale.MajorStep = xint
                    grB.GraphControl.GraphPane.XAxis.Scale.MajorStep = xint
                    grA.GraphControl.GraphPane.XAxis.Scale.MinorStep = xminInt
                    grB.GraphControl.GraphPane.XAxis.Scale.MinorStep = xminInt

                    grA.GraphControl.GraphPane.XAxis.Scale.Max = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.Max, xint)
                    grA.GraphControl.GraphPane.XAxis.Scale.Min = Math.Min(grA.GraphControl.GraphPane.XAxis.Scale.Min, -xint)
                    grB.GraphControl.GraphPane.XAxis.Scale.Max = Math.Max(grB.GraphControl.GraphPane.XAxis.Scale.Max, xint)
                    grB.GraphControl.GraphPane.XAxis.Scale.Min = Math.Min(grB.GraphControl.GraphPane.XAxis.Scale.Min, -xint)

                End If


                ' Font and marker overrides are applied after generation so that they replace
                ' whatever the generator set.
                SetGraphLegendAndTitleFonts(myI, grA)
                SetGraphLegendAndTitleFonts(myI, grB)

                grA.GraphControl.GraphPane.Border.IsVisible = False
                grB.GraphControl.GraphPane.Border.IsVisible = False


                ' Images are taken only after all scale, font and border changes, because those
                ' changes must appear in the rendered page.
                Dim AImg = grA.GraphControl.GetImage

                Dim BImg = grB.GraphControl.GetImage


                ' The new bitmap starts transparent, so it is filled white before the graphs are
                ' painted onto it.
                CC.Clear(Color.White)


                If myI.IsHorizontalInclinometer = False Then

                    ' Graph A sits at x=myTopOffs and graph B one picker width to its right, both
                    ' at the top of the page.
                    CC.DrawImage(AImg, myTopOffs, 0)
                    CC.DrawImage(BImg, myTopOffs + MyOffset_X, 0)

                Else

                    CC.DrawImage(AImg, 50, 0)
                    CC.DrawImage(BImg, 50, myTopOffs)

                End If
                ' The graph images are no longer needed once they are painted onto CC.
                AImg.Dispose()
                BImg.Dispose()


                Dim [sTop] As Double

                Dim sBt As Double

                Dim t1, t2 As Single
                Dim m1 As Double
                ' The section drawing is only added to vertical inclinometers that have a valid
                ' section index, and it is aligned to graph A's Y axis.
                If myI.IsHorizontalInclinometer = False Then
                    If myI.HasSection = True And myI.SectionIndex >= 0 Then


                        ' sTop and sBt are the top and bottom values of graph A's Y axis. When
                        ' ReportDepths is set, the axis holds depths, so they are converted to
                        ' elevations as Z_Point minus depth, and the smallest depth gives the top
                        ' elevation.
                        [sTop] = grA.GraphControl.GraphPane.YAxis.Scale.Max
                        sBt = grA.GraphControl.GraphPane.YAxis.Scale.Min
                        If myI.ReportDepths = True Then
                            [sTop] = myI.Z_Point - grA.GraphControl.GraphPane.YAxis.Scale.Min
                            sBt = myI.Z_Point - grA.GraphControl.GraphPane.YAxis.Scale.Max
                        End If
                        t1 = grA.GraphControl.GraphPane.Chart.Rect.Top
                        t2 = grA.GraphControl.GraphPane.Chart.Rect.Bottom

                        ' m1 is the number of chart pixels per axis unit. A chart rectangle from
                        ' 40 to 640 over a range of 100 to 70 gives 600/30 = 20 pixels per unit.
                        m1 = Math.Abs(t1 - t2) / ([sTop] - sBt)
                        ' Passing t1 and m1 lets the section place its levels at the same heights
                        ' as graph A's plot area.
                        MySite.MySections(myI.SectionIndex).Draw(CC, DrawDate, 15, t1, m1, 75, [sTop], myI)

                    End If
                End If

                ' The tube is drawn at TubeSpot with a scale of 1, matching this resolution.
                PlotTube(CC, myI.alpha, True, 25, TubeSpot, myI, 1)

                ' The key plan is optional. Any exception while drawing it is swallowed, so the
                ' rest of the page is still returned.
                If MySite.MyKeyPlan Is Nothing Then

                Else
                    Try
                        Dim scII As Double = MySite.MyKeyPlan.ReturnDrawScaleKeyImage(150, 300)
                        MySite.MyKeyPlan.DrawMyKeyImage(CC, MySite, scII, True, 150, TubeSpot, True, MyIndex, False, MyS.myPrefs)
                    Catch ex As Exception

                    End Try
                End If
                ' The information block is placed 200 units in from the right edge, level with the
                ' tube.
                DrawBasicInclInfo(CC, myI, TemplateWidth - 200, Reports.TubeSpot, MyFontMedium, Type, 0, 1)
                rptX.addImage(0, myBmpAA)
                Return rptX.getReport

            Catch ex As Exception
                ' On any failure the error is traced and Nothing is returned, so callers must
                ' handle a missing report.
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing


            Finally
                ' Runs on both success and failure, releasing the Graphics and both picker
                ' controls.
                CC.Dispose()
                grA.Dispose()
                grB.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Dispatcher: passes the same arguments to the high-resolution builder when
        ''' MySite.UseHiResGraphs is True, and otherwise to the low-resolution one.
        ''' </summary>
        Public Shared Function InsertInclinometerElevationGraph(ByRef myI As Inclino, ByRef Type As Int32, ByRef MyIndex As Int32, ByRef DrawDate As Date, ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            If MySite.UseHiResGraphs = True Then
                Return InsertInclinometerElevationGraph_HIRES(myI, Type, MyIndex, DrawDate, MyS)
            Else
                Return InsertInclinometerElevationGraph_LOWRES(myI, Type, MyIndex, DrawDate, MyS)
            End If
        End Function

        ''' <summary>
        ''' High-resolution builder: the same steps as the low-resolution one, but the page bitmap,
        ''' most offsets, the section and tube scales and the info block are multiplied by res.
        ''' </summary>
        Public Shared Function InsertInclinometerElevationGraph_HIRES(ByVal myI As Inclino, ByRef Type As Int32, ByRef MyIndex As Int32, ByRef DrawDate As Date, ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim rptX = New XtraReportBuilder

            ' res is the enlargement factor applied to the page bitmap and to most drawing offsets
            ' below.
            Dim res As Double = 3

            ' The bitmap is res times the template size in each direction, and its dpi is raised
            ' by the same factor, so its physical size stays the same. An 800x1100 template gives
            ' 2400x3300 pixels at 288 dpi.
            Dim xs As Int32 = TemplateWidth * res
            Dim ys As Int32 = TemplateHeight * res
            ' ysU sets the picker heights in template units rather than bitmap pixels, 60 units
            ' taller than the template.
            Dim ysU As Int32 = TemplateHeight + 60
            Dim myBmpAA = New Bitmap(xs, ys)
            myBmpAA.SetResolution(96 * res, 96 * res)
            Dim CC As Graphics = Graphics.FromImage(myBmpAA)
            Dim Wd As Int32 = xs - 100 * res
            Dim pea As New System.Drawing.Printing.PrintPageEventArgs(CC, New Rectangle(0, 0, Wd, CInt(xs / 2)), New Rectangle(0, 0, Wd, CInt(xs / 2)), Nothing)

            Dim grA As New correlationControl.CorrelationValuePicker

            Dim grB As New correlationControl.CorrelationValuePicker

            Try

                grA.GraphTitle = myI.Name
                grB.GraphTitle = myI.Name

                If myI.ShowDescription = True Then
                    grA.GraphTitle = myI.Name & vbCrLf & "(" & myI.QuickDescribe & ")"
                    grB.GraphTitle = myI.Name & vbCrLf & "(" & myI.QuickDescribe & ")"
                End If

                Dim MyOffset_X As Int32 = CInt(TemplateWidth / 2)

                Dim myTopOffs As Int32 = 0


                If myI.IsHorizontalInclinometer = False Then

                    If myI.HasSection = True And myI.SectionIndex >= 0 Then
                        MyOffset_X = CInt(TemplateWidth / 2 - 50)
                        ' The right shift for the section grows with res but less than
                        ' proportionally. For res 3 it is 300 - 50 = 250 pixels.
                        myTopOffs = CInt(100 * res - 25 * (res - 1))
                    End If

                    ' The graph control is narrower than its picker by 50*res, which is 150 units
                    ' for res 3.
                    Dim twidth As Int32 = MyOffset_X - 50 * res
                    grA.Height = ysU - 100
                    grA.Width = MyOffset_X

                    grB.Height = ysU - 100
                    grB.Width = MyOffset_X

                    grA.GraphControl.Height = ysU - 200
                    grA.GraphControl.Width = twidth

                    grB.GraphControl.Height = ysU - 200
                    grB.GraphControl.Width = twidth
                Else
                    grA.Height = ysU / 2 - 50
                    grA.Width = TemplateWidth - 50

                    grB.Height = ysU / 2 - 50
                    grB.Width = TemplateWidth - 50
                    ' Graph B's y position is measured in bitmap pixels: half the bitmap height
                    ' minus 150*res.
                    myTopOffs = CInt(ys / 2 - 150 * res)

                    grA.GraphControl.Height = ysU / 2 - 100
                    grA.GraphControl.Width = TemplateWidth - 50

                    grB.GraphControl.Height = ysU / 2 - 100
                    grB.GraphControl.Width = TemplateWidth - 50
                End If


                grA.BorderStyle = Windows.Forms.BorderStyle.None
                grB.BorderStyle = Windows.Forms.BorderStyle.None
                Dim AADone As Boolean = False
                Select Case Type
                    Case 0
                        If myI.GraphScaleCumulative Is Nothing Then

                        Else
                            myI.GraphScaleCumulative.PassToValuePicker(grA)
                            myI.GraphScaleCumulative.PassToValuePicker(grB)
                            If myI.GraphScaleCumulative.Xaxis.IsCustom = True Then AADone = True
                        End If

                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB(grB, myI, MyS.myPrefs)
                    Case 1
                        If myI.GraphScaleCumulative Is Nothing Then

                        Else
                            myI.GraphScaleCumulative.PassToValuePicker(grA)
                            myI.GraphScaleCumulative.PassToValuePicker(grB)
                            If myI.GraphScaleCumulative.Xaxis.IsCustom = True Then AADone = True
                        End If
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_ROT(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_ROT(grB, myI, MyS.myPrefs)
                    Case 2
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_ABS(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_ABS(grB, myI, MyS.myPrefs)
                    Case 8
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsIncAA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsIncBB(grB, myI, MyS.myPrefs)
                    Case 3
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_DELTA(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_DELTA(grB, myI, MyS.myPrefs)
                    Case 5
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsAA_CHK(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsBB_CHK(grB, myI, MyS.myPrefs)
                    Case 6
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsTrueAA(grA, myI)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphsTrueBB(grB, myI)
                    Case 7
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphs_Vector(grA, myI, MyS.myPrefs)
                        MOD_InclinoGraphController.InclinoGraphGenerator.GenerateGraphs_VectorROT(grB, myI, MyS.myPrefs)

                End Select


                If AADone = False Then
                    MySite.Graph_SetSameXscales(grA, grB, True, myI)

                    Dim xint As Double = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.MajorStep, grB.GraphControl.GraphPane.XAxis.Scale.MajorStep)
                    Dim xminInt As Double = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.MinorStep, grB.GraphControl.GraphPane.XAxis.Scale.MinorStep)

                    grA.GraphControl.GraphPane.XAxis.Scale.MajorStep = xint
                    grB.GraphControl.GraphPane.XAxis.Scale.MajorStep = xint
                    grA.GraphControl.GraphPane.XAxis.Scale.MinorStep = xminInt
                    grB.GraphControl.GraphPane.XAxis.Scale.MinorStep = xminInt

                    grA.GraphControl.GraphPane.XAxis.Scale.Max = Math.Max(grA.GraphControl.GraphPane.XAxis.Scale.Max, xint)
                    grA.GraphControl.GraphPane.XAxis.Scale.Min = Math.Min(grA.GraphControl.GraphPane.XAxis.Scale.Min, -xint)
                    grB.GraphControl.GraphPane.XAxis.Scale.Max = Math.Max(grB.GraphControl.GraphPane.XAxis.Scale.Max, xint)
                    grB.GraphControl.GraphPane.XAxis.Scale.Min = Math.Min(grB.GraphControl.GraphPane.XAxis.Scale.Min, -xint)

                End If


                SetGraphLegendAndTitleFonts(myI, grA)
                SetGraphLegendAndTitleFonts(myI, grB)

                grA.GraphControl.GraphPane.Border.IsVisible = False
                grB.GraphControl.GraphPane.Border.IsVisible = False


                Dim AImg = grA.GraphControl.GetImage

                Dim BImg = grB.GraphControl.GetImage


                CC.Clear(Color.White)
                ' theGWidth is the picker width in bitmap pixels. Graph B is drawn that far right
                ' of graph A, less SECTION_TITLE_HEIGHT. With a template width of 800 and a
                ' section, that is 1050 pixels, so A is at x=250 and B at x=1300 minus
                ' SECTION_TITLE_HEIGHT.
                Dim theGWidth As Int32 = CInt(MyOffset_X * res)

                If myI.IsHorizontalInclinometer = False Then

                    CC.DrawImage(AImg, myTopOffs, 0)
                    CC.DrawImage(BImg, myTopOffs + theGWidth - SECTION_TITLE_HEIGHT, 0)

                Else

                    CC.DrawImage(AImg, 50, 0)
                    CC.DrawImage(BImg, 50, myTopOffs)

                End If
                AImg.Dispose()
                BImg.Dispose()


                Dim [sTop] As Double

                Dim sBt As Double

                Dim t1, t2 As Single
                Dim m1 As Double
                If myI.IsHorizontalInclinometer = False Then
                    If myI.HasSection = True And myI.SectionIndex >= 0 Then


                        [sTop] = grA.GraphControl.GraphPane.YAxis.Scale.Max
                        sBt = grA.GraphControl.GraphPane.YAxis.Scale.Min
                        If myI.ReportDepths = True Then
                            [sTop] = myI.Z_Point - grA.GraphControl.GraphPane.YAxis.Scale.Min
                            sBt = myI.Z_Point - grA.GraphControl.GraphPane.YAxis.Scale.Max
                        End If
                        t1 = grA.GraphControl.GraphPane.Chart.Rect.Top
                        t2 = grA.GraphControl.GraphPane.Chart.Rect.Bottom

                        ' m1 is multiplied by res so section levels are spaced in enlarged bitmap
                        ' pixels, while t1 is passed as read from the picker's chart.
                        m1 = Math.Abs(t1 - t2) / ([sTop] - sBt) * res
                        ' The two fixed section offsets are scaled by res to keep their
                        ' proportions on the larger bitmap.
                        MySite.MySections(myI.SectionIndex).Draw(CC, DrawDate, 15 * res, t1, m1, 75 * res, [sTop], myI)
                    End If
                End If
                ' MyOffTube is the tube position in bitmap pixels plus a 50*res margin. For
                ' example, a TubeSpot of 100 gives 300 + 150 = 450.
                Dim MyOffTube As Int32 = TubeSpot * res + 50 * res
                ' The tube drawing scale is two thirds of res, which is 2 for res 3.
                Dim tS As Double = (res * 2 / 3)
                PlotTube(CC, myI.alpha, True, 25 * res, MyOffTube, myI, tS)

                If MySite.MyKeyPlan Is Nothing Then

                Else
                    Try
                        ' The key image scale is worked out for a box 150*res by 300*res, and the
                        ' image is drawn at the same x as the other scaled elements and at the
                        ' tube's y.
                        Dim scII As Double = MySite.MyKeyPlan.ReturnDrawScaleKeyImage(150 * res, 300 * res)
                        MySite.MyKeyPlan.DrawMyKeyImage(CC, MySite, scII, True, 150 * res, MyOffTube, True, MyIndex, False, MyS.myPrefs)
                    Catch ex As Exception

                    End Try
                End If
                ' The info block is 200*res pixels in from the bitmap's right edge, and res is
                ' passed so its drawing can scale too.
                DrawBasicInclInfo(CC, myI, CInt(xs - 200 * res), MyOffTube, MyFontMedium, Type, 0, res)
                ' The bitmap's pixel size is passed explicitly with AutoSize, unlike the
                ' low-resolution builder, which passes only the image.
                rptX.addImage(0, myBmpAA, xs, ys, DevExpress.XtraPrinting.ImageSizeMode.AutoSize)
                Return rptX.getReport

            Catch ex As Exception
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing


            Finally
                CC.Dispose()
                grA.Dispose()
                grB.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Site-wide settings are applied first and the inclinometer's own settings second, so a
        ''' per-inclinometer value wins. Legend and marker sizes need a value above zero, while axis
        ''' font sizes accept zero, and a negative value leaves the current setting. For example, a
        ''' site FontSize of 10 with an inclinometer FontSize of -1 gives 10, and an inclinometer
        ''' value of 12 gives 12.
        ''' </summary>
        Public Shared Sub SetGraphLegendAndTitleFonts(ByRef MyI As Inclino, ByRef grA As correlationControl.CorrelationValuePicker)
            If MySite.FontSizeLegend > 0 Then
                grA.GraphControl.GraphPane.Legend.FontSpec.Size = MySite.FontSizeLegend
            End If

            If MyI.FontSizeLegend > 0 Then
                grA.GraphControl.GraphPane.Legend.FontSpec.Size = MyI.FontSizeLegend
            End If
            ' One font size is used for both axes' tick labels and titles.
            If MySite.FontSize >= 0 Then

                grA.GraphControl.GraphPane.YAxis.Scale.FontSpec.Size = MySite.FontSize
                grA.GraphControl.GraphPane.XAxis.Scale.FontSpec.Size = MySite.FontSize
                grA.GraphControl.GraphPane.YAxis.Title.FontSpec.Size = MySite.FontSize
                grA.GraphControl.GraphPane.XAxis.Title.FontSpec.Size = MySite.FontSize
            End If

            If MyI.FontSize >= 0 Then

                grA.GraphControl.GraphPane.YAxis.Scale.FontSpec.Size = MyI.FontSize
                grA.GraphControl.GraphPane.XAxis.Scale.FontSpec.Size = MyI.FontSize
                grA.GraphControl.GraphPane.YAxis.Title.FontSpec.Size = MyI.FontSize
                grA.GraphControl.GraphPane.XAxis.Title.FontSpec.Size = MyI.FontSize
            End If

            ' SymbolSize is the picker's marker size, overridden the same way: site first, then
            ' inclinometer, each only when positive.
            If MySite.MarkerSize > 0 Then
                grA.SymbolSize = MySite.MarkerSize
            End If
            If MyI.MarkerSize > 0 Then
                grA.SymbolSize = MyI.MarkerSize
            End If


        End Sub

    End Class

End Module
End Namespace
