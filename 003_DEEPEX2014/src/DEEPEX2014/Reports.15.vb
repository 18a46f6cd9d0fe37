' Builds a report holding one sketch image per stage of the design section at dsIndex, with a
' single result layer switched on according to the shading index. The shared DrawMyResults flags
' are copied, six of them are cleared, and one is set by the Select Case. Each qualifying stage is
' drawn into one bitmap that is reused, then added to the builder followed by spacing. The saved
' flags are copied back before the finished report is returned; if any step throws, Nothing is
' returned.
Imports DeepEx
Imports DevExpress.DXperience.Demos
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraCharts.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraReports.UI


Namespace DEEPEX2014
Partial Module Reports

    Partial Class SubReport

        Public Shared Function shadingGraphs(ByVal shading As Integer, ByVal dsIndex As Integer) As XtraReport

            Try

                Dim xtraBuilder As New XtraReportBuilder

                Dim ds As DesignSection = Project3D.DesignSections(dsIndex)

                Dim projectPath As String = MyProjectFilename

                ' Long paths become the first 5 characters, "..", and the last 60 characters, 67
                ' in all; an 80-character path keeps characters 0–4 and 20–79.
                If projectPath.Length > 67 Then
                    projectPath = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(projectPath.Length - 60)
                End If

                ' The flags are copied element by element so they can be restored after the loop,
                ' since the sketch drawing reads the shared array.
                Dim localDrawFlowNetResults(DrawMyResults.GetUpperBound(0)) As Boolean
                For i As Integer = 0 To DrawMyResults.GetUpperBound(0)
                    localDrawFlowNetResults(i) = DrawMyResults(i)
                Next

                ' These six flags are cleared first so that exactly one of them is on when shading
                ' is 0 to 5; any other value leaves all six off.
                DrawMyResults(11) = False
                DrawMyResults(12) = False
                DrawMyResults(SECTION_TEXT_HEIGHT) = False
                DrawMyResults(15) = False
                DrawMyResults(16) = False
                DrawMyResults(17) = False

                Select Case shading

                    Case 0
                        DrawMyResults(11) = True
                    Case 1
                        DrawMyResults(12) = True
                    Case 2
                        DrawMyResults(SECTION_TEXT_HEIGHT) = True
                    Case 3
                        DrawMyResults(17) = True
                    Case 4
                        DrawMyResults(15) = True
                    Case 5
                        DrawMyResults(16) = True

                End Select

                'prepare data for sketch
                Dim ImageEndWidth As Integer = 750
                Dim ImageEndHeight As Integer = 420
                Dim imageEndResolution As Double = 2.0
                Dim ImageEndDPI As Integer = 274

                ' At a factor of 2.0 the size becomes 1500 by 840; the bitmap takes 840 as its
                ' width and 1500 as its height.
                ImageEndWidth = CInt(ImageEndWidth * imageEndResolution)
                ImageEndHeight = CInt(ImageEndHeight * imageEndResolution)

                ' Text sizes scale with the same factor, giving 14, 18 and 20.
                Dim scaleTextSize As Single = CSng(7 * imageEndResolution)
                Dim stageNoTextSize As Single = CSng(9 * imageEndResolution)
                Dim stressTextSize As Single = CSng(10 * imageEndResolution)

                'Print each stage graphically
                '******************************************************

                Dim bmp As New Bitmap(ImageEndHeight, ImageEndWidth)
                bmp.SetResolution(ImageEndDPI, ImageEndDPI)
                Using g As Graphics = Graphics.FromImage(bmp)
                Dim e As New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 622, 350), New Rectangle(0, 0, 622, 350), Nothing)

                For stage As Integer = 0 To ds.GetNumberOfStages
                    ' The loop bound is inclusive; only stages from staging 0 that have a
                    ' calculated flow net and are marked for the report produce an image.
                    If ds.Staging(0).S(stage).FlowNetIsCalculated And ds.Staging(0).S(stage).IncludeInReport Then

                        ' BackColorWhite
                        g.Clear(Drawing.Color.White)

                        ' The bitmap is cleared to white before each stage because the same bitmap
                        ' and Graphics serve every stage.
                        DrawDeepEX2D.PrintStageSketch(e, stage, ds.Staging(0).S(stage), ds.ProjectInfo, ds.GlobalXY, 10, 50, ImageEndHeight, ImageEndWidth, Show_Envelopes, True, ds, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, DrawMyResults, dsIndex, scaleTextSize, stageNoTextSize, stressTextSize, Project3D)

                        ' With the info rectangle on, the label carries the design section and
                        ' stage numbers plus today's short date.
                        If useInfoRectInSketches Then
                            xtraBuilder.addImage(0, Utils.insertInfoRectangle(bmp, "DS: " & CStr(dsIndex) & ", Stage: " & CStr(stage), Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion, projectPath, DateTime.Now.ToShortDateString, OptUseBasicInfo))
                        Else
                            xtraBuilder.addImage(0, bmp)
                        End If

                        xtraBuilder.addSpace(10)

                    End If
                Next
                End Using

                ' The saved values are written back so later drawing sees the flags as they were
                ' before this call.
                For i As Integer = 0 To DrawMyResults.GetUpperBound(0)
                    DrawMyResults(i) = localDrawFlowNetResults(i)
                Next

                Return xtraBuilder.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

    End Class

End Module
End Namespace
