' Keeps the stretches of a subway line's vertical section, each as parallel lists of stations and
' top and bottom elevations, and draws them as filled outlines with a dashed centreline. The
' collection's Draw stores each item's screen outline in LastPath and then draws the item.
' DetectedItemList hit-tests the mouse against those stored outlines, so it only reflects the most
' recent collection Draw. The IsSelected flags it sets are what Draw later uses to outline an item
' in red.
Imports System.Drawing
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment
    ''' <summary>
    ''' One stretch of a subway line seen in the vertical (long) section: its centreline points
    ''' (MyLine), their stations along the line (Xpos) and the top and bottom elevations of the
    ''' structure at each point. TYPE 0 is a tunnel stretch, 1 a station box.
    ''' </summary>
    Public Class SubwayVerticalViewItem
        Public Name As String = ""
        Public TYPE As Integer = 0
        Public TUNNEL_TAG As String = ""
        Public STATION_TAG As String = ""
        Public STATION_INDX As Integer = -1
        Public MyLine As New MOD_RC_Slab.NodePath3D
        ''' <summary>
        ''' Xpos, TOPZ and BOTZ are read by index together. The outline uses only the shortest of
        ''' the three lengths.
        ''' </summary>
        Public Xpos As New List(Of Double)
        Public TOPZ As New List(Of Double)
        Public BOTZ As New List(Of Double)
        Public IsSelected As Boolean

        ''' <summary>
        ''' IsSelected and LastPath are not copied, so a clone starts unselected and cannot be hit
        ''' until it is drawn through a collection.
        ''' </summary>
        Public Function Clone() As SubwayVerticalViewItem
            Dim c As New SubwayVerticalViewItem
            c.Name = Name : c.TYPE = TYPE : c.TUNNEL_TAG = TUNNEL_TAG : c.STATION_TAG = STATION_TAG : c.STATION_INDX = STATION_INDX
            c.MyLine = MyLine.Clone(Name)
            c.Xpos.AddRange(Xpos) : c.TOPZ.AddRange(TOPZ) : c.BOTZ.AddRange(BOTZ)
            Return c
        End Function
        ''' <summary>
        ''' Maps a station to a pixel column. For example, Xmin 100, ScaleX 2, Xo 10 and x 150 give
        ''' 10 + 50·2 = 110.
        ''' </summary>
        Private Shared Function Sx(ByVal x As Double, ByRef MyG As GraphSetting, ByVal Xo As Integer) As Single
            Return CSng(Xo + (x - MyG.Xmin) * MyG.ScaleX)
        End Function
        ''' <summary>
        ''' The vertical axis is flipped, so higher elevations get smaller pixel rows. For example,
        ''' Ymax 20, z 15, ScaleY 4 and Zo 5 give 5 + 5·4 = 25.
        ''' </summary>
        Private Shared Function Sz(ByVal z As Double, ByRef MyG As GraphSetting, ByVal Zo As Integer) As Single
            Return CSng(Zo + (MyG.Ymax - z) * MyG.ScaleY)
        End Function
        ''' <summary>Outline from the top line forward and the bottom line back, in screen pixels.</summary>
        Public Function ScreenOutline(ByRef MyG As GraphSetting, ByVal Xo As Integer, ByVal Zo As Integer) As PointF()
            Dim n As Integer = Math.Min(Xpos.Count, Math.Min(TOPZ.Count, BOTZ.Count))
            ' With n = 0 this is an empty array.
            Dim p(2 * n - 1) As PointF
            For i As Integer = 0 To n - 1
                p(i) = New PointF(Sx(Xpos(i), MyG, Xo), Sz(TOPZ(i), MyG, Zo))
                ' The bottom points are filled in from the end of the array, so the polygon
                ' closes. With n = 3, slots 0-2 hold the top line and slots 5, 4 and 3 hold the
                ' bottom of points 0, 1 and 2.
                p(2 * n - 1 - i) = New PointF(Sx(Xpos(i), MyG, Xo), Sz(BOTZ(i), MyG, Zo))
            Next
            Return p
        End Function
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal Xo As Integer, ByVal Zo As Integer, ByVal P As Pen, ByVal B As Brush)
            Dim pts() As PointF = ScreenOutline(MyG, Xo, Zo)
            ' Fewer than four points means fewer than two stations, so there is no area to fill.
            If pts.Length < 4 Then Return
            g.FillPolygon(B, pts)
            g.DrawPolygon(If(IsSelected, Pens.Red, P), pts)
            ' The centreline pairs each station with the matching MyLine point's Z, and is drawn
            ' only from two points on.
            Dim n As Integer = Math.Min(Xpos.Count, MyLine.PT.Count)
            If n > 1 Then
                Dim c(n - 1) As PointF
                For i As Integer = 0 To n - 1
                    c(i) = New PointF(Sx(Xpos(i), MyG, Xo), Sz(MyLine.PT(i).Z, MyG, Zo))
                Next
                Using dp As New Pen(P.Color, 1)
                    dp.DashStyle = Drawing2D.DashStyle.DashDot
                    g.DrawLines(dp, c)
                End Using
            End If
        End Sub
        ''' <summary>
        ''' Items under the mouse (Index2 = item, Index3 = nearest centreline point). Selection flags
        ''' follow the mouse and SelItemChanged tells when one changed. Screen outlines are those of
        ''' the last Draw with LastG.
        ''' </summary>
        Public Shared Function DetectedItemList(ByVal MyX As Integer, ByVal MyY As Integer, ByRef Items As List(Of SubwayVerticalViewItem), ByRef SelItemChanged As Boolean) As List(Of PairItemSelection)
            Dim L As New List(Of PairItemSelection)
            If Items Is Nothing Then Return L
            For k As Integer = 0 To Items.Count - 1
                Dim it As SubwayVerticalViewItem = Items(k)
                Dim hit As Boolean = False
                Dim best As Integer = -1
                ' Uses the same minimum of four points as Draw.
                If it.LastPath IsNot Nothing AndAlso it.LastPath.Length > 3 Then
                    Using gp As New Drawing2D.GraphicsPath
                        gp.AddPolygon(it.LastPath)
                        hit = gp.IsVisible(MyX, MyY)
                    End Using
                    If hit Then
                        Dim dBest As Double = Double.MaxValue
                        ' The first half of LastPath is the top line in station order, so i is
                        ' also the centreline point index. The nearest point is judged by
                        ' horizontal distance only.
                        For i As Integer = 0 To it.LastPath.Length \ 2 - 1
                            Dim d As Double = Math.Abs(it.LastPath(i).X - MyX)
                            If d < dBest Then dBest = d : best = i
                        Next
                    End If
                End If
                ' Only ever sets the flag to True, so the caller must reset it before calling.
                If hit <> it.IsSelected Then SelItemChanged = True
                it.IsSelected = hit
                If hit Then L.Add(New PairItemSelection With {.Index2 = k, .Index3 = best})
            Next
            Return L
        End Function
        ''' <summary>
        ''' Set only by the collection's Draw, not by the item's own Draw.
        ''' </summary>
        Friend LastPath() As PointF
    End Class

    Public Class SubwayVerticalViewItemCollection
        Public Items As New List(Of SubwayVerticalViewItem)
        Public Function Clone() As SubwayVerticalViewItemCollection
            Dim c As New SubwayVerticalViewItemCollection
            If Items IsNot Nothing Then
                For Each it As SubwayVerticalViewItem In Items
                    c.Items.Add(it.Clone)
                Next
            End If
            Return c
        End Function
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal Xo As Integer, ByVal Zo As Integer, ByVal P As Pen, ByVal B As Brush)
            If Items Is Nothing Then Return
            For Each it As SubwayVerticalViewItem In Items
                it.LastPath = it.ScreenOutline(MyG, Xo, Zo)
                it.Draw(g, MyG, Xo, Zo, P, B)
            Next
        End Sub
    End Class
End Module
End Namespace
