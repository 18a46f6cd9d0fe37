' Draws utility network line segments with GDI+, both in plan and in a longitudinal section view.
' World coordinates become pixels as xo + (x - Xmin) * ScaleX and yo + (Ymax - y) * ScaleY, so the
' screen y axis is flipped. Entry points walk the networks (either all of them or only the visible
' index lists) and hand each segment to a routine that builds one quadrilateral per pair of
' consecutive line points for each section. Every drawn quad is appended to the segment's
' GraphicsPath (MyDP.GRP in plan, MyDPsection.GRP in section), and that path is reset at the start
' of each segment's draw. When calc items are shown, each perimeter is coloured by its stage state
' for stage MyN, and active bolts are drawn last, on top.
Namespace DEEPEX2014
Module MOD_DrawUtilityLines
    ''' <summary>
    ''' Keeps the RGB of C and replaces its alpha with TransParentLevel, rounded by CInt. With 150
    ''' and pure red the result is ARGB(150,255,0,0). Color.FromArgb throws if the level rounds to a
    ''' value outside 0..255.
    ''' </summary>
    Public Function GetTransparentColor(ByRef TransParentLevel As Double, ByRef C As Color) As Color
        Return Color.FromArgb(CInt(TransParentLevel), CInt(C.R), CInt(C.G), CInt(C.B))
    End Function
    Public Class DrawUtilityLinesPlan
        ''' <summary>
        ''' MyB is declared Nothing and never assigned, so DrawUtilityPlan always takes its
        ''' per-segment branch and tints each segment with that segment's own colour.
        ''' </summary>
        Public Shared Sub DrawUtilityPlans(ByRef g As Graphics, ByRef UL As List(Of UtilityNetwork), ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyN As Integer)
            Dim MyB As SolidBrush = Nothing
            For Each U As UtilityNetwork In UL
                DrawUtilityPlan(g, U, MyG, xo, yo, MyB, MyN)
            Next
        End Sub
        ''' <summary>
        ''' VisibleItems pairs a network index (IndexBase into UL) with per-segment index lists, so
        ''' only the listed networks, segments and points are drawn.
        ''' </summary>
        Public Shared Sub DrawUtilityPlansWithVisible(ByRef g As Graphics, ByRef UL As List(Of UtilityNetwork), ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyN As Integer, ByRef VisibleItems As List(Of TripleDetectionList), OptShowCalcItems As Boolean)
            Dim MyB As SolidBrush = Nothing
            ' A missing visibility list draws nothing; it is not treated as "show everything".
            If VisibleItems Is Nothing Then Exit Sub
            For Each T As TripleDetectionList In VisibleItems
                ' T.IndexBase must be a valid index into UL, or the indexer throws.
                Dim U As UtilityNetwork = UL(T.IndexBase)
                DrawUtilityPlanWithVisibleList(g, U, MyG, xo, yo, MyB, MyN, T.Items, OptShowCalcItems)
            Next
        End Sub
        ''' <summary>
        ''' A caller-supplied brush is shared by every segment. Without one, each segment gets a
        ''' temporary brush of its own colour at alpha 150.
        ''' </summary>
        Public Shared Sub DrawUtilityPlan(ByRef g As Graphics, ByRef U As UtilityNetwork, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer)
            If MyB IsNot Nothing Then
                For Each IT As ItemLineSegment In U.Items
                    DrawUtilityLinePlan(g, IT, MyG, xo, yo, MyB, MyN)
                Next
            Else
                For Each IT As ItemLineSegment In U.Items
                    Dim ccc As Color = GetTransparentColor(150, IT.MyColor)
                    Dim MyB1 As New SolidBrush(ccc)
                    DrawUtilityLinePlan(g, IT, MyG, xo, yo, MyB1, MyN)
                    ' The brush is created and disposed per segment, so no GDI handle outlives the
                    ' iteration.
                    MyB1.Dispose()
                Next
            End If
        End Sub
        ''' <summary>
        ''' In the plain mode the brush choice matches DrawUtilityPlan. In calc-item mode, segments
        ''' that have calc items go to the staged routine; the rest always get a fresh per-segment
        ''' brush, even when MyB is supplied.
        ''' </summary>
        Public Shared Sub DrawUtilityPlanWithVisibleList(ByRef g As Graphics, ByRef U As UtilityNetwork, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer, ByRef VisibleItms As List(Of ItemDetectList), OptShowCalcItems As Boolean)
            If Not OptShowCalcItems Then
                If MyB IsNot Nothing Then
                    For Each I As ItemDetectList In VisibleItms
                        ' I.IndexBase selects the segment within U.Items, and I.Items carries the
                        ' point indices handed to the point-level routine.
                        Dim IT As ItemLineSegment = U.Items(I.IndexBase)
                        DrawUtilityLinePlanWithVisiblePTS(g, IT, MyG, xo, yo, MyB, MyN, I.Items)
                    Next
                Else
                    For Each I As ItemDetectList In VisibleItms
                        Dim IT As ItemLineSegment = U.Items(I.IndexBase)
                        Dim ccc As Color = GetTransparentColor(150, IT.MyColor)
                        Dim MyB1 As New SolidBrush(ccc)
                        DrawUtilityLinePlanWithVisiblePTS(g, IT, MyG, xo, yo, MyB1, MyN, I.Items)
                        MyB1.Dispose()
                    Next
                End If

            Else
                For Each I As ItemDetectList In VisibleItms
                    Dim IT As ItemLineSegment = U.Items(I.IndexBase)
                    ' The staged routine needs at least one calc item to map point indices onto,
                    ' so an empty CalcItems list falls back to the ordinary plan drawing.
                    If IT.CalcItems.Count > 0 Then
                        DrawUtilityLinePlanWithVisiblePTS_CALCITEMS(g, IT, MyG, xo, yo, MyB, MyN, I.Items)
                    Else
                        Dim ccc As Color = GetTransparentColor(150, IT.MyColor)
                        Dim MyB1 As New SolidBrush(ccc)
                        DrawUtilityLinePlanWithVisiblePTS(g, IT, MyG, xo, yo, MyB1, MyN, I.Items)
                        MyB1.Dispose()
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Draws every span between consecutive line points of segment U. For each section index, a
        ''' quad is built from the outer perimeter's x-extreme points at both ends, filled when
        ''' active or dashed when inactive, and collected into U.MyDP.GRP.
        ''' </summary>
        Public Shared Sub DrawUtilityLinePlan(ByRef g As Graphics, ByRef U As ItemLineSegment, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer)
            Dim MyPEN As New Pen(Color.Black)
            Dim MyPENno As New Pen(Color.Black)
            MyPENno.DashStyle = Drawing2D.DashStyle.Dash
            ' Connector lines between perimeter points are drawn only when ScaleX exceeds this
            ' many pixels per unit: 3 by default, or 0.5 when UnitSystem is 1. With ScaleX = 2,
            ' they appear only under UnitSystem 1.
            Dim minpixelsPTsdrawgap As Double = 3
            If Project3D.GeneralInfo.UnitSystem = 1 Then minpixelsPTsdrawgap = 0.5
            ' xmax and ymax are the pixel edges of the world window, used by the cull test below.
            Dim xmax As Integer = CInt(xo + (MyG.ScaleX * (MyG.Xmax - MyG.Xmin)))
            Dim ymax As Integer = CInt(yo + (MyG.ScaleY * (MyG.Ymax - MyG.Ymin)))
            Dim PT(3) As Point
            ' The path is replaced on every call, so it holds only the quads produced by this
            ' draw.
            U.MyDP.GRP = New Drawing2D.GraphicsPath
            Dim ColBrush As New Pen(Color.Yellow, 10)

            For k As Integer = 0 To U.Items.Count - 2

                If IsEven(k) Then
                    ColBrush.Color = Color.Yellow
                Else
                    ColBrush.Color = Color.Green
                End If
                Dim IT As ItemLinePoint = U.Items(k)
                Dim ITnext As ItemLinePoint = U.Items(k + 1)
                ' Example: xo = 10, Xmin = 0, ScaleX = 2 and N1.x = 5 give x = 20. With yo = 10,
                ' Ymax = 100, ScaleY = 2 and N1.y = 90, y = 30.
                Dim x As Integer = CInt(xo + (IT.N1.x - MyG.Xmin) * MyG.ScaleX)
                Dim y As Integer = CInt(yo + (MyG.Ymax - IT.N1.y) * MyG.ScaleY)
                Dim x1 As Integer = CInt(xo + (ITnext.N1.x - MyG.Xmin) * MyG.ScaleX)
                Dim y1 As Integer = CInt(yo + (MyG.Ymax - ITnext.N1.y) * MyG.ScaleY)
                Dim DRAW_This_Line As Boolean = True
                ' A span is skipped only when both node centres lie beyond the same window edge
                ' (left, right, top or bottom). A span crossing the window, or with one end
                ' inside, is still drawn.
                If x < 0 And x1 < 0 Then
                    DRAW_This_Line = False
                Else
                    If x > xmax And x1 > xmax Then DRAW_This_Line = False
                    If y1 < 0 And y < 0 Then
                        DRAW_This_Line = False
                    Else
                        If y > ymax And y1 > ymax Then DRAW_This_Line = False
                    End If
                End If

                If DRAW_This_Line Then
                    ' Sections are paired by index, so ITnext must have at least as many sections
                    ' as IT.
                    For i As Integer = 0 To IT.Sections.Count - 1
                        Dim SEC As SectionForExtraction = IT.Sections(i)
                        Dim SECnext As SectionForExtraction = ITnext.Sections(i)
                        ' Only type 0 sections produce geometry. Other types are neither drawn nor
                        ' added to the path.
                        If ITnext.Sections(i).Type = 0 Then '-------RECTANGULAR
                            ' The corner order is this section's XMin and XMax, then the next
                            ' section's XMax and XMin. Walking one end outward and the other back
                            ' keeps the quad from crossing itself.
                            PT(0).X = CInt(xo + (SEC.outer.PER.PT(SEC.outer.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
                            PT(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iXMin).Y) * MyG.ScaleY)
                            PT(1).X = CInt(xo + (SEC.outer.PER.PT(SEC.outer.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
                            PT(1).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iXMax).Y) * MyG.ScaleY)
                            PT(2).X = CInt(xo + (SECnext.outer.PER.PT(SECnext.outer.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
                            PT(2).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iXMax).Y) * MyG.ScaleY)
                            PT(3).X = CInt(xo + (SECnext.outer.PER.PT(SECnext.outer.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
                            PT(3).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iXMin).Y) * MyG.ScaleY)

                            Dim myGP As New Drawing2D.GraphicsPath
                            myGP.AddLines(PT)
                            myGP.CloseFigure()
                            ' Activity is decided per span for stage MyN. Active spans are filled
                            ' and outlined in solid black; inactive spans only get a dashed
                            ' outline.
                            If U.IsActiveGeneral(MyN, IT, ITnext) Then
                                g.FillPath(MyB, myGP)
                                g.DrawPath(MyPEN, myGP)
                                Dim PT0(1) As Point
                                ' Each perimeter point is joined to the point with the same index
                                ' on the next section, so SECnext must have at least as many
                                ' perimeter points as SEC.
                                If MyG.ScaleX > minpixelsPTsdrawgap Then '---- DRAW THE POINTS
                                    For iii As Integer = 0 To SEC.outer.PER.PT.Count - 1
                                        PT0(0).X = CInt(xo + (SEC.outer.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                                        PT0(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(iii).Y) * MyG.ScaleY)
                                        PT0(1).X = CInt(xo + (SECnext.outer.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                                        PT0(1).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(iii).Y) * MyG.ScaleY)
                                        g.DrawLines(MyPENno, PT0)
                                    Next
                                End If
                            Else
                                ' Inactive spans still go into the path below, so they are part of
                                ' the collected geometry even though they are not filled.
                                g.DrawPath(MyPENno, myGP)
                            End If
                            ' Passing False keeps each quad as a separate figure instead of
                            ' connecting it to the previous one.
                            U.MyDP.GRP.AddPath(myGP, False)
                            myGP.Dispose()
                        End If
                    Next 'i
                End If
            Next 'k
            MyPEN.Dispose()
            MyPENno.Dispose()
            ColBrush.Dispose()
        End Sub
        ''' <summary>
        ''' Same drawing as DrawUtilityLinePlan, except that spans start only at the point indices
        ''' listed in LPT, and active bolts are drawn afterwards.
        ''' </summary>
        Public Shared Sub DrawUtilityLinePlanWithVisiblePTS(ByRef g As Graphics, ByRef U As ItemLineSegment, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer, ByRef LPT As List(Of Integer))

            Dim MyPEN As New Pen(Color.Black)
            Dim MyPENno As New Pen(Color.Black)
            MyPENno.DashStyle = Drawing2D.DashStyle.Dash
            Dim minpixelsPTsdrawgap As Double = 3
            If Project3D.GeneralInfo.UnitSystem = 1 Then minpixelsPTsdrawgap = 0.5
            Dim xmax As Integer = CInt(xo + (MyG.ScaleX * (MyG.Xmax - MyG.Xmin)))
            Dim ymax As Integer = CInt(yo + (MyG.ScaleY * (MyG.Ymax - MyG.Ymin)))
            Dim PT(3) As Point
            U.MyDP.GRP = New Drawing2D.GraphicsPath
            Dim ColBrush As New Pen(Color.Yellow, 10)

            ' Each listed index kk draws span kk to kk+1, and the last entry of LPT is never a
            ' start. For LPT = {2,3,4} the spans drawn are 2-3 and 3-4. A list with fewer than two
            ' entries draws no spans.
            For k As Integer = 0 To LPT.Count - 2
                Dim kk As Integer = LPT(k)
                If IsEven(kk) Then
                    ColBrush.Color = Color.Yellow
                Else
                    ColBrush.Color = Color.Green
                End If
                Dim IT As ItemLinePoint = U.Items(kk)
                ' Every listed kk except the last needs kk+1 < U.Items.Count.
                Dim ITnext As ItemLinePoint = U.Items(kk + 1)
                Dim x As Integer = CInt(xo + (IT.N1.x - MyG.Xmin) * MyG.ScaleX)
                Dim y As Integer = CInt(yo + (MyG.Ymax - IT.N1.y) * MyG.ScaleY)
                Dim x1 As Integer = CInt(xo + (ITnext.N1.x - MyG.Xmin) * MyG.ScaleX)
                Dim y1 As Integer = CInt(yo + (MyG.Ymax - ITnext.N1.y) * MyG.ScaleY)
                Dim DRAW_This_Line As Boolean = True
                If x < 0 And x1 < 0 Then
                    DRAW_This_Line = False
                Else
                    If x > xmax And x1 > xmax Then DRAW_This_Line = False
                    If y1 < 0 And y < 0 Then
                        DRAW_This_Line = False
                    Else
                        If y > ymax And y1 > ymax Then DRAW_This_Line = False
                    End If
                End If

                If DRAW_This_Line Then
                    For i As Integer = 0 To IT.Sections.Count - 1
                        Dim SEC As SectionForExtraction = IT.Sections(i)
                        Dim SECnext As SectionForExtraction = ITnext.Sections(i)
                        If ITnext.Sections(i).Type = 0 Then '-------RECTANGULAR
                            PT(0).X = CInt(xo + (SEC.outer.PER.PT(SEC.outer.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
                            PT(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iXMin).Y) * MyG.ScaleY)
                            PT(1).X = CInt(xo + (SEC.outer.PER.PT(SEC.outer.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
                            PT(1).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iXMax).Y) * MyG.ScaleY)
                            PT(2).X = CInt(xo + (SECnext.outer.PER.PT(SECnext.outer.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
                            PT(2).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iXMax).Y) * MyG.ScaleY)
                            PT(3).X = CInt(xo + (SECnext.outer.PER.PT(SECnext.outer.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
                            PT(3).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iXMin).Y) * MyG.ScaleY)

                            Dim myGP As New Drawing2D.GraphicsPath
                            myGP.AddLines(PT)
                            myGP.CloseFigure()
                            If U.IsActiveGeneral(MyN, IT, ITnext) Then
                                g.FillPath(MyB, myGP)
                                g.DrawPath(MyPEN, myGP)
                                Dim PT0(1) As Point
                                If MyG.ScaleX > minpixelsPTsdrawgap Then '---- DRAW THE POINTS
                                    For iii As Integer = 0 To SEC.outer.PER.PT.Count - 1
                                        PT0(0).X = CInt(xo + (SEC.outer.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                                        PT0(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(iii).Y) * MyG.ScaleY)
                                        PT0(1).X = CInt(xo + (SECnext.outer.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                                        PT0(1).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(iii).Y) * MyG.ScaleY)
                                        g.DrawLines(MyPENno, PT0)
                                    Next
                                End If
                            Else
                                g.DrawPath(MyPENno, myGP)
                            End If
                            U.MyDP.GRP.AddPath(myGP, False)
                            myGP.Dispose()
                        End If
                    Next 'i
                End If
            Next 'k
            MyPEN.Dispose()
            MyPENno.Dispose()
            ColBrush.Dispose()
            ' Bolts are drawn after all the spans so they stay visible on top of the filled quads.
            DrawUtilitySegmentBolts(g, U, MyG, xo, yo, MyN)
        End Sub
        ''' <summary>
        ''' Maps each listed point span onto the segment's calc items and draws them perimeter by
        ''' perimeter, with stage-dependent colours. The caller's brush is not used here; each
        ''' perimeter builds its own.
        ''' </summary>
        Public Shared Sub DrawUtilityLinePlanWithVisiblePTS_CALCITEMS(ByRef g As Graphics, ByRef U As ItemLineSegment, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer, ByRef LPT As List(Of Integer))
            Dim minpixelsPTsdrawgap As Double = 3
            If Project3D.GeneralInfo.UnitSystem = 1 Then minpixelsPTsdrawgap = 0.5
            Dim xmax As Integer = CInt(xo + (MyG.ScaleX * (MyG.Xmax - MyG.Xmin)))
            Dim ymax As Integer = CInt(yo + (MyG.ScaleY * (MyG.Ymax - MyG.Ymin)))
            ' The path must be reset here, because DrawUtilityExtractionPerimeterWithStaging
            ' appends every perimeter it draws to U.MyDP.GRP.
            U.MyDP.GRP = New Drawing2D.GraphicsPath
            Dim ColBrush As New Pen(Color.Yellow, 10)
            For k As Integer = 0 To LPT.Count - 2
                Dim kk As Integer = LPT(k)
                If IsEven(kk) Then
                    ColBrush.Color = Color.Yellow
                Else
                    ColBrush.Color = Color.Green
                End If
                ' Both ends of the span kk to kk+1 are translated to calc-item indices. A negative
                ' result for either end skips the span.
                Dim CLOSER_ITEM_START_INDEX As Integer = U.FindClosestCalcItemIndex(kk)
                Dim CLOSER_ITEM_END_INDEX As Integer = U.FindClosestCalcItemIndex(kk + 1)
                If CLOSER_ITEM_START_INDEX >= 0 And CLOSER_ITEM_END_INDEX >= 0 Then
                    ' If the end index is not greater than the start index, the loop runs zero
                    ' times and nothing is drawn for that span.
                    For i As Integer = CLOSER_ITEM_START_INDEX To CLOSER_ITEM_END_INDEX - 1
                        Dim IT As ItemLinePoint = U.CalcItems(i)
                        Dim ITnext As ItemLinePoint = U.CalcItems(i + 1)
                        For k1 As Integer = 0 To IT.Sections.Count - 1
                            ' Calc item sections are paired by index, as in the plan routines, so
                            ' CalcItems(i+1) needs at least as many sections as CalcItems(i).
                            DrawUtilityExtractionSectionWithStaging(g, MyN, IT.Sections(k1), ITnext.Sections(k1), MyG, xo, yo, U)
                        Next
                    Next
                End If
            Next
            ColBrush.Dispose()
            DrawUtilitySegmentBolts(g, U, MyG, xo, yo, MyN)
        End Sub
        ''' <summary>
        ''' Unrolls a chain of segments along its plan length. The horizontal axis is the running
        ''' plan distance from NodeStart offset by XposStart, and the vertical axis is Z, giving an
        ''' elevation profile. Quads go into each segment's MyDPsection.GRP.
        ''' </summary>
        Public Shared Sub DrawUtilityNetworkLineSectionView(ByRef g As Graphics, ByRef L As List(Of ItemLineSegment), ByRef XposStart As Double, ByRef NodeStart As sNodeCl, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush, ByRef MyN As Integer)
            ' A missing or empty chain returns before any pen is created. Each segment must
            ' contain at least one item, since Items(0) and the last item are read.
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            Dim MyPEN As New Pen(Color.Black)
            Dim MyPENno As New Pen(Color.Black)
            MyPENno.DashStyle = Drawing2D.DashStyle.Dash
            Dim X As Double = XposStart

            Dim d As Double
            Dim PT(3) As Point
            Dim minpixelsPTsdrawgap As Double = 3
            If Project3D.GeneralInfo.UnitSystem = 1 Then minpixelsPTsdrawgap = 0.5


            ' PrevNode starts at the first node of the first segment, and X is advanced by the
            ' plan gap from NodeStart to it. If Node_DistancePlan gives 5 for that gap, X becomes
            ' XposStart + 5.
            Dim PrevNode As New sNodeCl With {.x = L(0).Items(0).N1.x, .y = L(0).Items(0).N1.y}
            X += Mod_Math.Node_DistancePlan(NodeStart, PrevNode)

            For Each U As ItemLineSegment In L

                Dim XX As New List(Of Double)
                ' XX holds the running horizontal position of every node in this segment. It
                ' starts at X plus any plan gap between the previous segment's last node and this
                ' segment's first.
                XX.Add(X + Mod_Math.Node_DistancePlan(PrevNode, U.Items(0).N1))

                ' The section path is reset per segment; it is separate from the plan path
                ' MyDP.GRP.
                U.MyDPsection.GRP = New Drawing2D.GraphicsPath

                For j As Integer = 1 To U.Items.Count - 1
                    d = Mod_Math.Node_DistancePlan(U.Items(j - 1).N1, U.Items(j).N1)
                    ' Each node adds its plan distance from the previous node. With gaps of 2 and
                    ' 3 after XX(0) = 5, XX becomes {5, 7, 10}.
                    XX.Add(XX(j - 1) + d)

                    Dim IT As ItemLinePoint = U.Items(j - 1)
                    Dim ITnext As ItemLinePoint = U.Items(j)
                    For i As Integer = 0 To IT.Sections.Count - 1
                        Dim SEC As SectionForExtraction = IT.Sections(i)
                        Dim SECnext As SectionForExtraction = ITnext.Sections(i)
                        ' A negative iYMIN is taken to mean the Y-extreme indices are not yet
                        ' computed, so they are filled in before use. Only iYMIN is checked, and
                        ' iYMAX is relied on to be set along with it.
                        If SEC.outer.PER.iYMIN < 0 Then SEC.outer.PER.SetMinYminYmax()
                        If SECnext.outer.PER.iYMIN < 0 Then SECnext.outer.PER.SetMinYminYmax()

                        If ITnext.Sections(i).Type = 0 Then '-------RECTANGULAR
                            ' The quad has vertical edges at XX(j-1) and XX(j), spanning the Z of
                            ' the lowest-Y and highest-Y perimeter points at each end.
                            PT(0).X = CInt(xo + (XX(j - 1) - MyG.Xmin) * MyG.ScaleX)
                            PT(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iYMIN).Z) * MyG.ScaleY)
                            PT(1).X = CInt(xo + (XX(j - 1) - MyG.Xmin) * MyG.ScaleX)
                            PT(1).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(SEC.outer.PER.iYMAX).Z) * MyG.ScaleY)
                            PT(2).X = CInt(xo + (XX(j) - MyG.Xmin) * MyG.ScaleX)
                            PT(2).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iYMAX).Z) * MyG.ScaleY)
                            PT(3).X = CInt(xo + (XX(j) - MyG.Xmin) * MyG.ScaleX)
                            PT(3).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(SECnext.outer.PER.iYMIN).Z) * MyG.ScaleY)

                            Dim myGP As New Drawing2D.GraphicsPath
                            myGP.AddLines(PT)
                            myGP.CloseFigure()

                            If U.IsActiveGeneral(MyN, IT, ITnext) Then
                                g.FillPath(MyB, myGP)
                                g.DrawPath(MyPEN, myGP)
                                Dim PT0(1) As Point
                                If MyG.ScaleX > minpixelsPTsdrawgap Then '---- DRAW THE POINTS
                                    For iii As Integer = 0 To SEC.outer.PER.PT.Count - 1
                                        ' In section view each connector keeps its two ends at
                                        ' fixed horizontal positions and joins the Z of same-index
                                        ' perimeter points.
                                        PT0(0).X = CInt(xo + (XX(j - 1) - MyG.Xmin) * MyG.ScaleX)
                                        PT0(0).Y = CInt(yo + (MyG.Ymax - SEC.outer.PER.PT(iii).Z) * MyG.ScaleY)
                                        PT0(1).X = CInt(xo + (XX(j) - MyG.Xmin) * MyG.ScaleX)
                                        PT0(1).Y = CInt(yo + (MyG.Ymax - SECnext.outer.PER.PT(iii).Z) * MyG.ScaleY)
                                        g.DrawLines(MyPENno, PT0)
                                    Next
                                End If
                            Else
                                g.DrawPath(MyPENno, myGP)
                            End If

                            U.MyDPsection.GRP.AddPath(myGP, False)
                            myGP.Dispose()
                        End If
                    Next 'i

                Next 'j

                ' A clone is stored so the next segment's gap is measured from this segment's end
                ' node without holding a reference to it. X is then carried forward so positions
                ' keep accumulating along the chain.
                PrevNode = U.Items(U.Items.Count - 1).N1.clone
                X = XX(XX.Count - 1)

            Next
            MyPEN.Dispose()
            MyPENno.Dispose()

        End Sub
        ''' <summary>
        ''' Cuts are drawn first and the outer perimeter last, so the outer outline lies on top of
        ''' the cut outlines.
        ''' </summary>
        Public Shared Sub DrawUtilityExtractionSectionWithStaging(ByRef g As Graphics, ByRef MyN As Integer, ByRef sec1 As SectionForExtraction, ByRef sec2 As SectionForExtraction, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef U As ItemLineSegment)
            Dim TCUT As Integer = -1
            ' TCUT starts at -1 and is incremented before use, so the first cut pairs with
            ' sec2.Cuts(0). sec2 must have at least as many cuts as sec1.
            For Each CT As ExtractionPerimeter In sec1.Cuts
                TCUT += 1
                DrawUtilityExtractionPerimeterWithStaging(g, MyN, CT, sec2.Cuts(TCUT), MyG, xo, yo, True, U)
            Next
            DrawUtilityExtractionPerimeterWithStaging(g, MyN, sec1.outer, sec2.outer, MyG, xo, yo, False, U)
        End Sub
        Public Shared Sub DrawUtilityExtractionPerimeterWithStaging(ByRef g As Graphics, ByRef MyN As Integer, ByRef sec1 As ExtractionPerimeter, ByRef sec2 As ExtractionPerimeter, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef IsCUT As Boolean, ByRef U As ItemLineSegment)
            ' If no stage item is found for MyN, nothing is drawn for this perimeter and nothing
            ' is added to the path.
            Dim STGITM As ItemStageProperties = ItemStageProperties.ReturnItemFromStageAndBeyond(sec1.StageProperties, MyN)
            If STGITM Is Nothing Then Exit Sub
            Dim DRAWinsideTHESECTION As Boolean = False


            Dim MyIT As ItemLineSegment = U

            '----PEN AND BRUSH
            Dim ccc As Color = GetTransparentColor(150, MyIT.MyColor)
            Dim MyB1 As New SolidBrush(ccc)


            Dim MyPEN As New Pen(Color.Black)
            Dim MyPENno As New Pen(Color.Black)
            MyPENno.DashStyle = Drawing2D.DashStyle.Dash
            ' Defaults before the switch: solid black outline, dashed black connectors, no fill.
            ' NotAssigned and NotExisting keep these defaults.
            Select Case STGITM.StageActiveState
                Case StageActive_State.NotAssigned
                Case StageActive_State.Finished
                    ' A finished cut is not drawn at all, and its brush and pens are released
                    ' before leaving. A finished outer perimeter is filled with the segment colour
                    ' at alpha 150.
                    If IsCUT Then
                        MyB1.Dispose()
                        MyPEN.Dispose()
                        MyPENno.Dispose()
                        Exit Sub
                    Else
                        DRAWinsideTHESECTION = True
                    End If
                ' During staging the outline is brown for cuts and orange for the outer perimeter,
                ' both at alpha 150 and unfilled. The replacement connector pen is solid, not
                ' dashed.
                Case StageActive_State.Staging
                    MyPEN.Dispose()
                    MyPENno.Dispose()
                    If IsCUT Then
                        ccc = GetTransparentColor(150, Color.Brown)
                        MyPEN = New Pen(ccc)
                        MyPENno = New Pen(ccc)
                    Else
                        ccc = GetTransparentColor(150, Color.Orange)
                        MyPEN = New Pen(ccc)
                        MyPENno = New Pen(ccc)
                    End If
                Case StageActive_State.NotExisting
                    If IsCUT Then Exit Select
                Case StageActive_State.InProgress
                    ' Alpha grows with progress: 40 percent gives 40 * 250 / 100 = 100.
                    ' Percentages 0..100 map to 0..250. Any value past 102 gives an alpha above
                    ' 255, which Color.FromArgb rejects.
                    ccc = GetTransparentColor(STGITM.PercentActive * 250 / 100, Color.Green)
                    MyPEN.Dispose()
                    MyPENno.Dispose()
                    MyPEN = New Pen(ccc)
                    MyPENno = New Pen(ccc)
            End Select


            Dim minpixelsPTsdrawgap As Double = 3
            If Project3D.GeneralInfo.UnitSystem = 1 Then minpixelsPTsdrawgap = 0.5

            Dim PT(3) As Point
            ' The quad is built in the same corner order as in plan: sec1 XMin and XMax, then sec2
            ' XMax and XMin.
            PT(0).X = CInt(xo + (sec1.PER.PT(sec1.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
            PT(0).Y = CInt(yo + (MyG.Ymax - sec1.PER.PT(sec1.PER.iXMin).Y) * MyG.ScaleY)
            PT(1).X = CInt(xo + (sec1.PER.PT(sec1.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
            PT(1).Y = CInt(yo + (MyG.Ymax - sec1.PER.PT(sec1.PER.iXMax).Y) * MyG.ScaleY)
            PT(2).X = CInt(xo + (sec2.PER.PT(sec2.PER.iXMax).X - MyG.Xmin) * MyG.ScaleX)
            PT(2).Y = CInt(yo + (MyG.Ymax - sec2.PER.PT(sec2.PER.iXMax).Y) * MyG.ScaleY)
            PT(3).X = CInt(xo + (sec2.PER.PT(sec2.PER.iXMin).X - MyG.Xmin) * MyG.ScaleX)
            PT(3).Y = CInt(yo + (MyG.Ymax - sec2.PER.PT(sec2.PER.iXMin).Y) * MyG.ScaleY)

            Dim myGP As New Drawing2D.GraphicsPath
            myGP.AddLines(PT)
            myGP.CloseFigure()
            ' Only a finished outer perimeter is filled. In every other state that reaches this
            ' point, only the outline and connectors are drawn.
            If DRAWinsideTHESECTION Then
                g.FillPath(MyB1, myGP)
            End If
            g.DrawPath(MyPEN, myGP)
            Dim PT0(1) As Point
            ' The connectors here use the state-dependent pen, so in Staging and InProgress they
            ' take the stage colour instead of dashed black.
            If MyG.ScaleX > minpixelsPTsdrawgap Then '---- DRAW THE POINTS
                For iii As Integer = 0 To sec1.PER.PT.Count - 1
                    PT0(0).X = CInt(xo + (sec1.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                    PT0(0).Y = CInt(yo + (MyG.Ymax - sec1.PER.PT(iii).Y) * MyG.ScaleY)
                    PT0(1).X = CInt(xo + (sec2.PER.PT(iii).X - MyG.Xmin) * MyG.ScaleX)
                    PT0(1).Y = CInt(yo + (MyG.Ymax - sec2.PER.PT(iii).Y) * MyG.ScaleY)
                    g.DrawLines(MyPENno, PT0)
                Next
            End If
            ' U.MyDP.GRP must already exist, which the calc-item routine ensures by resetting it
            ' before any perimeter is drawn.
            U.MyDP.GRP.AddPath(myGP, False)
            myGP.Dispose()
            MyB1.Dispose()
            MyPEN.Dispose()
            MyPENno.Dispose()
        End Sub
        ''' <summary>
        ''' Draws each of the segment's bolts that is active for stage MyN, using the same pixel
        ''' mapping as the segment itself.
        ''' </summary>
        Public Shared Sub DrawUtilitySegmentBolts(ByRef g As Graphics, ByRef U As ItemLineSegment, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyN As Integer)

            ' A segment with no bolts returns immediately.
            If U.Bolts.Count = 0 Then Exit Sub

            For Each a As Anchor3D In U.Bolts
                ' Inactive bolts are skipped, so the bolts shown follow the selected stage just as
                ' the spans do.
                If a.ReturnIsActive(MyN) Then
                    a.DrawPlanQuick(g, MyN, xo, yo, MyG, Project3D, DrawMyResults)
                End If
            Next
        End Sub
    End Class

End Module
End Namespace
