' Extends the wall class with plan drawing of infill zones, text tables for piles and
' reinforcement, a base-centre moment from a net moment and normal force, the pile settlement
' range, wave pressures along outline lines, and building the segmental block stack from the wall
' height. The tables are two-dimensional string arrays indexed column first and row second, with a
' header row and a unit row before the data rows. Wave work runs in order: SetWavePressures fills
' each line's uWave for one stage from the result profiles, then calls
' AdjustWavePressuresForNovVerticalSides, which may scale those values in place.
' MomentAboutBaseCenter depends on SetXcYc and SetBaseXlimits, which read the vertex arrays x and
' y and the lines in RL.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    Partial Public Class RT_Wall
        ''' <summary>
        ''' Outline lines of the wall. The routines here read each line's points xp and yp, its
        ''' per-point flags IsAtBot and IsKey, its direction xDir and angle an, and read and write
        ''' its per-stage wave pressures uWave.
        ''' </summary>
        Public RL() As RT_Line


#Region "Stage Stuff:"
        ''' <summary>
        ''' Fills each infill zone polygon with the colour of its soil and outlines it in black.
        ''' Coordinates are shifted by (MyX, MyY) and, when THETArad is nonzero, rotated about that
        ''' same point, so the zones line up with the rest of the plan.
        ''' </summary>
        Public Sub DrawInfillZonePlan(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyX As Double, ByRef MyY As Double, ByRef THETArad As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Soils As List(Of MODsoils.Soil))
            Dim myBrush1 As SolidBrush

            For Each Z In InfillZones
                ' A zone with zero or one point cannot form a polygon and is skipped.
                If Z.pts.Count > 1 Then

                    Dim BPup As Integer = Z.pts.Count - 1
                    Dim xb(BPup) As Double
                    Dim yb(BPup) As Double

                    For J = 0 To BPup
                        xb(J) = Z.pts(J).X + MyX
                        yb(J) = Z.pts(J).Y + MyY
                    Next

                    If THETArad <> 0 Then
                        Call Rotate_CoordinatesMult(xb, yb, MyX, MyY, THETArad)
                    End If

                    ' Z.MATindex must be a valid index into Soils. A new brush is made for each
                    ' zone and disposed right after drawing, so no brush outlives its zone.
                    myBrush1 = New SolidBrush(Soils(Z.MATindex).Color)

                    DrawFillPath(g, xb, yb, MyG, Xo, Yo, myBrush1, Pens.Black)
                    myBrush1.Dispose()

                End If

            Next

        End Sub

#End Region

#Region "Pile Stuff:"

        ''' <summary>
        ''' Finds the stage with the highest StressCheck ratio over all piles and builds that
        ''' stage's summary table. It also returns the stage index through iStage.
        ''' </summary>
        Public Function GeneratePileSummaryTableAllStages(ByRef iStage As Integer, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
            Dim imx As Integer = -1
            ' mx starts at 0, so only a ratio above zero can select a stage. A later stage
            ' replaces an earlier one only if its ratio is strictly greater.
            Dim mx As Double
            For I = 0 To Me.MyResults.PileRES.GetUpperBound(0)
                ' The stage range is taken from Fx, so StressCheck must have at least as many
                ' entries as Fx.
                For J = 0 To Me.MyResults.PileRES(I).Fx.GetUpperBound(0)
                    If Me.MyResults.PileRES(I).StressCheck(J) > mx Then
                        mx = Me.MyResults.PileRES(I).StressCheck(J)
                        imx = J
                    End If
                Next
            Next

            ' If no ratio is above zero, the result is Nothing and iStage keeps the value the
            ' caller passed in.
            If imx < 0 Then Return Nothing
            iStage = imx
            GeneratePileSummaryTableAllStages = GeneratePileSummaryTable(imx, HelicalAnchors, NonHelicalSections, MyI)

        End Function
        ''' <summary>
        ''' Builds a 14-column table for stage MyN. Row 0 holds headings, row 1 holds units, and row
        ''' I+2 holds pile I, in the order of Me.Piles. PileRES must line up with Piles by index.
        ''' With no piles, only the two heading rows exist.
        ''' </summary>
        Public Function GeneratePileSummaryTable(ByRef MyN As Integer, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)

            Dim up As Integer = Me.Piles.Count - 1
            Dim PLT(13, up + 2) As String

            PLT(0, 0) = "Pile"
            PLT(0, 1) = "Name"

            PLT(1, 0) = "x"
            PLT(1, 1) = MyI.UnitL
            PLT(2, 0) = "y"
            PLT(2, 1) = MyI.UnitL
            PLT(3, 0) = "Top El."
            PLT(3, 1) = MyI.UnitL
            PLT(4, 0) = "Rotation"
            PLT(4, 1) = "(deg.)"
            PLT(5, 0) = "Length"
            PLT(5, 1) = MyI.UnitL

            PLT(6, 0) = "Section"
            PLT(6, 1) = "Name"
            PLT(7, 0) = "Axial"
            PLT(7, 1) = MyI.UnitF
            PLT(8, 0) = "STR Cap."
            PLT(8, 1) = MyI.UnitF
            PLT(9, 0) = "GEO Cap."
            PLT(9, 1) = MyI.UnitF
            PLT(10, 0) = "Mmax"
            PLT(10, 1) = MyI.UnitM
            PLT(11, 0) = "Vmax"
            PLT(11, 1) = MyI.UnitF
            PLT(12, 0) = "RAT.STR"
            PLT(12, 1) = " "
            PLT(13, 0) = "RAT.GEO"
            PLT(13, 1) = " "

            Dim j As Integer = 2
            For I = 0 To up

                j = I + 2
                PLT(0, j) = Me.Piles(I).MyPile.MyPile.Name
                PLT(1, j) = Math.Round(Me.Piles(I).MyPile.X, 3)
                PLT(2, j) = Math.Round(Me.Piles(I).MyPile.Y, 3)
                PLT(3, j) = Math.Round(Me.Piles(I).MyPile.Z, 3)
                PLT(4, j) = Math.Round(Me.Piles(I).MyPile.Angle, 3)
                PLT(5, j) = Math.Round(Me.Piles(I).MyPile.MyPile.GetLength, 3)
                PLT(6, j) = Me.Piles(I).GetPileName(HelicalAnchors, NonHelicalSections)
                ' Numbers go into the String array by implicit conversion, after rounding to the
                ' project's force or moment precision, or to three decimals for geometry and
                ' ratios.
                PLT(8, j) = Math.Round(Me.MyResults.PileRES(I).PallSTR(MyN), MyI.RoundF)

                ' The axial column shows whichever of compression Fx or tension FxTension has the
                ' larger magnitude, together with the matching geotechnical capacity. For example,
                ' Fx = -50 and FxTension = 30 gives -50 and PallGEO. On a tie, the tension pair is
                ' shown.
                If Math.Abs(Me.MyResults.PileRES(I).Fx(MyN)) > Math.Abs(Me.MyResults.PileRES(I).FxTension(MyN)) Then
                    PLT(7, j) = Math.Round(Me.MyResults.PileRES(I).Fx(MyN), MyI.RoundF)
                    PLT(9, j) = Math.Round(Me.MyResults.PileRES(I).PallGEO(MyN), MyI.RoundF)
                Else
                    PLT(7, j) = Math.Round(Me.MyResults.PileRES(I).FxTension(MyN), MyI.RoundF)
                    PLT(9, j) = Math.Round(Me.MyResults.PileRES(I).PallGEOtension(MyN), MyI.RoundF)
                End If

                PLT(10, j) = Math.Round(Me.MyResults.PileRES(I).GetMaxAbsMomentXX(MyN), MyI.RoundM)
                PLT(11, j) = Math.Round(Me.MyResults.PileRES(I).GetMaxAbsShearXX(MyN), MyI.RoundF)

                PLT(12, j) = Math.Round(Me.MyResults.PileRES(I).StressCheckSTR(MyN), 3)
                PLT(13, j) = Math.Round(Me.MyResults.PileRES(I).StressCheckGEO(MyN), 3)

            Next I

            Return PLT

        End Function

        ''' <summary>
        ''' Builds the pile input table: eight columns with the same heading, unit and
        ''' one-row-per-pile layout as the summary table, including free length and section name.
        ''' </summary>
        Public Function GeneratePileInput(ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)

            Dim up As Integer = Me.Piles.Count - 1
            Dim PLT(7, up + 2) As String

            PLT(0, 0) = "Pile"
            PLT(0, 1) = "Name"

            PLT(1, 0) = "x"
            PLT(1, 1) = MyI.UnitL
            PLT(2, 0) = "y"
            PLT(2, 1) = MyI.UnitL
            PLT(3, 0) = "Top El."
            PLT(3, 1) = MyI.UnitL
            PLT(4, 0) = "Rotation"
            PLT(4, 1) = "(deg.)"
            PLT(5, 0) = "Length"
            PLT(5, 1) = MyI.UnitL
            PLT(6, 0) = "Free"
            PLT(6, 1) = "Length"
            PLT(7, 0) = "Section"
            PLT(7, 1) = "Name"

            Dim j As Integer = 2
            For I = 0 To up

                j = I + 2
                PLT(0, j) = Me.Piles(I).MyPile.MyPile.Name
                PLT(1, j) = Math.Round(Me.Piles(I).MyPile.X, 3)
                PLT(2, j) = Math.Round(Me.Piles(I).MyPile.Y, 3)
                PLT(3, j) = Math.Round(Me.Piles(I).MyPile.Z, 3)
                PLT(4, j) = Math.Round(Me.Piles(I).MyPile.Angle, 3)
                PLT(5, j) = Math.Round(Me.Piles(I).MyPile.MyPile.GetLength, 3)
                PLT(6, j) = Math.Round(Me.Piles(I).MyPile.Lfree, 3)
                PLT(7, j) = Me.Piles(I).GetPileName(HelicalAnchors, NonHelicalSections)

            Next I

            Return PLT

        End Function

#End Region

#Region "Wave Load Stuff"


        ''' <summary>
        ''' Picks the reference point (Xc, Yc) used for the base moment. When DR_Side is positive it
        ''' is the first vertex. Otherwise it depends on the wall type. If no line qualifies, Xc and
        ''' Yc keep their incoming values.
        ''' </summary>
        Public Sub SetXcYc(ByRef DR_Side As Integer, ByRef Xc As Double, ByRef Yc As Double)

            Dim iK As Integer = Me.x.GetUpperBound(0)

            If DR_Side <= 0 Then

                iK = Me.RL.GetUpperBound(0)
                Dim Imn As Integer

                ' For type 14, the search walks the vertices from last to first and stops at the
                ' first one whose x differs from x(0).
                If Me.Type = 14 Then

                    For tr = Me.x.GetUpperBound(0) To 0 Step -1
                        If Not (Me.x(tr) = Me.x(0)) Then
                            Yc = Me.y(tr)
                            Xc = Me.x(tr)
                            Exit For
                        End If
                    Next


                Else

                    ' Walks the lines from last to first. Lines without points or flags are
                    ' skipped. The search stops at the first line whose first point is neither at
                    ' the bottom nor a key point.
                    For Ds = iK To 0 Step -1
                        If Me.RL(Ds).xp Is Nothing Then Continue For
                        If Me.RL(Ds).IsAtBot Is Nothing Then Continue For

                        If Me.RL(Ds).IsAtBot(0) = False And Me.RL(Ds).IsKey(0) = False Then

                            Imn = Me.RL(Ds).xp.GetUpperBound(0)

                            ' Takes the lower endpoint of that line. When both ends are at the
                            ' same height, the last point is used.
                            If Me.RL(Ds).yp(0) >= Me.RL(Ds).yp(Imn) Then
                                Yc = Me.RL(Ds).yp(Imn)
                                Xc = Me.RL(Ds).xp(Imn)
                            Else
                                Yc = Me.RL(Ds).yp(0)
                                Xc = Me.RL(Ds).xp(0)
                            End If

                            Exit For
                        End If

                    Next
                End If

            Else

                Xc = Me.x(0)
                Yc = Me.y(0)

            End If

        End Sub

        ''' <summary>
        ''' Sets the horizontal span of the base, starting from x(0). It widens the span by both
        ''' endpoints of every line whose first point is at the bottom or whose last point is a key
        ''' point.
        ''' </summary>
        Public Sub SetBaseXlimits(ByRef Xmin As Double, ByRef Xmax As Double)

            Try
                Xmin = Me.x(0)
                Xmax = Me.x(0)

                Dim Imn As Integer
                ' Any exception ends the scan silently. The limits then keep whatever values they
                ' had reached, which is at least x(0) for both.
                For Ds = 0 To Me.RL.GetUpperBound(0)
                    If Me.RL(Ds).xp Is Nothing Or Me.RL(Ds).IsAtBot Is Nothing Then Continue For
                    Imn = Me.RL(Ds).xp.GetUpperBound(0)

                    If Me.RL(Ds).IsAtBot(0) = True Or Me.RL(Ds).IsKey(Imn) = True Then
                        Xmax = Math.Max(Xmax, Me.RL(Ds).xp(0))
                        Xmax = Math.Max(Xmax, Me.RL(Ds).xp(Imn))

                        Xmin = Math.Min(Xmin, Me.RL(Ds).xp(0))
                        Xmin = Math.Min(Xmin, Me.RL(Ds).xp(Imn))
                    End If

                Next
            Catch ex As Exception

            End Try


        End Sub


        ''' <summary>
        ''' Returns the moment of the base normal force about the centre of the base span. The
        ''' resultant's position is x_ef = Xc ∓ Mnet1/NrBase1: minus when DR_Side &lt;= 0 and plus
        ''' otherwise. The result is (x_ef − Xct)·NrBase1.
        ''' </summary>
        Public Function MomentAboutBaseCenter(ByRef DR_Side As Integer, ByRef Mnet1 As Double, ByRef NrBase1 As Double) As Double

            Dim x_ef As Double
            Dim Xc As Double
            Dim Yc As Double
            Call Me.SetXcYc(DR_Side, Xc, Yc)

            Dim Xmn As Double
            Dim Xmx As Double
            Call SetBaseXlimits(Xmn, Xmx)
            ' Worked case: with DR_Side = 0, Xc = 10, Mnet1 = 200, NrBase1 = 50 and limits 0 to 8,
            ' x_ef = 10 − 4 = 6 and Xct = 4, so the result is (6 − 4)·50 = 100.
            Dim Xct As Double = 0.5 * (Xmn + Xmx)

            If NrBase1 <> 0 Then

                If DR_Side <= 0 Then
                    x_ef = Xc - Mnet1 / NrBase1
                Else
                    x_ef = Xc + Mnet1 / NrBase1
                End If

                MomentAboutBaseCenter = (x_ef - Xct) * NrBase1

            Else

                ' With zero normal force, no eccentricity can be formed, so the result is simply
                ' −Mnet1 on either side.
                x_ef = Xc
                MomentAboutBaseCenter = -Mnet1


            End If

        End Function

#End Region

#Region "Summary Functions:"

        ''' <summary>
        ''' Builds an 8-column table with one row for each rebar set whose REB_Use flag is set. Rows
        ''' 0 and 1 hold two-line headings. It returns Nothing when there are no sets or none are in
        ''' use.
        ''' </summary>
        Public Function GenerateReinforcementTable(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
            If Me.RebarSets Is Nothing Then Return Nothing
            If Me.RebarSets.Count = 0 Then Return Nothing

            Dim RO As Integer = Me.RebarSets.Count - 1
            Dim MY_rows As Integer = -1

            For SetsJ = 0 To Me.RebarSets.Count - 1
                ' MY_rows ends as the count of used sets minus one, so the table has MY_rows + 3
                ' rows: two heading rows plus one row per used set.
                If Me.REB_Use(SetsJ) Then MY_rows += 1
            Next

            If MY_rows < 0 Then Return Nothing

            ' The array is assigned to the function result at this point. Because arrays are
            ' reference types, the rows filled below are the rows the caller receives.
            Dim Tbl(7, MY_rows + 2) As String : GenerateReinforcementTable = Tbl

            ' 65 is the character code of "A". Set k runs from point Chr(65+k) to the next letter.
            Dim c As Integer = 65
            Tbl(0, 0) = "Row"
            Tbl(1, 0) = "Start"
            Tbl(2, 0) = "End"
            Tbl(3, 0) = "Rebar"

            Tbl(4, 0) = "Space" & " (" & MyI.UnitD & ")"
            Tbl(5, 0) = "Number"
            Tbl(6, 0) = "Clear"
            Tbl(7, 0) = "Ast"

            Tbl(0, 1) = "Number"
            Tbl(1, 1) = "Point"
            Tbl(2, 1) = "Point"
            Tbl(3, 1) = "Size"
            Tbl(4, 1) = "(" & MyI.UnitD & ")"
            Tbl(5, 1) = "Bars"
            Tbl(6, 1) = "(" & MyI.UnitD & ")"
            Tbl(7, 1) = "(" & MyI.UnitD & "2)"


            Dim j As Integer = 1
            For SetsJ = 0 To Me.RebarSets.Count - 1

                If Me.REB_Use(SetsJ) = True Then

                    j += 1
                    ' The row number is the set's own index plus one, so numbers can skip when
                    ' unused sets lie between used ones.
                    Tbl(0, j) = SetsJ + 1

                    Tbl(1, j) = Chr(c + SetsJ)
                    ' The last set closes the outline back to "A". For example, with three sets,
                    ' set index 2 runs from "C" to "A".
                    If SetsJ < RO Then
                        Tbl(2, j) = Chr(c + SetsJ + 1)
                    Else
                        Tbl(2, j) = Chr(c)
                    End If

                    Tbl(3, j) = Me.REB(SetsJ).Name
                    Tbl(4, j) = Me.REB_S(SetsJ)
                    Tbl(5, j) = Me.REB_N(SetsJ)
                    Tbl(6, j) = Me.REB_C(SetsJ)
                    Tbl(7, j) = Me.REB_Ast(SetsJ)

                End If

            Next

        End Function

#End Region
        ''' <summary>
        ''' Returns the lowest and highest vertical displacement DZ at the first p-y result of every
        ''' active stress point of every pile. Both bounds start at 0, so DZmin is never above 0 and
        ''' DZmax is never below 0.
        ''' </summary>
        Public Sub ReturnMixMaxPileSettlement(ByRef DZmin As Double, ByRef DZmax As Double)
            DZmin = 0
            DZmax = 0

            For J = 0 To Me.Piles.Count - 1

                ' The loop bound comes from the inner pile's IsActive, while the check reads
                ' MyPile.IsActive, so both arrays must be at least that long.
                For K = 0 To Me.Piles(J).MyPile.MyPile.IsActive.GetUpperBound(0)
                    If Me.Piles(J).MyPile.IsActive(K) Then

                        DZmin = Math.Min(MyResults.PileRES(J).StressPoints(K).PYpileRES(0).DZ, DZmin)
                        DZmax = Math.Max(MyResults.PileRES(J).StressPoints(K).PYpileRES(0).DZ, DZmax)

                    End If
                Next

            Next


        End Sub

#Region "Wave Load"

        ''' <summary>
        ''' Writes the wave pressure of stage MyN at every point of every outline line that has
        ''' points. It then hands the lines to AdjustWavePressuresForNovVerticalSides.
        ''' </summary>
        Sub SetWavePressures(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim uBase_L As Double
            Dim uBase_R As Double
            Dim NdMax As Integer = MyW.GetNd()
            Dim uMax As Double
            For JW = NdMax To 0 Step -1
                If MyW.uWaveL(JW, MyN) = 0 Then Continue For
                uBase_L = MyW.uWaveL(JW, MyN)
                Exit For
            Next
            For JW = NdMax To 0 Step -1
                If MyW.uWaveR(JW, MyN) = 0 Then Continue For
                uBase_R = MyW.uWaveR(JW, MyN)
                Exit For
            Next

            ' The base pressures at the left and right ends of the base are taken from
            ' pu_wave_baseL and pu_wave_baseR for this stage.
            uBase_L = MyW.pu_wave_baseL(MyN)
            uBase_R = MyW.pu_wave_baseR(MyN)

            ' x(0) + B/2 is the middle of the base width. Lines whose midpoint is left of it take
            ' the left profile, and the others take the right.
            uMax = Me.x(0) + B / 2
            For Each W In RL

                If W.xp Is Nothing Then Continue For

                Dim Jmx As Integer = W.uWave.GetUpperBound(0)
                Dim xa As Double = 0.5 * (W.xp(0) + W.xp(Jmx))

                ' A horizontal line gets one value for all its points, read from the profile at
                ' its elevation.
                If W.yp(0) = W.yp(Jmx) Then
                    Dim uU As Double
                    If xa < uMax Then
                        uU = MyW.FindValAtEL(MyN, MyW.uWaveL, W.yp(0))
                    Else
                        uU = MyW.FindValAtEL(MyN, MyW.uWaveR, W.yp(0))
                    End If

                    ' A horizontal line at the first elevation of the results grid, compared to
                    ' three decimals, gets zero pressure.
                    If Math.Round(W.yp(0), 3) = Math.Round(MyW.RES.EL(0), 3) Then
                        uU = 0
                    End If


                    For Jw = 0 To Jmx
                        W.uWave(Jw, MyN) = uU
                    Next

                    ' A horizontal line at or below the first vertex's elevation is treated as
                    ' base. Each point gets the value that Find_VALinBetweenX gives between
                    ' uBase_L at x(0) and uBase_R at x(0)+B. This overwrites the uniform value set
                    ' above.
                    If Math.Round(W.yp(0), 3) <= Math.Round(Me.y(0), 3) Then
                        Dim xf As Double = x(0)
                        Dim xe As Double = xf + Me.B

                        For Jw = 0 To Jmx
                            W.uWave(Jw, MyN) = Mod_Math.Find_VALinBetweenX(W.xp(Jw), xf, uBase_L, xe, uBase_R)
                        Next
                    End If

                Else

                    ' A sloped or vertical line starting at the bottom gets the same base
                    ' treatment. Other lines read the left profile if they face +x and the right
                    ' profile otherwise, at each point's own elevation.
                    If W.IsAtBot(0) Then

                        Dim xf As Double = x(0)
                        Dim xe As Double = xf + Me.B

                        For Jw = 0 To Jmx
                            W.uWave(Jw, MyN) = Mod_Math.Find_VALinBetweenX(W.xp(Jw), xf, uBase_L, xe, uBase_R)
                        Next

                    Else

                        If W.xDir(0) > 0 Then
                            For Jw = 0 To Jmx
                                W.uWave(Jw, MyN) = MyW.FindValAtEL(MyN, MyW.uWaveL, W.yp(Jw))
                            Next

                        Else

                            For Jw = 0 To Jmx
                                W.uWave(Jw, MyN) = MyW.FindValAtEL(MyN, MyW.uWaveR, W.yp(Jw))
                            Next

                        End If

                    End If


                End If

            Next

            ' Scaling is done after every line has been freshly written. Because this method
            ' rewrites uWave for every line with points, running it again resets those values
            ' before they are scaled again, so the factors do not compound.
            AdjustWavePressuresForNovVerticalSides(MyW, MyN, ST, DS)

        End Sub


        ''' <summary>
        ''' Finds the pressure magnitude at the highest grid index with a nonzero value on each
        ''' side. Only when BrokenTopOption is 1 does it scale the faces of each side that has such
        ''' a pressure. Any other option leaves the pressures as set.
        ''' </summary>
        Sub AdjustWavePressuresForNovVerticalSides(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim uBase_L As Double
            Dim uBase_R As Double
            Dim ELa As Double
            Dim ELb As Double

            uBase_L = FindMaxAbsWavePressure(MyW, MyN, ELa, MyW.uWaveL)
            uBase_R = FindMaxAbsWavePressure(MyW, MyN, ELb, MyW.uWaveR)


            Select Case ST.WaveSettings.BrokenTopOption
                Case 1
                    If uBase_R <> 0 Then
                        Me.AdjustWavePressuresForNonVerticalWallRightSide(MyW, DS, MyN, ST)
                    End If

                    If uBase_L <> 0 Then
                        Me.AdjustWavePressuresForNonVerticalWallLeftSide(MyW, DS, MyN, ST)
                    End If

            End Select

        End Sub

        ''' <summary>
        ''' Scales wave pressures on the right half of the wall. Lines with zero pressure at both
        ''' ends are left alone. The factor Lamda_Lv comes from the water depth above the last point
        ''' of the first sloped face found from the right.
        ''' </summary>
        Sub AdjustWavePressuresForNonVerticalWallRightSide(ByRef MyW As MOD_WallResults.WallResults, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage)

            Dim id As Integer = Me.FindBrearingFacePTright(MyN) 'max point that is not 90 degrees

            ' The search also returns 0, and this test rejects 0, so a sloped face at index 0 does
            ' not trigger scaling.
            If id <= 0 Then Exit Sub

            Dim jk As Integer = RL(id).xp.GetUpperBound(0)
            Dim xa As Double = RL(id).xp(jk)
            Dim yb As Double = RL(id).yp(jk)
            Dim MWL As Double = MODwater.Water_EL(MyN, xa, DS, 0, DS.Staging(0).S(MyN))
            Dim ya As Double = MWL - yb

            ' ya is the water depth above that point. If the point is above the water level,
            ' nothing is scaled.
            If ya < 0 Then Exit Sub

            Dim xu As Double = Me.x(0) + Me.B / 2
            Dim Hinc As Double = ST.WaveSettings.Return_Hinc(ST.MyXML, DS.ProjectInfo)
            Dim lamda As Double = ST.WaveSettings.ReturnWaveLength(ST.WaveSettings.WaveLengthMethod, DS.ProjectInfo, ST.MyXML)
            Dim Lamda_Lv As Double = ST.WaveSettings.Lamda_Lv_GODA(ya, Hinc, lamda, ST.MyXML)

            For Each W In RL

                Dim Jmx As Integer = W.uWave.GetUpperBound(0)
                If W.uWave(0, MyN) = 0 And W.uWave(Jmx, MyN) = 0 Then Continue For
                Dim xa1 As Double = 0.5 * (W.xp(0) + W.xp(Jmx))

                If W.yp(0) = W.yp(Jmx) Then

                    ' Horizontal lines are scaled only when their midpoint lies at or right of the
                    ' base centre.
                    If xa1 >= xu Then Call MultiplyWavePressures(W, MyN, Lamda_Lv)

                Else


                    ' Lines with equal x to four decimals count as vertical and are scaled by
                    ' Lamda_Lv when they face −x.
                    If Math.Round(W.xp(0), 4) = Math.Round(W.xp(Jmx), 4) Then

                        If W.xDir(0) < 0 Then Call MultiplyWavePressures(W, MyN, Lamda_Lv)
                    Else

                        If W.xDir(0) < 0 Then
                            ' For a sloped line facing −x, the angle is mirrored as π/2 − (an −
                            ' 3π/2) = 2π − an. For example, an = 5π/3 gives π/3. The factor is the
                            ' Lamda_SL_GODA value times |sin| of that angle, about 0.866 for π/3.
                            Dim an As Double = Math.PI / 2 - (W.an(0) - 3 * Math.PI / 2)
                            Dim xtempProj As Double = ST.WaveSettings.Lamda_SL_GODA(an, Hinc, lamda, ST.MyXML)
                            Dim lamdaU As Double = xtempProj * Math.Abs(Math.Sin(an))

                            Call MultiplyWavePressures(W, MyN, lamdaU)
                        End If



                    End If

                End If

            Next

        End Sub

        ''' <summary>
        ''' Mirror of the right-side routine. It starts from the first sloped face found from the
        ''' left, scales horizontal lines whose midpoint is left of the base centre, and scales
        ''' vertical or sloped lines facing +x. The line angle an(0) is used unchanged.
        ''' </summary>
        Sub AdjustWavePressuresForNonVerticalWallLeftSide(ByRef MyW As MOD_WallResults.WallResults, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage)

            Dim id As Integer = Me.FindBrearingFacePTLeft(MyN) 'max point that is not 90 degrees

            If id <= 0 Then Exit Sub

            Dim jk As Integer = RL(id).xp.GetUpperBound(0)
            Dim xa As Double = RL(id).xp(jk)
            Dim yb As Double = RL(id).yp(jk)
            Dim MWL As Double = MODwater.Water_EL(MyN, xa, DS, 0, DS.Staging(0).S(MyN))
            Dim ya As Double = MWL - yb

            If ya < 0 Then Exit Sub

            Dim xu As Double = Me.x(0) + Me.B / 2

            Dim Hinc As Double = ST.WaveSettings.Return_Hinc(ST.MyXML, DS.ProjectInfo)
            Dim lamda As Double = ST.WaveSettings.ReturnWaveLength(ST.WaveSettings.WaveLengthMethod, DS.ProjectInfo, ST.MyXML)
            Dim Lamda_Lv As Double = ST.WaveSettings.Lamda_Lv_GODA(ya, Hinc, lamda, ST.MyXML)

            For Each W In RL

                Dim Jmx As Integer = W.uWave.GetUpperBound(0)
                If W.uWave(0, MyN) = 0 And W.uWave(Jmx, MyN) = 0 Then Continue For
                Dim xa1 As Double = 0.5 * (W.xp(0) + W.xp(Jmx))

                If W.yp(0) = W.yp(Jmx) Then

                    If xa1 < xu Then Call MultiplyWavePressures(W, MyN, Lamda_Lv)

                Else


                    If Math.Round(W.xp(0), 4) = Math.Round(W.xp(Jmx), 4) Then

                        If W.xDir(0) > 0 Then Call MultiplyWavePressures(W, MyN, Lamda_Lv)
                    Else

                        If W.xDir(0) > 0 Then
                            Dim an As Double = W.an(0)
                            Dim xtempProj As Double = ST.WaveSettings.Lamda_SL_GODA(an, Hinc, lamda, ST.MyXML)
                            Dim lamdaU As Double = xtempProj * Math.Abs(Math.Sin(an))
                            Call MultiplyWavePressures(W, MyN, lamdaU)
                        End If


                    End If

                End If

            Next

        End Sub


        ''' <summary>
        ''' Multiplies every point's pressure on one line for stage MyN in place. A factor of 1
        ''' leaves it unchanged, and 0 clears it.
        ''' </summary>
        Sub MultiplyWavePressures(ByRef r As RT_Line, ByRef MyN As Integer, ByRef mm As Double)

            Dim jmx As Integer = r.uWave.GetUpperBound(0)
            For j = 0 To jmx
                r.uWave(j, MyN) *= mm
            Next

        End Sub

        ''' <summary>
        ''' Scans lines from last to first and returns the first one whose start angle is neither
        ''' horizontal nor vertical, that is, both |cos| and |sin| are nonzero to three decimals.
        ''' For example, π/4 qualifies but π/2 does not. The scan gives up with −1 at a line that
        ''' starts more than 0.5 above the first vertex and faces +x.
        ''' </summary>
        Public Function FindBrearingFacePTright(ByRef MyN As Integer) As Integer

            Dim y0 As Double = y(0)

            For J = Me.RL.GetUpperBound(0) To 0 Step -1
                If Math.Round(Math.Abs(Math.Cos(RL(J).an(0))), 3) <> 0 And Math.Round(Math.Abs(Math.Sin(RL(J).an(0))), 3) <> 0 Then Return J
                If RL(J).yp(0) > y0 + 0.5 And RL(J).xDir(0) > 0 Then Return -1
            Next

            Return -1

        End Function
        ''' <summary>
        ''' Same test as the right-side search, but scanning from the first line forward. It uses
        ''' the same +x stop condition.
        ''' </summary>
        Public Function FindBrearingFacePTLeft(ByRef MyN As Integer) As Integer

            Dim y0 As Double = y(0)

            For J = 0 To RL.GetUpperBound(0)
                If Math.Round(Math.Abs(Math.Cos(RL(J).an(0))), 3) <> 0 And Math.Round(Math.Abs(Math.Sin(RL(J).an(0))), 3) <> 0 Then Return J
                If RL(J).yp(0) > y0 + 0.5 And RL(J).xDir(0) > 0 Then Return -1
            Next

            Return -1

        End Function

        ''' <summary>
        ''' Returns the signed pressure at the highest grid index where u1 is nonzero for the stage
        ''' and sets EL to that index's elevation. It returns 0 and leaves EL unchanged when the
        ''' whole column is zero.
        ''' </summary>
        Function FindBaseWavePressure(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef EL As Double, ByRef u1(,) As Double) As Double

            Dim ND As Integer = MyW.GetNd

            For I = ND To 0 Step -1
                If u1(I, MyN) <> 0 Then
                    EL = MyW.RES.EL(I)
                    Return u1(I, MyN)
                End If
            Next

            Return 0
        End Function

        ''' <summary>
        ''' Because V starts at 0, the first nonzero entry met from the highest index down ends the
        ''' loop. The result is the absolute value at that index, with EL set to its elevation, or 0
        ''' if the column is all zero.
        ''' </summary>
        Function FindMaxAbsWavePressure(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef EL As Double, ByRef u1(,) As Double) As Double

            Dim ND As Integer = MyW.GetNd

            Dim V As Double
            For I = ND To 0 Step -1
                If Math.Abs(u1(I, MyN)) <> V Then
                    EL = MyW.RES.EL(I)
                    V = Math.Max(Math.Abs(u1(I, MyN)), V)
                    Return V
                End If
            Next

            Return V
        End Function
#End Region

        ''' <summary>
        ''' Replaces the block list with copies of blck1, enough to reach height H, then sets H to
        ''' their summed height and B to the first block's width. H and blck1.h must be positive, or
        ''' the list ends empty and reading Blocks(0) fails.
        ''' </summary>
        Public Sub AutoGenBlockList(ByRef blck1 As MOD_SegmentalBlock.SegmentalBlock, Optional ByVal ForceHeight As Boolean = False)
            Dim N As Integer = Int(H / blck1.h)

            Dim Hc As Double


            ' N rounds H/h up. For example, H = 2.5 and h = 0.6 give Int(4.17) = 4, and since 2.4
            ' < 2.5, N becomes 5. An exact multiple adds no extra block.
            If blck1.h * N < H Then N += 1
            Dim b1 As New MOD_SegmentalBlock.SegmentalBlock

            b1 = blck1.Clone()

            Me.Blocks.Clear()

            Dim b2 As MOD_SegmentalBlock.SegmentalBlock
            ' Each block is a separate clone, so changing one block's height later does not affect
            ' the others or blck1.
            For J = 1 To N
                b2 = New MOD_SegmentalBlock.SegmentalBlock
                b2 = blck1.Clone()
                Me.Blocks.Add(b2)
            Next

            Hc = Me.H
            Me.H = 0
            For Each blk In Me.Blocks

                Me.H += blk.h
            Next

            ' With ForceHeight, the top block is shortened by the excess. In the example, 3.0 −
            ' 2.5 leaves a last block of 0.1, and the height is summed again to 2.5.
            If ForceHeight Then

                If Me.H > Hc Then
                    N = Me.Blocks.Count - 1

                    Me.Blocks(N).h += -(Me.H - Hc)

                    If Me.Blocks(N).h < 0 Then
                        Me.Blocks.RemoveAt(N)
                    End If
                End If

                Me.H = 0
                For Each blk In Me.Blocks

                    Me.H += blk.h
                Next

            End If

            Me.B = Me.Blocks(0).b

        End Sub

    End Class




End Module
End Namespace
