' Reads numeric values off a chart image of coloured contour bands drawn around a centre pixel,
' with the chart split into angular sectors that are each held by a PixelValuePick. A requested
' point in chart units is scaled to pixels, and its direction is clamped between the sector's two
' LimitLine angles. ScanImage then walks a ray outward from the centre and records the first pixel
' of each coloured band, and DetermineValsFromPixels turns the point's radius into a value by
' interpolating between bands spaced ValStep apart. ReturnValueFromSectorVal scans one sector, or
' blends two sectors, chosen by their ValSector keys. Sector layouts are built by
' SetDefaultValuePickers or mirrored from sector 0, kept in the shared ValPick array and saved to
' or loaded from XML; the scales and limit lines stay stale until SetScale and
' SetDefaultLimitLines are rerun.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Xml

Namespace DEEPEX2014
Module MOD_ValuePick

    ''' <summary>
    ''' Eight sector pickers, indexes 0 to 7, shared by the module; SetDefaultValuePickers produces
    ''' an array of exactly this size.
    ''' </summary>
    Public ValPick(7) As PixelValuePick
    ''' <summary>
    ''' Shared column scanner that records the colour of each coloured run down one pixel column.
    ''' </summary>
    Public MyAxVal As ColorAxesDetector


    Public Sub DeletePoint(ByRef PT() As Point, ByRef j As Integer)
        If j <> PT.GetUpperBound(0) Then
        End If
    End Sub


    ''' <summary>
    ''' Draws one marker of S pixels centred on (Xo, Yo). MarkType 1 is a plus sign, 2 a diagonal
    ''' cross, 3 a square, 4 a circle, 5 a triangle, and any other value draws nothing. When
    ''' usebackcolor is True, the box, ellipse or triangle is first filled with BackCol, and a
    ''' 1-pixel solid FrColor outline is drawn on top.
    ''' </summary>
    Public Sub DrawSimpleMarkGR(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MarkType As Integer, ByRef usebackcolor As Boolean, ByRef S As Integer, ByRef BackCol As Color, ByRef FrColor As Color)
        Dim FRpen As New Pen(FrColor)
        Dim BackRushX As New SolidBrush(Color.Empty)
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer

        BackRushX.Color = BackCol
        FRpen.Width = 1
        FRpen.DashStyle = Drawing2D.DashStyle.Solid
        Select Case MarkType
            Case 0 '
                ' none

            Case 1 ' cross
                ' S / 2 is a floating division and the assignment rounds to even, so Xo = 10 and S
                ' = 5 give x1 = 8 (from 7.5) and x2 = 12 (from 12.5), a 4-pixel span rather than
                ' 5.
                x1 = Xo - S / 2
                y1 = Yo - S / 2
                If usebackcolor = True Then g.FillRectangle(BackRushX, x1, y1, S, S)
                x2 = Xo + S / 2
                y2 = Yo + S / 2
                g.DrawLine(FRpen, Xo, y1, Xo, y2)
                g.DrawLine(FRpen, x1, Yo, x2, Yo)
            Case 2 ' x
                x1 = Xo - S / 2
                y1 = Yo - S / 2
                x2 = Xo + S / 2
                y2 = Yo + S / 2
                If usebackcolor = True Then g.FillRectangle(BackRushX, x1, y1, S, S)
                g.DrawLine(FRpen, x1, y1, x2, y2)
                g.DrawLine(FRpen, x1, y2, x2, y1)
            Case 3 ' rectangle
                x1 = Xo - S / 2
                y1 = Yo - S / 2
                If usebackcolor = True Then g.FillRectangle(BackRushX, x1, y1, S, S)
                g.DrawRectangle(FRpen, x1, y1, S, S)
            Case 4 ' circle
                x1 = Xo - S / 2
                y1 = Yo - S / 2
                If usebackcolor = True Then g.FillEllipse(BackRushX, x1, y1, S, S)
                g.DrawEllipse(FRpen, x1, y1, S, S)
            Case 5 ' triangle eq
                ' The apex is at the top centre and the base corners are at the lower left and
                ' lower right of the S-by-S box.
                Dim gp As New GraphicsPath
                x1 = Xo
                y1 = Yo - S / 2
                x2 = Xo - S / 2
                y2 = Yo + S / 2
                ' Any exception while building or drawing the path is swallowed, so the path, pen
                ' and brush are still disposed below.
                Try
                    gp.AddLine(x1, y1, x2, y2)
                    Dim x3 As Integer = Xo + S / 2
                    Dim y3 As Integer = Yo + S / 2
                    gp.AddLine(x1, y1, x3, y3)
                    gp.AddLine(x2, y2, x3, y3)
                    If usebackcolor = True Then g.FillPath(BackRushX, gp)
                    g.DrawPath(FRpen, gp)

                Catch ex As Exception
                    Dim mm As String = ex.ToString
                    mm = mm

                End Try
                gp.Dispose()
        End Select
        ' The pen and brush are created per call and released here; the Graphics object stays with
        ' the caller.
        FRpen.Dispose()
        BackRushX.Dispose()
    End Sub


    ''' <summary>
    ''' Rebuilds V as eight sectors around centre (374, 387), each with a chart extent of 0.5 by 0.5
    ''' and contour values from 0.1 in steps of 0.1 up to 1. Sector 0's corner at (693, 136) fixes
    ''' the pixel offsets dx = 319 and dy = 251, which the other seven reuse with mirrored signs, so
    ''' two sectors share each quadrant. Sectors bounded by 0, π or 2π keep XvalIsInX True, and
    ''' those bounded by π/2 or 3π/2 set it False.
    ''' </summary>
    Public Sub SetDefaultValuePickers(ByRef V() As PixelValuePick)
        ReDim V(7)
        For i = 0 To 7
            V(i) = New PixelValuePick
            V(i).Xmax = 0.5
            V(i).Ymax = 0.5
            V(i).Xcp = 374
            V(i).Ycp = 387
            V(i).ValCenter = 0
            V(i).ValMin = 0.1
            V(i).ValStep = 0.1
            V(i).ValMax = 1
            V(i).XvalIsInX = True
            ' Keys run 0, -0.1 and onward down to -0.6 as the index rises; sector 7 is then given
            ' 0.1, so ReturnValueFromSectorVal reaches keys between 0 and 0.1 through its
            ' last-to-first pair.
            V(i).ValSector = -(i * 0.1)
        Next
        V(7).ValSector = 0.1

        Dim i1 As Integer = 0
        V(i1).XmaxP = 693
        V(i1).YmaxP = 136
        ' SCLX = (693 - 374) / 0.5 = 638 and SCLY = (136 - 387) / 0.5 = -502 pixels per chart
        ' unit; SCLY is negative because the corner lies above the centre in screen coordinates.
        V(i1).SetScale()
        ' The lower bound comes from FindAngle_From3Points on this corner and the upper bound is
        ' 2π.
        V(i1).SetDefaultLimitLines(False, 2 * PI)
        V(i1).XvalIsInX = True

        ' The offsets are kept as magnitudes so that each later sector chooses its own signs,
        ' which places all eight corners on one rectangle around the centre.
        Dim dx As Integer = Abs(V(i1).XmaxP - V(i1).Xcp)
        Dim dy As Integer = Abs(V(i1).YmaxP - V(i1).Ycp)

        i1 = 1
        V(i1).ValMin = 0
        ' Sectors 1 and 2 take the corner to the right of and below the centre; sector 1 is
        ' bounded by 0 and sector 2 by π/2.
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(True, 0)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 2
        V(i1).ValMin = 0
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(False, Pi / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 3
        V(i1).ValMin = 0
        ' Sectors 3 to 6 mirror the corner to the left of the centre, which makes their SCLX
        ' negative.
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(True, Pi / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 4
        V(i1).ValMin = 0
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(False, PI)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 5
        V(i1).ValMin = 0
        V(i1).XmaxP = V(i1).Xcp - dx
        ' Sectors 5 and 6 also negate dy, putting their corner above the centre.
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(True, PI)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 6
        V(i1).ValMin = 0
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(False, 3 * PI / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 7
        V(i1).ValMin = 0.1
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(True, 3 * PI / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False
    End Sub

    ''' <summary>
    ''' Copies sector 0's centre, chart extent, ValMax, ValStep and ValCenter to every other
    ''' element. It then rebuilds the corners, scales and limit lines of sectors 1 to 7 the same way
    ''' SetDefaultValuePickers does. ValMin, ValSector and Is2D stay per sector, and sector 0 is
    ''' left as it is, including its scale and limit lines. V needs indexes 1 to 7.
    ''' </summary>
    Public Sub SetRemainingSectorsFromZeroSector(ByRef V() As PixelValuePick)
        For k = 1 To V.GetUpperBound(0)
            V(k).Xcp = V(0).Xcp
            V(k).Ycp = V(0).Ycp
            V(k).Xmax = V(0).Xmax
            V(k).Ymax = V(0).Ymax
            V(k).ValMax = V(0).ValMax
            V(k).ValStep = V(0).ValStep
            V(k).ValCenter = V(0).ValCenter
        Next

        Dim i1 As Integer = 0
        Dim dx As Integer = Abs(V(i1).XmaxP - V(i1).Xcp)
        Dim dy As Integer = Abs(V(i1).YmaxP - V(i1).Ycp)

        i1 = 1
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(True, 0)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 2
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(False, Pi / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 3
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(True, Pi / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 4
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp + dy
        V(i1).SetDefaultLimitLines(False, PI)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 5
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(True, PI)
        V(i1).SetScale()
        V(i1).XvalIsInX = True

        i1 = 6
        V(i1).XmaxP = V(i1).Xcp - dx
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(False, 3 * PI / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False

        i1 = 7
        V(i1).XmaxP = V(i1).Xcp + dx
        V(i1).YmaxP = V(i1).Ycp - dy
        V(i1).SetDefaultLimitLines(True, 3 * PI / 2)
        V(i1).SetScale()
        V(i1).XvalIsInX = False
    End Sub

    ''' <summary>
    ''' One angular sector of the chart: a pixel centre, a pixel corner that fixes the sector's size
    ''' and side, the chart-unit extent that the corner stands for, and the contour values counted
    ''' outward from the centre.
    ''' </summary>
    Public Class PixelValuePick
        ''' <summary>
        ''' Chart-unit extent that maps to the centre-to-corner distance along each axis; SetScale
        ''' divides by these values.
        ''' </summary>
        Public Xmax As Double
        Public Ymax As Double
        ''' <summary>
        ''' Pixel corner; its side of Xcp and Ycp selects the quadrant and the sign of each scale.
        ''' </summary>
        Public XmaxP As Integer
        Public YmaxP As Integer
        ''' <summary>
        ''' Pixel centre, which is the origin of every ray and every distance.
        ''' </summary>
        Public Xcp As Integer
        Public Ycp As Integer

        ''' <summary>
        ''' Signed pixels per chart unit, derived by SetScale.
        ''' </summary>
        Public SCLX As Double
        Public SCLY As Double

        ''' <summary>
        ''' ValCenter belongs to the centre pixel and ValMin to the first band crossed, and each
        ''' further band is ValStep higher; ValMax caps the results in ReturnValueFromSectorVal.
        ''' </summary>
        Public ValMax As Double
        Public ValMin As Double
        Public ValCenter As Double
        Public ValStep As Double
        ''' <summary>
        ''' When False, the two input coordinates are swapped before scaling.
        ''' </summary>
        Public XvalIsInX As Boolean

        ''' <summary>
        ''' Index 0 is the lower angular bound and index 1 the upper, as ScanImage reads them.
        ''' </summary>
        Public LimitLines(1) As LimitLine
        ''' <summary>
        ''' Key that orders the sectors for ReturnValueFromSectorVal, which expects it to fall as
        ''' the index rises.
        ''' </summary>
        Public ValSector As Double
        ''' <summary>
        ''' Makes ScanImage clamp the angle on one side only and drop hits that repeat the previous
        ''' band.
        ''' </summary>
        Public Is2D As Boolean

        ''' <summary>
        ''' Loads fname and replaces V entirely with one new sector per child of the
        ''' PixelValuePickerRange root; the instance this is called on is not changed.
        ''' </summary>
        Public Sub ReadXML(ByVal fname As String, ByRef V() As PixelValuePick)
            ' reads itself from xml
            Dim w As XmlNodeList
            Dim temp As XmlNode


            w = ReturnXmlNodeList(fname, "/PixelValuePickerRange")


            ' Erase sets V to Nothing, so ReadFromXML starts from an empty array and no old sector
            ' survives.
            Erase V
            ReadFromXML(w, V)


        End Sub


        ''' <summary>
        ''' XmlDocument.Load throws if the file is missing or not well formed, and the caller
        ''' receives that exception.
        ''' </summary>
        Public Function ReturnXmlNodeList(ByVal Xdoc As String, ByVal Path As String) As XmlNodeList
            Dim xmldoc As New XmlDocument
            xmldoc.Load(Xdoc)
            Dim w As XmlNodeList
            w = xmldoc.SelectNodes(Path)
            Return w

        End Function

        ''' <summary>
        ''' Only the first matched node is used; if there is none, nodevx is Nothing and reading its
        ''' children throws. Each child, whatever its name, becomes the next sector in document
        ''' order, and its id attribute is not read.
        ''' </summary>
        Public Sub ReadFromXML(ByRef w As XmlNodeList, ByRef V() As PixelValuePick)
            Dim nodevx As XmlNode
            Dim currentpick As XmlNodeList
            nodevx = w.Item(0)
            currentpick = nodevx.ChildNodes
            Dim i As Integer
            Dim counter As Integer = -1
            For i = 0 To nodevx.ChildNodes.Count - 1
                counter += 1

                ' ReDim Preserve grows V by one slot per child and keeps the sectors already read.
                ReDim Preserve V(counter)
                V(counter) = New PixelValuePick
                V(counter).ReadXMLnode(nodevx.ChildNodes(i))
            Next
        End Sub

        ''' <summary>
        ''' Deletes any existing file first, ignoring errors such as a missing file, then writes
        ''' UTF-8 XML whose PixelValuePickerRange root holds one Sector per array index, using that
        ''' index as the id. V must not be Nothing.
        ''' </summary>
        Public Sub WriteXML(ByRef fname As String, ByRef V() As PixelValuePick)
            Dim pn1 As XmlTextWriter
            Dim tmp As String
            Dim i As Integer
            Try
                My.Computer.FileSystem.DeleteFile(fname)
            Catch Ex As Exception
            End Try

            pn1 = New XmlTextWriter(fname, System.Text.Encoding.UTF8)
            pn1.WriteStartDocument(True)
            pn1.WriteStartElement("PixelValuePickerRange")

            pn1.WriteAttributeString("id", "all")
            For i = 0 To V.GetUpperBound(0)
                V(i).WriteToXML(pn1, i.ToString)
            Next

            pn1.WriteEndElement()
            pn1.WriteEndDocument()

            ' Close flushes and releases the file; without this call the document can be left
            ' incomplete on disk.
            pn1.Close()
        End Sub

        ''' <summary>
        ''' Writes the sector as a Sector element whose values are turned into strings by the
        ''' current culture, the same conversion ReadXMLnode applies. A file therefore reads back as
        ''' written only under the same decimal separator. On Error Resume Next skips any write that
        ''' fails.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef iD As String)

            On Error Resume Next
            x.WriteStartElement("Sector")
            x.WriteAttributeString("id", iD)

            x.WriteElementString("Xmax", Xmax)
            x.WriteElementString("Ymax", Ymax)
            x.WriteElementString("XmaxP", XmaxP)
            x.WriteElementString("YmaxP", YmaxP)
            x.WriteElementString("Xcp", Xcp)
            x.WriteElementString("Ycp", Ycp)
            x.WriteElementString("SCLX", SCLX)
            x.WriteElementString("SCLY", SCLY)
            x.WriteElementString("ValMax", ValMax)
            x.WriteElementString("ValMin", ValMin)
            x.WriteElementString("ValCenter", ValCenter)
            x.WriteElementString("ValStep", ValStep)
            x.WriteElementString("XvalIsInX", XvalIsInX)

            x.WriteElementString("ValSector", ValSector)
            x.WriteElementString("Is2D", Is2D)

            ' LimitLinesNo stores the upper bound, not the count: 1 for the usual two lines and -1
            ' when there are none. It is written before the LimitLine elements because ReadXMLnode
            ' sizes the array from it before filling the array.
            Dim upb As Integer = -1
            If LimitLines IsNot Nothing Then
                upb = LimitLines.GetUpperBound(0)
            End If
            x.WriteElementString("LimitLinesNo", upb)
            If upb >= 0 Then
                For i = 0 To LimitLines.GetUpperBound(0)
                    LimitLines(i).WriteToXml(x, i.ToString)
                Next
            End If
            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Fills this sector from one Sector element, matching children by local name. Unknown
        ''' children are ignored and missing ones keep their current values, except Is2D, which
        ''' falls back to False, and LimitLines, which are cleared. A LimitLine child must come
        ''' after LimitLinesNo, because only that element allocates the array.
        ''' </summary>
        Public Sub ReadXMLnode(ByRef x As XmlNode)
            Dim l As Integer
            If x.HasChildNodes Then
                Erase LimitLines
                l = -1
                Is2D = False
                Dim j As Integer
                For i = 0 To x.ChildNodes.Count - 1
                    Select Case x.ChildNodes(i).LocalName

                        Case "Xmax"
                            Xmax = x.ChildNodes(i).InnerText
                        Case "Ymax"
                            Ymax = x.ChildNodes(i).InnerText
                        Case "XmaxP"
                            XmaxP = x.ChildNodes(i).InnerText
                        Case "YmaxP"
                            YmaxP = x.ChildNodes(i).InnerText
                        Case "Xcp"
                            Xcp = x.ChildNodes(i).InnerText
                        Case "Ycp"
                            Ycp = x.ChildNodes(i).InnerText
                        Case "SCLX"
                            SCLX = x.ChildNodes(i).InnerText
                        Case "SCLY"
                            SCLY = x.ChildNodes(i).InnerText
                        Case "ValMax"
                            ValMax = x.ChildNodes(i).InnerText
                        Case "ValMin"
                            ValMin = x.ChildNodes(i).InnerText
                        Case "ValCenter"
                            ValCenter = x.ChildNodes(i).InnerText
                        Case "ValStep"
                            ValStep = x.ChildNodes(i).InnerText
                        Case "XvalIsInX"
                            XvalIsInX = x.ChildNodes(i).InnerText

                        Case "ValSector"
                            ValSector = x.ChildNodes(i).InnerText
                        Case "Is2D"
                            Is2D = x.ChildNodes(i).InnerText

                        Case "LimitLinesNo"
                            ' j is the stored upper bound; -1 leaves LimitLines as Nothing, and
                            ' ScanImage or SetDefaultLimitLines then fail on this sector.
                            j = x.ChildNodes(i).InnerText
                            If j >= 0 Then
                                ReDim LimitLines(j)
                            Else
                                LimitLines = Nothing
                            End If
                        Case "LimitLine"
                            ' l counts the LimitLine children seen so far, so the nth one fills
                            ' slot n - 1.
                            l += 1
                            LimitLines(l) = New LimitLine
                            LimitLines(l).ReadXMLNode(x.ChildNodes(i))

                    End Select
                Next
            End If
        End Sub

        ''' <summary>
        ''' Computes signed pixels per chart unit; for example, Xcp = 374, XmaxP = 55 and Xmax = 0.5
        ''' give SCLX = -638. It must be rerun after any change to the centre, corner or extent,
        ''' because ScanImage, DetermineValsFromPixels and PointFallsInAxis read only the stored
        ''' scales.
        ''' </summary>
        Public Sub SetScale()
            On Error Resume Next
            SCLX = (XmaxP - Xcp) / Xmax
            SCLY = (YmaxP - Ycp) / Ymax
        End Sub

        Public Function ScanImage(ByRef I As System.Drawing.Image, ByRef MyValX As Double, ByRef MyValY As Double, ByRef ValL As Double, ByRef ValR As Double, ByRef YP() As Point, ByRef CP() As Color, ByRef ValComp As Double) As Boolean
            Dim tempSng As Integer

            Dim i1 As Integer

            Dim dx As Double
            Dim dy As Double
            Dim x As Integer
            Dim y As Integer
            Dim St1 As Integer
            Dim j As Integer

            Dim tempPoint As Graphics
            Dim tempColor As Color

            Dim bm As Bitmap


            Dim ang As Double
            Dim MYang As Double
            Dim MYradius As Double

            Dim x1 As Double
            Dim y1 As Double
            Dim j1 As Integer
            Dim i2 As Integer
            Dim dif As Double
            Dim j2 As Integer
            Dim temp As Color
            Dim f As Boolean ' first hit

            ScanImage = False

            bm = I

            ' When XvalIsInX is False the inputs swap, so MyValX is scaled by SCLY and MyValY by
            ' SCLX.
            If XvalIsInX = True Then
                dx = MyValX * SCLX
                dy = MyValY * SCLY
            Else
                dx = MyValY * SCLX
                dy = MyValX * SCLY
            End If


            Dim MYXb As Double = 0
            Dim MYyb As Double = 0

            MYang = FindAnglefromX(dx, dy, MYXb, MYyb)

            ' Without Is2D the angle is kept ThetaDIF (0.025 by default) inside both limit lines,
            ' so the ray never runs along a sector edge. When the upper bound is 2π, angles from 0
            ' to 0.1 are first read as 2π, so a point just past the wrap goes to the upper edge
            ' instead of the lower one.
            If Is2D = False Then
                If LimitLines(1).theta = 2 * Pi Then
                    If MYang >= 0 And MYang <= 0.1 Then
                        MYang = 2 * Pi
                    End If
                End If

                MYang = Max(LimitLines(0).theta + LimitLines(0).ThetaDIF, MYang)
                MYang = Min(LimitLines(1).theta - LimitLines(1).ThetaDIF, MYang)  '------MYang measures angle clock wise from right east side


            Else
                ' With Is2D only one bound applies: the upper bound when dy ≥ 0 and the lower
                ' bound otherwise.
                If dy >= 0 Then
                    MYang = Min(LimitLines(1).theta - LimitLines(1).ThetaDIF, MYang)
                Else
                    MYang = Max(LimitLines(0).theta + LimitLines(0).ThetaDIF, MYang)
                End If
            End If

            ' The radius is kept and only the direction changes, so dx = 30 and dy = 40 stay 50
            ' pixels out along the clamped angle.
            MYradius = Sqrt((dx ^ 2) + (dy ^ 2))

            dx = MYradius * Cos(MYang)
            dy = MYradius * Sin(MYang)


            x = Xcp + dx
            y = Ycp + dy
            ' St1 is the radius rounded to whole pixels and is also the step count, so each step
            ' advances about one pixel.
            St1 = CInt(Math.Sqrt((dx ^ 2) + dy ^ 2))

            i1 = -1
            i2 = -1
            If St1 = 0 Then
                ValComp = ValCenter
                ScanImage = True
            Else

                ' Opaque pixels with every channel at or above 230 count as white, the background
                ' between bands.
                tempSng = 230
                f = True ' first hit


                ' The walk goes 30 steps past the requested point, so a band lying just beyond it
                ' can still be found and serve as its upper bracket.
                For j = 1 To St1 + 30
                    x1 = Xcp + j * dx / St1
                    y1 = Ycp + j * dy / St1
                    ' GetPixel takes integers, so x1 and y1 are rounded; the coordinates must lie
                    ' inside the bitmap or GetPixel throws.
                    tempColor = bm.GetPixel(x1, y1)
                    If tempColor.A >= 253 And tempColor.R >= tempSng And tempColor.G >= tempSng And tempColor.B >= tempSng Then tempColor = Color.White

                    ' Dark and gray pixels are skipped without changing the band state. These are
                    ' pure grays of level 229 or less, near-grays darker than 90, opaque pixels
                    ' with every channel at most 25, and opaque pixels with R and G at most 48 and
                    ' B at most 30. Pure grays of 230 or more have already become white, so no
                    ' pure gray is ever recorded.
                    If ColorIsBlackRange(tempColor, 225 + 4) = True Then GoTo gg
                    If ColorIsBlackRangeAlmost(tempColor, 60 + 30) = True Then GoTo gg


                    If tempColor.A >= 253 And tempColor.R <= 255 - tempSng And tempColor.G <= 255 - tempSng And tempColor.B <= 255 - tempSng Then
                        GoTo gg
                    End If
                    If tempColor.A >= 253 And tempColor.R <= 38 + 10 And tempColor.G <= 38 + 10 And tempColor.B <= 20 + 10 Then
                        GoTo gg
                    End If

                    ' f is True once white has been seen, so only the first coloured pixel of each
                    ' band is recorded and the rest of the band is passed over until white sets f
                    ' again. Skipped pixels do not set it, so a gray line inside a band does not
                    ' split the band.
                    If tempColor <> Color.White And f = True Then

                        ' In Is2D mode, a hit within 8 pixels of the last tracked point counts as
                        ' the same band and is not recorded if it is within 3 pixels or its red
                        ' channel is within ±1 of the last recorded colour. The tracked point then
                        ' moves to the new pixel, so a band can be followed along its length.
                        If Is2D = True Then
                            If i2 >= 0 Then
                                dif = Sqrt((x1 - j2) ^ 2 + (y1 - j1) ^ 2)
                                If dif <= 8 Then
                                    temp = bm.GetPixel(x1, y1)

                                    If dif <= 3 Then
                                        j2 = CInt(x1)
                                        j1 = CInt(y1)
                                        GoTo gg
                                    Else
                                        If temp.R <= CP(i2).R + 1 And temp.R >= CP(i2).R - 1 Then
                                            j2 = CInt(x1)
                                            j1 = CInt(y1)
                                            GoTo gg
                                        End If

                                    End If

                                End If
                            End If
                        End If
                        ' i2 starts at -1, so the caller's YP and CP are overwritten from index 0
                        ' and end up holding exactly this scan's hits.
                        i2 += 1
                        ReDim Preserve YP(i2)
                        ReDim Preserve CP(i2)

                        YP(i2).X = x1
                        YP(i2).Y = y1
                        CP(i2) = bm.GetPixel(x1, y1)
                        j2 = CInt(x1)
                        j1 = CInt(y1)

                        f = False

                    Else
                        If f = False Then
                            If tempColor = Color.White Then f = True
                        End If
                    End If
' The walk stops once a step leaves the rectangle spanned by the centre plus or minus the corner
' offsets; skipped pixels are checked here too.
gg:
                    If x1 >= Xcp + Math.Abs(Me.XmaxP - Me.Xcp) Then Exit For
                    If x1 <= Xcp - Math.Abs(Me.XmaxP - Me.Xcp) Then Exit For
                    If y1 <= Ycp - Math.Abs(Me.YmaxP - Me.Ycp) Then Exit For
                    If y1 >= Ycp + Math.Abs(Me.YmaxP - Me.Ycp) Then Exit For


                Next
            End If
            If i2 < 0 Then
                YP = Nothing
                CP = Nothing
                Exit Function
            End If
            ' The return value of DetermineValsFromPixels is ignored, so ScanImage reports True
            ' whenever at least one band was found.
            DetermineValsFromPixels(MyValX, MyValY, ValL, ValR, YP, ValComp)

            ScanImage = True

        End Function
        ''' <summary>
        ''' Overload that discards the band positions and colours of both scanned sectors.
        ''' </summary>
        Public Function ReturnValueFromSectorVal(ByRef Img As System.Drawing.Image, ByRef VALsec As Double, ByRef MyValX As Double, ByRef MyValY As Double, ByRef V() As PixelValuePick, ByRef tempECHO As String, ByRef ValComp As Double) As Boolean
            Dim YP() As Point
            Dim YP1() As Point
            Dim CP() As Color
            Dim CP1() As Color

            Return ReturnValueFromSectorVal(Img, VALsec, MyValX, MyValY, V, tempECHO, ValComp, YP, YP1, CP, CP1)

        End Function
        ''' <summary>
        ''' Returns the value at the requested chart point for sector key VALsec. A key that matches
        ''' exactly, compared to 4 decimals, scans that one sector; otherwise the two neighbouring
        ''' sectors whose keys bracket VALsec are scanned and their values blended linearly. Keys
        ''' are expected to fall as the index rises, with the last-to-first pair covering the wrap.
        ''' YP1 and CP1 receive the first sector's bands, YP2 and CP2 the second's.
        ''' </summary>
        Public Function ReturnValueFromSectorVal(ByRef Img As System.Drawing.Image, ByRef VALsec As Double, ByRef MyValX As Double, ByRef MyValY As Double, ByRef V() As PixelValuePick, ByRef tempECHO As String, ByRef ValComp As Double, ByRef YP1() As Point, ByRef YP2() As Point, ByRef CP1() As Color, ByRef CP2() As Color) As Boolean
            ' returns val at the point of the image indicated by scanimage based on value sector
            ' returns true if found
            ' tempECHO returns the error message

            ' if there is more than one sector then  first deterrmine two sectors with values bracketing the selected val sector

            Dim Result As Boolean
            Dim ValCompS As Double
            Dim ValMaxS As Double
            Dim ValL1 As Double
            Dim ValR1 As Double
            Dim ValL2 As Double
            Dim ValR2 As Double
            Dim Found As Boolean
            Dim cpt1 As Boolean
            Dim cpt2 As Boolean
            Dim k As Integer
            ' V must hold at least one sector.
            Dim upb As Integer = V.GetUpperBound(0)
            Dim ValSectorMax As Double = V(0).ValSector
            Dim ValSectorMin As Double = V(0).ValSector

            For k = 1 To upb
                ValSectorMax = Math.Max(ValSectorMax, V(k).ValSector)
                ValSectorMin = Math.Min(ValSectorMin, V(k).ValSector)
            Next

            ' A key outside the stored range sets tempECHO and returns False without scanning.
            If VALsec > ValSectorMax Then
                tempECHO = "Sector value exceeds maximum of " & ValSectorMax
            ElseIf VALsec < ValSectorMin Then
                tempECHO = "Sector value exceeds minimum of " & ValSectorMin
            Else
                For k = 0 To upb
                    If Math.Round(V(k).ValSector, 4) = Math.Round(VALsec, 4) Then
                        Found = V(k).ScanImage(Img, MyValX, MyValY, ValL1, ValR1, YP1, CP1, ValCompS)
                        If Found Then ValComp = ValCompS
                        Result = Found
                        ValMaxS = V(k).ValMax
                        GoTo CheckMax
                    End If
                Next

                For k = 0 To upb - 1
                    If VALsec < V(k).ValSector And VALsec > V(k + 1).ValSector Then
                        ' ValSectorMax and ValSectorMin are reused here as the ValComp outputs of
                        ' the two scans, not as key limits.
                        cpt1 = V(k).ScanImage(Img, MyValX, MyValY, ValL1, ValR1, YP1, CP1, ValSectorMax)
                        cpt2 = V(k + 1).ScanImage(Img, MyValX, MyValY, ValL2, ValR2, YP2, CP2, ValSectorMin)
                        If cpt1 And cpt2 Then
                            ' Blends by key position: keys -0.1 and -0.2 giving 0.4 and 0.6, with
                            ' VALsec = -0.15, yield 0.4 + (-0.05)(0.2)/(-0.1) = 0.5. ValMaxS is
                            ' blended the same way.
                            ValCompS = ValSectorMax + (VALsec - V(k).ValSector) * (ValSectorMin - ValSectorMax) / (V(k + 1).ValSector - V(k).ValSector)
                            ValComp = ValCompS
                            ValMaxS = V(k).ValMax + (VALsec - V(k).ValSector) * (V(k + 1).ValMax - V(k).ValMax) / (V(k + 1).ValSector - V(k).ValSector)
                            Result = True
                        End If
                        ' If either scan fails, Result stays False and ValComp keeps its earlier
                        ' value.
                        GoTo CheckMax
                    End If
                Next

                ' Wrap pair: with the defaults, V(7) keyed 0.1 and V(0) keyed 0 cover VALsec =
                ' 0.05. If no pair brackets VALsec, Result stays False and tempECHO is left
                ' unchanged.
                If VALsec < V(upb).ValSector And VALsec > V(0).ValSector Then
                    cpt1 = V(upb).ScanImage(Img, MyValX, MyValY, ValL1, ValR1, YP1, CP1, ValSectorMax)
                    cpt2 = V(0).ScanImage(Img, MyValX, MyValY, ValL2, ValR2, YP2, CP2, ValSectorMin)
                    If cpt1 And cpt2 Then
                        ValCompS = ValSectorMax + (VALsec - V(upb).ValSector) * (ValSectorMin - ValSectorMax) / (V(0).ValSector - V(upb).ValSector)
                        ValComp = ValCompS
                        ValMaxS = V(upb).ValMax + (VALsec - V(upb).ValSector) * (V(0).ValMax - V(upb).ValMax) / (V(0).ValSector - V(upb).ValSector)
                        Result = True
                    End If
                End If
            End If

' A value above the sector's ValMax, or the blended ValMax, is rejected with a message, although
' ValComp still holds it.
CheckMax:
            If ValComp > ValMaxS And Result Then
                tempECHO = "Value exceeds maximum in chart " & ValMaxS
                Result = False
            End If
            Return Result

        End Function
        ''' <summary>
        ''' Turns the point's pixel radius into a value from the band radii in YP, which grow with
        ''' the index as ScanImage records them; band i stands for ValMin + i × ValStep. Inside the
        ''' first band the value runs linearly from 0 at the centre to ValMin - ValCenter. Between
        ''' bands it is interpolated. Beyond the last band it is extrapolated with the last band
        ''' spacing, and ValL = ValMax with ValR = -1 mark that case.
        ''' </summary>
        Public Function DetermineValsFromPixels(ByRef MyValX As Double, ByRef MyValY As Double, ByRef ValL As Double, ByRef ValR As Double, ByRef YP() As Point, ByRef ValComp As Double) As Boolean
            Dim dx As Double
            Dim dy As Double
            Dim dst As Double
            Dim y1 As Double
            Dim y2 As Double
            Dim dist1 As Double
            Dim dist2 As Double
            Dim ValLow As Double

            Dim y0 As Double
            Dim i1 As Integer
            Dim i2 As Integer
            Dim i As Integer

            If YP Is Nothing Then Exit Function

            If XvalIsInX = True Then
                dx = MyValX * SCLX
                dy = MyValY * SCLY
            Else
                dx = MyValY * SCLX
                dy = MyValX * SCLY
            End If

            y1 = Xcp + dx
            y2 = Ycp + dy
            dst = Math.Sqrt((dx ^ 2) + (dy ^ 2))


            i2 = YP.GetUpperBound(0)
            ' A single band gives no spacing to work with, so ValComp is 0 whatever the radius.
            If i2 = 0 Then ValComp = 0 : Return True


            ' dy is reused to hold the radius of the first band.
            dy = DistanceToPoint(YP(0))

            Dim dst2 As Double = DistanceToPoint(YP(i2))
            ' Example: ValMin 0.1, ValCenter 0, the first band at 40 px and the point at 20 px
            ' give 20 × 0.1 / 40 = 0.05.
            If dst <= dy Then ValComp = dst * (ValMin - ValCenter) / dy : ValL = 0 : ValR = ValStep : Return True
            If dst > dst2 Then
                i = i2 - 1
                dist1 = DistanceToPoint(YP(i))
                dist2 = DistanceToPoint(YP(i + 1))
                ' Example: bands at 40, 80 and 120 px with ValMin 0.1 and ValStep 0.1 give ValTop
                ' = 0.3, and a point at 140 px yields 0.3 + 20 × 0.1 / 40 = 0.35.
                Dim ValTop As Double = YP.GetUpperBound(0) * ValStep + ValMin
                ValComp = ValTop + (dst - dist2) * ValStep / (dist2 - dist1)
                ValL = ValMax
                ValR = -1
                Return True
            End If

            For i = 0 To i2 - 1
                dist1 = DistanceToPoint(YP(i))
                dist2 = DistanceToPoint(YP(i + 1))
                ValLow = ValMin + ValStep * i
                ' With the same bands, 100 px falls between 80 (0.2) and 120, giving 0.25 with
                ' ValL 0.2 and ValR 0.3; if no interval matches, the function returns False.
                If dst >= dist1 And dst <= dist2 Then ValComp = ValLow + (dst - dist1) * ValStep / (dist2 - dist1) : ValL = ValLow : ValR = ValLow + ValStep : Return True
            Next
        End Function
        ''' <summary>
        ''' Euclidean pixel distance from this sector's centre.
        ''' </summary>
        Public Function DistanceToPoint(ByRef P As Point) As Double
            Return Math.Sqrt(CDbl(P.X - Xcp) ^ 2 + CDbl(P.Y - Ycp) ^ 2)
        End Function
        ''' <summary>
        ''' Drops band hits by colour and position. Leading hits whose colour is a pure gray are
        ''' removed first. Then any hit that PointFallsInAxis places on a grid step and whose colour
        ''' is a pure gray of 45 or less is removed. CP and Pint must be parallel arrays of equal
        ''' length.
        ''' </summary>
        Public Sub RemoveAxisPoints(ByRef CP() As Color, ByRef Pint() As Point)
            Dim i As Integer
            Dim upb As Integer = CP.GetUpperBound(0)
            Dim j As Integer

            ' j ends at the first non-gray entry; if every entry is gray it stays 0 and this pass
            ' removes nothing.
            For i = 0 To upb
                If CP(i).R = CP(i).G And CP(i).R = CP(i).B Then Continue For
                j = i
                Exit For
            Next

            If j > 0 Then
                ' Removing from high index to low keeps the lower indexes valid, and both arrays
                ' are trimmed together so each colour stays paired with its point.
                For i = j - 1 To 0 Step -1
                    Array_RemoveItem(CP, i)
                    Array_RemoveItem(Pint, i)
                Next
            End If

            If Pint Is Nothing Then Exit Sub

            upb = Pint.GetUpperBound(0)
            Dim axis() As Boolean

            ' All flags are computed before any removal, so axis(i) always refers to the original
            ' Pint(i); the backward loop then removes entries without disturbing indexes it has
            ' not yet visited.
            ReDim axis(upb)
            For i = 0 To upb
                If i = 6 Then i = i
                axis(i) = PointFallsInAxis(Pint(i))
            Next
            For i = upb To 0 Step -1

                If axis(i) = True Then
                    If ColorIsBlackRange(CP(i), 45) = True Then
                        Array_RemoveItem(Pint, i)
                        Array_RemoveItem(CP, i)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Tests whether a pixel lies within about 0.05 of a step on the grid spaced at one fifth
        ''' of the sector's extent along either axis. With SCLX = 638 and Xmax = 0.5 the step is
        ''' 63.8 px: Sx = 128 gives Xr ≈ 2.006, which rounds to 2.0 and matches, while Sx = 100
        ''' gives 1.567, which rounds to 1.6 and does not. Any runtime error returns False.
        ''' </summary>
        Public Function PointFallsInAxis(ByRef P As Point) As Boolean
            Dim Sx As Double
            Dim Sy As Double
            Dim Yaxdif As Double
            Dim Xaxdif As Double
            Dim Xr As Double
            Dim yr As Double
            On Error GoTo errmsg

            Sx = P.X - Xcp
            Sy = P.Y - Ycp
            Yaxdif = Ymax * SCLY / 5
            Xaxdif = Xmax * SCLX / 5
            Xr = Sx / Xaxdif
            yr = Sy / Yaxdif
            If Math.Round(Xr, 1) = Int(Math.Round(Xr, 0)) Or Math.Round(yr, 1) = Int(Math.Round(yr, 0)) Then PointFallsInAxis = True

errmsg:
        End Function
        ''' <summary>
        ''' True only for exact grays, where R = G = B, at or below VALlim.
        ''' </summary>
        Public Function ColorIsBlackRange(ByRef MyC As Color, ByRef VALlim As Integer) As Boolean
            If MyC.R = MyC.G And MyC.R = MyC.B And MyC.R <= VALlim Then ColorIsBlackRange = True Else ColorIsBlackRange = False
        End Function
        ''' <summary>
        ''' Also accepts near-grays, where every channel is within 3 of the channel average and the
        ''' average is below VALlim. With VALlim 90, (80, 84, 82) averages 82 with every channel
        ''' within 3, so it counts.
        ''' </summary>
        Public Function ColorIsBlackRangeAlmost(ByRef MyC As Color, ByRef VALlim As Integer) As Boolean
            On Error Resume Next
            Dim X1 As Boolean

            If MyC.R = MyC.G And MyC.R = MyC.B And MyC.R <= VALlim And MyC.B <= VALlim + 30 Then
                X1 = True
            Else
                X1 = False
            End If

            Dim AvDif As Double = 3


            Dim ave As Double = ((CInt(MyC.G) + CInt(MyC.R) + CInt(MyC.B)) / 3)
            If ValisWithinRange(MyC.G, ave, AvDif) = True And ValisWithinRange(MyC.B, ave, AvDif) = True And ValisWithinRange(MyC.R, ave, AvDif) = True Then
                If ave < VALlim Then X1 = True
            End If
            Return X1
        End Function
        ''' <summary>
        ''' The range is inclusive at both ends.
        ''' </summary>
        Public Function ValisWithinRange(ByVal val1 As Double, ByRef Ave As Double, ByRef DIF As Double) As Boolean
            If val1 >= Ave - DIF And val1 <= Ave + DIF Then ValisWithinRange = True
        End Function

        ''' <summary>
        ''' Replaces every limit line with a new one anchored at the centre with ThetaDIF 0.025 rad.
        ''' One bound comes from FindAngle_From3Points on the centre, a point on the horizontal
        ''' through the centre and the corner; the other bound is theta2. setThetaTo0 True makes
        ''' theta2 the lower bound (index 0), and False makes it the upper bound (index 1).
        ''' LimitLines must not be Nothing.
        ''' </summary>
        Public Sub SetDefaultLimitLines(setThetaTo0 As Boolean, ByVal theta2 As Double)
            Dim THEDIF As Double = 0.025
            Dim t0 As Double
            Dim t1 As Double


            For i = 0 To LimitLines.GetUpperBound(0)
                LimitLines(i) = New LimitLine
                LimitLines(i).xo = Xcp
                LimitLines(i).yo = Ycp
                LimitLines(i).ThetaDIF = THEDIF
            Next

            If Not setThetaTo0 Then


                LimitLines(0).theta = FindAngle_From3Points(Xcp, Ycp, Xcp + Math.Abs(XmaxP - Xcp), Ycp, XmaxP, YmaxP)
                LimitLines(1).theta = theta2
            Else


                LimitLines(0).theta = theta2
                LimitLines(1).theta = FindAngle_From3Points(Xcp, Ycp, Xcp + Math.Abs(XmaxP - Xcp), Ycp, XmaxP, YmaxP)

            End If

        End Sub

        ''' <summary>
        ''' Fills the triangle centre, (XmaxP, Ycp), corner when XvalIsInX is True, and the triangle
        ''' centre, (Xcp, YmaxP), corner otherwise; the caller keeps ownership of g.
        ''' </summary>
        Public Sub DrawSector(ByRef MyC As Color, ByRef g As Graphics)
            Dim p As New GraphicsPath


            If XvalIsInX = True Then
                p.AddLine(Xcp, Ycp, XmaxP, Ycp)
                p.AddLine(XmaxP, Ycp, XmaxP, YmaxP)
                p.AddLine(XmaxP, YmaxP, Xcp, Ycp)
            Else
                p.AddLine(Xcp, Ycp, Xcp, YmaxP)
                p.AddLine(Xcp, YmaxP, XmaxP, YmaxP)
                p.AddLine(XmaxP, YmaxP, Xcp, Ycp)
            End If
            p.CloseFigure()
            Dim brush As New SolidBrush(MyC)

            g.FillPath(brush, p)
            brush.Dispose()
            p.Dispose()
        End Sub

    End Class

    Public Class ColorAxesDetector
        Public X1 As Integer
        Public Y1 As Integer
        Public Y2 As Integer
        Public Cols() As Color
        Public Vals() As Double
        Public ValMax As Double = 1
        Public ValMin As Double = 0
        Public ValStep As Double = 0.1
        Public Sub StartScan(ByRef I As Image)
            Dim i1 As Integer
            Dim i2 As Integer
            Dim tempColor As Color

            Dim bm As Bitmap
            Dim tmpSng As Integer
            Dim f As Boolean
            Dim maxmin As Boolean = False

            bm = I

            i1 = -1
            ' The step is +1 when Y2 is below Y1 on screen and -1 otherwise; when Y1 = Y2 the loop
            ' still visits that single row.
            If Y2 > Y1 Then i1 = 1

            i2 = -1
            tmpSng = 230
            f = True

            For j = Y1 To Y2 Step i1

                tempColor = bm.GetPixel(X1, j)
                If tempColor.A >= 253 And tempColor.R >= tmpSng And tempColor.G >= tmpSng And tempColor.B >= tmpSng Then tempColor = Color.White


                If tempColor <> Color.White And f = True Then
                    i2 += 1
                    ReDim Preserve Cols(i2)
                    ReDim Preserve Vals(i2)

                    Cols(i2) = bm.GetPixel(X1, j)
                    Vals(i2) = ValMin + i2 * ValStep

                    f = False

                Else
                    If f = False Then
                        If tempColor = Color.White Then f = True
                    End If
                End If

            Next
            If i2 < 0 Then
                Cols = Nothing
                Vals = Nothing

            End If
        End Sub


    End Class

    ''' <summary>
    ''' Angular bound of a sector: a ray from (xo, yo) at angle theta, with ThetaDIF as the margin
    ''' that ScanImage keeps inside it.
    ''' </summary>
    Public Class LimitLine
        Public xo As Double
        Public yo As Double
        Public theta As Double
        Public LimitLeft As Boolean ' if set to true then operation region is to left of line
        Public ThetaDIF As Double


        ''' <summary>
        ''' Returns the point at P1's distance from (xo, yo) in the direction theta - ThetaDIF when
        ''' LimitL is True, or theta + ThetaDIF otherwise, rounded to whole pixels. With anchor (0,
        ''' 0), P1 (3, 4), theta 0 and ThetaDIF 0.025, LimitL False gives radius 5 and the point (5,
        ''' 0), since 4.998 and 0.125 round that way.
        ''' </summary>
        Public Function ReturnLimitPoint(ByRef P1 As Point, ByRef LimitL As Boolean) As Point
            ' Limit one pushes the result further toward limit otherwise it moves value less

            Dim rad As Double = Math.Sqrt((P1.X - xo) ^ 2 + (P1.Y - yo) ^ 2)
            Dim p As Point
            Dim c As Integer = 1
            If LimitL = True Then c = -1
            p.X = xo + Cos(theta + c * ThetaDIF) * rad
            p.Y = yo + Sin(theta + c * ThetaDIF) * rad
            Return p

        End Function

        ''' <summary>
        ''' The attribute is written as iD and is never read back; values are converted with the
        ''' current culture, as in the sector's own writer.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("LimitLine")
            w.WriteAttributeString("iD", ID)
            w.WriteElementString("xo", xo)
            w.WriteElementString("yo", yo)
            w.WriteElementString("theta", theta)
            w.WriteElementString("LimitLeft", LimitLeft)
            w.WriteElementString("ThetaDIF", ThetaDIF)
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Missing children keep the current values and unknown ones are ignored.
        ''' </summary>
        Public Sub ReadXMLNode(ByRef x As XmlNode)
            Dim l As Integer
            If x.HasChildNodes Then

                For i = 0 To x.ChildNodes.Count - 1
                    Select Case x.ChildNodes(i).LocalName

                        Case "xo"
                            xo = x.ChildNodes(i).InnerText
                        Case "yo"
                            yo = x.ChildNodes(i).InnerText
                        Case "theta"
                            theta = x.ChildNodes(i).InnerText
                        Case "LimitLeft"
                            LimitLeft = x.ChildNodes(i).InnerText
                        Case "ThetaDIF"
                            ThetaDIF = x.ChildNodes(i).InnerText

                    End Select
                Next
            End If
        End Sub

        Public Sub New()


        End Sub


    End Class

End Module
End Namespace
