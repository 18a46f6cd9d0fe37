' Builds report output for wall analysis results. GenerateWallResultsEnvelopeTable fills a string
' grid with one column per wall node and one row per local or global envelope quantity, and can
' scale values per unit length. The two PrintStageSketch overloads pass a print page's Graphics on
' to UpdateExcavationStages to draw one stage. FillDataSeriesP maps data points into page pixels
' using the graph's scale and axis-reversal settings, then fills the closed polygon. DrawLeaderP
' draws an arrow-headed leader line and places its label beside the tail. The members share no
' state; each works only on its arguments and the Graphics it is given.
Imports DEEPEX2014.MOD_3D_Project
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
	Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' TableS is reallocated, so the caller gets a new array. Row 0 holds node numbers and row
        ''' 1 holds elevations. Each row from 2 on holds one envelope quantity. Columns 0 and 1 hold
        ''' the label and its unit, and columns from 2 on hold nodes 0 through Nd.
        ''' </summary>
        Public Shared Sub GenerateWallResultsEnvelopeTable(ByRef MyWW As MOD_WallResults.WallResults, ByVal MyN As Integer, ByRef TableS As String(,), ByRef MyI As MODprojectInfo.ProjectInformation, ByVal ReportPerUlB As Boolean, ByVal IncludeLocalEnvelopeB As Boolean, ByVal IncludeGlobalEnvelope As Boolean)


            Dim MyDescription As String
            Dim eL As Integer


            ' Starting at 13 (kept at 13 by the Min with 30) gives rows 0 to 13. That is the two
            ' header rows plus six local and six global rows when both include flags are set.
            Dim row = 13

            Dim column As Integer
            Dim MySolidBrush As New SolidBrush(Color.Black)
            Dim ScaleU As Double = 1
            Dim MyRowIndex As Integer
            Dim UnitL, UnitF As String


            UnitL = MyI.UnitL ' UnitLength
            UnitF = MyI.UnitF '  UnitForce

            ' Per-unit-length reporting divides moments and shears by MyWW.S and appends "/" plus
            ' the length unit. For example, with S = 2 a moment of 100 shows as 50 and its unit
            ' reads UnitM + "/" + UnitL. Displacement rows are never divided.
            If ReportPerUlB Then
                ScaleU = MyWW.S
                UnitL = "/" + UnitL
                UnitF = UnitF + "/" + MyI.UnitL
            Else
                ' Clearing UnitL leaves moment units without a length suffix, and UnitF stays the
                ' plain force unit.
                UnitL = ""
            End If

            row = Math.Min(row, 30)

            ' With Nd = 10 the upper column bound is 12, so columns 2 through 12 hold the 11 nodes
            ' visited by the loop over eL = 0..Nd below.
            column = Int(MyWW.Nd()) + 2
            ReDim TableS(row, column)
            TableS(0, 0) = "Wall"
            TableS(1, 0) = "EL"
            TableS(0, 1) = "Node"
            TableS(1, 1) = "(" + MyI.UnitL + ")"

            Try
                ' Labels are written in the same order as the values in the node loop, and both
                ' start at row 2. A row added, removed or reordered here must change the same way
                ' there, or labels and values will no longer line up.
                MyRowIndex = 2
                If IncludeLocalEnvelopeB Then
                    MyDescription = "Menv(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitM + UnitL
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "Menv(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitM + UnitL
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "Venv(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = UnitF
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "Venv(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = UnitF
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "DXenv(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitD
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "DXenv(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitD
                    MyRowIndex = MyRowIndex + 1

                End If

                ' When local envelopes are off, the global rows start at row 2 instead of row 8.
                If IncludeGlobalEnvelope Then
                    MyDescription = "MenvGlobal(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitM + UnitL
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "MenvGlobal(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitM + UnitL
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "VenvGlobal(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = UnitF
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "VenvGlobal(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = UnitF
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "DXenvGlobal(-)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitD
                    MyRowIndex = MyRowIndex + 1

                    MyDescription = "DXenvGlobal(+)"
                    TableS(MyRowIndex, 0) = MyDescription
                    TableS(MyRowIndex, 1) = MyI.UnitD
                    MyRowIndex = MyRowIndex + 1


                End If

                row = MyRowIndex - 1

            Catch ex As Exception
            End Try

            column = 2
            ' Each node fills one column. A lookup that throws writes "N/A" in a header row or
            ' "N/C" in a value row, so the rest of the table is still filled.
            For eL = 0 To MyWW.Nd()

                Try
                    TableS(0, column) = CStr(eL)
                Catch ex As Exception
                    TableS(0, column) = "N/A"
                End Try

                Try
                    TableS(1, column) = CStr(Math.Round(MyWW.RES.EL(eL), 2))
                Catch ex As Exception
                    TableS(1, column) = "N/A"
                End Try
                ' Each new column restarts at row 2 so its values sit beside the labels written
                ' above.
                MyRowIndex = 2

                If IncludeLocalEnvelopeB Then
                    'Local Envelopes
                    Try
                        ' The (-) moment row shows the negated positive envelope, and the (+) row
                        ' below shows the negated negative envelope. Both are divided by ScaleU
                        ' and rounded to two decimals. For example, MenvP = -12.3456 with ScaleU =
                        ' 1 shows as "12.35".
                        TableS(MyRowIndex, column) = CStr(Math.Round(-MyWW.RES.MenvP(eL) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(-MyWW.RES.MenvN(eL) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        ' Negative shear takes the smaller of the I-end and J-end negative
                        ' envelopes. For example, -4 and -7 give -7.
                        TableS(MyRowIndex, column) = CStr(Math.Round(Math.Min(MyWW.RES.VIenvN(eL), MyWW.RES.VJenvN(eL)) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        ' Positive shear takes the larger of the I-end and J-end positive
                        ' envelopes. For example, 3 and 5 give 5.
                        TableS(MyRowIndex, column) = CStr(Math.Round(Math.Max(MyWW.RES.VIenvP(eL), MyWW.RES.VJenvP(eL)) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        ' Displacement envelopes come from MyWW itself, not from RES. They are
                        ' rounded to MyI.RoundDX decimals and are not divided by ScaleU.
                        TableS(MyRowIndex, column) = CStr(Math.Round(MyWW.DXenvN(eL), MyI.RoundDX))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1


                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(MyWW.DXenvP(eL), MyI.RoundDX))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1
                End If

                If IncludeGlobalEnvelope Then
                    'Global Envelopes

                    Try
                        ' Global rows use the same sign flips, min/max choice between ends,
                        ' scaling and rounding as the local rows above.
                        TableS(MyRowIndex, column) = CStr(Math.Round(-MyWW.RES.MenvPglobal(eL) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(-MyWW.RES.MenvNglobal(eL) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(Math.Min(MyWW.RES.VIenvGlobalN(eL), MyWW.RES.VJenvGlobalN(eL)) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(Math.Max(MyWW.RES.VIenvGlobalP(eL), MyWW.RES.VJenvGlobalP(eL)) / ScaleU, 2))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1

                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(MyWW.DXenvNglobal(eL), MyI.RoundDX))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1


                    Try
                        TableS(MyRowIndex, column) = CStr(Math.Round(MyWW.DXenvPglobal(eL), MyI.RoundDX))
                    Catch ex As Exception
                        TableS(MyRowIndex, column) = "N/C"
                    End Try
                    MyRowIndex = MyRowIndex + 1
                End If

                column = column + 1
            Next
            MySolidBrush.Dispose()


        End Sub

        ''' <summary>
        ''' Prints a stage sketch.
        ''' </summary>
        ''' <param name="MyF">Printing event from forms</param>
        ''' <param name="MyN">Stage Number in the array</param>
        ''' <param name="MyS">Stage </param>
        ''' <param name="MyI">Project settings</param>
        ''' <param name="MyG">Graphing settings</param>
        ''' <param name="Xo">horizontal origin</param>
        ''' <param name="Zo">vertical origin</param>
        ''' <param name="MyWidth">Drawing width</param>
        ''' <param name="MyHeight">Drawing Height</param>
        ''' <param name="Show_Env">Make TRUE to include soil on envelope</param>
        ''' <param name="Fill_Env">Shows soil on envelope</param>
        ''' <param name="DS">Design sections</param>
        ''' <param name="Show_InfoOnSideB">Shows information on sides</param>
        ''' <param name="Show_AssumtionsInBottomB">Shows assumptions</param>
        ''' <param name="MyDrawMyResults">Shows results</param>
        ''' <param name="DSindex">Index of Design Section</param>
        ''' <param name="FontSizeSmall">This is a pass variable</param>
        ''' <param name="FontSizeMed">This is a pass variable</param>
        ''' <param name="FontSizeLarge">This is a pass variable</param>
        ''' <param name="P3">3D project</param>
        ''' 
        Public Shared Sub PrintStageSketch(ByRef MyF As System.Drawing.Printing.PrintPageEventArgs, ByVal MyN As Integer, ByRef MyS As MOD_StageClass.Stage, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Show_Env As Boolean, ByVal Fill_Env As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Show_InfoOnSideB As Boolean, ByVal Show_AssumtionsInBottomB As Boolean, ByRef MyDrawMyResults() As Boolean, ByRef DSindex As Integer, ByRef FontSizeSmall As Single, ByRef FontSizeMed As Single, ByRef FontSizeLarge As Single, ByRef P3 As Project3D_Deep)
            ' Only the page's Graphics is passed on, so printing and any other caller with a
            ' Graphics share one drawing path.
            PrintStageSketch(MyF.Graphics, MyN, MyS, MyI, MyG, Xo, Zo, MyWidth, MyHeight, Show_Env, Fill_Env, DS, Show_InfoOnSideB, Show_AssumtionsInBottomB, MyDrawMyResults, DSindex, FontSizeSmall, FontSizeMed, FontSizeLarge, P3)
        End Sub

        ''' <summary>
        ''' Prints a stage sketch on the given graphics.
        ''' </summary>
        Public Shared Sub PrintStageSketch(ByRef MyF As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyS As MOD_StageClass.Stage, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Show_Env As Boolean, ByVal Fill_Env As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Show_InfoOnSideB As Boolean, ByVal Show_AssumtionsInBottomB As Boolean, ByRef MyDrawMyResults() As Boolean, ByRef DSindex As Integer, ByRef FontSizeSmall As Single, ByRef FontSizeMed As Single, ByRef FontSizeLarge As Single, ByRef P3 As Project3D_Deep)
            '
            Dim myPen As New Pen(Color.Black)
            '
            Dim MyBrush As New SolidBrush(Color.Black)
            '
            '''''''''''''''''''''''''''''''''''''''
            '              CORNER BOX             :
            '                                     :
            ''''''''''''''''''''''''''''''''''''''' 
            Dim QuayX, QuayZ As Single
            Dim Text1 As String
            QuayX = Xo + 70
            QuayZ = Zo + (30)

            'Stage breadcrum number
            Text1 = "Stage : " & MyN

            ' Zo is passed ByRef, so this 20-unit downward shift also changes the caller's
            ' variable. A caller that reuses Zo afterwards sees the shifted value.
            Zo = Zo + 20

            ' The drawing box is passed as right edge Xo + MyWidth, bottom Zo + MyHeight, left
            ' edge Xo + 30 and top Zo, all after the shift. MyN selects the stage.
            UpdateExcavationStages(P3, DS, MyF, Xo + MyWidth, Zo + MyHeight, MyI, MyG, MyN, Xo + 30, Zo, Show_InfoOnSideB, Show_AssumtionsInBottomB, False, MyDrawMyResults, DSindex, FontSizeSmall, FontSizeMed, FontSizeLarge, False, -1, -1)
            myPen.Dispose()
            MyBrush.Dispose()

        End Sub

        ''' <summary>
        ''' Fills a filled polygon.
        ''' </summary>
        ''' <param name="ev">Printing event</param>
        ''' <param name="Xo">Origin on the x coordinate</param>
        ''' <param name="Yo">Origin on the Z coordinate</param>
        ''' <param name="MyD">data settings</param>
        ''' <param name="MyG">graph settings</param>
        ''' <param name="Xval">X values to print</param>
        ''' <param name="Yval">Y values to print</param>
        ''' <param name="nData">Number of data points</param>
        ''' <param name="MyFillColor">used to fill color</param>
        ''' <param name="MyWidth">with of drawing</param>
        ''' <param name="MyHeight"> height of drawing</param>
        Public Shared Sub FillDataSeriesP(ByRef ev As System.Drawing.Printing.PrintPageEventArgs, ByVal Xo As Double, ByVal Yo As Double, ByRef MyD As MODgraphs.DataSeriesSettings, ByRef MyG As MODgraphs.GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData As Integer, ByVal MyFillColor As System.Drawing.Color, ByRef MyWidth As Integer, ByRef MyHeight As Integer)
            ' Pixel coordinates are Integers, so each Double expression below is converted when
            ' assigned.
            Dim x, Y, x1, Y1, xm0, Ym0 As Integer
            Dim myPen As System.Drawing.Pen
            Dim sdx As Double = MyG.ScaleX
            Dim sdy As Double = MyG.ScaleY
            Dim sxd, syd As Integer
            Dim Xmin, Ymin As Double
            Dim MyBrush As New SolidBrush(Color.Black)

            Try
                MyBrush.Color = MyFillColor

                ' Autoscale leaves 40 pixels of horizontal and 50 of vertical margin. For example,
                ' width 440 with X from 0 to 10 gives 40 pixels per unit. A zero range makes the
                ' scale infinite, and the later Integer conversion throws into the catch below.
                If MyG.UseAutoScale Then
                    sdx = (MyWidth - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                    sdy = (MyHeight - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                End If
                '
                If MyG.ReverseX = False Then
                    sxd = 1
                    Xmin = MyG.Xmin
                Else
                    sxd = -1
                    Xmin = MyG.Xmax
                End If
                '
                If MyG.ReverseY = False Then
                    syd = 1
                    Ymin = MyG.Ymin
                Else
                    syd = -1
                    Ymin = MyG.Ymax
                End If

                '
                myPen = MyD.MyPen
                ' The first point is kept in xm0 and Ym0 so the outline can be closed after the
                ' loop.
                x1 = Xo + ((Xval(0) - Xmin) * sxd) * sdx
                Y1 = Yo + ((Yval(0) - Ymin) * syd) * sdy

                xm0 = x1
                Ym0 = Y1

                '
                Dim mit As Integer
                '
                Dim shape1 As New GraphicsPath
                '
                For mit = 1 To nData
                    ' The loop runs up to nData inclusive, so Xval and Yval need nData + 1
                    ' entries. Each segment starts from the previous mapped point.
                    x = Xo + ((Xval(mit) - Xmin) * sxd) * sdx
                    Y = Yo + ((Yval(mit) - Ymin) * syd) * sdy
                    '
                    shape1.AddLine(x1, Y1, x, Y)
                    '
                    x1 = x
                    Y1 = Y

                Next

                ' The closing segment back to the first point makes the path a closed polygon for
                ' FillPath.
                shape1.AddLine(x1, Y1, xm0, Ym0)

                ev.Graphics.FillPath(MyBrush, shape1)
                shape1.Dispose()

            Catch ex As Exception
                ' Any failure shows the full exception text in a message box, and nothing is
                ' filled.
                MsgBox(ex.ToString())
            End Try
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Draws a label leader line.
        ''' </summary>
        ''' <param name="Target">Printing tool</param>
        ''' <param name="x1">Text initial location on x axis</param>
        ''' <param name="y1">Text initial location on y axis</param>
        ''' <param name="MyLength">Lenorth of leader line</param>
        ''' <param name="THETA1">Angle of leader in radians</param>
        ''' <param name="MyTick">Line Length</param>
        ''' <param name="MyOffset">Offset along the main line length</param>
        ''' <param name="MyText">Text to write</param>
        ''' <param name="MyPen">Pen settings</param>
        ''' <param name="MyWidth">Drawing with</param>
        ''' <param name="MyHeight">Drawing height</param>
        ''' 
        Public Shared Sub DrawLeaderP(ByVal Target As System.Drawing.Printing.PrintPageEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByVal MyPen As Pen, ByVal MyWidth As Integer, ByVal MyHeight As Integer)
            ' Coordinates are already page pixels; no graph scaling is applied here.
            Dim MyGraphics As Graphics = Target.Graphics
            Dim x2, y2, x3, y3, x4, y4, x5, y5, xM, yM, xa, ya As Double
            Dim p1, p2, p3, p4, p5, p6 As Point
            Dim TICK2 As Double
            Dim Ploc2s As New PointF(0, 0)
            Dim Ploc2f As New PointF(0, 0)
            Dim LG2 As LinearGradientBrush

            Dim FontSizeS As Integer = 8

            Dim myfont As New Font("Arial", FontSizeS)

            ' Half the tick length is used both as the perpendicular offset and as the backward
            ' step that forms each barb.
            TICK2 = MyTick / 2

            Try

                ' The arrow tip M sits MyOffset back from (x1, y1) along the direction THETA1.
                xM = x1 - MyOffset * Math.Cos(THETA1)
                yM = y1 - MyOffset * Math.Sin(THETA1)

                ' Points 3 and 4 lie TICK2 to either side of M, perpendicular to the line.
                ' Stepping each back by TICK2 along the line (points 2 and 5) gives two barbs at
                ' 45 degrees. For example, with THETA1 = 0 the barbs run from M to (xM - TICK2, yM
                ' - TICK2) and (xM - TICK2, yM + TICK2), and the tail runs left.
                x3 = xM + TICK2 * Math.Cos(Math.PI / 2 - THETA1)
                y3 = yM - TICK2 * Math.Sin(Math.PI / 2 - THETA1)

                x4 = xM - TICK2 * Math.Cos(Math.PI / 2 - THETA1)
                y4 = yM + TICK2 * Math.Sin(Math.PI / 2 - THETA1)

                x2 = x3 - TICK2 * Math.Cos(THETA1)
                y2 = y3 - TICK2 * Math.Sin(THETA1)

                x5 = x4 - TICK2 * Math.Cos(THETA1)
                y5 = y4 - TICK2 * Math.Sin(THETA1)

                '
                ' Lead line1 (or tail) end point
                xa = xM - MyLength * Math.Cos(THETA1)
                ya = yM - MyLength * Math.Sin(THETA1)

                ' Points are rounded to whole pixels for the integer DrawLine overload.
                p1.X = CInt(xM)
                p1.Y = CInt(yM)

                p3.X = CInt(x3)
                p3.Y = CInt(y3)

                p4.X = CInt(x2)
                p4.Y = CInt(y2)

                p5.X = CInt(x4)
                p5.Y = CInt(y4)

                p6.X = CInt(x5)
                p6.Y = CInt(y5)

                p2.X = CInt(xa)
                p2.Y = CInt(ya)

                ' Draw
                MyGraphics.DrawLine(MyPen, p1, p4)
                ' The two lines from the tip to points 4 and 6 form the arrowhead. The next line
                ' draws the tail of length MyLength.
                MyGraphics.DrawLine(MyPen, p1, p6)
                MyGraphics.DrawLine(MyPen, p1, p2)

                Dim xT1, Yt1, xT2, Yt2 As Double


                Dim Ancho, Alto, slope As Double
                ' Text size is estimated at half the font size per character, so a 10-character
                ' label is about 40 wide and 8 high.
                Ancho = 0.5 * FontSizeS * MyText.Length
                Alto = FontSizeS

                'position of the text
                If xM <> xa Then

                    ' The slope is computed only when the x values differ, which avoids dividing
                    ' by zero on a vertical leader.
                    slope = (yM - ya) / (xM - xa)
                    ' For a nearly horizontal leader, the text goes beyond the tail end, on the
                    ' side away from the tip, with a gap of MyTick. It is roughly centred on the
                    ' tail's height.
                    If slope < 0.1 And slope > -0.1 Then

                        If xM > xa Then
                            xT1 = xa - MyTick - Ancho
                            Yt1 = ya - Alto / 2
                            xT2 = xa + Ancho
                            Yt2 = ya + Alto * 2
                        Else
                            xT1 = xa + MyTick
                            Yt1 = ya - Alto / 2
                            xT2 = xa + Ancho
                            Yt2 = ya + Alto * 2


                        End If

                    End If

                    ' Steeper leaders centre the text on the tail, TICK2 plus one text height
                    ' above it, or TICK2 below it when the tail lies below the tip.
                    If Math.Abs(slope) >= 0.1 Then

                        If yM >= ya Then

                            xT1 = xa - Ancho / 2
                            Yt1 = ya - TICK2 - Alto
                            xT2 = xT1 + Ancho
                            Yt2 = Alto * 2

                        Else


                            xT1 = xa - Ancho / 2
                            Yt1 = ya + TICK2
                            xT2 = xT1 + Ancho
                            Yt2 = Alto * 2

                        End If


                    End If

                End If

                ' A leader that is vertical to two decimals gets the same centred placement as a
                ' steep one. This covers the exact-vertical case, where no slope was computed.
                If Math.Round(xM, 2) = Math.Round(xa, 2) Then

                    If yM >= ya Then

                        xT1 = xa - Ancho / 2
                        Yt1 = ya - TICK2 - Alto
                        xT2 = xT1 + Ancho
                        Yt2 = Alto * 2

                    Else


                        xT1 = xa - Ancho / 2
                        Yt1 = ya + TICK2
                        xT2 = xT1 + Ancho
                        Yt2 = Alto * 2

                    End If

                End If

                ' The two points only define the gradient brush's direction; the text itself is
                ' anchored at the first point.
                Ploc2s.X = CSng(xT1)
                Ploc2s.Y = CSng(Yt1)

                Ploc2f.X = CSng(xT2)
                Ploc2f.Y = CSng(Yt2)

                ' Start and end colours are both the pen colour, so the label is drawn in a single
                ' colour. Any exception raised inside the Try stops drawing at that step and is
                ' ignored.
                LG2 = New LinearGradientBrush(Ploc2s, Ploc2f, MyPen.Color, MyPen.Color)
                Target.Graphics.DrawString(MyText, myfont, LG2, New PointF(CSng(xT1), CSng(Yt1)))
                LG2.Dispose()

            Catch ex2 As Exception
            End Try
            ' The font is disposed outside the Try, so it is released even when drawing fails.
            myfont.Dispose()

        End Sub

    End Class
End Module

End Namespace
