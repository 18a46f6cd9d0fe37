' Builds the wall-section part of a DevExpress report from the global Project3D model.
' wallSections is the entry point. It writes a section title and intro text, then adds one
' subreport per wall, taken either from Project3D.WallSections or from one design section's
' staging. It then appends legend blocks chosen by the Walls* helpers, which scan those walls
' through WallTypeClasses. RTwallSection draws a retaining wall into a bitmap at a uniform scale
' and follows it with plan, reinforcement, shrinkage, block or concrete, and pile details. Most
' failures are caught: report builders return Nothing and the scan helpers return True.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraReports.UI
Imports DevExpress.Data.Browsing
Imports DevExpress.XtraPrinting
Imports Newtonsoft.Json
Imports DevExpress.Printing.Core.PdfExport.Metafile
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module Reports


    Partial Public Class SubReport

        ''' <summary>
        ''' With sections True, every wall in Project3D.WallSections is reported. With sections
        ''' False, only the walls of design section dsIndex are reported. Returns Nothing when
        ''' sections is True but no wall list exists, or when any step throws.
        ''' </summary>
        Public Shared Function wallSections(ByVal dsIndex As Integer, ByVal sections As Boolean, ByVal useInfoRectInSketchesB As Boolean) As XtraReport
            Try

                Dim R As New XtraReportBuilder


                '___________________________________________________________________
                '
                ' Create the report
                '___________________________________________________________________
                '   

                Dim legendWalls As Wall() = Project3D.WallSections
                ' And binds tighter than Or, so this reads (sections And list exists) Or Not
                ' sections. Both operands are always evaluated because these are not the
                ' short-circuit AndAlso/OrElse forms.
                If sections And Project3D.WallSections IsNot Nothing Or Not sections Then
                    ' wall data

                    ' add title
                    Dim XRL As DevExpress.XtraReports.UI.XRLabel
                    ' The title label gets a 2-unit bottom border, which underlines it across the
                    ' section width.
                    XRL = R.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("WallSections", "title"), SECTION_TITLE_FONT)
                    XRL.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    XRL.BorderWidth = 2
                    R.addSpace(4)
                    R.addLines(0, ReportContent.getBlock("WallSections", "text"), SECTION_TEXT_FONT)

                    If sections Then
                        For i1 = Project3D.WallSections.GetLowerBound(0) To Project3D.WallSections.GetUpperBound(0)
                            R.addSubreport(0, wallSection(Project3D.WallSections(i1), nDesignSection, 0, False, Nothing, useInfoRectInSketchesB))
                            R.addSpace(8)
                        Next
                    Else
                        ' Walls of the design section are visited for every index from 0 through
                        ' nW inclusive.
                        Dim nW = Project3D.DesignSections(dsIndex).GetNumberOfWalls()
                        Dim dsWalls As New System.Collections.Generic.List(Of Wall)
                        For i = 0 To nW
                            R.addSpace(8)
                            ' Each index goes to one of two renderers. Regular walls go through
                            ' wallSection with their staging wall. Retaining walls flagged by
                            ' UseRT_Wall use RTwallSection.
                            If Not Project3D.DesignSections(dsIndex).UseRT_Wall(i) Then
                                Dim dsWall As Wall = Project3D.DesignSections(dsIndex).GetWallSection(i, Project3D)
                                dsWalls.Add(dsWall)
                                R.addSubreport(0, wallSection(dsWall, dsIndex, i, True, Project3D.DesignSections(dsIndex).Staging(i).MyWall, useInfoRectInSketchesB))
                            Else
                                R.addSubreport(0, RTwallSection(Project3D.DesignSections(dsIndex).Staging(i).RT_Wal, dsIndex, i, True))
                            End If
                        Next
                        ' Retaining walls are never added to dsWalls, so they do not influence
                        ' which legend blocks appear below.
                        legendWalls = dsWalls.ToArray()
                    End If


                    ' add legend
                    R.addLines(0, ReportContent.getBlock("WallSections", "legend"), SECTION_TEXT_FONT)
                    ' These checks read the walls shown above: Project3D.WallSections, or the
                    ' design section's walls when walls come from a design section.
                    Dim WUsesSheetPiling As Boolean = WallsUseSheetPiling(legendWalls)
                    Dim WUsesSteelBeam As Boolean = WallsUseSteelBeam(legendWalls)
                    Dim WUsesRebar As Boolean = WallsUseReinforcement(legendWalls)
                    Dim WUsesConcreteMat As Boolean = WallsUseConcreteMat(legendWalls)

                    If WUsesSheetPiling Then
                        R.addLines(0, ReportContent.getBlock("WallSectionsSheeting", "legend"), SECTION_TEXT_FONT)
                    End If
                    If WUsesSteelBeam Then
                        R.addLines(0, ReportContent.getBlock("WallSectionsSteelBeam", "legend"), SECTION_TEXT_FONT)
                    End If
                    ' One concrete legend covers both the reinforcement case and the
                    ' concrete-material case.
                    If WUsesRebar Or WUsesConcreteMat Then
                        R.addLines(0, ReportContent.getBlock("WallSectionsConcrete", "legend"), SECTION_TEXT_FONT)

                    End If

                Else
                    Return Nothing
                End If

                Return R.getReport

            Catch ex As Exception
                ' Any exception discards the whole section, not just the wall that failed.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds one retaining-wall subreport: a heading, a sketch, and then the tables. Failures
        ''' inside the inner Try still return the partial report. Only a failure before or after it
        ''' returns Nothing.
        ''' </summary>
        Private Shared Function RTwallSection(ByRef Rtemp As RT_Wall, ByVal dsIndex As Integer, ByVal wlIndex As Integer, ByVal isPhysicalObject As Boolean) As XtraReport
            Dim R As New XtraReportBuilder
            Try
                Dim stn As String = MyProjectFilename
                ' Long project file names are shortened to 67 characters: the first 5 characters,
                ' "..", then the last 60. An 80-character name becomes 5 + 2 + 60 = 67 characters.
                If stn.Length > 67 Then stn = MyProjectFilename.Substring(0, 5) + ".." + MyProjectFilename.Substring(stn.Length - 60)

                R.addLine(16, lstr(200) & (wlIndex) & ": " & Rtemp.Name, TABLE_TITLE_FONT)

                Dim hei As Integer = 450
                ' Abutments get a taller canvas (650 instead of 450) to leave room for piles drawn
                ' below the wall.
                If Rtemp.GeneralType = RT_Wall.enumRTgeneraltype.abutment Then hei = 650

                Dim mf As New Bitmap(650, hei, Imaging.PixelFormat.Format32bppArgb)
                Dim g As Graphics = Graphics.FromImage(mf)
                Dim pen As New Pen(Color.Black, 1)

                Dim fnt As New System.Drawing.Font("Verdana", 7, FontStyle.Regular)
                Dim fnt2 As New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                Dim fnt3 As New System.Drawing.Font("Verdana", 11, FontStyle.Regular)

                Try

                    Dim W As Double = 60, Wh As Double = 40
                    Dim rv As New GraphSetting
                    Dim scaleU As Double
                    Dim np As Integer, nc As Integer

                    Try

                        ' The plot area is the bitmap less fixed margins. For the 650×450 canvas
                        ' this gives a width of 610 and a height of 400.
                        Dim h As Integer = mf.Height - 50 'const.
                        Dim wImg As Integer = mf.Width - 40 'const.
                        nc = Rtemp.x.GetUpperBound(0)

                        ' The bounding box is seeded with point 0 and then widened over points 1
                        ' through the upper bound, so it needs at least one outline point.
                        rv.Xmin = Rtemp.x(0)
                        rv.Xmax = Rtemp.x(0)
                        rv.Ymin = Rtemp.y(0)
                        rv.Ymax = Rtemp.y(0)

                        For i = 1 To nc
                            rv.Xmin = Math.Min(Rtemp.x(i), rv.Xmin)
                            rv.Xmax = Math.Max(Rtemp.x(i), rv.Xmax)
                            rv.Ymin = Math.Min(Rtemp.y(i), rv.Ymin)
                            rv.Ymax = Math.Max(Rtemp.y(i), rv.Ymax)
                        Next

                        If Rtemp.GeneralType = RT_Wall.enumRTgeneraltype.abutment Then
                            ' add xtra height to fit pile
                            Dim H1 As Double = rv.Ymin
                            ' Each pile hangs below the wall's lowest point. With Ymin = 0 and a
                            ' pile length of 12, Ymin becomes -12, so the deepest pile sets the
                            ' bottom of the view.
                            For i = 0 To Rtemp.Piles.Count - 1
                                rv.Ymin = Math.Min(H1 - Rtemp.Piles(i).MyPile.GetLength, rv.Ymin)
                            Next
                        End If

                        ' A 2-unit horizontal margin on each side keeps the outline off the plot
                        ' edge.
                        rv.Xmin -= 2
                        rv.Xmax += 2

                        rv.UseAutoScale = True
                        rv.ReverseY = True
                        MODgraphs.SetDrawingScales(rv, wImg, h, W, Wh)

                        ' Using the smaller of the two axis scales keeps the sketch undistorted
                        ' and still fitting both ways. ScaleX 20 and ScaleY 15 give 15 on both
                        ' axes.
                        scaleU = Math.Min(rv.ScaleX, rv.ScaleY)
                        rv.ScaleX = scaleU
                        rv.ScaleY = scaleU

                        Draw_RetainingWall(g, rv, W, Wh,
                            Rtemp, Show_Reinforcement, Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo,
                            True, True, -10000, 10000, Project3D.Soils, Project3D.HelicalAnchors, Project3D.NonHelicalSections, 0, Nothing, 0, 0)

                        Draw_RT_WallPoints(g, Rtemp, rv, W, Wh, 2)


                        np = 1

                    Catch ex As Exception
                    End Try

                    ' fnt3 is left open because it is still used for the block-table heading
                    ' further down. mf is handed to the report next.
                    g.Dispose()
                    pen.Dispose()
                    fnt.Dispose()
                    fnt2.Dispose()

                    ' sketch drawing
                    R.addImage(0, mf, 622, hei, DevExpress.XtraPrinting.ImageSizeMode.Normal)


                    If Rtemp.GeneralType = RT_Wall.enumRTgeneraltype.abutment Then

                        ' The unit is appended directly after the value, with no separator.
                        R.addText(0, "Abutment width = " & Rtemp.AbutmentWidth & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)

                        ' The abutment plan is a separate bitmap placed under the section sketch.
                        Dim mfA As Bitmap = RT_WallInsertAbutmentPlan(Rtemp, 0, 400, 700, True, True)
                        R.addImage(0, mfA)

                    End If

                    Dim ReinfTableData As String(,) = Rtemp.GenerateReinforcementTable(Project3D.GeneralInfo)
                    If ReinfTableData IsNot Nothing Then

                        R.addText(0, "Table: Reinforcement table", SECTION_TEXT_FONT)

                        ' The first array dimension is treated as columns. All columns are 60 wide
                        ' except the last, which is 100. An upper bound of 4 gives widths 60, 60,
                        ' 60, 60, 100.
                        nc = ReinfTableData.GetUpperBound(0)
                        Dim ReinTablecolSize(nc) As Integer
                        For i = 0 To nc
                            ReinTablecolSize(i) = 60
                        Next
                        ReinTablecolSize(nc) = 100 'Est. Number of bars column


                        R.addTable(0, ReinTablecolSize, ReinfTableData, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)

                    End If

                    'Tables shrinkage effect
                    Dim ts As String = "Shrinkage Reinf: " & Rtemp.REB_Shrink.Name & ", D=" & Math.Round(Rtemp.REB_Shrink.D, 3) & " " & Project3D.GeneralInfo.UnitD & " "
                    ' Lengths and spacing are rounded to 3 decimals and areas to 2, each followed
                    ' by its unit from GeneralInfo.
                    ts &= ", Abar= " & Math.Round(Rtemp.REB_Shrink.Ast, 2) & " " & Project3D.GeneralInfo.UnitA & " at space:" & Math.Round(Rtemp.REB_ShrinkS, 3) & " " & Project3D.GeneralInfo.UnitD & ",  "
                    ts &= "Est. Number of bars: " & Rtemp.nRshrink & vbNewLine
                    ts &= " Provided Shrinkage Steel= " & Math.Round(Rtemp.REB_ShrinkAS, 3) & " " & Project3D.GeneralInfo.UnitA & ", Min. Required AsMin= " & Math.Round(Rtemp.AsShrinkageMin, 2) & " " & Project3D.GeneralInfo.UnitA & ""
                    R.addText(0, ts, SECTION_TEXT_FONT)

                    ' Both conditions are evaluated even for non-segmental walls. Segmental walls
                    ' without blocks fall to the concrete-material branch.
                    If Rtemp.Type = RT_Wall.enumRTType.SegmBlock And Rtemp.Blocks.Count > 0 Then
                        Dim BlocksTableData As String(,) = Rtemp.GenerateBlockInputTable(Project3D.GeneralInfo)
                        If BlocksTableData IsNot Nothing Then

                            nc = BlocksTableData.GetUpperBound(0)
                            Dim BlocksTableTablecolSize(nc) As Integer
                            For i = 0 To nc
                                BlocksTableTablecolSize(i) = 60
                            Next

                            ' This heading uses the 11-point fnt3 rather than the section font.
                            R.addText(0, "Segmental block wall dimensions", fnt3)

                            R.addTable(0, BlocksTableTablecolSize, BlocksTableData, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)

                        End If
                    Else


                        ' ConcMatIndex must be a valid index into Project3D.Concrete. An error
                        ' here is swallowed by the inner catch, and the tables after it are
                        ' skipped.
                        Dim cMat As MOD_Materials.StructuralMaterial = Project3D.Concrete(Rtemp.ConcMatIndex)
                        R.addText(0, "Wall concrete material: " & cMat.Name, SECTION_TEXT_FONT)
                        ' The density shows one more decimal place than the project's RoundF
                        ' setting.
                        R.addText(0, "Wall density g.wall: " & Math.Round(cMat.g, Project3D.GeneralInfo.RoundF + 1) & " " & Project3D.GeneralInfo.UnitgMat, SECTION_TEXT_FONT)
                    End If

                    If Rtemp.GeneralType = RT_Wall.enumRTgeneraltype.abutment Then
                        Dim PileInputTableData As String(,) = Rtemp.GeneratePileInput(Project3D.HelicalAnchors, Project3D.NonHelicalSections, Project3D.GeneralInfo)
                        If PileInputTableData IsNot Nothing Then
                            R.addText(0, "Table: Pile Input Summary", SECTION_TEXT_FONT)
                            ' The pile summary uses equal 70-wide columns through
                            ' AddTableAutoCols.
                            AddTableAutoCols(R, 0, PileInputTableData, TABLE_FONT, 2, True, 70)

                        End If
                    End If

                Catch ex As Exception
                End Try


                ' This is reached even after a swallowed failure, so every subreport that returns
                ' is closed the same way.
                R.endKeepTogether()

                Return R.getReport
            Catch ex As Exception

                ' The Nothing returned here is passed straight to addSubreport by wallSections.
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Gives every column the same ColSize width. The column count comes from data's first
        ''' dimension: an upper bound of 3 means four columns.
        ''' </summary>
        Public Shared Sub AddTableAutoCols(ByRef report As XtraReportBuilder, LeftIndent As Integer, ByRef data(,) As String, ByRef MyFont As System.Drawing.Font, ByRef HeaderRows As Integer, ByRef KeepTogether As Boolean, ByRef ColSize As Integer)
            Dim ncols As Integer = data.GetUpperBound(0)
            Dim colSizes(ncols) As Integer
            For i = 0 To ncols
                colSizes(i) = ColSize
            Next
            report.addTable(LeftIndent, colSizes, data, BorderSide.All, TABLE_FONT, HeaderRows, KeepTogether)
        End Sub

        ''' <summary>
        ''' Returns True as soon as any wall's type class uses rebar material, and False for an
        ''' empty array. Any exception, including a Nothing array or an out-of-range class index,
        ''' also yields True, so the legend block is shown when the check cannot finish.
        ''' </summary>
        Public Shared Function WallsUseReinforcement(ByRef L() As Wall) As Boolean

            Try
                For Each w In L
                    If WallTypeClasses(w.WallTypeClassIndex).UsesRebarMAT Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return True
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Same early-exit and True-on-error rules as WallsUseReinforcement, testing the
        ''' concrete-material flag.
        ''' </summary>
        Public Shared Function WallsUseConcreteMat(ByRef L() As Wall) As Boolean

            Try
                For Each w In L
                    If WallTypeClasses(w.WallTypeClassIndex).UsesConcreteMAT Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return True
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Same early-exit and True-on-error rules, testing the steel-material flag.
        ''' </summary>
        Public Shared Function WallsUseSteelMat(ByRef L() As Wall) As Boolean

            Try
                For Each w In L
                    If WallTypeClasses(w.WallTypeClassIndex).UsesSteelMAT Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return True
            End Try

            Return False

        End Function
        ''' <summary>
        ''' Same early-exit and True-on-error rules, testing the steel-beam flag.
        ''' </summary>
        Public Shared Function WallsUseSteelBeam(ByRef L() As Wall) As Boolean

            Try
                For Each w In L
                    If WallTypeClasses(w.WallTypeClassIndex).UsesSteelBeam Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return True
            End Try

            Return False

        End Function
        ''' <summary>
        ''' A wall counts as sheet piling if it is a trestle, whatever its class, or if its class is
        ''' a sheet pile, combined sheet-pile wall or vinyl sheet. The first match returns True, and
        ''' errors also return True.
        ''' </summary>
        Public Shared Function WallsUseSheetPiling(ByRef L() As Wall) As Boolean

            Try
                For Each w In L
                    If w.WallType = enumWallType.Trestles Then
                        Return True
                    End If
                    If WallTypeClasses(w.WallTypeClassIndex).IsSheetPile Then
                        Return True
                    End If
                    If WallTypeClasses(w.WallTypeClassIndex).IsCombinedSheetPileWall Then
                        Return True
                    End If
                    If WallTypeClasses(w.WallTypeClassIndex).IsVinylSheet Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return True
            End Try
            Return False
        End Function

    End Class

End Module
End Namespace
