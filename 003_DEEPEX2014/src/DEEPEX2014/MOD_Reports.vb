' Holds the print-report settings and moves them between memory, XML and a delimited text form,
' and draws a summary table of analysis results across design sections. A PrintReport holds
' section codes, detail codes and a set of Graph_I entries. Each Write/Read pair handles one level
' of that tree, writing a count element before its items so the reader can size arrays before
' filling them. SetDefaultPrintReports and SetStandardGraph fill the structures with preset titles
' and curve codes. PrintReport_ToString and String_ToPrintReport form a matching line-based text
' round trip, and the module-level counters keep the position from which a multi-page print
' resumes.
Namespace DEEPEX2014

Public Module MOD_Reports
    Public PrintingIsDone As Boolean = False
    'indices to continue a print
    Public CurrentPage As Integer = 0

    Public CurrentPrintSection As Integer = 0
    Public CurrentPrintStage As Integer = 0
    Public CurrentPrintGraph As Integer = 0
    ''' <summary>
    ''' The page counter starts at 1, while the other resume indices start at 0.
    ''' </summary>
    Public CurrentPrintPage As Integer = 1
    Public CurrentPrintN1 As Integer = 0
    Public CurrentPrintN2 As Integer = 0
    Public CurrentPrintFooting As Integer = 0
    Public CurrentPrintWall As Integer = 0
    ''' <summary>
    ''' Has no initializer, so it starts at the Integer default of 0.
    ''' </summary>
    Public PrintStep As Integer

    ''' <summary>
    ''' All three flags default to True, so a new instance includes every equation group until
    ''' ReadXML or a caller clears one.
    ''' </summary>
    Public Class DeepEXequationOptions
        Public IncludePreliminaryKaKpEquations As Boolean = True
        Public IncludeBasalFScalculations As Boolean = True
        Public IncludeCloughEquations As Boolean = True
        ''' <summary>
        ''' Copies field by field; every field is a Boolean, so the copy and the original can then
        ''' change independently.
        ''' </summary>
        Public Function Clone() As DeepEXequationOptions
            Dim P As DeepEXequationOptions = New DeepEXequationOptions
            P.IncludeBasalFScalculations = Me.IncludeBasalFScalculations
            P.IncludeCloughEquations = Me.IncludeCloughEquations
            P.IncludePreliminaryKaKpEquations = Me.IncludePreliminaryKaKpEquations

            Return P
        End Function

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute and one child per flag; the
        ''' Booleans become the text "True" or "False" through implicit conversion, which is the
        ''' form ReadXML converts back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional GENNAME As String = "DeepEXequationOptions")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("IncludeBasalFScalculations", Me.IncludeBasalFScalculations)
            w.WriteElementString("IncludeCloughEquations", Me.IncludeCloughEquations)
            w.WriteElementString("IncludePreliminaryKaKpEquations", Me.IncludePreliminaryKaKpEquations)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child list of the element WriteToXML made; unknown names are skipped and a
        ''' missing flag keeps its current value, while text that does not convert to a Boolean
        ''' raises an InvalidCastException.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each n1 As Xml.XmlNode In wn
                Select Case n1.LocalName
                    Case "IncludeBasalFScalculations"
                        Me.IncludeBasalFScalculations = n1.InnerText
                    Case "IncludeCloughEquations"
                        Me.IncludeCloughEquations = n1.InnerText

                    Case "IncludePreliminaryKaKpEquations"
                        Me.IncludePreliminaryKaKpEquations = n1.InnerText

                End Select
            Next

        End Sub
    End Class

    ''' <summary>
    ''' "Number" holds the upper bound, not the count: three reports write 2, and Nothing writes -1
    ''' with no items. Each report gets its array index as its ID.
    ''' </summary>
    Public Sub WritePrintReportsToXML(ByRef w As System.Xml.XmlWriter, ByRef P() As PrintReport, ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "array")

        Dim i, n As Integer

        If P Is Nothing Then
            n = -1
        Else
            n = P.GetUpperBound(0)
        End If
        w.WriteElementString("Number", n)

        If n >= 0 Then
            For i = 0 To n
                WritePrintReportToXML(w, P(i), i)
            Next
        End If
        w.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Each array goes through its own helper, and "nGraphs" uses the same upper-bound convention
    ''' as "Number", so a report with no graphs writes -1.
    ''' </summary>
    Public Sub WritePrintReportToXML(ByRef w As System.Xml.XmlWriter, ByRef P As PrintReport, ByRef ID As String)
        w.WriteStartElement("PrintReport")
        w.WriteAttributeString("ID", ID)

        WriteIntegerArrayToXML(w, "Sections", P.Sections, "array")
        WriteIntegerArrayToXML(w, "Detail", P.Detail, "array")
        WriteBooleanArrayToXM(w, "printGraph", P.printGraph, "array")
        w.WriteElementString("nSTEP", P.nSTEP)
        w.WriteElementString("PrintSlopeDetail", P.PrintSlopeDetail)

        Dim i, n As Integer

        n = -1
        If P.graph IsNot Nothing Then
            n = P.graph.GetUpperBound(0)
        End If
        w.WriteElementString("nGraphs", n)

        If n >= 0 Then
            For i = 0 To n
                WriteGraphItoXML(w, P.graph(i), i)
            Next
        End If

        w.WriteEndElement()
    End Sub

    Public Sub ReadPrintReportsXML(ByRef wn As Xml.XmlNode, ByRef P() As PrintReport)
        ' Starts from Nothing so that, when "Number" is -1, the caller gets an empty result
        ' instead of stale reports.
        P = Nothing
        Dim i, j As Integer
        i = -1


        ' "Number" must come before the first PrintReport element because that is where P gets its
        ' size; reports are filled in document order and the ID attribute is not read.
        For Each n1 As Xml.XmlNode In wn
            Select Case n1.LocalName

                Case "Number"
                    j = n1.InnerText
                    If j >= 0 Then ReDim P(j)

                Case "PrintReport"
                    i = i + 1
                    ' P(i) goes ByRef, so the structure held in the array slot is filled in place.
                    ReadPrintReportXML(n1, P(i))

            End Select
        Next

    End Sub

    Public Sub ReadPrintReportXML(ByRef wn As Xml.XmlNode, ByRef P As PrintReport)
        ' Only graph is reset here; Sections, Detail and printGraph are replaced only when their
        ' elements are present, so otherwise they keep what P already held.
        P.graph = Nothing
        Dim nstep, i As Integer
        i = -1
        For Each n1 As Xml.XmlNode In wn.ChildNodes

            Select Case n1.LocalName
                Case "Sections"
                    ReadIntegerArrayFromXML(n1, P.Sections)
                Case "Detail"
                    ReadIntegerArrayFromXML(n1, P.Detail)
                Case "printGraph"
                    ReadBooleanArrayFromXML(n1, P.printGraph)
                Case "nSTEP"
                    P.nSTEP = n1.InnerText
                Case "PrintSlopeDetail"
                    P.PrintSlopeDetail = n1.InnerText
                Case "nGraphs"
                    nstep = n1.InnerText
                    ' The value is an upper bound, so 2 makes three slots, and it must come before
                    ' the Graph_I elements, the order WritePrintReportToXML writes.
                    If nstep >= 0 Then ReDim P.graph(nstep)
                Case "Graph_I"
                    i = i + 1
                    ReadGraphIXML(n1, P.graph(i))

            End Select
        Next

    End Sub

    ''' <summary>
    ''' graph and printGraph run in parallel by index: printGraph(i) is the on/off flag that goes
    ''' with graph(i) in the defaults and in the text form.
    ''' </summary>
    Public Structure PrintReport
        Public Sections() As Integer
        Public Detail() As Integer
        Public nSTEP As Integer
        Public graph() As Graph_I
        Public printGraph() As Boolean
        Public PrintSlopeDetail As Integer
        ' Detail codes, numbered as the table columns of Reports_Sections (7 is EQ there).
        Public Const Lat_pressure As Integer = 0, Lat_shear As Integer = 1, Wall_surcharge As Integer = 2, Wall_presure As Integer = 3
        Public Const Net_pressure As Integer = 4, Shear_force As Integer = 5, Deflection As Integer = 6, Moment_demands As Integer = 8, Shear_demands As Integer = 9
    End Structure

    ''' <summary>
    ''' Two title lines plus the list of curve codes drawn in one chart.
    ''' </summary>
    Public Structure Graph_I
        Public Line1 As String
        Public Line2 As String
        Public IncludedGR() As Integer
    End Structure

    Public Sub WriteGraphItoXML(ByRef w As System.Xml.XmlWriter, ByRef P As Graph_I, ByRef ID As String)
        w.WriteStartElement("Graph_I")
        w.WriteAttributeString("ID", ID)

        w.WriteElementString("Line1", P.Line1)
        w.WriteElementString("Line2", P.Line2)
        WriteIntegerArrayToXML(w, "IncludedGR", P.IncludedGR, "array")

        w.WriteEndElement()
    End Sub

    Public Sub ReadGraphIXML(ByRef wn As Xml.XmlNode, ByRef P As Graph_I)
        For Each n1 As Xml.XmlNode In wn
            Select Case n1.LocalName
                Case "Line1"
                    P.Line1 = n1.InnerText
                Case "Line2"
                    P.Line2 = n1.InnerText
                Case "IncludedGR"
                    ReadIntegerArrayFromXML(n1, P.IncludedGR)
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Builds a single default report. Sections gets 18 codes: 30, then 0 through 15 (i - 1 for i =
    ''' 1 to 16), then 22. Detail gets six codes, and three graphs are set up, all switched on.
    ''' </summary>
    Public Sub SetDefaultPrintReports(ByRef PR() As PrintReport)
        Dim i As Integer
        ' ReDim Preserve to index 0 keeps only the first report, dropping any others, and creates
        ' one if PR was Nothing.
        ReDim Preserve PR(0)
        ReDim Preserve PR(0).Sections(17)

        PR(0).nSTEP = 2
        PR(0).Sections(0) = 30
        For i = 1 To 16
            PR(0).Sections(i) = i - 1
        Next
        PR(0).Sections(17) = 22

        ReDim Preserve PR(0).Detail(5)
        PR(0).Detail(0) = 0
        PR(0).Detail(1) = 2
        PR(0).Detail(2) = 3
        PR(0).Detail(3) = 4
        PR(0).Detail(4) = 5
        PR(0).Detail(5) = 6

        ReDim Preserve PR(0).graph(2)
        ReDim Preserve PR(0).printGraph(2)

        ' The first chart combines five codes, one of them 7, the EQ column named in the
        ' structure's comment.
        ReDim Preserve PR(0).graph(0).IncludedGR(4)
        PR(0).printGraph(0) = True
        PR(0).graph(0).Line1 = "Lateral Pressures"
        PR(0).graph(0).Line2 = " "
        PR(0).graph(0).IncludedGR(0) = 0
        PR(0).graph(0).IncludedGR(1) = 1
        PR(0).graph(0).IncludedGR(2) = 2
        PR(0).graph(0).IncludedGR(3) = 3
        PR(0).graph(0).IncludedGR(4) = 7

        ' The moment and deflection charts each plot a single code.
        ReDim Preserve PR(0).graph(1).IncludedGR(0)
        PR(0).printGraph(1) = True
        PR(0).graph(1).Line1 = "Bending Moments"
        PR(0).graph(1).Line2 = " "
        PR(0).graph(1).IncludedGR(0) = 4

        ReDim Preserve PR(0).graph(2).IncludedGR(0)
        PR(0).printGraph(2) = True
        PR(0).graph(2).Line1 = "Lateral Wall Deflections"
        PR(0).graph(2).Line2 = " "
        PR(0).graph(2).IncludedGR(0) = 6


    End Sub

    ''' <summary>
    ''' Fills GRI for chart type n of stage MyN on wall MyW. Line1 becomes the title ending in " for
    ''' wall " and the wall name, and Line2 holds the unit label shifted right by leading spaces.
    ''' </summary>
    Public Sub SetStandardGraph(ByVal n As Integer, ByVal MyN As Integer,
                                ByRef GRI As MOD_Reports.Graph_I, ByRef MyW As MOD_WallTemplate.WallInstance,
                                ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim line1, Sa, UnitShear, UnitMoment, UnitDeflection, UnitPressure As String

        Dim MyArraySize As Integer = 0

        ' System 1 uses fixed labels; 2 and above build them from the project's unit fields. For
        ' example, UnitF "kN" and UnitL "m" give "(kN-m/m)" for moment and "(kN/m)" for shear. Any
        ' other value leaves the labels Nothing, which concatenation treats as empty.
        Select Case MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
            Case 1
                UnitShear = "(k/ft)"
                UnitMoment = "(k-ft/ft)"
                UnitDeflection = "(inches)"
                UnitPressure = "(ksf)"
            Case Is >= 2
                UnitShear = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                UnitMoment = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "-" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                UnitDeflection = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
                UnitPressure = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
        End Select

        Select Case n
            Case 0
                line1 = "Wall Bending Moments Stage: " & MyN
                Sa = "          " & UnitMoment
                ' With MyArraySize 0, ReDim Preserve resizes IncludedGR to one element, and that
                ' element is then overwritten.
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 4
            Case 1
                line1 = "Wall Shear Stage: " & MyN
                Sa = "          " & UnitShear
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 5
            Case 2
                line1 = "Lateral Soil Pressures Stage: " & MyN
                Sa = "               " & UnitPressure
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 1
            Case 3
                line1 = "Water Pressures on Wall Stage: " & MyN
                Sa = "               " & UnitPressure
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 3
            Case 4
                line1 = "Surcharge Pressures on Wall Stage: " & MyN
                Sa = "               " & UnitPressure
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 2
            Case 5
                line1 = "Surcharge Pressures on Wall Stage: " & MyN
                Sa = "               " & UnitPressure
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 0
            Case 6
                line1 = "Lateral Pressures on Wall Stage: " & MyN
                Sa = "               " & UnitPressure
                ' The combined pressure chart widens IncludedGR to five codes, matching the first
                ' default graph.
                MyArraySize = 4
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 0
                GRI.IncludedGR(1) = 1
                GRI.IncludedGR(2) = 2
                GRI.IncludedGR(3) = 3
                GRI.IncludedGR(4) = 7
            Case 7
                line1 = "Wall Deflections Stage: " & MyN
                Sa = "           " & UnitDeflection
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 6
            Case 8
                ' This case leaves IncludedGR as it was and builds Line2 from the first cost
                ' record. If reading the city fails, Sa becomes " "; if the state also fails, Sa
                ' keeps what it had. A city A and state B give "City: A, B".
                line1 = "Cost Estimation Summary Project: " & MOD_3D_Project.Project3D.GeneralInfo.Name
                Try
                    Sa = "City: " + P3.DEEP_COST(0).CityCST.City
                Catch ex As Exception
                    Sa = " "
                End Try
                Try
                    Sa = Sa & ", " & P3.DEEP_COST(0).StateDes
                Catch ex As Exception

                End Try
            Case 9
                line1 = "Seismic Lateral Pressures on Wall Stage: " & MyN
                Sa = "               " & UnitPressure
                MyArraySize = 0
                ReDim Preserve GRI.IncludedGR(MyArraySize)
                GRI.IncludedGR(0) = 7
        End Select
        ' A value of n outside 0 to 9 matches no case, so line1 and Sa stay Nothing: Line1 becomes
        ' " for wall " plus the name, and Line2 is Nothing.
        line1 = line1 & " for wall " & MyW.Name
        GRI.Line1 = line1
        GRI.Line2 = Sa

    End Sub

    ''' <summary>
    ''' Appends to e without clearing it, one field group per line. Sections {30, 0, 1} with DIVS
    ''' "," add "2" and then "30,0,1", each followed by vbCrLf.
    ''' </summary>
    Public Sub PrintReport_ToString(ByRef P As PrintReport, ByRef e As String, ByRef DIVS As String)

        Dim i, n, j As Integer
        n = P.Sections.GetUpperBound(0)
        e = e & n & vbCrLf
        ' The guard writes all values but the last with DIVS after each, then ends the line with
        ' the last value, so a one-element array writes just that value.
        If n > 0 Then
            For i = 0 To n - 1
                e = e & P.Sections(i) & DIVS
            Next
        End If
        e = e & P.Sections(n) & vbCrLf
        n = P.Detail.GetUpperBound(0)

        ' Detail's upper bound and nSTEP go out before the Detail values; String_ToPrintReport
        ' reads them in the same order.
        e = e & n & vbCrLf
        e = e & P.nSTEP & vbCrLf

        If n >= 0 Then
            For i = 0 To n - 1
                e = e & P.Detail(i) & DIVS
            Next
            e = e & P.Detail(n) & vbCrLf
        End If


        ' For each graph: flag, Line1 and Line2 on one line, then IncludedGR's upper bound, then
        ' its values.
        n = P.graph.GetUpperBound(0)
        e = e & n & vbCrLf
        For i = 0 To n
            e = e & P.printGraph(i) & DIVS
            e = e & P.graph(i).Line1 & DIVS
            e = e & P.graph(i).Line2 & vbCrLf
            j = P.graph(i).IncludedGR.GetUpperBound(0)
            e = e & j & vbCrLf

            If j >= 0 Then
                ' j serves as both limit and counter. The For loop takes j - 1 once at entry, and
                ' on exit j equals the original upper bound, so the next line writes the last
                ' element. An upper bound of 4 writes elements 0 to 3 in the loop and leaves j =
                ' 4.
                For j = 0 To j - 1
                    e = e & P.graph(i).IncludedGR(j) & DIVS
                Next
                e = e & P.graph(i).IncludedGR(j) & vbCrLf
            End If

        Next

    End Sub

    ''' <summary>
    ''' Parses the layout of PrintReport_ToString from position nST and returns the index just past
    ''' the text consumed. After each token it advances by the token length plus 2 for vbCrLf or
    ''' plus 1 for DIVS, so DIVS is taken as one character.
    ''' </summary>
    Public Function String_ToPrintReport(ByRef P As PrintReport, ByVal nST As Integer, ByRef e As String, ByRef DIVS As String) As Integer

        Dim s As String
        Dim n As Integer = e.Length - 1

        Dim i, j, k, m, q As Integer

        i = nST
        s = GetTextToChar(e, i, n, vbCrLf, True)
        j = CInt(s)
        ' Token lengths are recomputed from the parsed value's ToString, so numbers must be in the
        ' form PrintReport_ToString writes. For example, "17" advances 2 + 2 = 4.
        i = i + s.Length + 2
        ' ReDim Preserve keeps any existing values of P that are not overwritten by the parse.
        ReDim Preserve P.Sections(j)
        If j > 0 Then
            For m = 0 To j - 1
                P.Sections(m) = GetTextToChar(e, i, n, DIVS, True)
                s = P.Sections(m).ToString
                i = i + s.Length + 1
            Next
        End If

        P.Sections(j) = GetTextToChar(e, i, n, vbCrLf, True)
        s = P.Sections(j).ToString
        i = i + s.Length + 2

        ' The Detail upper bound is read before nSTEP, mirroring the writer.
        j = GetTextToChar(e, i, n, vbCrLf, True)
        s = j.ToString
        i = i + s.Length + 2
        P.nSTEP = GetTextToChar(e, i, n, vbCrLf, True)
        s = P.nSTEP.ToString
        i = i + s.Length + 2

        If j >= 0 Then
            ReDim Preserve P.Detail(j)
            For m = 0 To j - 1
                P.Detail(m) = GetTextToChar(e, i, n, DIVS, True)
                s = P.Detail(m).ToString
                i = i + s.Length + 1
            Next
            P.Detail(j) = GetTextToChar(e, i, n, vbCrLf, True)
            s = P.Detail(j).ToString
            i = i + s.Length + 2
        End If
        j = GetTextToChar(e, i, n, vbCrLf, True)
        s = j.ToString
        i = i + s.Length + 2
        If j >= 0 Then
            ReDim Preserve P.graph(j)
            ReDim Preserve P.printGraph(j)


            ' The loop reads graphs 0 to j - 1, and the last graph is read after it. On exit m
            ' equals j, so P.graph(m) below refers to the same entry as P.graph(j).
            For m = 0 To j - 1
                P.printGraph(m) = GetTextToChar(e, i, n, DIVS, True)
                s = P.printGraph(m).ToString
                i = i + s.Length + 1

                ' Titles advance by their own length, so a title must not contain DIVS or a line
                ' break.
                P.graph(m).Line1 = GetTextToChar(e, i, n, DIVS, True)
                s = P.graph(m).Line1
                i = i + s.Length + 1
                P.graph(m).Line2 = GetTextToChar(e, i, n, vbCrLf, True)
                s = P.graph(m).Line2
                i = i + s.Length + 2
                k = GetTextToChar(e, i, n, vbCrLf, True)
                s = k.ToString
                i = i + s.Length + 2
                If k >= 0 Then
                    ReDim Preserve P.graph(m).IncludedGR(k)
                    For q = 0 To k - 1
                        P.graph(m).IncludedGR(q) = GetTextToChar(e, i, n, DIVS, True)
                        s = P.graph(m).IncludedGR(q).ToString
                        i = i + s.Length + 1
                    Next
                    P.graph(m).IncludedGR(k) = GetTextToChar(e, i, n, vbCrLf, True)
                    s = P.graph(m).IncludedGR(k).ToString
                    i = i + s.Length + 2
                End If
            Next
            P.printGraph(j) = GetTextToChar(e, i, n, DIVS, True)
            s = P.printGraph(j).ToString
            i = i + s.Length + 1
            P.graph(j).Line1 = GetTextToChar(e, i, n, DIVS, True)
            s = P.graph(m).Line1
            i = i + s.Length + 1
            P.graph(j).Line2 = GetTextToChar(e, i, n, vbCrLf, True)
            s = P.graph(m).Line2
            i = i + s.Length + 2
            k = GetTextToChar(e, i, n, vbCrLf, True)
            s = k.ToString
            i = i + s.Length + 2
            If k >= 0 Then
                ReDim Preserve P.graph(j).IncludedGR(k)
                For q = 0 To k - 1
                    P.graph(j).IncludedGR(q) = GetTextToChar(e, i, n, DIVS, True)
                    s = P.graph(j).IncludedGR(q).ToString
                    i = i + s.Length + 1
                Next
                P.graph(j).IncludedGR(k) = GetTextToChar(e, i, n, vbCrLf, True)
                s = P.graph(m).IncludedGR(k).ToString
                i = i + s.Length + 2
            End If
        End If

        ' Pointing past the last IncludedGR line lets the caller continue parsing from here.
        Return i


    End Function

    ''' <summary>
    ''' Reduces each design section's stage results to their worst values and draws a table with one
    ''' row per section. The factors of safety are minima over all stages of both walls, the moments
    ''' are maxima per unit width, and the support reaction is the largest absolute value per unit
    ''' spacing.
    ''' </summary>
    Public Sub Print_GenSummaryTableAllDS_GR(ByRef g As Graphics, ByVal MyXo As Integer, ByVal MyYo As _
                                          Integer, ByRef DS() As DesignSection, ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        Dim b, n, k, i, j, w, l, m, Ski As Integer
        Dim FS_Rotational(), FS_Passive(), FS_Embedment(), EmbedmentSF(), StdDevSup(), Wall1BasalFS(), Wall2BasalFS(), Wall3BasalFS(), StdDevCan(), MaxShear(), MaxPosM(), MaxNegM(), ToeStress(), Rmin(), Rmax() As Double
        Dim OK_Rotational(), OK_Passive(), OK_Embedment(), OK_Bearing() As Boolean
        Dim WallCases(), DateLastRun(), FooterInfo() As String
        Dim StageCount() As Integer
        Ski = 0
        ' b becomes the largest support upper bound over all sections; the Try leaves b at -1 when
        ' DS(0) gives no Supports, and sections that fail are skipped.
        n = DS.GetUpperBound(0)
        Try
            b = DS(0).Supports.Count - 1
        Catch ex As Exception
            b = -1
        End Try

        For i = 0 To n
            Try
                k = DS(i).Supports.Count - 1
                b = Math.Max(k, b)
            Catch ex As Exception

            End Try
        Next

        m = n
        ReDim Preserve FS_Rotational(m)
        ReDim Preserve FS_Passive(m)
        ReDim Preserve FS_Embedment(m)
        ReDim Preserve OK_Rotational(m)
        ReDim Preserve OK_Passive(m)
        ReDim Preserve OK_Embedment(m)
        ReDim Preserve WallCases(m)
        ReDim Preserve DateLastRun(m)
        ReDim Preserve FooterInfo(m)
        ReDim Preserve OK_Bearing(m)
        ReDim Preserve EmbedmentSF(m)
        ReDim Preserve StageCount(m)
        ReDim Preserve StdDevSup(m)
        ReDim Preserve Wall1BasalFS(m)
        ReDim Preserve Wall2BasalFS(m)
        ReDim Preserve Wall3BasalFS(m)
        ReDim Preserve StdDevCan(m)
        ReDim Preserve MaxShear(m)
        ReDim Preserve MaxPosM(m)
        ReDim Preserve MaxNegM(m)
        ReDim Preserve ToeStress(m)


        If b >= 0 Then
            ReDim Preserve Rmin(b)
            ReDim Preserve Rmax(b)
        End If

        w = 0
        WallCases(w) = "No Calc"
        DateLastRun(w) = "No Calc"
        OK_Rotational(w) = False
        OK_Passive(w) = False
        For i = 0 To n

            ' Starting at 1000.0 lets the first Math.Min take the real stage value. A factor whose
            ' OK flag stays False keeps 1000 but is never shown.
            FS_Rotational(i) = 1000.0
            FS_Passive(i) = 1000.0
            FS_Embedment(i) = 1000.0
            Wall1BasalFS(i) = 1000.0
            OK_Bearing(i) = False
            OK_Rotational(i) = False
            OK_Embedment(i) = False
            ' Stages run from 0 to GetNumberOfStages inclusive.
            l = DS(i).GetNumberOfStages
            For k = 0 To l
                ' Segmental walls always set the passive, rotation and bearing flags and take
                ' those minima. Other walls take a factor only in stages whose Use_FS flag is set,
                ' and only they feed embedment.
                If DS(i).Staging(0).MyWall.WallType = gType.Segmental Then
                    OK_Bearing(i) = True
                    OK_Rotational(i) = True
                    OK_Passive(i) = True
                    FS_Passive(i) = Math.Min(DS(i).Staging(0).S(k).ToeFSpas, FS_Passive(i))
                    FS_Rotational(i) = Math.Min(DS(i).Staging(0).S(k).ToeFSrot, FS_Rotational(i))
                    Wall1BasalFS(i) = Math.Min(DS(i).Staging(0).S(k).FS_Bearing, Wall1BasalFS(i))
                Else
                    If DS(i).Staging(0).S(k).Use_FS_PAS = True Then
                        OK_Passive(i) = True
                        FS_Passive(i) = Math.Min(DS(i).Staging(0).S(k).ToeFSpas, FS_Passive(i))
                    End If
                    If DS(i).Staging(0).S(k).Use_FS_ROT = True Then
                        OK_Rotational(i) = True
                        FS_Rotational(i) = Math.Min(DS(i).Staging(0).S(k).ToeFSrot, FS_Rotational(i))
                    End If
                    If DS(i).Staging(0).S(k).Use_FS_Embed = True Then
                        OK_Embedment(i) = True
                        FS_Embedment(i) = Math.Min(DS(i).Staging(0).S(k).ToeFSembed, FS_Embedment(i))
                    End If
                End If
                ' The right wall's stages feed the same minima, its bearing value included, in
                ' Wall1BasalFS.
                If DS(i).UseRightWall Then
                    If DS(i).Staging(1).MyWall.WallType = gType.Segmental Then
                        OK_Bearing(i) = True
                        OK_Rotational(i) = True
                        OK_Passive(i) = True
                        FS_Passive(i) = Math.Min(DS(i).Staging(1).S(k).ToeFSpas, FS_Passive(i))
                        FS_Rotational(i) = Math.Min(DS(i).Staging(1).S(k).ToeFSrot, FS_Rotational(i))
                        Wall1BasalFS(i) = Math.Min(DS(i).Staging(1).S(k).FS_Bearing, Wall1BasalFS(i))
                    Else
                        If DS(i).Staging(1).S(k).Use_FS_PAS = True Then
                            OK_Passive(i) = True
                            FS_Passive(i) = Math.Min(DS(i).Staging(1).S(k).ToeFSpas, FS_Passive(i))
                        End If
                        If DS(i).Staging(1).S(k).Use_FS_ROT = True Then
                            OK_Rotational(i) = True
                            FS_Rotational(i) = Math.Min(DS(i).Staging(1).S(k).ToeFSrot, FS_Rotational(i))
                        End If
                        If DS(i).Staging(1).S(k).Use_FS_Embed = True Then
                            OK_Embedment(i) = True
                            FS_Embedment(i) = Math.Min(DS(i).Staging(1).S(k).ToeFSembed, FS_Embedment(i))
                        End If
                    End If

                End If
            Next
            ' Reactions are divided by support spacing S, and ToeStress keeps the largest absolute
            ' per-unit reaction of any support, shown under "Max Support R". A failure ends the
            ' loop for that section, keeping the values gathered so far.
            Try
                For j = 0 To DS(i).Supports.Count - 1
                    Rmin(j) = Math.Min(DS(i).Supports(j).Rmin / DS(i).Supports(j).S, Rmin(j))
                    Rmax(j) = Math.Max(DS(i).Supports(j).Rmax / DS(i).Supports(j).S, Rmax(j))
                    ToeStress(i) = Math.Max(Math.Abs(DS(i).Supports(j).Rmin / DS(i).Supports(j).S), ToeStress(i))
                    ToeStress(i) = Math.Max(Math.Abs(DS(i).Supports(j).Rmax / DS(i).Supports(j).S), ToeStress(i))
                Next
            Catch ex As Exception
            End Try
            ' Moments are divided by the wall's S and rounded to 2 decimals; with a right wall,
            ' the larger magnitude of the two wins.
            MaxPosM(i) = Math.Round(Math.Abs(DS(i).Staging(0).Wres.RES.MmaxP / DS(i).Staging(0).MyWall.S), 2)
            MaxNegM(i) = Math.Round(Math.Abs(DS(i).Staging(0).Wres.RES.MmaxN / DS(i).Staging(0).MyWall.S), 2)
            If DS(i).UseRightWall Then
                MaxPosM(i) = Math.Max(Math.Round(Math.Abs(DS(i).Staging(1).Wres.RES.MmaxP / _
                                  DS(i).Staging(1).MyWall.S), 2), _
                                  MaxPosM(i))
                MaxNegM(i) = Math.Max(Math.Round(Math.Abs(DS(i).Staging(1).Wres.RES.MmaxN / _
                                  DS(i).Staging(1).MyWall.S), 2), _
                                  MaxNegM(i))
            End If

        Next

        ' The table has 9 columns and n + 3 rows: rows 0 and 1 are headers and section i goes in
        ' row i + 2. Filling it with " - " leaves a dash wherever no value is set, such as a
        ' factor whose flag never turned on.
        Dim MyCells(8, 2 + n) As String
        Dim ncx, ncy As Integer

        ncx = MyCells.GetUpperBound(0)
        For i = 0 To ncx
            ncy = MyCells.GetUpperBound(1)
            For j = 0 To ncy
                MyCells(i, j) = " - "
            Next
        Next

        MyCells(0, 0) = "#"
        MyCells(1, 0) = "Design Section"
        MyCells(2, 0) = "Max. Pos. M"
        MyCells(3, 0) = "Max. Neg. M"
        MyCells(4, 0) = "FS Toe"
        MyCells(5, 0) = "FS Toe"
        MyCells(6, 0) = "FS Toe"
        MyCells(7, 0) = "FS Toe"
        MyCells(8, 0) = "Max Support R"

        MyCells(0, 1) = " "
        MyCells(1, 1) = "Name"
        MyCells(4, 1) = "Passive"
        MyCells(5, 1) = "Rotation"
        MyCells(6, 1) = "Embedment"
        MyCells(7, 1) = "Bearing"
        MyCells(8, 1) = MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL

        ' Only unit systems 1 and 2 label the moment columns; other systems keep the dash.
        Select Case MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
            Case 2
                MyCells(2, 1) = "(kN-m/m)"
                MyCells(3, 1) = "(kN-m/m)"
            Case 1
                MyCells(2, 1) = "(k-ft/ft)"
                MyCells(3, 1) = "(k-ft/ft)"
        End Select

        For i = 0 To n
            k = i + 2
            ' Numbers are stored in the String cells through implicit conversion.
            MyCells(0, k) = i
            MyCells(1, k) = DS(i).Name
            MyCells(2, k) = Math.Round(MaxPosM(i), 2)
            MyCells(3, k) = Math.Round(MaxNegM(i), 2)
            If OK_Passive(i) Then
                MyCells(4, k) = Math.Round(FS_Passive(i), 3)
            End If
            If OK_Rotational(i) Then
                MyCells(5, k) = Math.Round(FS_Rotational(i), 3)
            End If
            If OK_Embedment(i) Then
                MyCells(6, k) = Math.Round(FS_Embedment(i), 3)
            End If
            If OK_Bearing(i) Then
                MyCells(7, k) = Math.Round(Wall1BasalFS(i), 3)
            End If
            MyCells(8, k) = Math.Round(ToeStress(i), 3)
        Next

        ' A drawing failure is swallowed, so the caller continues with nothing drawn.
        Try
            DrawTableGR(g, True, 0, 2, 1, MyXo, MyYo, MyCells, _
        True, "Analysis Summary for All Design Sections", 8, 780, _
        MyFontTitle, MyFontCells, False)
        Catch ex As Exception

        End Try


    End Sub



    ''' <summary>
    ''' A header and text pair, both defaulting to a single space.
    ''' </summary>
    Public Class TableRow2
        Public Header As String = " "
        Public Text As String = " "
    End Class
End Module
End Namespace
