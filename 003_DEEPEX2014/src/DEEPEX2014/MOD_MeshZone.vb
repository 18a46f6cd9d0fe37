' Keeps a named closed outline of Dpoint vertices with a cached bounding box and a mesh density,
' for zones that can be drawn, picked and saved. SetMinMaxXY recomputes the box after the points
' are loaded, moved or read. IsIntersected relies on that box to skip the path test. Draw converts
' the outline to screen space and keeps that path in MyDetect, which ReturnDetectedList then tests
' against, so a zone can only be picked after it has been drawn. WriteToXML and ReadXML save and
' restore each zone, and the shared list methods wrap them for whole collections.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports GeometryLibNet
Imports Newtonsoft.Json.Linq
Namespace DEEPEX2014
Public Module MOD_MeshZone
    Public Class MeshZone
        Public Name As String
        Public PT As List(Of Dpoint)
        Public MyDetect As DetectionPath
        Public xMin As Double
        Public Xmax As Double
        Public yMin As Double
        Public yMax As Double
        Public MeshDensity As Double
        Public Sub New()
            PT = New List(Of Dpoint)
            MyDetect = New DetectionPath
            MeshDensity = 1.0
        End Sub
        ''' <summary>
        ''' Stores the points in the opposite order when Path_IsClockWise reports the input as
        ''' clockwise, and in the given order otherwise. The loop bound comes from x alone, so y
        ''' needs at least as many entries. Empty arrays leave PT empty, and the old bounds stay.
        ''' </summary>
        Public Sub SetFromLine(ByRef x() As Double, ByRef y() As Double)
            Dim L As Integer = x.GetUpperBound(0)
            Dim I As Integer
            PT.Clear()
            If (Path_IsClockWise(x, y)) Then
                If (x.GetUpperBound(0) >= 0) Then
                    For I = x.GetUpperBound(0) To 0 Step -1
                        PT.Add(New Dpoint With {.X = x(I), .Y = y(I)})
                    Next
                End If
            Else
                If (x.GetUpperBound(0) >= 0) Then
                    For I = 0 To x.GetUpperBound(0)
                        PT.Add(New Dpoint With {.X = x(I), .Y = y(I)})
                    Next
                End If
            End If
            SetMinMaxXY()

        End Sub
        ''' <summary>
        ''' Recomputes the cached bounds from the points already in PT.
        ''' </summary>
        Public Sub SetFromExistingPTS(ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)

            SetMinMaxXY()

        End Sub

        ''' <summary>
        ''' Passing Nothing gives an empty list rather than Nothing.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of MeshZone)) As List(Of MeshZone)
            Dim AB As New List(Of MeshZone)

            If Not (L Is Nothing) Then
                For Each it As MeshZone In L
                    AB.Add(it.Clone)
                Next
            End If

            Return AB

        End Function

        ''' <summary>
        ''' Each vertex is copied into a new Dpoint, so moving the clone leaves this zone as it is.
        ''' The clone gets a fresh MyDetect from the constructor, so it has no pick path until it is
        ''' drawn.
        ''' </summary>
        Public Function Clone() As MeshZone
            Dim AB As New MeshZone
            AB.Name = Name
            For Each it As Dpoint In PT
                AB.PT.Add(New Dpoint With {.X = it.X, .Y = it.Y})
            Next

            AB.Xmax = Xmax
            AB.xMin = xMin
            AB.yMax = yMax
            AB.yMin = yMin
            AB.MeshDensity = MeshDensity

            Return AB
        End Function
        Public Sub Move(ByRef DX As Double, ByRef DY As Double)


            For Each p As Dpoint In PT
                p.X += DX
                p.Y += DY
            Next
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Works on SoilZone items, not MeshZone items, and passes the conversion to each item's
        ''' own ModifyUnits.
        ''' </summary>
        Public Shared Sub ModifyUnits(ByRef U As UnitConversion, ByRef z As List(Of SoilZone))

            For Each zz As SoilZone In z
                zz.ModifyUnits(U)
            Next
        End Sub
        ''' <summary>
        ''' Scales coordinates, bounds and MeshDensity by the same length factor. For example, with
        ''' U.L = 1000, the point (2, 3) becomes (2000, 3000) and a density of 0.5 becomes 500.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion)

            For Each p As Dpoint In PT
                p.X *= U.L
                p.Y *= U.L

            Next


            xMin *= U.L
            yMax *= U.L
            Xmax *= U.L
            yMin *= U.L
            MeshDensity *= U.L


        End Sub
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double)

            If (PT.Count <= 0) Then Exit Sub
            Dim GP As GraphicsPath = New GraphicsPath

            Dim MP() As PointF = New PointF(PT.Count - 1) {}

            For J As Integer = 0 To PT.Count - 1
                ' X maps to the right of Xo, and Y is flipped so that larger values are drawn
                ' higher. For example, with Xmin=0, ScaleX=10 and Xo=5, X=2 maps to 25. With
                ' Ymax=10 and ScaleY=10, Y=4 maps to Yo+60.
                MP(J).X = Xo + (PT(J).X - MyG.Xmin) * MyG.ScaleX
                MP(J).Y = Yo + (MyG.Ymax - PT(J).Y) * MyG.ScaleY
            Next

            GP.AddLines(MP)
            GP.CloseFigure()

            Dim mpen As Pen = New Pen(Color.Black)
            mpen.DashStyle = Drawing2D.DashStyle.Dash
            ' This later assignment is the one in effect, so the outline is drawn dash-dot-dot.
            mpen.DashStyle = Drawing2D.DashStyle.DashDotDot
            g.DrawPath(mpen, GP)
            mpen.Dispose()

            ' The pick path is rebuilt in screen coordinates on every draw, so hit tests follow
            ' the most recent view.
            If (MyDetect.GRP IsNot Nothing) Then MyDetect.GRP.Dispose()
            MyDetect.GRP = New Drawing2D.GraphicsPath
            MyDetect.GRP.AddPath(GP, False)
            GP.Dispose()

        End Sub
        ''' <summary>
        ''' Starts from the first vertex and widens the bounds from there. With no points, the
        ''' previous bounds stay unchanged.
        ''' </summary>
        Public Sub SetMinMaxXY()
            If (PT.Count > 0) Then
                Xmax = PT(0).X
                yMax = PT(0).Y
                xMin = PT(0).X
                yMin = PT(0).Y
                If (PT.Count > 1) Then
                    For J As Integer = 0 To PT.Count - 1
                        Xmax = Math.Max(Xmax, PT(J).X)
                        yMax = Math.Max(yMax, PT(J).Y)
                        xMin = Math.Min(xMin, PT(J).X)
                        yMin = Math.Min(yMin, PT(J).Y)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Child zones get IDs 0, 1, 2 and so on, in list order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of MeshZone))
            Dim ID As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            For Each P In L
                ID += 1
                P.WriteToXML(w, ID)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Adds to L without clearing it, and creates L when it is Nothing; because L is ByRef, the
        ''' caller receives the new list. Only nodes named MeshZone are read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef w1 As System.Xml.XmlNodeList, ByRef L As List(Of MeshZone))

            If (L Is Nothing) Then L = New List(Of MeshZone)
            For Each wq As System.Xml.XmlNode In w1
                Dim wnn = wq.LocalName
                Select Case wnn
                    Case "MeshZone"
                        Dim NZ = New MeshZone()
                        NZ.ReadXML(wq.ChildNodes)
                        L.Add(NZ)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("MeshZone")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)

            WriteDpointListToXML(w, PT, "PT", "List")

            ' The Double values are converted to text implicitly here, and ReadXML turns them back
            ' into numbers with CDbl.
            w.WriteElementString("xMin", xMin)
            w.WriteElementString("xMax", Xmax)

            w.WriteElementString("yMin", yMin)
            w.WriteElementString("yMax", yMax)


            w.WriteElementString("MeshDensity", MeshDensity)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Elements with names it does not know are ignored. The bounds read from the file are then
        ''' replaced by values computed from PT whenever PT has points.
        ''' </summary>
        Public Sub ReadXML(ByRef w1 As System.Xml.XmlNodeList)

            For Each w As System.Xml.XmlNode In w1
                Dim wn = w.LocalName
                Select Case wn
                    Case "Name"
                        Name = w.InnerText
                    Case "PT"
                        ReadDpointListFromXML(w, PT)

                    Case "xMin"
                        xMin = CDbl(w.InnerText)
                    Case "xMax"
                        Xmax = CDbl(w.InnerText)

                    Case "yMin"
                        yMin = CDbl(w.InnerText)
                    Case "yMax"
                        yMax = CDbl(w.InnerText)
                    Case "MeshDensity"
                        MeshDensity = CDbl(w.InnerText)

                End Select
            Next
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Returns the indices of zones whose last-drawn path contains the screen point. It returns
        ''' Nothing, never an empty list, when T is empty or no zone matches.
        ''' </summary>
        Public Shared Function ReturnDetectedList(ByRef x1 As Integer, ByRef y1 As Integer, ByRef T As List(Of MeshZone)) As List(Of Integer)
            If (T.Count = 0) Then Return Nothing
            Dim L As List(Of Integer) = New List(Of Integer)
            Dim I As Integer = -1
            For Each it In T
                I += 1
                If (it.MyDetect.IsDetected(x1, y1)) Then
                    L.Add(I)
                End If
            Next
            If L.Count > 0 Then
                Return L
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' An x outside the cached bounds returns False without running the path test. Otherwise
        ''' the result is that of Inter_ClosedPath_MultiYatX; its crossing values in Y are
        ''' discarded, and any exception gives False.
        ''' </summary>
        Public Function IsIntersected(ByRef x As Double) As Boolean
            Dim Y() As Double

            Try
                If (x < xMin Or x > Xmax) Then Return False

                Return Inter_ClosedPath_MultiYatX(PT, Y, x, False, True)
            Catch ex As Exception
                Return False
            End Try

        End Function


    End Class


End Module
End Namespace
