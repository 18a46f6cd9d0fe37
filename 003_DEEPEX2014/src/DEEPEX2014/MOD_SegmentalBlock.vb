' Models a wall of stacked segmental blocks. Each block turns its dimensions and corner notches
' into a polygon. A stack is placed by adding up block heights and setback offsets, then
' optionally rotated about its base point. The polygons give area, centroid, weight and submerged
' weight, and block lists are saved to and read from XML elements or a standalone XML string, or
' rescaled for a change of units. A separate results class copies per-stage rotation and sliding
' factors of safety from Stage objects and edge values from a wall's result arrays, then reports
' the minimum over active stages. SetCoordinates or PositionBlockList must run before Area, Draw,
' RightSideXmin or WnetBlock, since all of them read pt.
Imports System.Xml
Imports System.Math
Imports System.Text

Namespace DEEPEX2014
Public Module MOD_SegmentalBlock
    ''' <summary>
    ''' Describes a notch cut from one corner of a block: h1 is its vertical size and b1 its
    ''' horizontal size, both scaled by ConvDX when the corner is built. When HasCope is False, the
    ''' corner stays a single sharp point.
    ''' </summary>
    Public Structure SegmentalCope
        Dim HasCope As Boolean
        Dim h1 As Double
        Dim b1 As Double
    End Structure

    ''' <summary>
    ''' Results for one stage: factors of safety against rotation and sliding, plus q_L and q_R,
    ''' which are the result values at the left and right ends of a wall result row.
    ''' </summary>
    Public Structure BlockStageResults
        Public FSrot As Double
        Public FSslide As Double
        Dim q_L As Double
        Dim q_R As Double
    End Structure

    Public Class BlockStageGroupResults
        Public RES() As BlockStageResults
        Public Sub New()

        End Sub
        Public Sub Resize(nST As Integer)
            ' ReDim RES(nST) makes indices 0 to nST, so there are nST + 1 entries, and any earlier
            ' results are discarded.
            ReDim RES(nST)
        End Sub

        ''' <summary>
        ''' Fills RES(MyN) from stage MyN. Rotation takes ToeFSrot and sliding takes ToeFSpas. q_L
        ''' and q_R come from the last RL row of R that has xp data, using column MyN of that row's
        ''' st array.
        ''' </summary>
        Public Sub PassFromStage(ByRef ST As Stage, ByRef R As RT_Wall, ByRef MyN As Integer)
            Dim i As Integer
            Dim j As Integer
            Dim n As Integer
            RES(MyN).FSrot = ST.ToeFSrot
            RES(MyN).FSslide = ST.ToeFSpas

            'take the BACKFILL Results and associate the Q's

            'get n==TotalNodes
            n = R.RL.GetUpperBound(0)
            ' Trailing RL entries with no xp are skipped. The counter drops before each check, so
            ' the first row tested is n - 1, and the search stops at the first row that has xp.
            If R.RL(n).xp Is Nothing Then
                For i = n To 0 Step -1
                    n -= 1
                    If Not (R.RL(n).xp Is Nothing) Then Exit For
                Next

            End If
            'get j==MaxIndex
            j = R.RL(n).st.GetUpperBound(0)
            ' Chooses which end of the row is the left one. For example, if xp(0) = 0 and xp(j) =
            ' 5, then xp(j) is larger, so q_L takes st(0, MyN) and q_R takes st(j, MyN). If xp
            ' runs from high to low, the two ends are swapped.
            If R.RL(n).xp(j) > R.RL(n).xp(0) Then

                RES(MyN).q_L = R.RL(n).st(0, MyN)
                RES(MyN).q_R = R.RL(n).st(j, MyN)
            Else

                RES(MyN).q_R = R.RL(n).st(0, MyN)
                RES(MyN).q_L = R.RL(n).st(j, MyN)
            End If

        End Sub

        ''' <summary>
        ''' Returns the smallest FSrot among stages whose base wall is active and whose EQ_Use
        ''' equals isEQK. The result starts from 100, so it never exceeds 100. It returns 100 when
        ''' RES is Nothing or no stage qualifies.
        ''' </summary>
        Public Function ReturnMinFSrot(ByRef ST As List(Of Stage), isEQK As Boolean) As Double
            If RES Is Nothing Then Return 100
            Dim j As Integer

            j = ST.Count - 1
            ' The loop is limited to the shorter of the stage list and RES, so neither is indexed
            ' past its end.
            j = Min(j, RES.GetUpperBound(0))

            Dim MINfs As Double = 100
            For i = 0 To j
                If ST(i).BaseWallIsActive Then
                    If ST(i).EQ_Use = isEQK Then
                        ' An infinite factor is replaced by 101 and written back into RES. Because
                        ' the minimum starts at 100, such a stage never lowers the result.
                        If Double.IsInfinity(RES(i).FSrot) Then RES(i).FSrot = 101
                        MINfs = Min(MINfs, RES(i).FSrot)
                    End If
                End If
            Next
            Return MINfs

        End Function

        ''' <summary>
        ''' Same selection as ReturnMinFSrot, applied to FSslide. It returns 100 when RES is Nothing
        ''' or no active stage matches isEQK.
        ''' </summary>
        Public Function ReturnMinFSslide(ByRef ST As List(Of Stage), isEQK As Boolean) As Double
            If RES Is Nothing Then Return 100
            Dim j As Integer

            j = ST.Count - 1
            j = Min(j, RES.GetUpperBound(0))

            Dim MINfs As Double = 100
            For i = 0 To j
                If ST(i).BaseWallIsActive Then
                    If ST(i).EQ_Use = isEQK Then
                        ' Infinite sliding factors become 101 and are stored back, so they leave
                        ' the starting value of 100 unchanged.
                        If Double.IsInfinity(RES(i).FSslide) Then RES(i).FSslide = 101
                        MINfs = Min(MINfs, RES(i).FSslide)
                    End If
                End If
            Next
            Return MINfs

        End Function
    End Class

    ''' <summary>
    ''' One block in a segmental stack. Its shape fields (h, b, Btop, OffsetTop and the four copes)
    ''' build the polygon in pt. gamma turns area into weight, and Offset sets how far the block
    ''' shifts relative to the one below it in a stack.
    ''' </summary>
    Public Class SegmentalBlock
#Region "Code to Define As Dpoint Objects Representing Blocks Of Stacks"
        Public h As Double                      'height of block
        Public b As Double                      'Length (or width) of block at bottom
        Public Btop As Double                   'Length (or width) of block at top
        ''' <summary>
        ''' Added to the bottom-left x to place the top-left corner, after scaling by ConvDX. The
        ''' top edge then runs Btop to the right from there.
        ''' </summary>
        Public OffsetTop As Double              'Distance from face of block at top TO face of block at bottom
        Public gamma As Double                  'unit wt of block
        Public Offset As Double                 'offset of TOP
        ' the 'cope' or 'notch' at the corners of the block is defined by the SegmentalCope fields below
        Public ShearKeyCap As Double        'depth of notch
        Public PHI As Double = 38.7         'Angle of repose (frictIon) of block on block or block on soil for slide stability
        Public CopeBottomL As SegmentalCope
        Public CopeTopL As SegmentalCope
        Public CopeTopR As SegmentalCope
        Public CopeBottomR As SegmentalCope
        ''' <summary>
        ''' Polygon vertices in drawing coordinates. The list is rebuilt by SetCoordinates or
        ''' PositionBlockList, and Area, AreaAndCentroid, Draw, RightSideXmin and WnetBlock all read
        ''' it.
        ''' </summary>
        Public pt As New List(Of Dpoint)        'point list for Region Area And Centroid
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns an independent copy. The cope structures are copied field by field, and each pt
        ''' point is rebuilt into a new list, so later edits to the clone's points do not change
        ''' this block.
        ''' </summary>
        Public Function Clone() As SegmentalBlock
            Dim c As New SegmentalBlock
            c.h = h
            c.b = b
            c.Btop = Btop
            c.OffsetTop = OffsetTop
            c.gamma = gamma
            c.Offset = Offset
            c.ShearKeyCap = ShearKeyCap
            c.PHI = PHI
            c.ShearKeyCap = ShearKeyCap
            Copy_Cope(Me.CopeBottomL, c.CopeBottomL)
            Copy_Cope(Me.CopeTopL, c.CopeTopL)
            Copy_Cope(Me.CopeBottomR, c.CopeBottomR)
            Copy_Cope(Me.CopeTopR, c.CopeTopR)
            For Each p In Me.pt
                Dim d As Dpoint
                d.X = p.X
                d.Y = p.Y
                c.pt.Add(d)
            Next
            Return c
        End Function

        ''' <summary>
        ''' Both arguments are ByRef structures, so assigning c2's fields updates the caller's cope
        ''' field directly.
        ''' </summary>
        Public Sub Copy_Cope(ByRef c1 As SegmentalCope, ByRef c2 As SegmentalCope)
            c2.HasCope = c1.HasCope
            c2.b1 = c1.b1
            c2.h1 = c1.h1
        End Sub

        ''' <summary>
        ''' Rebuilds pt going around the block: bottom-left, top-left, top-right, then bottom-right.
        ''' A notched corner adds two points, so the polygon has four to eight vertices. For
        ''' example, with origin (0,0), ConvDX = 1 and CopeBottomL b1 = 0.1, h1 = 0.2, the first two
        ''' points are (0.1,0) and (0,0.2). h, b and Btop are used unscaled, while OffsetTop and the
        ''' cope sizes are multiplied by ConvDX.
        ''' </summary>
        Public Sub SetCoordinates(ByRef xo As Double, ByRef yo As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation)
            pt.Clear()

            'Add Origin Left Bottom Corner
            If CopeBottomL.HasCope Then
                pt.Add(New Dpoint With {.X = xo + CopeBottomL.b1 * MyI.ConvDX, .Y = yo})
                pt.Add(New Dpoint With {.X = xo, .Y = yo + CopeBottomL.h1 * MyI.ConvDX})
            Else
                pt.Add(New Dpoint With {.X = xo, .Y = yo})
            End If

            'Add Origin Left Top Corner
            If CopeTopL.HasCope Then
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX, .Y = yo + h - CopeTopL.h1 * MyI.ConvDX})
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + CopeTopL.b1 * MyI.ConvDX, .Y = yo + h})
            Else
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX, .Y = yo + h})
            End If

            'Add Origin Right Top Corner
            If CopeTopR.HasCope Then
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop - CopeTopR.b1 * MyI.ConvDX, .Y = yo + h})
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop, .Y = yo + h - CopeTopR.h1 * MyI.ConvDX})
            Else
                pt.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop, .Y = yo + h})
            End If

            'Add Origin Right Bottom Corner
            If CopeBottomR.HasCope Then
                pt.Add(New Dpoint With {.X = xo + b, .Y = yo + CopeBottomR.h1 * MyI.ConvDX})
                pt.Add(New Dpoint With {.X = xo + b - CopeBottomR.b1 * MyI.ConvDX, .Y = yo})
            Else
                pt.Add(New Dpoint With {.X = xo + b, .Y = yo})
            End If
            ' Walks backward so that removing a point does not shift the indices still to be
            ' checked. Consecutive points that match to 8 digits are collapsed into one.
            For i = pt.Count - 1 To 1 Step -1
                If PointsMatch(pt(i), pt(i - 1), 8) Then
                    pt.RemoveAt(i)
                End If
            Next
            'now rotate
            If THETArad <> 0 Then Rotate_Coordinates(pt, xo, yo, THETArad)
        End Sub

        ''' <summary>
        ''' Builds only the left edge of the block, bottom corner first, then top corner, using the
        ''' same formulas as SetCoordinates. AssemblePointsFromStack joins these edges to form the
        ''' outline of a whole stack.
        ''' </summary>
        Public Function GenerateLeftSidePTS(ByRef xo As Double, ByRef yo As Double, ByRef MyI As ProjectInformation) As List(Of Dpoint)
            Dim LeftPts = New List(Of Dpoint)

            'Add Origin Left Bottom Corner
            If CopeBottomL.HasCope Then
                LeftPts.Add(New Dpoint With {.X = xo + CopeBottomL.b1 * MyI.ConvDX, .Y = yo})
                LeftPts.Add(New Dpoint With {.X = xo, .Y = yo + CopeBottomL.h1 * MyI.ConvDX})
            Else
                LeftPts.Add(New Dpoint With {.X = xo, .Y = yo})
            End If

            'Add Origin Left Top Corner
            If CopeTopL.HasCope Then
                LeftPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX, .Y = yo + h - CopeTopL.h1 * MyI.ConvDX})
                LeftPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + CopeTopL.b1 * MyI.ConvDX, .Y = yo + h})
            Else
                LeftPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX, .Y = yo + h})
            End If
            Return LeftPts
        End Function

        ''' <summary>
        ''' Builds the right edge, top corner first, then bottom corner. That order lets the stack
        ''' outline continue downward after going up the left side.
        ''' </summary>
        Public Function GenerateRigthSidePTS(ByRef xo As Double, ByRef yo As Double, ByRef MyI As ProjectInformation) As List(Of Dpoint)
            Dim RightPts = New List(Of Dpoint)

            'Add Origin Right Top Corner
            If CopeTopR.HasCope Then
                RightPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop - CopeTopR.b1 * MyI.ConvDX, .Y = yo + h})
                RightPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop, .Y = yo + h - CopeTopR.h1 * MyI.ConvDX})
            Else
                RightPts.Add(New Dpoint With {.X = xo + OffsetTop * MyI.ConvDX + Btop, .Y = yo + h})
            End If

            'Add Origin Right Bottom Corner
            If CopeBottomR.HasCope Then
                RightPts.Add(New Dpoint With {.X = xo + b, .Y = yo + CopeBottomR.h1 * MyI.ConvDX})
                RightPts.Add(New Dpoint With {.X = xo + b - CopeBottomR.b1 * MyI.ConvDX, .Y = yo})
            Else
                RightPts.Add(New Dpoint With {.X = xo + b, .Y = yo})
            End If

            Return RightPts
        End Function

        Public Sub RotateCoordinates(ByRef xo As Double, ByRef yo As Double, ByRef THETArad As Double)
            Rotate_Coordinates(pt, xo, yo, THETArad)
        End Sub

        ''' <summary>
        ''' Places every block of a stack. The first block sits at (xo, yo). Each later block starts
        ''' at the top of the previous one and is moved left by its own Offset times ConvDX. For
        ''' example, with ConvDX = 1, a second block with Offset 0.05 starts at xo - 0.05.
        ''' </summary>
        Public Shared Sub PositionBlockList(ByRef l As List(Of SegmentalBlock), ByRef xo As Double, ByRef yo As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation)
            'takes the DISPLACEMENT and the ROTATION INPUT by user and applies to the block
            Dim yy As Double = yo
            Dim xx As Double = xo
            Dim i As Integer = 0  '1st block starts ON BASE

            For Each b As SegmentalBlock In l
                If i > 0 Then
                    xx += -b.Offset * MyI.ConvDX
                End If
                ' Each block is built unrotated, so the stacking arithmetic stays in plain x and
                ' y.
                b.SetCoordinates(xx, yy, 0, MyI)

                yy += b.h
                i += 1
            Next
            'now rotate all
            If THETArad <> 0 Then
                For Each b As SegmentalBlock In l
                    b.RotateCoordinates(xo, yo, THETArad)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Writes the blocks inside one element named by GENNAME, marked with ID "list".
        ''' ReadXMLlist reads back the SegmentalBlock children of such an element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SegmentalBlock), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim i As Integer = -1
            For Each b As SegmentalBlock In L
                b.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Empties L, then adds one new block for each SegmentalBlock child. Children with any
        ''' other name are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNode, ByRef L As List(Of SegmentalBlock))
            L.Clear()
            For Each xn As XmlNode In wn.ChildNodes
                Select Case xn.LocalName
                    Case "SegmentalBlock"
                        Dim b As New SegmentalBlock
                        b.ReadXML(xn.ChildNodes)
                        L.Add(b)

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Writes the block's shape, unit weight, friction angle, copes and current points. The
        ''' numbers go through implicit conversion to text, and ReadXML converts them back.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("SegmentalBlock")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("h", h)
            x.WriteElementString("b", b)
            x.WriteElementString("Btop", Btop)
            x.WriteElementString("OffsetTop", OffsetTop)
            x.WriteElementString("gamma", gamma)
            x.WriteElementString("Offset", Offset)
            x.WriteElementString("ShearKeyCap", ShearKeyCap)
            x.WriteElementString("PHI", PHI)
            WriteSegmentalCopeXML(x, "CopeBottomL", CopeBottomL)
            WriteSegmentalCopeXML(x, "CopeTopL", CopeTopL)
            WriteSegmentalCopeXML(x, "CopeTopR", CopeTopR)
            WriteSegmentalCopeXML(x, "CopeBottomR", CopeBottomR)

            WriteDpointListToXML(x, pt, "PT", "PT")

            x.WriteEndElement()

        End Sub

        Public Sub WriteSegmentalCopeXML(ByRef x As XmlWriter, ByRef localName As String, ByRef s As SegmentalCope)
            x.WriteStartElement(localName)
            x.WriteAttributeString("ID", localName)
            x.WriteElementString("HasCope", s.HasCope)
            x.WriteElementString("h1", s.h1)
            x.WriteElementString("b1", s.b1)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Updates the caller's cope in place. Elements that are missing leave their fields
        ''' unchanged. The text is converted implicitly to Boolean or Double, and text that cannot
        ''' be converted throws an exception.
        ''' </summary>
        Public Sub ReadSegmentalCopeXML(ByRef xl As XmlNodeList, ByRef s As SegmentalCope)
            For Each xn As XmlNode In xl
                Select Case xn.LocalName
                    Case "HasCope"
                        s.HasCope = xn.InnerText
                    Case "h1"
                        s.h1 = xn.InnerText
                    Case "b1"
                        s.b1 = xn.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Points are cleared first, but scalar fields that are missing from the XML keep their
        ''' current values. Element order does not matter, because each child is matched by name.
        ''' </summary>
        Public Sub ReadXML(ByRef w As XmlNodeList)
            pt.Clear()
            For Each xn As XmlNode In w
                Select Case xn.LocalName
                    Case "h"
                        h = xn.InnerText
                    Case "b"
                        b = xn.InnerText
                    Case "Btop"
                        Btop = xn.InnerText
                    Case "OffsetTop"
                        OffsetTop = xn.InnerText
                    Case "gamma"
                        gamma = xn.InnerText
                    Case "PHI"
                        PHI = xn.InnerText
                    Case "Offset"
                        Offset = xn.InnerText
                    Case "ShearKeyCap"
                        ShearKeyCap = xn.InnerText
                    Case "CopeBottomL"
                        ReadSegmentalCopeXML(xn.ChildNodes, CopeBottomL)
                    Case "CopeTopL"
                        ReadSegmentalCopeXML(xn.ChildNodes, CopeTopL)
                    Case "CopeTopR"
                        ReadSegmentalCopeXML(xn.ChildNodes, CopeTopR)
                    Case "CopeBottomR"
                        ReadSegmentalCopeXML(xn.ChildNodes, CopeBottomR)
                    Case "PT"
                        ReadDpointListFromXML(xn, pt)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Rescales the block for a unit change. Heights, widths and points use u.L. Offsets and
        ''' cope sizes use u.Dx. ShearKeyCap uses u.F / u.L and gamma uses u.S / u.L. When DoRound
        ''' is set, each value is rounded to the digits given for its kind, and gamma gets one digit
        ''' more than force values.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, DoRound As Boolean)
            h *= u.L
            b *= u.L
            Btop *= u.L
            Offset *= u.Dx
            OffsetTop *= u.Dx
            ShearKeyCap *= u.F / u.L
            gamma *= u.S / u.L
            If DoRound Then
                h = Round(h, u.rL)
                b = Round(b, u.rL)
                Btop = Round(Btop, u.rL)
                Offset = Round(Offset, u.rD)
                OffsetTop = Round(OffsetTop, u.rD)
                ShearKeyCap = Round(ShearKeyCap, u.rF)
                gamma = Round(gamma, u.rF + 1)
            End If
            ModifyUnitsCope(CopeBottomL, u, DoRound)
            ModifyUnitsCope(CopeTopL, u, DoRound)
            ModifyUnitsCope(CopeTopR, u, DoRound)
            ModifyUnitsCope(CopeBottomR, u, DoRound)
            For i = 0 To pt.Count - 1
                ' The list indexer returns a copy of the point structure, so each point is edited
                ' in a local variable and then written back.
                Dim p As Dpoint = pt(i)
                p.X *= u.L
                p.Y *= u.L
                pt(i) = p
            Next
            If DoRound Then
                For i = 0 To pt.Count - 1
                    Dim p As Dpoint = pt(i)
                    p.X = Round(p.X, u.rL)
                    p.Y = Round(p.Y, u.rL)
                    pt(i) = p
                Next
            End If
        End Sub

        Public Sub ModifyUnitsCope(ByRef c As SegmentalCope, ByRef U As UnitConversion, DoRound As Boolean)
            c.h1 *= U.Dx
            c.b1 *= U.Dx
            If DoRound Then
                c.h1 = Round(c.h1, U.rD)
                c.b1 = Round(c.b1, U.rD)
            End If
        End Sub

#Region "POLYGON Based on Stack List "
        ''' <summary>
        ''' Builds one closed outline for the whole stack. It goes up the left edges from the bottom
        ''' block to the top block, then down the right edges from the top block to the bottom
        ''' block, and repeats the first point at the end. An empty list returns Nothing.
        ''' </summary>
        Public Shared Function AssemblePointsFromStack(ByRef l As List(Of SegmentalBlock), ByRef xo As Double, ByRef yo As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation, ByRef TOP_EL As Double) As List(Of Dpoint)
            'this is for creating a closed polygon of the stack for OUTPUT as a PT list
            Dim pts As New List(Of Dpoint)
            If l.Count = 0 Then Return Nothing
            ' A single block returns its own pt list with the first point appended, so the block's
            ' polygon is also closed by this call.
            If l.Count = 1 Then
                l(0).SetCoordinates(xo, yo, THETArad, MyI)
                l(0).pt.Add(l(0).pt(0))
                Return l(0).pt
            End If

            Dim yy As Double = yo
            Dim xxL As Double = xo
            Dim xxR As Double = xo
            Dim j As Integer = l.Count - 1

            For i = 0 To j
                Dim b As SegmentalBlock = l(i)
                If i > 0 Then
                    xxL += -b.Offset * MyI.ConvDX
                    xxR += -b.Offset * MyI.ConvDX
                End If
                pts.AddRange(b.GenerateLeftSidePTS(xxL, yy, MyI))
                yy += b.h
            Next


            '** xxL IS the LEFT Top block Edge
            Dim di As Integer = pts.Count - 1 'THE END OF THIS SIDE LIST
            ' The last left-side point, which is the top-left corner of the stack, has its y set
            ' just above TOP_EL. ByRef on a list item works through a copy that VB writes back
            ' into the list.
            PassPointElev(pts(di), TOP_EL + 0.0000001)
            xxL += 0

            'now do right side loop
            For i = j To 0 Step -1
                Dim b As SegmentalBlock = l(i)
                yy += -b.h
                pts.AddRange(b.GenerateRigthSidePTS(xxR, yy, MyI))
                xxR += b.Offset * MyI.ConvDX
            Next
            ' The first right-side point, which is the top-right corner, gets the same elevation
            ' as the top-left corner, so the top edge is level.
            PassPointElev(pts(di + 1), TOP_EL + 0.0000001)
            '** xxR IS the right Bottom Block Edge
            pts.Add(pts.Item(0))

            'remove repeats
            For i = pts.Count - 1 To 1 Step -1
                If PointsMatch(pts(i), pts(i - 1), 8) Then
                    pts.RemoveAt(i)
                End If
            Next
            'now rotate
            If THETArad <> 0 Then
                Rotate_Coordinates(pts, xo, yo, THETArad)
            End If
            Return pts
        End Function

        ''' <summary>
        ''' Sets only the y value of the given point.
        ''' </summary>
        Public Shared Sub PassPointElev(ByRef v As Dpoint, ByRef val As Double)
            v.Y = val
        End Sub
#End Region

#End Region
#Region "Centroid and Area"

        ''' <summary>
        ''' Passes True to Region_Area together with pt, so the result depends on pt being current.
        ''' </summary>
        Public Function Area() As Double
            Return Region_Area(pt, True)

        End Function

        Public Function AreaAndCentroid(ByRef xc As Double, ByRef yc As Double) As Double
            Return Region_Area_Centroid(pt, xc, yc)
        End Function

        ''' <summary>
        ''' Returns the total weight, where each block weighs gamma times its area. Xc and Yc become
        ''' the weight-weighted average of the block centroids. For example, weights 2 and 1 with
        ''' centroid x values 0 and 3 give Xc = 3 / 3 = 1. TotA and TotM receive each block's
        ''' centroid x and y. An empty list gives a total of 0, and the division then produces NaN
        ''' centroids.
        ''' </summary>
        Public Shared Function WeightAndCentroid(ByRef L As List(Of SegmentalBlock), ByRef Xc As Double, ByRef Yc As Double, ByRef MyI As ProjectInformation) As Double
            'returns total weight and centroid
            'load values...this is for different Blocks
            Dim QA As Double, QM As Double, Qarm As Double
            Dim Arm As Double, TotA As Double
            Dim TotM As Double
            Dim tot As Double
            For Each b As SegmentalBlock In L
                Arm = b.AreaAndCentroid(TotA, TotM)
                QA = b.gamma * Arm
                Qarm += QA * TotA
                QM += QA * TotM
                tot += QA
            Next
            Xc = Qarm / tot
            Yc = QM / tot
            Return tot
        End Function
#End Region
#Region "Class Handling Lists Of Blocks"
        ''' <summary>
        ''' Serializes blocks under a SegmentBlocks root, with IDs 0, 1, 2 and so on in list order.
        ''' It returns an empty string if any exception occurs.
        ''' </summary>
        Public Shared Function WriteSegmentBlockXMLstring(ByRef L As List(Of SegmentalBlock)) As String
            Dim s As New StringBuilder
            Try
                Dim settings = New XmlWriterSettings
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New UTF8Encoding()
                Dim x As XmlWriter = XmlWriter.Create(s, settings)
                x.WriteStartElement("SegmentBlocks")
                x.WriteAttributeString("Version", MyVersion)
                Dim i As Integer = -1
                For Each b As SegmentalBlock In L
                    i += 1
                    b.WriteToXML(x, i)
                Next
                x.WriteEndElement()
                x.Flush()
                x.Close()
            Catch ex As Exception
                Return ""
            End Try
            Return s.ToString
        End Function

        ''' <summary>
        ''' Parses the string and replaces the contents of L with the SegmentalBlock children of the
        ''' SegmentBlocks root. If parsing fails before the Clear call, L is left unchanged. Any
        ''' exception makes the function return False.
        ''' </summary>
        Public Shared Function readXMLStringSegmentBlocks(ByRef xml As String, ByRef L As List(Of SegmentalBlock)) As Boolean
            'load segmental blocks from xml string
            Try
                Dim r As XmlReader = XmlReader.Create(New IO.StringReader(xml))
                Dim nodeList As XmlNodeList
                Dim doc As New XmlDocument
                doc.Load(r)
                nodeList = doc.SelectNodes("/SegmentBlocks")
                L.Clear()
                For Each xn As XmlNode In nodeList
                    Select Case xn.LocalName
                        Case "SegmentBlocks"
                            For Each wn As XmlNode In xn.ChildNodes
                                Select Case wn.LocalName
                                    Case "SegmentalBlock"
                                        Dim b As New SegmentalBlock
                                        b.ReadXML(wn.ChildNodes)
                                        L.Add(b)
                                End Select
                            Next
                    End Select
                Next
                r.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

#End Region
#Region "Draw"
        ''' <summary>
        ''' Maps each point to the screen using Xmin, Ymax and the scale factors. Y is measured down
        ''' from Ymax because screen y grows downward. The points are then drawn as a closed
        ''' outline.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyPEN As Pen, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting)
            Dim gp As New Drawing2D.GraphicsPath
            Dim j As Integer
            Dim p() As PointF

            j = pt.Count - 1
            ReDim p(j)

            p(0).X = CSng(Xo + (pt(0).X - MyG.Xmin) * MyG.ScaleX)
            p(0).Y = CSng(Yo + (MyG.Ymax - pt(0).Y) * MyG.ScaleY)


            For i = 1 To pt.Count - 1
                p(i).X = CSng(Xo + (pt(i).X - MyG.Xmin) * MyG.ScaleX)
                p(i).Y = CSng(Yo + (MyG.Ymax - pt(i).Y) * MyG.ScaleY)
            Next
            gp.AddPolygon(p)
            gp.CloseFigure()
            g.DrawPath(MyPEN, gp)
            gp.Dispose()

        End Sub

#End Region

        ''' <summary>
        ''' Finds the smallest x among the last point of pt and the points just before it: one
        ''' earlier point for each notched right-hand corner. This depends on the point order that
        ''' SetCoordinates produces.
        ''' </summary>
        Public Function RightSideXmin() As Double
            Dim j As Integer = pt.Count - 1
            Dim i As Integer = j
            Dim answer As Double = pt(j).X
            If CopeBottomR.HasCope Then
                i += -1
            End If
            If CopeTopR.HasCope Then
                i += -1
            End If

            For c = i To j - 1
                answer = Min(answer, pt(c).X)
            Next

            Return answer
        End Function

        ''' <summary>
        ''' Returns gamma times the vertical length of the block below water level y along the line
        ''' at x. For example, with the top at 2, the bottom at 0 and y = 0.5, the result is gamma *
        ''' (2 - 0.5). It returns 0 when there is no crossing or only one value, or when y is at or
        ''' above the top.
        ''' </summary>
        Public Function WnetBlock(ByRef x As Double, ByRef y As Double) As Double
            'calculate the EFFECTIVE weight of this block UNDER the water x,y LWS
            Dim xL() As Double
            Dim b As Boolean
            b = Inter_ClosedPath_MultiYatX(pt, xL, x, False, True)
            If Not b Then Return 0
            If xL.GetUpperBound(0) = 0 Then Return 0  'no intersections, so either completely above or below
            If y >= xL(0) Then Return 0   'no weight left, covered water
            'im still here so find out sum of dys
            Dim mydist As Double = 0
            'xL(0)=top height at x
            'xL(1)=bot height at x
            'calc dys up to water leve
            mydist = gamma * (Max(xL(0), xL(1)) - Max(Min(xL(1), xL(0)), y))
            Return mydist

        End Function
    End Class
    End Module
End Namespace
