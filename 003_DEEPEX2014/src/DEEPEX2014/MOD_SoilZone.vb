' Manages soil zones: closed polygons that override the layered soil with a chosen soil over a
' range of construction stages. SoilZone is the plan-section (2D) zone. It keeps one active flag
' per stage and a sparse list of stage properties, where the entry with the latest stage not past
' the one asked for sets the soil index and OCR. SoilZone3D is the same idea for a plan footprint
' of nodes between zTOP and zBOT, with a tag and an optional link to a perimeter. Both types must
' be set up by a SetFrom* call, or by ReadXML, before the active-state and soil lookups give real
' answers. Both cache bounds in SetMinMaxXY, which the boring and hit tests read. SoilZone.Draw
' rebuilds the MyDetect path that ReturnDetectedList later tests, and ModifyBoring splices zone
' layers into a boring's layer list.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_SoilZone
    ''' <summary>
    ''' A 2D zone polygon plus its per-stage state. PT holds the outline, IsActive holds one flag
    ''' per stage, and StageProperties holds the soil and OCR changes keyed by stage.
    ''' </summary>
    Public Class SoilZone
        Public Name As String
        Public PT As New List(Of ModMain.Dpoint)
        ''' <summary>
        ''' Index i is stage i. ResetActive and SetActive fill it, AddStage, InsertStage and
        ''' DeleteStage keep it in step with the project's stage list, and GetActiveState clamps
        ''' lookups past its end to the last flag.
        ''' </summary>
        Public IsActive As New List(Of Boolean)
        ''' <summary>
        ''' Entries need not be sorted or unique. GetSoilIndexAtStage picks the one with the highest
        ''' MyStage that is not past the stage asked for.
        ''' </summary>
        Public StageProperties As New List(Of SoilZoneStageProperties)
        ''' <summary>
        ''' Holds the screen-space outline from the last Draw call, so hit tests reflect where the
        ''' zone was last painted.
        ''' </summary>
        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' Cached extents of PT, refreshed by SetMinMaxXY. ModifyBoring and IsIntersected use them
        ''' to reject an x outside the zone before running the crossing test.
        ''' </summary>
        Public xMin, Xmax, yMin, yMax As Double
        ''' <summary>
        ''' Rebuilt by SetSoilIndexesForAllStages with one entry per stage, -1 where the zone is
        ''' inactive. It is also saved to and read from XML.
        ''' </summary>
        Public SoilIndex As New List(Of Integer)  'READ ONLY (inherited soil indexes for each stage)
        Public UseCustomFEmesh As Boolean = False 'indicates that the custom mesh density flag should be tuned ON
        Public MeshDensity As Double = 1 'mesh density for custom FE mesh

        ''' <summary>
        ''' Replaces the outline with the x/y arrays, marks the zone active from stage MyN through
        ''' nST, and appends one stage property with MySoilIndx at MyN. StageProperties is appended
        ''' to, not cleared, so repeated calls add entries.
        ''' </summary>
        Public Sub SetFromLine(ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)
            Dim N As Integer = x.GetUpperBound(0)
            PT.Clear()
            ' When Path_IsClockWise reports the input as clockwise, the points are stored in
            ' reverse, so the stored order always fails that test. The drawing and clipping code
            ' therefore receives one consistent orientation.
            If Path_IsClockWise(x, y) Then
                If x.GetUpperBound(0) >= 0 Then
                    For i = x.GetUpperBound(0) To 0 Step -1
                        PT.Add(New ModMain.Dpoint With {.X = x(i), .Y = y(i)})
                    Next
                End If
            Else
                If x.GetUpperBound(0) >= 0 Then
                    For i = 0 To x.GetUpperBound(0)
                        PT.Add(New ModMain.Dpoint With {.X = x(i), .Y = y(i)})
                    Next
                End If
            End If
            ' ResetActive gives nST+1 false flags, and SetActive then sets MyN..nST true. For
            ' example, nST=3 and MyN=1 give F,T,T,T, so the zone appears at its creation stage and
            ' stays to the last stage.
            ResetActive(nST)
            SetActive(True, MyN, nST)
            Dim SL As New SoilZoneStageProperties
            ' The first stage property pins the soil at the creation stage. Later stage properties
            ' can change the soil or OCR from their own stage on.
            SL.SoilIndex = MySoilIndx : SL.MyStage = MyN
            StageProperties.Add(SL)
            ' The bounds must follow the new outline, or the x-range checks in ModifyBoring and
            ' IsIntersected would test old extents.
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Same as SetFromLine but takes a point list. Each point is copied into a new Dpoint, so
        ''' PT does not hold the caller's point objects.
        ''' </summary>
        Public Sub SetFromDpointPath(ByRef PTS As List(Of ModMain.Dpoint), ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)
            ' A Nothing list leaves the zone completely unchanged, including its flags and stage
            ' properties.
            If IsNothing(PTS) Then Exit Sub
            Dim N As Integer = PTS.Count - 1
            PT.Clear()
            If Path_IsClockWise(PTS) Then
                If N >= 0 Then
                    For i = N To 0 Step -1
                        PT.Add(New ModMain.Dpoint With {.X = PTS(i).X, .Y = PTS(i).Y})
                    Next
                End If
            Else
                If N >= 0 Then
                    For i = 0 To N
                        PT.Add(New ModMain.Dpoint With {.X = PTS(i).X, .Y = PTS(i).Y})
                    Next
                End If
            End If
            ResetActive(nST)
            SetActive(True, MyN, nST)
            Dim SL As New SoilZoneStageProperties
            SL.SoilIndex = MySoilIndx : SL.MyStage = MyN
            StageProperties.Add(SL)
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Keeps the current PT as it is, with no orientation check, and only resets the stage
        ''' flags and adds a stage property. Use it when the outline was filled directly, for
        ''' example by ReadXML or editing.
        ''' </summary>
        Public Sub SetFromExistingPTS(ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)
            ResetActive(nST)
            SetActive(True, MyN, nST)
            Dim SL As New SoilZoneStageProperties
            SL.SoilIndex = MySoilIndx : SL.MyStage = MyN
            StageProperties.Add(SL)
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Applies AddStage to every zone so all zones gain one stage together.
        ''' </summary>
        Public Shared Sub AddStage(ByRef z As List(Of SoilZone))
            For Each ZN In z
                ZN.AddStage()
            Next
        End Sub
        ''' <summary>
        ''' Appends a flag for a new last stage that copies the current last flag, so a zone active
        ''' at the end stays active. An empty list gets True.
        ''' </summary>
        Public Sub AddStage()
            Dim n As Integer = IsActive.Count - 1
            If n >= 0 Then
                IsActive.Add(IsActive(n))
            Else
                IsActive.Add(True)
            End If
        End Sub
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef Z As List(Of SoilZone))
            For Each ZN In Z
                ZN.DeleteStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Removes stage MyN's flag and moves stage properties at or after MyN down one stage,
        ''' clamped at 0. For example, properties at stages 0, 2 and 4 become 0, 1 and 3 after
        ''' deleting stage 2, so the one at the deleted stage now applies from the stage before.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            IsActive.RemoveAt(MyN)
            For Each S As SoilZoneStageProperties In StageProperties
                If S.MyStage >= MyN Then
                    S.MyStage -= 1
                    S.MyStage = Math.Max(S.MyStage, 0)
                End If
            Next
        End Sub
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef z As List(Of SoilZone))
            For Each ZN In z
                ZN.InsertStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Inserts a copy of stage MyN's flag at MyN, so the new stage inherits that activity. MyN
        ''' must be an existing index.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Dim n As Boolean = IsActive(MyN)
            IsActive.Insert(MyN, n)
            For Each S As SoilZoneStageProperties In StageProperties
                ' Only properties strictly after MyN shift up. A property at MyN stays at MyN and
                ' so also covers the new stage.
                If S.MyStage > MyN Then S.MyStage += 1
            Next
        End Sub
        ''' <summary>
        ''' Rewrites each stage property's soil index as its position in ISL, taking the first
        ''' match. For ISL = {5, 3, 7}, a stored 3 becomes 1 and a stored 7 becomes 2. An index not
        ''' found in ISL falls back to 1. A Nothing ISL leaves all indexes unchanged.
        ''' </summary>
        Public Sub MatchSoilIndexes(ByRef ISL As List(Of Integer))
            For i = StageProperties.Count - 1 To 0 Step -1
                If ISL IsNot Nothing Then
                    Dim j As Integer = 1
                    For MyS = 0 To ISL.Count - 1
                        ' The jump skips the fallback assignment once a match has set the index.
                        If StageProperties(i).SoilIndex = ISL(MyS) Then StageProperties(i).SoilIndex = MyS : GoTo MyNEXT
                    Next
                    StageProperties(i).SoilIndex = 1
MyNEXT:
                End If
            Next
        End Sub
        ''' <summary>
        ''' Produces exactly nST+1 false flags, for stages 0..nST.
        ''' </summary>
        Public Sub ResetActive(ByRef nST As Integer)
            IsActive.Clear()
            For i = 0 To nST
                IsActive.Add(False)
            Next
        End Sub
        ''' <summary>
        ''' Sets flags MyN1..MyN2 inclusive. Indexes past the current end are appended rather than
        ''' assigned, so the list grows by one per such index, in loop order.
        ''' </summary>
        Public Sub SetActive(ByRef val As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            Dim n As Integer = IsActive.Count - 1
            For i = MyN1 To MyN2
                If i <= n Then IsActive(i) = val Else IsActive.Add(val)
            Next
        End Sub
        ''' <summary>
        ''' Deep copy: points, flags, cached soil indexes and stage properties are all copied into
        ''' new objects. MyDetect is not copied, so the clone has a fresh detection path until it is
        ''' drawn.
        ''' </summary>
        Public Function Clone() As SoilZone
            Dim S As New SoilZone
            S.Name = Name
            For Each P In PT
                S.PT.Add(New ModMain.Dpoint With {.X = P.X, .Y = P.Y})
            Next
            For Each PP In IsActive
                S.IsActive.Add(PP)
            Next
            S.Xmax = Xmax : S.xMin = xMin : S.yMax = yMax : S.yMin = yMin
            For Each PP In SoilIndex
                S.SoilIndex.Add(PP)
            Next
            For Each SP In StageProperties
                S.StageProperties.Add(SP.Clone)
            Next
            S.MeshDensity = MeshDensity
            S.UseCustomFEmesh = UseCustomFEmesh
            Return S
        End Function
        ''' <summary>
        ''' Shifts every vertex by DX, DY by building new points, then refreshes the bounds. A null
        ''' or empty outline is a no-op.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double)
            If PT Is Nothing Then Exit Sub
            If PT.Count = 0 Then Exit Sub
            For i = 0 To PT.Count - 1
                PT(i) = New ModMain.Dpoint With {.X = PT(i).X + DX, .Y = PT(i).Y + DY}
            Next
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Converts every zone in the list with the same conversion.
        ''' </summary>
        Public Shared Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef z As List(Of SoilZone))
            For Each ZN In z
                ZN.ModifyUnits(U)
            Next
        End Sub
        ''' <summary>
        ''' Multiplies all coordinates, cached bounds and MeshDensity by the length factor U.L.
        ''' MeshDensity is scaled as a length, and the stage properties hold no lengths.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion)
            For Each PP In PT
                PP.X *= U.L
                PP.Y *= U.L
            Next
            xMin *= U.L
            yMax *= U.L
            Xmax *= U.L
            yMin *= U.L
            MeshDensity *= U.L
        End Sub

        ''' <summary>
        ''' Paints the zone for stage MyN. World points map to screen as Xo + (x - Xmin)*ScaleX and
        ''' Yo + (Ymax - y)*ScaleY, with y flipped. For example, Xmin=0, ScaleX=10, Xo=50 and x=3
        ''' give a screen X of 80. An inactive zone gets only a dash-dot-dot outline. An active zone
        ''' gets a light dashed outline, then the part below the ground line is filled in its soil
        ''' colour and outlined dashed black.
        ''' </summary>
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, ByRef MySoils As List(Of Soil), ByRef ShowTransparentB As Boolean, TRANLEVEL As Double, ByRef Xground() As Double, ByRef Yground() As Double)
            Dim ACTV As Boolean = GetActiveState(MyN)
            If PT.Count > 0 Then
                Dim GP As New System.Drawing.Drawing2D.GraphicsPath
                Dim PG(PT.Count - 1) As PointF
                For i = 0 To PT.Count - 1
                    PG(i).X = Xo + (PT(i).X - MyG.Xmin) * MyG.ScaleX
                    PG(i).Y = Yo + (MyG.Ymax - PT(i).Y) * MyG.ScaleY
                Next
                GP.AddLines(PG)
                GP.CloseFigure()
                Dim p As New System.Drawing.Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dash
                If ACTV = False Then
                    p.DashStyle = Drawing2D.DashStyle.DashDotDot
                    g.DrawPath(p, GP)
                Else 'paint 
                    Dim OCR As Double
                    ' Only the soil index is needed here. The OCR output of the lookup is not used
                    ' by the drawing.
                    Dim MyK As Integer = GetSoilIndexAtStage(MyN, OCR)
                    ' Clips the zone to the region under the ground line, so soil colour never
                    ' paints above the current ground surface.
                    Dim PGround As List(Of ModMain.Dpoint) = BooleanIntersectSurfaces(Xground, Yground, PT)
                    Dim pLight As New System.Drawing.Pen(Color.LightGray)
                    pLight.DashStyle = Drawing2D.DashStyle.Dash
                    g.DrawPath(pLight, GP)
                    pLight.Dispose()
                    ' A fill needs at least three points and a real soil index.
                    ' GetSoilIndexAtStage returns -1 when the zone has no stage properties.
                    If PGround.Count > 2 And MyK >= 0 Then
                        Dim GP2 As New System.Drawing.Drawing2D.GraphicsPath
                        Dim PG2(PGround.Count - 1) As PointF
                        Try
                            For i = 0 To PGround.Count - 1
                                PG2(i).X = Xo + (PGround(i).X - MyG.Xmin) * MyG.ScaleX
                                PG2(i).Y = Yo + (MyG.Ymax - PGround(i).Y) * MyG.ScaleY
                            Next
                            GP2.AddLines(PG2)
                            GP2.CloseFigure()
                            ' The white fill comes first, so a transparent soil colour blends over
                            ' white rather than over whatever was drawn underneath.
                            g.FillPath(Brushes.White, GP2)
                            Dim myCOLOR As Color = MySoils(MyK).Color
                            If ShowTransparentB Then myCOLOR = GetTransparentColor(TRANLEVEL, myCOLOR)
                            Dim myB As New System.Drawing.SolidBrush(myCOLOR)
                            g.FillPath(myB, GP2)
                            myB.Dispose()
                            g.DrawPath(p, GP2)
                        Catch ex As Exception
                        End Try
                        GP2.Dispose()
                    End If
                End If
                ' The hit-test path is the full, unclipped outline and is set in both the active
                ' and inactive states, so the zone can be picked even where it is hidden or above
                ' ground.
                MyDetect.GRP = New Drawing2D.GraphicsPath()
                MyDetect.GRP.AddPath(GP, False)
                GP.Dispose()
                p.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Same as the other Draw overload except that the clipped area is filled with a HatchBrush
        ''' of pattern MyHatch in the soil colour instead of a solid brush.
        ''' </summary>
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, ByRef MySoils As List(Of Soil), ByRef ShowTransparentB As Boolean, TRANLEVEL As Double, ByRef Xground() As Double, ByRef Yground() As Double, ByRef MyHatch As System.Drawing.Drawing2D.HatchStyle)
            Dim ACTV As Boolean = GetActiveState(MyN)
            If PT.Count > 0 Then
                Dim GP As New System.Drawing.Drawing2D.GraphicsPath
                Dim PG(PT.Count - 1) As PointF
                For i = 0 To PT.Count - 1
                    PG(i).X = Xo + (PT(i).X - MyG.Xmin) * MyG.ScaleX
                    PG(i).Y = Yo + (MyG.Ymax - PT(i).Y) * MyG.ScaleY
                Next
                GP.AddLines(PG)
                GP.CloseFigure()
                Dim p As New System.Drawing.Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dash
                If ACTV = False Then
                    p.DashStyle = Drawing2D.DashStyle.DashDotDot
                    g.DrawPath(p, GP)
                Else 'paint 
                    Dim OCR As Double
                    Dim MyK As Integer = GetSoilIndexAtStage(MyN, OCR)
                    Dim PGround As List(Of ModMain.Dpoint) = BooleanIntersectSurfaces(Xground, Yground, PT)
                    Dim pLight As New System.Drawing.Pen(Color.LightGray)
                    pLight.DashStyle = Drawing2D.DashStyle.Dash
                    g.DrawPath(pLight, GP)
                    pLight.Dispose()
                    If PGround.Count > 2 And MyK >= 0 Then
                        Dim GP2 As New System.Drawing.Drawing2D.GraphicsPath
                        Dim PG2(PGround.Count - 1) As PointF
                        Try
                            For i = 0 To PGround.Count - 1
                                PG2(i).X = Xo + (PGround(i).X - MyG.Xmin) * MyG.ScaleX
                                PG2(i).Y = Yo + (MyG.Ymax - PGround(i).Y) * MyG.ScaleY
                            Next
                            GP2.AddLines(PG2)
                            GP2.CloseFigure()
                            g.FillPath(Brushes.White, GP2)
                            Dim myCOLOR As Color = MySoils(MyK).Color
                            If ShowTransparentB Then myCOLOR = GetTransparentColor(TRANLEVEL, myCOLOR)
                            ' The hatch pattern sits on the white fill painted just before,
                            ' because the brush draws only the pattern.
                            Dim myB As New Drawing2D.HatchBrush(MyHatch, myCOLOR)
                            g.FillPath(myB, GP2)
                            myB.Dispose()
                            g.DrawPath(p, GP2)
                        Catch ex As Exception
                        End Try
                        GP2.Dispose()
                    End If
                End If
                MyDetect.GRP = New Drawing2D.GraphicsPath()
                MyDetect.GRP.AddPath(GP, False)
                GP.Dispose()
                p.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Builds the ground as a CalnotoCad polyline and the zone as a closed, clockwise polyline,
        ''' then lets cutBySurfaceLine trim the zone by the ground. It returns the cut vertices as
        ''' Dpoints.
        ''' </summary>
        Public Function ReturnDrawingPath(ByRef xGround() As Double, ByRef yGround() As Double, ByRef crossPoly As List(Of ModMain.Dpoint)) As List(Of ModMain.Dpoint)
            Dim GP As New DEEPEX2014.CalnotoCad.sPolylineType
            For i = 0 To xGround.Length - 1
                GP.addVertex(New DEEPEX2014.CalnotoCad.sVertexType(xGround(i), yGround(i), 0.0))
            Next
            Dim GP2 As New DEEPEX2014.CalnotoCad.sPolylineType
            ' The last vertex is placed first, so the polyline begins with the closing edge. For
            ' an open input A,B,C the vertices become C,A,B,C and then A once the closing step
            ' below runs.
            If crossPoly.Count > 0 Then GP2.addVertex(New DEEPEX2014.CalnotoCad.sVertexType(crossPoly(crossPoly.Count - 1).X, crossPoly(crossPoly.Count - 1).Y, 0.0))
            For Each D In crossPoly
                GP2.addVertex(New DEEPEX2014.CalnotoCad.sVertexType(D.X, D.Y, 0.0))
            Next
            If crossPoly.Count > 1 Then
                Dim N As Integer = crossPoly.Count - 1
                ' The first vertex is repeated at the end only when the input does not already end
                ' where it starts.
                If crossPoly(0).X <> crossPoly(N).X Or crossPoly(0).Y <> crossPoly(N).Y Then GP2.addVertex(New DEEPEX2014.CalnotoCad.sVertexType(crossPoly(0).X, crossPoly(0).Y, 0.0))
            End If
            If Not GP2.IsClockwise Then GP2.reverse()
            GP2.closed() = True
            Dim GP3 As DEEPEX2014.CalnotoCad.sPolylineType = GP2.cutBySurfaceLine(GP)
            Dim PT2 As New List(Of ModMain.Dpoint)
            For Each P In GP3.vertex
                PT2.Add(New ModMain.Dpoint With {.X = P.x, .Y = P.y})
            Next
            Return PT2
        End Function
        ''' <summary>
        ''' Intersects the zone with a band under the ground line using Clipper2 and returns the
        ''' first resulting outline, or an empty list when the two do not overlap. The ground arrays
        ''' need at least one point. For example, ground (0,10),(20,12) becomes the polygon
        ''' (0,10),(20,12),(20,-988),(0,-990). Zone parts below the line joining those two low
        ''' corners are cut away.
        ''' </summary>
        Public Function BooleanIntersectSurfaces(ByRef xGround() As Double, ByRef yGround() As Double, ByRef crossPoly As List(Of ModMain.Dpoint)) As List(Of ModMain.Dpoint)
            Dim G1 As New Clipper2Lib.PathsD(0)
            Dim G2 As New Clipper2Lib.PathsD(0)
            ' Holds one x,y pair per ground point plus two extra pairs for the bottom corners, so
            ' 2*N + 4 values.
            Dim dx(xGround.Length * 2 - 1 + 4) As Double
            For i = 0 To xGround.Length - 1
                dx(i * 2) = xGround(i) : dx(i * 2 + 1) = yGround(i)
            Next
            Dim N As Integer = xGround.Length
            ' The two corners drop 1000 units below the last and first ground points, closing the
            ' ground line into a polygon that lies under it.
            dx(N * 2) = xGround(N - 1) : dx(N * 2 + 1) = yGround(N - 1) - 1000.0
            dx((N * 2) + 2) = xGround(0) : dx((N * 2) + 3) = yGround(0) - 1000.0
            G1.Add(Clipper2Lib.Clipper.MakePath(dx))
            ReDim dx(crossPoly.Count * 2 - 1)
            For i = 0 To crossPoly.Count - 1
                dx(i * 2) = crossPoly(i).X : dx(i * 2 + 1) = crossPoly(i).Y
            Next
            G2.Add(Clipper2Lib.Clipper.MakePath(dx))
            ' Clipper2's Intersect with the NonZero rule keeps only area inside both shapes,
            ' rounding to 2 decimal places. When the clip splits the zone into several pieces,
            ' only the piece returned first is used below.
            Dim itc_ = Clipper2Lib.Clipper.Intersect(G1, G2, Clipper2Lib.FillRule.NonZero, 2)
            Dim Pz As New List(Of ModMain.Dpoint)
            If itc_.Count = 0 Then Return Pz
            For i = 0 To itc_(0).Count - 1
                Pz.Add(New ModMain.Dpoint With {.X = itc_(0).Item(i).x, .Y = itc_(0).Item(i).y})
            Next
            Return Pz
        End Function
        ''' <summary>
        ''' Returns the flag for stage MyN, or the last flag when MyN is past the end. For example,
        ''' flags F,T with MyN=5 give True. A zone with no flags counts as inactive.
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean
            If IsActive.Count > 0 Then
                Dim i As Integer = IsActive.Count - 1
                i = Math.Min(i, MyN)
                Return IsActive(i)
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Returns the soil index, and the OCR through MyOCR, from the stage property with the
        ''' largest MyStage that is at most MyN. For equal MyStage values, the later entry in the
        ''' list wins. With entries (stage 0, soil 2, OCR 1) and (stage 3, soil 5, OCR 1.5), MyN=2
        ''' gives 2 and MyN=4 gives 5 with OCR 1.5. With no entries the result is -1 and the OCR is
        ''' 1.0. If every entry is after MyN, the first entry's values are kept.
        ''' </summary>
        Public Function GetSoilIndexAtStage(ByRef MyN As Integer, ByRef MyOCR As Double) As Integer
            GetSoilIndexAtStage = -1
            Dim N As Integer = 0
            MyOCR = 1.0
            If StageProperties.Count > 0 Then
                GetSoilIndexAtStage = StageProperties(0).SoilIndex
                MyOCR = StageProperties(0).OCR
            End If
            For Each T As SoilZoneStageProperties In StageProperties
                ' N tracks the best stage found so far, so an entry replaces the current answer
                ' only if its stage is not earlier. Entries with a negative stage never qualify
                ' here.
                If T.MyStage >= N And T.MyStage <= MyN Then
                    N = T.MyStage
                    GetSoilIndexAtStage = T.SoilIndex
                    MyOCR = T.OCR
                End If
            Next
        End Function
        ''' <summary>
        ''' Recomputes the cached extents from PT. An empty outline leaves the old values in place.
        ''' </summary>
        Public Sub SetMinMaxXY()
            If PT.Count > 0 Then
                Xmax = PT(0).X : yMax = PT(0).Y : xMin = PT(0).X : yMin = PT(0).Y
                If PT.Count > 1 Then
                    For i = 0 To PT.Count - 1
                        Xmax = Math.Max(Xmax, PT(i).X) : yMax = Math.Max(yMax, PT(i).Y)
                        xMin = Math.Min(xMin, PT(i).X) : yMin = Math.Min(yMin, PT(i).Y)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Fills SoilIndex with the effective soil for stages 0..nST, or -1 where the zone is
        ''' inactive. IsActive must hold at least nST+1 flags, because it is indexed directly
        ''' without clamping.
        ''' </summary>
        Public Sub SetSoilIndexesForAllStages(ByRef nST As Integer)
            'Exposes true value
            SoilIndex.Clear()
            Dim DummyOCR As Double
            For i = 0 To nST
                If IsActive(i) = True Then
                    SoilIndex.Add(GetSoilIndexAtStage(i, DummyOCR))
                Else
                    SoilIndex.Add(-1)
                End If
            Next
        End Sub

        '----------------------
        'XML
        '----------------------
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of SoilZone))
            ' Wraps all zones in an element named GENNAME. Each zone's ID attribute is its
            ' position in the list.
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "List") : Dim k As Integer = -1
            For Each V As SoilZone In L
                k = k + 1 : V.WriteToXML(w, k)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Creates L when it is Nothing and appends each SoilZone element as a new zone. Existing
        ''' entries are kept, and elements with other names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef w1 As XmlNodeList, ByRef L As List(Of SoilZone))
            If L Is Nothing Then L = New List(Of SoilZone)
            For Each XN As XmlNode In w1
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "SoilZone"
                        Dim SZ As New SoilZone
                        SZ.ReadXML(XN.ChildNodes)
                        L.Add(SZ)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Numbers and booleans go through Visual Basic's implicit conversion to string, which
        ''' follows the current culture. ReadXML reverses the same conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SoilZone") : w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            WriteDpointListToXML(w, PT, "PT", "List")
            WriteBooleanListToXML(w, "IsActive", IsActive, "List")
            w.WriteElementString("xMin", xMin)
            w.WriteElementString("xMax", Xmax)
            w.WriteElementString("yMin", yMin)
            w.WriteElementString("yMax", yMax)
            WriteIntegerListToXML(w, "SoilIndex", SoilIndex, "List")
            SoilZoneStageProperties.WriteXMLlist(w, StageProperties, "StageProperties")
            w.WriteElementString("MeshDensity", MeshDensity)
            w.WriteElementString("UseCustomFEmesh", UseCustomFEmesh)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads child elements by name in any order, ignoring unknown ones. The outline and stage
        ''' lists are filled into the existing lists.
        ''' </summary>
        Public Sub ReadXML(ByRef w1 As XmlNodeList)
            For Each XN As XmlNode In w1
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "Name" : Me.Name = XN.InnerText
                    Case "PT" : ReadDpointListFromXML(XN, PT)
                    Case "IsActive" : ReadBooleanListFromXML(XN, IsActive)
                    Case "xMin" : xMin = XN.InnerText
                    Case "xMax" : Xmax = XN.InnerText
                    Case "yMin" : yMin = XN.InnerText
                    Case "yMax" : yMax = XN.InnerText
                    Case "StageProperties" : SoilZoneStageProperties.ReadList(XN.ChildNodes, StageProperties)
                    Case "SoilIndex" : ReadIntegerListFromXML(XN, SoilIndex)
                    Case "MeshDensity" : MeshDensity = XN.InnerText
                    Case "UseCustomFEmesh" : UseCustomFEmesh = XN.InnerText
                End Select
            Next
            ' Bounds are recomputed from the loaded outline, so the stored xMin..yMax values only
            ' survive when PT is empty.
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Returns the positions in T of the zones whose last drawn outline contains screen point
        ''' (x1, y1). It returns Nothing, not an empty list, when T is empty or nothing is hit.
        ''' </summary>
        Public Shared Function ReturnDetectedList(ByRef x1 As Integer, ByRef y1 As Integer, ByRef T As List(Of SoilZone)) As List(Of Integer)
            If T.Count = 0 Then Return Nothing
            Dim MyList As New List(Of Integer)
            Dim i As Integer = -1
            For Each ZN In T
                i += 1
                If ZN.MyDetect.IsDetected(x1, y1) Then MyList.Add(i)
            Next
            If MyList.Count > 0 Then Return MyList Else Return Nothing
        End Function
        ''' <summary>
        ''' Applies each zone in list order. Later zones act on the layer list as already rewritten
        ''' by earlier ones, so where zones overlap the later zone's soil ends up in the boring.
        ''' </summary>
        Public Shared Sub AdjustBoringForZones(ByRef MyB As Boring, ByRef MyN As Integer, ByRef x As Double, ByRef SLS As List(Of Soil), ByRef MyZones As List(Of SoilZone))
            For Each Z As SoilZone In MyZones
                Z.ModifyBoring(MyB, MyN, x, SLS)
            Next
        End Sub
        ''' <summary>
        ''' Rewrites the boring's layers at plan position x for stage MyN so that every stretch of
        ''' the vertical line inside the zone becomes a layer of the zone's soil. The host soil
        ''' resumes below that stretch. It works on pairs of crossing elevations, where y(i) is
        ''' treated as the top and y(i+1) as the bottom of each stretch.
        ''' </summary>
        Public Sub ModifyBoring(ByRef MyB As Boring, ByRef MyN As Integer, ByRef x As Double, ByRef SLS As List(Of Soil))
            Dim y() As Double
            Try
                If GetActiveState(MyN) = False Then Exit Sub
                If PT.Count <= 2 Then Exit Sub
                If x < xMin Or x > Xmax Then Exit Sub
                ' Finds every elevation where the vertical line at x crosses the closed outline.
                ' The x-range check above means this only runs inside the cached bounds.
                If Inter_ClosedPath_MultiYatX(PT, y, x, False, True) = True Then
                    Dim OCR As Double
                    Dim MyK As Integer = GetSoilIndexAtStage(MyN, OCR)
                    Dim x1, x2 As Integer
                    'sort and remove duplicates
                    Array_Sort(y, True) : Array_removeDuplicate(y)
                    ' A single crossing is a touch with no thickness, so nothing is inserted.
                    If y.GetUpperBound(0) = 0 Then Exit Sub
                    ' With an odd count, the second-to-last value is dropped so the values pair
                    ' up. For example, [10, 6, 2] becomes [10, 2].
                    If IsEven(y.GetUpperBound(0)) = True Then Array_RemoveItem(y, y.GetUpperBound(0) - 1)
                    Dim L As Double = MyB.MyLayers(0).EL
                    For i = 0 To y.GetUpperBound(0) Step 2
                        'find indexes
                        x1 = LayerIndexAtEL(MyB, y(i))
                        x2 = LayerIndexAtEL(MyB, y(i + 1))
                        ' The top lies above the first layer boundary. The zone layer is inserted
                        ' at position 1, so the entry at position 0 stays first. Its OCR is kept
                        ' at no less than 1, and Ko comes from the soil and the zone's OCR.
                        If x1 < 1 Then
                            Dim MyL As New SoilLayer
                            MyL.EL = y(i) : MyL.OCR = Math.Max(OCR, 1.0) : MyL.LayerIndx = MyK : MyL.Ko = Ko_nOCR(SLS(MyK), OCR) : MyB.MyLayers.Insert(1, MyL)
                            'adjust the bottom layer
                            Select Case x2
                                Case Is < 1 'shallow and doesn't cut anything
                                    MyB.MyLayers(2).EL = y(i + 1)
                                Case MyB.MyLayers.Count - 1 'expands to the bottom
                                    For xxx = MyB.MyLayers.Count - 2 To 2 Step -1
                                        MyB.MyLayers.RemoveAt(xxx)
                                    Next
                                    MyB.MyLayers(MyB.MyLayers.Count - 1).EL = y(i + 1)
                                Case Else  'split the relevant layer
                                    ' Adding one compensates for the inserted layer. That layer's
                                    ' top moves down to the zone bottom, and the layers it
                                    ' covered, from position 2 up to it, are removed from the
                                    ' bottom upward.
                                    x2 += 1 : MyB.MyLayers(x2).EL = y(i + 1)
                                    For Mx = x2 - 1 To 2 Step -1
                                        MyB.MyLayers.RemoveAt(Mx)
                                    Next
                            End Select
                        Else
                            ' Both ends fall in the same host layer. MyL2 copies that layer with
                            ' its top at the zone bottom, so the host soil continues underneath.
                            If x1 = x2 Then 'first instance
                                'add a new layer for it
                                Dim MyL1 As New SoilLayer
                                MyL1.EL = y(i) : MyL1.OCR = Math.Max(OCR, 1.0) : MyL1.LayerIndx = MyK : MyL1.Ko = Ko_nOCR(SLS(MyK), OCR)
                                'clone and offset the following layer
                                Dim MyL2 As New SoilLayer : MyB.MyLayers(x1).Copy(MyL2) : MyL2.EL = y(i + 1) 'cloning the existing because is defines the upper surface
                                If y(i) < MyB.MyLayers(x1).EL Then 'starts in the middle
                                    MyB.MyLayers.Insert(x1 + 1, MyL1) : x2 = x1 + 2
                                Else 'starts at the surface
                                    ' When the zone top equals the host top, the host entry is
                                    ' overwritten by the zone layer instead of a new layer being
                                    ' inserted.
                                    MyL1.Copy(MyB.MyLayers(x1)) : x2 = x1 + 1 'adjust the upper layer
                                End If
                                'shift it and add the following layer
                                MyB.MyLayers.Insert(x2, MyL2)
                            Else 'start at or within first instance and end inside a second instance
                                ' The zone spans from layer x1 into layer x2. MyL2 copies layer x2
                                ' with its top moved to the zone bottom, and x3 tracks x2's
                                ' position as layers are inserted.
                                Dim MyL1 As New SoilLayer
                                MyL1.EL = y(i) : MyL1.OCR = Math.Max(OCR, 1.0) : MyL1.LayerIndx = MyK : MyL1.Ko = Ko_nOCR(SLS(MyK), OCR)
                                Dim MyL2 As New SoilLayer : MyB.MyLayers(x2).Copy(MyL2) : MyL2.EL = y(i + 1) : Dim x3 As Integer = x2
                                'shift (and add if mid-layer) the 1st layer and shift the 2nd layer data
                                If y(i) < MyB.MyLayers(x1).EL Then
                                    MyB.MyLayers.Insert(x1 + 1, MyL1) : x2 += 1 : x3 += 1
                                Else
                                    MyL1.Copy(MyB.MyLayers(x1)) : x2 = x3
                                End If
                                'add or place
                                If y(i) < MyB.MyLayers(x3).EL Then
                                    MyB.MyLayers.Insert(x3, MyL2)
                                Else
                                    MyL2.Copy(MyB.MyLayers(x3))
                                End If
                                'remove intermediate layers
                                For k = x3 - 1 To x1 Step -1
                                    ' Only layers whose tops lie strictly between the zone bottom
                                    ' and top are dropped. Walking downward in index keeps the
                                    ' positions still to visit valid after each removal.
                                    If MyB.MyLayers(k).EL > y(i + 1) And MyB.MyLayers(k).EL < y(i) Then MyB.MyLayers.RemoveAt(k)
                                Next
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any error is shown to the user, and layer changes already made before it stay in
                ' the boring.
                MsgBox(ex.ToString)
            End Try
        End Sub
        ''' <summary>
        ''' True when the vertical line at x crosses the outline. An x outside the cached bounds, or
        ''' an error, gives False.
        ''' </summary>
        Public Function IsIntersected(ByRef x As Double) As Boolean
            Dim y() As Double
            Try
                If x < xMin Or x > Xmax Then Return False
                Return Inter_ClosedPath_MultiYatX(PT, y, x, False, True)
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Function PointIsWithin(ByRef x As Double, ByRef EL As Double) As Boolean
            ' Point-in-polygon test of (x, EL) against the stored outline.
            Return PointInPolygon(PT, x, EL)
        End Function
        ''' <summary>
        ''' Lists the positions of zones that are active at stage MyN and contain (x, EL). It
        ''' returns Nothing for a missing or empty list and an empty list when no zone matches.
        ''' IsActive is indexed directly here, so MyN must be below every zone's flag count.
        ''' </summary>
        Public Shared Function ReturnSoilRegionListAtPoints(ByRef x As Double, ByRef EL As Double, ByRef L As List(Of SoilZone), ByRef MyN As Integer) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim MyP As New List(Of Integer)
            For i = 0 To L.Count - 1
                If L(i).IsActive(MyN) Then
                    If L(i).PointIsWithin(x, EL) Then MyP.Add(i)
                End If
            Next
            Return MyP
        End Function
        ''' <summary>
        ''' Returns every vertex index whose Y equals YtoMatch after both are rounded to 3 decimals.
        ''' For example, 4.0004 matches 4.0, while 4.0006 rounds to 4.001 and does not.
        ''' </summary>
        Public Function FindPointIndexAtY(ByRef YtoMatch As Double) As List(Of Integer)
            Dim Lx As New List(Of Integer)
            For i = 0 To PT.Count - 1
                If Math.Round(PT(i).Y, 3) = Math.Round(YtoMatch, 3) Then Lx.Add(i)
            Next
            Return Lx
        End Function

        ''' <summary>
        ''' Removes a vertex that matches the one before it, walking backwards so each removal does
        ''' not shift indexes still to check. Outlines under three points are left alone, and the
        ''' last vertex is not compared with the first.
        ''' </summary>
        Public Sub RemoveDuplicateConsecutivePoints()
            If PT Is Nothing Then Exit Sub
            If PT.Count < 3 Then Exit Sub
            For i = PT.Count - 1 To 1 Step -1
                If PointsMatch(PT(i), PT(i - 1), 6) = True Then
                    PT.RemoveAt(i)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Treats the outline as an upper path running to its highest vertex followed by a lower
        ''' path coming back. It pushes each lower point down to at least minThickness below the
        ''' upper path at the same X. For example, PT (0,5),(10,8),(10,7.9),(0,4.9) with
        ''' minThickness 0.5 becomes (0,5),(10,8),(10,7.5),(0,4.5). PT must not be empty, and the
        ''' cached bounds are left as they were.
        ''' </summary>
        Public Sub FixOffsetLineCrossing(ByVal minThickness As Double)
            ' Find the index where Y jumps from Path 1 to Path 2
            Dim y_switchIndex As Integer = 0
            ' A local variable, so the field of the same name is not changed, since Visual Basic
            ' names ignore case.
            Dim Ymax As Double = PT(0).Y

            ' Find the index where Y jumps from Path 1 to Path 2
            For i As Integer = 1 To PT.Count - 1
                ' Strict comparison picks the first vertex holding the highest Y as the junction
                ' between the two paths.
                If PT(i).Y > Ymax Then
                    Ymax = PT(i).Y
                    y_switchIndex = i
                End If
            Next

            ' Split into Path1 (upper) and Path2 (lower)
            Dim Path1 As New List(Of ModMain.Dpoint)
            Dim Path2 As New List(Of ModMain.Dpoint)

            For i As Integer = 0 To y_switchIndex
                Path1.Add(PT(i))
            Next

            ' The junction vertex starts both paths, so the lower path is measured from the same
            ' point the upper path ends on.
            For i As Integer = y_switchIndex To PT.Count - 1
                Path2.Add(PT(i))
            Next

            ' Adjust Path2 points based on X using Path1
            For i As Integer = 0 To Path2.Count - 1
                Dim currentPoint As ModMain.Dpoint = Path2(i)
                Dim Y_ref As Double = GetReferenceElevation(currentPoint.X, Path1)
                If currentPoint.Y > Y_ref - minThickness Then
                    Path2(i) = New ModMain.Dpoint With {.X = currentPoint.X, .Y = Y_ref - minThickness}
                End If
            Next

            ' Rebuild PT from the combined path
            PT.Clear()
            PT.AddRange(Path1)

            ' Add adjusted Path2 points to the list, excluding the first point of Path2 to avoid duplicate junction point
            For i As Integer = 1 To Path2.Count - 1
                PT.Add(Path2(i))
            Next
        End Sub 'fix ot to have offset (non-repeating) line crossing

        ' Function to get the reference elevation from Path1 (upper path)
        Private Function GetReferenceElevation(ByVal x As Double, ByVal referencePoints As List(Of ModMain.Dpoint)) As Double
            ' Find the two nearest X values in referencePoints and interpolate their Y values
            For i As Integer = 0 To referencePoints.Count - 2
                Dim p1 As ModMain.Dpoint = referencePoints(i)
                Dim p2 As ModMain.Dpoint = referencePoints(i + 1)

                If x >= Math.Min(p1.X, p2.X) AndAlso x <= Math.Max(p1.X, p2.X) Then
                    ' Interpolate Y value for the given X value
                    If Math.Abs(p2.X - p1.X) < 0.0001 Then 'almost vertical
                        Return (p1.Y + p2.Y) / 2.0
                    End If
                    Dim t As Double = (x - p1.X) / (p2.X - p1.X)
                    Return p1.Y + t * (p2.Y - p1.Y)
                End If
            Next

            ' If X is outside the range, return the Y value of the nearest point in Path1
            If x < referencePoints(0).X Then
                Return referencePoints(0).Y
            Else
                Return referencePoints(referencePoints.Count - 1).Y
            End If
        End Function 'support void
    End Class
    ''' <summary>
    ''' A soil index and OCR that apply to a zone from stage MyStage onward, until a later entry for
    ''' the same zone takes over.
    ''' </summary>
    Public Class SoilZoneStageProperties
        Public MyStage As Integer
        Public SoilIndex As Integer = 1 'standard soil index, supercedes inheritance from the main class
        Public OCR As Double = 1.0
        Public Function Clone() As SoilZoneStageProperties
            Dim S As New SoilZoneStageProperties
            S.MyStage = MyStage : S.SoilIndex = SoilIndex : S.OCR = OCR
            Return S
        End Function
        ''' <summary>
        ''' Unlike SoilZone.WriteXMLlist, this takes the list before the element name. Each entry's
        ''' ID is its position.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SoilZoneStageProperties), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "List") : Dim k As Integer = -1
            For Each V As SoilZoneStageProperties In L
                k = k + 1 : V.WriteToXML(w, k)
            Next
            w.WriteEndElement()
        End Sub
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SoilZoneStageProperties") : w.WriteAttributeString("ID", ID)
            w.WriteElementString("MyStage", MyStage)
            w.WriteElementString("SoilIndex", SoilIndex)
            w.WriteElementString("OCR", OCR)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L before reading, so a loaded zone's stage list replaces the one it had, unlike
        ''' the zone-list reader, which appends.
        ''' </summary>
        Public Shared Sub ReadList(ByRef w1 As XmlNodeList, ByRef L As List(Of SoilZoneStageProperties))
            L.Clear()
            For Each XN As XmlNode In w1
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "SoilZoneStageProperties"
                        Dim S As New SoilZoneStageProperties
                        S.ReadXML(XN.ChildNodes)
                        L.Add(S)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Reads fields by element name in any order, converting the text implicitly, and leaves
        ''' missing fields at their defaults.
        ''' </summary>
        Public Sub ReadXML(ByRef x As XmlNodeList)
            For Each XN As XmlNode In x
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "MyStage" : MyStage = XN.InnerText
                    Case "SoilIndex" : SoilIndex = XN.InnerText
                    Case "OCR" : OCR = XN.InnerText
                End Select
            Next
        End Sub
    End Class
    ''' <summary>
    ''' A 3D zone: a plan footprint of nodes extruded from zTOP down to zBOT. It has the same
    ''' per-stage flags and stage properties as SoilZone, plus a TAG for lookup and a TYPE/PER_INDEX
    ''' link to a project perimeter that ResetNodes can rebuild the footprint from.
    ''' </summary>
    Public Class SoilZone3D
        Public Name As String 'not used
        Public TAG As String
        Public TYPE As Integer = 0 'linking zones to primitives for 3D editing (1=perimeter, 2=cylinder)
        Public Const TYPE_POINTS As Integer = 0
        Public Const TYPE_PERIMETER As Integer = 1
        Public PER_INDEX As Integer 'index of the perimeter that links to it
        Public zTOP As Double = 0 'TOP elevation of the 3D region
        Public zBOT As Double = 0 'BOTTOM elevation of the 3D region
        Public PT As New List(Of MOD_NodeClass.NODE)
        Public IsActive As New List(Of Boolean)
        Public StageProperties As New List(Of SoilZoneStageProperties)
        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath
        Public xMin, Xmax, yMin, yMax As Double 'not yet in use in 2D making it of little utility
        Public SoilIndex As New List(Of Integer)  'READ ONLY (inherited soil indexes for each stage)
        Public UseCustomFEmesh As Boolean = False 'indicates that the custom mesh density flag should be tuned ON
        Public MeshDensity As Double = 1 'mesh density for custom FE mesh
        ''' <summary>
        ''' Each construction takes the next tag and advances the shared counter, including objects
        ''' whose TAG is then overwritten by Clone or ReadXML.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            TAG = GetNextTag()
        End Sub
        ''' <summary>
        ''' Shared by all 3D zones. Starting at -1 makes the first tag "SLZ3D_0", and the list XML
        ''' saves and restores it so tags made after loading do not repeat saved ones.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1

        Public Shared Function GetNextTag()
            NextItemTagCounter += 1
            Return "SLZ3D_" & NextItemTagCounter
        End Function
        ''' <summary>
        ''' Returns the first zone whose TAG equals ValTag, or Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of SoilZone3D), ByRef ValTag As String) As SoilZone3D
            For Each p In ST3
                If p.TAG = ValTag Then Return p
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Same as SoilZone.SetFromLine but builds nodes. Only X and Y are assigned here, and
        ''' ResetNodes later sets every node's Z to zTOP.
        ''' </summary>
        Public Sub SetFromLine(ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)
            Dim N As Integer = x.GetUpperBound(0)
            PT.Clear()
            If Path_IsClockWise(x, y) Then
                If x.GetUpperBound(0) >= 0 Then
                    For i = x.GetUpperBound(0) To 0 Step -1
                        PT.Add(New MOD_NodeClass.NODE With {.X = x(i), .Y = y(i)})
                    Next
                End If
            Else
                If x.GetUpperBound(0) >= 0 Then
                    For i = 0 To x.GetUpperBound(0)
                        PT.Add(New MOD_NodeClass.NODE With {.X = x(i), .Y = y(i)})
                    Next
                End If
            End If
            ResetActive(nST)
            SetActive(True, MyN, nST)
            Dim SL As New SoilZoneStageProperties
            SL.SoilIndex = MySoilIndx : SL.MyStage = MyN
            StageProperties.Add(SL)
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Keeps the current footprint and only resets the flags, adds a stage property and
        ''' refreshes the bounds.
        ''' </summary>
        Public Sub SetFromExistingPTS(ByRef MyN As Integer, ByRef nST As Integer, Optional ByRef MySoilIndx As Integer = 1)
            ResetActive(nST)
            SetActive(True, MyN, nST)
            Dim SL As New SoilZoneStageProperties
            SL.SoilIndex = MySoilIndx : SL.MyStage = MyN
            StageProperties.Add(SL)
            SetMinMaxXY()
        End Sub
        Public Shared Sub AddStage(ByRef z As List(Of SoilZone))
            For Each ZN In z
                ZN.AddStage()
            Next
        End Sub
        Public Sub AddStage()
            Dim n As Integer = IsActive.Count - 1
            If n >= 0 Then
                IsActive.Add(IsActive(n))
            Else
                IsActive.Add(True)
            End If
        End Sub
        ''' <summary>
        ''' Resizes IsActive to exactly nSTMAX+1 flags. Growing repeats the last flag, or starts
        ''' with True if the list is empty, and shrinking drops flags from the end. For example, 3
        ''' flags and nSTMAX=5 give 6 flags.
        ''' </summary>
        Public Sub AddStage(ByRef nSTMAX As Integer)
            'simpler atempt
            Dim NN As Integer = -1
            If IsActive IsNot Nothing Then NN = IsActive.Count - 1
            If NN < nSTMAX Then
                For i = NN + 1 To nSTMAX
                    AddStage()
                Next
            ElseIf NN > nSTMAX Then
                For i = NN To nSTMAX + 1 Step -1
                    IsActive.RemoveAt(i)
                Next
            End If
        End Sub
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef Z As List(Of SoilZone3D))
            For Each ZN In Z
                ZN.DeleteStage(MyN)
            Next
        End Sub
        Public Sub DeleteStage(ByRef MyN As Integer)
            ' Same stage bookkeeping as SoilZone.DeleteStage: properties at or after MyN move down
            ' one stage, clamped at 0.
            IsActive.RemoveAt(MyN)
            For Each S As SoilZoneStageProperties In StageProperties
                If S.MyStage >= MyN Then
                    S.MyStage -= 1
                    S.MyStage = Math.Max(S.MyStage, 0)
                End If
            Next
        End Sub
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef z As List(Of SoilZone3D))
            For Each ZN In z
                ZN.InsertStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Same as SoilZone.InsertStage: the new stage copies MyN's flag, and only properties after
        ''' MyN shift up.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Dim n As Boolean = IsActive(MyN)
            IsActive.Insert(MyN, n)
            For Each S As SoilZoneStageProperties In StageProperties
                If S.MyStage > MyN Then S.MyStage += 1
            Next
        End Sub
        ''' <summary>
        ''' Same remapping as SoilZone.MatchSoilIndexes: each soil index becomes its first position
        ''' in ISL, or 1 if absent.
        ''' </summary>
        Public Sub MatchSoilIndexes(ByRef ISL As List(Of Integer))
            For i = StageProperties.Count - 1 To 0 Step -1
                If ISL IsNot Nothing Then
                    Dim j As Integer = 1
                    For MyS = 0 To ISL.Count - 1
                        If StageProperties(i).SoilIndex = ISL(MyS) Then StageProperties(i).SoilIndex = MyS : GoTo MyNEXT
                    Next
                    StageProperties(i).SoilIndex = 1
MyNEXT:
                End If
            Next
        End Sub
        Public Sub ResetActive(ByRef nST As Integer)
            IsActive.Clear()
            For i = 0 To nST
                IsActive.Add(False)
            Next
        End Sub
        Public Sub SetActive(ByRef val As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            Dim n As Integer = IsActive.Count - 1
            For i = MyN1 To MyN2
                If i <= n Then IsActive(i) = val Else IsActive.Add(val)
            Next
        End Sub
        ''' <summary>
        ''' Deep copy. With OptCloneTag the copy keeps this TAG, so ReturnFromTag finds it under the
        ''' same key. Otherwise it takes a fresh tag. The New call advances the tag counter either
        ''' way.
        ''' </summary>
        Public Function Clone(ByVal OptCloneTag As Boolean) As SoilZone3D
            Dim S As New SoilZone3D
            If OptCloneTag = True Then
                S.TAG = TAG
            Else
                S.TAG = GetNextTag()
            End If
            S.Name = Name
            For Each P In PT
                S.PT.Add(P.Clone(True))
            Next
            If IsActive IsNot Nothing Then
                For Each PP In IsActive
                    S.IsActive.Add(PP)
                Next
            End If
            S.Xmax = Xmax : S.xMin = xMin : S.yMax = yMax : S.yMin = yMin : S.zTOP = zTOP : S.zBOT = zBOT
            S.TYPE = TYPE : S.PER_INDEX = PER_INDEX
            For Each PP In SoilIndex
                S.SoilIndex.Add(PP)
            Next
            For Each SP In StageProperties
                S.StageProperties.Add(SP.Clone)
            Next
            S.MeshDensity = MeshDensity
            S.UseCustomFEmesh = UseCustomFEmesh
            Return S
        End Function
        ''' <summary>
        ''' Copies every zone with its tag kept, so the copied list can be looked up by the same
        ''' tags.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SoilZone3D)) As List(Of SoilZone3D)
            Dim Ts As New List(Of SoilZone3D)
            For Each T In L
                Ts.Add(T.Clone(True))
            Next
            Return Ts
        End Function
        ''' <summary>
        ''' Shifts each node's X and Y in place, leaving Z and the zTOP/zBOT range alone, then
        ''' refreshes the bounds.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double)
            For Each P In PT
                P.X += DX
                P.Y += DY
            Next
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Converts each zone of a list of 2D SoilZone objects with the same conversion.
        ''' </summary>
        Public Shared Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef z As List(Of SoilZone))
            For Each ZN In z
                ZN.ModifyUnits(U)
            Next
        End Sub
        ''' <summary>
        ''' Scales X, Y and Z of every node, both elevations, the cached bounds and MeshDensity by
        ''' U.L.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion)
            For Each P In PT

                P.X *= U.L : P.Y *= U.L : P.Z *= U.L
            Next
            zBOT *= U.L : zTOP *= U.L
            xMin *= U.L
            yMax *= U.L
            Xmax *= U.L
            yMin *= U.L
            MeshDensity *= U.L
        End Sub
        ''' <summary>
        ''' Same rule as SoilZone.GetActiveState: a stage past the end uses the last flag, and no
        ''' flags means inactive.
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean
            If IsActive.Count > 0 Then
                Dim i As Integer = IsActive.Count - 1
                i = Math.Min(i, MyN)
                Return IsActive(i)
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Same lookup as SoilZone.GetSoilIndexAtStage: the latest stage property not after MyN
        ''' wins, and with no entries the result is -1 with OCR 1.0.
        ''' </summary>
        Public Function GetSoilIndexAtStage(ByRef MyN As Integer, ByRef MyOCR As Double) As Integer
            GetSoilIndexAtStage = -1
            Dim N As Integer = 0
            MyOCR = 1.0
            If StageProperties.Count > 0 Then
                GetSoilIndexAtStage = StageProperties(0).SoilIndex
                MyOCR = StageProperties(0).OCR
            End If
            For Each T As SoilZoneStageProperties In StageProperties
                If T.MyStage >= N And T.MyStage <= MyN Then
                    N = T.MyStage
                    GetSoilIndexAtStage = T.SoilIndex
                    MyOCR = T.OCR
                End If
            Next
        End Function
        Public Sub SetMinMaxXY()
            If PT.Count > 0 Then
                Xmax = PT(0).X : yMax = PT(0).Y : xMin = PT(0).X : yMin = PT(0).Y
                If PT.Count > 1 Then
                    For i = 0 To PT.Count - 1
                        Xmax = Math.Max(Xmax, PT(i).X) : yMax = Math.Max(yMax, PT(i).Y)
                        xMin = Math.Min(xMin, PT(i).X) : yMin = Math.Min(yMin, PT(i).Y)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Stage-by-stage soil index, or -1 where inactive. IsActive must hold at least nST+1
        ''' flags.
        ''' </summary>
        Public Sub SetSoilIndexesForAllStages(ByRef nST As Integer)
            'Exposes true value
            SoilIndex.Clear()
            Dim DummyOCR As Double
            For i = 0 To nST
                If IsActive(i) = True Then
                    SoilIndex.Add(GetSoilIndexAtStage(i, DummyOCR))
                Else
                    SoilIndex.Add(-1)
                End If
            Next
        End Sub
        '----------------------
        'XML
        '----------------------
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of SoilZone3D))
            ' Writes the shared tag counter before the zones, so reading restores it before any
            ' zone is added.
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "List")
            w.WriteElementString("NextItemTagCounter", NextItemTagCounter)
            Dim k As Integer = -1
            For Each V As SoilZone3D In L
                k = k + 1 : V.WriteToXML(w, k)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Restores the shared counter and appends each SoilZone3D element to L, creating L if it
        ''' is Nothing.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef w1 As XmlNodeList, ByRef L As List(Of SoilZone3D))
            If L Is Nothing Then L = New List(Of SoilZone3D)
            For Each XN As XmlNode In w1
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "NextItemTagCounter"
                        NextItemTagCounter = XN.InnerText
                    Case "SoilZone3D"
                        ' The constructor still advances the tag counter, but the TAG read from
                        ' the file replaces the generated one.
                        Dim SZ As New SoilZone3D(False)
                        SZ.ReadXML(XN.ChildNodes)
                        L.Add(SZ)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Numeric and boolean fields go through implicit, culture-dependent string conversion, as
        ''' in SoilZone.WriteToXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SoilZone3D") : w.WriteAttributeString("ID", ID)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("Name", Name)
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("PER_INDEX", PER_INDEX)
            WriteNodeListToXML(w, PT, "PT", "List")
            WriteBooleanListToXML(w, "IsActive", IsActive, "List")
            w.WriteElementString("xMin", xMin)
            w.WriteElementString("xMax", Xmax)
            w.WriteElementString("yMin", yMin)
            w.WriteElementString("yMax", yMax)
            w.WriteElementString("zTOP", zTOP)
            w.WriteElementString("zBOT", zBOT)
            WriteIntegerListToXML(w, "SoilIndex", SoilIndex, "List")
            SoilZoneStageProperties.WriteXMLlist(w, StageProperties, "StageProperties")
            w.WriteElementString("MeshDensity", MeshDensity)
            w.WriteElementString("UseCustomFEmesh", UseCustomFEmesh)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads fields by element name in any order, then recomputes the bounds from the loaded
        ''' nodes.
        ''' </summary>
        Public Sub ReadXML(ByRef w1 As XmlNodeList)
            For Each XN As XmlNode In w1
                Dim NAME As String = XN.LocalName
                Select Case NAME
                    Case "TAG" : Me.TAG = XN.InnerText
                    Case "Name" : Me.Name = XN.InnerText
                    Case "TYPE" : TYPE = XN.InnerText
                    Case "PER_INDEX" : PER_INDEX = XN.InnerText
                    Case "PT" : ReadNodeListXML(XN.ChildNodes, PT, False)
                    Case "IsActive" : ReadBooleanListFromXML(XN, IsActive)
                    Case "xMin" : xMin = XN.InnerText
                    Case "xMax" : Xmax = XN.InnerText
                    Case "yMin" : yMin = XN.InnerText
                    Case "yMax" : yMax = XN.InnerText
                    Case "StageProperties" : SoilZoneStageProperties.ReadList(XN.ChildNodes, StageProperties)
                    Case "SoilIndex" : ReadIntegerListFromXML(XN, SoilIndex)
                    Case "MeshDensity" : MeshDensity = XN.InnerText
                    Case "UseCustomFEmesh" : UseCustomFEmesh = XN.InnerText
                    Case "zTOP" : zTOP = XN.InnerText
                    Case "zBOT" : zBOT = XN.InnerText
                End Select
            Next
            SetMinMaxXY()
        End Sub
        ''' <summary>
        ''' Returns the positions of zones from a list of 2D SoilZone objects whose last drawn
        ''' outline contains the screen point, or Nothing when there are none.
        ''' </summary>
        Public Shared Function ReturnDetectedList(ByRef x1 As Integer, ByRef y1 As Integer, ByRef T As List(Of SoilZone)) As List(Of Integer)
            If T.Count = 0 Then Return Nothing
            Dim MyList As New List(Of Integer)
            Dim i As Integer = -1
            For Each ZN In T
                i += 1
                If ZN.MyDetect.IsDetected(x1, y1) Then MyList.Add(i)
            Next
            If MyList.Count > 0 Then Return MyList Else Return Nothing
        End Function
        ''' <summary>
        ''' Applies the 2D SoilZone.ModifyBoring of each zone in the list, in order.
        ''' </summary>
        Public Shared Sub AdjustBoringForZones(ByRef MyB As Boring, ByRef MyN As Integer, ByRef x As Double, ByRef SLS As List(Of Soil), ByRef MyZones As List(Of SoilZone))
            For Each Z As SoilZone In MyZones
                Z.ModifyBoring(MyB, MyN, x, SLS)
            Next
        End Sub
        ''' <summary>
        ''' Plan-position version of ModifyBoring. If (x, y) falls inside the footprint, the zone
        ''' occupies zTOP..zBOT in the boring, and the same layer splicing as the 2D version inserts
        ''' one layer of the zone's soil there.
        ''' </summary>
        Public Sub ModifyBoring(ByRef MyB As Boring, ByRef MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef SLS As List(Of Soil))
            Dim Y1() As Double
            Try
                If GetActiveState(MyN) = False Then Exit Sub
                If PT.Count <= 2 Then Exit Sub
                If x < xMin Or x > Xmax Then Exit Sub
                ' Bounding-box rejection in both plan directions comes before the more costly
                ' point-in-polygon test.
                If y < yMin Or y > yMax Then Exit Sub
                If PointInPolygon(PT, x, y) = True Then
                    ' The two elevations form exactly one top and bottom pair. When zTOP equals
                    ' zBOT, duplicate removal leaves one value and the next check exits.
                    ReDim Y1(1) : Y1(0) = zTOP : Y1(1) = zBOT
                    Dim OCR As Double
                    Dim MyK As Integer = GetSoilIndexAtStage(MyN, OCR)
                    Dim x1, x2 As Integer
                    'sort and remove duplicates
                    Array_Sort(Y1, True) : Array_removeDuplicate(Y1)
                    If Y1.GetUpperBound(0) = 0 Then Exit Sub
                    ' With exactly two values the upper bound is 1, which is odd, so no value is
                    ' dropped and a single pair is processed.
                    If IsEven(Y1.GetUpperBound(0)) = True Then Array_RemoveItem(Y1, Y1.GetUpperBound(0) - 1)
                    Dim L As Double = MyB.MyLayers(0).EL
                    For i = 0 To Y1.GetUpperBound(0) Step 2
                        'find indexes
                        x1 = LayerIndexAtEL(MyB, Y1(i))
                        x2 = LayerIndexAtEL(MyB, Y1(i + 1))
                        If x1 < 1 Then
                            Dim MyL As New SoilLayer
                            MyL.EL = Y1(i) : MyL.OCR = Math.Max(OCR, 1.0) : MyL.LayerIndx = MyK : MyL.Ko = Ko_nOCR(SLS(MyK), OCR) : MyB.MyLayers.Insert(1, MyL)
                            'adjust the bottom layer
                            Select Case x2
                                Case Is < 1 'shallow and doesn't cut anything
                                    MyB.MyLayers(2).EL = Y1(i + 1)
                                Case MyB.MyLayers.Count - 1 'expands to the bottom
                                    For xxx = MyB.MyLayers.Count - 2 To 2 Step -1
                                        MyB.MyLayers.RemoveAt(xxx)
                                    Next
                                    MyB.MyLayers(MyB.MyLayers.Count - 1).EL = Y1(i + 1)
                                Case Else  'split the relevant layer
                                    x2 += 1 : MyB.MyLayers(x2).EL = Y1(i + 1)
                                    For Mx = x2 - 1 To 2 Step -1
                                        MyB.MyLayers.RemoveAt(Mx)
                                    Next
                            End Select
                        Else
                            If x1 = x2 Then 'first instance
                                'add a new layer for it
                                Dim MyL1 As New SoilLayer
                                MyL1.EL = Y1(i) : MyL1.OCR = Math.Max(OCR, 1.0) : MyL1.LayerIndx = MyK : MyL1.Ko = Ko_nOCR(SLS(MyK), OCR)
                                'clone and offset the following layer
                                Dim MyL2 As New SoilLayer : MyB.MyLayers(x1).Copy(MyL2) : MyL2.EL = Y1(i + 1) 'cloning the existing because is defines the upper surface
                                If Y1(i) < MyB.MyLayers(x1).EL Then 'starts in the middle
                                    MyB.MyLayers.Insert(x1 + 1, MyL1) : x2 = x1 + 2
                                Else 'starts at the surface
                                    MyL1.Copy(MyB.MyLayers(x1)) : x2 = x1 + 1 'adjust the upper layer
                                End If
                                'shift it and add the following layer
                                MyB.MyLayers.Insert(x2, MyL2)
                            Else 'start at or within first instance and end inside a second instance
                                Dim MyL1 As New SoilLayer
                                MyL1.EL = Y1(i) : MyL1.OCR = Math.Max(OCR, 1.0) : MyL1.LayerIndx = MyK : MyL1.Ko = Ko_nOCR(SLS(MyK), OCR)
                                Dim MyL2 As New SoilLayer : MyB.MyLayers(x2).Copy(MyL2) : MyL2.EL = Y1(i + 1) : Dim x3 As Integer = x2
                                'shift (and add if mid-layer) the 1st layer and shift the 2nd layer data
                                If Y1(i) < MyB.MyLayers(x1).EL Then
                                    MyB.MyLayers.Insert(x1 + 1, MyL1) : x2 += 1 : x3 += 1
                                Else
                                    MyL1.Copy(MyB.MyLayers(x1)) : x2 = x3
                                End If
                                'add or place
                                If Y1(i) < MyB.MyLayers(x3).EL Then
                                    MyB.MyLayers.Insert(x3, MyL2)
                                Else
                                    MyL2.Copy(MyB.MyLayers(x3))
                                End If
                                'remove intermediate layers
                                For k = x3 - 1 To x1 Step -1
                                    If MyB.MyLayers(k).EL > Y1(i + 1) And MyB.MyLayers(k).EL < Y1(i) Then MyB.MyLayers.RemoveAt(k)
                                Next
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub
        ''' <summary>
        ''' Wraps PointInPolygon on the footprint, returning False if it throws.
        ''' </summary>
        Public Function IsIntersected(ByRef x As Double, ByRef y As Boolean) As Boolean
            Try
                Return PointInPolygon(PT, x, y)
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Sets every node's Z to zTOP. For a perimeter-linked zone with an index in range, it
        ''' first rebuilds the footprint from the perimeter's current nodes. Node references that
        ''' ReturnNode3D cannot resolve are skipped. An out-of-range PER_INDEX leaves the footprint
        ''' as it was, and the cached bounds are not refreshed here.
        ''' </summary>
        Public Sub ResetNodes(ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'resets nodes to project the z-levels as initially intended
            For Each P In PT
                P.Z = zTOP 'need to make sure that the TOP is always on the surface since gets placed on the ground or at the underside
            Next
            Select Case TYPE
                Case SoilZone3D.TYPE_POINTS
                    For Each P In PT
                        P.Z = zTOP
                    Next
                Case SoilZone3D.TYPE_PERIMETER
                    If PER_INDEX >= 0 Then
                        If PER_INDEX <= P3.Perimeters3D.Count - 1 Then
                            ' The old footprint is discarded only after the index check passes, so
                            ' a broken link never empties the zone.
                            PT.Clear()
                            For i = 0 To P3.Perimeters3D(PER_INDEX).PTS.Count - 1
                                Dim MyND = P3.Perimeters3D(PER_INDEX).PTS(i).ReturnNode3D(P3.NODES, P3.NODES_VAR)
                                If MyND IsNot Nothing Then
                                    PT.Add(New MOD_NodeClass.NODE With {.X = MyND.X, .Y = MyND.Y, .Z = zTOP})
                                End If
                            Next
                        End If
                    End If
            End Select
        End Sub 'make sure the nodes are in line with the correct positions



        Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of SoilZone3D))
            If L Is Nothing Then Exit Sub
            For Each Z In L
                Z.AddStage(nSTMAX)
            Next
        End Sub
        ''' <summary>
        ''' Builds a closed screen path of the footprint. If MyOffset is not zero, the world outline
        ''' is first offset with Offset_Path. One scale SCLP is used for both axes, and coordinates
        ''' become integer pixels. Any error, such as an empty footprint, is swallowed and the path
        ''' built so far is returned.
        ''' </summary>
        Public Function GenerateGraphicsPath(ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLP As Double, ByRef MyOffset As Double) As System.Drawing.Drawing2D.GraphicsPath
            Dim N As Integer = PT.Count - 1
            Dim GP1 As New System.Drawing.Drawing2D.GraphicsPath
            Try
                Dim XD(N) As Integer
                Dim YD(N) As Integer
                Dim XPD(N) As Double
                Dim YPD(N) As Double
                For i = 0 To N
                    XPD(i) = PT(i).X
                    YPD(i) = PT(i).Y
                Next
                If MyOffset <> 0.0 Then Offset_Path(XPD, YPD, XPD, YPD, MyOffset, False)
                For i = 0 To N
                    'convert to screen-coordinates
                    XD(i) = Xo + (XPD(i) - MyG.Xmin) * SCLP
                    ' Y is flipped so higher elevations draw nearer the top, matching the mapping
                    ' in SoilZone.Draw.
                    YD(i) = Yo + (MyG.Ymax - YPD(i)) * SCLP
                    If i > 0 Then
                        GP1.AddLine(XD(i - 1), YD(i - 1), XD(i), YD(i))
                    End If
                Next
                ' The last segment joins the final vertex back to the first, closing the outline.
                GP1.AddLine(XD(N), YD(N), XD(0), YD(0))
            Catch ex As Exception

            End Try
            Return GP1
        End Function
        ''' <summary>
        ''' Fills paired arrays sized to the footprint so that vertex i becomes a vertical segment
        ''' from (X, Y, zTOP) to (X, Y, zBOT). All six arrays are redimensioned and any previous
        ''' contents are lost.
        ''' </summary>
        Public Sub SetExportCoordinates(ByRef xi() As Double, ByRef yi() As Double, ByRef zi() As Double, ByRef xf() As Double, ByRef yf() As Double, ByRef zf() As Double)
            'used to set up coordinates to be exported as imported variables
            Dim N As Integer = PT.Count - 1
            ReDim xi(N) : ReDim yi(N) : ReDim zi(N)
            ReDim xf(N) : ReDim yf(N) : ReDim zf(N)
            For i = 0 To N
                xi(i) = PT(i).X : yi(i) = PT(i).Y : zi(i) = zTOP
                xf(i) = PT(i).X : yf(i) = PT(i).Y : zf(i) = zBOT
            Next
        End Sub

    End Class
End Module
End Namespace
