' Models an excavation cross-section over time and draws it with GDI+. A CrossSection owns a dated
' list of StageLevel ground and water states, a list of SupportQuick members with install and
' removal dates, an optional wall and a BoringQuick column of soil layers. Draw picks the stage in
' force on a given date and paints the boring, ground lines, wall and active supports. It then
' places the inclinometer tube at its horizontal offset and can overlay its reading graph. Each
' class has CopyTo for deep copies and paired XML write and read methods, and each reader expects
' the count element that its writer puts before each list. Stage levels can also be turned into
' time series on a correlation graph's second Y axis.
Imports System.Xml
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports System.Math
Namespace DEEPEX2014
Public Module MOD_Sections

    ''' <summary>
    ''' Returns every HatchStyle member name as text through hatchNames. BoringQuick stores one of
    ''' these names per layer and turns it back into a HatchStyle with Enum.Parse when drawing, so
    ''' stored hatch text must match one of these names exactly.
    ''' </summary>
    Public Sub GetHatchStyles(ByRef hatchNames() As String)
        hatchNames = [Enum].GetNames(GetType(Drawing2D.HatchStyle))
    End Sub

    ''' <summary>
    ''' One excavation section holding wall geometry in elevation units, a boring column, supports
    ''' and dated stages. Draw, FindMaxMinElevations and ReturnValidStageIndex index MyLevels(0) or
    ''' scan MyLevels directly, so a section in use needs at least one stage; both constructors
    ''' create one.
    ''' </summary>
    Public Class CrossSection
        Public Name As String
        ''' <summary>
        ''' Set by WriteXML to the path it wrote and carried across by CopyTo; it is not itself
        ''' stored in the XML.
        ''' </summary>
        Public MyFileDir As String
        Public HasWall As Boolean
        ''' <summary>
        ''' WallTop and WallBot are elevations and WallWidth a thickness in the same units. Draw
        ''' scales them to pixels only when HasWall is True; otherwise the wall has zero width and
        ''' both wall faces sit on the centre line.
        ''' </summary>
        Public WallTop As Double
        Public WallBot As Double
        Public WallWidth As Double
        ''' <summary>
        ''' When False the boring is still kept, copied and saved, but Draw and FindMaxMinElevations
        ''' leave it out.
        ''' </summary>
        Public UseBoring As Boolean
        Public MyBoring As BoringQuick
        ''' <summary>
        ''' Nothing when the section has no supports; AddSupport creates the array on first use.
        ''' </summary>
        Public MySupports() As SupportQuick
        ''' <summary>
        ''' Stages are meant to be in date order: ReturnValidStageIndex scans from the end and takes
        ''' the first stage whose date is not after the requested one.
        ''' </summary>
        Public MyLevels() As StageLevel

        ''' <summary>
        ''' Starts with one stage named Initial, dated today, with ground elevations of 0. The wall
        ''' width is 0.5 with no wall shown, and the boring has one layer whose top is the higher of
        ''' that stage's ground elevations.
        ''' </summary>
        Public Sub New()
            Me.Name = "New section"
            ReDim MyLevels(0)
            MyLevels(0) = New StageLevel
            MyLevels(0).Name = "Initial"
            Me.WallWidth = 0.5
            Me.UseBoring = False
            If Me.MyBoring Is Nothing Then
                Me.MyBoring = New BoringQuick
                Me.MyBoring.GenerateFromStageLevel(MyLevels(0))
            End If
        End Sub
        ''' <summary>
        ''' Builds a section around an inclinometer. The single stage takes both ground elevations
        ''' from In1.Z_Point and its date from the first reading. The wall runs from ground level
        ''' down 5 elevation units, and the boring is one layer topped at Z_Point. For a Z_Point of
        ''' 102.3 the wall spans 102.3 to 97.3, though HasWall stays False until it is set.
        ''' </summary>
        Public Sub New(ByVal In1 As Inclino)
            Me.Name = "Section " & In1.Name
            ReDim MyLevels(0)
            MyLevels(0) = New StageLevel
            MyLevels(0).SetFromINCL(In1)
            Me.WallWidth = 0.5
            Me.WallTop = MyLevels(0).EL_Left
            Me.WallBot = Me.WallTop - 5
            Me.UseBoring = False
            If Me.MyBoring Is Nothing Then
                Me.MyBoring = New BoringQuick
                Me.MyBoring.GenerateFromInclinometer(In1)
            End If
        End Sub
        ''' <summary>
        ''' Appends a copy of the last stage so that ground and water carry forward. Only the name
        ''' reflects DIF: it is the copied stage's date moved by DIF days, formatted as text, while
        ''' MyDate stays equal to the copied date. With DIF = 7 the name shows a date seven days
        ''' after the previous stage.
        ''' </summary>
        Public Sub AddLevel(ByVal DIF As Double)
            Dim n As Integer, i As Integer
            ' With no stages yet, a fresh Initial stage dated today is created instead of a copy,
            ' and DIF is not used.
            If MyLevels Is Nothing Then
                ReDim Preserve MyLevels(0)
                MyLevels(0) = New StageLevel
                MyLevels(0).Name = "Initial"
            Else
                n = MyLevels.GetUpperBound(0)
                ReDim Preserve MyLevels(n + 1)
                MyLevels(n + 1) = New StageLevel
                ' CopyTo writes into the new stage, so that stage must exist before the call.
                MyLevels(n).CopyTo(MyLevels(n + 1))
                MyLevels(n + 1).Name = DateTime.FromOADate(MyLevels(n + 1).MyDate.ToOADate + DIF).ToString
            End If
        End Sub
        ''' <summary>
        ''' Works like the other overload, but the new stage gets DT as its date and, as its name,
        ''' the calendar part of DT formatted with the current culture. With no stages, DT becomes
        ''' the date of a new Initial stage.
        ''' </summary>
        Public Sub AddLevel(ByVal DT As DateTime)
            Dim n As Integer, i As Integer
            If MyLevels Is Nothing Then
                ReDim Preserve MyLevels(0)
                MyLevels(0) = New StageLevel
                MyLevels(0).Name = "Initial"
                MyLevels(0).MyDate = DT
            Else
                n = MyLevels.GetUpperBound(0)
                ReDim Preserve MyLevels(n + 1)
                MyLevels(n + 1) = New StageLevel
                MyLevels(n).CopyTo(MyLevels(n + 1))
                MyLevels(n + 1).Name = DT.Date.ToString
                MyLevels(n + 1).MyDate = DT
            End If
        End Sub
        ''' <summary>
        ''' Adds a support below the last one. The first support is placed at the lower ground
        ''' elevation of stage 0, so MyLevels must hold at least one stage. Each later support
        ''' copies every property of the previous one, drops 3.5 elevation units and is numbered
        ''' from the array length: after Support 2 at 98.0 comes Support 3 at 94.5.
        ''' </summary>
        Public Sub AddSupport()
            Dim n As Integer
            If MySupports Is Nothing Then
                ReDim MySupports(0)
                MySupports(0) = New SupportQuick
                MySupports(0).Elevation = Min(MyLevels(0).EL_Right, MyLevels(0).EL_Left)
                MySupports(0).Name = "Support 1"
            Else
                n = MySupports.GetUpperBound(0)
                ReDim Preserve MySupports(n + 1)
                MySupports(n + 1) = New SupportQuick
                MySupports(n).CopyTo(MySupports(n + 1))
                MySupports(n + 1).Elevation = MySupports(n).Elevation - 3.5
                MySupports(n + 1).Name = "Support " & n + 2
            End If
        End Sub

        ''' <summary>
        ''' Deep-copies this section into C2, creating C2 when it is Nothing. Stages and supports
        ''' are rebuilt as new objects, so edits to the copy do not reach the original. Because of
        ''' On Error Resume Next, a failing step is skipped and the remaining fields are still
        ''' copied. DeleteSection relies on this method to shift sections down inside an array.
        ''' </summary>
        Public Sub CopyTo(ByRef C2 As CrossSection)
            On Error Resume Next
            Dim n, i As Integer
            If C2 Is Nothing Then C2 = New CrossSection
            C2.Name = Me.Name
            C2.HasWall = Me.HasWall
            C2.WallBot = Me.WallBot
            C2.WallTop = Me.WallTop
            C2.WallWidth = Me.WallWidth
            C2.MyFileDir = Me.MyFileDir
            C2.UseBoring = Me.UseBoring
            If Me.MyLevels Is Nothing Then
                C2.MyLevels = Nothing
            Else
                n = Me.MyLevels.GetUpperBound(0)
                ReDim C2.MyLevels(n)
                For i = 0 To n
                    C2.MyLevels(i) = New StageLevel
                    Me.MyLevels(i).CopyTo(C2.MyLevels(i))
                Next
            End If
            If Me.MySupports Is Nothing Then
                C2.MySupports = Nothing
            Else
                n = Me.MySupports.GetUpperBound(0)
                ReDim C2.MySupports(n)
                For i = 0 To n
                    C2.MySupports(i) = New SupportQuick
                    Me.MySupports(i).CopyTo(C2.MySupports(i))
                Next
            End If
            ' A source without a boring still leaves C2 with a default one, so Draw and WriteToXML
            ' find MyBoring set on the copy.
            If Me.MyBoring Is Nothing Then
                C2.MyBoring = New BoringQuick
            Else
                ' BoringQuick.CopyTo creates C2's boring when it is Nothing and otherwise
                ' overwrites it in place.
                Me.MyBoring.CopyTo(C2.MyBoring)
            End If
        End Sub
        ''' <summary>
        ''' Writes each section of S to its own file named basePath &amp; Name &amp; .xml. basePath
        ''' must therefore end with a path separator, and two sections with the same name end up in
        ''' one file, the later overwriting the earlier. The method uses no state of the instance it
        ''' is called on.
        ''' </summary>
        Public Sub WriteAllXmls(ByRef S() As CrossSection, ByVal basePath As String)
            ' EmptyDirectory runs with the *.xml pattern before the Nothing check, so it runs even
            ' when there are no sections to write.
            EmptyDirectory(basePath, "*.xml")
            If S Is Nothing Then Exit Sub
            Dim n As Integer = S.GetUpperBound(0)
            Dim T As String
            For i As Integer = 0 To n
                T = basePath & S(i).Name & ".xml"
                S(i).WriteXML(T)
            Next
        End Sub
        ''' <summary>
        ''' Replaces myFile1 with a UTF-8 document. Its root CrossSection element, tagged with the
        ''' section name, wraps the Section element from WriteToXML. ReadFromXmlNode reads back a
        ''' list of such root elements and searches their children for Section.
        ''' </summary>
        Public Sub WriteXML(ByRef myFile1 As String)
            Dim theXmlTextWriter As XmlTextWriter
            Dim ex As Exception
            ' A failure to delete the old file, such as when it does not exist, is ignored; the
            ' writer below then creates or overwrites the file.
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex
            End Try
            theXmlTextWriter = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            ' Passing True writes standalone="yes" in the XML declaration.
            theXmlTextWriter.WriteStartDocument(True)
            theXmlTextWriter.WriteStartElement("CrossSection")
            theXmlTextWriter.WriteAttributeString("id", Me.Name)
            ' Recorded before writing, so MyFileDir names the last file written.
            Me.MyFileDir = myFile1
            Me.WriteToXML(theXmlTextWriter, Me.Name)
            theXmlTextWriter.WriteEndElement()
            theXmlTextWriter.WriteEndDocument()
            theXmlTextWriter.Close()
        End Sub
        ''' <summary>
        ''' Writes one Section element. Numbers and Booleans go through Visual Basic's implicit
        ''' conversion to text, which follows the current culture, and ReadFromXmlNode converts them
        ''' back the same way. Counts are stored as upper bounds: -1 for an empty list and 0 for one
        ''' item.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, iD As String)
            x.WriteStartElement("Section")
            x.WriteAttributeString("id", iD)
            x.WriteElementString("name", Me.Name)
            x.WriteElementString("HasWall", Me.HasWall)
            x.WriteElementString("WallBot", Me.WallBot)
            x.WriteElementString("WallTop", Me.WallTop)
            x.WriteElementString("WallWidth", Me.WallWidth)
            x.WriteElementString("UseBoring", Me.UseBoring)
            Dim iAs, i As Integer
            iAs = -1
            If Me.MySupports Is Nothing Then
                iAs = -1
            Else
                iAs = Me.MySupports.GetUpperBound(0)
            End If

            ' SupportsNo comes before Supports because the reader sizes MySupports from it before
            ' reading the Support elements.
            x.WriteElementString("SupportsNo", iAs)
            If iAs >= 0 Then
                x.WriteStartElement("Supports")
                x.WriteAttributeString("id", "all")
                For i = 0 To iAs
                    ' The loop index becomes the Support element's id attribute.
                    Me.MySupports(i).WriteToXml(x, i)
                Next
                x.WriteEndElement()
            End If
            If Me.MyLevels Is Nothing Then
                iAs = -1
            Else
                iAs = Me.MyLevels.GetUpperBound(0)
            End If
            ' StageNo likewise precedes StageLevels so the reader can size MyLevels first.
            x.WriteElementString("StageNo", iAs)
            If iAs >= 0 Then
                x.WriteStartElement("StageLevels")
                x.WriteAttributeString("id", "all")
                For i = 0 To iAs
                    Me.MyLevels(i).WriteToXml(x, i)
                Next
                x.WriteEndElement()
            End If
            ' The boring is written for every section, whether or not UseBoring is set, so
            ' MyBoring must not be Nothing here.
            Me.MyBoring.WriteToXML(x)

            x.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Reads from a list of wrapper elements, such as the CrossSection roots written by
        ''' WriteXML, and looks one level down for Section elements. Child elements are handled by
        ''' name in document order; fields without an element keep their current values.
        ''' </summary>
        Public Sub ReadFromXmlNode(ByRef B As XmlNodeList)
            Dim myNod As XmlNodeList
            Dim myNODE As XmlNode
            Dim n As XmlNode, mySection As XmlNode
            Dim i As Integer, SupNo As Integer = -1, StageNo As Integer = -1
            For Each n In B
                myNod = n.ChildNodes
                For Each mySection In myNod
                    If mySection.LocalName = "Section" Then
                        For Each myNODE In mySection.ChildNodes
                            Select Case myNODE.LocalName
                                Case "name"
                                    Me.Name = myNODE.InnerText
                                Case "HasWall"
                                    Me.HasWall = myNODE.InnerText
                                Case "WallBot"
                                    Me.WallBot = myNODE.InnerText
                                Case "WallTop"
                                    Me.WallTop = myNODE.InnerText
                                Case "WallWidth"
                                    Me.WallWidth = myNODE.InnerText
                                Case "UseBoring"
                                    Me.UseBoring = myNODE.InnerText
                                Case "SupportsNo"
                                    ' The stored upper bound sizes MySupports. With -1 the array
                                    ' is left as it was, and the Supports element is then not
                                    ' read.
                                    SupNo = myNODE.InnerText
                                    If SupNo >= 0 Then
                                        ReDim Me.MySupports(SupNo)
                                    End If
                                Case "Supports"
                                    Dim myIn4 As XmlNodeList = myNODE.ChildNodes
                                    Dim myCross As XmlNode
                                    If SupNo >= 0 Then
                                        For i = 0 To SupNo
                                            Me.MySupports(i) = New SupportQuick
                                            ' Support elements are taken by position among the
                                            ' Supports element's children, in the order WriteToXML
                                            ' wrote them.
                                            myCross = myNODE.ChildNodes(i)
                                            Me.MySupports(i).ReadFromXmlNode(myCross)
                                        Next
                                    End If
                                Case "StageNo"
                                    StageNo = myNODE.InnerText
                                    If StageNo >= 0 Then
                                        ' As for supports, StageNo must be read before StageLevels
                                        ' so that the stage array exists.
                                        ReDim Me.MyLevels(StageNo)
                                    End If
                                Case "StageLevels"
                                    Dim myIn4 As XmlNodeList = myNODE.ChildNodes
                                    Dim myCross As XmlNode
                                    If StageNo >= 0 Then
                                        For i = 0 To StageNo
                                            Me.MyLevels(i) = New StageLevel
                                            myCross = myNODE.ChildNodes(i)
                                            Me.MyLevels(i).ReadFromXmlNode(myCross)
                                        Next
                                    End If
                                Case "Boring"

                                    ' A Boring element replaces the boring with a fresh one before
                                    ' reading, so no layers from the previous boring remain.
                                    Me.MyBoring = New BoringQuick
                                    Me.MyBoring.ReadFromXmlNode(myNODE)

                            End Select
                        Next
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Paints the section as it stood on DrawDate, in pixels. Xo, Yo is the top-left origin,
        ''' Width the drawing width, SCL pixels per elevation unit and yRef the elevation drawn at
        ''' Yo, so elevation E lands at Yo + (yRef - E) * SCL. With Yo = 10, yRef = 100 and SCL =
        ''' 40, elevation 95 lands at y = 210. Layers are drawn back to front: boring, ground and
        ''' water of the current stage, wall, active supports, then the inclinometer tube and its
        ''' offset dimension. On Error Resume Next skips a failing statement and drawing goes on.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, _
                        ByRef DrawDate As DateTime, _
                        ByRef Xo As Integer, ByRef Yo As Integer, _
                        ByRef SCL As Double, ByRef Width As Double, _
                        ByRef yRef As Double, ByRef iN1 As Inclino)
            On Error Resume Next
            Dim myOAdate As Double = DrawDate.ToOADate
            Dim xL As Integer, XR As Integer, x1 As Integer, x2 As Integer, ym1, ym2 As Integer, WidthW As Double
            Dim yH As Integer
            Dim TextWordBoring As Integer
            ' Without a wall WidthW stays 0, so both wall faces x1 and xL fall on the centre line.
            If Me.HasWall Then WidthW = Me.WallWidth * SCL
            Dim myP As New Pen(Color.Black, 2)
            ' x2 and XR are the left and right edges; x1 and xL are the left and right faces of a
            ' wall centred in Width. With Xo = 0, Width = 400, WallWidth = 0.5 and SCL = 40,
            ' WidthW is 20 and the faces are at 190 and 210.
            x2 = Xo : XR = x2 + Width
            x1 = Xo + Width / 2 - WidthW / 2 : xL = Xo + Width / 2 + WidthW / 2
            ' This is the index of the stage in force on DrawDate, or stage 0 when DrawDate
            ' precedes all stage dates.
            Dim T As Integer = Me.ReturnValidStageIndex(DrawDate)
            Dim TextWordMAIN As Integer
            ' The boring column goes on the higher-ground side. It sits at the left edge when the
            ' left ground is at least as high as the right; otherwise it is a 20-pixel column
            ' ending at the right edge.
            If Me.MyLevels(T).EL_Left >= Me.MyLevels(T).EL_Right Then
                TextWordMAIN = Xo
            Else
                TextWordMAIN = XR - 20
            End If
            Dim linM As Integer
            ' linM first holds the inclinometer's bottom elevation, which becomes the boring's
            ' lowest drawn depth. Without readings it is Z_Point less DepthMax; otherwise it is
            ' the last elevation of the first reading.
            If iN1.Readings Is Nothing Then
                linM = iN1.Z_Point - iN1.DepthMax
            Else
                linM = iN1.Readings(0).EL(iN1.Readings(0).EL.GetUpperBound(0))
            End If
            If Me.UseBoring Then
                ' The boring is drawn before the ground lines so that they paint over the column.
                Me.MyBoring.Draw(g, TextWordMAIN, Yo, yRef, SCL, linM, 20)
            End If

            ' The arguments reach StageLevel.Draw in the order left edge, left wall face, right
            ' edge, right wall face.
            Me.MyLevels(T).Draw(g, x2, x1, XR, xL, Yo, yRef, SCL)

            If Me.HasWall Then
                myP.Width = 1
                myP.Color = Color.DarkGray
                ' The wall is a grey filled rectangle between the two wall faces, from WallTop
                ' down to WallBot on screen.
                ym1 = Yo + (yRef - Me.WallTop) * SCL
                ym2 = Yo + (yRef - Me.WallBot) * SCL
                g.FillRectangle(Brushes.LightGray, x1, ym1, xL - x1, ym2 - ym1)
                g.DrawRectangle(myP, x1, ym1, xL - x1, ym2 - ym1)
            End If

            ' Only supports that are installed and not yet removed on DrawDate are drawn.
            For Each mSUP In Me.MySupports
                If mSUP.IsActive(myOAdate) Then
                    mSUP.Draw(g, x2, x1, XR, xL, Yo, yRef, SCL)
                End If
            Next
            ' linM is reused as the tube's x pixel: the centre line moved left by Xrelative scaled
            ' to pixels. With Xo = 0, Width = 400, Xrelative = 1.5 and SCL = 40 it is 140.
            linM = Xo + Width / 2 - iN1.Xrelative * SCL

            ' The tube spans the first reading from its top to its bottom elevation, or from
            ' Z_Point down by DepthMax when there are no readings.
            If iN1.Readings Is Nothing Then
                ym1 = Yo + (yRef - iN1.Z_Point) * SCL
                ym2 = Yo + (yRef - iN1.Z_Point + iN1.DepthMax) * SCL
            Else
                ym1 = Yo + (yRef - iN1.Readings(0).EL(0)) * SCL
                ym2 = Yo + (yRef - iN1.Readings(0).EL(iN1.Readings(0).EL.GetUpperBound(0))) * SCL
            End If
            myP.Color = Color.Black
            x1 = xL - x1 : yH = Max(ym2 - ym1, 1)
            ' Moving left one pixel centres the 3-pixel tube on the line, and clamping keeps it at
            ' least 4 pixels inside each edge: 140 becomes 139, and a result of -30 becomes Xo +
            ' 4.
            linM = linM - 1 : linM = Max(linM, x2 + 4) : linM = Min(linM, XR - 4)
            ' The fill height is at least 1 pixel so that a zero-length tube still shows.
            g.FillRectangle(Brushes.LightYellow, linM, ym1, 3, yH)
            g.DrawRectangle(myP, linM, ym1, 3, ym2 - ym1)
            ' A dimension is drawn only for a nonzero offset. It runs from the tube to the centre
            ' line, 10 pixels under the tube bottom, labelled with the absolute offset rounded to
            ' two decimals and the depth unit.
            If iN1.Xrelative = 0 Then
            Else
                Dim x3 As Double = Xo + Width / 2
                yH = ym2 + 10
                Dim MyStr As String = Math.Round(Abs(iN1.Xrelative), 2) & " " & UnitDescribeString(MySite.UnitsDepth)
                DrawDimensionBase(g, linM + 1, yH, x3, yH, 5, 0, MyStr, Color.Black, MyFontSmall)
            End If

        End Sub
        ''' <summary>
        ''' Draws exactly as the shorter overload. Then, when ShowReadDX is set, it overlays the
        ''' inclinometer reading in force on DrawDate as a graph of type TYP_GR whose zero line sits
        ''' on the tube.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, _
                ByRef DrawDate As DateTime, _
                ByRef Xo As Integer, ByRef Yo As Integer, _
                ByRef SCL As Double, ByRef Width As Double, _
                ByRef yRef As Double, ByRef iN1 As Inclino, _
                ByRef ShowReadDX As Boolean, ByRef TYP_GR As Integer)
            On Error Resume Next
            Dim myOAdate As Double = DrawDate.ToOADate
            Dim xL As Integer, XR As Integer, x1 As Integer, x2 As Integer, ym1, ym2 As Integer, WidthW As Double
            Dim yH As Integer
            Dim TextWordBoring As Integer
            If Me.HasWall Then WidthW = Me.WallWidth * SCL
            Dim myP As New Pen(Color.Black, 2)
            x2 = Xo : XR = x2 + Width
            x1 = Xo + Width / 2 - WidthW / 2 : xL = Xo + Width / 2 + WidthW / 2
            Dim T As Integer = Me.ReturnValidStageIndex(DrawDate)
            Dim TextWordMAIN As Integer
            If Me.MyLevels(T).EL_Left >= Me.MyLevels(T).EL_Right Then
                TextWordMAIN = Xo
            Else
                TextWordMAIN = XR - 20
            End If
            Dim linM As Integer
            If iN1.Readings Is Nothing Then
                linM = iN1.Z_Point - iN1.DepthMax
            Else
                linM = iN1.Readings(0).EL(iN1.Readings(0).EL.GetUpperBound(0))
            End If
            If Me.UseBoring Then
                Me.MyBoring.Draw(g, TextWordMAIN, Yo, yRef, SCL, linM, 20)
            End If

            Me.MyLevels(T).Draw(g, x2, x1, XR, xL, Yo, yRef, SCL)

            If Me.HasWall Then
                myP.Width = 1
                myP.Color = Color.DarkGray
                ym1 = Yo + (yRef - Me.WallTop) * SCL
                ym2 = Yo + (yRef - Me.WallBot) * SCL
                g.FillRectangle(Brushes.LightGray, x1, ym1, xL - x1, ym2 - ym1)
                g.DrawRectangle(myP, x1, ym1, xL - x1, ym2 - ym1)
            End If

            For Each mSUP In Me.MySupports
                If mSUP.IsActive(myOAdate) Then
                    mSUP.Draw(g, x2, x1, XR, xL, Yo, yRef, SCL)
                End If
            Next
            linM = Xo + Width / 2 - iN1.Xrelative * SCL

            If iN1.Readings Is Nothing Then
                ym1 = Yo + (yRef - iN1.Z_Point) * SCL
                ym2 = Yo + (yRef - iN1.Z_Point + iN1.DepthMax) * SCL
            Else
                ym1 = Yo + (yRef - iN1.Readings(0).EL(0)) * SCL
                ym2 = Yo + (yRef - iN1.Readings(0).EL(iN1.Readings(0).EL.GetUpperBound(0))) * SCL
            End If
            myP.Color = Color.Black
            x1 = xL - x1 : yH = Max(ym2 - ym1, 1)
            linM = linM - 1 : linM = Max(linM, x2 + 4) : linM = Min(linM, XR - 4)
            g.FillRectangle(Brushes.LightYellow, linM, ym1, 3, yH)
            g.DrawRectangle(myP, linM, ym1, 3, ym2 - ym1)
            If iN1.Xrelative = 0 Then
            Else
                Dim x3 As Double = Xo + Width / 2
                yH = ym2 + 10
                Dim MyStr As String = Math.Round(Abs(iN1.Xrelative), 2) & " " & UnitDescribeString(MySite.UnitsDepth)
                DrawDimensionBase(g, linM + 1, yH, x3, yH, 5, 0, MyStr, Color.Black, MyFontSmall)

            End If


            If ShowReadDX Then
                ' Without readings the overlay is skipped; the section itself is already drawn.
                If iN1.Readings Is Nothing Then Exit Sub
                Dim iRead As Integer = iN1.ReturnLastValidReadingIndex(DrawDate)
                ' Only a non-negative reading index is used; otherwise the overlay is skipped.
                If iRead >= 0 Then
                    ym1 = Yo + (yRef - iN1.Readings(iRead).EL(0)) * SCL
                    ym2 = Yo + (yRef - iN1.Readings(iRead).EL(iN1.Readings(iRead).EL.GetUpperBound(0))) * SCL
                    Dim ScalX As Double, MyRemark As String
                    ScalX = Width / 4 : MyRemark = ""
                    ' The horizontal range comes from the first zone: cumulative A by default,
                    ' rotation A for types 1 and 7, Da for type 6; type 5 spans the reading's
                    ' check sums from 0.
                    ScalX = iN1.MyZones(0).CumA_Max - iN1.MyZones(0).CumA_Min
                    ' TYP_GR also picks the label above the graph; values without a case keep the
                    ' empty label and the cumulative range. For type 5, readings from 3 down to -2
                    ' span 3 - (-2) = 5. A range that does not include 0 is widened to include it,
                    ' so values from 2 to 5 span 5.
                    Select Case TYP_GR
                        Case 0
                            MyRemark = iN1.Name & " Cum. A"
                        Case 5
                            ScalX = Max(iN1.Readings(iRead).Va.Max(), 0) - Min(iN1.Readings(iRead).Va.Min(), 0)
                            MyRemark = iN1.Name & " CHK. A"
                        Case 3
                            MyRemark = iN1.Name & " DIF. A"
                        Case 2
                            MyRemark = iN1.Name & " Inc. Dev. A"
                        Case 8
                            MyRemark = iN1.Name & " Inc. A"
                        Case 1
                            ScalX = iN1.MyZones(0).RotA_Max - iN1.MyZones(0).RotA_Min
                            MyRemark = iN1.Name & " Rot. A"
                        Case 6
                            MyRemark = iN1.Name & " Vert. A"
                            ScalX = iN1.MyZones(0).Da_Max - iN1.MyZones(0).Da_Min
                        Case 7
                            ScalX = iN1.MyZones(0).RotA_Max - iN1.MyZones(0).RotA_Min
                            MyRemark = iN1.Name & " Vector"
                    End Select

                    ' Ranges under 1 are raised to 1, and the range is then mapped onto a quarter
                    ' of Width. A range of 25 on a 400-pixel width gives 4 pixels per unit, and a
                    ' range of 0.4 gives 100.
                    ScalX = Max(ScalX, 1)
                    ScalX = Width / 4 / ScalX

                    ' The shared graph settings put the reading's zero on the tube's x pixel, run
                    ' elevation down the page at the section scale SCL, and set the vertical
                    ' extent from the reading's top to its bottom elevation.
                    With MyGraphSetting
                        .ScaleX = ScalX : .ScaleY = SCL

                        .CustomLocateZeroX = True : .CustomLocation.X = linM
                        .ReverseY = True : .Ymax = iN1.Readings(iRead).EL(0)
                        .Ymin = iN1.Readings(iRead).EL(iN1.Readings(iRead).EL.GetUpperBound(0))
                        iN1.Readings(iRead).DrawResultToGraphics(g, TYP_GR, iN1, ScalX, iN1.X_Point, Xo, ym1, _
                                            MyGraphSetting, MyGraphSetting, MyDataSeriesSet, True)
                        ' The label sits 20 pixels above the reading top and is shifted left by
                        ' 2.5 pixels per character to sit roughly centred on the tube.
                        g.DrawString(MyRemark, MyFontMedium, Brushes.Black, CSng(linM - MyRemark.Length * 2.5), ym1 - 20)
                    End With

                End If

            End If


        End Sub
        ''' <summary>
        ''' Draws a dimension line between (x1, y1) and (x2, y2), shifted sideways by MyOffset, with
        ''' a tick and two slanted strokes at each end, and writes MyText beside it. Every point is
        ''' built from the line's angle: along the line with Cos and Sin of the angle, and across it
        ''' with the angle plus a right angle. Any exception while drawing is swallowed, and the pen
        ''' is disposed afterwards.
        ''' </summary>
        Public Sub DrawDimensionBase(ByRef g As Graphics, _
                                 ByVal x1 As Double, ByVal y1 As Double, _
                                 ByVal x2 As Double, ByVal y2 As Double, _
                                 ByVal TickSize As Integer, ByVal MyOffset As Integer, _
                                 ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font)
            Dim X_P1, Y_P1, X_P2, Y_P2, X_P3, Y_P3, X_P4 As Double
            Dim Y_P4, X_P5, Y_P5, X_P6, Y_P6, X_P7, Y_P7, X_P8, Y_P8 As Double
            Dim X_P9, Y_P9, X_P10, Y_P10 As Double
            Dim myP1 As Point, myP2 As Point, myP3 As Point, myP4 As Point
            Dim myP5 As Point, myP6 As Point, myP7 As Point, myP8 As Point
            Dim myP9 As Point, myP10 As Point
            Dim Myangle As Double
            Dim Kat180 As Double
            Dim Pen1 As Pen
            Pen1 = New Pen(Color.Black)
            Pen1.Width = 1
            Pen1.Color = MyColor
            Pen1.DashStyle = Drawing2D.DashStyle.Solid

            Dim x_TXT As Double, Y_TXT As Double, x_LRT, y_LRT As Double
            Dim x_RBT, y_RBT As Double
            Try
                ' Kat180 is half a tick, and every stroke at the ends is this long.
                Kat180 = TickSize / 2
                Myangle = FindAnglefromX(x2, y2, x1, y1)
                ' P1 and P4 are the two ends moved across the line by MyOffset; with MyOffset = 0
                ' they are the given points.
                X_P1 = x1 + MyOffset * Cos(PI / 2 + Myangle)
                Y_P1 = y1 + MyOffset * Sin(PI / 2 + Myangle)
                X_P4 = x2 + MyOffset * Cos(PI / 2 + Myangle)
                Y_P4 = y2 + MyOffset * Sin(PI / 2 + Myangle)

                ' P2 and P6 lie half a tick on either side of P1 across the line, so the segment
                ' from P2 to P6 forms the end tick.
                X_P2 = X_P1 + Kat180 * Cos(PI / 2 + Myangle)
                Y_P2 = Y_P1 + Kat180 * Sin(PI / 2 + Myangle)
                X_P6 = X_P1 - Kat180 * Cos(PI / 2 + Myangle)
                Y_P6 = Y_P1 - Kat180 * Sin(PI / 2 + Myangle)

                ' P3 and P7 step half a tick from P2 and P6 along the line. At the other end P9
                ' and P10 step the opposite way, so the strokes at the two ends mirror each other.
                X_P3 = X_P2 + Kat180 * Cos(Myangle)
                Y_P3 = Y_P2 + Kat180 * Sin(Myangle)
                X_P7 = X_P6 + Kat180 * Cos(Myangle)
                Y_P7 = Y_P6 + Kat180 * Sin(Myangle)

                X_P5 = X_P4 + Kat180 * Cos(PI / 2 + Myangle)
                Y_P5 = Y_P4 + Kat180 * Sin(PI / 2 + Myangle)
                X_P8 = X_P4 - Kat180 * Cos(PI / 2 + Myangle)
                Y_P8 = Y_P4 - Kat180 * Sin(PI / 2 + Myangle)

                X_P9 = X_P5 - Kat180 * Cos(Myangle)
                Y_P9 = Y_P5 - Kat180 * Sin(Myangle)
                X_P10 = X_P8 - Kat180 * Cos(Myangle)
                Y_P10 = Y_P8 - Kat180 * Sin(Myangle)

                myP1.X = X_P1 : myP1.Y = Y_P1 : myP2.X = X_P4
                myP2.Y = Y_P4 : myP3.X = X_P2 : myP3.Y = Y_P2
                myP4.X = X_P3 : myP4.Y = Y_P3 : myP5.X = X_P6
                myP5.Y = Y_P6 : myP6.X = X_P7 : myP6.Y = Y_P7
                myP7.X = X_P5 : myP7.Y = Y_P5 : myP8.X = X_P9
                myP8.Y = Y_P9 : myP9.X = X_P8 : myP9.Y = Y_P8
                myP10.X = X_P10 : myP10.Y = Y_P10
                ' The main line is drawn first, then four strokes from each end: to both tick ends
                ' and to both stepped points.
                g.DrawLine(Pen1, myP1, myP2)
                g.DrawLine(Pen1, myP1, myP3)
                g.DrawLine(Pen1, myP1, myP5)
                g.DrawLine(Pen1, myP1, myP4)
                g.DrawLine(Pen1, myP1, myP6)
                g.DrawLine(Pen1, myP2, myP7)
                g.DrawLine(Pen1, myP2, myP9)
                g.DrawLine(Pen1, myP2, myP8)
                g.DrawLine(Pen1, myP2, myP10)
                'find text position
                Dim myOAdate As Double
                Dim Pstart As New PointF
                Dim pEnd As New PointF
                Dim MyF As Integer = MyFont.Size
                Dim txtX, txtY As Double
                ' x_TXT, Y_TXT is the line's midpoint. txtX starts as half the text width, and the
                ' vertical case below replaces it with the full width.
                txtX = 0.5 * g.MeasureString(MyText, MyFont).Width
                txtY = g.MeasureString(MyText, MyFont).Height
                x_TXT = (X_P1 + X_P4) / 2
                Y_TXT = (Y_P1 + Y_P4) / 2
                ' A vertical line puts the text to its left for MyOffset >= 0 and to its right
                ' otherwise, centred on the midpoint's height.
                If x1 = x2 And y1 <> y2 Then
                    txtX = g.MeasureString(MyText, MyFont).Width
                    If MyOffset >= 0 Then
                        x_LRT = x_TXT - txtX - TickSize / 2
                        y_LRT = Y_TXT - txtY / 2
                        x_RBT = x_TXT - TickSize / 2
                        y_RBT = Y_TXT + txtY / 2
                    Else
                        x_LRT = x_TXT + TickSize / 2
                        y_LRT = Y_TXT - txtY / 2
                        x_RBT = x_TXT + TickSize / 2 + txtX
                        y_RBT = Y_TXT + txtY / 2
                    End If
                ElseIf x2 <> x1 And y1 <> y2 Then
                    ' For a sloped line myOAdate holds the slope. The slope's sign, together with
                    ' the side P1 moved to, picks where next to the midpoint the text box goes.
                    myOAdate = (y2 - y1) / (x2 - x1)
                    If myOAdate > 0 Then
                        If X_P1 > x1 Then
                            x_LRT = x_TXT + TickSize / 2
                            y_LRT = Y_TXT - TickSize / 2 - txtY
                            x_RBT = x_LRT + txtX
                            y_RBT = y_LRT + txtY
                        ElseIf X_P1 < x1 Then
                            x_LRT = x_TXT - TickSize / 2 - txtX
                            y_LRT = Y_TXT + TickSize / 2
                            x_RBT = x_LRT + txtX
                            y_RBT = y_LRT + txtY
                        End If
                    ElseIf myOAdate < 0 Then
                        If X_P1 > x1 Then
                            x_LRT = x_TXT + TickSize / 2
                            y_LRT = Y_TXT + TickSize / 2
                            x_RBT = x_LRT + txtX
                            y_RBT = y_LRT + txtY
                        ElseIf X_P1 < x1 Then
                            x_LRT = x_TXT - TickSize - txtX
                            y_LRT = Y_TXT - TickSize / 2 - txtY
                            x_RBT = x_LRT + txtX
                            y_RBT = y_LRT + txtY
                        End If
                    End If
                End If
                ' A horizontal line puts the text one tick below the midpoint for MyOffset >= 0
                ' and above it otherwise. CrossSection.Draw uses this case with MyOffset = 0, so
                ' its label goes under the dimension.
                If y1 = y2 Then
                    If MyOffset >= 0 Then
                        x_LRT = x_TXT - txtX / 2
                        y_LRT = Y_TXT + TickSize
                        x_RBT = x_LRT + txtX
                        y_RBT = y_LRT + txtY
                    Else
                        x_LRT = x_TXT - txtX / 2
                        y_LRT = Y_TXT - TickSize - txtY
                        x_RBT = x_LRT + txtX
                        y_RBT = y_LRT + txtY
                    End If
                End If

                Pstart.X = x_LRT : Pstart.Y = y_LRT
                pEnd.X = x_RBT : pEnd.Y = y_RBT

                ' A gradient brush with the same colour at both ends paints MyText in plain
                ' MyColor.
                Dim MyBrush As New System.Drawing.Drawing2D.LinearGradientBrush(Pstart, pEnd, MyColor, MyColor)
                g.DrawString(MyText, MyFont, MyBrush, New PointF(x_LRT, y_LRT))
                MyBrush.Dispose()

                Pen1.Width = 1
                Pen1.Color = Color.Black


            Catch

            End Try
            Pen1.Dispose()


        End Sub


        ''' <summary>
        ''' Walks MyLevels from the last stage back and returns the first index whose date is on or
        ''' before DrawDate. With stages dated on the 1st of three consecutive months and DrawDate
        ''' on the 15th of the second month, the result is 1. When DrawDate precedes every stage the
        ''' loop never assigns, so the function returns the Integer default 0.
        ''' </summary>
        Public Function ReturnValidStageIndex(ByRef DrawDate As DateTime) As Integer
            Dim myOAdate As Double = DrawDate.ToOADate
            Dim myLOAdate As Double, myLindex As Integer
            For myLindex = Me.MyLevels.GetUpperBound(0) To 0 Step -1
                myLOAdate = Me.MyLevels(myLindex).MyDate.ToOADate
                If myOAdate >= myLOAdate Then
                    ReturnValidStageIndex = myLindex : Exit For
                End If
            Next
        End Function
        ''' <summary>
        ''' Returns through MyMX and MyMN the highest and lowest elevations the drawing has to fit.
        ''' These cover ground on both sides of every stage, water in stages that have it, the wall
        ''' when shown and the boring when used. For the boring only EL(0) and the last EL count, as
        ''' the top and the lowest layer top. On Error Resume Next skips a failing statement, and
        ''' the bounds gathered so far are still returned.
        ''' </summary>
        Public Sub FindMaxMinElevations(ByRef MyMX As Double, ByRef MyMN As Double)
            On Error Resume Next
            Dim mx As Double, mn As Double
            ' Stage 0 seeds both bounds so that they start from real data rather than from 0.
            mx = Max(Me.MyLevels(0).EL_Left, Me.MyLevels(0).EL_Right)
            mn = Min(Me.MyLevels(0).EL_Left, Me.MyLevels(0).EL_Right)
            If Me.HasWall Then
                mx = Max(mx, Me.WallTop)
                mn = Min(mn, Me.WallBot)
            End If

            For i As Integer = 0 To Me.MyLevels.GetUpperBound(0)
                mx = Max(mx, Max(Me.MyLevels(i).EL_Left, Me.MyLevels(i).EL_Right))
                mn = Min(mn, Min(Me.MyLevels(i).EL_Left, Me.MyLevels(i).EL_Right))
                If Me.MyLevels(i).HasWater Then
                    mx = Max(mx, Max(Me.MyLevels(i).WAT_Left, Me.MyLevels(i).WAT_Right))
                    mn = Min(mn, Min(Me.MyLevels(i).WAT_Left, Me.MyLevels(i).WAT_Right))
                End If

            Next
            If Me.UseBoring Then
                mx = Max(mx, Me.MyBoring.EL(0))
                mn = Min(mn, Me.MyBoring.EL(Me.MyBoring.EL.GetUpperBound(0)))
            End If

            MyMX = mx : MyMN = mn
        End Sub

        ''' <summary>
        ''' Adds excavation and water-level curves from the stages to a correlation graph, plotted
        ''' on a fresh second Y axis labelled with the depth unit. PlotExcavationDepth and
        ''' PlotWaterLevels choose each series: 0 none, 1 left, 2 right, 3 depth. The graph is not
        ''' touched when both are 0.
        ''' </summary>
        Public Sub Pass_Levels_ToTimeGraph(ByRef gr As correlationControl.CorrelationValuePicker, ByRef MyIN As Inclino)
            If MyIN.PlotExcavationDepth > 0 Or MyIN.PlotWaterLevels > 0 Then
                ' Existing second Y axes are cleared first so that repeated calls do not stack
                ' axes.
                gr.GraphControl.GraphPane.Y2AxisList.Clear()
                gr.GraphControl.GraphPane.AddY2Axis("Levels (" & UnitDescribeString(MySite.UnitsDepth) & ")")
                gr.GraphControl.GraphPane.Y2Axis.IsVisible = True
            End If
            If MyIN.PlotExcavationDepth > 0 Then
                Dim xDAT() As Double, y() As Double
                Me.ReturnXYdata_EXC(xDAT, y, MyIN.PlotExcavationDepth)
                ' An empty series adds no curve.
                If y Is Nothing Then

                Else
                    Dim MyRemark As String
                    Select Case MyIN.PlotExcavationDepth
                        Case 0 : MyRemark = " "
                        Case 1 : MyRemark = "Exc. left"
                        Case 2 : MyRemark = "Exc. right"
                        Case 3 : MyRemark = "Exc. depth"
                    End Select
                    Dim MYcurve1 As New ZedGraph.LineItem(MyRemark)
                    MYcurve1 = gr.GraphControl.GraphPane.AddCurve(MyRemark, xDAT, y, Color.Brown, ZedGraph.SymbolType.Plus)
                    ' The curves are attached to the second Y axis so that levels keep their own
                    ' scale beside the main data.
                    MYcurve1.IsY2Axis = True : MYcurve1.IsVisible = True
                End If
            End If
            If MyIN.PlotWaterLevels > 0 Then
                Dim xDAT() As Double, y() As Double
                Me.ReturnXYdata_Water(xDAT, y, MyIN.PlotWaterLevels)
                If y Is Nothing Then
                Else
                    Dim MyRemark As String
                    Select Case MyIN.PlotWaterLevels
                        Case 0 : MyRemark = " "
                        Case 1 : MyRemark = "Water left"
                        Case 2 : MyRemark = "Water right"
                        Case 3 : MyRemark = "Water depth"
                    End Select

                    Dim MYcurve1 As New ZedGraph.LineItem(MyRemark)
                    MYcurve1 = gr.GraphControl.GraphPane.AddCurve(MyRemark, xDAT, y, Color.Blue, ZedGraph.SymbolType.TriangleDown)
                    MYcurve1.IsY2Axis = True : MYcurve1.IsVisible = True
                End If
            End If
            If MyIN.PlotExcavationDepth > 0 Or MyIN.PlotWaterLevels > 0 Then
                gr.GraphControl.GraphPane.Y2Axis.IsVisible = True
                ' AxisChange recomputes the axis ranges so that the new curves fit.
                gr.GraphControl.GraphPane.AxisChange()
            End If
        End Sub


        ''' <summary>
        ''' Builds one point per stage: x is the stage date as an OLE Automation day number, and y
        ''' depends on MyTYPE. Type 1 gives the left ground, type 2 the right ground and type 3
        ''' their difference as a positive depth; ground at 10 left and 4 right gives 6 for type 3.
        ''' Type 0 or any other value leaves every y at 0. With no stages both arrays come back
        ''' Nothing.
        ''' </summary>
        Public Sub ReturnXYdata_EXC(ByRef xDAT() As Double, ByRef y() As Double, ByRef MyTYPE As Integer)
            Dim n As Integer, i As Integer
            xDAT = Nothing : y = Nothing
            If MyLevels Is Nothing Then Exit Sub
            n = Me.MyLevels.GetUpperBound(0)
            ReDim xDAT(n) : ReDim y(n)
            For i = 0 To n
                xDAT(i) = MyLevels(i).MyDate.ToOADate
            Next
            Select Case MyTYPE
                Case 0

                Case 1
                    For i = 0 To n
                        y(i) = Me.MyLevels(i).EL_Left
                    Next
                Case 2
                    For i = 0 To n
                        y(i) = Me.MyLevels(i).EL_Right
                    Next
                Case 3
                    For i = 0 To n
                        y(i) = Abs(Me.MyLevels(i).EL_Left - Me.MyLevels(i).EL_Right)
                    Next
            End Select

        End Sub
        ''' <summary>
        ''' Works like ReturnXYdata_EXC but only for stages with HasWater, growing both arrays one
        ''' point at a time. Both arrays stay Nothing when no stage has water, and the caller then
        ''' skips the curve. Type 3 is the depth of water below the highest ground: ground at 10 and
        ''' 4 with water at 2 and 3 gives 10 - 2 = 8.
        ''' </summary>
        Public Sub ReturnXYdata_Water(ByRef xDAT() As Double, ByRef y() As Double, ByRef MyTYPE As Integer)
            xDAT = Nothing : y = Nothing
            If MyLevels Is Nothing Then Exit Sub
            Dim myC As Integer = -1, myN As Integer = MyLevels.GetUpperBound(0), myI As Integer
            For myI = 0 To myN
                If MyLevels(myI).HasWater Then
                    myC = myC + 1
                    ReDim Preserve xDAT(myC) : ReDim Preserve y(myC)
                    xDAT(myC) = MyLevels(myI).MyDate.ToOADate

                    Select Case MyTYPE
                        Case 0

                        Case 1
                            y(myC) = MyLevels(myI).WAT_Left
                        Case 2
                            y(myC) = MyLevels(myI).WAT_Right
                        Case 3
                            y(myC) = Max(MyLevels(myI).EL_Left, MyLevels(myI).EL_Right) - Min(MyLevels(myI).WAT_Left, MyLevels(myI).WAT_Right)
                    End Select

                End If
            Next

        End Sub
        ''' <summary>
        ''' Removes section nDEL from C and renumbers the inclinometers that refer to sections. It
        ''' uses only its arguments, not the instance it runs on. Deleting the only section leaves C
        ''' as Nothing.
        ''' </summary>
        Public Sub DeleteSection(ByRef C() As CrossSection, ByRef nDEL As Integer, ByRef MyPSite As Saite)
            Dim n, i As Integer
            Dim nC As Integer
            ' Section indices are captured before any change, so the renumbering below tests each
            ' inclinometer's index as it was before the delete.
            Dim myI() As Integer = Nothing
            If MyPSite.Inclinometers Is Nothing Then
                n = -1
            Else
                n = MyPSite.Inclinometers.GetUpperBound(0)
                ReDim myI(n)
                For i = 0 To n
                    myI(i) = MyPSite.Inclinometers(i).SectionIndex
                Next
            End If
            If C.GetUpperBound(0) = 0 Then
                C = Nothing
            Else
                nC = C.GetUpperBound(0)
                If nC = nDEL Then
                    ' Deleting the last section only shrinks the array.
                    ReDim Preserve C(nC - 1)
                Else
                    ' Otherwise each later section is deep-copied one slot down into the existing
                    ' objects, and the last slot is then dropped. Deleting 1 from sections 0 to 3
                    ' copies 2 into 1 and 3 into 2.
                    For i = nDEL To nC - 1
                        C(i + 1).CopyTo(C(i))
                    Next
                    ReDim Preserve C(nC - 1)
                End If

            End If
            If n < 0 Then Exit Sub
            For i = 0 To n
                ' Inclinometers on earlier sections keep their index, and the rest move down by
                ' one. One on the deleted section itself therefore moves to the section before it.
                ' When section 0 was deleted, such an inclinometer is marked as having no section
                ' and reset to index 0.
                If myI(i) < nDEL Then Continue For
                Try
                    MyPSite.Inclinometers(i).SectionIndex -= 1
                    If MyPSite.Inclinometers(i).SectionIndex < 0 Then
                        MyPSite.Inclinometers(i).HasSection = False
                        MyPSite.Inclinometers(i).SectionIndex = 0
                    End If
                    ' PassCrossSectionIndex runs after each change; a failure for one inclinometer
                    ' is ignored and the loop goes on.
                    MyPSite.Inclinometers(i).PassCrossSectionIndex()
                Catch ex As Exception

                End Try

            Next

        End Sub

    End Class
    ''' <summary>
    ''' A support with a kind given by the Type constants (tieback, strut, raker or slab) at one
    ''' elevation and inclination. It exists from InstallDate and, when HasRemoveDate is set, until
    ''' RemoveDate.
    ''' </summary>
    Public Class SupportQuick
        Public Name As String
        Public Elevation As Double
        ''' <summary>
        ''' Inclination in degrees. Draw turns it into radians, and the sign of its cosine picks
        ''' which side of the wall the member is drawn on.
        ''' </summary>
        Public Angle As Double
        Public InstallDate As DateTime
        Public HasRemoveDate As Boolean
        Public RemoveDate As DateTime
        Public Type As Integer
        Public Const Type_Tieback As Integer = 0
        Public Const Type_Strut As Integer = 1
        Public Const Type_Raker As Integer = 2
        Public Const Type_Slab As Integer = 3

        ''' <summary>
        ''' A new support sits at elevation 0, installed today with no removal date; Type stays 0,
        ''' the tieback value.
        ''' </summary>
        Public Sub New()
            Me.Name = "New support"
            Me.Elevation = 0
            Me.InstallDate = Now().Date
            Me.HasRemoveDate = False
        End Sub
        ''' <summary>
        ''' Copies every field into S, creating S when it is Nothing.
        ''' </summary>
        Public Sub CopyTo(ByRef S As SupportQuick)
            If S Is Nothing Then S = New SupportQuick
            S.Name = Me.Name
            S.Elevation = Me.Elevation
            S.Angle = Me.Angle
            S.InstallDate = Me.InstallDate
            S.HasRemoveDate = Me.HasRemoveDate
            S.RemoveDate = Me.RemoveDate
            S.Type = Me.Type
        End Sub


        ''' <summary>
        ''' Writes one Support element. Dates are written as OLE Automation day numbers so that
        ''' ReadFromXmlNode can rebuild them with DateTime.FromOADate.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByRef iD As String)
            w.WriteStartElement("Support")
            w.WriteAttributeString("id", iD)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("Elevation", Me.Elevation)
            w.WriteElementString("Angle", Me.Angle)
            w.WriteElementString("HasRemoveDate", Me.HasRemoveDate)
            w.WriteElementString("Type", Me.Type)
            w.WriteElementString("InstallDate", Me.InstallDate.ToOADate)
            w.WriteElementString("RemoveDate", Me.RemoveDate.ToOADate)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Sets fields from child elements by name. Elements that are not present leave the current
        ''' values, so a support read into a new instance keeps the defaults from New for them.
        ''' </summary>
        Public Sub ReadFromXmlNode(ByRef B As XmlNode)
            Dim x As Double


            If B.HasChildNodes Then
                For Each myIN As XmlNode In B.ChildNodes
                    Select Case myIN.LocalName
                        Case "Name"
                            Me.Name = myIN.InnerText
                        Case "Elevation"
                            Me.Elevation = myIN.InnerText
                        Case "Angle"
                            Me.Angle = myIN.InnerText
                        Case "HasRemoveDate"
                            Me.HasRemoveDate = myIN.InnerText
                        Case "Type"
                            Me.Type = myIN.InnerText
                        Case "InstallDate"
                            x = myIN.InnerText
                            Me.InstallDate = DateTime.FromOADate(x)
                        Case "RemoveDate"
                            x = myIN.InnerText
                            Me.RemoveDate = DateTime.FromOADate(x)
                    End Select
                Next
            End If
        End Sub

        ''' <summary>
        ''' Tells whether the support exists at OA day ODT: from InstallDate on and, when
        ''' HasRemoveDate is set, before RemoveDate. A removal date earlier than the install date is
        ''' raised to it, so such a support is never active. A support installed at day 100 and
        ''' removed at 130 is active from 100 up to but not including 130; before 100 the function
        ''' returns its default False.
        ''' </summary>
        Public Function IsActive(ByRef ODT As Double) As Boolean
            Dim ODT1 As Double = Me.InstallDate.ToOADate
            Dim ODT2 As Double = Me.RemoveDate.ToOADate
            ODT2 = Max(ODT2, ODT1)
            If ODT < ODT1 Then
            Else
                IsActive = True
                If Me.HasRemoveDate Then
                    If ODT >= ODT2 Then IsActive = False
                End If
            End If
        End Function
        ''' <summary>
        ''' Draws the support as a 3-pixel line that starts on a wall face at its elevation and runs
        ''' to the section edge on the same side. CrossSection.Draw passes left edge, left wall
        ''' face, right edge and right wall face in that order. A non-negative cosine of Angle puts
        ''' the member on the left; otherwise it goes on the right.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, _
                              ByRef xL As Integer, _
                              ByRef x1 As Integer, _
                              ByRef xR As Integer, _
                              ByRef x2 As Integer, _
                              ByRef Yo As Integer, _
                              ByRef Yref As Double, ByRef SCL As Double)

            Dim yA As Integer, x0, yy As Integer
            Dim myAngle As Double = Me.Angle * Math.PI / 180
            Dim DX As Integer, xT As Integer, yT As Integer
            yy = Yo + (Yref - Me.Elevation) * SCL
            If Math.Cos(myAngle) >= 0 Then
                x0 = x1
                yT = xL
            Else
                x0 = x2
                yT = xR
            End If
            ' The far end drops by the tangent of Angle times the horizontal run, since screen y
            ' grows downward. At 15 degrees over 100 pixels the end drops about 27 pixels, and a
            ' negative angle raises it instead. Here yT carries the end x and xT the end y.
            DX = yT - x0

            xT = yy + Math.Tan(myAngle) * Abs(DX)
            Dim newP As New Pen(Color.Black, 3)
            g.DrawLine(newP, x0, yy, yT, xT)
            newP.Dispose()
        End Sub

    End Class
    ''' <summary>
    ''' The ground and water state of the section from MyDate on: ground elevations on each side of
    ''' the wall, ground-surface slopes in degrees and optional water levels.
    ''' </summary>
    Public Class StageLevel
        Public Name As String
        Public AngleLeft As Double
        Public AngleRight As Double


        Public EL_Left As Double
        Public EL_Right As Double
        Public HasWater As Boolean
        Public WAT_Left As Double
        Public WAT_Right As Double
        Public MyDate As DateTime

        Public Sub New()
            Me.Name = "New stage"
            Me.MyDate = Now().Date
        End Sub
        ''' <summary>
        ''' Puts the ground level on both sides at the inclinometer's Z_Point and takes the stage
        ''' date from the first reading, or today when there are no readings.
        ''' </summary>
        Public Sub SetFromINCL(ByVal in1 As Inclino)
            EL_Left = in1.Z_Point
            EL_Right = EL_Left
            If in1.Readings Is Nothing Then
                MyDate = Today
            Else
                MyDate = in1.Readings(0).MyDate
            End If

        End Sub
        ''' <summary>
        ''' Copies every field into L, which must already exist; the callers create it first.
        ''' </summary>
        Public Sub CopyTo(ByRef L As StageLevel)
            L.Name = Me.Name
            L.AngleLeft = Me.AngleLeft
            L.AngleRight = Me.AngleRight
            L.EL_Left = Me.EL_Left
            L.EL_Right = Me.EL_Right
            L.MyDate = Me.MyDate
            L.HasWater = Me.HasWater
            L.WAT_Left = Me.WAT_Left
            L.WAT_Right = Me.WAT_Right
        End Sub
        ''' <summary>
        ''' Writes one Stage element. The date is written as an OLE Automation day number and the
        ''' other values through implicit text conversion.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByVal iD As String)
            w.WriteStartElement("Stage")
            w.WriteAttributeString("id", iD)
            w.WriteElementString("Name", Name)
            w.WriteElementString("AngleLeft", AngleLeft)
            w.WriteElementString("AngleRight", AngleRight)
            w.WriteElementString("EL_Left", EL_Left)
            w.WriteElementString("EL_Right", EL_Right)
            w.WriteElementString("MyDate", MyDate.ToOADate)
            w.WriteElementString("HasWater", HasWater)
            w.WriteElementString("WAT_Left", WAT_Left)
            w.WriteElementString("WAT_Right", WAT_Right)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' HasWater is cleared first, so a Stage element without HasWater reads as dry. Other
        ''' fields missing from the element keep their current values.
        ''' </summary>
        Public Sub ReadFromXmlNode(ByRef B As XmlNode)
            Dim myC As XmlNodeList = B.ChildNodes
            Me.HasWater = False
            For Each myIN As XmlNode In myC
                Select Case myIN.LocalName
                    Case "Name"
                        Me.Name = myIN.InnerText
                    Case "AngleLeft"
                        Me.AngleLeft = myIN.InnerText
                    Case "AngleRight"
                        Me.AngleRight = myIN.InnerText
                    Case "EL_Left"
                        Me.EL_Left = myIN.InnerText
                    Case "EL_Right"
                        Me.EL_Right = myIN.InnerText
                    Case "MyDate"

                        Dim x As Double = myIN.InnerText : Me.MyDate = DateTime.FromOADate(x)
                    Case "HasWater"
                        Me.HasWater = myIN.InnerText
                    Case "WAT_Left"
                        Me.WAT_Left = myIN.InnerText
                    Case "WAT_Right"
                        Me.WAT_Right = myIN.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Draws the ground surface on each side of the wall, the water when present, and the
        ''' ground elevation labels. CrossSection.Draw passes left edge, left wall face, right edge
        ''' and right wall face as xL, x1, xR and x2.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, _
                        ByRef xL As Integer, _
                        ByRef x1 As Integer, _
                        ByRef xR As Integer, _
                        ByRef x2 As Integer, _
                        ByRef Yo As Integer, _
                        ByRef Yref As Double, ByRef SCL As Double)


            Dim yL As Integer, YR As Integer, yA, yB As Integer
            Dim myP As New Pen(Color.Black, 1)
            yL = Yo + (Yref - EL_Left) * SCL
            YR = Yo + (Yref - EL_Right) * SCL
            ' Each line starts at the wall face at the stage elevation and rises toward the edge
            ' by the tangent of that side's angle times the run. On the left, 100 pixels at 10
            ' degrees ends about 18 pixels higher.
            yA = -(x1 - xL) * System.Math.Tan(AngleLeft * PI / 180) + yL
            yB = -(xR - x2) * System.Math.Tan(AngleRight * PI / 180) + YR
            g.DrawLine(myP, x1, yL, xL, yA)
            g.DrawLine(myP, x2, YR, xR, yB)
            myP.Dispose()

            ' Water and labels each have their own Try, so a failure in one still leaves the
            ' ground lines drawn.
            Try
                ' The arguments here are left edge, right edge, left wall face and right wall
                ' face, drawn with alpha 150 and with elevation labels.
                If Me.HasWater Then DrawGroundWaterTable(g, xL, xR, x1, x2, Yo, Yref, SCL, True, True, 150, MyFontMedium)
            Catch ex As Exception

            End Try
            Try
                Dim mystr = "El. " & Math.Round(Me.EL_Left, 2)
                g.DrawString(mystr, MyFontMedium, Brushes.Black, xL, yL - 10)
                mystr = "El. " & Math.Round(Me.EL_Right, 2)
                ' The right label is shifted left by 4 pixels per character so that it ends near
                ' the right edge.
                g.DrawString(mystr, MyFontMedium, Brushes.Black, xR - mystr.Length * 4, YR - 10)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Draws the water line on each side, from the edge to the wall face, with a water mark in
        ''' the middle of each. When Show_Elevations is set, each level is also labelled, rounded to
        ''' one decimal with the depth unit. With ShowTransparentB, TranLevel replaces the alpha of
        ''' the colours, from 0 for clear to 255 for opaque.
        ''' </summary>
        Public Sub DrawGroundWaterTable(ByRef g As Graphics, _
                                        ByRef XL As Integer, ByRef XR As Integer, _
                                        ByRef MyX1 As Integer, ByRef MyX2 As Integer, _
                                        ByVal Yo As Integer, ByRef Yref As Double, ByRef SCL As Double, _
                                        ByRef ShowTransparentB As Boolean, _
                                        ByRef Show_Elevations As Boolean, ByRef TranLevel As Integer, _
                                        ByRef MyFontC As Font)


            Dim yA As Integer, yB As Integer, myC As New Pen(Color.DimGray), myF As New SolidBrush(Color.LightBlue)
            Dim myB As New SolidBrush(Color.Blue)
            If ShowTransparentB Then
                myC.Color = Color.FromArgb(TranLevel, myC.Color.R, myC.Color.G, myC.Color.B)
                myF.Color = Color.FromArgb(TranLevel, myF.Color.R, myF.Color.G, myF.Color.B)
            End If
            myC.Width = 1
            yA = Yo + (Yref - WAT_Left) * SCL
            yB = Yo + (Yref - WAT_Right) * SCL
            ' The pen colour is reset to blue here, so its transparency is applied again below.
            myC.Color = Color.Blue
            If ShowTransparentB Then
                myC.Color = Color.FromArgb(TranLevel, myC.Color.R, myC.Color.G, myC.Color.B)
                myF.Color = Color.FromArgb(TranLevel, myF.Color.R, myF.Color.G, myF.Color.B)
                myB.Color = Color.FromArgb(TranLevel, myB.Color.R, myB.Color.G, myB.Color.B)
            End If
            g.DrawLine(myC, XL, yA, MyX1, yA)
            ' The mark is centred between the left edge and the left wall face, and its label
            ' starts 20 pixels to the right of that point.
            Me.DrawWaterMark(g, (MyX1 + XL) / 2, yA, ShowTransparentB, TranLevel)
            If Show_Elevations Then
                Dim mystr As String = Math.Round(WAT_Left, 1) & " " & UnitDescribeString(MySite.UnitsDepth)
                g.DrawString(mystr, MyFontC, myB, (MyX1 + XL) / 2 + 20, yA - 10)
            End If
            g.DrawLine(myC, MyX2, yB, XR, yB)
            Me.DrawWaterMark(g, (MyX2 + XR) / 2, yB, ShowTransparentB, TranLevel)
            If Show_Elevations Then
                Dim mystr As String = Math.Round(WAT_Right, 1) & " " & UnitDescribeString(MySite.UnitsDepth)
                g.DrawString(mystr, MyFontC, myB, (MyX2 + XR) / 2 + 20, yB - 10)

            End If
            myC.Dispose() : myF.Dispose() : myB.Dispose()
        End Sub


        ''' <summary>
        ''' Draws a water-level symbol at (MyX, MyY): a filled triangle pointing down, with its tip
        ''' 4 pixels above the line and its 20-pixel base 14 pixels above it, plus three dashes
        ''' under the line.
        ''' </summary>
        Public Sub DrawWaterMark(ByRef g As Graphics, ByVal MyX As Integer, _
                                 ByVal MyY As Integer, ByRef ShowTransparentB As Boolean, _
                                 ByRef TranLevel As Integer)
            Dim x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer
            Dim myC As New Pen(Color.Blue), myF As New SolidBrush(Color.LightBlue)
            Dim yC As Integer, i As Integer, MyL, MySL As Integer
            MyL = 4
            Dim myP As New GraphicsPath
            If ShowTransparentB Then
                myC.Color = Color.FromArgb(TranLevel, myC.Color.R, myC.Color.G, myC.Color.B)
                myF.Color = Color.FromArgb(TranLevel, myF.Color.R, myF.Color.G, myF.Color.B)
            End If
            MySL = 20
            x1 = MyX - MySL / 2 : x2 = MyX + MySL / 2
            y1 = MyY - MySL / 2 - MyL : y2 = y1 : yC = MyY - MyL
            ' AddLine joins each new segment to the figure's last point, so the path outlines the
            ' triangle that FillPath fills.
            myP.Reset() : myP.AddLine(MyX, yC, x1, y1)
            myP.AddLine(x1, y1, x2, y1) : myP.AddLine(MyX, yC, x1, y1)
            g.FillPath(myF, myP)
            g.DrawPath(myC, myP)
            ' The dashes sit 4, 7 and 10 pixels under the line, each 6 pixels shorter than the one
            ' before: 20, 14 and 8 pixels wide.
            For i = 0 To 2
                y1 = MyY + MyL + 3 * i
                x1 = MyX - MySL / 2 + 3 * i : x2 = MyX + MySL / 2 - 3 * i
                g.DrawLine(myC, x1, y1, x2, y1)
            Next
            myC.Dispose() : myF.Dispose() : myP.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' A soil column kept as four parallel arrays with one entry per layer: EL holds each layer's
    ''' top elevation, followed by colour, hatch style name and layer name. Resize keeps the four
    ''' arrays the same length. Layers are expected from the top down, because Draw takes each layer
    ''' down to the next one's top.
    ''' </summary>
    Public Class BoringQuick
        Public Name As String
        Public EL() As Double
        Public MyColor() As Color
        Public MyHatch() As String
        Public Layer() As String

        ''' <summary>
        ''' Starts with one layer at elevation 0, coloured BlanchedAlmond; its name and hatch stay
        ''' Nothing until they are set.
        ''' </summary>
        Public Sub New()
            Me.Name = "Boring"
            Me.Resize(0)
            Me.MyColor(0) = Color.BlanchedAlmond

        End Sub
        ''' <summary>
        ''' Layers holds the upper bound and resizes the arrays. Each following LayerNo element
        ''' fills the next index, counting from 0 in document order, so Layers must come first, as
        ''' WriteToXML writes it.
        ''' </summary>
        Public Sub ReadFromXmlNode(ByRef w As XmlNode)
            Dim nL As Integer = -1, nC = -1, myI As Integer
            If Not w.HasChildNodes Then Exit Sub
            For myI = 0 To w.ChildNodes.Count - 1
                Select Case w.ChildNodes(myI).LocalName
                    Case "Name"
                        Me.Name = w.ChildNodes(myI).InnerText
                    Case "Layers"
                        nL = w.ChildNodes(myI).InnerText
                        Me.Resize(nL)
                    Case "LayerNo"
                        Dim myN As XmlNode = w.ChildNodes(myI)
                        Dim mmyC As XmlNodeList = myN.ChildNodes
                        nC = nC + 1
                        Dim myIN As XmlNode
                        For Each myIN In mmyC
                            Select Case myIN.LocalName
                                Case "Layer"
                                    Me.Layer(nC) = myIN.InnerText
                                Case "EL"
                                    Me.EL(nC) = myIN.InnerText
                                Case "MyColor"
                                    ' Colours round-trip as the 32-bit ARGB integer from
                                    ' Color.ToArgb.
                                    Dim myintC As Integer = myIN.InnerText
                                    Me.MyColor(nC) = Color.FromArgb(myintC)
                                Case "MyHatch"
                                    Me.MyHatch(nC) = myIN.InnerText
                            End Select
                        Next


                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes one Boring element with the layers' upper bound and one LayerNo element per
        ''' layer. Layer must not be Nothing, and the other three arrays must be at least as long as
        ''' Layer.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter)
            w.WriteStartElement("Boring")
            w.WriteAttributeString("id", Me.Name)
            w.WriteElementString("Name", Me.Name)
            Dim n As Integer = Layer.GetUpperBound(0)
            w.WriteElementString("Layers", n)
            Dim i As Integer
            For i = 0 To n
                w.WriteStartElement("LayerNo")
                w.WriteAttributeString("id", i)
                w.WriteElementString("Layer", Me.Layer(i))
                w.WriteElementString("EL", Me.EL(i))
                w.WriteElementString("MyColor", Me.MyColor(i).ToArgb)
                w.WriteElementString("MyHatch", Me.MyHatch(i))
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Sets all four arrays to upper bound n and keeps existing entries; growing adds empty
        ''' entries, and shrinking drops the last ones.
        ''' </summary>
        Public Sub Resize(ByRef n As Integer)
            ReDim Preserve EL(n) : ReDim Preserve MyColor(n)
            ReDim Preserve MyHatch(n) : ReDim Preserve Layer(n)
        End Sub
        ''' <summary>
        ''' Renames every layer to L followed by its index: L0, L1 and so on.
        ''' </summary>
        Public Sub PassDefaultLnames()
            If Layer Is Nothing Then Exit Sub
            For i As Integer = 0 To Layer.GetUpperBound(0)
                Layer(i) = "L" & i
            Next
        End Sub
        ''' <summary>
        ''' Draws each layer as a hatched rectangle Width1 pixels wide at Xo, from its top down to
        ''' the next layer's top. The last layer reaches down to Ybottom, but always at least 20
        ''' pixels. A layer whose bottom is not below its top is not drawn. The stored hatch name
        ''' must parse to a HatchStyle, or Enum.Parse throws.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yRef As Double, _
                        ByRef SCL As Double, ByRef Ybottom As Double, ByRef Width1 As Integer)
            Dim MySize As Integer, yA, yL As Integer, i As Integer
            Dim nL As Integer = Me.Layer.GetUpperBound(0)
            For i = 0 To nL
                yL = Yo + (yRef - EL(i)) * SCL
                If i = nL Then
                    ' If the last top is at y = 300 and Ybottom maps to y = 310, the bottom is at
                    ' 320, the 20-pixel minimum.
                    yA = Max(yL + 20, Yo + (yRef - Ybottom) * SCL)
                Else
                    yA = Yo + (yRef - EL(i + 1)) * SCL
                End If
                Dim MyStyleHatch As System.Drawing.Drawing2D.HatchStyle
                MyStyleHatch = [Enum].Parse(GetType(Drawing2D.HatchStyle), Me.MyHatch(i))
                ' The hatch lines are white over the layer colour as background.
                Dim MyBrush As New HatchBrush(MyStyleHatch, Color.White, Me.MyColor(i))
                If yA - yL > 0 Then
                    MySize = Max(yA - yL, 1)
                    g.FillRectangle(MyBrush, Xo, yL, Width1, MySize)
                    g.DrawRectangle(Pens.Black, Xo, yL, Width1, MySize)
                End If
                MyBrush.Dispose()
            Next
        End Sub
        ''' <summary>
        ''' Appends a layer named after its index and coloured yellow; its elevation is 0 and its
        ''' hatch name Nothing until set. This also works on a boring with no layers.
        ''' </summary>
        Public Sub AddLayer()
            Dim i As Integer
            If Me.Layer Is Nothing Then
                i = -1
            Else
                i = Me.Layer.GetUpperBound(0)
            End If
            i = i + 1
            Me.Resize(i)
            Me.Layer(i) = "L" & i
            Me.MyColor(i) = Color.Yellow
        End Sub
        ''' <summary>
        ''' Removes layer iL by shifting the later layers up one slot and then shrinking; deleting 1
        ''' from four layers moves 2 to 1 and 3 to 2. A boring with one layer is left unchanged, so
        ''' this method never empties it.
        ''' </summary>
        Public Sub DeleteLayer(ByRef iL As Integer)
            Dim n As Integer, i As Integer, ii As Integer
            n = Me.Layer.GetUpperBound(0)
            If n > 0 Then
                If iL < n Then
                    For i = iL To n - 1
                        ii = i + 1
                        Me.Layer(i) = Me.Layer(ii)
                        Me.EL(i) = Me.EL(ii)
                        Me.MyColor(i) = Me.MyColor(ii)
                        Me.MyHatch(i) = Me.MyHatch(ii)
                    Next
                End If
                Me.Resize(n - 1)
            End If
        End Sub
        ''' <summary>
        ''' Resets the boring to one orange layer named L0, topped at the inclinometer's Z_Point,
        ''' with the first HatchStyle name.
        ''' </summary>
        Public Sub GenerateFromInclinometer(ByRef in1 As Inclino)
            On Error Resume Next
            Me.Resize(0)
            Me.EL(0) = in1.Z_Point
            Me.Layer(0) = "L0"
            Me.MyColor(0) = Color.Orange
            Dim colorN() As String = Nothing
            GetHatchStyles(colorN)
            Me.MyHatch(0) = colorN(0)
        End Sub
        ''' <summary>
        ''' Works like GenerateFromInclinometer, with the top at the higher of the stage's two
        ''' ground elevations.
        ''' </summary>
        Public Sub GenerateFromStageLevel(ByRef in1 As StageLevel)
            On Error Resume Next
            Me.Resize(0)
            Me.EL(0) = Math.Max(in1.EL_Right, in1.EL_Left)
            Me.Layer(0) = "L0"
            Me.MyColor(0) = Color.Orange
            Dim colorN() As String = Nothing
            GetHatchStyles(colorN)
            Me.MyHatch(0) = colorN(0)
        End Sub
        ''' <summary>
        ''' Copies the layers into B2, creating B2 when it is Nothing. B2 is resized to this
        ''' boring's size first, so any extra layers it had are dropped. A zero-length EL array
        ''' leaves B2 with all four arrays set to Nothing.
        ''' </summary>
        Public Sub CopyTo(ByRef B2 As BoringQuick)
            If B2 Is Nothing Then B2 = New BoringQuick
            B2.Name = Me.Name
            Dim ai As Integer
            Dim aN As Integer = Me.EL.GetUpperBound(0)
            If aN >= 0 Then
                B2.Resize(aN)
                For ai = 0 To aN
                    B2.Layer(ai) = Me.Layer(ai)
                    B2.EL(ai) = Me.EL(ai)
                    B2.MyHatch(ai) = Me.MyHatch(ai)
                    B2.MyColor(ai) = Me.MyColor(ai)
                Next
            Else
                B2.Layer = Nothing : B2.EL = Nothing
                B2.MyHatch = Nothing : B2.MyColor = Nothing
            End If
        End Sub
    End Class
End Module
End Namespace
