' Builds closed polygon outlines in screen pixels around objects drawn on a graph: data points,
' line segments, borings, groundwater lines, surfaces and footings. The outlines are built into
' GRP, and no drawing is done. Each Generate method maps data values to pixels from the origin
' Xo/Yo, the axis scales and the axis limits in the GraphSetting. It then fills the shared PTS
' array and finishes with GRP.Reset followed by GRP.AddLines(PTS). It also records the object's
' data coordinates in DP.ActualX/ActualY and a pixel anchor in DP.Handle. The Graphics argument is
' used only to measure label text, so that outlines can enclose labels.
' GenerateFromGroundWaterTable sizes PTS first and relies on GenerateFromWaterMark to fill its
' interior slots.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    Partial Public Class DetectionPath
        ''' <summary>
        ''' Outlines one data point as a diamond around its mark, extended by a box over the value
        ''' label when X or Y values are shown. Any exception is swallowed; if it occurs before
        ''' GRP.Reset, GRP keeps the path from the previous call.
        ''' </summary>
        Public Sub GenerateFromPoint(ByRef g As Graphics, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval As Double, ByRef Yval As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath)
            'Xo- > origin on screen
            'Xval-> x value of station to be drawn
            'Yval-> y value of station to be drawn
            Dim X, Y As Integer
            Dim X1, X2, Y1, Y2 As Integer
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim mySngl As String = ""
            Dim f1 As New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            Dim SolidBrush1 As New SolidBrush(Color.Black)
            Dim LogScaleX As Double
            ' LogScaleX stays 0 when Xmin is below 10, so log positions are then measured from
            ' log10 = 0. For example, Xval 100 gives Xo + 1*SCLx when Xmin is 10, but Xo + 2*SCLx
            ' when Xmin is 5.
            If MyG.Xmin >= 10 Then LogScaleX = Math.Log(MyG.Xmin, 10)
            Dim has_details As Boolean = False
            X = MyD.MarkSize + 5
            Y = X
            Try
                Dim Mul As Integer
                Dim X0 As Double
                Dim Mul2 As Integer
                Dim Y0 As Double
                ' A reversed axis is measured from the maximum with the sign flipped. With Xo=50,
                ' SCLx=10 and Xval=3, a normal axis with Xmin=0 gives 80, while a reversed axis
                ' with Xmax=10 gives 50 + (3-10)(-1)(10) = 120.
                If MyG.ReverseX = False Then
                    Mul = 1
                    X0 = MyG.Xmin
                Else
                    Mul = -1
                    X0 = MyG.Xmax
                End If
                If MyG.ReverseY = False Then
                    Mul2 = 1
                    Y0 = MyG.Ymin
                Else
                    Mul2 = -1
                    Y0 = MyG.Ymax
                End If
                Dim MyPen As Pen = MyD.MyPen         '*sets the pen to draw
                X = CInt(Xo + (Xval - X0) * Mul * SCLx)
                ' The log position replaces the linear X computed just above. Xval must be
                ' positive for Math.Log to return a finite value.
                If MyG.LogScaleX = True Then
                    X = CInt(Xo + (Math.Log(Xval, 10) - LogScaleX) * Mul * SCLx)
                End If
                Y = CInt(Yo + (Yval - Y0) * Mul2 * SCLy)
                DP.ActualX = Xval
                DP.ActualY = Yval
                If MyD.ShowXvalues = True Or MyD.ShowYvalues = True Then has_details = True
                If MyD.MarkStyle = enumMarkType.Circle Then
                    X1 = X + 1
                    Y1 = Y + 1
                End If
                If MyD.MarkStyle > enumMarkType.Circle Then '(3) SQUARE marks, (4) Triangles, (5) CROSS marks
                End If
                ' The label text is used only to measure its width, with values rounded to 2
                ' decimals. When neither value is shown, mySngl stays empty and has_details is
                ' False, so no label box is added.
                If MyD.ShowXvalues = True And MyD.ShowYvalues = True Then
                    mySngl = "(" & Math.Round(Xval, 2) & "," & Math.Round(Yval, 2) & ")"
                Else
                    If MyD.ShowXvalues = False And MyD.ShowYvalues = True Then
                        '(3) Show only Y value (f.s. name)
                        mySngl = Math.Round(Yval, 2)
                    Else
                        If MyD.ShowXvalues = True And MyD.ShowYvalues = False Then
                            '(4) Show only X value (FS value)
                            mySngl = Math.Round(Xval, 2).ToString
                        Else
                            '(5) DO NOT SHOW VALUES
                        End If
                    End If
                End If
                DP.Handle.X = X
                DP.Handle.Y = Y
                ReDim PTS(3)
                ' d is the half-diagonal of the diamond, never below 2. MarkSize 10 gives 6, and
                ' MarkSize 1 gives 1.5, which is raised to 2.
                Dim d As Double = Math.Max(MyD.MarkSize / 2 + 1, 2)     '4/5/2013
                ' Diamond corners go top, right, bottom, left, so AddLines walks around the mark
                ' in order.
                PTS(0).X = X
                PTS(1).X = X + d
                PTS(2).X = X
                PTS(3).X = X - d
                PTS(0).Y = Y - d
                PTS(1).Y = Y
                PTS(2).Y = Y + d
                PTS(3).Y = Y
                ' The label box starts back at the diamond's top, goes 20 px left, up to Y-15,
                ' right by the text width, then down to the top row. For X=100, Y=200, d=6 and
                ' text width w, the box corners are (100,194), (80,194), (80,185), (80+w,185),
                ' (80+w,194).
                If has_details = True Then             'set the detail text offset
                    ReDim Preserve PTS(8)
                    PTS(4).X = PTS(0).X
                    PTS(4).Y = PTS(0).Y
                    PTS(5).X = X - 20
                    PTS(5).Y = PTS(4).Y
                    Dim SS As SizeF = g.MeasureString(mySngl.ToString, f1)
                    PTS(6).X = PTS(5).X
                    PTS(6).Y = CInt(Y - 15)
                    PTS(7).X = PTS(6).X + SS.ToPointF.X
                    PTS(7).Y = PTS(6).Y
                    PTS(8).X = PTS(7).X
                    PTS(8).Y = PTS(4).Y
                End If
                ' CloseFigure joins the last point back to PTS(0), so both the diamond-only and
                ' the diamond-plus-label outlines are closed.
                GRP.Reset()
                GRP.AddLines(PTS)
                GRP.CloseFigure()
            Catch ex As Exception
            Finally
                f1.Dispose()
                SolidBrush1.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Outlines the segment between two data points as a thin band around it. Failures are
        ''' swallowed at two levels.
        ''' </summary>
        Public Sub GenerateFromLine(ByRef g As Graphics, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval1 As Double, ByRef Yval1 As Double, ByRef Xval2 As Double, ByRef Yval2 As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath)
            Dim X1, Y1, X2, Y2, X0, Y0, I As Integer
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim LogScaleX As Double
            If MyG.Xmin >= 10 Then LogScaleX = Math.Log(MyG.Xmin, 10)
            Try
                Dim Mul As Integer
                Dim X00 As Double
                Dim Mul2 As Integer
                Dim Y00 As Double
                If MyG.ReverseX = False Then
                    Mul = 1
                    X00 = MyG.Xmin
                Else
                    Mul = -1
                    X00 = MyG.Xmax
                End If
                If MyG.ReverseY = False Then
                    Mul2 = 1
                    Y00 = MyG.Ymin
                Else
                    Mul2 = -1
                    Y00 = MyG.Ymax
                End If
                ' X0/Y0 is the absolute pixel position of the first point. X1/Y1 is the origin
                ' plus the difference between the two points, not the absolute position of the
                ' second point. In the log branch, the second assignment of each pair replaces the
                ' first.
                If MyG.LogScaleX = True Then
                    X0 = CInt(Xo + (Xval1 - X00) * Mul * SCLx)
                    X0 = CInt(Xo + (Math.Log(Xval1, 10) - LogScaleX) * Mul * SCLx)
                    Y0 = CInt(Yo + (Yval1 - Y00) * Mul2 * SCLy)
                    X1 = CInt(Xo + (Xval2 - Xval1) * Mul * SCLx)
                    X1 = CInt(Xo + (Math.Log(Xval2, 10) - Math.Log(Xval1, 10)) * Mul * SCLx)
                    Y1 = CInt(Yo + (Yval2 - Yval1) * Mul2 * SCLy)
                Else
                    X0 = CInt(Xo + (Xval1 - X00) * Mul * SCLx)
                    Y0 = CInt(Yo + (Yval1 - Y00) * Mul2 * SCLy)
                    X1 = CInt(Xo + (Xval2 - Xval1) * Mul * SCLx)
                    Y1 = CInt(Yo + (Yval2 - Yval1) * Mul2 * SCLy)
                End If
                DP.ActualX = Xval1
                DP.ActualY = Yval1
                ' When X1 falls left of X0, both values are shifted right by |X1|. For example,
                ' X0=120 and X1=-30 become 150 and 0, while X0=120 and X1=80 become 200 and 160.
                If X1 < X0 Then
                    X0 = X0 + Math.Abs(X1)
                    X1 = X1 + Math.Abs(X1)
                End If
                ' The Y shift adds an extra 5 px on top of |Y1|; for example, Y0=90 and Y1=40
                ' become 135 and 85.
                If Y1 < Y0 Then
                    Y0 = Y0 + (Math.Abs(Y1) + 5)
                    Y1 = Y1 + (Math.Abs(Y1) + 5)
                End If
                DP.Handle.X = X0
                DP.Handle.Y = Y0
                ' The four corners trace a band 1 px above and below the segment: start, end, end,
                ' start.
                Dim Xs(0 To 3) As Double
                Dim Ys(0 To 3) As Double
                Xs(0) = X0
                Xs(1) = X1
                Xs(2) = X1
                Xs(3) = X0
                Ys(0) = Y0 + 1
                Ys(1) = Y1 + 1
                Ys(2) = Y1 - 1
                Ys(3) = Y0 - 1
                Dim OFFSET As Double = 1                     '(2) offset from e.g. two points affects the polygon offset
                Try
                    ' Offset_Path receives the same arrays as input and output, and the results
                    ' are read back from Xs/Ys. A failure here is caught before GRP.Reset, so PTS
                    ' and GRP keep their previous contents.
                    Mod_Math.Offset_Path(Xs, Ys, Xs, Ys, OFFSET, True)
                    ReDim PTS(0 To 3)
                    For I = 0 To 3
                        PTS(I).X = Xs(I)
                        PTS(I).Y = Ys(I)
                    Next
                    ' No CloseFigure is called here, unlike the other methods, so this figure is
                    ' left open.
                    GRP.Reset()
                    GRP.AddLines(PTS)
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Outlines a boring. It is drawn either as a narrow column with a name box, or as a side
        ''' panel wide enough for the soil labels of every layer.
        ''' </summary>
        Public Sub GenerateFromBoringSection(ByRef g As Graphics, MyB As Boring, MyG As GraphSetting, MyN As Integer, ByRef DS As DesignSection,
                                             ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath, ByRef MyFont As Font, ByRef MyFontC As Font,
                                             ShowOnSideB As Integer, ByRef PlaceAtRightIfApplicableB As Boolean, ByRef Soils As List(Of Soil))
            'This function is redefined INSIDE the detection path. Cuz it needs the MyG and Myn of the specific stage that is shown.
            'When the user clicks on Object Manager, an OBJECT is selected (the ACTIVESTAGE)
            'So I created this special earlier detection path which shows the boring appropriately
            Dim i, X0, Y0, Y1 As Integer
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim WIDTH As Integer = 10
            Dim Zmax As Double = Math.Max(MyB.Z, MyB.MyLayers(1).EL)
            ' With ShowOnSideB 0, the boring is a column of width 10 px running from the top
            ' layer's elevation down to the bottom of the graph.
            If ShowOnSideB = 0 Then         '*Plot only surface level as a CIRCLE representing the handle
                ' Y is measured downward from Ymax, so higher elevations give smaller Y. MyLayers
                ' is indexed from 1, and MyLayers(1) supplies the top elevation.
                Y0 = CInt(Yo + (MyG.Ymax - MyB.MyLayers(1).EL) * SCLy)
                Y1 = CInt(Yo + (MyG.Ymax - MyG.Ymin) * SCLy)
                X0 = CInt(Xo + (MyB.X - MyG.Xmin) * SCLx - WIDTH / 2)
                Dim sz As Integer = CInt(g.MeasureString(MyB.Name, MyFont).ToPointF.X)
                Dim dim3 As SizeF = g.MeasureString(MyB.Name, MyFont)
                Dim Y2 As Integer = CInt(Yo + (MyG.Ymax - MyB.MyLayers(1).EL) * SCLy)

                DP.ActualX = MyB.X
                DP.ActualY = MyB.MyLayers(1).EL
                ' The outline runs from top-left, down the column, across its bottom, up to its
                ' top-right, then out to the name box and back to PTS(0).
                ReDim PTS(7)
                PTS(0).X = X0
                PTS(1).X = PTS(0).X
                PTS(2).X = X0 + WIDTH
                PTS(3).X = PTS(2).X
                ' The name box is sz + WIDTH wide and centred on the column centre X0 + WIDTH/2.
                ' Its top is 15 px above the top elevation.
                PTS(6).X = PTS(0).X - sz / 2
                PTS(4).X = PTS(0).X + sz / 2 + WIDTH
                PTS(5).X = PTS(4).X
                PTS(7).X = PTS(6).X
                PTS(0).Y = Y0
                PTS(7).Y = PTS(0).Y
                PTS(6).Y = CInt(Y2 - 15)
                PTS(5).Y = PTS(6).Y
                PTS(4).Y = PTS(0).Y
                PTS(3).Y = PTS(0).Y
                DP.Handle.X = X0 + WIDTH / 2
                DP.Handle.Y = Y0
                PTS(1).Y = CInt(Yo + (MyG.Ymax - MyG.Ymin) * SCLy)
                ' This clamp keeps the column bottom from rising above its top when the top layer
                ' lies below Ymin.
                PTS(1).Y = Math.Max(PTS(1).Y, PTS(0).Y)
                PTS(2).Y = PTS(1).Y
            Else
                'side = 1 (* RIGHT)
                Dim N As Integer = MyB.Nlayers
                ' The label arrays run from 0 to N, but the loop fills only slots 1 to N, matching
                ' the 1-based layer indexing.
                Dim myC(0 To N) As Double
                Dim myP(0 To N) As Double
                Dim myLABC(0 To N) As String
                Dim myLABexc(0 To N) As String
                Dim myLABP(0 To N) As String
                Y0 = CInt(Yo + (MyG.Ymax - MyB.MyLayers(1).EL) * SCLy)
                Y1 = CInt(Math.Abs(MyG.Ymax - MyG.Ymin) * SCLy + Yo)
                ' The panel's left edge sits at the first point of stage 0's left surface line.
                X0 = CInt(Xo + (DS.Staging(0).S(0).SurfaceL(0).X - MyG.Xmin) * SCLx)
                Dim PHI As Double
                Dim c As Double
                Dim MyLabel As String
                For i = 1 To N
                    ' By default, c is rounded to a whole number and phi to 2 decimals. Only soils
                    ' with SoilType 1 have these values replaced below.
                    c = Math.Round(Soils(MyB.MyLayers(i).LayerIndx).c, 0)
                    PHI = Math.Round(Soils(MyB.MyLayers(i).LayerIndx).FR, 2)
                    MyLabel = "c= "
                    If Soils(MyB.MyLayers(i).LayerIndx).SoilType = 1 Then
                        ' The undrained mode of stage MyN picks the label and strength.
                        ' EffectiveStress keeps unrounded c and phi. TotalStress uses Su with phi
                        ' 0. SuCalculated uses Su and zeroes phi only for soils with IsUndrained
                        ' set. Any other mode leaves the "c= " values.
                        Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                            Case enumUndrained.EffectiveStress
                                'has the label c'=
                                MyLabel = "c'= "
                                c = Soils(MyB.MyLayers(i).LayerIndx).c
                                PHI = Soils(MyB.MyLayers(i).LayerIndx).FR
                            Case enumUndrained.TotalStress
                                'total stress analysis (Su)
                                MyLabel = "Su="
                                c = Soils(MyB.MyLayers(i).LayerIndx).Su
                                PHI = 0
                            Case enumUndrained.SuCalculated
                                MyLabel = "Su"
                                c = Soils(MyB.MyLayers(i).LayerIndx).Su
                                If Soils(MyB.MyLayers(i).LayerIndx).IsUndrained = True Then PHI = 0
                        End Select
                    End If
                    myLABexc(i) = Mod_Math.GREEK_GAMMA & "t= " & Math.Round(Soils(MyB.MyLayers(i).LayerIndx).gt, 3) & " " & DS.ProjectInfo.UnitDS
                    ' A cohesion label is built only when c > 0, so zero-cohesion layers add no
                    ' cohesion text to the width.
                    If c > 0 Then
                        myLABC(i) = MyLabel & "" & Math.Round(c, 1) & " " & DS.ProjectInfo.UnitC
                    End If
                    myLABP(i) = Mod_Math.GREEK_PHI & "= " & Math.Round(PHI, 3) & " deg"
                    ' WIDTH grows to the widest name, unit-weight, cohesion or friction label
                    ' across all layers. Each measured width is converted to the Integer WIDTH
                    ' when assigned.
                    WIDTH = Math.Max(WIDTH, g.MeasureString(Soils(MyB.MyLayers(i).LayerIndx).Name, MyFont).Width)       'NAME
                    WIDTH = Math.Max(WIDTH, g.MeasureString(myLABexc(i), MyFontC).Width)       'gt
                    myC(i) = c
                    myP(i) = PHI
                    If c > 0 Then WIDTH = Math.Max(WIDTH, g.MeasureString(myLABC(i), MyFontC).Width)       'c
                    If PHI > 0 Then WIDTH = Math.Max(WIDTH, g.MeasureString(myLABP(i), MyFontC).Width)       'phi
                Next
                ' A 20 px margin is added. With PlaceAtRightIfApplicableB set, the panel is placed
                ' so that it ends exactly at the origin Xo.
                WIDTH = WIDTH + 20
                If PlaceAtRightIfApplicableB = True Then X0 = Xo - WIDTH
                '* If surface level ABOVE Yo-Ys, use that height, otherwise use max depth
                If DS.UseRightWall = False Then
                    If DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y < DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                    End If
                End If
                ' The panel outline is a rectangle, walked left side down, bottom, then right side
                ' up.
                ReDim PTS(3)

                PTS(0).X = X0
                PTS(1).X = PTS(0).X
                PTS(2).X = X0 + WIDTH
                PTS(3).X = PTS(2).X
                PTS(0).Y = Y0
                ' Y1 is the bottom of the graph, found from the absolute axis span. Taking the
                ' maximum keeps the bottom at or below the top.
                PTS(1).Y = Math.Max(PTS(0).Y, Y1)
                PTS(2).Y = PTS(1).Y
                PTS(3).Y = PTS(0).Y
            End If
            ' This call closes whichever outline was built above, the column with its name box or
            ' the side panel.
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
        End Sub

        ''' <summary>
        ''' Outlines the groundwater line on one side of the wall, with a level marker at its
        ''' midpoint. The left side uses MyWT.Z and the right side uses MyWT.Zexc.
        ''' </summary>
        Public Sub GenerateFromGroundWaterTable(ByRef g As Graphics, MyWT As GroundWaterStageData, ByRef MyST As Stage, MyStage As Integer,
                                              ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef myWL As WallInstance, ByRef UseCustomXLIMs As Boolean, ByRef XcL1 As Double, ByRef XcR1 As Double,
                                              ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath, ByRef DrawRightSide As Boolean, ByRef Windex As Integer, ByRef DS As DesignSection)
            'This function is redefined INSIDE the detection path. Cuz it needs the MyG and Myn of the specific stage that is shown.
            'When the user clicks on Object Manager, an OBJECT is selected (the ACTIVESTAGE)
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim X0 As Double
            Dim Y0 As Double
            Dim X1, X0i, X1i, Y1, Y2 As Integer
            Dim WIDTH As Integer = 8
            Dim HEIGHT As Integer = 20
            Dim HTri As Integer = 8
            Dim MyPenWT As New Pen(Color.DimGray)
            Dim MySBWL As New SolidBrush(Color.LightBlue)

            Dim Mul2 As Integer
            Dim Y00 As Double
            ' Mul is fixed at 1 and X00 at Xmin, so this method ignores reversed X axes. Y is
            ' computed directly as Ymax minus the level.
            Dim Mul As Integer = 1
            Dim X00 As Double = MyG.Xmin
            Mul2 = -1
            Y00 = MyG.Ymax
            MyPenWT.Width = 1
            MyPenWT.Color = Color.Blue

            ' PTS is sized to 11 points before any branch because GenerateFromWaterMark fills
            ' slots 1-4 and 7-9. When the level is outside the project's Top-Bottom range, every
            ' point keeps its default zero value.
            ReDim PTS(10)
            If DrawRightSide = False Then
                ' X0i comes out as Xo, since (Xmin - X00) is 0. The line runs from there to the
                ' wall's X.
                X0i = CInt(Xo + (MyG.Xmin - X00) * Mul * SCLx)
                X1i = CInt(Xo + (myWL.X - MyG.Xmin) * Mul * SCLx)
                DP.ActualX = MyG.Xmin
                ' Custom limits replace the left end with XcL1. ActualX then records XcL1 instead
                ' of Xmin.
                If UseCustomXLIMs = True Then
                    X0i = CInt(Xo + (XcL1 - X00) * Mul * SCLx)
                    X1i = CInt(Xo + (myWL.X - X00) * Mul * SCLx)
                    DP.ActualX = XcL1
                End If
                Y0 = CInt(Yo + (MyG.Ymax - MyWT.Z) * SCLy)
                Y1 = Y0
                DP.ActualY = MyWT.Z
                ' The outline is filled only when the level lies within MyI.Top to MyI.Bottom. The
                ' handle below is set even when it is not.
                If Not (MyWT.Z > MyI.Top Or MyWT.Z < MyI.Bottom) Then
                    ' The marker is centred on the midpoint of the line; both Y values are equal,
                    ' so the marker sits on the line itself.
                    GenerateFromWaterMark(g, CInt((X0i + X1i) / 2), CInt((Y0 + Y1) / 2))
                    PTS(0).X = X0i
                    PTS(0).Y = Y0 - 1       '(1)
                    PTS(5).Y = Y0 - 1
                    PTS(5).X = X1i          '(5)
                    PTS(6).X = X1i
                    PTS(6).Y = Y0 + 1       '(6)
                    PTS(10).X = X0i
                    PTS(10).Y = Y0 + 1
                End If
                DP.Handle.X = X0i
                DP.Handle.Y = Y0
            Else
                ' The right-side line starts at the wall's right face, X + W().
                X0i = CInt(Xo + (myWL.X + myWL.W() - MyG.Xmin) * SCLx)
                Y0 = CInt(Yo + (MyG.Ymax - MyWT.Zexc) * SCLy)
                ' Without a right wall, or for the wall with Windex 1, the line extends to Xmax.
                ' For Windex 0 with a right wall, it stops at the X of the wall in Staging(1). Any
                ' other Windex with a right wall leaves X1i at 0.
                If DS.UseRightWall = False Or Windex = 1 Then       'RIGHT TRUE
                    X1i = CInt(Xo + (MyG.Xmax - MyG.Xmin) * Mul * SCLx)
                Else
                    If Windex = 0 And DS.UseRightWall = True Then
                        X1i = CInt(Xo + (DS.Staging(1).MyWall.X - MyG.Xmin) * Mul * SCLx)
                    End If
                End If
                DP.ActualX = myWL.X + myWL.W()
                ' With custom limits, the line's right end becomes XcR1, and ActualX records XcR1.
                If UseCustomXLIMs = True Then
                    X0i = CInt(Xo + (myWL.X + myWL.W() - X00) * Mul * SCLx)
                    X1i = CInt(Xo + (XcR1 - X00) * Mul * SCLx)
                    DP.ActualX = XcR1
                End If
                Y0 = CInt(Yo + (MyG.Ymax - MyWT.Zexc) * SCLy)
                Y1 = Y0
                DP.ActualY = MyWT.Zexc
                If Not (MyWT.Zexc > MyI.Top Or MyWT.Zexc < MyI.Bottom) Then
                    GenerateFromWaterMark(g, CInt((X0i + X1i) / 2), CInt((Y0 + Y1) / 2))
                    PTS(0).X = X0i
                    PTS(0).Y = Y0 - 1       '(1)
                    PTS(5).Y = Y0 - 1
                    PTS(5).X = X1i          '(5)
                    PTS(6).X = X1i
                    PTS(6).Y = Y0 + 1       '(6)
                    PTS(10).X = X0i
                    PTS(10).Y = Y0 + 1

                    ' On this side the handle is set only when the level is within range;
                    ' otherwise DP.Handle keeps its earlier value.
                    DP.Handle.X = X0i
                    DP.Handle.Y = Y0
                End If
            End If
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
            MyPenWT.Dispose()
            MySBWL.Dispose()
        End Sub
        ''' <summary>
        ''' Writes the level marker into slots 1-4 and 7-9 of PTS, which must already hold at least
        ''' 10 points. Example: with MyX=150 and WIDTH 20, H 4, the slots become (149,Y-1),
        ''' (140,Y-14), (160,Y-14), (151,Y-1) above the line, and (164,Y+1), (150,Y+7), (136,Y+1)
        ''' below it.
        ''' </summary>
        Public Sub GenerateFromWaterMark(ByRef g As Graphics, MyX As Integer, MyY As Integer)
            Dim XA, XB, YA, YB, YC As Integer
            Dim PEN1 As New Pen(Color.Blue)
            Dim BR1 As New SolidBrush(Color.LightBlue)
            Dim WIDTH As Integer = 20
            Dim H As Integer = 4
            XA = CInt(MyX - WIDTH / 2)
            XB = CInt(MyX + WIDTH / 2)
            YA = CInt(MyY - WIDTH / 2 - H)
            YB = YA
            YC = CInt(MyY - H)
            PTS(1).X = MyX - 1
            PTS(2).X = XA
            PTS(3).X = XB
            PTS(4).X = MyX + 1
            PTS(1).Y = MyY - 1
            PTS(2).Y = YA
            PTS(3).Y = YA
            PTS(4).Y = MyY - 1
            ' The lower points form a downward bump 7 px deep, placed between slot 6 (right,
            ' below) and slot 10 (left, below) of the caller's outline.
            PTS(7).X = PTS(3).X + H
            PTS(8).X = MyX
            PTS(9).X = PTS(2).X - H
            PTS(7).Y = MyY + 1
            PTS(8).Y = MyY + 7
            PTS(9).Y = MyY + 1
            PEN1.Dispose()
            BR1.Dispose()
        End Sub
        Public Sub GenerateFromGroundWaterSurface(ByRef g As Graphics, MyWT As GroundWaterStageData, MyStage As Integer,
                                                  ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Integer, ByRef Yo As Integer,
                                                  ByRef DP As DetectionPath, ByRef nDES As Integer, ByRef P3 As Project3D_Deep)
            ' Delegates to the custom surface's own GenerateDetectionPaths, passing the first
            ' water settings entry of design section nDES.
            MyWT.CustomSurface.GenerateDetectionPaths(Xo, Yo, MyG, DP, P3.DesignSections(nDES).WaterSettings(0), nDES, g)
        End Sub
        Public Sub GenerateFromSurfaceLine(ByRef g As Graphics, MySL As SurfaceLine, MyStage As Integer,
                                                  ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Integer, ByRef Yo As Integer,
                                                  ByRef DP As DetectionPath, ByRef nDES As Integer, ByRef MyD As DataSeriesSettings)
            ' Delegates to the surface line's own GenerateDetectionPaths, with the same origin,
            ' graph settings and DP.
            MySL.GenerateDetectionPaths(Xo, Yo, MyG, DP, MyD, nDES, g)
        End Sub
        ''' <summary>
        ''' Outlines a footing as a column standing on a slab, plus a box over the name and load
        ''' labels when they are shown.
        ''' </summary>
        Public Sub GenerateFromFooting(ByRef g As Graphics, ByRef SCLx As Double, ByRef SCLy As Double, ByRef F As Footing,
                                                 ByRef MyG As GraphSetting, MyN As Integer, ByRef MyI As ProjectInformation,
                                                 ByRef DRAW_NAME As Boolean, ByRef DRAW_LOAD As Boolean,
                                                 ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath,
                                                 ByRef Xwall As Double, ByRef Ywall As Double, ByRef THETAdeg As Double)
            Dim MyPen As New Pen(Color.Black)               'set the black pen as default (1)
            MyPen.Width = 1
            Dim X0, Y0, Y1, Y2, X1, X2, W1, H1, H2 As Integer
            Dim myFont1 As New Font("Arial", 8, FontStyle.Regular)
            Dim XL1, YT1, YT2, YB2, W2, H3 As Integer
            Dim WIDTH As Integer
            Dim sName As String = ""
            Dim sLoad As String = ""
            ' Reset comes first so that a footing outside the zone exits with an empty GRP, rather
            ' than keeping the previous path.
            GRP.Reset()

            Dim LEN_LOAD As Integer
            Dim TXTsize As SizeF
            Dim Xtol As Double = 15             '(2) X tolerance when using graphic units
            ' The zone tolerance is 15 for graphic units, and 5 for any unit system ranked above
            ' Graphic.
            If MyI.UnitSystem > unit_system.Graphic Then Xtol = 5
            If F.IsWithinZone(Xwall, Ywall, THETAdeg, Xtol, Xtol) = False Then
                MyPen.Dispose()
                myFont1.Dispose()
                Exit Sub
            End If

            If DRAW_NAME = True Then
                Try
                    ' The name label gets a "(3D)" suffix. LEN_LOAD holds its pixel width, or the
                    ' larger of the name and load widths when both are shown.
                    sName = F.Name & "(3D)"
                    LEN_LOAD = g.MeasureString(sName, myFont1).ToSize.Width
                Catch ex As Exception
                End Try
            End If


            If DRAW_LOAD = True Then
                Try
                    ' The load shown is the value for stage MyN, rounded to 2 decimals and
                    ' followed by the force unit.
                    sLoad = Math.Round(F.P(MyN), 2)
                    sLoad = sLoad & " " & MyI.UnitF
                    LEN_LOAD = Math.Max(LEN_LOAD, g.MeasureString(sLoad, myFont1).ToSize.Width)
                Catch ex As Exception
                End Try
            End If
            Dim ACTUAL_DISPLACEMENT As Double
            Dim X_CENTER As Integer
            ' This is the footing's width projected on the section at the angle F.THETA +
            ' THETAdeg. For Bx=2, By=1, an angle of 0 gives 2, and an angle of 90 gives about 1.
            Dim MYdisWIDTH As Double = Math.Abs(F.Bx * Math.Cos((F.THETA + THETAdeg) * Math.PI / 180)) + Math.Abs(F.By * Math.Sin((F.THETA + THETAdeg) * Math.PI / 180))
            Dim X0A As Double = F.x
            ' For a nonzero angle, the footing's x is transformed relative to the wall point
            ' (Xwall, Ywall) before it is mapped to pixels.
            If THETAdeg <> 0.0# Then
                Dim MyX(0 To 0) As Double
                Dim MyY(0 To 0) As Double
                MyX(0) = F.x
                MyY(0) = F.y
                Mod_Math.TransformCoordinatesXref(MyX, MyY, Xwall, Ywall, THETAdeg, False)
                X0A = MyX(0)
            End If
            WIDTH = 4
            ' The column is 20% of the projected width, at least 4 px. A width of 2 at SCLx 20
            ' gives 8 px.
            WIDTH = Math.Max(WIDTH, 0.2 * MYdisWIDTH * SCLx)
            X_CENTER = CInt(Xo + (X0A - MyG.Xmin) * SCLx)
            X0 = CInt(X_CENTER - WIDTH / 2)
            ' Y2 is the column top at Z + T + L, and Y0 the slab top at Z + T. Both use stage
            ' MyN's Z.
            Y2 = CInt(Yo + (MyG.Ymax - (F.Z(MyN) + F.T + F.L)) * SCLy)
            H2 = CInt(F.L * SCLy)

            Y1 = Y2
            Y0 = CInt(Yo + (MyG.Ymax - (F.Z(MyN) + F.T)) * SCLy)
            XL1 = CInt(X_CENTER - 0.5 * MYdisWIDTH * SCLx)
            W1 = CInt(MYdisWIDTH * SCLx)
            W1 = Math.Max(W1, 5)
            ' The slab is drawn at least 5 px thick, so YB2 sits at least 5 px below Y0.
            H1 = CInt(Math.Max(F.T * SCLy, 5))
            YB2 = CInt(Y0 + H1)
            X2 = CInt(X_CENTER + 0.5 * MYdisWIDTH * SCLx)
            Y1 = Y2
            ' The label box rises above the column top by 8 px for the load, 16 px for the name,
            ' or 24 px for both.
            If DRAW_LOAD Then
                TXTsize = g.MeasureString(sLoad, myFont1)
                Y1 = Y1 - 8
            End If
            If DRAW_NAME Then
                TXTsize = g.MeasureString(sName, myFont1)
                Y1 = Y1 - 16
            End If
            ' The handle is the bottom centre of the slab. ActualY is the footing's Z for stage
            ' MyN.
            DP.ActualX = X0A
            DP.ActualY = F.Z(MyN)
            DP.Handle.X = X_CENTER
            DP.Handle.Y = YB2
            ReDim PTS(7)
            ' The outline climbs the column's left side, runs out along the slab top to XL1,
            ' around the slab bottom to X2, back in to the column's right side, and up to Y2.
            PTS(0).X = X0
            PTS(1).X = X0
            PTS(2).X = XL1
            PTS(3).X = XL1
            PTS(4).X = X2
            PTS(5).X = X2
            PTS(6).X = X0 + WIDTH
            PTS(7).X = PTS(6).X

            PTS(0).Y = Y2
            PTS(1).Y = Y0
            PTS(2).Y = Y0
            PTS(3).Y = YB2
            PTS(4).Y = YB2
            PTS(5).Y = Y0
            PTS(6).Y = Y0
            PTS(7).Y = Y2
            If DRAW_LOAD = True Or DRAW_NAME = True Then
                ReDim Preserve PTS(11)
                ' The label box is LEN_LOAD + 6 px wide, centred on the column. It rises from the
                ' column top to Y1 before CloseFigure joins it back to PTS(0).
                PTS(8).X = CInt(X_CENTER + 0.5 * LEN_LOAD + 3)
                PTS(9).X = PTS(8).X
                PTS(10).X = CInt(X_CENTER - 0.5 * LEN_LOAD - 3)
                PTS(11).X = PTS(10).X
                PTS(8).Y = PTS(7).Y
                PTS(9).Y = Y1           'value at bottom of (8)
                PTS(10).Y = PTS(9).Y
                PTS(11).Y = PTS(8).Y
            End If
            GRP.AddLines(PTS)
            GRP.CloseFigure()
            MyPen.Dispose()
            myFont1.Dispose()

        End Sub
    End Class
End Module
End Namespace
