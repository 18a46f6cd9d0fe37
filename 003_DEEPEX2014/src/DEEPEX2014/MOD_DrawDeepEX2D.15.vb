' Draws the selected result graphs for one wall at stage MyN onto a Graphics surface. First
' SetGraphDataSettings and SetGraphLIMS fill the series settings and limits, the axis options are
' fixed, the scales are computed and the axes are drawn. Then each graph code in GRI.IncludedGR is
' turned into value/elevation arrays that go to DrawDataSeries, and also to
' DrawDataSeries_ChangeVals when Show_MinMax is set. The legend is drawn last. Exceptions after
' the arrays are sized are caught and ignored, so a failure leaves the graph partly drawn with no
' error shown.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports DxfLib
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports OpenTK.Mathematics
Imports DeepEx2.FilterPkgComputed
Imports DeepEx2.MOD_Fences
Imports DeepEx2.MODgraphs.SoilLibrary
Imports System.Runtime.ConstrainedExecution
Imports System.Windows.Forms.VisualStyles
Imports System.CodeDom
Imports DeepEx2.MOD_DXF


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    ' *****************************************************************
    ' Different classes for drawing
    ' *****************************************************************
    Partial Public Class DrawDeepEX2D

        '***************************************************************************************************************
        ' draws one or more graphs, results of Deep. Ex computations
        '
        '***************************************************************************************************************
        Public Shared Sub Draw_ResultGraph(ByRef g As System.Drawing.Graphics, ByRef MyW As MOD_WallResults.WallResults, ByVal MyN As Integer, _
                                           ByRef GRI As MOD_Reports.Graph_I, _
                                           ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal MyWidth As Integer, ByVal MyHeight As Integer, _
                                           ByRef Xsp As Integer, ByRef Ysp As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                           ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Loop index over the included graphs; it is still 0 when passed to
            ' SetGraphDataSettings, before the drawing loop sets it.
            Dim s As Integer
            Dim MyGS As MODgraphs.GraphSetting = New MODgraphs.GraphSetting()
            ' Across all cases, the first array passed to DrawDataSeries holds the result value
            ' and the second holds the elevation RES.EL. x/y are used in some cases and y1/x1 in
            ' others, so the names do not say which axis they feed.
            Dim y(), x() As Double
            Dim x1() As Double
            Dim y1() As Double

            ' MyXo is ByVal, so this 50-pixel shift only moves this drawing and does not reach the
            ' caller.
            MyXo = MyXo + 50

            ' One entry per node, indices 0 to Nd. For example, Nd = 3 gives indices 0..3 for the
            ' node-based graphs (cases 3, 4 and 6).
            ReDim x(MyW.Nd())
            ReDim y(MyW.Nd())
            ReDim x1(2 * MyW.Nd() + 2)
            ReDim y1(2 * MyW.Nd() + 2)

            Dim e As Integer
            Dim j As Integer
            Dim NumLines As Integer
            ' DS1 is sized from this bound so that DS1(s) lines up with GRI.IncludedGR(s): one
            ' settings entry for each included graph.
            NumLines = GRI.IncludedGR.GetUpperBound(0)
            Try

                ' ---------------------------------------
                Dim DS1(NumLines) As MODgraphs.DataSeriesSettings
                SetGraphDataSettings(s, DS1, MyN, GRI, DS)
                ' Runs before the axis options and scales are set, so the limits and titles it
                ' stores in MyGS are used by SetDrawingScales and DrawGraphAxes.
                SetGraphLIMS(MyW, MyN, GRI, MyGS, DS.MyInfo, Winst, P3)
                MyGS.ReverseX = False
                MyGS.ReverseY = True
                MyGS.XaxisPen = New System.Drawing.Pen(Color.Black)
                MyGS.YaxisPen = New System.Drawing.Pen(Color.Black)
                MyGS.XaxisPen.Width = 1.0
                MyGS.YaxisPen.Width = 1.0
                MyGS.LegendLocate = MODgraphs.LegendPosition.NoDraw
                MyGS.UseAutoScale = True
                MyGS.UseAutoScaleX = True
                MyGS.UseAutoScaleY = True
                MyGS.UseMinorTickX = True
                MyGS.UseMajorTickY = True
                ' ---------------------------------------
                MODgraphs.SetDrawingScales(MyGS, MyWidth, MyHeight, Xsp, Ysp)
                ' ---------------------------------------
                MyGS.Xtitle = MyGS.Xtitle + " for wall: " + Winst.Name
                MODgraphs.DrawGraphAxes(g, MyXo, MyYo, MyGS, MyFontTitle, MyFont)
                For s = 0 To GRI.IncludedGR.GetUpperBound(0)
                    Select Case GRI.IncludedGR(s)
                        Case 0
                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)

                                ' Left side: the SpLI/SpLJ reaction plus WpresL is negated, so
                                ' left-side results plot on the negative side and right-side
                                ' results on the positive side of the same graph.
                                y1(j) = -System.Math.Round(MyW.SpLI(e).R(MyN) + MyW.WpresL(e, MyN), 3)
                                x1(j) = MyW.RES.EL(e)

                                y1(j + 1) = -System.Math.Round(MyW.SpLJ(e).R(MyN) + MyW.WpresL(e, MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)

                            Next

                            ' The left series is drawn before the arrays are reused, because the
                            ' next loop overwrites y1 and x1 for the right side.
                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If

                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)


                                ' Right side: the SpRI/SpRJ reaction plus WpresR is kept positive,
                                ' mirroring the left-side sign above.
                                y1(j) = System.Math.Round(MyW.SpRI(e).R(MyN) + MyW.WpresR(e, MyN), 3)
                                x1(j) = MyW.RES.EL(e)

                                y1(j + 1) = System.Math.Round(MyW.SpRJ(e).R(MyN) + MyW.WpresR(e, MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If

                        Case 1
                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)

                                ' Same left/right layout as case 0, but with the reaction only and
                                ' no water-pressure term.
                                y1(j) = -System.Math.Round(MyW.SpLI(e).R(MyN), 3)
                                x1(j) = MyW.RES.EL(e)

                                y1(j + 1) = -System.Math.Round(MyW.SpLJ(e).R(MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If

                            ' --------------------------------------------------------------------------------------------------------------------------
                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)


                                ' Right-side reaction without WpresR, positive sign.
                                y1(j) = System.Math.Round(MyW.SpRI(e).R(MyN), 3)
                                x1(j) = MyW.RES.EL(e)

                                y1(j + 1) = System.Math.Round(MyW.SpRJ(e).R(MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)


                            Next


                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If



                        Case 2

                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)


                                ' QpresI and QpresJ are negated and drawn as a single series, with
                                ' no right-side pass.
                                y1(j) = -System.Math.Round(MyW.QpresI(e, MyN), 3)
                                x1(j) = MyW.RES.EL(e)

                                y1(j + 1) = -System.Math.Round(MyW.QpresJ(e, MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If

                            ' -----------------------------------
                        Case 3

                            For j = 0 To MyW.Nd() Step 1
                                e = j


                                ' One value per node: WpresL is negated for the left side, and
                                ' WpresR is drawn as a second positive series below.
                                x(j) = -System.Math.Round(MyW.WpresL(e, MyN), 3)
                                y(j) = MyW.RES.EL(e)


                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), 3, MyFont)
                            End If

                            For j = 0 To MyW.Nd() Step 1
                                e = j

                                ' Reuses x and y after the left series has been drawn, with WpresR
                                ' kept positive.
                                x(j) = System.Math.Round(MyW.WpresR(e, MyN), 3)
                                y(j) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), MyFont)
                            ' ----------------------------------------------------------------------------------
                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), 3, MyFont)
                            End If
                        Case 4

                            For j = 0 To MyW.Nd() Step 1
                                e = j

                                ' RES.M is divided by MyW.S, rounded to 2 decimals and negated.
                                ' Unlike the shear graph in case 5, this is drawn as a single
                                ' series.
                                x(j) = -System.Math.Round(MyW.RES.M(e, MyN) / MyW.S, 2)
                                y(j) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), 1, MyFont)
                            End If

                        Case 5


                            ' This loop stops at e = Nd - 1. With Nd = 3, j = 0, 2, 4 fills slots
                            ' 0..5, and slot 6 is set after the loop from node Nd.
                            For j = 0 To 2 * MyW.Nd() - 2 Step 2

                                e = CInt(j / 2)


                                ' RES.VI and RES.VJ are divided by MyW.S and rounded to 3
                                ' decimals, with no sign change.
                                y1(j) = System.Math.Round(MyW.RES.VI(e, MyN) / MyW.S, 3)
                                x1(j) = MyW.RES.EL(e)


                                y1(j + 1) = System.Math.Round(MyW.RES.VJ(e, MyN) / MyW.S, 3)
                                x1(j + 1) = MyW.RES.EL(e)
                            Next

                            ' Closes the series at the last node, using only the J-end value:
                            ' x1(2*Nd) = EL(Nd) and y1(2*Nd) = VJ(Nd)/S.
                            x1(2 * MyW.Nd()) = MyW.RES.EL(MyW.Nd())
                            y1(2 * MyW.Nd()) = System.Math.Round(MyW.RES.VJ(MyW.Nd(), MyN) / MyW.S, 3)


                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)


                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 1, MyFont)
                            End If

                        Case 6

                            For j = 0 To MyW.Nd() Step 1
                                e = j

                                ' dx is taken per node, rounded to 2 decimals and kept positive,
                                ' as a single series.
                                x(j) = System.Math.Round(MyW.dx(e, MyN), 2)
                                y(j) = MyW.RES.EL(e)

                            Next

                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, x, y, MyW.Nd(), 2, MyFont)
                            End If

                        Case 7

                            For j = 0 To 2 * MyW.Nd() Step 2
                                e = CInt(j / 2)

                                ' Same I/J layout as case 2, with EQI and EQJ negated.
                                y1(j) = -System.Math.Round(MyW.EQI(e, MyN), 3)
                                x1(j) = MyW.RES.EL(e)


                                y1(j + 1) = -System.Math.Round(MyW.EQJ(e, MyN), 3)
                                x1(j + 1) = MyW.RES.EL(e)

                            Next


                            MODgraphs.DrawDataSeries(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), MyFont)

                            If Show_MinMax Then
                                MODgraphs.DrawDataSeries_ChangeVals(g, MyXo, MyYo, DS1(s), MyGS, y1, x1, 2 * MyW.Nd(), 3, MyFont)
                            End If

                    End Select


                Next s
                ' -----------------
                Try
                    ' Has its own Try so that a legend failure is ignored on its own after all
                    ' series have been drawn. The width passed excludes the Xsp margin.
                    MODgraphs.DrawLegend(g, MyXo, MyYo, MyGS, DS1, MyWidth - Xsp, MyHeight)

                Catch ex As Exception
                End Try
                ' -------------------------------------------

            Catch ex As Exception

            End Try

        End Sub

    End Class

End Module
End Namespace
