' Holds standard penetration test logs and the settings used to turn blow counts into soil
' properties and bearing pressures. Each SPT_Record keeps a depth-ordered array of SPT_Point
' values. Nearest-point lookups at a given depth feed the friction, undrained strength, stiffness,
' OCR and bearing-pressure estimators, and the graph routines plot the same array against
' elevation. Records persist both as XML and as a delimited text block read through a shared
' character cursor, and they can also be imported from tab-separated files. SPT_Bearing_Analysis
' carries the per-soil-type factors and optional caps that GetLowBearingPressure applies to each
' sampled blow count.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_SPT
    ''' <summary>
    ''' Shared bearing-factor settings. The field is declared without an instance, so it stays
    ''' Nothing until something assigns a new SPT_Bearing_Analysis built from the project
    ''' information.
    ''' </summary>
    Public SPT_Analysis_Settings As SPT_Bearing_Analysis


    Public Show_SPT As Boolean = True
    ''' <summary>
    ''' One reading in a log. The lookups treat the first entry as the shallowest and the last as
    ''' the deepest, so a record's points are expected in ascending Z. SPT is the blow count used by
    ''' the calculations and graphs, and RQD feeds the RQD lookup and graph.
    ''' </summary>
    Public Structure SPT_Point
        Public Z As Double
        Public SPT As Integer
        ''' <summary>
        ''' SPT0 to SPT3 are copied and saved to XML but take part in no calculation here. Reading
        ''' XML presets them to -1, so a missing value stays distinct from zero. The text format
        ''' does not carry them, which leaves them at 0.
        ''' </summary>
        Public SPT0 As Integer
        Public SPT1 As Integer
        Public SPT2 As Integer
        Public SPT3 As Integer
        Public RQD As Double
    End Structure
    ''' <summary>
    ''' Bearing-pressure factors. The three Lamda_ arrays and the two Qmax arrays are indexed by a
    ''' soil's SoilType code, so six entries cover codes 0 to 5. GetLowBearingPressure multiplies
    ''' the blow count by Lamda_Ave of the soil type and by the scalar Lamda, then caps the result
    ''' with Qmax when UseQmax is set for that type.
    ''' </summary>
    Public Class SPT_Bearing_Analysis
        Public Lamda As Double = 0.13
        Public Lamda_Ave(5) As Double
        Public Lamda_Low(5) As Double
        Public Lamda_High(5) As Double

        ''' <summary>
        ''' Per-soil-type cap switch and cap value. They start as False and 0, so no cap applies
        ''' until one is switched on. Qmax is compared directly with the computed q and is rescaled
        ''' by the same U.S factor as Lamda in ModifyUnits.
        ''' </summary>
        Public UseQmax(5) As Boolean
        Public Qmax(5) As Double
        ''' <summary>
        ''' Lamda starts at 0.13. Unit system 2 uses 6.2, and higher unit systems take 6.2 rescaled
        ''' by the ratio of the S factors of UnitConvert(1) and UnitConvert(UnitSystem - 1). The
        ''' low, average and high tables are fixed per soil-type index and do not depend on the unit
        ''' system.
        ''' </summary>
        Public Sub New(ByRef MyI As MODprojectInfo.ProjectInformation)
            Lamda = 0.13
            If MyI.UnitSystem = 2 Then Lamda = 6.2
            If MyI.UnitSystem > 2 Then Lamda = 6.2 * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
            Dim I As Integer = 0
            Lamda_Ave(I) = 12 : Lamda_Low(I) = 9 : Lamda_High(I) = 14
            I = 1
            Lamda_Ave(I) = 10 : Lamda_Low(I) = 8 : Lamda_High(I) = 13
            I = 2
            Lamda_Ave(I) = 12 : Lamda_Low(I) = 9 : Lamda_High(I) = 14
            I = 3
            Lamda_Ave(I) = 12 : Lamda_Low(I) = 9 : Lamda_High(I) = 14
            I = 4
            Lamda_Ave(I) = 13 : Lamda_Low(I) = 10 : Lamda_High(I) = 15
            I = 5
            Lamda_Ave(I) = 13 : Lamda_Low(I) = 10 : Lamda_High(I) = 15
        End Sub
        ''' <summary>
        ''' Rescales Lamda and every Qmax entry by U.S. The Lamda_ tables are not scaled, so only
        ''' Lamda carries the unit change into q = Lamda_Ave * N * Lamda. The factor multiplies the
        ''' current values, so calling this twice with the same conversion compounds it.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion)
            Lamda *= U.S
            If Qmax Is Nothing Then Exit Sub
            If Qmax.GetUpperBound(0) < 0 Then Exit Sub
            For I As Integer = 0 To Qmax.GetUpperBound(0)
                Qmax(I) *= U.S
            Next
        End Sub

        ''' <summary>
        ''' Writes one element per value, with the array index appended to the name: index 3 gives
        ''' Lamda_Ave3, Lamda_Low3, Lamda_High3, UseQmax3 and Qmax3. ReadFromXML relies on these
        ''' prefixes to recover the index. Numbers and booleans become text through the language's
        ''' implicit conversion, which ReadFromXML reverses with CDbl and CBool.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SPT_Bearing_Analysis") : w.WriteAttributeString("ID", ID)
            w.WriteElementString("Lamda", Lamda)
            For I As Integer = 0 To Lamda_Ave.GetUpperBound(0)
                w.WriteElementString("Lamda_Ave" & I, Lamda_Ave(I))
                w.WriteElementString("Lamda_Low" & I, Lamda_Low(I))
                w.WriteElementString("Lamda_High" & I, Lamda_High(I))

                w.WriteElementString("UseQmax" & I, UseQmax(I))
                w.WriteElementString("Qmax" & I, Qmax(I))
            Next

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches child names by prefix and strips the prefix length to get the index. For
        ''' example, Lamda_Low4 minus 9 characters gives 4, and Lamda_High2 minus 10 gives 2. The
        ''' plain Lamda element is matched exactly, and UseQmax names do not start with Qmax, so no
        ''' element fires two tests. An index outside 0 to 5 raises an out-of-range error. Unknown
        ''' names are ignored, and values missing from the file keep their constructor settings.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            Dim I As Integer
            For Each nodeL As XmlNode In XL.ChildNodes
                If nodeL.LocalName = "Lamda" Then Lamda = CDbl(nodeL.InnerText)

                If nodeL.LocalName.StartsWith("Lamda_Ave") Then
                    I = CInt(nodeL.LocalName.Remove(0, 9))
                    Lamda_Ave(I) = CDbl(nodeL.InnerText)
                End If
                If nodeL.LocalName.StartsWith("Lamda_Low") Then
                    I = CInt(nodeL.LocalName.Remove(0, 9))
                    Lamda_Low(I) = CDbl(nodeL.InnerText)
                End If
                If nodeL.LocalName.StartsWith("Lamda_High") Then
                    I = CInt(nodeL.LocalName.Remove(0, 10))
                    Lamda_High(I) = CDbl(nodeL.InnerText)
                End If

                If nodeL.LocalName.StartsWith("UseQmax") Then
                    I = CInt(nodeL.LocalName.Remove(0, 7))
                    UseQmax(I) = CBool(nodeL.InnerText)
                End If
                If nodeL.LocalName.StartsWith("Qmax") Then
                    I = CInt(nodeL.LocalName.Remove(0, 4))
                    Qmax(I) = CDbl(nodeL.InnerText)
                End If
            Next
        End Sub
    End Class
    ''' <summary>
    ''' One boring's SPT log: header data plus the DP array of readings. DP must hold at least one
    ''' point in ascending Z for the depth lookups, the Max functions and the graphs. These read
    ''' DP(0) and DP's upper bound without checking for Nothing.
    ''' </summary>
    Public Class SPT_Record
        Public Name As String
        Public MyDate As Date = Today

        Public MyOperator As String = ""
        Public MyCompany As String
        ''' <summary>
        ''' The water elevation is scaled by ConvertUnits and carried by CopyTo and the text format,
        ''' but the XML writer and reader leave it out.
        ''' </summary>
        Public WaterEL As Double
        ''' <summary>
        ''' Hammer efficiency in percent. SetFrictionAtElevation scales N by nEfficiency / 60 and
        ''' passes it to the N60 estimator. The constructor and the tab import both set it to 70.
        ''' </summary>
        Public nEfficiency As Double
        Public TopEL As Double

        Public DP(0) As SPT_Point
        ''' <summary>
        ''' A new record starts with one point at Z = 1 with zero blows, so the lookups have a valid
        ''' point before any data is entered.
        ''' </summary>
        Public Sub New()
            Me.DP(0).Z = 1
            Me.DP(0).SPT = 0
            Me.nEfficiency = 70
            Me.TopEL = 0
        End Sub
        ''' <summary>
        ''' Copies this record into S2 field by field, creating S2 if it is Nothing; because S2 is
        ''' ByRef, the caller sees the new object. DP is rebuilt as a new array of copied
        ''' structures, so later edits to one record's points do not reach the other. Under On Error
        ''' Resume Next a failing statement is skipped and copying goes on with the next one.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As SPT_Record)
            On Error Resume Next
            If S2 Is Nothing Then S2 = New SPT_Record

            S2.Name = Me.Name
            S2.MyDate = MyDate
            S2.MyOperator = MyOperator
            S2.MyCompany = MyCompany
            S2.WaterEL = WaterEL
            S2.nEfficiency = nEfficiency
            S2.TopEL = TopEL

            S2.DP = Nothing
            Dim MyNP As Integer = -1
            If Me.DP IsNot Nothing Then
                MyNP = Me.DP.GetUpperBound(0)
                ReDim S2.DP(MyNP)
                For J As Integer = 0 To MyNP
                    S2.DP(J).Z = Me.DP(J).Z
                    S2.DP(J).SPT = Me.DP(J).SPT
                    S2.DP(J).SPT0 = Me.DP(J).SPT0
                    S2.DP(J).SPT1 = Me.DP(J).SPT1
                    S2.DP(J).SPT2 = Me.DP(J).SPT2
                    S2.DP(J).SPT3 = Me.DP(J).SPT3


                    S2.DP(J).RQD = Me.DP(J).RQD
                Next
            End If

        End Sub
        ''' <summary>
        ''' Writes a list as an element named GENNAME with ID="array". It first writes a Number
        ''' child holding Count - 1 (-1 for an empty or Nothing list), then each record through
        ''' WriteToXML with its list index as ID. The readers ignore Number and rebuild the list
        ''' from the SPT_Record children in document order.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of SPT_Record))
            wn.WriteStartElement(GENNAME) : wn.WriteAttributeString("ID", "array")
            Dim iNUm As Integer = -1
            If L IsNot Nothing Then iNUm = L.Count - 1
            wn.WriteElementString("Number", iNUm)

            If iNUm >= 0 Then
                For I As Integer = 0 To iNUm
                    L(I).WriteToXML(wn, I)
                Next
            End If
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears L and appends one record per SPT_Record node, so L must already exist.
        ''' ReadXMLarrayFromGeo does the same for the children of a single parent node.
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef L As List(Of SPT_Record))
            L.Clear()
            For Each nodeL As XmlNode In wn
                Select Case nodeL.LocalName
                    Case "Number"
                    Case "SPT_Record"
                        Dim S As New SPT_Record
                        S.ReadFromXML(nodeL)
                        L.Add(S)
                End Select
            Next

        End Sub
        Public Shared Sub ReadXMLarrayFromGeo(ByRef wn As XmlNode, ByRef L As List(Of SPT_Record))
            L.Clear()
            For Each nodeL As XmlNode In wn
                Select Case nodeL.LocalName
                    Case "Number"
                    Case "SPT_Record"
                        Dim S As New SPT_Record
                        S.ReadFromXML(nodeL)
                        L.Add(S)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' MyDate is written as the ToOADate number of its date part, so the time of day is
        ''' dropped. Points holds DP's upper bound rather than the count: one point writes 0 and
        ''' Nothing writes -1. PointData is written only when at least one point exists, with each
        ''' SPT_Point carrying its index as ID.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SPT_Record")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("MyDate", MyDate.Date.ToOADate)
            w.WriteElementString("MyOperator", MyOperator)
            w.WriteElementString("MyCompany", MyCompany)
            w.WriteElementString("nEfficiency", nEfficiency)
            w.WriteElementString("TopEL", TopEL)

            Dim N As Integer = -1
            If DP IsNot Nothing Then N = DP.GetUpperBound(0)
            w.WriteElementString("Points", N)

            If N >= 0 Then
                w.WriteStartElement("PointData") : w.WriteAttributeString("ID", N)
                For I As Integer = 0 To N
                    w.WriteStartElement("SPT_Point") : w.WriteAttributeString("ID", I)

                    w.WriteElementString("Z", DP(I).Z)
                    w.WriteElementString("SPT", DP(I).SPT)
                    w.WriteElementString("SPT0", DP(I).SPT0)
                    w.WriteElementString("SPT1", DP(I).SPT1)
                    w.WriteElementString("SPT2", DP(I).SPT2)
                    w.WriteElementString("SPT3", DP(I).SPT3)

                    w.WriteElementString("RQD", DP(I).RQD)

                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End If

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Points must come before PointData in the file. The Points case allocates DP and presets
        ''' SPT0 to SPT3 to -1, and the PointData case then writes into DP at each SPT_Point's ID.
        ''' If Points is negative, DP keeps its earlier contents, which for a new record is the
        ''' constructor's single point. Point values missing from the file stay at -1 (SPT0 to SPT3)
        ''' or at 0.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            Dim I As Integer
            For Each nodeL As XmlNode In XL.ChildNodes
                Select Case nodeL.LocalName
                    Case "Name" : Name = nodeL.InnerText
                    Case "MyDate" : Dim d As Double = CDbl(nodeL.InnerText) : MyDate = Date.FromOADate(d)
                    Case "MyOperator" : MyOperator = nodeL.InnerText
                    Case "MyCompany" : MyCompany = nodeL.InnerText
                    Case "nEfficiency" : nEfficiency = CDbl(nodeL.InnerText)
                    Case "TopEL" : TopEL = CDbl(nodeL.InnerText)

                    Case "Points" : Dim N As Integer = CInt(nodeL.InnerText)
                        If N >= 0 Then
                            ReDim DP(N)
                            For I = 0 To N
                                DP(I).SPT0 = -1
                                DP(I).SPT1 = -1
                                DP(I).SPT2 = -1
                                DP(I).SPT3 = -1
                            Next
                        Else

                        End If
                    Case "PointData"
                        For Each nodePP As XmlNode In nodeL
                            ' The ID attribute is converted implicitly to an integer index, which
                            ' must lie within the range allocated by Points.
                            I = nodePP.Attributes("ID").InnerText
                            Select Case nodePP.LocalName
                                Case "SPT_Point"
                                    For Each nodeP As XmlNode In nodePP.ChildNodes
                                        Select Case nodeP.LocalName
                                            Case "Z" : DP(I).Z = CDbl(nodeP.InnerText)
                                            Case "SPT" : DP(I).SPT = CInt(nodeP.InnerText)
                                            Case "SPT0" : DP(I).SPT0 = CInt(nodeP.InnerText)
                                            Case "SPT1" : DP(I).SPT1 = CInt(nodeP.InnerText)
                                            Case "SPT2" : DP(I).SPT2 = CInt(nodeP.InnerText)
                                            Case "SPT3" : DP(I).SPT3 = CInt(nodeP.InnerText)
                                            Case "RQD" : DP(I).RQD = CDbl(nodeP.InnerText)
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Builds the text block for a whole list: a start marker line, the count minus one, each
        ''' record's ToString output, and an end marker. It reads only the S argument, not this
        ''' instance's fields, so it can be called on any record.
        ''' </summary>
        Public Function SPTrecordsToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef S As List(Of SPT_Record)) As String
            Dim s4 As String
            s4 = "*START SPT RECORDS*" + vbNewLine
            Dim nEND As Integer = -1
            If S IsNot Nothing Then nEND = S.Count - 1
            s4 = s4 & nEND & vbNewLine
            If nEND >= 0 Then
                For I As Integer = 0 To nEND
                    s4 += S(I).ToString(DIVS, MyVER)
                Next
            End If

            s4 += "*END SPT RECORDS*" & vbNewLine

            SPTrecordsToString = s4
        End Function
        ''' <summary>
        ''' Reads the block written by SPTrecordsToString. n is the character position in e that
        ''' GetTextToCharNew advances, so the header, count, records and end marker must be read in
        ''' exactly this order. S is cleared before records are added. The count line holds the last
        ''' index, so a value of 2 reads three records.
        ''' </summary>
        Public Sub SPTrecordsFromString(ByRef e As String, ByRef DIVS As String, ByRef n As Integer, ByRef S As List(Of SPT_Record), ByRef MyVER As Double)
            Dim s6 As String = GetTextToCharNew(e, n, ControlChars.Cr)
            Dim nEnd As Integer = GetTextToCharNew(e, n, ControlChars.Cr)
            S.Clear()
            If nEnd < 0 Then Exit Sub
            For I As Integer = 0 To nEnd
                S.Add(New SPT_Record)
                S(I).FromString(e, n, MyVER, DIVS)
            Next

            s6 = GetTextToCharNew(e, n, ControlChars.Cr)

        End Sub

        ''' <summary>
        ''' Writes one record as lines: a start marker, the name, the date as a ToOADate number, and
        ''' a DIVS-separated line of operator, company, water elevation, efficiency and top
        ''' elevation. Then come the point upper bound, one Z/SPT/RQD line per point, and an end
        ''' marker. An empty operator is replaced by a single space in the record itself, so that
        ''' field is never empty between separators. SPT0 to SPT3 are not written.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim s4 As String
            s4 = "* START SPT RECORD *" + vbNewLine
            s4 = s4 & Me.Name & vbNewLine
            s4 = s4 & Me.MyDate.ToOADate.ToString & vbNewLine
            If MyOperator = "" Then MyOperator = " "
            If MyCompany = " " Then MyCompany = " "

            s4 = s4 & MyOperator & DIVS & MyCompany & DIVS & WaterEL & DIVS & nEfficiency & DIVS & TopEL & vbNewLine


            Dim N As Integer = -1
            If DP IsNot Nothing Then N = DP.GetUpperBound(0)
            s4 += N & vbNewLine
            If N >= 0 Then
                For I As Integer = 0 To N
                    s4 += DP(I).Z & DIVS & DP(I).SPT & DIVS & DP(I).RQD & vbNewLine
                Next
            End If


            s4 += "* END SPT RECORD *" & vbNewLine

            ToString = s4
        End Function
        ''' <summary>
        ''' Reads fields in the same order ToString writes them, advancing the shared cursor n; the
        ''' first and last reads consume the marker lines. Fields within a line end at DIVS, and a
        ''' line's last field ends at the carriage return. DP is discarded and rebuilt from the
        ''' point count, so SPT0 to SPT3 end up 0 instead of the -1 set by the XML reader. A
        ''' negative count leaves DP as Nothing.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String)


            Dim s6 As String = GetTextToCharNew(e, n, ControlChars.Cr)
            Me.Name = GetTextToCharNew(e, n, ControlChars.Cr)
            Dim MyDouble As Double = CDbl(GetTextToCharNew(e, n, ControlChars.Cr))
            Me.MyDate = Date.FromOADate(MyDouble)
            Me.MyOperator = GetTextToCharNew(e, n, DIVS)
            Me.MyCompany = GetTextToCharNew(e, n, DIVS)
            Me.WaterEL = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.nEfficiency = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.TopEL = CDbl(GetTextToCharNew(e, n, ControlChars.Cr))

            Dim nPoints As Integer = CInt(GetTextToCharNew(e, n, ControlChars.Cr))
            DP = Nothing
            If nPoints >= 0 Then
                ReDim DP(nPoints)
                For I As Integer = 0 To nPoints
                    DP(I).Z = CDbl(GetTextToCharNew(e, n, DIVS))
                    DP(I).SPT = CInt(GetTextToCharNew(e, n, DIVS))
                    DP(I).RQD = CDbl(GetTextToCharNew(e, n, ControlChars.Cr))
                Next
            End If
            s6 = GetTextToCharNew(e, n, ControlChars.Cr)

        End Sub

        ''' <summary>
        ''' Inserts a point at index iIns. DP grows by one, entries from iIns upward shift one place
        ''' deeper, and only Z of the slot at iIns is replaced. The new point therefore keeps the
        ''' blow count, RQD and other values of the point that was at iIns. Example: Z = 1, 3, 5
        ''' with iIns 1 and VALins 2 gives Z = 1, 2, 3, 5, and the new point shares the readings of
        ''' the old point at 3. A negative iIns returns without changes, and other exceptions are
        ''' swallowed by the Catch.
        ''' </summary>
        Public Sub InsertPoint(ByRef iIns As Integer, ByRef VALins As Double)
            Try
                Dim I As Integer
                Dim iI As Integer = DP.GetUpperBound(0)
                If iIns < 0 Then Exit Sub
                iI = iI + 1

                ReDim Preserve DP(iI)
                For I = iI To iIns + 1 Step -1
                    DP(I).Z = DP(I - 1).Z
                    DP(I).SPT = DP(I - 1).SPT
                    DP(I).SPT0 = DP(I - 1).SPT0
                    DP(I).SPT1 = DP(I - 1).SPT1
                    DP(I).SPT2 = DP(I - 1).SPT2
                    DP(I).SPT3 = DP(I - 1).SPT3

                    DP(I).RQD = DP(I - 1).RQD
                Next
                DP(iIns).Z = VALins
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Multiplies the top and water elevations and every point depth by the length factor U.L.
        ''' With DoRound, depths are rounded to 3 decimals and the two elevations to U.rL decimals.
        ''' </summary>
        Public Sub ConvertUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Me.TopEL *= U.L
            Me.WaterEL *= U.L

            Dim i As Integer
            If DP IsNot Nothing Then
                For i = 0 To DP.GetUpperBound(0)
                    DP(i).Z *= U.L
                Next
                If DoRound Then
                    For i = 0 To DP.GetUpperBound(0)
                        DP(i).Z = Math.Round(DP(i).Z, 3)
                    Next
                End If

            End If
            If DoRound Then
                Me.TopEL = Math.Round(Me.TopEL, U.rL)
                Me.WaterEL = Math.Round(Me.WaterEL, U.rL)
            End If

        End Sub
        ''' <summary>
        ''' Returns the blow count of the nearest point rather than interpolating. Depths at or
        ''' below the last point return the last point, and depths above the first return the first.
        ''' Between two points the midpoint decides, and a depth exactly at the midpoint takes the
        ''' smaller count. Example: points at Z 2 (10 blows) and Z 4 (20 blows) give 10 for D = 2.9,
        ''' 20 for D = 3.5 and 10 for D = 3.
        ''' </summary>
        Public Function GetSPTatDepth(ByRef D As Double) As Double

            Dim Dref As Double
            Dim LocalMax As Integer = DP.GetUpperBound(0)
            If D >= DP(LocalMax).Z Then
                GetSPTatDepth = DP(LocalMax).SPT
                Exit Function
            ElseIf D < DP(0).Z Then
                GetSPTatDepth = DP(0).SPT
                Exit Function
            End If
            If LocalMax = 0 Then
                GetSPTatDepth = DP(0).SPT
                Exit Function
            End If

            For I = 0 To DP.GetUpperBound(0) - 1
                If D >= DP(I).Z And D <= DP(I + 1).Z Then
                    Dref = 0.5 * (DP(I).Z + DP(I + 1).Z)
                    If D < Dref Then GetSPTatDepth = DP(I).SPT
                    If D > Dref Then GetSPTatDepth = DP(I + 1).SPT
                    If D = Dref Then GetSPTatDepth = Math.Min(DP(I + 1).SPT, DP(I).SPT)
                    Exit Function
                End If
            Next


        End Function

        ''' <summary>
        ''' Uses the same nearest-point rule as GetSPTatDepth, applied to RQD, with the smaller
        ''' value at an exact midpoint.
        ''' </summary>
        Public Function GetRQDatDepth(ByRef D As Double) As Double

            Dim Dref As Double
            Dim LocalMax As Integer = DP.GetUpperBound(0)
            If D >= DP(LocalMax).Z Then
                GetRQDatDepth = DP(LocalMax).RQD
                Exit Function
            ElseIf D < DP(0).Z Then
                GetRQDatDepth = DP(0).RQD
                Exit Function
            End If
            If LocalMax = 0 Then
                GetRQDatDepth = DP(0).RQD
                Exit Function
            End If

            For I = 0 To DP.GetUpperBound(0) - 1
                If D >= DP(I).Z And D <= DP(I + 1).Z Then
                    Dref = 0.5 * (DP(I).Z + DP(I + 1).Z)
                    If D < Dref Then GetRQDatDepth = DP(I).RQD
                    If D > Dref Then GetRQDatDepth = DP(I + 1).RQD
                    If D = Dref Then GetRQDatDepth = Math.Min(DP(I + 1).RQD, DP(I).RQD)
                    Exit Function
                End If
            Next


        End Function

        ''' <summary>
        ''' Samples Steps + 1 evenly spaced depths from D to D + Dplus inclusive and returns the
        ''' smallest blow count found. Example: D 5, Dplus 2 and Steps 4 sample 5, 5.5, 6, 6.5 and
        ''' 7. Steps divides Dplus, so it must be positive.
        ''' </summary>
        Public Function GetLowSPT(ByRef D As Double, ByRef Dplus As Double, ByRef Steps As Integer) As Double
            Dim MyN As Integer = Steps
            Dim MyMin As Double
            Dim MyVal(MyN) As Double
            Dim MyD(MyN) As Double
            Dim DS As Double = Dplus / Steps
            For I = 0 To MyN
                MyD(I) = D + I * DS
                MyVal(I) = GetSPTatDepth(MyD(I))
            Next
            MyMin = Array_FindMin(MyVal)
            GetLowSPT = MyMin

        End Function
        ''' <summary>
        ''' Uses the same sampling as GetLowSPT and returns the smallest RQD over the window.
        ''' </summary>
        Public Function GetLowRQD(ByRef D As Double, ByRef Dplus As Double, ByRef Steps As Integer) As Double
            Dim MyN As Integer = Steps
            Dim MyMin As Double
            Dim MyVal(MyN) As Double
            Dim MyD(MyN) As Double
            Dim DS As Double = Dplus / Steps
            For I = 0 To MyN
                MyD(I) = D + I * DS
                MyVal(I) = GetRQDatDepth(MyD(I))
            Next
            MyMin = Array_FindMin(MyVal)
            GetLowRQD = MyMin

        End Function
        ''' <summary>
        ''' Estimates the lowest SPT-based bearing pressure over a depth window below elevation EL.
        ''' For each of Steps + 1 samples it takes the blow count at depth ZWT + i * DS and the soil
        ''' at elevation EL - i * DS. It then forms q = Lamda_Ave(soil type) * N * Lamda, which may
        ''' be capped by Qmax or replaced for pile type 6. It also averages stiffness, shear modulus
        ''' and soil rEur into the ByRef outputs and records in MyNSPT the blow count at the
        ''' smallest q.
        ''' </summary>
        Public Function GetLowBearingPressure(ByRef MyN As Integer, ByRef DS1 As DesignSection, ByRef ST As Stage, ByRef MyB As Boring, _
                                              ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, _
                                              ByRef SPA As SPT_Bearing_Analysis, ByRef EL As Double, ByRef X As Double, ByVal Steps As Double, _
                                              ByVal Dplus As Double, ByRef UseCustomLineMode As Boolean, ByRef OptConsiderSressChanges As Boolean, _
                                              ByRef EsoilAve As Double, ByRef GsoilAve As Double, ByRef MyNSPT As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, _
                                              ByRef PILETYPE As Integer, ByRef rEURave As Double, ByRef HA As Helical_Analysis_Settings, ByRef P3 As Project3D_Deep) As Double

            Dim i As Integer, S2 As Soil
            Dim SVEave As Double, Eave As Double, Gave As Double, GsoilSum As Double, Qmin As Double, Uave As Double, SVEcur As Double, S As Double
            Dim DepthBelowSurface As Double

            ' Steps arrives as a Double and is converted here to an integer sample count, while DS
            ' below divides Dplus by the unconverted Steps.
            Dim [iN] As Integer = Steps

            Dim MyMin As Double
            Dim MyVal([iN]) As Double
            Dim MyD([iN]) As Double
            Dim MyE([iN]) As Double
            Dim MyQSPT([iN]) As Double
            Dim DS As Double = Dplus / Steps
            ' Depth of EL below the boring's EL(1) elevation; sample depths for the SPT lookup
            ' start here and grow by DS.
            Dim ZWT As Double = MyB.EL(1) - EL

            SVEave = 0 : Eave = 0 : GsoilSum = 0
            ' Qmin starts very large, so the first sample's q becomes the running minimum and sets
            ' MyNSPT. MyNSPT stays -1 only if no q falls below 1.0E+9.
            Qmin = 1.0E+9
            Dim MyWaterDepth As Double = Water_EL(MyN, X, DS1, 0, DS1.Staging(0).S(MyN))

            Dim FHWAchorpile As New MOD_Pile_CFA.FHWA_CFA_Methods

            Uave = Water_UatXYZ(MyN, DS1, X, EL, DS1.ProjectInfo.UnitSystem, DS1.ProjectInfo)
            ' Pore pressure and effective stress at EL. Without OptConsiderSressChanges, these
            ' first-sample values are reused for every later sample.
            SVEcur = SVE(P3.Slabs, MyN, X, EL, MyWaterDepth, Uave, MyB, False, DS1.ProjectInfo.UnitSystem, MySoils, DS1, True, UseCustomLineMode, tempUserCode, False, P3)
            MyNSPT = -1

            For i = 0 To [iN]
                MyD(i) = ZWT + i * DS
                MyVal(i) = GetSPTatDepth(MyD(i))
                S2 = SoilAt_XYZ(MyN, X, EL - i * DS, DS1, MyB, MySoils, tempUserCode, False, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                ' SVEave sums the soil's rEur, not effective stress, and its average is returned
                ' as rEURave.
                SVEave += S2.rEur

                If OptConsiderSressChanges And i > 0 Then
                    Uave = Water_UatXYZ(MyN, DS1, X, EL - i * DS, 0, DS1.ProjectInfo)
                    SVEcur = SVE(P3.Slabs, MyN, X, EL - i * DS, MyWaterDepth, Uave, MyB, True, DS1.ProjectInfo.UnitSystem, MySoils, DS1, True, UseCustomLineMode, tempUserCode, False, P3)
                End If
                S = SoilModel_ReturnE(S2, SVEcur, False)
                ' When HA.Soil_EstimateE_FromSPT is set, the soil-model stiffness is replaced by
                ' an SPT-based estimate at the depth below the ground surface at X, clamped to
                ' zero. That estimate comes from the record at DS1.SPTindex in P3, not from this
                ' instance.
                If HA.Soil_EstimateE_FromSPT Then
                    DepthBelowSurface = Y_SurfaceGeneral(0, X, DS1, P3)
                    DepthBelowSurface -= EL - i * DS
                    DepthBelowSurface = Math.Max(DepthBelowSurface, 0)
                    S = P3.SPT_Records(DS1.SPTindex).SetElasticityAtElevation(DepthBelowSurface, S2, SVEcur, tempUserCode, P3.GeneralInfo)
                End If

                ' Shear modulus from E and the soil's Poisson ratio, G = E / (2(1 + v)). For E
                ' 30000 and v 0.3 this gives about 11538.
                Gave = S / (2 * (1 + S2.v))
                Eave += S
                GsoilSum += Gave
                MyE(i) = SPA.Lamda_Ave(S2.SoilType)
                ' Worked value: Lamda_Ave 12, N 20 and Lamda 0.13 give q = 12 * 20 * 0.13 = 31.2.
                ' The factor table is indexed by SoilType, so the code must lie in 0 to 5.
                MyQSPT(i) = MyE(i) * MyVal(i) * SPA.Lamda
                MyXL.Add_ThreeParameterMultiply("q", "depth." & Math.Round(MyD(i), 3), GREEK_Lamda, "soil", "N", "SPT", GREEK_Lamda, "", _
                                                Math.Round(MyE(i), 3), Math.Round(MyVal(i), 3), Math.Round(SPA.Lamda, 4), Math.Round(MyQSPT(i), 3), P3.GeneralInfo.UnitS)

                ' The cap applies only when it is switched on for this soil type and is lower than
                ' the computed q; the substitution is written to the results log.
                If SPA.UseQmax(S2.SoilType) Then
                    If SPA.Qmax(S2.SoilType) < MyQSPT(i) Then
                        MyXL.Add_SimpleEqual("q", "depth.SOIL", Math.Round(SPA.Qmax(S2.SoilType), 3), P3.GeneralInfo.UnitS & " limited by user settings")
                        MyQSPT(i) = SPA.Qmax(S2.SoilType)
                    End If
                End If

                ' For pile type 6 on soil types 0 and 2 with non-negative fines and grading
                ' percentages, q is replaced by the drilled displacement pile routine evaluated
                ' from N. This replacement overrides any cap applied above.
                If PILETYPE = 6 Then
                    If S2.SoilType = 0 Or S2.SoilType = 2 Then
                        If S2.PercentFines >= 0 And S2.WellGradedPercent >= 0 Then
                            MyQSPT(i) = FHWAchorpile.FHWA_DDpiles_Qbearing_N60_SandsSilts(MyVal(i), P3.GeneralInfo, S2)
                            MyXL.Add_SimpleEqual("q", "depth", Math.Round(MyQSPT(i), 3), P3.GeneralInfo.UnitS & " set according to FHWA GEC8 - Drilled-in-disp. piles")
                        End If
                    End If

                End If

                ' Tracks the blow count at the smallest q so far; the strict comparison means ties
                ' keep the earlier sample.
                If MyQSPT(i) < Qmin Then MyNSPT = MyVal(i) : Qmin = MyQSPT(i)
            Next
            ' The averages divide by the number of samples, iN + 1.
            EsoilAve = Eave / (1 + [iN])
            GsoilAve = GsoilSum / (1 + [iN])
            rEURave = SVEave / (1 + [iN])
            MyMin = Array_FindMin(MyQSPT)
            GetLowBearingPressure = MyMin

        End Function
        ''' <summary>
        ''' Largest blow count, starting from 0, so the result is at least 0. It sizes the SPT graph
        ''' axis.
        ''' </summary>
        Public Function MaxSPT() As Double
            Dim I As Integer, a As Double
            For I = 0 To DP.GetUpperBound(0)
                a = Math.Max(a, DP(I).SPT)
            Next
            MaxSPT = a
        End Function
        Public Function MaxRQD() As Double
            Dim I As Integer, a As Double
            For I = 0 To DP.GetUpperBound(0)
                a = Math.Max(a, DP(I).RQD)
            Next
            MaxRQD = a
        End Function
        ''' <summary>
        ''' Draws the blow-count profile beside the section. The axis runs from 0 to the next
        ''' multiple of 10 above MaxSPT: 37 gives 40 and 40 gives 50. The plot starts 100 pixels
        ''' right of the project's left edge. Its width is a quarter of the pixel span from that
        ''' edge to the first stage's wall, less 100, with a minimum of 70, and that width is handed
        ''' back through MyWidth. Depths are plotted as Ymax - Z, and any error ends drawing
        ''' silently at L0.
        ''' </summary>
        Public Sub DrawSPTgraph(ByRef g As Graphics, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
                                ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, _
                                ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)

            On Error GoTo L0

            Dim I As Integer
            Dim MySPTmax As Integer
            MySPTmax = MaxSPT()
            MySPTmax = Int(MySPTmax / 10) * 10 + 10
            Dim GS As GraphSetting
            GS.Xmax = MySPTmax
            GS.Xmin = 0
            GS.MajorGridX = 10
            GS.MinorGridX = 5
            GS.XaxisPen = New Pen(Color.Black) : GS.XaxisPen.Width = 1
            GS.UseAutoScale = False
            GS.MajorGridPenX = New Pen(Color.DarkGray) : GS.MajorGridPenX.Width = 1
            GS.MajorGridPenY = New Pen(Color.LightGray) : GS.MajorGridPenY.Width = 1
            GS.MinorGridPenX = New Pen(Color.LightGray) : GS.MinorGridPenX.Width = 1
            GS.MinorGridPenY = New Pen(Color.DarkGray) : GS.MinorGridPenY.Width = 1

            GS.LegendLocate = 3 'top right
            GS.ShowLegend = True

            GS.TickSizeX = 8
            GS.TickSizeY = 10
            GS.UseMajorGridX = True : GS.UseMajorGridY = True
            GS.UseMajorTickX = True : GS.UseMajorTickY = True
            GS.UseMinorGridX = False : GS.UseMinorGridY = False
            GS.UseMinorTickX = True : GS.UseMinorTickY = False
            GS.ReverseY = True

            If MyInfo.UnitSystem = 1 Then
                GS.Xtitle = "SPT N/ft"
            Else
                GS.Xtitle = "SPT N/30cm"
            End If

            GS.ScaleY = SCLy
            GS.UseAutoScale = False
            GS.ReverseX = False
            GS.Ymax = MyGS.Ymax
            GS.Ymin = MyGS.Ymin
            GS.CustomLocateZeroX = True
            Dim MyL As Integer = Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX + 100
            MyWidth = CInt(System.Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - 100)))
            Dim MyT As Integer = Yo + (MyInfo.Top - Ymax) * SCLy
            GS.CustomLocation.X = MyL : GS.CustomLocation.Y = MyT

            GS.ScaleX = MyWidth / (GS.Xmax - GS.Xmin)
            DrawXAxis(g, MyL, MyT - 40 - AddYtittle, GS, MyFontTitle, MyFont)

            Dim iUBound As Integer = DP.GetUpperBound(0)
            Dim MyX(iUBound) As Double, MyY(iUBound) As Double
            For I = 0 To iUBound
                MyY(I) = Ymax - DP(I).Z
                MyX(I) = DP(I).SPT
            Next
            Draw_NewSingleArrayGraph(g, MyX, MyY, 1.0, GS, DrawResultsSettings(Graph_3D_variables.SPT), GS.ScaleX, MyL, Xo, Yo, False, _
                                     "", 0, Brushes.LightBlue, False, GS, 2, MyFont)


L0:
        End Sub

        ''' <summary>
        ''' Same drawing as the overload above, except that the left pixel position comes from
        ''' Xpixel instead of the project's left edge.
        ''' </summary>
        Public Sub DrawSPTgraph(ByRef g As Graphics, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
                                ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, _
                                ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer, ByRef Xpixel As Integer)

            On Error GoTo L0

            Dim I As Integer
            Dim MySPTmax As Integer
            MySPTmax = MaxSPT()
            MySPTmax = Int(MySPTmax / 10) * 10 + 10
            Dim GS As GraphSetting
            GS.Xmax = MySPTmax
            GS.Xmin = 0
            GS.MajorGridX = 10
            GS.MinorGridX = 5
            GS.XaxisPen = New Pen(Color.Black) : GS.XaxisPen.Width = 1
            GS.UseAutoScale = False
            GS.MajorGridPenX = New Pen(Color.DarkGray) : GS.MajorGridPenX.Width = 1
            GS.MajorGridPenY = New Pen(Color.LightGray) : GS.MajorGridPenY.Width = 1
            GS.MinorGridPenX = New Pen(Color.LightGray) : GS.MinorGridPenX.Width = 1
            GS.MinorGridPenY = New Pen(Color.DarkGray) : GS.MinorGridPenY.Width = 1

            GS.LegendLocate = 3 'top right
            GS.ShowLegend = True

            GS.TickSizeX = 8
            GS.TickSizeY = 10
            GS.UseMajorGridX = True : GS.UseMajorGridY = True
            GS.UseMajorTickX = True : GS.UseMajorTickY = True
            GS.UseMinorGridX = False : GS.UseMinorGridY = False
            GS.UseMinorTickX = True : GS.UseMinorTickY = False
            GS.ReverseY = True

            If MyInfo.UnitSystem = 1 Then
                GS.Xtitle = "SPT N/ft"
            Else
                GS.Xtitle = "SPT N/30cm"
            End If

            GS.ScaleY = SCLy
            GS.UseAutoScale = False
            GS.ReverseX = False
            GS.Ymax = MyGS.Ymax
            GS.Ymin = MyGS.Ymin
            GS.CustomLocateZeroX = True
            Dim MyL As Integer = Xpixel
            MyWidth = CInt(System.Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - 100)))
            Dim MyT As Integer = Yo + (MyInfo.Top - Ymax) * SCLy
            GS.CustomLocation.X = MyL : GS.CustomLocation.Y = MyT

            GS.ScaleX = MyWidth / (GS.Xmax - GS.Xmin)
            DrawXAxis(g, MyL, MyT - 40 - AddYtittle, GS, MyFontTitle, MyFont)

            Dim iUBound As Integer = DP.GetUpperBound(0)
            Dim MyX(iUBound) As Double, MyY(iUBound) As Double
            For I = 0 To iUBound
                MyY(I) = Ymax - DP(I).Z
                MyX(I) = DP(I).SPT
            Next
            Draw_NewSingleArrayGraph(g, MyX, MyY, 1.0, GS, DrawResultsSettings(Graph_3D_variables.SPT), GS.ScaleX, MyL, Xo, Yo, False, _
                                     "", 0, Brushes.LightBlue, False, GS, 2, MyFont)


L0:
        End Sub
        ''' <summary>
        ''' Variant without a DesignSection: the caller's MyWidth is used as given for the axis
        ''' width, and the left position comes from Xpixel.
        ''' </summary>
        Public Sub DrawSPTgraphCustom(ByRef g As Graphics, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
                                ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, _
                                ByRef MyGS As GraphSetting, ByRef AddYtittle As Integer, ByRef Xpixel As Integer)

            On Error GoTo L0

            Dim I As Integer
            Dim MySPTmax As Integer
            MySPTmax = MaxSPT()
            MySPTmax = Int(MySPTmax / 10) * 10 + 10
            Dim GS As GraphSetting
            GS.Xmax = MySPTmax
            GS.Xmin = 0
            GS.MajorGridX = 10
            GS.MinorGridX = 5
            GS.XaxisPen = New Pen(Color.Black) : GS.XaxisPen.Width = 1
            GS.UseAutoScale = False
            GS.MajorGridPenX = New Pen(Color.DarkGray) : GS.MajorGridPenX.Width = 1
            GS.MajorGridPenY = New Pen(Color.LightGray) : GS.MajorGridPenY.Width = 1
            GS.MinorGridPenX = New Pen(Color.LightGray) : GS.MinorGridPenX.Width = 1
            GS.MinorGridPenY = New Pen(Color.DarkGray) : GS.MinorGridPenY.Width = 1

            GS.LegendLocate = 3 'top right
            GS.ShowLegend = True

            GS.TickSizeX = 8
            GS.TickSizeY = 10
            GS.UseMajorGridX = True : GS.UseMajorGridY = True
            GS.UseMajorTickX = True : GS.UseMajorTickY = True
            GS.UseMinorGridX = False : GS.UseMinorGridY = False
            GS.UseMinorTickX = True : GS.UseMinorTickY = False
            GS.ReverseY = True

            If MyInfo.UnitSystem = 1 Then
                GS.Xtitle = "SPT N/ft"
            Else
                GS.Xtitle = "SPT N/30cm"
            End If

            GS.ScaleY = SCLy
            GS.UseAutoScale = False
            GS.ReverseX = False
            GS.Ymax = MyGS.Ymax
            GS.Ymin = MyGS.Ymin
            GS.CustomLocateZeroX = True
            Dim MyL As Integer = Xpixel
            Dim MyT As Integer = Yo + (MyInfo.Top - Ymax) * SCLy
            GS.CustomLocation.X = MyL : GS.CustomLocation.Y = MyT

            GS.ScaleX = MyWidth / (GS.Xmax - GS.Xmin)
            DrawXAxis(g, MyL, MyT - 40 - AddYtittle, GS, MyFontTitle, MyFont)

            Dim iUBound As Integer = DP.GetUpperBound(0)
            Dim MyX(iUBound) As Double, MyY(iUBound) As Double
            For I = 0 To iUBound
                MyY(I) = Ymax - DP(I).Z
                MyX(I) = DP(I).SPT
            Next
            Draw_NewSingleArrayGraph(g, MyX, MyY, 1.0, GS, DrawResultsSettings(Graph_3D_variables.SPT), GS.ScaleX, MyL, Xo, Yo, False, _
                                     "", 0, Brushes.LightBlue, False, GS, 2, MyFont)


L0:
        End Sub
        ''' <summary>
        ''' Draws RQD in percent on a fixed axis from 0 to 110 with a major grid every 25. The width
        ''' is derived from the first support's X instead of the wall, and the axis sits 80 pixels
        ''' above the top. MyWidth is overwritten with 100 after the axis is drawn. Points with RQD
        ''' of 0 or less are left out of the curve.
        ''' </summary>
        Public Sub DrawRQDgraph(ByRef g As Graphics, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
                               ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, _
                               ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)

            On Error GoTo L0

            Dim I As Integer
            Dim MySPTmax As Integer
            MySPTmax = 100
            MySPTmax = Int(MySPTmax / 10) * 10 + 10
            Dim GS As GraphSetting
            GS.Xmax = MySPTmax
            GS.Xmin = 0
            GS.MajorGridX = 25
            GS.MinorGridX = 5
            GS.XaxisPen = New Pen(Color.Black) : GS.XaxisPen.Width = 1
            GS.UseAutoScale = False
            GS.MajorGridPenX = New Pen(Color.DarkGray) : GS.MajorGridPenX.Width = 1
            GS.MajorGridPenY = New Pen(Color.LightGray) : GS.MajorGridPenY.Width = 1
            GS.MinorGridPenX = New Pen(Color.LightGray) : GS.MinorGridPenX.Width = 1
            GS.MinorGridPenY = New Pen(Color.DarkGray) : GS.MinorGridPenY.Width = 1

            GS.LegendLocate = 3 'top right
            GS.ShowLegend = True

            GS.TickSizeX = 8
            GS.TickSizeY = 10
            GS.UseMajorGridX = True : GS.UseMajorGridY = True
            GS.UseMajorTickX = True : GS.UseMajorTickY = True
            GS.UseMinorGridX = False : GS.UseMinorGridY = False
            GS.UseMinorTickX = True : GS.UseMinorTickY = False
            GS.ReverseY = True

            GS.Xtitle = "RQD (%)"
            GS.ScaleY = SCLy
            GS.UseAutoScale = False
            GS.ReverseX = False
            GS.Ymax = MyGS.Ymax
            GS.Ymin = MyGS.Ymin
            GS.CustomLocateZeroX = True
            Dim MyL As Integer = Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX + 100
            MyWidth = CInt(System.Math.Max(70, 0.25 * ((DS.Supports(0).X - DS.ProjectInfo.Left) * MyGS.ScaleX - 100)))
            Dim MyT As Integer = Yo + (MyInfo.Top - Ymax) * SCLy
            GS.CustomLocation.X = MyL : GS.CustomLocation.Y = MyT

            GS.ScaleX = MyWidth / (GS.Xmax - GS.Xmin)
            DrawXAxis(g, MyL, MyT - 80 - AddYtittle, GS, MyFontTitle, MyFont)

            MyWidth = 100
            Dim iUBound As Integer = DP.GetUpperBound(0)
            Dim MyX() As Double, MyY() As Double
            Dim iCounter As Integer = -1
            For I = 0 To iUBound
                If DP(I).RQD > 0 Then
                    iCounter = iCounter + 1
                    ReDim Preserve MyX(iCounter), MyY(iCounter)
                    MyY(iCounter) = Ymax - DP(I).Z
                    MyX(iCounter) = DP(I).RQD
                End If
            Next
            Draw_NewSingleArrayGraph(g, MyX, MyY, 1.0, GS, DrawResultsSettings(Graph_3D_variables.RQD), GS.ScaleX, MyL, Xo, Yo, False, _
                                     "", 0, Brushes.LightBlue, False, GS, 2, MyFont)


L0:
        End Sub
        Public Sub ImportFromTabFile(ByRef nFile As Integer, ByRef FName As String, ByRef SPR As List(Of MOD_SPT.SPT_Record))
            FileClose(nFile)
            On Error GoTo L0
            FileOpen(nFile, FName, OpenMode.Input)
            Dim MyFields() As String, MyLINE As String, iCounter As Integer = -1
            Dim iC As Integer, I As Integer, iNumFields As Integer
            Dim iSTart As Integer = -1
            If SPR IsNot Nothing Then iSTart = SPR.Count - 1
            While Not EOF(nFile)
                MyLINE = LineInput(nFile)
                MyFields = MyLINE.Split(ControlChars.Tab)
                If iCounter = -1 Then
                    iNumFields = MyFields.GetUpperBound(0)

                    For I = 1 To iNumFields
                        iC = I + iSTart
                        SPR.Add(New SPT_Record)
                        SPR(iC) = New SPT_Record

                        SPR(iC).Name = MyFields(I)
                        SPR(iC).nEfficiency = 70
                        SPR(iC).MyDate = Today
                        ' DP starts as Nothing, so the first reading below becomes index 0; a
                        ' boring with no readings keeps DP as Nothing.
                        SPR(iC).DP = Nothing
                    Next
                Else
                    For I = 1 To iNumFields
                        iC = I + iSTart
                        If MyFields(I) <> "-" Then
                            Dim INDEXp As Integer = -1
                            If SPR(iC).DP IsNot Nothing Then INDEXp = SPR(iC).DP.GetUpperBound(0)
                            INDEXp = INDEXp + 1
                            ' Each reading grows DP by one, so points keep the file's row order,
                            ' and depths must ascend in the file for the lookups to work.
                            ReDim Preserve SPR(iC).DP(INDEXp)
                            SPR(iC).DP(INDEXp).Z = CDbl(MyFields(0))
                            SPR(iC).DP(INDEXp).SPT = CInt(MyFields(I))
                        End If
                    Next
                End If
                iCounter = iCounter + 1
            End While
L0:
            FileClose(nFile)
        End Sub
        ''' <summary>
        ''' Removes the record at iDEL; a Nothing list or an index outside 0 to Count - 1 is
        ''' ignored.
        ''' </summary>
        Public Sub DeleteRecord(ByRef S As List(Of MOD_SPT.SPT_Record), ByRef iDEL As Integer)
            If S Is Nothing Then Exit Sub
            Dim iEND As Integer = S.Count - 1
            If iDEL >= 0 And iDEL <= iEND Then
                S.RemoveAt(iDEL)
            End If
        End Sub

        ''' <summary>
        ''' Returns a friction angle for the soil at MyDepth1 from this log's blow count, starting
        ''' from the soil's own FR. That FR is returned unchanged for an empty log, for soil types 1
        ''' and 5, or for non-positive effective stress. An EQ_TYPE without a case keeps FR but
        ''' still goes through the factor step at the end. N60, NsptUsed and N60_NoDepthCorr are
        ''' also returned through ByRef.
        ''' </summary>
        Public Function SetFrictionAtElevation(ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef MySVE As Double, ByRef tempUserCode As General_SoilCode, _
                                               ByRef EQ_TYPE As Integer, ByRef IsRad As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation, _
                                               ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef N60 As Double, ByRef NsptUsed As Double, ByRef N60_NoDepthCorr As Double) As Double
            SetFrictionAtElevation = MySL.FR
            Dim MyFr As Double = MySL.FR
            If Me.DP.GetUpperBound(0) < 0 Then Exit Function
            Dim MySPT As Double = Me.GetSPTatDepth(MyDepth1)
            ' Blow counts below 0.1, including zero, are raised to 0.1 before use.
            MySPT = Math.Max(MySPT, 0.1)

            N60 = MySPT
            NsptUsed = MySPT
            ' Efficiency-corrected count without a depth correction: N 20 at 70 percent gives 20 *
            ' 70 / 60 = 23.33.
            N60_NoDepthCorr = MySPT * nEfficiency / 60
            If MySL.SoilType = 1 Or MySL.SoilType = 5 Then Exit Function
            MyXL.Add_SimpleEqual("N", "SPT", Math.Round(MySPT, 3), " at depth " & Math.Round(MyDepth1, 3) & MyI.UnitL)

            If MySVE <= 0 Then Exit Function

            Select Case EQ_TYPE
                Case 1

                    Dim MyN60 As Double
                    Dim GwS As Double = 100
                    ' GwS is 100 for unit system 2 and is otherwise converted by the same ratio of
                    ' S factors used for Lamda. It is passed to the N60 estimator together with
                    ' the unit system.
                    If MyI.UnitSystem <> 2 Then GwS = GwS * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                    MyN60 = Soil_EST_N60_LiaoWhitman(MySPT, MySVE, nEfficiency, MyI.UnitSystem, GwS, MyXL)
                    MyFr = EstimateFrictionFromSPT(MyN60, MySVE, MyI, IsRad)

                Case 2
                    MyFr = EstimateFrictionFromSPT_Ftc(MySPT, MySVE, MyI, IsRad, MyXL)
                Case 3
                    Dim MyN60 As Double
                    Dim GwS As Double = 100
                    If MyI.UnitSystem <> 2 Then GwS = GwS * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                    MyN60 = Soil_EST_N60_LiaoWhitman(MySPT, MySVE, nEfficiency, MyI.UnitSystem, GwS, MyXL)
                    MyFr = EstimateFrictionFromSPT_KullhawyChen_2007(MyN60, IsRad, MyXL)

                ' Case 4 reduces the angle by 15 percent for soil type 2. This estimator's result
                ' is treated as degrees, so IsRad converts it.
                Case 4 'Only implemented for sands
                    MyFr = Soil_EST_FR_Sand_Nspt(MySPT)
                    If MySL.SoilType = 2 Then MyFr = MyFr * 0.85
                    If IsRad Then MyFr = MyFr * (Math.PI / 180)
                Case 9
                    MyFr = Soil_EST_FR_Peck1974_Nspt(MySPT)
                    If IsRad Then MyFr = MyFr * (Math.PI / 180)
                Case 5
                    Dim MyF1 As Double = Soil_EST_FR_Sand_Nspt(MySPT)
                    If MySL.SoilType = 2 Then MyF1 = MyF1 * 0.85
                    If IsRad Then MyF1 = MyF1 * (Math.PI / 180)
                    Dim MyN60, F3, GwS As Double
                    GwS = 100
                    If MyI.UnitSystem <> 2 Then GwS = GwS * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                    MyN60 = Soil_EST_N60_LiaoWhitman(MySPT, MySVE, nEfficiency, MyI.UnitSystem, GwS, MyXL)
                    F3 = EstimateFrictionFromSPT_KullhawyChen_2007(MyN60, IsRad, MyXL)
                    ' Case 5 blends two estimates, taking the lower one plus 40 percent of their
                    ' difference: 30 and 35 degrees give 30 + 0.4 * 5 = 32.
                    Dim cAvg As Double = 0.4
                    MyFr = Math.Min(F3, MyF1) + cAvg * Math.Abs(F3 - MyF1)
            End Select
            ' Applies the user factor to the tangent, angle = atan(tan(angle) / F_Fr), working in
            ' radians and converting back when the angle is in degrees. Example: 30 degrees with
            ' F_Fr 1.25 gives atan(0.577 / 1.25), about 24.8 degrees.
            If Not tempUserCode.s(0).F_Fr = 1 And tempUserCode.s(0).F_Fr > 0 Then
                Dim mytan As Double = MyFr, mypi As Double = 1
                If Not IsRad Then
                    mytan = MyFr * Math.PI / 180
                    mypi = 180 / Math.PI
                End If
                MyFr = Math.Atan(Math.Tan(mytan) / tempUserCode.s(0).F_Fr) * mypi
            End If

            SetFrictionAtElevation = MyFr

        End Function
        ''' <summary>
        ''' Returns undrained strength for soil type 1 only; other types get 0. The estimator's
        ''' value is divided by the user factor F_Su when that factor differs from 1, and both
        ''' values are logged.
        ''' </summary>
        Public Function SetUndrainedStrengthAtElevation(ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef MySVE As Double, ByRef tempUserCode As General_SoilCode, _
                                                        ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim MySPT As Double = Me.GetSPTatDepth(MyDepth1)
            Dim MySu As Double

            If MySL.SoilType = 1 Then
                MyXL.Add_SimpleEqual("Calculated N", "SPT", Math.Round(MySPT, 3), " at depth " & Math.Round(MyDepth1, 3) & MyI.UnitL)
                MySu = Soil_EST_Su_Nspt_KSF(MySPT, MyI.UnitSystem, MyXL, MyI)
                If Not tempUserCode.s(0).F_Su = 1 Then
                    Dim MySu2 As Double = MySu
                    MySu = MySu / tempUserCode.s(0).F_Su
                    MyXL.Add_TwoParameterFractionExtended("S", "u.des", "S", "u.Base", "", "FS", "SU", "", Math.Round(MySu, 3), MyI.UnitS, Math.Round(MySu2, 3), 0, 0, Math.Round(tempUserCode.s(0).F_Su, 3))

                End If
            End If
            SetUndrainedStrengthAtElevation = MySu

        End Function
        ''' <summary>
        ''' Returns an elastic modulus from the blow count at depth, chosen by soil type. Type 0
        ''' takes the lower of two estimators with Poisson ratio 0.35, types 2, 3 and 4 each use one
        ''' estimator, and type 1 uses Poisson ratio 0.4. Type 5 and other codes keep the soil's own
        ''' E.
        ''' </summary>
        Public Function SetElasticityAtElevation(ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByRef MySVE As Double, ByRef tempUserCode As General_SoilCode, _
                                                 ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            SetElasticityAtElevation = MySL.E
            Dim E1 As Double
            Dim MySPT As Double = Me.GetSPTatDepth(MyDepth1)
            If MySL.SoilType = 0 Then
                Dim v As Double, E2 As Double
                v = 0.35
                E1 = Soil_EST_E_RandolphNSPT(MySPT, v, MyI.UnitSystem)
                E2 = Soil_EST_E_DApollonia1970(MySPT, MyI.UnitSystem)
                SetElasticityAtElevation = Math.Min(E1, E2)

            ElseIf MySL.SoilType = 3 Then
                'Check piles Sands/ boring logs
                SetElasticityAtElevation = Soil_EST_E_BowlesSandGravel2(MySPT, MyI.UnitSystem)

            ElseIf MySL.SoilType = 2 Then
                'Bowles (1997)
                SetElasticityAtElevation = Soil_EST_E_BowlesSiltySand(MySPT, MyI.UnitSystem)

            ElseIf MySL.SoilType = 4 Then
                SetElasticityAtElevation = Soil_EST_E_BowlesSandGravel1(MySPT, MyI.UnitSystem)

            ElseIf MySL.SoilType = 1 Then
                Dim v As Double
                v = 0.4
                SetElasticityAtElevation = Soil_EST_E_RandolphNSPT(MySPT, v, MyI.UnitSystem)
            ElseIf MySL.SoilType = 5 Then
            End If
        End Function
        ''' <summary>
        ''' Same per-type choice as SetElasticityAtElevation but from a given N. There is no
        ''' default, so type 5 and codes without a branch return 0.
        ''' </summary>
        Public Function SetElasticityFromSPT(ByRef MySoilType As Integer, ByRef Nvalue As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim MySPT As Double = Nvalue
            Dim E1 As Double
            If MySoilType = 0 Then
                Dim v As Double, E2 As Double
                v = 0.35
                E1 = Soil_EST_E_RandolphNSPT(MySPT, v, MyI.UnitSystem)
                E2 = Soil_EST_E_DApollonia1970(MySPT, MyI.UnitSystem)
                SetElasticityFromSPT = Math.Min(E1, E2)

            ElseIf MySoilType = 3 Then
                'Check piles Sands/ boring logs
                SetElasticityFromSPT = Soil_EST_E_BowlesSandGravel2(MySPT, MyI.UnitSystem)

            ElseIf MySoilType = 2 Then
                'Bowles (1997)
                SetElasticityFromSPT = Soil_EST_E_BowlesSiltySand(MySPT, MyI.UnitSystem)

            ElseIf MySoilType = 4 Then
                SetElasticityFromSPT = Soil_EST_E_BowlesSandGravel1(MySPT, MyI.UnitSystem)

            ElseIf MySoilType = 1 Then
                Dim v As Double
                v = 0.4
                SetElasticityFromSPT = Soil_EST_E_RandolphNSPT(MySPT, v, MyI.UnitSystem)
            ElseIf MySoilType = 5 Then
            End If
        End Function
        ''' <summary>
        ''' Fills a lateral-analysis parameter by soil type. Types 0, 2, 3 and 4 get kReese from the
        ''' friction angle, type 1 gets e50 from Su, and other types are left unchanged. The soil is
        ''' updated through the ByRef argument.
        ''' </summary>
        Public Sub SetLateralAnalysisParametersAtElevation(ByRef MySL As MODsoils.Soil, ByRef MyU As Integer)
            Select Case MySL.SoilType
                Case 0 : MySL.kReese = Estimate_KreeseFromFrictionAngle(MySL.FR, 0, MyU)
                Case 3 : MySL.kReese = Estimate_KreeseFromFrictionAngle(MySL.FR, 0, MyU)
                Case 2 : MySL.kReese = Estimate_KreeseFromFrictionAngle(MySL.FR, 0, MyU)
                Case 4 : MySL.kReese = Estimate_KreeseFromFrictionAngle(MySL.FR, 0, MyU)
                Case 5 'Not used
                Case 1
                    MySL.e50 = Estimate_e50_FromSu(MySL.Su, MyU)

            End Select
        End Sub
        ''' <summary>
        ''' Deletes entry iDEL from a plain array by copying each later record into the one before
        ''' it with CopyTo, then shrinking the array by one. Because CopyTo overwrites the existing
        ''' objects, a reference held elsewhere to a shifted entry now shows the next record's data.
        ''' A one-element array becomes Nothing whatever iDEL is.
        ''' </summary>
        Public Sub RemoveAt(ByRef iDEL As Integer, ByRef T() As SPT_Record)
            If T Is Nothing Then Exit Sub
            Dim I, Upbound As Integer

            Upbound = T.GetUpperBound(0)
            If Upbound = 0 Then T = Nothing : Exit Sub

            For I = iDEL To Upbound - 1
                T(I + 1).CopyTo(T(I))
            Next
            ReDim Preserve T(Upbound - 1)

        End Sub
        ''' <summary>
        ''' Estimates OCR from the blow count at depth. Before the estimate, the initial effective
        ''' stress is floored at gd * ConvG * DTR, with DTR 7.5 scaled by 0.3048 for unit systems
        ''' above 1, and N60 returns the corrected N1_60 value. If the current stress differs from
        ''' the unfloored initial one and both are positive, OCR is scaled by initial / current: OCR
        ''' 2 with initial 100 and current 50 becomes 4. The result is at least 1.
        ''' </summary>
        Public Function SetOCRatElevation(ByRef MyDepth1 As Double, ByRef MySL As MODsoils.Soil, ByVal MySVEinitial As Double, ByRef N60 As Double, _
                                          ByRef MySVEcurrent As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim MySPT As Double = Me.GetSPTatDepth(MyDepth1)
            N60 = MySPT
            Dim DTR As Double = 7.5
            If MyI.UnitSystem > 1 Then DTR = DTR * 0.3048
            Dim MySVEi1 As Double = MySVEinitial
            MySVEinitial = Math.Max(MySVEinitial, MySL.gd * MyI.ConvG * DTR)

            SetOCRatElevation = Estimate_OCR_FrictionalSoils_Mayne_SPT(N60, MySL, MySVEinitial, MyI)
            N60 = SPT_N1_60(MySL, N60, MySVEinitial, MyI)

            If MySVEcurrent <> MySVEi1 Then
                If MySVEcurrent > 0 And MySVEi1 > 0 Then
                    SetOCRatElevation = SetOCRatElevation * MySVEi1 / MySVEcurrent
                End If
            End If

            SetOCRatElevation = Math.Max(SetOCRatElevation, 1)

        End Function

        ''' <summary>
        ''' Piecewise estimate of plasticity index from N. Below 2 it is 35. From 2 up to 30 it is
        ''' 15 + 35 * (30 - N) / 28, which gives 50 at N = 2 and 32.5 at N = 16. From 30 upward it
        ''' is 15.
        ''' </summary>
        Public Function PlasticityIndexClaySPT(ByRef nSPT As Double) As Double
            PlasticityIndexClaySPT = 15
            If nSPT < 30 And nSPT >= 2 Then
                PlasticityIndexClaySPT = 15 + 35 * (30 - nSPT) / 28
            ElseIf nSPT < 2 Then
                PlasticityIndexClaySPT = 35
            End If
        End Function
    End Class
End Module
End Namespace
