' Renders one design section of the project onto a Graphics surface for the stage picked in the
' stage tabs. DrawProject first syncs the stage tabs and status text. It then splits the width
' between the model and a column for legends and tables on the right, and sets the drawing scales.
' Next it paints the layers in a fixed order, so later ones cover earlier ones: borings, soil,
' water, walls, loads, supports, slope assumptions, results, legends, side tables, the section
' name, in-progress command lines and selection highlights. MSNO, the parent section index,
' supplies most geometry, while nSection supplies results. The form fields Xo, Zo, myLocalXY and
' the load scales set here are read by the later draw calls.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_CentrifugeScale
Imports DEEPEX2014.MOD_SensorConnectorDS
Imports DEEPEX2014.MOD_TrainLoads
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014

Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' MyHeight is ByRef and is overwritten below from the control height, so the caller's variable
    ''' ends up with the height actually used. nSection picks the section, and P3 holds every
    ''' collection that is drawn.
    ''' </summary>
    Private Sub DrawProject(ByRef g As Graphics, ByRef MyWidth As Int32, ByRef MyHeight As Int32, ByVal nSection As Integer, ByRef P3 As Project3D_Deep)

        ' Stays 0 until it is set from StageCur further down; from then on every draw call uses
        ' this stage index.
        Dim nStageDisplay As Integer
        Dim IsHideAll As Boolean
        Dim IsRight As Boolean
        Dim IsShadeMeasure As Boolean
        ' Filled by SetGroundSurfaceArray only when the parent section has soil zones or stone
        ' columns, and used only by those zone draws.
        Dim GroundSurfaceX() As Double
        Dim GroundSurfaceY() As Double

        ' Reads StageCur before it is synchronised with the stage tab below, so the panel shows
        ' the value held on entry to this call.
        STB.Panels(0).Text = "Stage: " & CStr(P3.DesignSections(nSection).StageCur)
        WhatCalledMe = "CLEAR"
        ' The unit labels come from the form's Project3D, not from the P3 argument.
        STB.Panels(5).Text = "(" & Project3D.GeneralInfo.UnitL & ", " & Project3D.GeneralInfo.UnitD & ", " & Project3D.GeneralInfo.UnitF & ")"

        Dim L As Double
        Dim i As Int32
        ' Set to ResultsAreOn only when the calculated model is shown transparent; it is passed
        ' with ZoomBoxZoomColor to nearly every draw call.
        Dim testit As Boolean = False

        Dim MyARTemp As ProjectInformation

        ' Used as the alpha channel in Color.FromArgb further down, so 125 draws model items about
        ' half transparent. It changes only when the transparent-model option is on.
        Dim ZoomBoxZoomColor As Integer = 125
        Dim ZoomBoxUnZoomColor As Integer = ZoomBoxZoomColor

        Dim s As String
        ' Vertical cursor for the tables on the right. It is reset below by the layout and legend
        ' logic and moved down after each table is drawn.
        Dim YA As Int32 = Zo - 60
        ' Row height handed to the side tables, also used to advance YA: (7 + 7) * 5 + 50 = 120 px
        ' per code table.
        Dim ColWidth As Int32 = 7
        ' MyStartLeg is where the assumption and code tables start. MyStartLegRight is a separate
        ' cursor for the result legends, and it moves after each legend is drawn.
        Dim MyStartLeg As New Drawing.Point
        Dim MyStartLegRight As New Drawing.Point
        ' Counts the result legends drawn, starting at -1 so that any value of 0 or more means at
        ' least one legend was placed.
        Dim iLegendExtra As Int32 = -1
        Dim WidthColumn As Int32 = 80
        Dim AllowRight As Boolean = False
        Dim ColumnSpacing As Int32 = 180
        Dim ResultsAreOn As Boolean = False
        Dim MyFont_Small As Drawing.Font = MyFontSmall
        Dim MyFont_Medium As Drawing.Font = MyFontMedium
        Dim MyFont_Large As Drawing.Font = MyFontLarge
        ' Starts as the shared medium font and may be replaced by a smaller pixel font when the
        ' code tables do not fit; only a replacement is disposed at the end.
        Dim MyFont_Medium_Y As Drawing.Font = MyFontMedium
        Dim MSNO As Integer = nSection
        ' MSNO becomes the parent section index when one exists; a negative return means no
        ' parent, so the section itself is used.
        MSNO = GetMyDSparent(P3.DesignSections, MSNO)
        If MSNO < 0 Then MSNO = nSection
        ' Tab captions are refreshed from the parent's stage names, except while an automatic
        ' search is drawing.
        If DrawDuringAutoSearch = False Then

            Dim myn As New Integer
            Try
                ' The loop runs to myn inclusive. If there are fewer tab pages or stages than
                ' that, the exception ends the renaming quietly and drawing goes on.
                myn = P3.DesignSections(MSNO).GetNumberOfStages
                For i = 0 To myn
                    TBC_Stages.TabPages(i).Text = P3.DesignSections(MSNO).Staging(0).S(i).Name
                Next
            Catch ex As Exception

            End Try

        End If
        If nStageDisplay < 0 Then
            Exit Sub
        End If

        AllowRight = False
        ' Brings StageCur into line with the selected tab and clamps it to 0 to Count - 1. For
        ' example, SelectedIndex 7 with 5 stages gives Min(7, 4) = 4, and SelectedIndex -1 gives
        ' Max(-1, 0) = 0.
        If P3.DesignSections(nSection).StageCur <> TBC_Stages.SelectedIndex Then
            P3.DesignSections(nSection).StageCur = Math.Min(TBC_Stages.SelectedIndex, P3.DesignSections(nSection).Staging(0).S.Count - 1)
            P3.DesignSections(nSection).StageCur = Math.Max(P3.DesignSections(nSection).StageCur, 0)
        End If
        ' The STAT result menus are shown only when the section uses STAT and the current stage
        ' has been calculated; otherwise they are hidden.
        If P3.DesignSections(nSection).STAT_Use Then

            If P3.DesignSections(nSection).Staging(0).S(P3.DesignSections(nSection).StageCur).IsCalculated Then
                MNU_Rstat1.Visible = True
                MNU_STAT_WALL_RES.Visible = True
            Else
                MNU_Rstat1.Visible = False
                MNU_STAT_WALL_RES.Visible = False
            End If

        End If

        ' In time view the stage comes from the section's plot date. The tab is moved to match
        ' that stage and then locked, so the user cannot choose a stage that disagrees with the
        ' date.
        If UseTimeView Then
            P3.DesignSections(nSection).StageCur = P3.DesignSections(nSection).GetStageNumberOnDate(P3.DesignSections(nSection).MyPlotDate)
            If P3.DesignSections(nSection).StageCur <> TBC_Stages.SelectedIndex Then TBC_Stages.SelectedIndex = P3.DesignSections(nSection).StageCur
            TBC_Stages.Enabled = False
        Else
            ' Outside time view the tabs are unlocked again; the check only avoids setting Enabled
            ' when it is already true.
            If TBC_Stages.Enabled = False Then TBC_Stages.Enabled = True
        End If


        ' From here on nStageDisplay is the stage every layer is drawn for.
        nStageDisplay = P3.DesignSections(nSection).StageCur
        ' The world extents for scaling are copied from the section's MyInfo bounds on every
        ' paint, so changes to those bounds take effect on the next redraw.
        P3.DesignSections(nSection).GlobalXY.Xmax = P3.DesignSections(nSection).MyInfo.Right
        P3.DesignSections(nSection).GlobalXY.Xmin = P3.DesignSections(nSection).MyInfo.Left
        P3.DesignSections(nSection).GlobalXY.Ymax = P3.DesignSections(nSection).MyInfo.Top
        P3.DesignSections(nSection).GlobalXY.Ymin = P3.DesignSections(nSection).MyInfo.Bottom

        ' UnitSystem 2 or more gives metre axis titles and 1 gives feet. Any other value leaves
        ' the previous titles unchanged.
        If P3.DesignSections(nSection).ProjectInfo.UnitSystem >= 2 Then
            P3.DesignSections(nSection).GlobalXY.Xtitle = "X (m)"
            P3.DesignSections(nSection).GlobalXY.Ytitle = "Z (m)"
        ElseIf P3.DesignSections(nSection).ProjectInfo.UnitSystem = 1 Then
            P3.DesignSections(nSection).GlobalXY.Xtitle = "X (ft)"
            P3.DesignSections(nSection).GlobalXY.Ytitle = "Z (ft)"
        End If

        ' Stops before any drawing when the stage index is negative. This can happen when StageCur
        ' already equalled a SelectedIndex of -1, because the clamp above is then skipped.
        If nStageDisplay < 0 Then Exit Sub
        ' Pushes the parent's wall active flags for this stage into its staging before walls and
        ' layers read them.
        P3.DesignSections(MSNO).PassAnyWallActiveState(nStageDisplay)

        '****************************************************************************************
        'GET MODEL SCALE AND DRAW SURCHARGES
        '******************************************************************************************

        Dim ModelWidth As Int32 = MyWidth
        ' Pixel width kept free for the legend and table column on the right.
        Const LegendWitdh As Int32 = 220
        ' Drawing height is the control height minus the toolbar height (ZB_Tlb) and the top
        ' offset Zo.
        MyHeight = Me.Height - ZB_Tlb - Zo

        AllowRight = False
        Dim IsCalculatedandHasRight As Boolean = False


        ' The two branches do the same result checks. In this branch a code table or a result
        ' legend sets AllowRight, which narrows the model further down. In the assumptions branch
        ' the width is narrowed at once and AllowRight stays false.
        If Show_Assumptions = False Then

            ' A stage using one soil code or several codes needs the code table on the right.
            Dim ShowCodeDrawing As Boolean = P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Use Or
                                                P3.DesignSections(nSection).Staging(0).S(nStageDisplay).UseMultipleCodes
            If ShowCodeDrawing Then
                AllowRight = True

            End If

            ' Flow-net result views that draw a colour legend need the right-hand column.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FlowNetIsCalculated Then

                ' Each listed DrawMyResults view, when switched on, needs room for its legend.
                If DrawMyResults(SEL_ITEM_LEFTSURFACE) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_HEELBLOCK) Then IsCalculatedandHasRight = True
                If DrawMyResults(16) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_TUNNEL) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_AUTOSLOPE_STARTSURFACE) Then IsCalculatedandHasRight = True

            End If
            ' Section-level results: some result views, the capacity ratio shading and, with
            ' springs on, one more result view all need the legend column.
            If P3.DesignSections(nSection).IsCalculated Then
                IsHideAll = False
                ' IsHideAll also labels the ratio legend further down; it is reset before the
                ' supports are drawn.
                If DrawMyResults(25) Then
                    IsHideAll = True
                    IsCalculatedandHasRight = True
                End If

                If Show_Ratio_Combined Or IsHideAll Or Show_Ratio_Moment Or Show_Ratio_Shear Then
                    IsCalculatedandHasRight = True

                End If
                If DrawMyResults(36) And P3.DesignSections(nSection).UseSprings Then
                    IsCalculatedandHasRight = True

                End If
            End If
            ' Only in this branch does a result legend make the model narrower.
            If IsCalculatedandHasRight Then AllowRight = True

        Else
            ' show assumptions: the legend takes part of the total drawing space
            ModelWidth = MyWidth - LegendWitdh - 40


            ' Same flow-net checks as above. Here they only fill IsCalculatedandHasRight, which
            ' later decides whether the legends stack vertically.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FlowNetIsCalculated Then

                If DrawMyResults(SEL_ITEM_LEFTSURFACE) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_HEELBLOCK) Then IsCalculatedandHasRight = True
                If DrawMyResults(16) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_TUNNEL) Then IsCalculatedandHasRight = True
                If DrawMyResults(SEL_ITEM_AUTOSLOPE_STARTSURFACE) Then IsCalculatedandHasRight = True


            End If

            ' Same section-level checks as in the first branch, kept so the stacking decision
            ' below matches.
            If P3.DesignSections(nSection).IsCalculated Then
                IsHideAll = False
                If DrawMyResults(25) Then
                    IsHideAll = True
                    IsCalculatedandHasRight = True
                End If

                If Show_Ratio_Combined Or IsHideAll Or Show_Ratio_Moment Or Show_Ratio_Shear Then
                    IsCalculatedandHasRight = True

                End If
                If DrawMyResults(36) And P3.DesignSections(nSection).UseSprings Then

                    IsCalculatedandHasRight = True


                End If
            End If

        End If

        ' The code tables need about iComp rows of text. When the usable height falls under 370
        ' px, a smaller pixel font is made so that every row still fits.
        If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Use Or P3.DesignSections(nSection).Staging(0).S(nStageDisplay).UseMultipleCodes Then

            ' Example: a usable height of 303 px with iComp 32 - 5 - 5 + 5 + 1 = 28 gives 303 / 28
            ' = 10.8, truncated to 10 px. The result is never smaller than 7 px.
            If (MyHeight - Zo) < 370 Then
                Dim iComp As Int32 = 32
                ' Fewer table rows without conventional analysis or without springs, and more with
                ' earthquake on.
                If P3.DesignSections(nSection).UseConventional = False Then iComp -= 5
                If P3.DesignSections(nSection).UseSprings = False Then iComp -= 5
                If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).EQ_Use Then iComp += 5

                iComp += 1
                Dim FontPixelSize As Double
                FontPixelSize = CDbl(MyHeight - Zo - TBC_Stages.Height - STB.Height) / CDbl(iComp)
                FontPixelSize = Int(FontPixelSize)
                FontPixelSize = Math.Max(FontPixelSize, 7.0#)
                ' Created in pixel units so its size does not depend on screen DPI. It is disposed
                ' at the end of the method because it differs from MyFontMedium.
                MyFont_Medium_Y = New Font(MyFontMedium.FontFamily, CSng(FontPixelSize),
                                               FontStyle.Regular, GraphicsUnit.Pixel)
            End If

        End If
        ' Reserves the legend column. For example, MyWidth 1000 gives a model 730 px wide, and the
        ' legends start at 780.
        If AllowRight Then
            ModelWidth = MyWidth - LegendWitdh - 50
            If Show_Assumptions Then
                YA = MyStartLegRight.Y + 140
            Else
                ' Tables begin at the top line of the frame.
                YA = Zo
            End If

        End If

        '
        'SET DRAWING LOCATION
        'Zo is the top line in the frame
        MyStartLeg.X = ModelWidth + 50
        ' The result legends start in the same column, 50 px above the frame top.
        MyStartLegRight.X = MyStartLeg.X
        ' Legends then step sideways by WidthColumn, or downward by ColumnSpacing once IsRight is
        ' set.
        MyStartLegRight.Y = Zo - 50
        If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Use Or P3.DesignSections(nSection).Staging(0).S(nStageDisplay).UseMultipleCodes Then

            ' With code tables and result legends both present, a height under 630 px is too short
            ' to put the legend row above the tables. The model gives up one more 80 px column,
            ' and the legends stack downward in it.
            If (MyHeight < 400 + ColumnSpacing + 50) And IsCalculatedandHasRight Then

                ' the table is bigger than the available space on the right:
                ' give space to the right, then adapt the width of the model
                ModelWidth -= WidthColumn
                ' IsRight switches every legend advance below from X += WidthColumn to Y +=
                ' ColumnSpacing.
                IsRight = True ' means: available space at right
                ' Example: ModelWidth 730 becomes 650. Tables then start at x = 730, and the
                ' legends at x = 700 from the top line Zo.
                MyStartLeg.X = ModelWidth + WidthColumn
                MyStartLegRight.X = ModelWidth + 50
                MyStartLegRight.Y = Zo
                YA = Zo - 50
            End If
        End If

        '
        'SET DRAWING SCALES
        'SEE SUBROUTINE MODGRAPHS
        '
        Call SetDrawingScales(P3.DesignSections(nSection).GlobalXY, ModelWidth, MyHeight, Xo, Zo)

        ' With a fixed user scale the automatic fit above is replaced by that scale.
        If OptionSetActualScale Then
            SetDrawingScaleActual(g, P3.DesignSections(nSection).GlobalXY, Project3D.GeneralInfo, ActualUserScale)
        End If


        ' Scales that turn load magnitudes into pixel lengths for arrows. The horizontal wall
        ' surcharge scale is never smaller than the area load scale.
        SCLLOAD = P3.DesignSections(nSection).DetermineLoadDrawingScale(nStageDisplay, P3.DesignSections(nSection).GlobalXY, False, True, P3)
        SCLLOADx = P3.DesignSections(nSection).DetermineLoadDrawingScaleWallSurchargeHOR(nStageDisplay, P3.DesignSections(nSection).GlobalXY, False, True)
        SCLLOADx = Math.Max(SCLLOADx, SCLLOAD)
        ' The line-load scale is enlarged by a quarter so point and line loads stand out from area
        ' loads.
        SCLlineLoad = P3.DesignSections(nSection).DetermineLoadDrawingScale(nStageDisplay, P3.DesignSections(nSection).GlobalXY, True, False, P3)
        SCLlineLoad *= 1.25

        ' Later calls draw through myLocalXY, so the scales must be final before this assignment.
        myLocalXY = P3.DesignSections(nSection).GlobalXY
        MyARTemp = P3.DesignSections(nSection).MyInfo

        ' When result axes are on screen, load arrows are shortened to a third so they do not
        ' cover the result plots.
        If DrawDeepEX2D.ResultAxesDisplayed(P3.DesignSections(nSection), nStageDisplay, DrawMyResults) Then

            SCLLOAD /= 3
            SCLlineLoad /= 3
        End If
        ' ResultsAreOn later hides tieback dimensions and Kp/Ka labels, and turns on the mode
        ' notes.
        ResultsAreOn = ResultsAreShown(P3.DesignSections(nSection), nStageDisplay, DrawMyResults)
        ' For a transparent calculated model, the alpha comes from the user level. The load alpha
        ' ends as that level plus 125, capped at 255; for example, a level of 60 gives 185.
        If P3.DesignSections(nSection).IsCalculated And ShowTransparentModel Then
            testit = ResultsAreOn
            ZoomBoxZoomColor = CInt(ShowTransparentLevel)
            ZoomBoxUnZoomColor = Math.Max(ZoomBoxZoomColor + 55, 0)
            ZoomBoxUnZoomColor = Math.Min(ZoomBoxZoomColor + 125, 255)
        End If

        '
        'SMOOTH DRAW OR NOT
        '
        g.SmoothingMode = Drawing2D.SmoothingMode.None

        ' Passed to the boring drawing and later to the result legend.
        Dim DrawSection As Boolean = False

        Dim EndDrawAllowanceX As Int32 = 50 ' note, also input in canvas mouse click event


        ' Borings are drawn first so the soil layers can paint over them; they are drawn again
        ' after the soil zones.
        Try
            If P3.DesignSections(MSNO).UseCustomLineMode Then

            Else


                If ShowBoringOnSide = BoringShow_OnSide Or ShowBoringOnSide = BoringShow_OnActualLocation Then

                    DrawDeepEX2D.DrawMyBorings(g, MyWidth, MyHeight, P3.Borings, myLocalXY, MyARTemp, Xo, Zo, nStageDisplay, P3.DesignSections(nSection), testit, ZoomBoxZoomColor, MyFont_Medium,
                                            MyFont_Small, ShowBoringOnSide, DrawSection, EndDrawAllowanceX, P3.Soils, P3)

                End If

            End If


        Catch ex As Exception
            ' This is the only block that reports its error; the other Try blocks ignore failures
            ' so that the remaining layers still paint.
            MessageBox.Show(ex.ToString())

        End Try
        ' DRAWING MAIN SOIL BASED PARAMETERS
        '***************************************************************************************
        If P3.DesignSections(nSection).UseCustomLineMode Then

        Else
            Try
                ' Walls are indexed 0 to GetNumberOfWalls inclusive, and every wall except the
                ' highest index is flagged as not last.
                Dim NumberOfWalls As Integer = P3.DesignSections(nSection).GetNumberOfWalls
                For nw = 0 To NumberOfWalls
                    Dim IsNotLastWall As Boolean = False
                    If nw < NumberOfWalls Then IsNotLastWall = True
                    ' A wall with UseRT_Wall takes the overload that also gets its RT_Wal. This
                    ' flag is read from nSection, while the layer geometry comes from the parent
                    ' section.
                    If Not P3.DesignSections(nSection).Staging(nw).MyWall.UseRT_Wall Then
                        DrawDeepEX2D.DrawLayers(g, MyWidth, MyHeight, P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay), P3.DesignSections(MSNO).Staging(nw).MyWall, myLocalXY, MyARTemp, Xo, Zo,
                                                P3.DesignSections(MSNO).BoringIndex, testit, ZoomBoxZoomColor, IsNotLastWall, P3.DesignSections(MSNO).ProjectInfo.Bottom, P3)
                    Else
                        DrawDeepEX2D.DrawLayers(g, MyWidth, MyHeight, P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay), P3.DesignSections(MSNO).Staging(nw).MyWall, myLocalXY, MyARTemp, Xo, Zo,
                                                P3.DesignSections(MSNO).BoringIndex, P3.DesignSections(nSection).Staging(nw).RT_Wal, testit, ZoomBoxZoomColor, IsNotLastWall, P3.DesignSections(MSNO).ProjectInfo.Bottom, P3)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If

        Try
            If P3.DesignSections(MSNO).UseCustomLineMode Then
                ' In custom line mode the layers come from user-drawn lines instead of borings.
                ' Pore pressure lines are drawn in both modes.
                P3.DesignSections(MSNO).DrawCustomSoilLayers(g, myLocalXY, nStageDisplay, Xo, Zo, testit, ZoomBoxZoomColor, P3.Soils)
                P3.DesignSections(MSNO).DrawCustomLayerLines(g, myLocalXY, Xo, Zo, MyFontSmall)
            End If
            P3.DesignSections(MSNO).DrawPorePressureLines(g, myLocalXY, Xo, Zo, MyFont_Small, nStageDisplay)
        Catch ex As Exception

        End Try

        ' soil zones and stone columns
        Try
            If P3.DesignSections(MSNO).SoilZones.Count > 0 Or P3.DesignSections(MSNO).StoneColumns.Count > 0 Then
                ' The ground surface for this stage is built once and shared by every zone and
                ' column drawn below.
                P3.DesignSections(MSNO).SetGroundSurfaceArray(nStageDisplay, GroundSurfaceX, GroundSurfaceY, False)
                Try
                    For Each MySoilZone As SoilZone In P3.DesignSections(MSNO).SoilZones
                        ' Each soil zone is clipped or shaped against that surface inside its
                        ' Draw.
                        MySoilZone.Draw(g, nStageDisplay, myLocalXY, Xo, Zo, P3.Soils, testit, ZoomBoxZoomColor, GroundSurfaceX, GroundSurfaceY)
                    Next
                Catch ex As Exception

                End Try
                Try
                    For Each MyStoneColumn As StoneColumn In P3.DesignSections(MSNO).StoneColumns
                        ' Stone columns reuse the zone drawing with their own hatch, and then add
                        ' their assumption markings.
                        Dim MyHatchStyle As Integer = MyStoneColumn.ReturnHatchStyle()
                        MyStoneColumn.MyZone.Draw(g, nStageDisplay, myLocalXY, Xo, Zo, P3.Soils, testit, ZoomBoxZoomColor, GroundSurfaceX, GroundSurfaceY, MyHatchStyle)
                        DrawDeepEX2D.DrawStoneColumnAssumptions(g, nStageDisplay, myLocalXY, Xo, Zo, MyStoneColumn, P3.DesignSections(MSNO), P3.Soils)
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If P3.DesignSections(MSNO).UseCustomLineMode Then

            Else
                If ShowBoringOnSide = BoringShow_OnSide Or ShowBoringOnSide = BoringShow_OnActualLocation Then

                    ' Second boring pass, drawn over the soil zones and stone columns.
                    DrawDeepEX2D.DrawMyBorings(g, MyWidth, MyHeight, P3.Borings, myLocalXY, MyARTemp, Xo, Zo, nStageDisplay, P3.DesignSections(nSection), testit, ZoomBoxZoomColor, MyFont_Medium,
                                            MyFont_Small, ShowBoringOnSide, DrawSection, EndDrawAllowanceX, P3.Soils, P3)

                End If
            End If
        Catch ex As Exception

        End Try

        Try
            ' Lining effects are drawn over soil and under walls.
            Draw_LiningEffectOnModel(g, nStageDisplay, P3.DesignSections(MSNO), myLocalXY, Xo, Zo, testit, ZoomBoxZoomColor)
        Catch ex As Exception

        End Try

        ' stage surfaces
        Try
            ' Stage surfaces for each wall's staging; the loop limit is inclusive like the wall
            ' loop above.
            For nw = 0 To P3.DesignSections(MSNO).GetNumberOfWalls
                DrawDeepEX2D.DrawStageSurface(g, Xo, Zo, P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay), MyARTemp, myLocalXY, P3.DesignSections(MSNO), MyFont_Small)
            Next
        Catch ex As Exception

        End Try

        ' mesh refinement zones
        Try
            For Each MyMeshZone As MeshZone In P3.DesignSections(MSNO).MeshRefinements
                ' Mesh zones are drawn with 0 as the stage argument, so they do not change with
                ' the stage.
                MyMeshZone.Draw(g, 0, myLocalXY, Xo, Zo)
            Next
        Catch ex As Exception

        End Try

        ' flow net results
        If Not P3.DesignSections(nSection).IsCalculated Then

        Else
            ' Each flow-net legend goes at the legend cursor, which then moves one column right or
            ' one slot down. Example: start x 780, and after two legends x = 940.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FlowNetIsCalculated Then

                ' A failed heel-block shading is skipped together with its cursor advance, so no
                ' empty legend slot is left.
                If DrawMyResults(SEL_ITEM_HEELBLOCK) Then
                    Try
                        DrawGWTshadesU(g, P3.DesignSections(nSection).Staging(0).MyWall, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo,
                                       P3.DesignSections(nSection), MyStartLegRight.X, MyStartLegRight.Y, P3.WallSections(P3.DesignSections(nSection).Staging(0).MyWall.MyWallIndex))
                        If Not IsRight Then
                            MyStartLegRight.X += WidthColumn
                        Else
                            MyStartLegRight.Y += ColumnSpacing
                        End If
                        iLegendExtra += 1
                    Catch ex As Exception

                    End Try
                End If

                If DrawMyResults(SEL_ITEM_LEFTSURFACE) Then
                    Try
                        DrawGWTshades(g, P3.DesignSections(nSection).Staging(0).MyWall, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo,
                                      P3.DesignSections(nSection), MyStartLegRight.X, MyStartLegRight.Y, nStageDisplay, P3)
                        If Not IsRight Then
                            MyStartLegRight.X += WidthColumn
                        Else
                            MyStartLegRight.Y += ColumnSpacing
                        End If
                        iLegendExtra += 1
                    Catch ex As Exception

                    End Try
                End If

                ' These three views are not in a Try of their own, so an exception from them
                ' leaves DrawProject.
                If DrawMyResults(SEL_ITEM_AUTOSLOPE_STARTSURFACE) Then
                    DrawGWTshades_SVT(g, P3.DesignSections(nSection).Staging(0).MyWall, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo,
                                      nStageDisplay, P3.DesignSections(nSection).Staging(0).S(nStageDisplay), P3.DesignSections(nSection), MyStartLegRight.X, MyStartLegRight.Y,
                                      P3.WallSections(P3.DesignSections(nSection).Staging(0).MyWall.MyWallIndex), P3)
                    If Not IsRight Then
                        MyStartLegRight.X += WidthColumn
                    Else
                        MyStartLegRight.Y += ColumnSpacing
                    End If
                    iLegendExtra += 1
                End If

                If DrawMyResults(16) Then
                    DrawGWTshades_SVE(g, P3.DesignSections(nSection).Staging(0).MyWall, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo,
                                      nStageDisplay, P3.DesignSections(nSection).Staging(0).S(nStageDisplay), P3.DesignSections(nSection), MyStartLegRight.X, MyStartLegRight.Y, P3)
                    If Not IsRight Then
                        MyStartLegRight.X += WidthColumn
                    Else
                        MyStartLegRight.Y += ColumnSpacing
                    End If
                    iLegendExtra += 1
                End If

                If DrawMyResults(SEL_ITEM_TUNNEL) Then
                    DrawGWTshades_FS(g, P3.DesignSections(nSection).Staging(0).MyWall, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo,
                                     nStageDisplay, P3.DesignSections(nSection).Staging(0).S(nStageDisplay), P3.DesignSections(nSection), MyStartLegRight.X, MyStartLegRight.Y, P3)
                    If Not IsRight Then
                        MyStartLegRight.X += WidthColumn
                    Else
                        MyStartLegRight.Y += ColumnSpacing
                    End If
                    iLegendExtra += 1
                End If

                ' The grid view draws no legend, so the legend cursor stays where it is.
                If DrawMyResults(SEL_ITEM_CENTERSURFACE) Then
                    Try
                        DrawGroundWaterGrid(g, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Pwp, myLocalXY, MyARTemp, Xo, Zo)
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

        ' finite element results
        If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FEM_IsCalculated Or P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FEM_ResultsAvailable Then
            ' FEM results are re-imported from the section's results folder on every paint before
            ' they are plotted.
            Dim FEMResultsFolder As String = P3.DesignSections(nSection).FEMgetRegultsFolder(nSection)
            FEMresultPlotter.importData(FEMResultsFolder, nSection, nStageDisplay, P3.DesignSections(nSection), False)
            ' The FEM legend also goes at the legend cursor and advances it like the flow-net
            ' legends.
            FEMresultPlotter.DrawFEMresults(P3.DesignSections(nSection), nStageDisplay, Pens.Black, g, myLocalXY, Xo, Zo, MyARTemp, MyStartLegRight.X, MyStartLegRight.Y, SEL_ITEM_AUTOSLOPE_STARTSURFACE, 150, 8)
            If Not IsRight Then
                MyStartLegRight.X += WidthColumn
            Else
                MyStartLegRight.Y += ColumnSpacing
            End If
            iLegendExtra += 1
        End If

        ' ground water tables
        Try
            ' One water table per wall, except that a custom water surface replaces them all with
            ' only wall 0's table.
            Dim nWaterWalls As Integer = P3.DesignSections(MSNO).GetNumberOfWalls
            If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.UseCustomSurface Then
                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.CustomSurface IsNot Nothing Then
                    nWaterWalls = 0
                End If
            End If
            ' The transient surface is drawn only when the section and the stage are calculated
            ' and the surface and its points exist; any missing link leaves it off.
            Dim DrawTransientSurface As Boolean = False
            If P3.DesignSections(MSNO).IsCalculated Then
                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.TransientSurfaceIsCalculated Then
                    If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).IsCalculated Then
                        If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.TransientSurface IsNot Nothing Then
                            If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.TransientSurface.PT IsNot Nothing Then
                                DrawTransientSurface = True
                            End If
                        End If
                    End If
                End If
            End If
            For nw = 0 To nWaterWalls
                ' Each table is limited to its stage's horizontal span: the first left-surface
                ' point up to GetRightXLimit.
                Dim LeftX As Double = P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay).SurfaceL(0).X
                Dim RightX As Double = P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay).GetRightXLimit()
                DrawGroundWaterTable(g, P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay).Water, P3.DesignSections(MSNO).Staging(nw).S(nStageDisplay), nStageDisplay, Xo, Zo, myLocalXY, MyARTemp,
                                     P3.DesignSections(MSNO).Staging(nw).MyWall, True, LeftX, RightX, testit, ZoomBoxZoomColor, MyFont_Small, P3, DrawTransientSurface)
            Next
            If P3.DesignSections(MSNO).IsCalculated Then
                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.TransientSurfaceIsCalculated Then
                    If DrawTransientSurface Then
                        ' Semi-transparent blue, 2 px wide, disposed right after use.
                        Dim TransientPen As New Pen(Color.FromArgb(ZoomBoxZoomColor, Color.Blue), 1.0F)
                        TransientPen.Width = 2.0F
                        P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).Water.TransientSurface.Draw(g, Xo, Zo, myLocalXY, TransientPen)
                        TransientPen.Dispose()
                    End If
                End If
                ' In unsaturated analysis the stage's SWCC line is drawn dashed, if results exist
                ' for that stage number.
                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).UnsatSettings.AnalysisMode > 0 Then
                    Dim MyUnsatResults As UnsaturatedResults = UnsaturatedResults.ReturnFromStageNumber(nStageDisplay, P3.DesignSections(MSNO).UnsatResults)
                    If MyUnsatResults IsNot Nothing Then
                        Dim SWCCPen As New Pen(Color.FromArgb(ZoomBoxZoomColor, Color.BlueViolet), 1.0F)
                        SWCCPen.DashStyle = Drawing2D.DashStyle.Dash
                        DrawLinePath(g, Xo, Zo, myLocalXY, SWCCPen, MyUnsatResults.SWCCline)
                        SWCCPen.Dispose()
                    End If
                End If
                DrawDeepEX2D.DrawWaveRunUpProfile(g, P3.DesignSections(MSNO), nStageDisplay, myLocalXY, Xo, Zo, ZoomBoxZoomColor)
            End If
        Catch ex As Exception

        End Try

        ' Everything above was drawn without anti-aliasing; walls, loads, supports and text from
        ' here on are smoothed.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        ' define how far left to draw overlaps
        Dim DistanceAway As Double = 3.5
        ' Half-width of the band around the wall Y used to place overlapping items: 3.5 when
        ' UnitSystem is 0 or 1, 1.0 when above 1. Example: metric wall at Y 10 gives 9 to 11.
        If P3.DesignSections(MSNO).ProjectInfo.UnitSystem > 1 Then DistanceAway = 1.0
        Dim DefaultWallYLeft As Double = P3.DesignSections(MSNO).Staging(0).MyWall.Y - DistanceAway
        Dim DefaultWallYRight As Double = P3.DesignSections(MSNO).Staging(0).MyWall.Y + DistanceAway
        If P3.DesignSections(MSNO).GetNumberOfWalls > 0 Then
            ' The band moves to the last wall from index 1 up that is not UseRT_Wall, replacing
            ' the wall 0 default.
            For nstage = 1 To P3.DesignSections(MSNO).GetNumberOfWalls
                ' uses the Y of wall number nstage, starting from 1
                If Not P3.DesignSections(MSNO).Staging(nstage).MyWall.UseRT_Wall Then
                    DefaultWallYLeft = P3.DesignSections(MSNO).Staging(nstage).MyWall.Y - DistanceAway
                    DefaultWallYRight = P3.DesignSections(MSNO).Staging(nstage).MyWall.Y + DistanceAway
                End If
            Next
        End If


        '
        'DRAWING MAIN WALLS
        If P3.DesignSections(MSNO).DontUseWalls = False Then

            For ni = 0 To P3.DesignSections(MSNO).GetNumberOfWalls

                ' Ordinary walls and UseRT_Wall walls use different routines. Both read the parent
                ' section's staging for this stage.
                If Not P3.DesignSections(MSNO).Staging(ni).MyWall.UseRT_Wall Then

                    If P3.DesignSections(MSNO).Staging(ni).MyWall.HasBaseFooting Then
                        ' A wall with a base footing gets its active bottom written into the stage
                        ' data before the wall drawing reads it.
                        P3.DesignSections(MSNO).Staging(ni).S(nStageDisplay).WallBottomActive = P3.DesignSections(MSNO).ReturnActiveWallBottom(ni)

                    End If

                    DrawDeepEX2D.DrawMyWall(g, P3.DesignSections(MSNO).Staging(ni).MyWall, myLocalXY, Xo, Zo, testit, ZoomBoxZoomColor, MyFont_Small,
                                            nStageDisplay, P3.DesignSections(MSNO).Staging(ni).S(nStageDisplay), P3.DesignSections(MSNO), P3.WallSections(P3.DesignSections(MSNO).Staging(ni).MyWall.MyWallIndex))
                Else
                    Draw_RetainingWall(g, myLocalXY, Xo, Zo, P3.DesignSections(MSNO).Staging(ni).RT_Wal, Show_Reinforcement,
                                       Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, P3.DesignSections(MSNO).Staging(ni).S(nStageDisplay).BaseWallIsActive, Show_Dimensions,
                                       DefaultWallYLeft, DefaultWallYRight, P3.Soils, P3.HelicalAnchors, P3.NonHelicalSections, nStageDisplay, P3.DesignSections(MSNO), ni, 0)
                End If

            Next

            'drawing elements forming the actual walls
            Try

                ' With no wall elements the jump skips straight to the springs.
                If P3.DesignSections(MSNO).WallElements.Count = 0 Then GoTo LoadLines
                For nWES = 0 To P3.DesignSections(MSNO).WallElements.Count - 1
                    P3.DesignSections(MSNO).WallElements(nWES).Draw(g, nStageDisplay, P3.WallSections, myLocalXY, Xo, Zo, testit, ZoomBoxZoomColor, MyFont_Small, P3.DesignSections(MSNO))
                Next


            Catch ex As Exception

            End Try
LoadLines:

            ' draw all springs in the model (the low level check occurs in the draw subroutine)
            If P3.DesignSections(MSNO).UseSprings Then

                ' Spring lines are requested for each wall when springs are on, and the routine
                ' itself decides what shows.
                For nn = 0 To P3.DesignSections(MSNO).GetNumberOfWalls

                    DrawDeepEX2D.Draw_Zcut(g, P3.DesignSections(MSNO).Staging(nn).MyWall, P3.DesignSections(MSNO).Staging(nn).S(nStageDisplay),
                                           myLocalXY, Xo, Zo, testit, ZoomBoxZoomColor, MyFont_Small, Show_Assumptions, P3.GeneralInfo)
                Next

            End If

        End If ' don't use walls
        '**********************************************************************************************

        If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FEM_IsCalculated Or P3.DesignSections(nSection).Staging(0).S(nStageDisplay).FEM_ResultsAvailable Then

            ' FEM structural results are drawn after the walls so they appear over them.
            FEMresultPlotter.DrawFEMresultsStruct(P3.DesignSections(nSection), nStageDisplay, Pens.Black, g, myLocalXY, Xo, Zo, MyARTemp, MyStartLegRight.X, MyStartLegRight.Y)
        End If

        DrawMSEWalls(P3.DesignSections(MSNO), nStageDisplay, g, Xo, Zo, myLocalXY, MyARTemp, testit, ZoomBoxZoomColor, AllowRight, MyFont_Medium)
        DrawCustomSlopeSurfaces(g, P3.DesignSections(MSNO), nStageDisplay, myLocalXY, MyARTemp, Xo, Zo)
        DrawAutoSlopeStartSearchSurface(g, P3.DesignSections(MSNO), nStageDisplay, myLocalXY, MyARTemp, Xo, Zo)

        'FOOTINGS


        Try
            Draw_Footings(g, P3.Footings, nStageDisplay, myLocalXY, Xo, Zo, MyARTemp, P3.DesignSections(MSNO), P3)
        Catch ex As Exception

        End Try
        'BUILDINGS/FEATURES
        ' draw all buildings
        Try
            ' L is half the wall length and is passed to the building drawing together with the
            ' wall position and section angle.
            L = P3.DesignSections(MSNO).Staging(0).MyWall.L / 2
            Draw_Buildings2D(nStageDisplay, g, P3.Buildings, myLocalXY, Xo, Zo, MyARTemp, P3.DesignSections(MSNO).Staging(0).MyWall.Y, Show_AllBuildings, L,
                             P3.DesignSections(MSNO).Staging(0).MyWall.X, P3.DesignSections(MSNO).AngleFromY)
        Catch ex As Exception

        End Try

        Try

            'extruded structures
            If P3.ExtrudedStructures.Count = 0 Then GoTo nextstep ' no need to draw extruded
            ' The section angle is converted to radians for projecting extruded structures onto
            ' the section.
            ExtrudedStructure.DrawExtrudedBuildingsOnSection(nStageDisplay, P3.ExtrudedStructures, g, myLocalXY, Xo, Zo, P3.DesignSections(MSNO).ProjectInfo, SCLLOAD,
                        P3.DesignSections(MSNO).Staging(0).MyWall.X, P3.DesignSections(MSNO).Staging(0).MyWall.Y, RAD(P3.DesignSections(MSNO).AngleFromY), True)
        Catch ex As Exception

        End Try
nextstep:

        ' Train loads use the line-load scale and are drawn outside any Try.
        TrainTrackDrawing.Draw2DDS(g, myLocalXY, nStageDisplay, P3.DesignSections(MSNO), SCLlineLoad, Xo, Zo, P3.TrainSections, P3)

        Try
            ' Surcharges are drawn with ZoomBoxUnZoomColor, so they stay more opaque than the
            ' model in transparent mode. Horizontal wall surcharges use SCLLOADx.
            DrawDeepEX2D.DrawSurcharges(g, P3.DesignSections(MSNO).Surcharges, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, SCLLOAD, P3.DesignSections(MSNO),
                testit, ZoomBoxUnZoomColor, MyFont_Medium, SCLLOADx)
        Catch ex As Exception

        End Try

        Try
            ' draw line loads
            DrawDeepEX2D.DrawLineLoads(g, P3.DesignSections(MSNO).LineLoads, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, SCLlineLoad, testit, ZoomBoxUnZoomColor, MyFont_Medium)
        Catch ex As Exception

        End Try

        If P3.DesignSections(MSNO).DontUseWalls = False Then
            'DRAWING PRESCRIBED LOADS


            Try

                ' Prescribed and moment loads act on walls, so they are drawn only when the
                ' section uses walls.
                If P3.DesignSections(MSNO).PrescribedLoads.Count = 0 Then GoTo GoSurcharges

                For nPr = 0 To P3.DesignSections(MSNO).PrescribedLoads.Count - 1

                    P3.DesignSections(MSNO).PrescribedLoads(nPr).Draw_PrescribedLoad(g, nStageDisplay, myLocalXY.ScaleX, myLocalXY.ScaleY, Xo, Zo,
                                                    MyARTemp, SCLlineLoad, MyFont_Medium)
                Next

            Catch ex As Exception

            End Try

GoSurcharges:
            Try
                If P3.DesignSections(MSNO).MomentLoads.Count = 0 Then GoTo Mypointload

                ' DrawAll is called on the first entry but gets the whole list, so every moment
                ' load is drawn in one call.
                P3.DesignSections(MSNO).MomentLoads(0).DrawAll(g, P3.DesignSections(MSNO).MomentLoads, nStageDisplay, myLocalXY, Xo, Zo, MyARTemp, SCLLOAD, MyFont_Medium)

            Catch ex As Exception

            End Try
Mypointload:
        End If


        'Draw areal/uniform loads
        Try

            ' A null or empty list jumps to the point loads.
            If P3.UniformAreaSurcharges Is Nothing Then GoTo DrawPointLoads
            If P3.UniformAreaSurcharges.Count = 0 Then GoTo DrawPointLoads
            Dim WallAng As Double = RAD(P3.DesignSections(MSNO).AngleFromY)
            For nArealSurcharge = 0 To P3.UniformAreaSurcharges.Count - 1
                ' Loads marked as global only are left out of the section view.
                If Not P3.UniformAreaSurcharges(nArealSurcharge).LoadIsGlobalOnly Then
                    UniformSurcharge_Draw(nStageDisplay, g, P3.UniformAreaSurcharges(nArealSurcharge), P3.DesignSections(MSNO).Staging(0).MyWall.Y, Xo, Zo, myLocalXY, MyARTemp, SCLLOAD, MyFont_Medium, WallAng, P3.DesignSections(MSNO).MyWall(0).X, True)
                End If

            Next
        Catch ex As Exception

        End Try
DrawPointLoads:


        Dim LengthOfLoad As Double

        Try
            If P3.PointLoads Is Nothing Then GoTo VehicleNext


            ' Point loads are drawn over a band across the wall: half the larger of 20 wall widths
            ' and the wall top minus the lower surface. Example: W 0.5, Top 0, surfaces -10 and -6
            ' give max(10, 10) / 2 = 5, a band from Y - 5 to Y + 5.
            LengthOfLoad = 0.5 * Math.Max(20 * P3.DesignSections(MSNO).Staging(0).MyWall.W, P3.DesignSections(MSNO).Staging(0).MyWall.Top - Math.Min(P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SurfaceR(0).Y,
                                                                P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).SurfaceL(P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).SurfaceL.GetUpperBound(0)).Y))

            Pointloads_Draw(g, P3.PointLoads, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, SCLlineLoad, P3.DesignSections(MSNO).Staging(0).MyWall.Y - LengthOfLoad, P3.DesignSections(MSNO).Staging(0).MyWall.Y + LengthOfLoad, MyFont_Medium)

        Catch ex As Exception

        End Try
VehicleNext:

        Try
            If P3.Vehicles Is Nothing Then GoTo NextStep2026

            ' Vehicles use a band of half the wall length on each side of the wall Y.
            LengthOfLoad = P3.DesignSections(MSNO).Staging(0).MyWall.L * 0.5

            Vehicles_DrawSection(g, nStageDisplay, P3.Vehicles, myLocalXY, Xo, Zo, -1, -1, MyARTemp, P3.DesignSections(MSNO).Staging(0).MyWall.Y - LengthOfLoad, P3.DesignSections(MSNO).Staging(0).MyWall.Y + LengthOfLoad)

        Catch ex As Exception

        End Try

NextStep2026:

        Try
            For Each MyTInst As TunnelInstance In P3.DesignSections(MSNO).TunnelInstances
                ' Each tunnel instance looks up its section by tag, and then draws its geometry
                ' and its pressures.
                Dim MyT As TunnelSection = TunnelSection.ReturnBasedOnTag(MyTInst.SectionTag, P3.TunnelSections)

                MyTInst.Draw(nStageDisplay, g, myLocalXY, Xo, Zo, MyT, P3.Soils, P3, -1, SCLlineLoad, SCLlineLoad)
                MyTInst.DrawPressures(nStageDisplay, g, myLocalXY, Xo, Zo, MyT, SCLLOAD, Drawing.Color.Red, testit, ZoomBoxZoomColor, MyFontMedium)
            Next
        Catch ex As Exception

        End Try

        '************************************************************************************************
        '
        '	SUPPORTS, HEEL BLOCKS, SOIL NAILS AND REINFORCEMENTS
        '************************************************************************************************

        Dim IsSelected As Boolean = False

        'The section results is passed to the DrawDeepEX allowing only one stage
        Dim selectedds As Integer = 0
        ' Supports and reinforcements come from the parent section unless this section and this
        ' stage are calculated; in that case its own results are used.
        Dim MyDSParent As Integer = MSNO
        Try
            If P3.DesignSections(nSection).IsCalculated = True And P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated = True Then
                MyDSParent = nSection
            End If
        Catch ex As Exception

        End Try

        Try
            IsSelected = False
            IsHideAll = False
            ' A certain result view marks supports as selected, and picks which envelope they
            ' show: 1 for the envelope and 2 for the global envelope. The global envelope wins if
            ' both are on.
            If DrawMyResults(25) = False Then

            Else
                If P3.DesignSections(nSection).IsCalculated = True And P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated = True Then
                    MyDSParent = nSection
                    IsSelected = True
                    IsHideAll = True
                    If Show_Envelopes Then selectedds = 1
                    If Show_GlobalEnvelopes Then selectedds = 2
                End If
            End If

            'draw heels
            HeelBlocksDraw(g, P3.DesignSections(MyDSParent).HeelBlocks, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, SCLLOAD, testit, ZoomBoxZoomColor, IsSelected, selectedds, DrawMyResults(SEL_ITEM_RIGHTSURFACE), P3.DesignSections(MyDSParent).Staging(0).S(nStageDisplay).IsCalculated)

            ' this shows tie backs if on
            Dim ShowThisTieBack As Boolean = ShowTiebackDimensions ' this will be overridden by show results

            ' Tieback dimensions are hidden while results are shown, or when 10 units (3.5 in
            ' UnitSystem 2) span fewer than 25 px. Example: ScaleY 2 px/unit gives 20 px, so they
            ' are hidden.
            If ResultsAreOn Then
                ShowThisTieBack = False ' it clutters when results are shown
            Else
                Dim Slice1cm As Double = 10
                If Project3D.GeneralInfo.UnitSystem = 2 Then Slice1cm = 3.5
                If myLocalXY.ScaleY * Slice1cm < 25 Then

                    ' the tie back dimensions would not fit when the template is zoomed out
                    ShowThisTieBack = False
                End If
            End If

            ' Supports are drawn only when walls are used; support elements are drawn in either
            ' case.
            If P3.DesignSections(nSection).DontUseWalls = False Then
                DrawDeepEX2D.DrawSupports(g, P3.DesignSections(MyDSParent).Supports, myLocalXY, MyARTemp, Xo, Zo, SCLLOAD, nStageDisplay, testit, ZoomBoxZoomColor, IsSelected, selectedds, MyFont_Medium, P3.DesignSections(nSection), False, ShowThisTieBack, P3)
            End If

            DrawDeepEX2D.DrawSupportElements(g, P3.DesignSections(MyDSParent).SupportElements, myLocalXY, MyARTemp, Xo, Zo, SCLLOAD, nStageDisplay, testit, ZoomBoxZoomColor, IsSelected, selectedds, MyFont_Medium, P3.DesignSections(nSection), False, ShowThisTieBack, P3)
        Catch ex As Exception

        End Try


        '********************************************************************************************
        'Soil reinforcements
        If Show_Ratio_Combined Or Show_Ratio_Moment Or Show_Ratio_Shear Then


            ' Capacity ratio shading uses this section's own results, and shades soil nail facings
            ' only once slope stability has been calculated.
            If P3.DesignSections(nSection).IsCalculated And P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated Then
                MyDSParent = nSection

                If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SlopeStabIsCalculated Then IsShadeMeasure = True

            End If

        End If


        ' Utility lines, nail facings, nails and reinforcements are all read from the section
        ' picked above.
        DrawDeepEX2D.DrawUtilityLines2D(g, nStageDisplay, P3.DesignSections(MyDSParent), Xo, Zo, myLocalXY)

        DrawDeepEX2D.DrawSoilNailFacings(P3.DesignSections(MyDSParent), nStageDisplay, g, Xo, Zo, myLocalXY, MyARTemp, testit, ZoomBoxZoomColor, IsShadeMeasure, selectedds, MyFont_Medium, P3)

        DrawDeepEX2D.DrawSoilNails(P3.DesignSections(MyDSParent), nStageDisplay, g, Xo, Zo, myLocalXY, MyARTemp, testit, ZoomBoxZoomColor, IsSelected, selectedds, MyFont_Medium, P3.Tiebacks, P3.BearingPlates)

        DrawDeepEX2D.DrawSoilReinforcements(P3.DesignSections(MyDSParent), nStageDisplay, g, Xo, Zo, myLocalXY, MyARTemp, testit, ZoomBoxZoomColor, IsSelected, selectedds, MyFont_Medium, P3)


        'draw the wale if there are walls and prop lines
        If P3.DesignSections(nSection).DontUseWalls = False Then
            ' Wale beams are drawn only with walls and follow the same selection and envelope
            ' flags as the supports.
            DrawDeepEX2D.Draw_WaleBeams(g, P3.DesignSections(MyDSParent), myLocalXY, Xo, Zo, nStageDisplay, IsSelected, Show_Envelopes, Show_GlobalEnvelopes, P3)
        End If

        Try
            ' Spring properties need the module-level IsCalculated flag as well as the display
            ' option.
            If Show_SoilSpringParameters And ModMain.IsCalculated Then DrawDeepEX2D.Draw_SpringProp(g, nStageDisplay, P3.DesignSections(MyDSParent).Staging(0).Wres, myLocalXY, SCLlineLoad, Xo, Zo, P3.DesignSections(MyDSParent).Staging(0).MyWall, P3)
        Catch ex As Exception

        End Try

        'show dashed lines when a rectangular
        'or circular slope search has been defined

        If Show_Assumptions = True Then

            ' Slope search assumptions are shown unless the user is adding a slope rectangle,
            ' which draws its own preview.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).AnalyzeSlopeStability AndAlso Not DeepCommandManager.IsActive("PushAddSlopeRect") Then

                ' Here IsSelected means label the slope grid. It is cleared when calculated slope
                ' results share the screen with soil zones or the FE section.
                IsSelected = True
                If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SlopeStabIsCalculated = True And P3.DesignSections(nSection).IsCalculated Then
                    If DrawMyResults(SEL_ITEM_SOILZONE) Then IsSelected = False ' lets not write this text if soil zones or FE is shown on top
                    If DrawMyResults(SEL_ITEM_FE_SECTION) Then IsSelected = False
                End If

                ' Per-stage slope assumptions win. Only when none exist for this stage does the
                ' section's first search setting (SlopeSR(0)) decide what to draw.
                Dim assumIndex As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(P3.DesignSections(MSNO).SlopeStageAssumptions, nStageDisplay)
                If assumIndex < 0 Then
                    ' An automatic search shows only its X limits and skips the grid and regions.
                    If P3.DesignSections(MSNO).SlopeSR(0).AUTO_Use Then
                        DrawSlopeAutoSearchXlimits(g, Xo, Zo, myLocalXY, nStageDisplay, P3.DesignSections(nSection).SlopeSR(0), P3.DesignSections(nSection), Project3D)

                        GoTo NoFurtherSlopeDraw
                    End If


                    DrawSlopeGrid(g, P3.DesignSections(nSection).SlopeSR(0), myLocalXY, MyARTemp, Xo, Zo, P3.DesignSections(MSNO), 0, Show_SlopeCoordinates, MyFont_Small, IsSelected, nStageDisplay)

                    ' A user-defined surface needs only the grid, so nothing more is drawn.
                    If P3.DesignSections(MSNO).SlopeSR(0).UseUserSurface Then GoTo NoFurtherSlopeDraw

                    If P3.DesignSections(MSNO).SlopeSR(0).UseBlockAnalysis Then

                        DrawSlopeBlockRegion(g, P3.DesignSections(nSection).SlopeSR(0), nStageDisplay, myLocalXY, MyARTemp, Xo, Zo, P3.DesignSections(nSection), 0, MyFont_Small, Show_SlopeCoordinates)
                        GoTo NoFurtherSlopeDraw
                    End If

                    ' The circle region is drawn unless one fixed radius is used. This setting is
                    ' read from the section picked for results.
                    If P3.DesignSections(MyDSParent).SlopeSR(0).UseSingleRadius = False Then

                        DrawSlopeCircleRegion(g, P3.DesignSections(MyDSParent).SlopeSR(0), nStageDisplay, myLocalXY, MyARTemp, Xo, Zo, P3.DesignSections(MyDSParent), 0, MyFont_Small, Show_SlopeCoordinates)
                    End If
                Else
                    ' this draws the actual slope assumptions of the stage
                    DrawSlopeItems(g, P3.DesignSections(MSNO).SlopeStageAssumptions(assumIndex).SlopeSR, nStageDisplay, P3, nSection, MSNO, MyDSParent, myLocalXY, MyFont_Small, MyARTemp)

                End If
            End If

        End If
NoFurtherSlopeDraw:
        '*********************************************************************************************
        '
        ' the wall result tracker must have one entry per wall

        If P3.DesignSections(nSection).GetNumberOfWalls <> MOD_WallResultTracks.WallResultsTracker.Count - 1 Then
            ' The tracker list must hold one entry per wall, indexes 0 to GetNumberOfWalls. It is
            ' rebuilt when the counts differ.
            MOD_WallResultTracks.ResetWallResultTrackers(P3.DesignSections(nSection).GetNumberOfWalls)

        End If

        Try
            ' The result drawing gets the space to the right of and below the model origin, plus
            ' the wall band and the result flags picked above.
            DrawDeepEX2D.Draw_MyResults(myLocalXY, P3, nStageDisplay, g, Xo, Zo, Me.Width - Xo, Me.Height - Zo, P3.DesignSections(nSection), False, MyFont_Medium, MyFont_Small, Show_SlopeVALS, Show_SlopeSelectedSlice, DrawMyResults, MyDSParent,
                                        EndDrawAllowanceX, DefaultWallYLeft, DefaultWallYRight, -1, DrawDeepEX2D.ShowSupportElementResults)


        Catch ex As Exception

        End Try
        If P3.DesignSections(nSection).IsCalculated And P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated Then
            Try

                ' The ratio legend label is chosen by the last flag that is set: shear beats
                ' moment, and moment beats combined. IsHideAll alone gives "RAT".
                If Show_Ratio_Combined Or IsHideAll Or Show_Ratio_Moment Or Show_Ratio_Shear Then
                    s = "RAT"
                    If Show_Ratio_Combined Then s = "RAT(Comb)"
                    If Show_Ratio_Moment Then s = "RAT(Mom.)"
                    If Show_Ratio_Shear Then s = "RAT(Shear)"
                    DrawShadeMeasureWithInterColorUpperLimit1(g, MyStartLegRight.X, MyStartLegRight.Y, SEL_ITEM_AUTOSLOPE_STARTSURFACE, 130,
                                                              P3.DesignSections(nSection).STRmax, s, 8.0!, MyFont_Small)
                    ' Takes the next legend slot and moves the cursor like the other legends.
                    If IsRight = False Then
                        MyStartLegRight.X += WidthColumn
                    Else
                        MyStartLegRight.Y += ColumnSpacing
                    End If
                    iLegendExtra += 1
                End If

            Catch ex As Exception

            End Try
        End If

        ' Dashed green FE section lines for post-processing, unless they are hidden.
        If Not postprocessingSectionFEM.IsHidden Then
            Try
                Dim pn As New Pen(Color.Green)
                pn.DashStyle = Drawing2D.DashStyle.Dash
                For Each mysectionline As postprocessingSectionFEM In P3.DesignSections(nSection).FEM_sectionLines
                    mysectionline.myline.Draw(g, Xo, Zo, myLocalXY, pn)
                Next
            Catch ex As Exception

            End Try

        End If


        ' Stage dimensions are drawn only when the user shows dimensions and the section has
        ' walls.
        If Show_Dimensions And (P3.DesignSections(MSNO).DontUseWalls = False) Then
            Try
                Call DrawDeepEX2D.Draw_StageDimensions(g, nStageDisplay, MyFont_Medium, myLocalXY, P3.DesignSections(MSNO).Staging(0).MyWall, P3.DesignSections(MSNO).Staging(0).S(nStageDisplay), P3.DesignSections(MSNO).Supports, Xo, Zo, MyARTemp, P3.DesignSections(MSNO), MyFont_Medium)
            Catch ex As Exception

            End Try

        End If

        'IS IT PART OF A PARENT CHAIN?
        'WHAT THE MODEL LOOKS LIKE COMPARED TO THE PARENT
        '
        If Show_Assumptions Then

            Try
                ' Wall type 7 and walls not active in this stage get no note. The note compares
                ' this wall with the same wall in the parent section.
                If P3.DesignSections(MSNO).Staging(0).MyWall.WallType <> 7 _
                            AndAlso P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).BaseWallIsActive Then
                    Dim WallParent As Integer = GetMyDSparent(P3.DesignSections, nSection, True)
                    Call DrawDeepEX2D.DrawMyWallNote(g, P3.DesignSections(MSNO).Staging(0).MyWall, myLocalXY, Xo, Zo, MyHeight, MyWidth, True, P3.DesignSections(nSection), 0, nStageDisplay, MyFont_Small, 0, True,
                                                     P3.DesignSections(nSection).GetWallSection(0, P3), P3, P3.DesignSections(WallParent).Staging(0).MyWall)
                End If
            Catch ex As Exception

            End Try
        End If

        If Show_Assumptions AndAlso P3.DesignSections(nSection).DontUseWalls = False Then

            Try
                ' Additional walls from index 1 get notes the same way, each compared with its
                ' counterpart in the parent section.
                For ni = 1 To P3.DesignSections(MSNO).GetNumberOfWalls
                    If (P3.DesignSections(nSection).Staging(ni).MyWall.WallType <> 7) AndAlso
                                P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).BaseWallIsActive Then

                        'this step finds out which width is used in the drawing. If there is a previous wall deeper than the active ground surface,
                        'the width is adjusted following the surface
                        Dim WidthToUse As Integer = 1
                        ' WidthToUse drops to 0 when the lower surface of the previous wall lies
                        ' below this wall's. Example: previous -8, this one -5 gives -8 < -5, so
                        ' 0.
                        If ShowBoringOnSide = BoringShow_OnSide Or ShowBoringOnSide = BoringShow_OnSideAndTable Then


                            Dim SurfaceTop As Double = Math.Min(P3.DesignSections(nSection).Staging(ni - 1).S(nStageDisplay).SurfaceL(P3.DesignSections(nSection).Staging(ni - 1).S(nStageDisplay).SurfaceL.GetUpperBound(0)).Y, P3.DesignSections(nSection).Staging(ni - 1).S(nStageDisplay).SurfaceR(0).Y)
                            Dim SurfaceBottom As Double = Math.Min(P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).SurfaceL(P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).SurfaceL.GetUpperBound(0)).Y, P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).SurfaceR(0).Y)
                            If SurfaceTop < SurfaceBottom Then WidthToUse = 0

                        End If


                        ' The parent is looked up again for each wall and is used for that wall's
                        ' comparison.
                        Dim WallParent As Integer = GetMyDSparent(P3.DesignSections, nSection, True)


                        Call DrawDeepEX2D.DrawMyWallNote(g, P3.DesignSections(nSection).Staging(ni).MyWall, myLocalXY, Xo, Zo, MyHeight, MyWidth, True, P3.DesignSections(nSection), ni, nStageDisplay, MyFont_Small, WidthToUse, True,
                                                         P3.DesignSections(nSection).GetWallSection(ni, P3), P3, P3.DesignSections(WallParent).Staging(ni).MyWall)


                    End If
                Next
            Catch ex As Exception

            End Try
        End If

        'calculating and drawing the Kp and Ka values
        '
        If Show_KpKaValues = True AndAlso ResultsAreOn = False AndAlso P3.DesignSections(nSection).DontUseWalls = False Then

            Try


                ' Kp/Ka labels are skipped in custom line mode, and also when the stage is
                ' calculated and a certain result view is on.
                If P3.DesignSections(MSNO).UseCustomLineMode Then GoTo EndKpKa

                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).IsCalculated = True And
                    DrawMyResults(SEL_ITEM_RIGHTSURFACE) = True Then

                    GoTo EndKpKa

                End If

                'DRAWING KPKA STUFF
                '***************************************
                'draw soil parameters, compared to the parent section
                Dim KpParent As Integer = GetMyDSparent(P3.DesignSections, nSection, True)

                ' Wall 0 uses the parent section's boring; labels compare this stage with the same
                ' stage of the Kp parent.
                If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).AnyWallIsActive Or P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).BaseWallIsActive Then
                    DrawSoilKp(nStageDisplay, g, P3.Borings(P3.DesignSections(MSNO).BoringIndex), myLocalXY, Xo, Zo,
                               P3.DesignSections(MSNO).Staging(0).S(nStageDisplay), P3.DesignSections(nSection).Staging(0).MyWall,
                               P3.Soils, P3.DesignSections(nSection), P3.DesignSections(nSection).Staging(0).Water,
                               MyFont_Small, 0, P3.DesignSections(nSection).Staging(0).S(nStageDisplay), P3,
                               P3.DesignSections(KpParent).Staging(0).S(nStageDisplay), P3.DesignSections(KpParent).Staging(0).MyWall)
                End If

                'stage based drawing of soil properties, such as the cohesion values, for instance
                If P3.DesignSections(MSNO).GetNumberOfWalls > 0 Then
                    For ns = 1 To P3.DesignSections(MSNO).GetNumberOfWalls
                        If P3.DesignSections(MSNO).Staging(ns).S(nStageDisplay).AnyWallIsActive Or P3.DesignSections(MSNO).Staging(ns).S(nStageDisplay).BaseWallIsActive Then
                            ' Further walls read the boring of nSection and are drawn only when
                            ' active in this stage.
                            DrawSoilKp(nStageDisplay, g, P3.Borings(P3.DesignSections(nSection).BoringIndex), myLocalXY, Xo, Zo,
                                       P3.DesignSections(MSNO).Staging(ns).S(nStageDisplay), P3.DesignSections(MSNO).Staging(ns).MyWall,
                                       P3.Soils, P3.DesignSections(nSection), P3.DesignSections(MSNO).Staging(ns).Water,
                                       MyFont_Small, ns, P3.DesignSections(nSection).Staging(ns).S(nStageDisplay), P3,
                                       P3.DesignSections(KpParent).Staging(ns).S(nStageDisplay), P3.DesignSections(KpParent).Staging(ns).MyWall)
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try
        End If

EndKpKa:

        'draw surface elevation markers next to the walls

        Try
            ' Surface elevation markers are drawn next to each wall.
            DrawDeepEX2D.Draw_SurfaceEL_nextToWalls(g, nStageDisplay, P3.DesignSections(MSNO), myLocalXY, MyARTemp, Xo, Zo, MyFontSmall)
        Catch ex As Exception

        End Try

        ' When legends were placed in a row, the tables start 140 px below the legend row.
        ' Example: Zo 100 gives a row at 50 and tables at 190.
        If iLegendExtra >= 0 Then
            If Not IsRight Then YA = MyStartLegRight.Y + 140

        End If

        Try
            If Show_Assumptions Then
                ' General assumptions table at MyStartLeg.X; it uses the smaller Y font picked
                ' earlier when space is short.
                Draw_GeneralAssumptionTableOnSide(g, nStageDisplay, P3.DesignSections(nSection), MyStartLeg.X, YA, LegendWitdh, ColWidth, MyFont_Medium, MyFont_Medium_Y, True, Drawing.Color.Yellow, P3)
            End If
        Catch ex As Exception
        End Try

        Try

            ' A single soil code shows its own table. Several codes show the user code table
            ' instead, and the two never both draw.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Use AndAlso Not P3.DesignSections(nSection).Staging(0).S(nStageDisplay).UseMultipleCodes Then
                ' --------------------------------------------------------------------------------------------------------------------------------------

                YA += 5
                ' Passes nSectionCur, the form's current section, to the table rather than
                ' nSection.
                Draw_SoilCodeTableOnSide(g, SoilCodes(P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Index),
                                         P3.DesignSections(nSection).Staging(0).S(nStageDisplay).SoilCode_Case, MyStartLeg.X, YA, 100, ColWidth, MyFont_Medium, MyFont_Medium_Y,
                                        True, Drawing.Color.Yellow, P3.DesignSections(nSectionCur), nStageDisplay)
                ' Moves YA past the table: 5 px spacer, then (7 + 7) * 5 + 50 = 120 px.
                YA = YA + ((ColWidth + 7) * 5 + 50)


            End If

            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).UseMultipleCodes Then
                Dim MySelectedCode As Integer = 0
                ' get how many codes are used
                For ix = 0 To P3.DesignSections(nSection).Staging(0).S(nStageDisplay).MultCode.Count - 1
                    ' Counts the codes switched on for this stage.
                    If (P3.DesignSections(nSection).Staging(0).S(nStageDisplay).Mult_Codes(ix)) Then MySelectedCode += 1

                Next
                YA += 5 ' for the spacer

                Draw_UserSoilCodeTableOnSide(g, P3.DesignSections(nSection).Staging(0).S(nStageDisplay).MultCode, UserSoilCodes, MyStartLeg.X, YA, 150, ColWidth, MyFont_Medium, MyFont_Medium_Y,
                                        True, Drawing.Color.Yellow, P3.DesignSections(nSectionCur))

                ' Same 120 px advance as for the single code table.
                YA = YA + ((ColWidth + 7) * 5 + 50)

            End If

        Catch ex As Exception

        End Try

        Try
            If P3.DesignSections(MSNO).UseCustomLineMode Then

                ' The table is not drawn when toe FS results of a calculated stage are on screen,
                ' since both use that corner.
                If Show_Soil_CF Then
                    If P3.DesignSections(MSNO).Staging(0).S(nStageDisplay).IsCalculated And Show_ToeFS Then GoTo Skip2769
                    ' Defaults to the top-left, offset from the model origin by the two constants.
                    ' Positions 1 to 3 move it to a right or bottom edge.
                    Dim xKP As Integer = Xo + SEL_ITEM_TOPOGRAPH
                    Dim zKP As Integer = Zo + SEL_ITEM_PRESCRIBED

                    Select Case P3.DesignSections(MSNO).CustomSoilLineTablePosition
                        Case 1 ' top right
                            ' Right edge of the section extents in pixels, less 10. Example:
                            ' extents 100 wide at ScaleX 5 with Xo 40 give 40 + 500 - 10 = 530.
                            xKP = CInt(Xo + ((MyARTemp.Right - MyARTemp.Left) * myLocalXY.ScaleX) - 10)
                        Case 2  ' bottom right
                            xKP = CInt(Xo + ((MyARTemp.Right - MyARTemp.Left) * myLocalXY.ScaleX) - 10)

                            zKP = CInt(Zo + ((MyARTemp.Top - MyARTemp.Bottom) * myLocalXY.ScaleY) - 10)

                        Case 3  ' bottom left
                            zKP = CInt(Zo + ((MyARTemp.Top - MyARTemp.Bottom) * myLocalXY.ScaleY) - 10)
                    End Select

                    P3.DesignSections(MSNO).LayerLines(0).DrawSoilPropertyTable(g, P3.DesignSections(nSection), nStageDisplay, xKP, zKP, P3.DesignSections(MSNO).ProjectInfo, myLocalXY, MyFont_Small, Drawing.Color.Yellow, P3.Soils, testit, ZoomBoxZoomColor)

Skip2769:
                End If
                ' Soil changes along the custom lines are drawn even when the table is hidden.
                P3.DesignSections(nSection).LayerLines(0).DrawSoilChanges(g, P3.DesignSections(MSNO), nStageDisplay, Xo + SEL_ITEM_PRESCRIBED, Zo, P3.DesignSections(MSNO).ProjectInfo, myLocalXY, MyFont_Small, Drawing.Color.Yellow, P3.Soils)
            Else

                ' Boring-based sections show the table only when borings are drawn on the side
                ' together with the table, and the CF option is on.
                If (ShowBoringOnSide = BoringShow_OnSideAndTable) And Show_Soil_CF Then
                    Dim xKP As Integer = Xo + SEL_ITEM_TOPOGRAPH
                    Dim zKP As Integer = Zo + SEL_ITEM_PRESCRIBED
                    Select Case P3.DesignSections(MSNO).CustomSoilLineTablePosition
                        Case 1 ' top right
                            xKP = CInt(Xo + ((MyARTemp.Right - MyARTemp.Left) * myLocalXY.ScaleX) - 10)

                        Case 2  ' bottom right
                            xKP = CInt(Xo + ((MyARTemp.Right - MyARTemp.Left) * myLocalXY.ScaleX) - 10)

                            zKP = CInt(Zo + ((MyARTemp.Top - MyARTemp.Bottom) * myLocalXY.ScaleY) - 10)

                        Case 3  ' bottom left
                            zKP = CInt(Zo + ((MyARTemp.Top - MyARTemp.Bottom) * myLocalXY.ScaleY) - 10)

                    End Select
                    ' The table is built from the parent section's boring and the project soils.
                    P3.DesignSections(nSection).DrawSoilPropertyTable(g, nStageDisplay, xKP, zKP, P3.DesignSections(MSNO).ProjectInfo, myLocalXY, MyFont_Small, Drawing.Color.Yellow,
                                                                      P3.Borings(P3.DesignSections(MSNO).BoringIndex), P3.Soils, testit, ZoomBoxZoomColor)

                End If

            End If

        Catch ex As Exception

        End Try
        '   ======================================================================================================
        '   ToeFS
        '   ======================================================================================================
        Try
            ' Toe safety panels are laid out left to right from a fixed start, 150 px apart, with
            ' 50 px more after an UseRT_Wall wall of that type.
            If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated = True And Show_ToeFS = True Then
                Dim xbasetoe As Integer = Xo + SEL_ITEM_TOPOGRAPH
                Dim CirclNum = P3.DesignSections(nSection).GetNumberOfWalls

                For ni = 0 To CirclNum
                    ' Active walls draw their toe circle and tip wedge and then their panel.
                    ' Inactive walls draw only the panel, and only for one wave design method.
                    If P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).AnyWallIsActive Then

                        DrawDeepEX2D.Draw_ToeCircularSurface(g, P3.DesignSections(nSection).Staging(ni).S(nStageDisplay), myLocalXY, Xo, Zo, Show_SliceResults)
                        P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).TipWedgeFS.Draw(g, myLocalXY, Xo, Zo)

                        DrawDeepEX2D.Draw_ToeFS(g, P3.DesignSections(nSection).Staging(ni).S(nStageDisplay), P3.DesignSections(nSection).Staging(ni).MyWall, nStageDisplay, 8, xbasetoe, Zo + 30, False, MyFont_Small, P3.DesignSections(nSection).ShapeType,
                                                 P3.DesignSections(nSection), P3.DesignSections(nSection).Staging(ni).Wres, ni)
                        '
                        'if there is another active wall behind it, its toeFS is drawn further along
                        xbasetoe += 150
                        If P3.DesignSections(nSection).Staging(ni).MyWall.UseRT_Wall Then
                            If P3.DesignSections(nSection).Staging(ni).RT_Wal.Type = SEL_ITEM_CENTERSURFACE Then xbasetoe += 50
                        End If
                    Else
                        If P3.DesignSections(nSection).Staging(ni).S(nStageDisplay).WaveSettings.DesignMethod = SEL_ITEM_RIGHTSURFACE Then

                            DrawDeepEX2D.Draw_ToeFS(g, P3.DesignSections(nSection).Staging(ni).S(nStageDisplay), P3.DesignSections(nSection).Staging(ni).MyWall, nStageDisplay, 8, xbasetoe, Zo + 30, False, MyFont_Small, P3.DesignSections(nSection).ShapeType,
                                                P3.DesignSections(nSection), P3.DesignSections(nSection).Staging(ni).Wres, ni)

                            xbasetoe += 150
                            If P3.DesignSections(nSection).Staging(ni).MyWall.UseRT_Wall Then
                                If P3.DesignSections(nSection).Staging(ni).RT_Wal.Type = SEL_ITEM_CENTERSURFACE Then xbasetoe += 50
                            End If
                        End If
                    End If
                Next

            End If

        Catch ex As Exception

        End Try

        ' Connected site data is overlaid with the topo connection detections.
        DrawDeepEX2D.DrawConnectedSiteMasterData(g, P3.DesignSections(nSection), nStageDisplay, myLocalXY, Xo, Zo, TopoConnectDetects, MySite)


        If ShowAxes Then
            Try
                DrawGraphAxes(g, Xo, Zo, myLocalXY, MyFont_Medium, MyFont_Medium)

            Catch ex As Exception

            End Try
        End If

        Try
            ' A linked section names its parent, and says whether the analysis type and wall
            ' friction are linked.
            If P3.DesignSections(nSection).LinkToDesignSection = False Then

                s = P3.DesignSections(nSection).Name
                If P3.DesignSections(nSection).UseFE Then
                    ' FE results kept after a failed convergence get a warning line under the
                    ' name.
                    If P3.DesignSections(nSection).Stages(nStageDisplay).FEM_IsCalculated = False And P3.DesignSections(nSection).Stages(nStageDisplay).FEM_ResultsAvailable = True Then
                        s = s & vbNewLine & "WARNING: FE failed to converge. Results at last iteration."
                    End If
                End If

                ' In time view the plot date is appended.
                If UseTimeView Then s = s & vbNewLine & "Viewing date: " & Project3D.DesignSections(nSection).MyPlotDate.ToString
                ' plot starts at lower left corner
                DrawDeepEX2D.DrawSectionName(g, ModelWidth, MyHeight, Xo, Zo, s, MyFont_Large)
            Else
                s = P3.DesignSections(nSection).Name
                s = s & " (PARENT: " & P3.DesignSections(P3.DesignSections(nSection).LinkIndex).Name & ")"
                If P3.DesignSections(nSection).DoNotLinkAnalysisType = True Then
                    Dim st2 As String = ""
                    If P3.DesignSections(nSection).DoNotLinkWallFriction = True Then
                        st2 = (", wall " & GREEK_DELTA)
                    End If
                    s = P3.DesignSections(nSection).Name & " (PARENT: " & P3.DesignSections(P3.DesignSections(nSection).LinkIndex).Name & ", Analysis type" & st2 & " not linked)"
                End If

                If P3.DesignSections(nSection).UseFE Then

                    If P3.DesignSections(nSection).Stages(nStageDisplay).FEM_IsCalculated = False And P3.DesignSections(nSection).Stages(nStageDisplay).FEM_ResultsAvailable = True Then
                        s = s & vbNewLine & "WARNING: FE failed to converge. Results at last iteration."
                    End If
                End If

                If UseTimeView Then s = s & vbNewLine & "Viewing date: " & Project3D.DesignSections(nSection).MyPlotDate.ToString
                ' plot starts at lower left corner
                DrawDeepEX2D.DrawSectionName(g, ModelWidth, MyHeight, Xo, Zo, s, MyFont_Large)
            End If

        Catch ex As Exception

        End Try

        ' Mode notes appear only while results are displayed.
        If ResultsAreOn = True Then

            DrawDeepEX2D.DrawGeneralDemoModeNote(g, myLocalXY, Xo, Zo, MyARTemp)

            DrawDeepEX2D.DrawGeneralBetaModeNote(g, myLocalXY, Xo, Zo, MyARTemp)

            DrawDeepEX2D.DrawExtendedModeNote(g, myLocalXY, Xo, Zo, MyARTemp, 35)

        End If
        Try
            If ShowResultLegend = True Then
                If P3.DesignSections(nSection).Staging(0).S(nStageDisplay).IsCalculated = True And P3.DesignSections(nSection).IsCalculated = True Then
                    ' Wave pressure, flood and hydrofracture flags pick which extra entries the
                    ' result legend lists.
                    Dim PPonRight As Boolean = P3.DesignSections(nSection).HasWaves(nStageDisplay, DrawMyResults(49))
                    Dim bFlooding As Boolean = P3.DesignSections(nSection).HasFlood(nStageDisplay, DrawMyResults(50))

                    Dim bHYDfracResults As Boolean = P3.DesignSections(nSection).HasHYDfractrureResults(nStageDisplay)
                    DrawDesignSectionResultLegend(g, myLocalXY, Xo, Zo, MyStartLeg.X, DrawMyResults, DrawResultsSettings, True, MyFont_Medium, DrawSection, P3.DesignSections(nSection).UseSprings, PPonRight,
                                             bFlooding, bHYDfracResults, HYDfractureResultViewOptions)

                End If

            End If
        Catch ex As Exception

        End Try


        '-----------------------------------------------
        ' TOPOCONNECTOR DRAW TO MODEL
        '------------------------------------------------
        '
        Try
            ' Topo graph containers are drawn only when some topo result is selected for display.
            If TopoPointConnectorDS.ShowResult.Count > 0 Then TopoPointReportGenerator.DrawTopoGraphContainersOnModel(g, P3.DesignSections(MSNO).TopoConnects.MyGraphs, P3.DesignSections(MSNO), myLocalXY, Xo, Zo)
        Catch ex As Exception

        End Try

        '-----------------------------------------------
        ' SensorConnector DRAW TO MODEL
        '------------------------------------------------
        '
        Try
            SensorConnectorDS_Drawing.DrawSensorContainersOnModel(g, P3.DesignSections(MSNO).SensorConnects, P3.DesignSections(MSNO), myLocalXY, Xo, Zo)
        Catch ex As Exception

        End Try


        '******************************************************************
        'temporary lines of the active drawing command
        Try

            ' Each drawing command that has had at least one click shows its rubber-band preview.
            ' The colour identifies the kind: blue for water and pore pressure, red for nails, MSE
            ' walls and the utility line.
            If DeepCommandManager.IsActive("PushExcavate") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        'backfill action
        Try
            If DeepCommandManager.IsActive("PushBackfill") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        'drawwater
        Try
            If DeepCommandManager.IsActive("PushDrawWater") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Blue)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Blue)

            End If
        Catch ex As Exception

        End Try

        'draw pore pressure
        Try
            If DeepCommandManager.IsActive("PushDrawWaterPorePressureLine") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Blue)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Blue)

            End If
        Catch ex As Exception

        End Try

        'draw custom ground layer (works similar to the pore pressure line)
        Try
            If DeepCommandManager.IsActive("PushDrawCustomLayer") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        'draw custom slope
        Try
            If DeepCommandManager.IsActive("PushDrawCustomSlope") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        'draw AutoSlopeSearchStart lines
        Try
            If DeepCommandManager.IsActive("PushAutoSlopeSearchStart") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        'draw SoilNailing
        Try
            If DeepCommandManager.IsActive("PushAddSoilNailingFace") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Red)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Red)

            End If
        Catch ex As Exception

        End Try

        ' draw msewall
        Try
            If DeepCommandManager.IsActive("PushAddMSEWall") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Red)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Red)

            End If
        Catch ex As Exception

        End Try

        'look if we should draw the Fe section for the DS
        Try


            If DeepCommandManager.IsActive("PushDrawFEsection") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        ' draw soil zone

        Try
            If DeepCommandManager.IsActive("PushDrawSoilZone") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        ' draw meshzone
        Try
            If DeepCommandManager.IsActive("PushDrawMeshZone") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Black)

            End If
        Catch ex As Exception

        End Try

        ' draw utility alignment

        Try
            If DeepCommandManager.IsActive("PushDrawUtilityAllignment2D") And ClickIs > 0 And DrawDeepEX2D.ClickedXY Then

                DrawDeepEX2D.DrawExcavate(g, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, nStageDisplay, Xo, Zo, myLocalXY, MyARTemp, P3.DesignSections(MSNO), Drawing.Color.Black)

                TempLineDraw(g, myLocalXY, Xo, Zo, Pens.Red)

            End If
        Catch ex As Exception

        End Try

        ' Temporary items of open dialogs are drawn almost last, over the model.
        Try
            'draw potentially temporary items for virtually all dialogs
            DrawTemporaryItems(g, P3.DesignSections(MSNO), nStageDisplay, myLocalXY, Xo, Zo, SCLLOAD, SCLlineLoad, P3)


        Catch ex As Exception

        End Try

        ' paint everything highlighted
        If UserIsZooming = False Then
            ' Selection highlights are drawn last, so they stay on top. They are skipped while
            ' zooming.
            Try
                DrawDeepEX2D.DrawSelectedPaths(g, P3.DesignSections(MyDSParent), nSection, nStageDisplay, Drawing.Color.Cyan, P3)

                DrawTopoSelectedPaths(g)
                DrawSensorSelectedPaths(g, P3.DesignSections(MyDSParent))

            Catch ex As Exception

            End Try

        End If

        ' Clears the bitmap refresh request of the form's current section, nSectionCur, which is
        ' not always nSection.
        P3.DesignSections(nSectionCur).UpdateBitmapsNow = False
        ' Disposes only a font made here, never the shared MyFontMedium.
        If MyFont_Medium_Y IsNot MyFontMedium Then MyFont_Medium_Y.Dispose()
        ' The zoom flag lasts for one paint, so the next paint draws highlights unless zooming
        ' sets it again.
        UserIsZooming = False
    End Sub


End Class

End Namespace
