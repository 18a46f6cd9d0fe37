' Draws one excavation stage (MyN) of a design section as a 2D cross-section onto a GDI+ Graphics,
' painting in layers: soil tables or borings, soil layers and zones, water tables, walls, loads,
' supports, computed results, legends, side tables and notes. Later calls paint over earlier ones,
' so the order of the steps decides what stays visible. Local state ties the steps together: w and
' h set the drawing area before SetDrawingScales, sc/sc2/scD size the loads, plot/aCol/aColb set
' transparency, NotePP moves along as each shade legend is placed, and YL grows as side tables are
' stacked. Most steps sit in their own Try with an empty Catch, so a failure in one layer is
' swallowed and drawing goes on.
Imports DEEPEX2014.MODgraphs
Imports System.Drawing
Imports DEEPEX2014.MODprojectInfo
Imports TriangleNet.Geometry
Imports DEEPEX2014.MOD_BoringClass

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' Paints stage MyN of DS at origin (Xo, Zo) in a MyWidth × MyHeight area, using many
        ''' module-level Show_* flags next to the parameters. MyG is changed along the way: its
        ''' bounds are copied from MyI and its scales are set here, and later calls read them.
        ''' ForcedBoringTableWidth overrides the boring table width only when it is 0 or more.
        ''' FontSizeToeFS overrides the toe factor-of-safety font size only when it is positive.
        ''' </summary>
        Public Shared Sub UpdateExcavationStages(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef g As System.Drawing.Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByVal Xo As Integer, ByVal Zo As Integer, ByVal ShowInfoOnSideB As Boolean, ByVal Show_AssumptionsInBottomB As Boolean, ByRef UseScreenFontsB As Boolean, ByRef MyDrawMyResults() As Boolean, ByRef DSindex As Integer, ByRef FontSizeSmall As Single, ByRef FontSizeMed As Single, ByRef FontSideLarge As Single, ByRef OptShowOnlyPressures As Boolean, Optional ByRef ForcedBoringTableWidth As Integer = -1, Optional FontSizeToeFS As Integer = -1)

            ' Starting load scales. All three are replaced once the drawing scales are known, so
            ' these values only matter if a step fails before that.
            Dim sc As Double = 20
            Dim sc2 As Double = 40
            Dim scD As Double = 20

            ' For UnitSystem 2 or higher the starting surcharge scale drops from 20 to 0.5.
            If MyI.UnitSystem >= 2 Then
                sc = 0.5
            End If

            Dim MyS As String



            ' YL is the top of the stacked side tables. It starts 40 pixels above the origin and
            ' is moved later by the layout logic and by each side table that is drawn.
            Dim YL As Integer = Zo - 40
            Dim DY As Integer = 7
            ' NoteP holds the X of the side tables. NotePP is the moving anchor of the next shade
            ' legend; it starts at (0,0) until it is positioned below.
            Dim NoteP As New System.Drawing.Point
            Dim NotePP As New System.Drawing.Point
            ' Counts the shade legends drawn. It stays at -1 when none is drawn, so the later test
            ' nD >= 0 means at least one legend was placed.
            Dim nD As Integer = -1 'counter per accross section

            ' dR is the horizontal step between legend columns. Its sign is flipped when the info
            ' is not shown on the side, so legends then march leftward.
            Dim dR As Integer = 80 * 1 'offset separation for data
            Dim use_dR As Boolean = False


            Dim haveCalc As Boolean = False
            Dim DS_cal As Boolean = False
            Dim addSper As Integer = 180
            Dim v2 As Boolean = False
            ' use_Down is set only to False in this method, so every legend step below moves
            ' NotePP along X by dR.
            Dim use_Down As Boolean = False

            use_Down = False

            Dim w As Integer = MyWidth
            Dim h As Integer = MyHeight

            ' Width in pixels kept free on the right for side tables.
            Dim TabW As Integer = 220

            ' The fonts are sized in pixels so text height does not depend on the device DPI.
            Dim MyFONT As New Font("Calibri", FontSizeSmall, GraphicsUnit.Pixel)
            Dim MyFONTM As New Font("Calibri", FontSizeMed, GraphicsUnit.Pixel)
            Dim MyFONTL As New Font("Calibri", FontSideLarge, GraphicsUnit.Pixel)
            ' A Single assigned to an Integer is rounded to a whole number. For example,
            ' FontSizeSmall 11.5 gives 12, which is then replaced by FontSizeToeFS when that is
            ' above 0.
            Dim FontSize_ToeFS As Integer = FontSizeSmall
            If FontSizeToeFS > 0 Then FontSize_ToeFS = FontSizeToeFS
            Dim MyFONT_ToeFS As New Font("Calibri", FontSize_ToeFS, GraphicsUnit.Pixel)


            ' The fonts built above are disposed before being replaced by the shared screen fonts.
            ' This is why the shared fonts are not disposed at the end of the method when
            ' UseScreenFontsB is True.
            If UseScreenFontsB = True Then
                MyFONT.Dispose()
                MyFONTM.Dispose()
                MyFONTL.Dispose()
                MyFONT = MyFontSmall
                MyFONTM = MyFontMedium
                MyFONTL = MyFontLarge
            End If

            haveCalc = False
            ' Works out whether any result legend or soil-code info will take space on the right.
            ' The two branches check the same result flags, but only the first sets haveCalc, and
            ' only the second narrows w by the table width.
            If Show_Assumptions = False Then

                ' A soil code, or several codes, in use counts as side content even when no
                ' results are shown.
                If DS.Staging(0).S(MyN).SoilCode_Use = True Or DS.Staging(0).S(MyN).UseMultipleCodes = True Then

                    haveCalc = True
                End If


                ' Pore pressure, shear velocity, total stress, strength ratio and effective stress
                ' legends need a computed flow net, so they count only when FlowNetIsCalculated is
                ' set.
                If DS.Staging(0).S(MyN).FlowNetIsCalculated = True Then
                    If MyDrawMyResults(ResultEnum.Pore_Water_Pressure) = True Then use_dR = True
                    If MyDrawMyResults(ResultEnum.Shear_Velocity) = True Then use_dR = True

                    If MyDrawMyResults(ResultEnum.TotalStress) = True Then use_dR = True
                    If MyDrawMyResults(ResultEnum.STRENGTH_RATIO) = True Then use_dR = True

                    If MyDrawMyResults(ResultEnum.EffectiveStress) = True Then use_dR = True


                End If

                ' Displacement, the three ratio displays and result 36 with springs turned on need
                ' a calculated section.
                If DS.IsCalculated = True Then

                    DS_cal = False
                    If MyDrawMyResults(ResultEnum.DISPLACEMENT) = True Then
                        DS_cal = True
                        use_dR = True
                    End If


                    If Show_Ratio_Combined = True Or DS_cal = True Then
                        use_dR = True
                    End If

                    If Show_Ratio_Moment = True Then use_dR = True
                    If Show_Ratio_Shear = True Then use_dR = True

                    If MyDrawMyResults(36) = True And DS.UseSprings = True Then use_dR = True


                End If


                If use_dR = True Then
                    haveCalc = True
                End If

            Else

                ' When assumptions are shown, w leaves the table width plus 40 pixels free. For
                ' example, MyWidth 1000 gives w = 740. haveCalc stays False in this branch, so
                ' this width is kept.
                w = MyWidth - TabW - 40

                If DS.Staging(0).S(MyN).FlowNetIsCalculated = True Then
                    If MyDrawMyResults(ResultEnum.Pore_Water_Pressure) = True Then use_dR = True
                    If MyDrawMyResults(ResultEnum.Shear_Velocity) = True Then use_dR = True

                    If MyDrawMyResults(ResultEnum.TotalStress) = True Then use_dR = True
                    If MyDrawMyResults(ResultEnum.STRENGTH_RATIO) = True Then use_dR = True

                    If MyDrawMyResults(ResultEnum.EffectiveStress) = True Then use_dR = True


                End If

                If DS.IsCalculated = True Then

                    DS_cal = False
                    If MyDrawMyResults(ResultEnum.DISPLACEMENT) = True Then
                        DS_cal = True
                        use_dR = True
                    End If


                    If Show_Ratio_Combined = True Or DS_cal = True Then
                        use_dR = True
                    End If

                    If Show_Ratio_Moment = True Then use_dR = True
                    If Show_Ratio_Shear = True Then use_dR = True

                    If MyDrawMyResults(36) = True And DS.UseSprings = True Then use_dR = True


                End If

            End If

            ' With side content, the model leaves TabW + 20 free, for example 1000 − 240 = 760.
            ' NotePP.Y is still 0 here, so YL becomes 140.
            If haveCalc = True Then

                w = MyWidth - TabW - 20
                YL = NotePP.Y + 140
            End If

            ' The side column sits 35 pixels right of the model area. For example, w = 760 gives
            ' NoteP.X = 795. The first legend starts 20 pixels above the origin.
            NoteP.X = w + 35
            NotePP.X = NoteP.X
            NotePP.Y = Zo - 20


            ' With info not on the side, the model uses the full width and legends start near the
            ' right edge, then step left. For example, Xo 50 and MyWidth 1000 place them at X =
            ' 970, 890, 810, and so on.
            If ShowInfoOnSideB = False Then
                w = MyWidth
                NotePP.X = Xo + MyWidth - dR
                NotePP.Y = Zo + 20
                dR = -dR
                use_Down = False

            End If


            ' Only one case changes anything here: soil codes in use with the info placed at the
            ' bottom. It takes 50 pixels off the model height to make room for the code table.
            If DS.Staging(0).S(MyN).SoilCode_Use = True Or DS.Staging(0).S(MyN).UseMultipleCodes = True Then

                If ShowInfoOnSideB = False Then

                    If Show_AssumptionsInBottomB = False Then


                    Else


                        h -= 50


                    End If

                Else

                End If
            End If

            ' Graph bounds come from the project extents. Ymax takes Top and Ymin takes Bottom, so
            ' Y grows upward in model units.
            MyG.Xmax = MyI.Right
            MyG.Xmin = MyI.Left


            MyG.Ymax = MyI.Top
            MyG.Ymin = MyI.Bottom

            ' With assumptions at the bottom, a further 20 pixels are taken off, making 70 in
            ' total when soil codes are also shown.
            If ShowInfoOnSideB = False And Show_AssumptionsInBottomB = True Then
                h -= 20
            End If

            ' The scales must be set before the load scales below, because
            ' DetermineLoadDrawingScale reads MyG.
            SetDrawingScales(MyG, w, h - Zo, 20, 0)

            ' sc scales surcharge and moment arrows, and sc2 scales horizontal wall surcharges.
            ' Taking the maximum keeps sc2 at least as large as sc.
            sc = DS.DetermineLoadDrawingScale(MyN, MyG, 0, 1, P3)
            sc2 = DS.DetermineLoadDrawingScaleWallSurchargeHOR(MyN, MyG, 0, 1)

            sc2 = Math.Max(sc, sc2)

            ' scD scales line, point, prescribed and train loads. It is 1.25 times the scale found
            ' with the alternate arguments (1, 0).
            scD = DS.DetermineLoadDrawingScale(MyN, MyG, 1, 0, P3) * 1.25

            ' When result axes take room, the arrows are shrunk to a third. This test reads the
            ' module-level DrawMyResults array; sc2 is not reduced.
            If ResultAxesDisplayed(DS, MyN, DrawMyResults) Then
                sc /= 3
                scD /= 3
            End If

            ' v2 records whether any result is shown. It later decides transparency, tieback
            ' dimensions, Kp labels and the demo/beta notes.
            v2 = ResultsAreShown(DS, MyN, MyDrawMyResults)

            Dim plot As Boolean
            Dim aCol As Integer
            Dim aColb As Integer

            ' Outside this case plot stays False and aCol and aColb keep their default of 0. Those
            ' values are then passed to every draw call that takes them.
            If DS.IsCalculated = True And ShowTransparentModel = True Then
                plot = v2
                aCol = ShowTransparentLevel
                aColb = Math.Max(aCol + 55, 0)
                ' aColb is the load alpha, 125 above aCol and capped at 255. For example, aCol =
                ' 100 gives 225.
                aColb = Math.Min(aCol + 125, 255)
            End If

            ' The Integer 0 becomes False. wAssume and HzBoring are passed to the boring drawing
            ' and reused later by the results and the legend.
            Dim wAssume As Boolean = 0
            Dim HzBoring As Integer = 50


            Try


                ' In custom line mode a soil property table replaces the borings. The table is
                ' left out while toe safety factors are shown for a calculated stage, because that
                ' area is then used by the toe tables.
                If DS.UseCustomLineMode = True Then
                    If Show_Soil_CF = True Then

                        If DS.Staging(0).S(MyN).IsCalculated = True And Show_ToeFS = True Then

                        Else

                            DS.LayerLines(0).DrawSoilPropertyTable(g, DS, MyN, Xo + 40, Zo + 30, DS.ProjectInfo, MyG, MyFONT, Color.White, P3.Soils, plot, aCol)

                        End If


                    End If
                Else
                    'draw borings
                    If ShowBoringOnSide <= BoringShow_OnSide Then

                        ' Borings are drawn here, and drawn again after layers and zones, so that
                        ' the second copy paints on top of them.
                        DrawMyBorings(g, MyWidth, MyHeight, P3.Borings, MyG, MyI, Xo, Zo, MyN, DS, plot, aCol, MyFONTM, MyFONT, ShowBoringOnSide, wAssume, HzBoring, P3.Soils, P3)

                    End If

                End If
            Catch ex As Exception

            End Try


            If DS.UseCustomLineMode = True Then

            Else

                Try
                    ' GetNumberOfWalls is used as the last Staging index, so the loop covers NW +
                    ' 1 stages. Every stage but the last is drawn with MyWallON True. For example,
                    ' NW = 1 gives wall on for i = 0 and off for i = 1.
                    Dim NW As Integer = DS.GetNumberOfWalls()
                    For i As Integer = 0 To NW
                        Dim MyWallON As Boolean
                        MyWallON = False
                        If i < NW Then MyWallON = True

                        ' Stages with a retaining wall pass their RT_Wal to the other DrawLayers
                        ' overload.
                        If DS.Staging(i).MyWall.UseRT_Wall = False Then
                            DrawLayers(g, MyWidth, MyHeight, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, MyG, MyI, Xo, Zo, DS.BoringIndex, plot, aCol, MyWallON, DS.ProjectInfo.Bottom, P3)

                        Else

                            DrawLayers(g, MyWidth, MyHeight, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, MyG, MyI, Xo, Zo, DS.BoringIndex, DS.Staging(i).RT_Wal, plot, aCol, MyWallON, DS.ProjectInfo.Bottom, P3)
                        End If

                    Next
                Catch ex As Exception

                End Try
            End If

            Try
                If DS.UseCustomLineMode = True Then


                    ' Custom soil layers and their lines are drawn only in custom line mode. Pore
                    ' pressure lines are drawn in both modes.
                    DS.DrawCustomSoilLayers(g, MyG, MyN, Xo, Zo, plot, aCol, P3.Soils)

                    DS.DrawCustomLayerLines(g, MyG, Xo, Zo, MyFontSmall)


                End If

                DS.DrawPorePressureLines(g, MyG, Xo, Zo, MyFONT, MyN)

            Catch ex As Exception

            End Try


            Try

                'SOIL ZONE
                If DS.SoilZones.Count > 0 Or DS.StoneColumns.Count > 0 Then

                    Dim bx() As Double
                    Dim cy() As Double

                    ' The ground surface arrays are built once for this stage and shared by every
                    ' soil zone and stone column drawn below.
                    DS.SetGroundSurfaceArray(MyN, bx, cy, 0)

                    Try
                        For Each zz As SoilZone In DS.SoilZones
                            zz.Draw(g, MyN, MyG, Xo, Zo, P3.Soils, plot, aCol, bx, cy)
                        Next
                    Catch ex As Exception

                    End Try

                    Try
                        For Each StoneCol As StoneColumn In DS.StoneColumns

                            Dim stHATCH As Integer
                            ' A stone column draws its zone with its own hatch style, then its
                            ' assumptions on top.
                            stHATCH = StoneCol.ReturnHatchStyle()

                            StoneCol.MyZone.Draw(g, MyN, MyG, Xo, Zo, P3.Soils, plot, aCol, bx, cy, stHATCH)

                            Call DrawStoneColumnAssumptions(g, MyN, MyG, Xo, Zo, StoneCol, DS, P3.Soils)

                        Next
                    Catch ex As Exception

                    End Try

                End If

            Catch ex As Exception

            End Try

            Try
                If DS.UseCustomLineMode = True Then

                    'not draw borings


                Else
                    'draw borings
                    If ShowBoringOnSide <= BoringShow_OnSide Then

                        ' A second pass of the borings, painted over the soil zones and pore
                        ' pressure lines drawn since the first pass.
                        DrawMyBorings(g, MyWidth, MyHeight, P3.Borings, MyG, MyI, Xo, Zo, MyN, DS, plot, aCol, MyFONTM, MyFONT, ShowBoringOnSide, wAssume, HzBoring, P3.Soils, P3)

                    End If

                End If


            Catch ex As Exception

            End Try

            Try
                If DS.Staging(0).S(MyN).Water.UseLining = True Then
                    Draw_LiningEffectOnModel(g, MyN, DS, MyG, Xo, Zo, plot, aCol)
                End If
            Catch ex As Exception

            End Try


            'WALL TOP LEVELS
            Try

                ' Draws the stage surface of each wall stage, 0 to GetNumberOfWalls inclusive.
                For i As Integer = 0 To DS.GetNumberOfWalls()


                    DrawStageSurface(g, Xo, Zo, DS.Staging(i).S(MyN), MyI, MyG, DS, MyFONT)

                Next
            Catch ex As Exception

            End Try

            ' Result shades need a calculated section. After each legend, NotePP moves by dR so
            ' the next legend gets its own column, and nD counts the legends.
            If DS.IsCalculated = False Then
            Else
                'WATER SHADE PLOT

                If DS.Staging(0).S(MyN).FlowNetIsCalculated = True And MyDrawMyResults(ResultEnum.Shear_Velocity) = True Then

                    Try
                        ' The shear velocity shade takes the wall section chosen by the first
                        ' wall's MyWallIndex.
                        MODwater.DrawGWTshadesU(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo, DS, NotePP.X, NotePP.Y, P3.WallSections(DS.Staging(0).MyWall.MyWallIndex))


                        If use_Down = False Then
                            NotePP.X = NotePP.X + dR
                        Else
                            NotePP.Y = NotePP.Y + addSper
                        End If

                        nD += 1
                    Catch ex As Exception

                    End Try

                End If

                If DS.Staging(0).S(MyN).FlowNetIsCalculated = True Then
                    'WATER SHADE PLOT
                    If MyDrawMyResults(ResultEnum.Pore_Water_Pressure) = True Then


                        Try
                            MODwater.DrawGWTshades(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo, DS, NotePP.X, NotePP.Y, MyN, P3)


                            If use_Down = False Then
                                NotePP.X = NotePP.X + dR
                            Else
                                NotePP.Y = NotePP.Y + addSper
                            End If

                            nD += 1
                        Catch ex As Exception

                        End Try


                    End If

                    ' Groundwater traces draw no legend, so they leave NotePP and nD unchanged.
                    If MyDrawMyResults(ResultEnum.GroundWaterTraces) = True Then

                        Try
                            MODwater.DrawGroundWaterGrid(g, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo)

                        Catch ex As Exception

                        End Try

                    End If


                    If MyDrawMyResults(ResultEnum.EffectiveStress) = True Then
                        ' Unlike the shades above, the effective and total stress and strength
                        ' ratio shades are not in their own Try. Their exceptions reach the
                        ' caller.
                        MODwater.DrawGWTshades_SVT(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo, MyN, DS.Staging(0).S(MyN), DS, NotePP.X, NotePP.Y, P3.WallSections(DS.Staging(0).MyWall.MyWallIndex), P3)

                        If use_Down = False Then
                            NotePP.X = NotePP.X + dR
                        Else
                            NotePP.Y = NotePP.Y + addSper
                        End If

                        nD += 1
                    End If

                    If MyDrawMyResults(ResultEnum.TotalStress) = True Then
                        MODwater.DrawGWTshades_SVE(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo, MyN, DS.Staging(0).S(MyN), DS, NotePP.X, NotePP.Y, P3)
                        If use_Down = False Then
                            NotePP.X = NotePP.X + dR
                        Else
                            NotePP.Y = NotePP.Y + addSper
                        End If

                        nD += 1
                    End If


                    If MyDrawMyResults(ResultEnum.STRENGTH_RATIO) = True Then
                        MODwater.DrawGWTshades_FS(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).Pwp, MyG, MyI, Xo, Zo, MyN, DS.Staging(0).S(MyN), DS, NotePP.X, NotePP.Y, P3)
                        If use_Down = False Then
                            NotePP.X = NotePP.X + dR
                        Else
                            NotePP.Y = NotePP.Y + addSper
                        End If

                        nD += 1
                    End If


                    If DrawStreamLines = True Then

                    End If
                End If


            End If


            ' FEM results are read from the section's results folder at every paint and then
            ' drawn, with their legend 10 pixels left of the current anchor.
            If DS.Staging(0).S(MyN).FEM_IsCalculated = True Then

                If FEMresultPlotter.RESULT_VISIBLE > 0 Then

                    Dim femPath As String
                    femPath = DS.FEMgetRegultsFolder(DSindex)
                    FEMresultPlotter.importData(femPath, DSindex, MyN, DS, False)
                    FEMresultPlotter.DrawFEMresults(DS, MyN, Pens.Black, g, MyG, Xo, Zo, MyI, NotePP.X - 10, NotePP.Y, 15, 130, MyFontMedium.Size)


                    If use_Down = False Then
                        NotePP.X = NotePP.X + dR
                    Else
                        NotePP.Y = NotePP.Y + addSper
                    End If

                    nD += 1

                End If
            End If

            Try
                'draw unsat if it is calculated
                haveCalc = False
                If DS.IsCalculated = True Then
                    If DS.Staging(0).S(MyN).Water.TransientSurfaceIsCalculated = True Then
                        If DS.Staging(0).S(MyN).IsCalculated = True Then
                            If DS.Staging(0).S(MyN).Water.TransientSurface IsNot Nothing Then
                                If DS.Staging(0).S(MyN).Water.TransientSurface.PT IsNot Nothing Then
                                    haveCalc = True
                                End If
                            End If
                        End If
                    End If
                End If


                ' With no walls, a single table is drawn from the first left surface point to the
                ' stage's right limit.
                If DS.GetNumberOfWalls() = 0 Then

                    DrawGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(0).MyWall, True, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).S(MyN).GetRightXLimit(), plot, aCol, MyFONT, P3, haveCalc)

                Else


                    ' A custom water surface is drawn once across the section. GoTo then skips the
                    ' per-wall tables, the unsaturated surface, the SWCC line and the wave run-up.
                    If DS.Staging(0).S(MyN).Water.UseCustomSurface = True Then
                        If DS.Staging(0).S(MyN).Water.CustomSurface IsNot Nothing Then
                            DrawGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(0).MyWall, True, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).S(MyN).GetRightXLimit(), plot, aCol, MyFONT, P3, haveCalc)
                            GoTo 1111
                        End If
                    End If

                    DrawGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(0).MyWall, True, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).S(MyN).GetRightXLimit(), plot, aCol, MyFONT, P3, haveCalc)


                    ' Every wall stage after the first draws its own table unless
                    ' UseDifferentCenterWaterEL is set. In that case the table is split near the
                    ' wall.
                    For i As Integer = 1 To DS.GetNumberOfWalls()

                        'only draw table if water is not the same
                        If DS.Staging(i).S(MyN).UseDifferentCenterWaterEL = False Then

                            DrawGroundWaterTable(g, DS.Staging(i).S(MyN).Water, DS.Staging(i).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(i).MyWall, True, DS.Staging(i).S(MyN).SurfaceL(0).X, DS.Staging(i).S(MyN).GetRightXLimit(), plot, aCol, MyFONT, P3, haveCalc)

                        Else

                            'draw "middle" water table from old results
                            Dim x1 As Double
                            Dim x2 As Double
                            ' x1 is 60% and x2 is 40% of the way from the stage's left surface
                            ' start to its wall. For example, a start of 0 and a wall at 50 give
                            ' x1 = 30 and x2 = 20.
                            x1 = 0.6 * (DS.Staging(i).MyWall.X - DS.Staging(i).S(MyN).SurfaceL(0).X) + DS.Staging(i).S(MyN).SurfaceL(0).X
                            x2 = 0.4 * (DS.Staging(i).MyWall.X - DS.Staging(i).S(MyN).SurfaceL(0).X) + DS.Staging(i).S(MyN).SurfaceL(0).X

                            If i = 1 Then


                                ' For the first inner wall, the previous stage's water is drawn
                                ' from the left start to x2, with haveCalc forced False. The
                                ' current stage's water then runs from x1 to the project's right
                                ' edge.
                                DrawGroundWaterTable(g, DS.Staging(i - 1).S(MyN).Water, DS.Staging(i - 1).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(0).MyWall, True, DS.Staging(i).S(MyN).SurfaceL(0).X, x2, plot, aCol, MyFONT, P3, False)

                            End If

                            DrawGroundWaterTable(g, DS.Staging(i).S(MyN).Water, DS.Staging(i).S(MyN), MyN, Xo, Zo, MyG, MyI, DS.Staging(i).MyWall, True, x1, DS.ProjectInfo.Right, plot, aCol, MyFONT, P3, haveCalc)


                        End If


                    Next

                End If


                'draw unsat if it is calculated

                If DS.IsCalculated = True Then


                    If DS.Staging(0).S(MyN).Water.TransientSurfaceIsCalculated = True Then
                        If haveCalc = True Then
                            Dim penUNSAT_SURFACE As Pen
                            ' The pen is created with width 1 and then widened to 2 pixels. It
                            ' uses the model alpha aCol.
                            penUNSAT_SURFACE = New Pen(System.Drawing.Color.FromArgb(aCol, Color.Blue), 1)


                            penUNSAT_SURFACE.Width = 2


                            DS.Staging(0).S(MyN).Water.TransientSurface.Draw(g, Xo, Zo, MyG, penUNSAT_SURFACE)
                            penUNSAT_SURFACE.Dispose()

                        End If
                    End If


                    ' The dashed SWCC line is drawn only when an unsaturated mode is set and
                    ' results exist for this stage number.
                    If DS.Staging(0).S(MyN).UnsatSettings.AnalysisMode > UnsaturatedAnalysisMode.NONE Then
                        Dim uns As MOD_UnsaturatedAnalysisSettings.UnsaturatedResults = MOD_UnsaturatedAnalysisSettings.UnsaturatedResults.ReturnFromStageNumber(MyN, DS.UnsatResults)

                        If uns IsNot Nothing Then
                            Dim penSWCC As New Pen(System.Drawing.Color.FromArgb(aCol, Color.Blue), 1)
                            penSWCC.DashStyle = Drawing2D.DashStyle.Dash

                            DrawLinePath(g, Xo, Zo, MyG, penSWCC, uns.SWCCline)
                            penSWCC.Dispose()

                        End If
                    End If

                    DrawWaveRunUpProfile(g, DS, MyN, MyG, Xo, Zo, aCol)
                End If
            Catch ex As Exception

            End Try

1111:

            ' leftX1/Rigth1 bracket a wall's Y by pen2 on each side. For example, Y = 10 with pen2
            ' 3.5 gives 6.5 to 13.5. The loop keeps the values of the last non-retaining wall, and
            ' both values go to the retaining-wall and results drawing.
            Dim pen2 As Double = 3.5
            If DS.ProjectInfo.UnitSystem > 1 Then
                pen2 = 1
            End If
            Dim leftX1 As Double = DS.Staging(0).MyWall.Y - pen2
            Dim Rigth1 As Double = DS.Staging(0).MyWall.Y + pen2

            If DS.GetNumberOfWalls() > 0 Then
                For i As Integer = 1 To DS.GetNumberOfWalls()
                    If DS.Staging(i).MyWall.UseRT_Wall = False Then
                        leftX1 = DS.Staging(i).MyWall.Y - pen2
                        Rigth1 = DS.Staging(i).MyWall.Y + pen2
                    End If
                Next
            End If

            ' Walls are drawn after the soil and water so they paint over them.
            If DS.DontUseWalls = False Then


                'WALL TOP LEVELS
                Dim TERM As Integer
                For i As Integer = 0 To DS.GetNumberOfWalls()

                    If DS.Staging(i).MyWall.UseRT_Wall = False Then

                        DrawMyWall(g, DS.Staging(i).MyWall, MyG, Xo, Zo, plot, aCol, MyFONT, MyN, DS.Staging(i).S(MyN), DS, DS.GetWallSection(i, P3))

                    Else

                        'RETAINING WALL VERTICAL CANTILEVER WALL
                        Draw_RetainingWall(g, MyG, Xo, Zo, DS.Staging(i).RT_Wal, Show_Reinforcement, MyI.UnitSystem, P3.GeneralInfo, DS.Staging(i).S(MyN).BaseWallIsActive, Show_Dimensions, leftX1, Rigth1, P3.Soils, P3.HelicalAnchors, P3.NonHelicalSections, MyN, DS, i, 0)

                    End If


                Next

                Try
                    If DS.WallElements.Count > 0 Then
                        For TERM = 0 To DS.WallElements.Count - 1
                            ' A wall element is drawn only if it is active at stage MyN.
                            If DS.WallElements(TERM).IsActive(MyN) = True Then DS.WallElements(TERM).Draw(g, MyN, P3.WallSections, MyG, Xo, Zo, plot, aCol, MyFONT, DS)

                        Next
                    End If
                Catch ex As Exception

                End Try

                'draw springs
                If DS.UseSprings = True Then

                    For i As Integer = 0 To DS.GetNumberOfWalls()

                        ' With springs on, each wall stage draws its cut level, with details shown
                        ' depending on Show_Assumptions.
                        Draw_Zcut(g, DS.Staging(i).MyWall, DS.Staging(i).S(MyN), MyG, Xo, Zo, plot, aCol, MyFONT, Show_Assumptions, DS.ProjectInfo)
                    Next
                End If

            End If


            Try
                MOD_Footings.Draw_Footings(g, P3.Footings, MyN, MyG, Xo, Zo, MyI, DS, P3)
            Catch ex As Exception

            End Try


            Try
                ' Buildings are placed against the first wall, using half its length and the
                ' section's angle from Y.
                Dim Wall_L As Double = DS.Staging(0).MyWall.L / 2
                MOD_Buildings.Draw_Buildings2D(MyN, g, P3.Buildings, MyG, Xo, Zo, MyI, DS.Staging(0).MyWall.Y, Show_AllBuildings, Wall_L, DS.Staging(0).MyWall.X, DS.AngleFromY)
            Catch ex As Exception

            End Try


            ' Train tracks and utility lines are not in a Try, so an exception there leaves the
            ' method and skips the rest of the drawing.
            TrainTrackDrawing.Draw2DDS(g, MyG, MyN, DS, scD, Xo, Zo, P3.TrainSections, P3)


            Try
                ' Surcharges and line loads use aColb, the load alpha, rather than the model
                ' alpha.
                DrawSurcharges(g, DS.Surcharges, MyN, Xo, Zo, MyG, MyI, sc, DS, plot, aColb, MyFONTM, sc2)
            Catch ex As Exception

            End Try
            Try
                DrawLineLoads(g, DS.LineLoads, MyN, Xo, Zo, MyG, MyI, scD, plot, aColb, MyFONTM)
            Catch ex As Exception

            End Try


            Try
                For Each PRESCRIB As MOD_PrescribedConditions.PrescribedLoad In DS.PrescribedLoads
                    PRESCRIB.Draw_PrescribedLoad(g, MyN, MyG.ScaleX, MyG.ScaleY, Xo, Zo, MyI, scD, MyFONTM)
                Next
            Catch ex As Exception

            End Try


            Try
                'MOMENTS
                DS.MomentLoads(0).DrawAll(g, DS.MomentLoads, MyN, MyG, Xo, Zo, MyI, sc, MyFONTM)
            Catch ex As Exception

            End Try


            Dim AA As Double

            Try


                'DRAW UNIFORM LOADS FOR STRUCTURALS
                AA = RAD(DS.AngleFromY)
                For i As Integer = 0 To P3.UniformAreaSurcharges.Count - 1
                    If P3.UniformAreaSurcharges(i).LoadIsGlobalOnly = False Then
                        UniformSurcharge_Draw(MyN, g, P3.UniformAreaSurcharges(i), DS.Staging(0).MyWall.Y, Xo, Zo, MyG, MyI, sc, MyFONTM, AA, DS.MyWall(0).X, True)

                    End If
                Next
            Catch ex As Exception

            End Try

            'POINT LOADS
            Try


                ' Point loads are kept to a band of ±AA around the wall. AA is half the larger of
                ' 20 × section width and the wall top minus the lower of the first and last right
                ' surface points. For example, W 0.5 gives 10, and top 100 with points 80 and 90
                ' gives 20, so AA = 10.
                AA = 0.5 * Math.Max(20 * DS.GetWallSection(0, P3).W, DS.Staging(0).MyWall.Top - Math.Min(DS.Staging(0).S(MyN).SurfaceR(0).Y, DS.Staging(0).S(MyN).SurfaceR(DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)).Y))

                Pointloads_Draw(g, P3.PointLoads, MyN, Xo, Zo, MyG, MyI, scD, DS.Staging(0).MyWall.Y - AA, DS.Staging(0).MyWall.Y + AA, MyFONTM)
            Catch ex As Exception

            End Try


            'AA IS WALL L scale when comparing to other loads
            AA = DS.Staging(0).MyWall.L * 0.5

            Try


                Vehicles_DrawSection(g, MyN, P3.Vehicles, MyG, Xo, Zo, -1, -1, MyI, DS.Staging(0).MyWall.Y - AA, DS.Staging(0).MyWall.Y + AA)
            Catch ex As Exception

            End Try


            Try
                For Each TUNNEL_INSTANCE As TunnelInstance In DS.TunnelInstances
                    ' Each tunnel finds its section by tag, then draws its geometry and then its
                    ' pressures.
                    Dim TSEC As TunnelSection = TunnelSection.ReturnBasedOnTag(TUNNEL_INSTANCE.SectionTag, P3.TunnelSections)

                    TUNNEL_INSTANCE.Draw(MyN, g, MyG, Xo, Zo, TSEC, P3.Soils, P3, -1, scD, -1)
                    TUNNEL_INSTANCE.DrawPressures(MyN, g, MyG, Xo, Zo, TSEC, sc, Color.Red, plot, aCol, MyFontMedium)
                Next
            Catch ex As Exception

            End Try

            DrawUtilityLines2D(g, MyN, DS, Xo, Zo, MyG)


            Dim colType As Integer = LineColTypeEnum.NONE

            Try
                'RESULTS LOGIC
                haveCalc = False
                DS_cal = False
                If MyDrawMyResults(ResultEnum.DISPLACEMENT) = False Then
                Else

                    If DS.IsCalculated = True And DS.Staging(0).S(MyN).IsCalculated = True Then
                        haveCalc = True
                        DS_cal = True

                        If Show_Envelopes = True Then colType = LineColTypeEnum.ENVELOPE
                        If Show_GlobalEnvelopes = True Then colType = LineColTypeEnum.GLOBAL_ENVELOPE

                    End If
                End If


                HeelBlocksDraw(g, DS.HeelBlocks, MyN, Xo, Zo, MyG, MyI, sc, plot, aCol, haveCalc, colType, DrawMyResults(ResultEnum.Base_Resistance), DS.Staging(0).S(MyN).IsCalculated)

                ' Tieback dimensions are hidden whenever results are shown, or when 10 units (3.5
                ' for UnitSystem 2) span under 25 pixels. For example, ScaleY 2 gives 20 and hides
                ' them, while ScaleY 10 gives 35 and keeps them.
                Dim nTBdimensions As Boolean = ShowTiebackDimensions
                If v2 = True Then
                    nTBdimensions = False
                Else
                    Dim YtoScreenPixels As Double = 10
                    If MyI.UnitSystem = 2 Then YtoScreenPixels = 3.5

                    If MyG.ScaleY * YtoScreenPixels < 25 Then nTBdimensions = False

                End If
                ' Supports need walls. Support elements are drawn either way.
                If DS.DontUseWalls = False Then
                    DrawSupports(g, DS.Supports, MyG, MyI, Xo, Zo, sc, MyN, plot, aCol, haveCalc, colType, MyFONTM, DS, False, nTBdimensions, P3)
                End If

                DrawSupportElements(g, DS.SupportElements, MyG, MyI, Xo, Zo, sc, MyN, plot, aCol, haveCalc, colType, MyFONTM, DS, False, nTBdimensions, P3)


            Catch ex As Exception

            End Try


            Try

                ' The soil nails are looked up against the project's tiebacks and bearing plates.
                Call DrawSoilNails(DS, MyN, g, Xo, Zo, MyG, MyI, plot, aCol, haveCalc, colType, MyFONTM, P3.Tiebacks, P3.BearingPlates)

            Catch ex As Exception

            End Try


            ' Wale beams are not in a Try, so a failure there also ends the drawing.
            If DS.DontUseWalls = False Then
                Draw_WaleBeams(g, DS, MyG, Xo, Zo, MyN, haveCalc, Show_Envelopes, Show_GlobalEnvelopes, P3)

            End If

            Try

                Call DrawSoilReinforcements(DS, MyN, g, Xo, Zo, MyG, MyI, plot, aCol, haveCalc, colType, MyFONTM, P3)
            Catch ex As Exception

            End Try

            Try
                Call DrawSoilNailFacings(DS, MyN, g, Xo, Zo, MyG, MyI, plot, aCol, haveCalc, colType, MyFONTM, P3)

            Catch ex As Exception

            End Try

            Try
                If Show_SoilSpringParameters = True And DS.IsCalculated = True Then
                    'Draw stiffness and kh
                    Call Draw_SpringProp(g, MyN, DS.Staging(0).Wres, MyG, scD, Xo, Zo, DS.Staging(0).MyWall, P3)
                End If

            Catch ex As Exception

            End Try


            ' The slope grid is drawn only while assumptions are shown and slope stability is
            ' analyzed for this stage.
            If Show_Assumptions = True And DS.Staging(0).S(MyN).AnalyzeSlopeStability = True Then

                DrawSlopeGrid(g, DS.SlopeSR(0), MyG, MyI, Xo, Zo, DS, 0, Show_SlopeCoordinates, MyFONT, False, MyN)
            End If


            Try
                If OptShowOnlyPressures = False Then
                    ' A forced width replaces the boring table width from DrawMyBorings, before
                    ' the full results are drawn. The pressures-only mode uses a separate routine
                    ' that takes no width.
                    If ForcedBoringTableWidth >= 0 Then HzBoring = ForcedBoringTableWidth

                    Draw_MyResults(MyG, P3, MyN, g, Xo, Zo, MyWidth, MyHeight, DS, False, MyFONTM, MyFONT, Show_SlopeVALS, False, MyDrawMyResults, DSindex, HzBoring, leftX1, Rigth1, -1, ShowSupportElementResults)
                Else

                    Draw_MyResultsOnlyPressures(MyN, g, Xo, Zo, MyWidth, MyHeight, DS, False, MyFONTM, MyFONT, MyDrawMyResults, DSindex, P3, MyG)

                End If
            Catch ex As Exception

            End Try


            If DS.IsCalculated = True And DS.Staging(0).S(MyN).IsCalculated = True Then
                Try

                    ' The ratio legend label depends on the active displays. Later checks override
                    ' earlier ones, so Shear wins over Moment, which wins over Combined.
                    ' Displacement alone keeps the plain label. The scale's upper limit is
                    ' DS.STRmax.
                    If Show_Ratio_Combined = True Or DS_cal = True Or Show_Ratio_Moment = True Or Show_Ratio_Shear = True Then
                        MyS = "RAT"
                        If Show_Ratio_Combined = True Then MyS = "RAT(Comb)"
                        If Show_Ratio_Moment = True Then MyS = "RAT(Mom.)"
                        If Show_Ratio_Shear = True Then MyS = "RAT(Shear)"


                        MODwater.DrawShadeMeasureWithInterColorUpperLimit1(g, NotePP.X, NotePP.Y, 15, 130, DS.STRmax, MyS, 8, MyFONT)
                        If use_Down = False Then
                            NotePP.X = NotePP.X + dR
                        Else
                            NotePP.Y = NotePP.Y + addSper
                        End If

                        nD += 1
                    End If


                Catch ex As Exception

                End Try
            End If

            ' Once any legend has been drawn, the side tables start 140 pixels below the legend
            ' anchor.
            If nD >= 0 Then
                If use_Down = False Then
                    YL = NotePP.Y + 140
                Else

                End If
            End If

            Dim myWhite As Color = Color.White
            ' When screen fonts are used, the side tables get yellow instead of white for the
            ' color passed to them.
            If UseScreenFontsB = True Then myWhite = Color.Yellow

            If Show_Assumptions = True Then
                Try
                    If ShowInfoOnSideB = False Then
                        If Show_AssumptionsInBottomB = False Then
                            Draw_ClassicalAssumptions(g, MyN, DS.Staging(0).S(MyN), MyG, Xo - 60, Zo - 60, Xo - 60, DS.Staging(0).Water, DS.ProjectInfo, DS, MyFONT)


                            Try
                                If DS.Staging(0).S(MyN).EQ_Use = True Then

                                    Draw_SeismicAccel(g, MyN, DS.Staging(0).S(MyN), MyG, Xo, Zo - 60, Xo + MyWidth, MyFONTM)
                                End If
                            Catch ex As Exception

                            End Try

                        Else


                            ' This is the Y just below the model: origin plus model height in
                            ' pixels plus 10. For example, Top 0, Bottom −20 and ScaleY 10 give Zo
                            ' + 210.
                            Dim tableY As Integer = Zo + (MyG.Ymax - MyG.Ymin) * MyG.ScaleY + 10

                            Draw_ClassicalAssumptions(g, MyN, DS.Staging(0).S(MyN), MyG, Xo - 20, tableY, Xo - 20, DS.Staging(0).Water, DS.ProjectInfo, DS, MyFONT)


                        End If
                    Else
                        Draw_GeneralAssumptionTableOnSide(g, MyN, DS, NoteP.X, YL, TabW, DY, MyFONTM, MyFONTM, False, myWhite, P3)
                    End If

                Catch ex As Exception

                End Try
            End If


            YL += 10
            Try
                If DS.Staging(0).S(MyN).SoilCode_Use = True And DS.Staging(0).S(MyN).UseMultipleCodes = False Then

                    If ShowInfoOnSideB = False Then
                        If Show_AssumptionsInBottomB = False Then
                            ' The soil code table is drawn 80 pixels above the model's bottom
                            ' edge, or 40 pixels below it when the info goes at the bottom.
                            Dim tableY As Integer = Zo + (MyG.Ymax - MyG.Ymin) * MyG.ScaleY - 80

                            Draw_SoilCode(g, MyN, DS.Staging(0).S(MyN), MyG, Xo, tableY, Xo + 40, False, MyFONT)

                        Else
                            'draw below
                            Dim tableY As Integer = Zo + (MyG.Ymax - MyG.Ymin) * MyG.ScaleY + 40
                            Draw_SoilCode(g, MyN, DS.Staging(0).S(MyN), MyG, Xo, tableY, Xo - 60, False, MyFONT)

                        End If
                    Else

                        Draw_SoilCodeTableOnSide(g, MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index), DS.Staging(0).S(MyN).SoilCode_Case, NoteP.X, YL, 100, DY, MyFONTM, MyFONTM, False, myWhite, DS, MyN)

                        ' Each side table moves YL down by (DY + 7) × 19 + 20. With DY = 7 that is
                        ' 286 pixels.
                        YL = YL + ((DY + 7) * 19 + 20)

                    End If

                End If


                If DS.Staging(0).S(MyN).UseMultipleCodes = True Then
                    If Show_AssumptionsInBottomB = False Then
                        Dim CountN As Integer = 0
                        ' Counts the active codes so the box can be raised 15 pixels per code. For
                        ' example, 3 codes place it at MyHeight + Zo − 145.
                        For i As Integer = 0 To DS.Staging(0).S(MyN).MultCode.Count - 1
                            If DS.Staging(0).S(MyN).Mult_Codes(i) = True Then CountN += 1
                        Next
                        Draw_UserDesignCodesG(g, DS.Staging(0).S(MyN), UserSoilCodes, 6, MyWidth - 600, MyHeight + Zo - 100 - 15 * CountN, 300, MyFONTM, MyFONTM)

                    Else

                        Draw_UserSoilCodeTableOnSide(g, DS.Staging(0).S(MyN).MultCode, UserSoilCodes, NoteP.X - 100, YL, 100, DY, MyFONTM, MyFONTM, False, myWhite, DS)
                        YL = YL + ((DY + 7) * 19 + 20)


                    End If
                End If
            Catch ex As Exception

            End Try

            ' FEM section lines are drawn dashed green, one line per section, with a single pen
            ' shared by all of them.
            If postprocessingSectionFEM.IsHidden = False Then
                'draw FEM lines
                Try

                    Dim p6 As New Pen(Color.Green)
                    p6.DashStyle = Drawing2D.DashStyle.Dash


                    For Each sect As postprocessingSectionFEM In DS.FEM_sectionLines

                        sect.myline.Draw(g, Xo, Zo, MyG, p6)

                    Next
                    p6.Dispose()
                Catch ex As Exception

                End Try
            End If


            If Show_Dimensions = True Then
                If DS.DontUseWalls = False Then
                    Try
                        Draw_StageDimensions(g, MyN, MyFONT, MyG, DS.Staging(0).MyWall, DS.Staging(0).S(MyN), DS.Supports, Xo, Zo, MyI, DS, MyFONTM)

                    Catch ex As Exception

                    End Try
                End If
            End If

            Try
                If DS.DontUseWalls = False Then
                    If Show_Assumptions = True Or Show_WallInfo = True Then

                        For i As Integer = 0 To DS.GetNumberOfWalls()
                            ' Notes are drawn only for active, non-retaining walls. Each note also
                            ' gets the matching wall of the parent section found by GetMyDSparent.
                            If DS.Staging(i).MyWall.UseRT_Wall = False And DS.Staging(i).S(MyN).BaseWallIsActive = True Then
                                If i > 0 Then

                                    If ShowBoringOnSide = BoringShow_OnSide Or ShowBoringOnSide = BoringShow_OnSideAndTable Then

                                        Dim BC As Double
                                        Dim CC As Double
                                        Dim yo As Integer


                                        BC = Math.Min(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                                        CC = Math.Min(DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(1).S(MyN).SurfaceR(0).Y)


                                        If BC < CC Then
                                            yo = 0
                                        Else


                                        End If

                                    End If
                                End If

                                Dim cParent As Integer = GetMyDSparent(P3.DesignSections, DSindex, True)
                                DrawMyWallNote(g, DS.Staging(i).MyWall, MyG, Xo, Zo, MyHeight, MyWidth, True, DS, 0, MyN, MyFONT, 0, True, DS.GetWallSection(i, P3), P3, P3.DesignSections(cParent).Staging(i).MyWall)

                            End If
                        Next
                    End If
                End If


            Catch ex As Exception

            End Try


            If Show_KpKaValues = True Then
                If v2 = False And DS.DontUseWalls = False Then
                    If DS.UseCustomLineMode = True Then

                    Else
                        ' Kp/Ka labels are left out while a calculated stage shows base resistance
                        ' results, and whenever results are shown at all (v2).
                        If DS.Staging(0).S(MyN).IsCalculated = True And MyDrawMyResults(ResultEnum.Base_Resistance) = True Then
                        Else
                            Try
                                'kp ,kapc, kapa
                                Dim cParent As Integer = GetMyDSparent(P3.DesignSections, DSindex, True)

                                For i As Integer = 0 To DS.GetNumberOfWalls()

                                    ' Each wall stage is labeled from the section's boring, with
                                    ' the matching stage and wall of the parent section passed
                                    ' along.
                                    DrawSoilKp(MyN, g, P3.Borings(DS.BoringIndex), MyG, Xo, Zo, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, P3.Soils, DS, DS.Staging(i).Water, MyFONT, 0, DS.Staging(0).S(MyN), P3, P3.DesignSections(cParent).Staging(i).S(MyN), P3.DesignSections(cParent).Staging(i).MyWall)


                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                End If
            End If


            Try
                If DS.DontUseWalls = False Then
                    Draw_SurfaceEL_nextToWalls(g, MyN, DS, MyG, MyI, Xo, Zo, MyFONTM)
                End If

            Catch ex As Exception

            End Try


            ' The soil property table is added only in the side-and-table boring mode, and not in
            ' custom line mode.
            If ShowBoringOnSide = BoringShow_OnSideAndTable Then

                If DS.UseCustomLineMode = True Then

                Else
                    Call DS.DrawSoilPropertyTable(g, MyN, Xo + 40, Zo + 30, DS.ProjectInfo, MyG, MyFONT, Color.White, P3.Borings(DS.BoringIndex), P3.Soils, plot, aCol)
                End If

            End If


            Try
                ' Toe safety factors need a calculated stage. For each stage with an active wall,
                ' the circular surface and the tip wedge are drawn.
                If DS.Staging(0).S(MyN).IsCalculated = True And Show_ToeFS = True Then

                    For i As Integer = 0 To DS.GetNumberOfWalls()

                        If DS.Staging(i).S(MyN).AnyWallIsActive = True Then
                            Draw_ToeCircularSurface(g, DS.Staging(i).S(MyN), MyG, Xo, Zo, Show_SliceResults)


                            DS.Staging(i).S(MyN).TipWedgeFS.Draw(g, MyG, Xo, Zo)
                        End If
                    Next


                    Dim wallsep As Double = 100

                    ' Position 0 puts the tables 30 pixels below the origin, starting at Xo + 20.
                    ' Position 1 cancels Xo, so the tables sit at X = 100·i and Y = 1. In both
                    ' cases each wall's table is 100 pixels right of the previous one.
                    Select Case TOE_FS_TABLE_POS

                        Case Is = 0

                            For i As Integer = 0 To DS.GetNumberOfWalls()
                                Call Draw_ToeFS(g, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, MyN, 8, 20 + Xo + wallsep * i, Zo + 30, False, MyFONT_ToeFS, DS.ShapeType, DS, DS.Staging(i).Wres, i)
                            Next
                        Case Is = 1

                            Dim xNUDGE As Double = 0 - Xo
                            For i As Integer = 0 To DS.GetNumberOfWalls()

                                Call Draw_ToeFS(g, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, MyN, 8, Xo + xNUDGE + wallsep * i, 1, False, MyFONT_ToeFS, DS.ShapeType, DS, DS.Staging(i).Wres, i)
                            Next
                    End Select
                End If
            Catch ex As Exception

            End Try


            'draw any inclino results
            Try
                DrawInclinoOnSection(g, DS.MyPlotDate, MyG, Xo, Zo, DS, 150)

            Catch ex As Exception

            End Try

            Dim addSpecialName As Boolean
            'draw simple moments
            Try
                ' Moments fitted from inclinometers are drawn unless the section is calculated and
                ' the condensed moment result is on.
                If DS.IsCalculated = False Then
                    addSpecialName = True
                Else
                    If DrawMyResults(ResultEnum.Mom_Condensed) = False Then addSpecialName = True

                End If

                If addSpecialName = True Then

                    Call InclinometerMomentResult.Draw_Moments(g, MyG, InclinometerMomentResult.ScaleMoment, Xo, Zo, MyFontMedium, DS.ProjectInfo, DS.InclinoMomentFits, 150)
                End If

            Catch ex As Exception

            End Try

            ' The demo and beta notes are drawn only when results are shown.
            If v2 = True Then
                DrawGeneralDemoModeNote(g, MyG, Xo, Zo, MyI)
                DrawGeneralBetaModeNote(g, MyG, Xo, Zo, MyI)
            End If

            DrawExtendedModeNote(g, MyG, Xo, Zo, MyI, 150)


            Try
                If ShowResultLegend = True Then
                    If DS.Staging(0).S(MyN).IsCalculated = True And DS.IsCalculated = True Then
                        Dim bHaveWave As Boolean = DS.HasWaves(MyN, MyDrawMyResults(ResultEnum.WaveResult))
                        Dim bHaveFlood As Boolean = DS.HasFlood(MyN, MyDrawMyResults(ResultEnum.FloodResults))

                        Dim bHaveHYDfrac As Boolean = DS.HasHYDfractrureResults(MyN)

                        Dim lineheight As Integer
                        ' Half the height of "G" in the small font raises the legend slightly
                        ' above the origin line.
                        lineheight = g.MeasureString("G", MyFONT).Height / 2

                        DrawDesignSectionResultLegend(g, MyG, Zo, Zo - lineheight, MyWidth, MyDrawMyResults, DrawResultsSettings, True, MyFONT, wAssume, DS.UseSprings, bHaveWave, bHaveFlood, bHaveHYDfrac, HYDfractureResultViewOptions)
                    End If
                End If

            Catch ex As Exception

            End Try

            If ShowAxes = True Then
                Try
                    DrawGraphAxes(g, Xo, Zo, MyG, MyFONTM, MyFONTM)
                Catch ex As Exception

                End Try
            End If

            Try

                ' A linked section shows its parent's name. When the analysis type is not linked,
                ' the text says so, and adds the wall δ when wall friction is not linked as well.
                If DS.LinkToDesignSection = False Then
                    DrawSectionName(g, MyWidth, MyHeight, Xo, Zo, DS.Name, MyFONTL)

                Else

                    Dim FMT As String
                    FMT = DS.Name & "(PARENT: " & P3.DesignSections(DS.LinkIndex).Name & ")"


                    If DS.DoNotLinkAnalysisType = True Then
                        Dim msg As String = ""
                        If DS.DoNotLinkWallFriction Then msg = ", wall " & GREEK_DELTA
                        FMT = DS.Name & "(PARENT: " & P3.DesignSections(DS.LinkIndex).Name & ", analysis type" & msg & " not linked)"

                    End If

                    DrawSectionName(g, MyWidth, MyHeight, Xo, Zo, FMT, MyFONTL)

                End If
            Catch ex As Exception

            End Try

            DrawExtendedModeNote(g, MyG, Xo, Zo, MyI, 35)


            Try

                ' While an excavate or backfill action is active and a point has been clicked, a
                ' preview is drawn at that point in black.
                If PushExcavate = True And ClickXY > 0 And UseClickedXY = True Then


                    DrawExcavate(g, ClickedX, ClickedY, MyN, Xo, Zo, MyG, MyI, DS, Color.Black)
                End If
            Catch ex As Exception

            End Try


            Try

                If PushBackFill = True And ClickXY > 0 And UseClickedXY = True Then

                    DrawExcavate(g, ClickedX, ClickedY, MyN, Xo, Zo, MyG, MyI, DS, Color.Black)
                End If
            Catch ex As Exception

            End Try

            ' The toe font is always created here, so it is always disposed. The other three are
            ' disposed only when they were not swapped for the shared screen fonts.
            MyFONT_ToeFS.Dispose()
            If UseScreenFontsB = False Then
                MyFONT.Dispose()
                MyFONTM.Dispose()
                MyFONTL.Dispose()
            End If
        End Sub
    End Class

End Module
End Namespace
