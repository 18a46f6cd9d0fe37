' Defines user-entered graph series and the code that draws, copies and saves them. Each series is
' a set of values against elevations, tied to one design section and wall. A drawing pass calls
' DrawSelectedType with the full array. Each active series then checks its section, wall, stage
' range and the requested graph kind before passing its points and draw settings to the shared
' array-graph routine. Projects save the array either as delimited text, wrapped between start and
' end marker lines by the module functions, or as XML, and each writer and reader pair must walk
' the fields in the same order.
Namespace DEEPEX2014
Module MOD_CustomGraphs
    Public EnableCustomUserGraphs As Boolean = false
    ''' <summary>
    ''' One user-entered series: MyVAL(i) is plotted at elevation MyZ(i), so the constructor, Copy
    ''' and FromString always size the two arrays together.
    ''' </summary>
    Public Class CustomGraph
        Public Name As String
        Public Type As Integer ' -1=None 0= deflection; 1= section and deflection
        Public IsActive As Boolean
        Public DSindex As Integer
        Public ShowOnLinked As Boolean
        Public WallIndex As Integer
        ''' <summary>
        ''' When ActivateAllStages is False, the series shows only for stages Stage1 through Stage2
        ''' inclusive.
        ''' </summary>
        Public ActivateAllStages As Boolean
        Public Stage1 As Integer
        Public Stage2 As Integer
        Public LocateAtX As Boolean
        Public CustomX As Double
        Public MyVAL() As Double
        Public MyZ() As Double
        Public MyDrawSettings As MODgraphs.DataSeriesSettings
        Public MyDate As DateTime
        ''' <summary>
        ''' Builds a two-point default series spanning the wall of stage Windex: from its Top down
        ''' by its length L, with both values zero as ReDim leaves them. For example, Top 0 and L 12
        ''' give MyZ = {0, -12}. DS must have a Staging entry at Windex, and the series is still
        ''' bound to section 0 and wall 0 whatever the arguments are.
        ''' </summary>
        Public Sub New(ByRef Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Name = "Measured deflection"
            Type = 0
            DSindex = 0
            WallIndex = 0
            IsActive = True
            ActivateAllStages = True
            ShowOnLinked = false
            Stage1 = 0
            Stage2 = 0
            LocateAtX = false
            ReDim MyVAL(1)
            ReDim MyZ(1)
            MyZ(0) = DS.Staging(Windex).MyWall.Top
            MyZ(1) = MyZ(0) - DS.Staging(Windex).MyWall.L
            MODgraphs.DefaultSingleDataSeriesSettings(MyDrawSettings, Color.DarkBlue)
            MyDrawSettings.Title = "Measured displacement"
            MyDrawSettings.ShortTitle = "dx " & Today.Date.ToString()
            MyDrawSettings.MarkStyle = MODgraphs.MarkStyleType.BOWTIEsmall
            MyDrawSettings.ForeColor = Color.DarkBlue
            MyDrawSettings.MyPen.Color = Color.DarkBlue
            MyDrawSettings.MyFillBrush = New SolidBrush(Color.Yellow)
            MyDrawSettings.ShowArrows = false
            MyDrawSettings.ArrowsPointOut = True
            MyDrawSettings.FillSeries = false
            MyDrawSettings.CustomType = MODgraphs.SpecialCustom.NONE
            MyDate = Today
        End Sub
        ''' <summary>
        ''' Leaves every field at its default (arrays and draw settings unset); ReadXMLarray uses it
        ''' and relies on ReadXML to fill the fields.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Draws every active graph of MyGRS, not this instance, through the filtering Draw
        ''' overload. Any exception, including one from a Nothing array, ends the loop and is
        ''' discarded, so graphs after the failing one are not drawn in this pass.
        ''' </summary>
        Public Sub DrawSelectedType(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLdraw As Double, ByVal Xplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Show_MinMaxB As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font, ByRef MyGRS() As CustomGraph, ByRef MyN As Integer, ByRef myDSindex As Integer, ByRef Windex As Integer, ByRef TempType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            Try
                Dim imax As Integer
                imax = MyGRS.GetUpperBound(0)
                For i As Integer = 0 To imax
                    If MyGRS(i).IsActive Then
                        MyGRS(i).Draw(g, MyG, SCLdraw, Xplot, Xo, Yo, Show_MinMaxB, MyGS, iRound, MyFont, MyN, myDSindex, Windex, TempType, MyI)
                    End If
                Next
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Plots this series unconditionally with scale factor 1.0. Types 0 and 1 get a blank unit
        ''' label; any other type uses the project's UnitD text.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLdraw As Double, ByVal Xplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Show_MinMaxB As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim UnitTxt As String = " "
            Select Case Type
                Case Is = 0
                Case Is = 1
                Case Else
                    UnitTxt = MyI.UnitD
            End Select
            MODgraphs.Draw_NewSingleArrayGraph(g, MyVAL, MyZ, 1.0, MyG, MyDrawSettings, SCLdraw, Xplot, Xo, Yo, Show_MinMaxB, UnitTxt, MyDrawSettings.CustomType, MyDrawSettings.MyFillBrush, False, MyGS, iRound, MyFont)
        End Sub

        ''' <summary>
        ''' Filtering overload: draws only when the series belongs to section myDSindex and wall
        ''' Windex and, unless ActivateAllStages is set, when stage MyN lies in Stage1..Stage2.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLdraw As Double, ByVal Xplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Show_MinMaxB As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font, ByRef MyN As Integer, ByRef myDSindex As Integer, ByRef Windex As Integer, ByRef TempType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim UnitTxt As String = " "
            If Not (DSindex = myDSindex) Then
                Exit Sub
            End If
            If Not (WallIndex = Windex) Then
                Exit Sub
            End If
            If Not ActivateAllStages Then
                ' Inclusive range: with Stage1 = 2 and Stage2 = 4, stages 2, 3 and 4 draw and
                ' stage 5 returns here.
                If MyN < Stage1 Or MyN > Stage2 Then
                    Exit Sub
                End If
            End If
            Dim OK As Boolean
            ' Only TempType 0 can draw, and only for series of Type 0 or 1; TempType 1 or any
            ' other value leaves OK False. As a result, the unit label chosen by the other
            ' overload is always blank on this path.
            Select Case TempType
                Case Is = 0
                    If Type = 0 Or Type = 1 Then
                        OK = True
                    End If
                Case Is = 1

            End Select
            If OK Then
                Draw(g, MyG, SCLdraw, Xplot, Xo, Yo, Show_MinMaxB, MyGS, iRound, MyFont, MyI)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds g2 as an element-wise copy of g1, or sets it to Nothing when g1 is Nothing.
        ''' Each slot first gets a default graph from design section 0, so P3 needs at least one
        ''' design section with a wall at stage 0, even though every field is then overwritten.
        ''' </summary>
        Public Sub Copy(ByRef g1() As CustomGraph, ByRef g2() As CustomGraph, ByRef P3 As Project3D_Deep)
            If g1 Is Nothing Then
                g2 = Nothing
                Exit Sub
            End If
            Dim imax As Integer
            imax = g1.GetUpperBound(0)
            ReDim g2(imax)
            For i As Integer = 0 To imax
                g2(i) = New CustomGraph(0, P3.DesignSections(0))
                Copy(g1(i), g2(i), P3)
            Next i
        End Sub


        ''' <summary>
        ''' Copies every field of g1 onto g2, creating g2 when it is Nothing. The points get new
        ''' arrays sized by g1.MyVAL, so g1.MyZ must be at least as long; MyDrawSettings is
        ''' assigned, not rebuilt.
        ''' </summary>
        Public Sub Copy(ByRef g1 As CustomGraph, ByRef g2 As CustomGraph, ByRef p3 As Project3D_Deep)
            If g2 Is Nothing Then
                g2 = New CustomGraph(0, p3.DesignSections(0))
            End If
            g2.Name = g1.Name
            g2.Type = g1.Type
            g2.IsActive = g1.IsActive
            g2.DSindex = g1.DSindex
            g2.ShowOnLinked = g1.ShowOnLinked
            g2.WallIndex = g1.WallIndex
            g2.ActivateAllStages = g1.ActivateAllStages
            g2.Stage1 = g1.Stage1
            g2.Stage2 = g1.Stage2
            g2.LocateAtX = g1.LocateAtX
            g2.CustomX = g1.CustomX
            ' A missing value array clears both arrays, keeping them paired.
            If g1.MyVAL Is Nothing Then
                g2.MyVAL = Nothing
                g2.MyZ = Nothing
            Else
                Dim imax As Integer
                imax = g1.MyVAL.GetUpperBound(0)
                ReDim g2.MyVAL(imax)
                ReDim g2.MyZ(imax)
                For i As Integer = 0 To imax
                    g2.MyVAL(i) = g1.MyVAL(i)
                    g2.MyZ(i) = g1.MyZ(i)
                Next i
            End If
            g2.MyDrawSettings = g1.MyDrawSettings
            g2.MyDate = g1.MyDate
        End Sub

        ''' <summary>
        ''' Writes one graph as delimited text in the exact order FromString reads it: the name
        ''' line; a line of nine D-separated fields ending with CustomX; the date as an OLE
        ''' Automation number; the point upper bound (-1 for none); one line per point as Z then
        ''' value; then the draw settings text. MyVER is not consulted.
        ''' </summary>
        Public Shadows Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            ' A blank name is replaced on the object itself with a space, so the name line is
            ' never empty.
            If Name = "" Then
                Name = " "
            End If
            ToString += Name & vbCrLf
            ToString += Type & D & IsActive & D & DSindex & D & ShowOnLinked & D
            ToString += WallIndex & D & ActivateAllStages & D & Stage1 & D & Stage2 & D
            ToString += LocateAtX & D & CustomX & vbCrLf
            ToString += MyDate.ToOADate() & vbCrLf
            ' The point count follows MyZ, so MyVAL must be at least as long.
            If MyZ Is Nothing Then
                ToString += "-1" & vbCrLf
            Else
                Dim imax As Integer
                imax = MyZ.GetUpperBound(0)
                ToString += imax & vbCrLf
                For i As Integer = 0 To imax
                    ToString += MyZ(i) & D & MyVAL(i) & vbCrLf
                Next i
            End If

            ToString &= MODgraphs.DataSerriesSettingsToString(MyDrawSettings)
        End Function

        ''' <summary>
        ''' Reads the layout written by ToString, advancing n1 through e with each call. The pieces
        ''' are converted to the field types implicitly, so a field out of order either fails
        ''' conversion or lands in the wrong member.
        ''' </summary>
        Public Shadows Sub FromString(ByRef e As String, ByRef n1 As Integer, ByRef MyVER As Double, ByRef DIVchar As String)
            Name = GetTextToCharNew(e, n1, vbCrLf)
            Type = GetTextToCharNew(e, n1, DIVchar)
            IsActive = GetTextToCharNew(e, n1, DIVchar)
            DSindex = GetTextToCharNew(e, n1, DIVchar)
            ShowOnLinked = GetTextToCharNew(e, n1, DIVchar)
            WallIndex = GetTextToCharNew(e, n1, DIVchar)
            ActivateAllStages = GetTextToCharNew(e, n1, DIVchar)
            Stage1 = GetTextToCharNew(e, n1, DIVchar)
            Stage2 = GetTextToCharNew(e, n1, DIVchar)
            LocateAtX = GetTextToCharNew(e, n1, DIVchar)
            CustomX = GetTextToCharNew(e, n1, vbCrLf)
            Dim MyD As Double
            ' The date is stored as its OLE Automation number, where the fraction is the time of
            ' day, so 0.5 past a whole number is noon.
            MyD = GetTextToCharNew(e, n1, vbCrLf)
            MyDate = DateTime.FromOADate(MyD)
            Dim imax As Integer
            imax = GetTextToCharNew(e, n1, vbCrLf)
            ' -1 marks a series with no points and leaves both arrays Nothing.
            If imax < 0 Then
                MyVAL = Nothing
                MyZ = Nothing
            Else
                ReDim MyVAL(imax)
                ReDim MyZ(imax)
                For i As Integer = 0 To imax
                    MyZ(i) = GetTextToCharNew(e, n1, DIVchar)
                    MyVAL(i) = GetTextToCharNew(e, n1, vbCrLf)
                Next i
            End If
            MODgraphs.DataSerriesSettingsFromString(e, MyDrawSettings, DIVchar, n1)
        End Sub

        ''' <summary>
        ''' Writes the array as a GENNAME element tagged ID="array". It holds a Number child with
        ''' the upper bound (-1 when c is Nothing), followed by one CustomGraph element per item
        ''' whose ID is its index.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef c() As CustomGraph)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "array")
            Dim imax As Integer = -1

            If Not c Is Nothing Then
                imax = c.GetUpperBound(0)
            End If
            wn.WriteElementString("Number", imax)
            If imax >= 0 Then
                For i = 0 To imax
                    c(i).WriteToXML(wn, "CustomGraph", i)
                Next i
            End If
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Rebuilds c from the children of such an element. The Number child must come before the
        ''' CustomGraph children, as WriteXMLarray writes them, because it sizes c. Each CustomGraph
        ''' child then fills the next slot from a blank graph, so with Number 2 the third child goes
        ''' to c(2).
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As System.Xml.XmlNodeList, ByRef c() As CustomGraph)
            c = Nothing
            Dim i As Integer = -1
            For Each node As System.Xml.XmlNode In wn
                Select Case node.LocalName
                    Case Is = "Number"
                        Dim mao As Integer = node.InnerText
                        If mao >= 0 Then
                            ReDim c(mao)
                        End If
                    Case Is = "CustomGraph"
                        i += 1
                        c(i) = New CustomGraph()
                        c(i).ReadXML(node.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes each field as a child element named after it, the date as an OLE Automation
        ''' number, and the two arrays and the draw settings through their shared helpers.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Type", Type)
            wn.WriteElementString("IsActive", IsActive)
            wn.WriteElementString("DSindex", DSindex)
            wn.WriteElementString("ShowOnLinked", ShowOnLinked)
            wn.WriteElementString("WallIndex", WallIndex)
            wn.WriteElementString("ActivateAllStages", ActivateAllStages)
            wn.WriteElementString("Stage1", Stage1)
            wn.WriteElementString("Stage2", Stage2)
            wn.WriteElementString("LocateAtX", LocateAtX)
            wn.WriteElementString("CustomX", CustomX)
            wn.WriteElementString("MyDate", MyDate.ToOADate())
            MOD_XML.WriteDoubleArrayToXM(wn, "MyVAL", MyVAL, "array")
            MOD_XML.WriteDoubleArrayToXM(wn, "MyZ", MyZ, "array")
            MODgraphs.DataSerriesSettingsToXML(wn, MyDrawSettings, "DS", "MyDrawSettings")
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches children by name, so their order does not matter; unlisted names are ignored,
        ''' and fields with no element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            Dim a As Double
            For Each node As System.Xml.XmlNode In wn
                Select Case node.LocalName

                    Case Is = "Name"
                        Name = node.InnerText
                    Case Is = "Type"
                        Type = node.InnerText
                    Case Is = "IsActive"
                        IsActive = node.InnerText
                    Case Is = "DSindex"
                        DSindex = node.InnerText
                    Case Is = "ShowOnLinked"
                        ShowOnLinked = node.InnerText
                    Case Is = "WallIndex"
                        WallIndex = node.InnerText
                    Case Is = "ActivateAllStages"
                        ActivateAllStages = node.InnerText
                    Case Is = "Stage1"
                        Stage1 = node.InnerText
                    Case Is = "Stage2"
                        Stage2 = node.InnerText
                    Case Is = "LocateAtX"
                        LocateAtX = node.InnerText
                    Case Is = "CustomX"
                        CustomX = node.InnerText
                    Case Is = "MyVAL"
                        MOD_XML.ReadDoubleArrayFromXML(node, MyVAL)
                    Case Is = "MyZ"
                        MOD_XML.ReadDoubleArrayFromXML(node, MyZ)
                    Case Is = "MyDate"
                        a = node.InnerText
                        MyDate = DateTime.FromOADate(a)
                    Case Is = "MyDrawSettings"
                        MODgraphs.DataSerriesSettingsFromXML(node.ChildNodes, MyDrawSettings)
                End Select
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Module-wide array; the functions below take the array as a parameter rather than reading
    ''' this field.
    ''' </summary>
    Public CustomUserGraphs() As CustomGraph
    ''' <summary>
    ''' Wraps the text of every graph between START and END marker lines, with the upper bound (or
    ''' -1) on the line after START. Project versions below 9.054 get no block at all.
    ''' </summary>
    Public Function UserCustomGraphsToString(ByRef MyG() As CustomGraph, ByRef D As String, ByRef MyVER As Double) As String
        If MyVER < 9.054 Then
            Exit Function
        End If
        UserCustomGraphsToString += "* START USER CUSTOM DEFINED GRAPHS" & vbCrLf
        If MyG Is Nothing Then
            UserCustomGraphsToString += "-1" & vbCrLf
        Else
            Dim imax As Integer = MyG.GetUpperBound(0)
            UserCustomGraphsToString += imax & vbCrLf
            Dim s As String
            For i As Integer = 0 To imax
                s = MyG(i).ToString(D, MyVER)
                UserCustomGraphsToString += s
            Next i
        End If
        UserCustomGraphsToString += "* END USER CUSTOM DEFINED GRAPHS" & vbCrLf
    End Function

    ''' <summary>
    ''' Reads the block written by UserCustomGraphsToString, discarding the start and end marker
    ''' lines but consuming them so n1 ends after the block. For versions up to 9.053 nothing is
    ''' read and MyG becomes Nothing.
    ''' </summary>
    Public Sub UserCustomGraphsFromString(ByRef e As String, ByRef D As String, ByRef n1 As Integer, ByRef MyVER As Double, ByRef MyG() As CustomGraph, ByRef P3 As Project3D_Deep)
        If MyVER <= 9.053 Then
            MyG = Nothing
            Exit Sub
        End If
        Dim s As String
        s = GetTextToCharNew(e, n1, vbCrLf)
        Dim imax As Integer
        Dim i As Integer
        imax = GetTextToCharNew(e, n1, vbCrLf)
        If imax < 0 Then
            MyG = Nothing
            ' Even an empty set is followed by the END marker, which must still be consumed.
            s = GetTextToCharNew(e, n1, vbCrLf)
            Exit Sub
        End If
        ReDim MyG(imax)
        For i = 0 To imax
            ' Each slot starts as a default graph from design section 0, so P3 must have one;
            ' FromString then overwrites its fields.
            MyG(i) = New CustomGraph(0, P3.DesignSections(0))
            MyG(i).FromString(e, n1, MyVER, D)
        Next i
        s = GetTextToCharNew(e, n1, vbCrLf)
    End Sub
End Module
End Namespace
