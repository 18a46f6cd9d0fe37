' Draws wall analysis results onto a GDI+ Graphics surface as vertical profiles along the wall's
' elevations: moment diagrams with colored sensitivity bands, moment envelopes, global moment
' envelopes, deflections and their envelopes, and a custom user graph. Each routine turns an
' elevation into screen Y with Yo + (Ymax - elevation) * ScaleY and puts the wall axis at Xo + (x
' - Xmin) * ScaleX, so every profile shares one graph setting's scaling. Most plotting goes to
' MODgraphs helpers, which receive an entry of the shared DrawResultsSettings array. Several
' routines switch UseLine or ShowArrows on that shared entry and then put the saved values back,
' so plots drawn later keep their own style.
Imports TopoMarkMapProjections
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' Draws the moment profile for result column MyN. When ShowStressC is set, it first paints
        ''' a band along the wall whose color for each segment comes from interpolatedColor of the
        ''' moment divided by the multiplier for the moment's sign.
        ''' </summary>
        Public Shared Sub Draw_Moment_Sensitivity(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyWWinst As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef SensString As String, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim PenLoad As Pen = New Pen(Color.Black)
            PenLoad.DashStyle = Drawing2D.DashStyle.Dash
            PenLoad.Width = 2
            Dim i, X0, YY0, X1, YY1, X2, YY2, h As Integer, hB As Integer
            Dim BrushM As SolidBrush = New SolidBrush(Color.Black)
            Dim BrushText As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double
            ScaleX = MyG.ScaleX
            Dim ScaleY As Double
            ScaleY = MyG.ScaleY
            Dim i1 As Integer, imax As Integer
            Dim MaxY, MinY As Double, TXT As String
            Dim myBrush As SolidBrush = New SolidBrush(Color.Blue)

            Dim iLOAD As Integer = 1


            ' All drawing happens only for reversed-Y graphs. Otherwise the pens and brushes are
            ' just created and disposed.
            If MyG.ReverseY = True Then
                Dim [myBase], myMult As Double
                Dim h1 As Integer
                ' The scan starts from zero, so MaxY stays 0 when every moment is negative, and
                ' ties keep the first index. Example column {-3, 5, -7}: MaxY 5 at index 1, MinY
                ' -7 at index 2.
                If Show_MinMax = True Then
                    MaxY = 0.0
                    MinY = 0.0
                    i1 = 0
                    imax = 0
                    For i = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.M(i, MyN) > MaxY Then
                            MaxY = MyWW.RES.M(i, MyN)
                            imax = i
                        End If
                        If MyWW.RES.M(i, MyN) < MinY Then
                            MinY = MyWW.RES.M(i, MyN)
                            i1 = i
                        End If
                    Next
                End If
                Dim gDraw As New System.Drawing.Drawing2D.GraphicsPath()
                If ShowStressC = True Then
                    ' The band's left edge sits on the wall axis. Its width is the scaled wall
                    ' width W, but never less than 1 pixel.
                    X2 = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                    X0 = X2

                    h = X0
                    X1 = X0 + (MyWWinst.W()) * ScaleX
                    ' YY2 starts at node 0's elevation. Each pass fills the segment between the
                    ' previous node and node i, then moves YY2 down to node i.
                    YY2 = Yo + (MyG.Ymax - MyWW.RES.EL(0)) * ScaleY
                    hB = Math.Max(MyWWinst.W * ScaleX, 1)
                    For i = 1 To MyWW.Nd
                        YY1 = Yo + (MyG.Ymax - MyWW.RES.EL(i)) * ScaleY
                        ' Each segment is at least 3 pixels tall, so short segments stay visible.
                        ' A negative difference also gives 3.
                        h1 = Math.Max(YY1 - YY2, 3)
                        ' Flagged segments are not painted, but the jump lands on the YY2 update,
                        ' so the next segment still starts at this node.
                        If MyWW.RES.DoNotUseBaseWall(i, MyN) = True Then GoTo skipL
                        Try
                            ' A zero or negative moment uses MultR and a positive moment uses
                            ' MultL. Example: M = -40 with MultR = 80 gives a base of 0.5 for
                            ' interpolatedColor.
                            If MyWW.RES.M(i, MyN) <= 0.0 Then myMult = MyWW.RES.MultR(i, MyN) Else myMult = MyWW.RES.MultL(i, MyN)
                            [myBase] = Math.Abs(MyWW.RES.M(i, MyN) / myMult)
                            myBrush.Color = interpolatedColor([myBase])
                            TXT = [myBase]
                        Catch ex As Exception
                            myBrush.Color = Color.Red
                        End Try
                        g.FillRectangle(myBrush, X0, YY2, hB, h1)
skipL:
                        YY2 = YY1
                    Next

                End If

                TXT = MyI.UnitM & "/" & MyI.UnitL '"m/m"
                ' Single-column copy with the sign flipped (M = 12 becomes -12), so the helper
                ' draws moments on the opposite side from the raw values.
                Dim temp(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    temp(i, 0) = -MyWW.RES.M(i, MyN)
                Next
                ' Uses settings entry 8 and passes both multiplier arrays, so the dashed helper
                ' can relate moments to the same multipliers used for the band colors.
                Call MODgraphs.Draw_NewSinglePointGraphDashed(g, 0, temp, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, TXT, DrawResultsSettings(8).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, iLOAD, MyWW.RES.MultL, MyWW.RES.MultR, MyFont)


                YY1 = Yo + (MyG.Ymax - MyWWinst.Top) * ScaleY
                X0 = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                hB = Yo + (MyG.Ymax - MyWWinst.L) * ScaleY


                If ST.BaseWallIsActive = False Then

                Else

                End If
                ' The path is disposed inside the ReverseY branch because it is only created
                ' there.
                gDraw.Dispose()
            End If
            PenLoad.Dispose()
            BrushM.Dispose()
            BrushText.Dispose()
            myBrush.Dispose()


        End Sub

        ''' <summary>
        ''' Builds two closed polygons, one from MenvN and one from MenvP. Each starts on the axis
        ''' at the wall top, passes through value / S * SCLDraw to the left of the axis at every
        ''' node elevation, and returns horizontally to the axis at the last node. The polygons are
        ''' filled translucently or outlined, and the extreme values are labeled.
        ''' </summary>
        Public Shared Sub Draw_MomentEnvelope(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim PenLoad As Pen = New Pen(Color.DarkGreen)
            Dim PenLine As Pen = New Pen(Color.Black)
            PenLoad.Width = 2
            Dim i, X0, YY0, X1, YY1, X2, YY2, h As Integer, hB As Integer
            Dim BrushM As SolidBrush = New SolidBrush(Color.LightGreen)
            Dim BrushFill As SolidBrush = New SolidBrush(Color.FromArgb(120, 120, 255, 120))
            Dim BrushText As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double
            ScaleX = MyG.ScaleX
            Dim ScaleY As Double
            ScaleY = MyG.ScaleY
            Dim mVEC As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            Dim pVEC As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            Dim StrLabel As String
            Dim tW As SizeF
            Try
                YY2 = Yo + (MyG.Ymax - MyWW.RES.Top) * ScaleY
                ' The zero line is the wall axis unless the graph setting supplies a custom X
                ' location.
                If MyGS.CustomLocateZeroX = False Then
                    X0 = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                Else
                    X0 = MyGS.CustomLocation.X
                End If
                YY1 = Yo + (MyG.Ymax - MyWW.RES.L) * ScaleY

                X1 = X0
                hB = YY2
                For i = 0 To MyWW.Nd
                    h = Yo + (MyG.Ymax - MyWW.RES.EL(i)) * ScaleY
                    ' Example: MenvN = 60, S = 2, SCLDraw = 1.5 puts the point 45 pixels left of
                    ' X0. Negative values land to the right.
                    X2 = X0 - (MyWW.RES.MenvN(i) / MyWW.S) * SCLDraw
                    mVEC.AddLine(X1, hB, X2, h)
                    X1 = X2
                    hB = h
                Next
                ' The closing segment runs horizontally back to the axis at the last node's
                ' height. CloseFigure then joins it to the starting point at the wall top.
                mVEC.AddLine(X1, hB, X0, hB)
                mVEC.CloseFigure()

                YY2 = Yo + (MyG.Ymax - MyWW.RES.Top) * ScaleY
                YY1 = Yo + (MyG.Ymax - MyWW.RES.L) * ScaleY

                X1 = X0
                hB = YY2
                For i = 0 To MyWW.Nd
                    h = Yo + (MyG.Ymax - MyWW.RES.EL(i)) * ScaleY
                    X2 = X0 - (MyWW.RES.MenvP(i) / MyWW.S) * SCLDraw
                    pVEC.AddLine(X1, hB, X2, h)
                    X1 = X2
                    hB = h
                Next
                pVEC.AddLine(X1, hB, X0, hB)
                pVEC.CloseFigure()

                ' Filling uses a green brush with alpha 120, so both overlapping envelopes stay
                ' visible.
                If doFILL = True Then
                    g.FillPath(BrushFill, mVEC)
                    g.FillPath(BrushFill, pVEC)
                Else
                    g.DrawPath(PenLoad, mVEC)
                    g.DrawPath(PenLoad, pVEC)
                End If

                ' The label is the maximum divided by spacing, rounded to 2 decimals, with the
                ' moment and length units appended. Example: 123.456 / 2 gives 61.73.
                StrLabel = Math.Round(MyWW.RES.MmaxN / MyWW.S, 2)
                StrLabel = StrLabel & MyI.UnitM & "/" & MyI.UnitL ' "m/m"
                ' If measuring fails, a message box is shown and tW stays zero, so the label
                ' starts exactly at the curve point.
                Try
                    tW = g.MeasureString(StrLabel, MyFont)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
                YY1 = Yo + (MyG.Ymax - MyWW.RES.EL(MyWW.RES.iMaxN)) * ScaleY
                ' Subtracting the text width makes the negative-envelope label end at its curve
                ' point, placing it outside the curve on the left.
                X1 = X0 - (MyWW.RES.MmaxN / MyWW.S) * SCLDraw - tW.Width
                g.DrawString(StrLabel, MyFont, BrushText, X1, YY1)

                StrLabel = Math.Round(MyWW.RES.MmaxP / MyWW.S, 2)
                StrLabel = StrLabel & MyI.UnitM & "/" & MyI.UnitL ' "m/m"

                YY1 = Yo + (MyG.Ymax - MyWW.RES.EL(MyWW.RES.iMaxP)) * ScaleY
                ' The positive-envelope label starts 5 pixels to the right of its curve point.
                X1 = X0 - (MyWW.RES.MmaxP / MyWW.S) * SCLDraw + 5
                g.DrawString(StrLabel, MyFont, BrushText, X1, YY1)

            Catch ex As Exception
            End Try
            ' Disposal runs whether or not drawing threw, because the Try above swallows every
            ' exception.
            PenLoad.Dispose()
            PenLine.Dispose()
            BrushM.Dispose()
            BrushFill.Dispose()
            BrushText.Dispose()
            mVEC.Dispose()
            pVEC.Dispose()

        End Sub

        ''' <summary>
        ''' Plots the global positive and then the global negative moment envelope through the
        ''' single-point helper with settings entry 8, with line drawing turned off for both calls.
        ''' </summary>
        Public Shared Function Draw_MomentEnvelopeGlobal(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByRef SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim I As Integer
            Dim iLOAD As Integer = 1
            Dim TXT As String

            Dim aLine As Boolean

            Try

                ' The saved UseLine value is put back after the Try, so it is restored even when
                ' drawing throws.
                aLine = DrawResultsSettings(8).UseLine
                DrawResultsSettings(8).UseLine = False

                TXT = MyI.UnitM & "/" & MyI.UnitL '"m/m"

                ' One negated buffer is reused. The negative envelope overwrites the positive
                ' values before the second call.
                Dim temp(MyWW.RES.MenvPglobal.GetUpperBound(0), 0) As Double
                For I = 0 To MyWW.RES.M.GetUpperBound(0)
                    temp(I, 0) = -MyWW.RES.MenvPglobal(I)
                Next

                ' Both calls pass True for the min/max argument and type 1, unlike the moment
                ' plot, which passes Show_MinMax and the custom type.
                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, temp, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, True, TXT, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, iLOAD, MyFont)


                For I = 0 To MyWW.RES.MenvNglobal.GetUpperBound(0)
                    temp(I, 0) = -MyWW.RES.MenvNglobal(I)
                Next

                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, temp, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, True, TXT, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, iLOAD, MyFont)

            Catch ex As Exception
            End Try

            DrawResultsSettings(8).UseLine = aLine

        End Function
        Public Shared Sub Draw_Deflections(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Any runtime error jumps to L0 and ends the routine silently, skipping whatever is
            ' left to draw.
            On Error GoTo L0

            Dim PenLoad As Pen = New Pen(Color.DarkGray)
            PenLoad.Width = 3
            ' UseLine is switched on for the shared deflections entry and left on, so later plots
            ' using that entry inherit line style.
            DrawResultsSettings(ResultsSystem.Deflections).UseLine = True
            Dim BrushM As SolidBrush = New SolidBrush(Color.Black)
            Dim BrushText As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double
            ScaleX = MyG.ScaleX
            Dim ScaleY As Double
            ScaleY = MyG.ScaleY

            Dim MyStr As String
            ' 2 is passed as the precision argument, or 4 for the ft_lbs unit system. The same
            ' rule appears in the other deflection routines.
            Dim PREC As Integer = 2
            If MyI.UnitSystem = HydroPressure_Units.ft_lbs Then
                PREC = 4
            End If
            MyStr = MyI.UnitD '"m"
            ' The dxSlave curve is drawn first, with the fill brush of entry 8, only when it
            ' exists. The dx curve is then drawn over it. A spacing of 1 means deflections are not
            ' divided by S.
            If MyWW.dxSlave IsNot Nothing Then
                Call MODgraphs.Draw_NewSinglePointGraph(g, MyN, MyWW.dxSlave, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(8).MyFillBrush, False, MyGS, PREC, MyFont)
            End If

            Call MODgraphs.Draw_NewSinglePointGraph(g, MyN, MyWW.dx, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(ResultsSystem.Deflections).MyFillBrush, False, MyGS, PREC, MyFont)

L0:

        End Sub

        Public Shared Sub Draw_DeflectionsEnvelope(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Errors jump to L0, which still restores the shared settings and disposes the pens
            ' and brushes.
            On Error GoTo L0

            Dim PenLoad As Pen = New Pen(Color.DarkGray)
            PenLoad.Width = 3
            ' Arrows and line style are saved and switched off while the envelope curves are
            ' drawn, then restored at L0.
            Dim AArrow As Boolean = DrawResultsSettings(ResultsSystem.Deflections).ShowArrows
            Dim ALine As Boolean = DrawResultsSettings(ResultsSystem.Deflections).UseLine
            DrawResultsSettings(ResultsSystem.Deflections).UseLine = False
            DrawResultsSettings(ResultsSystem.Deflections).ShowArrows = False

            Dim BrushM As SolidBrush = New SolidBrush(Color.Black)
            Dim BrushText As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double
            ScaleX = MyG.ScaleX
            Dim ScaleY As Double
            ScaleY = MyG.ScaleY

            Dim MyStr As String
            Dim PREC As Integer = 2
            If MyI.UnitSystem = HydroPressure_Units.ft_lbs Then
                PREC = 4
            End If
            MyStr = MyI.UnitD '"m"

            ' The negative and positive envelopes are drawn with identical settings, so the two
            ' array graphs overlay on one axis.
            Call MODgraphs.Draw_NewSingleArrayGraph(g, MyWW.DXenvN, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(ResultsSystem.Deflections).MyFillBrush, False, MyGS, PREC, MyFont)
            Call MODgraphs.Draw_NewSingleArrayGraph(g, MyWW.DXenvP, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(ResultsSystem.Deflections).MyFillBrush, False, MyGS, PREC, MyFont)
L0:
            ' Restoring here puts back the values captured before any drawing, whether the calls
            ' finished or an error jumped here.
            DrawResultsSettings(ResultsSystem.Deflections).UseLine = ALine
            DrawResultsSettings(ResultsSystem.Deflections).ShowArrows = AArrow
            If PenLoad IsNot Nothing Then PenLoad.Dispose()
            If BrushM IsNot Nothing Then BrushM.Dispose()
            If BrushText IsNot Nothing Then BrushText.Dispose()


        End Sub
        ''' <summary>
        ''' Works like the envelope routine but plots the global deflection envelopes, saving,
        ''' clearing and restoring UseLine and ShowArrows on the shared deflections entry the same
        ''' way.
        ''' </summary>
        Public Shared Sub Draw_DeflectionsGlobal(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            On Error GoTo L0

            Dim PenLoad As Pen = New Pen(Color.DarkGray)
            PenLoad.Width = 3

            Dim AArrow As Boolean = DrawResultsSettings(ResultsSystem.Deflections).ShowArrows
            Dim ALine As Boolean = DrawResultsSettings(ResultsSystem.Deflections).UseLine

            DrawResultsSettings(ResultsSystem.Deflections).UseLine = False
            DrawResultsSettings(ResultsSystem.Deflections).ShowArrows = False

            Dim BrushM As SolidBrush = New SolidBrush(Color.Black)
            Dim BrushText As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double
            ScaleX = MyG.ScaleX
            Dim ScaleY As Double
            ScaleY = MyG.ScaleY

            Dim MyStr As String
            Dim PREC As Integer = 2
            If MyI.UnitSystem = HydroPressure_Units.ft_lbs Then
                PREC = 4
            End If
            MyStr = MyI.UnitD  '"m"

            ' Both global arrays use unit spacing and the same precision rule, so they are read
            ' directly in deflection units.
            Call MODgraphs.Draw_NewSingleArrayGraph(g, MyWW.DXenvNglobal, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(ResultsSystem.Deflections).MyFillBrush, False, MyGS, PREC, MyFont)
            Call MODgraphs.Draw_NewSingleArrayGraph(g, MyWW.DXenvPglobal, MyWW.RES.EL, 1, MyG, DrawResultsSettings(ResultsSystem.Deflections), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyStr, 2, DrawResultsSettings(ResultsSystem.Deflections).MyFillBrush, False, MyGS, PREC, MyFont)

L0:
            DrawResultsSettings(ResultsSystem.Deflections).UseLine = ALine
            DrawResultsSettings(ResultsSystem.Deflections).ShowArrows = AArrow
            If PenLoad IsNot Nothing Then PenLoad.Dispose()
            If BrushM IsNot Nothing Then BrushM.Dispose()
            If BrushText IsNot Nothing Then BrushText.Dispose()
        End Sub


        Public Shared Sub Draw_UserDeflections(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef DSindex As Integer, ByRef Windex As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)


            Dim TYPE As Integer

            ' With no custom graphs defined, nothing is drawn.
            If CustomUserGraphs Is Nothing Then Exit Sub

            TYPE = 2
            ' The type argument follows the precision rule of the deflection plots: 4 for ft_lbs,
            ' otherwise 2.
            If MyI.UnitSystem = HydroPressure_Units.ft_lbs Then TYPE = 4

            ' Only the first custom graph draws, but it receives the whole collection together
            ' with DSindex and Windex to choose what to plot.
            Dim cGraph As CustomGraph = CustomUserGraphs(0)

            Call cGraph.DrawSelectedType(g, MyG, SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyGS, TYPE, MyFont, CustomUserGraphs, MyN, DSindex, Windex, 0, MyI)


        End Sub

    End Class

End Module
End Namespace
