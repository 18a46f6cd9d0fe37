' Helper methods for a surface line, a polyline held in the PT point array. They seed an empty
' boring from the line's first point, build a display table, find where another polyline crosses
' this one and cut the line at those crossings, and save the line to XML, JSON or a dictionary.
' The crossing search that takes ground arrays returns paired PTint and Iint lists, and
' AdjustLineForInternalIntersectionPoints needs them in that paired order. The XML writer and
' reader share element names, and the reader depends on the writer's element order, such as Points
' before PointData. Trimming and point removal edit PT in place, so any array indexed by point
' must be changed along with it.
Imports System.Text.Json
Imports System.Xml
Imports DEEPEX2014.ModMain
Imports MathNet.Numerics


Namespace DEEPEX2014
Partial Module ModBorings

    Partial Public Class SurfaceLine


        ''' <summary>
        ''' Seeds a boring only when it has no layers yet. After the layers are reset to the soil
        ''' type given by the line's Index, layer 0, layer 1 and the boring top Z take the Y of the
        ''' line's first point, and layer 1 gets the line's OCR and that soil's KoNC. A boring that
        ''' already has layers is left untouched.
        ''' </summary>
        Public Sub ResetBoringFromLine(ByRef B As MOD_BoringClass.Boring, ByRef L As SurfaceLine, ByRef Soils As List(Of MODsoils.Soil))
            ' With On Error Resume Next, any failing statement is skipped and the rest still run,
            ' such as an empty PT, fewer than two layers or an Index outside Soils. The boring can
            ' then end up partly set with no error raised.
            On Error Resume Next
            If B.MyLayers.Count = 0 Then
                B.ResetBoringLayersToSoilType1(Soils, L.Index)
                B.MyLayers(1).EL = L.PT(0).Y
                B.Z = L.PT(0).Y
                B.MyLayers(0).EL = L.PT(0).Y
                B.MyLayers(1).OCR = L.OCR
                B.MyLayers(1).Ko = Soils(L.Index).KoNC
            End If

        End Sub


        ''' <summary>
        ''' Fills S with a three-row table: row 0 holds the point number, row 1 x and row 2
        ''' elevation, and column 0 holds the headers with the project's length unit. For example,
        ''' two points give S(2,2), with point 0 in column 1 and point 1 in column 2. Values are
        ''' rounded to three decimals before being stored as text. PT must not be Nothing, since its
        ''' upper bound sizes the table.
        ''' </summary>
        Public Sub GenerateTable(ByRef S(,) As String, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim N = PT.GetUpperBound(0) + 1
            ReDim S(2, N)
            S(0, 0) = "#"
            S(1, 0) = "x (" & MyI.UnitL & ")"
            S(2, 0) = "El. (" & MyI.UnitL & ")"
            Dim i As Integer
            Dim j As Integer
            For i = 0 To PT.GetUpperBound(0)
                ' Data columns are shifted by one because column 0 holds the headers.
                j = i + 1
                S(0, j) = i
                S(1, j) = Math.Round(PT(i).X, 3)
                S(2, j) = Math.Round(PT(i).Y, 3)
            Next i
        End Sub


        ''' <summary>
        ''' Tests every segment of this line against every segment of PT2, in order of this line's
        ''' segments and then PT2's. It collects each crossing that LineSegmentsIntesect reports
        ''' through its last two arguments. A line with a single point has no segments and yields an
        ''' empty list.
        ''' </summary>
        Public Function InternalPointsIntersect(ByRef PT2() As ModMain.Dpoint) As List(Of ModMain.Dpoint)
            ''Returns a list of internal intersecting points
            ''input PT2 is internal polyline to check
            Dim PTint As New List(Of ModMain.Dpoint)
            If PT Is Nothing Then Return PTint
            If PT2 Is Nothing Then Return PTint
            Dim N = -1
            N = PT.GetUpperBound(0)
            Dim PTI As ModMain.Dpoint
            Dim i As Integer
            For i = 0 To N - 1
                For j = 0 To PT2.GetUpperBound(0) - 1
                    If LineSegmentsIntesect(PT(i), PT(i + 1), PT2(j), PT2(j + 1), PTI.X, PTI.Y) Then
                        PTint.Add(PTI)
                    End If
                Next j
            Next i
            ' After duplicates are dropped, a crossing whose X matches this line's first point to
            ' four decimals is removed from the front, and one matching the last point's X is
            ' removed from the back. Crossings at this line's own ends are therefore not returned.
            ' Only X is compared, and only the first and last entries are checked.
            If PTint.Count > 0 Then
                ListRemoveDuplicates(PTint)
                If Math.Round(PTint(0).X, 4) = Math.Round(PT(0).X, 4) Then PTint.RemoveAt(0)
            End If
            If PTint.Count > 0 Then
                Dim Z As Integer = PTint.Count - 1
                If Math.Round(PTint(Z).X, 4) = Math.Round(PT(N).X, 4) Then PTint.RemoveAt(Z)
            End If
            Return PTint
        End Function

        ''' <summary>
        ''' Runs the same search as the other overload, but the second polyline comes as X and Y
        ''' arrays of matching length. For each crossing kept, Iint receives the start index of this
        ''' line's segment that holds it. Every addition and removal changes PTint and Iint
        ''' together, so entry k of one belongs with entry k of the other.
        ''' </summary>
        Public Function InternalPointsIntersect(ByRef Xground() As Double, ByRef Yground() As Double, ByRef Iint As List(Of Integer)) As List(Of ModMain.Dpoint)
            '----------------------
            ''Returns a list of internal intersecting points
            ''input PT2 is internal polyline to check
            ''Adjusted to not miss intersection segment at ends
            Dim PTint As New List(Of ModMain.Dpoint)
            ' Iint is cleared before the early returns, so a caller never sees indices left from a
            ' previous call.
            Iint.Clear()

            If PT Is Nothing Then Return PTint
            If Xground Is Nothing Then Return PTint
            Dim N = -1
            N = PT.GetUpperBound(0)
            Dim PTI As ModMain.Dpoint
            Dim i As Integer
            For i = 0 To N - 1
                For j = 0 To Xground.GetUpperBound(0) - 1
                    Dim P1 As New Dpoint
                    Dim P2 As New Dpoint
                    P1.X = Xground(j)
                    P1.Y = Yground(j)
                    P2.X = Xground(j + 1)
                    P2.Y = Yground(j + 1)
                    If LineSegmentsIntesect(PT(i), PT(i + 1), P1, P2, PTI.X, PTI.Y) Then
                        PTint.Add(PTI)
                        Iint.Add(i)
                    End If
                Next j
            Next i

            If PTint.Count > 0 Then
                ' A crossing found twice (through a shared vertex) keeps its later entry, on the
                ' segment that starts there, and Iint drops the same entry as PTint.
                For i = PTint.Count - 1 To 1 Step -1
                    If PTint(i).X = PTint(i - 1).X And PTint(i).Y = PTint(i - 1).Y Then PTint.RemoveAt(i - 1) : Iint.RemoveAt(i - 1)
                Next i
                ' Only the first crossing is tested against the start point, and only on X.
                If Math.Round(PTint(0).X, 4) = Math.Round(PT(0).X, 4) Then
                    PTint.RemoveAt(0)
                    Iint.RemoveAt(0)
                End If
            End If
            ' Unlike the start check, every crossing equal to the last point in both X and Y is
            ' removed. The loop walks backwards so that removals don't shift entries not yet
            ' checked.
            If PTint.Count > 0 Then
                Dim Z As Integer = PTint.Count - 1
                For i = Z To 0 Step -1
                    If Math.Round(PTint(i).X, 4) = Math.Round(PT(N).X, 4) And Math.Round(PTint(i).Y, 4) = Math.Round(PT(N).Y, 4) Then
                        PTint.RemoveAt(i)
                        Iint.RemoveAt(i)
                    End If
                Next i
            End If
            Return PTint
        End Function

        ''' <summary>
        ''' Cuts this line at a crossing and keeps one side. With MySIDE = 1 the line keeps its
        ''' start and ends at the first crossing; otherwise it keeps its end and starts at the last
        ''' crossing. DXi and DYi are resized or trimmed along with PT so their indices stay matched
        ''' to points. PTint and Iint are expected in the paired form that InternalPointsIntersect
        ''' returns.
        ''' </summary>
        Public Sub AdjustLineForInternalIntersectionPoints(ByRef PTint As List(Of ModMain.Dpoint), ByRef Iint As List(Of Integer), ByRef MySIDE As Integer, ByRef DXi() As Double, ByRef DYi() As Double)
            '------
            ''Adjusts the line boring L for it to end in the correct point
            ''PTint list of intersection points in internal line polyline
            ''Iint list of corresponding internal segment start index for each intersection point
            ''MY SIDE indicates if it is an end of start surface line point
            ''DXi and DYi are internal pavement line coordinates that must be adjusted
            If Iint.Count = 0 Then Exit Sub
            ' Coordinates are compared after rounding to TL = 4 decimals, so a crossing within
            ' that rounding of a vertex counts as that vertex.
            Dim TL = 4
            Dim N, i, K As Integer
            If MySIDE = 1 Then  ''start of line point
                '---check if first point of pavement line
                If Math.Round(PTint(0).X, TL) = Math.Round(PT(Iint(0)).X, TL) And Math.Round(PTint(0).Y, TL) = Math.Round(PT(Iint(0)).Y, TL) Then
                    '-----first intersection point is a pavement point
                    ReDim Preserve PT(Iint(0)) '--keep all values up to and including point Iint(0)
                    ' The internal arrays are cut to the same length as PT, so point i still lines
                    ' up with DXi(i) and DYi(i).
                    ReDim Preserve DXi(Iint(0))
                    ReDim Preserve DYi(Iint(0))

                    '--------------------
                Else
                    ''Intersection point not a pavement layer point
                    If Iint(0) < PT.GetUpperBound(0) Then
                        ' The crossing lies inside segment Iint(0), so it replaces that segment's
                        ' end point. For example, with points 0 to 5 and Iint(0) = 2, PT is cut to
                        ' points 0 to 3 and PT(3) becomes the crossing. DXi and DYi keep their
                        ' existing values at the kept indices.
                        N = Iint(0) + 1
                        ReDim Preserve PT(N)
                        PT(N).X = PTint(0).X
                        PT(N).Y = PTint(0).Y
                        ReDim Preserve DXi(N)
                        ReDim Preserve DYi(N)
                        '-----
                    Else
                        ''It is the last point of the pavement line
                    End If

                End If
            Else   '---if second or end internal point
                '--- last point of pavement layer
                N = PTint.Count - 1
                ' This branch uses the last crossing, the one found on the segment nearest this
                ' line's end.
                If Math.Round(PTint(N).X, TL) = Math.Round(PT(Iint(N)).X, TL) And Math.Round(PTint(N).Y, TL) = Math.Round(PT(Iint(N)).Y, TL) Then
                    'Intersection point is already a pavement point
                    For i = Iint(N) - 1 To 0 Step -1
                        ' Points are removed from index Iint(N) - 1 down to 0, so each removal leaves
                        ' the lower indices still to be removed in place. PT, DXi and DYi lose the
                        ' same indices so they stay aligned.
                        RemovePoint(Me, i)
                        Array_RemoveItem(DXi, i)
                        Array_RemoveItem(DYi, i)
                    Next i
                Else
                    ''Intersection point is not a pavement layer point
                    If Iint(N) < PT.GetUpperBound(0) Then
                        ' M is the start of the segment that holds the crossing. For example,
                        ' Iint(N) = 5 gives M = 5, and PT(5) becomes the crossing. K = 4 then
                        ' removes points 4 down to 0, so the crossing becomes the first point.
                        Dim M As Integer = Iint(N)

                        PT(M).X = PTint(N).X
                        PT(M).Y = PTint(N).Y
                        K = M - 1
                        '------remove all internal points before M
                        If K >= 0 Then
                            For i = K To 0 Step -1
                                RemovePoint(Me, i)
                                Array_RemoveItem(DXi, i)
                                Array_RemoveItem(DYi, i)
                            Next i
                        End If
                        '---
                    Else
                        ''It is the last point of the pavement line
                        ''Nothing to do.... Keep as it is
                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' Writes a wrapper element named GENNAME that carries ID, with one child per line, and
        ''' each line's ID is its zero-based position in SL. A Nothing list still writes an empty
        ''' wrapper. Each child uses WriteToXML's default element name "SurfaceLine", which is the
        ''' only name ReadXMLlist accepts.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As XmlWriter, ByRef SL As List(Of SurfaceLine), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim NG = -1
            If SL IsNot Nothing Then
                For Each L In SL
                    NG = NG + 1
                    L.WriteToXML(w, NG)
                Next
            End If

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes the scalar fields as child elements, then the point count as the upper bound of
        ''' PT, which is -1 when there are no points. PointData follows only when there is at least
        ''' one point. PropertyNames needs at least three entries. Stages and PropertyN also hold
        ''' upper bounds, and IndexStages and PropertyValues repeat that bound in their ID
        ''' attribute, which ReadFromXML uses to size its arrays.
        ''' </summary>
        Public Sub WriteToXML(ByRef X As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SurfaceLine")
            X.WriteStartElement(GENNAME)
            X.WriteAttributeString("ID", ID)

            X.WriteElementString("MyName", MyName)
            X.WriteElementString("UseAllStages", UseAllStages)
            X.WriteElementString("ParametersUsed", ParametersUsed)
            X.WriteElementString("GeneralType", GeneralType)
            X.WriteElementString("OCR", OCR)
            Dim i, N As Integer
            N = -1
            If PT Is Nothing Then
            Else
                N = PT.GetUpperBound(0)
            End If
            X.WriteElementString("Points", N)
            If N >= 0 Then WriteDpointArrayToXML(X, PT, "PointData", N)

            X.WriteElementString("Index", Index)
            X.WriteElementString("PropertyNames0", PropertyNames(0))
            X.WriteElementString("PropertyNames1", PropertyNames(1))
            X.WriteElementString("PropertyNames2", PropertyNames(2))
            N = -1
            If IndexST Is Nothing Then
                X.WriteElementString("Stages", N)
            Else
                N = IndexST.GetUpperBound(0)
                X.WriteElementString("Stages", N)
                X.WriteStartElement("IndexStages")
                X.WriteAttributeString("ID", N)
                For i = 0 To N
                    X.WriteElementString("IndexST", IndexST(i))
                Next
                X.WriteEndElement()
            End If
            If Property1 Is Nothing Then
                X.WriteElementString("PropertyN", -1)
            Else
                N = Property1.GetUpperBound(0)
                X.WriteElementString("PropertyN", N)
                X.WriteStartElement("PropertyValues")
                X.WriteAttributeString("ID", N)
                ' Each stage's three property values go into one PropertyStage element keyed by
                ' the stage index. Property2 and Property3 must be at least as long as Property1.
                For i = 0 To N
                    X.WriteStartElement("PropertyStage")
                    X.WriteAttributeString("ID", i)
                    X.WriteElementString("Property1", Property1(i))
                    X.WriteElementString("Property2", Property2(i))
                    X.WriteElementString("Property3", Property3(i))
                    X.WriteEndElement()
                Next
                X.WriteEndElement()
            End If

            X.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the list's contents with one new line per child element named SurfaceLine, in
        ''' document order; other elements are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef SL As List(Of SurfaceLine))
            SL.Clear()
            For Each xc In wn
                Dim myElement As XmlNode = xc
                Select Case myElement.LocalName
                    Case "SurfaceLine"
                        Dim NewSL As SurfaceLine = New SurfaceLine
                        NewSL.ReadFromXML(myElement)
                        SL.Add(NewSL)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Reads child elements in any order, except that Points must come before PointData,
        ''' because Points sizes PT and sets the I1 value that allows the read. I1 is reused for
        ''' Points, Stages and PropertyN, so it holds only the last of these seen. PT is cleared and
        ''' PropertyNames is reset to three entries up front. IndexST and the property arrays change
        ''' only when their elements are present, so a line read twice keeps old values for the
        ''' missing ones. Text values become field types by implicit conversion.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            Dim I1 As Integer = -1
            ReDim PropertyNames(2)
            PT = Nothing
            For Each XN In XL.ChildNodes
                Dim WN As XmlNode = XN
                Select Case WN.LocalName
                    Case "MyName"
                        MyName = WN.InnerText
                    Case "UseAllStages"
                        UseAllStages = WN.InnerText
                    Case "ParametersUsed"
                        ParametersUsed = WN.InnerText
                    Case "GeneralType"
                        GeneralType = WN.InnerText
                    Case "OCR"
                        OCR = WN.InnerText
                    Case "Points"
                        I1 = WN.InnerText
                        ReDim PT(I1)
                    Case "PointData"
                        If I1 >= 0 Then ReadDpointArrayFromXML(WN, PT)
                    Case "Index"
                        Index = WN.InnerText
                    Case "PropertyNames0"
                        PropertyNames(0) = WN.InnerText
                    Case "PropertyNames1"
                        PropertyNames(1) = WN.InnerText
                    Case "PropertyNames2"
                        PropertyNames(2) = WN.InnerText
                    Case "Stages"
                        I1 = WN.InnerText
                    Case "IndexStages"
                        ' The array size comes from the ID attribute, an upper bound, not from the
                        ' Stages element. Children fill the entries in order from index 0.
                        Dim NN As Integer = WN.Attributes("ID").InnerText
                        IndexST = Nothing
                        If NN >= 0 Then

                            ReDim IndexST(NN)
                            Dim nc = -1
                            For Each xm As XmlNode In WN.ChildNodes
                                nc = nc + 1
                                IndexST(nc) = xm.InnerText
                            Next
                        End If
                    Case "PropertyN"
                        I1 = WN.InnerText
                    Case "PropertyValues"
                        Dim j As Integer
                        I1 = WN.Attributes("ID").InnerText
                        Property1 = Nothing
                        Property2 = Nothing
                        Property3 = Nothing
                        If I1 >= 0 Then

                            ReDim Property1(I1)
                            ReDim Property2(I1)
                            ReDim Property3(I1)

                            For Each xm In WN.ChildNodes
                                Dim YN As XmlNode = xm
                                Select Case YN.LocalName
                                    Case "PropertyStage"
                                        ' Each PropertyStage's ID attribute picks the slot, so
                                        ' stages may appear in any order, and a missing stage
                                        ' leaves its slot at the default value.
                                        j = YN.Attributes("ID").InnerText
                                        For Each xv In YN.ChildNodes
                                            Dim K As XmlNode = xv
                                            Select Case K.LocalName
                                                Case "Property1"
                                                    Property1(j) = K.InnerText
                                                Case "Property2"
                                                    Property2(j) = K.InnerText
                                                Case "Property3"
                                                    Property3(j) = K.InnerText
                                            End Select
                                        Next
                                End Select
                            Next
                        End If
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes one point as a Dpoint element with the given ID and with X and Y child elements.
        ''' </summary>
        Public Sub DpointToXML(ByRef X As Xml.XmlWriter, ByRef D As Dpoint, ByRef iD As String)
            X.WriteStartElement("Dpoint")
            X.WriteAttributeString("ID", iD)
            X.WriteElementString("X", D.X)
            X.WriteElementString("Y", D.Y)
            X.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Rebuilds PT from the list, creating each point from its X and Y, so later changes to the
        ''' list's length do not alter PT. An empty list leaves PT as Nothing rather than an empty
        ''' array.
        ''' </summary>
        Public Sub ResetFromPointList(ByRef P As List(Of Dpoint))
            PT = Nothing
            If P.Count = 0 Then Exit Sub
            Dim N As Integer = P.Count - 1
            ReDim PT(N)
            For i = 0 To N
                PT(i) = New Dpoint With {
                .X = P(i).X,
                .Y = P(i).Y
                }
            Next
        End Sub

        ''' <summary>
        ''' Removes each point that exactly equals its predecessor in both X and Y and returns how
        ''' many were removed; Nothing or a single point returns 0. Walking from the end means a
        ''' removal only shifts indices already checked. For example, (0,0), (1,1), (1,1), (1,1)
        ''' removes index 3 and then index 2, returns 2 and leaves two points. Points that are equal
        ''' only after rounding are kept.
        ''' </summary>
        Public Function RemoveConsecutiveIdenticalPoints() As Integer
            If PT Is Nothing Then
                Return 0
            ElseIf PT.GetUpperBound(0) = 0 Then
                Return 0
            End If
            Dim N = PT.GetUpperBound(0)
            Dim BR As Integer = 0

            For i = N To 1 Step -1
                If PT(i).X = PT(i - 1).X Then
                    If PT(i).Y = PT(i - 1).Y Then
                        RemovePoint(Me, i)
                        BR += 1
                    End If
                End If

            Next
            Return BR
        End Function

        ''' <summary>
        ''' Runs the removal on every line that is not Nothing and returns the total removed. A
        ''' Nothing or empty list returns 0.
        ''' </summary>
        Public Shared Function RemoveConsecutiveIdenticalPointsFromArray(ByRef L As List(Of SurfaceLine)) As Integer
            If L Is Nothing OrElse L.Count = 0 Then Return 0
            Dim BR As Integer = 0
            For i = 0 To L.Count - 1
                If L(i) IsNot Nothing Then

                    BR += L(i).RemoveConsecutiveIdenticalPoints
                End If

            Next
            Return BR

        End Function

        ''' <summary>
        ''' Builds a dictionary of the line's fields and turns it into indented JSON with
        ''' Newtonsoft.Json. The stageIndices, properties and points keys appear only when their
        ''' source is present, so readers must handle missing keys. Each non-empty property name
        ''' maps to its whole stage array, with names 0 to 2 taking Property1 to Property3. Two
        ''' equal names would make Add throw.
        ''' </summary>
        Public Function ToJSON() As String
            Dim data As New Dictionary(Of String, Object)
            data.Add("name", MyName)
            data.Add("index", Index)
            data.Add("useAllStages", UseAllStages)
            data.Add("generalType", GeneralType)
            data.Add("ocr", OCR)
            If IndexST IsNot Nothing AndAlso IndexST.Length > 0 Then

                Dim sLines As List(Of Integer) = New List(Of Integer)
                For Each l As Integer In IndexST
                    sLines.Add(l)
                Next

                data.Add("stageIndices", sLines)
            End If
            data.Add("parametersUsed", ParametersUsed)
            If PropertyNames IsNot Nothing Then

                Dim props As New Dictionary(Of String, Object)
                For i = 0 To PropertyNames.GetUpperBound(0)
                    If Not String.IsNullOrEmpty(PropertyNames(i)) Then
                        Select Case i
                            Case 0
                                props.Add(PropertyNames(i), Property1)
                                Exit Select
                            Case 1
                                props.Add(PropertyNames(i), Property2)
                                Exit Select
                            Case 2
                                props.Add(PropertyNames(i), Property3)
                                Exit Select
                        End Select
                    End If
                Next
                data.Add("properties", props)
            End If
            ' Points are written in PT order as a list of objects with x and y keys.
            If PT IsNot Nothing AndAlso PT.Length > 0 Then

                Dim ptData As List(Of Dictionary(Of String, Double)) = New List(Of Dictionary(Of String, Double))
                For Each p As Dpoint In PT
                    ptData.Add(New Dictionary(Of String, Double) From {
                     {"x", p.X},
                     {"y", p.Y}
                     })
                Next

                data.Add("points", ptData)
            End If
            Dim jsonString = Newtonsoft.Json.JsonConvert.SerializeObject(data, Newtonsoft.Json.Formatting.Indented)
            Return jsonString
        End Function

        ''' <summary>
        ''' Produces the same content as ToJSON but does not serialize it. With OnlyPoints set, it
        ''' holds just the name and, when there are points, the points list. The property entries
        ''' hold the line's own arrays, so later changes to those arrays show through the
        ''' dictionary.
        ''' </summary>
        Public Function ToDictionary(Optional OnlyPoints As Boolean = False) As Dictionary(Of String, Object)
            Dim data As New Dictionary(Of String, Object)
            data.Add("name", MyName)
            If OnlyPoints Then
                If PT IsNot Nothing AndAlso PT.Length > 0 Then

                    Dim ptData As List(Of Dictionary(Of String, Double)) = New List(Of Dictionary(Of String, Double))
                    For Each p As Dpoint In PT
                        ptData.Add(New Dictionary(Of String, Double) From {
                         {"x", p.X},
                         {"y", p.Y}
                         })
                    Next

                    data.Add("points", ptData)
                End If
                Return data
            Else
                data.Add("index", Index)
                data.Add("useAllStages", UseAllStages)
                data.Add("generalType", GeneralType)
                data.Add("ocr", OCR)
                If IndexST IsNot Nothing AndAlso IndexST.Length > 0 Then

                    Dim sLines As List(Of Integer) = New List(Of Integer)
                    For Each l As Integer In IndexST
                        sLines.Add(l)
                    Next

                    data.Add("stageIndices", sLines)
                End If
                data.Add("parametersUsed", ParametersUsed)
                If PropertyNames IsNot Nothing Then

                    Dim props As New Dictionary(Of String, Object)
                    For i = 0 To PropertyNames.GetUpperBound(0)
                        If Not String.IsNullOrEmpty(PropertyNames(i)) Then
                            Select Case i
                                Case 0
                                    props.Add(PropertyNames(i), Property1)
                                    Exit Select
                                Case 1
                                    props.Add(PropertyNames(i), Property2)
                                    Exit Select
                                Case 2
                                    props.Add(PropertyNames(i), Property3)
                                    Exit Select
                            End Select
                        End If
                    Next
                    data.Add("properties", props)
                End If
                If PT IsNot Nothing AndAlso PT.Length > 0 Then

                    Dim ptData As List(Of Dictionary(Of String, Double)) = New List(Of Dictionary(Of String, Double))
                    For Each p As Dpoint In PT
                        ptData.Add(New Dictionary(Of String, Double) From {
                         {"x", p.X},
                         {"y", p.Y}
                         })
                    Next

                    data.Add("points", ptData)
                End If
                Return data

            End If

        End Function

    End Class

    Partial Public Class ImportDXFslope

    End Class

End Module
End Namespace
