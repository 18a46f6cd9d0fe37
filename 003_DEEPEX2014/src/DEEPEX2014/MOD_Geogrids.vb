' Holds three kinds of reinforcement element (steel strips or grids, geogrids and geotextiles) and
' moves lists of them between memory and two stored forms: a delimiter-separated text block and
' XML. Each module-level list routine wraps its items in a start marker line, a count line holding
' the last index, one record line per item and an end marker. The per-item FromString and ToString
' methods must read and write fields in the same order. Each class also converts its units in
' place, copies itself into an existing instance, and builds a string grid for display. The steel
' strip class also computes its area after a corrosion thickness loss, optionally logging each
' step to a result report.
Namespace DEEPEX2014
Public Module MOD_Geogrids
    ''' <summary>
    ''' Reads a steel strip section from e starting at cursor n. The first call consumes the start
    ''' marker line, the second the count line, then one record per item, then the end marker line.
    ''' The count line holds the last index, not the number of items, so a stored 2 yields three
    ''' strips and -1 yields an empty list. The caller's list is cleared first, so its previous
    ''' contents are discarded even when the section is empty.
    ''' </summary>
    Public Sub SteelStripsFromString(ByRef e As String, ByRef SS As List(Of SteelStrip), ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer)
        Dim j As Integer
        Dim i As Integer
        Dim s As String
        ' The marker text is read only to move n past it; its content is not checked.
        s = GetTextToCharNew(e, n, vbNewLine)
        j = CInt(GetTextToCharNew(e, n, vbNewLine))
        SS.Clear()
        If j >= 0 Then
            For i = 0 To j
                SS.Add(New SteelStrip)
                ' Each new strip reads its own fields from the same string and cursor, so n ends
                ' after that item's closing newline, ready for the next item or the end marker.
                SS(i).FromString(e, n, DIVS, MyVER)
            Next i
        End If
        ' Consumes the end marker line so n is left at the start of whatever section follows.
        s = GetTextToCharNew(e, n, vbNewLine)

    End Sub
    ''' <summary>
    ''' Writes the exact block that SteelStripsFromString expects: a start marker line, the last
    ''' index, one line per strip and an end marker. For three strips the count line is 2; for an
    ''' empty list it is -1 and no item lines follow.
    ''' </summary>
    Public Function SteelStripsToString(ByRef SS As List(Of SteelStrip), ByRef DIVS As String, ByVal MyVER As Double) As String
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        Dim E As String
        s += "*START DATA FOR ADDITIONAL STEEL STRIP" & vbNewLine
        Try
            ' If SS is Nothing, reading Count throws and the catch writes -1, so a missing list
            ' produces an empty section rather than an error.
            n = SS.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        s += n & vbNewLine
        If n >= 0 Then
            For i = 0 To n
                ' Each item's ToString already ends with vbNewLine, so records are simply
                ' concatenated.
                E = SS(i).ToString(DIVS, MyVER)
                s += E
            Next i
        End If
        s += "*END DATA FOR ADDITIONAL STEEL STRIP" & vbNewLine
        Return s
    End Function

    ''' <summary>
    ''' Same layout and cursor handling as the steel strip reader, applied to geogrids; the count
    ''' line again holds the last index, so -1 leaves the list empty.
    ''' </summary>
    Public Sub GeoGridsFromString(ByRef e As String, ByRef SS As List(Of GeoGrid), ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer)
        Dim j As Integer
        Dim i As Integer
        Dim s As String
        s = GetTextToCharNew(e, n, vbNewLine)
        j = CInt(GetTextToCharNew(e, n, vbNewLine))
        SS.Clear()
        If j >= 0 Then
            For i = 0 To j
                SS.Add(New GeoGrid)
                SS(i).FromString(e, n, DIVS, MyVER)
            Next i
        End If
        s = GetTextToCharNew(e, n, vbNewLine)

    End Sub
    ''' <summary>
    ''' Writes the geogrid block in the shape GeoGridsFromString reads; a Nothing list is written as
    ''' an empty section with count -1.
    ''' </summary>
    Public Function GeoGridsToString(ByRef SS As List(Of GeoGrid), ByRef DIVS As String, ByVal MyVER As Double) As String
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        Dim E As String
        s += "*START DATA FOR ADDITIONAL GEOGRID" & vbNewLine
        Try
            n = SS.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        s += n & vbNewLine
        If n >= 0 Then
            For i = 0 To n
                E = SS(i).ToString(DIVS, MyVER)
                s += E
            Next i
        End If
        s += "*END DATA FOR ADDITIONAL GEOGRID" & vbNewLine
        Return s
    End Function

    ''' <summary>
    ''' Geotextile counterpart of the list reader: marker, last index, items, marker, all advancing
    ''' the shared cursor n. J is not part of the text record, so each item read here keeps the
    ''' constructor value for J.
    ''' </summary>
    Public Sub GeoTextilesFromString(ByRef e As String, ByRef SS As List(Of Geotextile), ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer)
        Dim j As Integer
        Dim i As Integer
        Dim s As String
        s = GetTextToCharNew(e, n, vbNewLine)
        j = CInt(GetTextToCharNew(e, n, vbNewLine))
        SS.Clear()
        If j >= 0 Then
            For i = 0 To j
                SS.Add(New Geotextile)
                SS(i).FromString(e, n, DIVS, MyVER)
            Next i
        End If
        s = GetTextToCharNew(e, n, vbNewLine)

    End Sub
    ''' <summary>
    ''' Writes the geotextile block for GeoTextilesFromString; the count line is Count minus one,
    ''' and a Nothing list falls back to -1.
    ''' </summary>
    Public Function GeoTextilesToString(ByRef SS As List(Of Geotextile), ByRef DIVS As String, ByVal MyVER As Double) As String
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        Dim E As String
        s += "*START DATA FOR ADDITIONAL GEOTEXTILE" & vbNewLine
        Try
            n = SS.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        s += n & vbNewLine
        If n >= 0 Then
            For i = 0 To n
                E = SS(i).ToString(DIVS, MyVER)
                s += E
            Next i
        End If
        s += "*END DATA FOR ADDITIONAL GEOTEXTILE" & vbNewLine
        Return s
    End Function

    ''' <summary>
    ''' Metal reinforcement that is either a grid of bars or a flat strip, with SteelStripType
    ''' choosing which area field applies: Anet for a grid, Ac for a strip. The rebar entry R
    ''' supplies the bar diameter used when grid area is reduced for corrosion, and Rebar_mat_index
    ''' picks the material whose strength is shown in the table.
    ''' </summary>
    Public Class SteelStrip
        Public Name As String
        Public b As Double                  'Width(mm)
        Public Ec As Double                 'Thickness(m)
        Public Ac As Double                 'Area(mm2)
        Public Anet As Double               'Net Area(mm2) for a grid
        Public St As Double
        Public R As Rebar
        Public N_of_bars As Integer
        Public Fy As Double                     'Ksi
        Public Rebar_mat_index As Integer
        ''' <summary>
        ''' Defaults to 2, a ribbed strip; Is_SteelGrid compares against 0 and the table recognises
        ''' only the three constants below.
        ''' </summary>
        Public SteelStripType As Integer = 2
        Public Const TypeSteelGrid As Integer = 0
        Public Const TypeSmoothSteelStrips As Integer = 1
        Public Const TypeRibbedSteelStrips As Integer = 2
        Public E As Double
        Public Sub New()
            Name = "Steel Strip"
            b = 2.0
            Ec = 0.25
            Ac = 0.5
            Anet = 0.5
            SteelStripType = 2
            N_of_bars = 1
            R.D = 0.0
            R.Name = " "
            Rebar_mat_index = 1     '#4
            Fy = 60.0
            St = 6.0
            E = 29000.0
        End Sub

        ''' <summary>
        ''' Builds a 6 by (count+1) string grid: column 0 holds the headers with unit labels from
        ''' MyI, and column i holds strip i-1. For an empty list the result has only the header
        ''' column. Numbers are rounded with the project's rounding settings and implicitly
        ''' converted to text.
        ''' </summary>
        Public Shared Function GenerateTable(ByRef MyI As ProjectInformation, ByRef L As List(Of SteelStrip)) As String(,)

            Dim n As Integer = L.Count

            Dim T(5, n) As String
            Dim i As Integer
            i = 0
            T(0, i) = "Section"
            T(1, i) = "Type"
            T(2, i) = "Fy (" & MyI.UnitFy & ")"
            T(3, i) = "Width b(" & MyI.UnitD & ")"
            T(4, i) = "t (" & MyI.UnitD & ")"
            T(5, i) = "A (" & MyI.UnitD & "2)"
            ' i starts at 0 for the header, so the first strip lands in column 1.
            For Each Strip As SteelStrip In L
                i += 1
                T(0, i) = Strip.Name
                ' The area column shows Anet for a grid and Ac for either strip type, the same
                ' choice GetArea makes; a type outside 0 to 2 leaves the type and area cells
                ' unset.
                Select Case Strip.SteelStripType
                    Case TypeSteelGrid
                        T(1, i) = "Grid"
                        T(5, i) = Math.Round(Strip.Anet, MyI.RoundA)
                    Case TypeSmoothSteelStrips
                        T(1, i) = "Smooth strip"
                        T(5, i) = Math.Round(Strip.Ac, MyI.RoundA)
                    Case TypeRibbedSteelStrips
                        T(1, i) = "Ribbed strip"
                        T(5, i) = Math.Round(Strip.Ac, MyI.RoundA)
                End Select
                ' The Fy column reads the strength from the shared rebar material table by
                ' Rebar_mat_index, not from this strip's Fy field.
                T(2, i) = Math.Round(Project3D.RebarSteel(Strip.Rebar_mat_index).Fb, MyI.RoundF)
                T(3, i) = Math.Round(Strip.b, MyI.RoundDX)
                T(4, i) = Math.Round(Strip.Ec, MyI.RoundDX)

            Next
            Return T

        End Function

        ''' <summary>
        ''' Writes 13 fields separated by D, with a newline after the last, in the order FromString
        ''' reads them; a change to one must be mirrored in the other. The type is stored only as
        ''' the grid flag, not as SteelStripType itself.
        ''' </summary>
        Public Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            If Name = "" Then Name = " "
            Dim s As String
            s += Name & D
            s += CStr(b) & D
            s += CStr(Ec) & D
            s += CStr(Ac) & D
            s += CStr(Anet) & D
            s += CStr(Is_SteelGrid()) & D
            s += CStr(N_of_bars) & D
            s += CStr(R.D) & D
            s += CStr(Rebar_mat_index) & D
            s += CStr(Fy) & D
            s += R.Name & D
            s += CStr(St) & D
            s += CStr(E) & vbNewLine

            Return s
        End Function

        ''' <summary>
        ''' Reads the 13 fields written by ToString from e1, advancing the shared cursor nST; the
        ''' last field ends at vbNewLine rather than D. A malformed number makes CDbl or CInt throw,
        ''' leaving the strip partly filled.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            Dim LLL As Boolean
            Name = GetTextToCharNew(e1, nST, D)
            b = CDbl(GetTextToCharNew(e1, nST, D))
            Ec = CDbl(GetTextToCharNew(e1, nST, D))
            Ac = CDbl(GetTextToCharNew(e1, nST, D))
            Anet = CDbl(GetTextToCharNew(e1, nST, D))
            LLL = CBool(GetTextToCharNew(e1, nST, D))
            ' Only a true flag changes the type; false keeps the current SteelStripType, which is
            ' 2 for a freshly constructed strip.
            If LLL Then SteelStripType = TypeSteelGrid
            N_of_bars = CInt(GetTextToCharNew(e1, nST, D))
            R.D = CDbl(GetTextToCharNew(e1, nST, D))
            Rebar_mat_index = CInt(GetTextToCharNew(e1, nST, D))
            Fy = CDbl(GetTextToCharNew(e1, nST, D))
            R.Name = GetTextToCharNew(e1, nST, D)
            St = CDbl(GetTextToCharNew(e1, nST, D))
            E = CDbl(GetTextToCharNew(e1, nST, vbNewLine))

        End Sub
        ''' <summary>
        ''' Loads the next line of open file number nFILE into e and resets the cursor to 0.
        ''' LineInput drops the line terminator, so a newline is appended to give the record's last
        ''' field its vbNewLine delimiter.
        ''' </summary>
        Public Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
            e = LineInput(nFILE) & vbNewLine
            n = 0

        End Sub
        ''' <summary>
        ''' Converts stored quantities in place by multiplying with the factors in U: lengths by Dx,
        ''' areas by A, the modulus by E and the strength by fc. A second call applies the
        ''' conversion again, so it must run once per unit change. With DoRound, every converted
        ''' value except b and Ec is then rounded to the matching precision in U.
        ''' </summary>
        Public Sub ModifyUnits_SteelStrip(ByVal U As UnitConversion, ByVal DoRound As Boolean)
            R.D *= U.Dx
            St *= U.Dx
            b *= U.Dx
            Ec *= U.Dx
            Ac *= U.A
            Anet *= U.A
            E *= U.E
            Fy *= U.fc
            If DoRound = True Then
                R.D = Math.Round(R.D, U.rD)
                St = Math.Round(St, U.rD)
                Ac = Math.Round(Ac, U.rA)
                Anet = Math.Round(Anet, U.rA)
                E = Math.Round(E, U.rE)
                Fy = Math.Round(Fy, U.rfc)
            End If
        End Sub

        ''' <summary>
        ''' Copies every field from this strip into S2, which must already exist; no new instance is
        ''' created, so other references to S2 see the new values.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SteelStrip)
            S2.Name = Name
            S2.b = b
            S2.Ec = Ec
            S2.Ac = Ac
            S2.Anet = Anet
            S2.N_of_bars = N_of_bars
            S2.Rebar_mat_index = Rebar_mat_index
            S2.Fy = Fy
            S2.R.D = R.D
            S2.R.Name = R.Name
            S2.St = St
            S2.E = E
            S2.SteelStripType = SteelStripType
        End Sub

        ''' <summary>
        ''' Writes the list as one element named GENNAME carrying the given ID, with one child per
        ''' strip whose ID is its zero-based position. A Nothing list still writes the empty wrapper
        ''' element, which ReadXMLlist reads back as an empty list.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SteelStrip), ByRef ID As String, Optional ByRef GENNAME As String = "SteelStripList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer
            If L Is Nothing = False Then
                i = -1
                For Each V As SteelStrip In L
                    i += 1
                    V.WriteToXML(w, i, "SteelStrip")
                Next V
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Rebuilds L from the child nodes of a list element, creating L if it is Nothing and
        ''' clearing it otherwise. Only SteelStrip elements are read and their ID attributes are
        ''' ignored, so document order decides list order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SteelStrip))
            If L Is Nothing Then L = New List(Of SteelStrip)
            L.Clear()
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "SteelStrip"
                        Dim V As New SteelStrip
                        V.ReadXML(N.ChildNodes)
                        L.Add(V)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes each field as a child element holding the CStr form of the value. ReadXML does
        ''' not read the Is_SteelGrid elements back; it restores the type from the SteelStripType
        ''' element.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SteelStrip")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)

            w.WriteElementString("b", CStr(b))
            w.WriteElementString("Ec", CStr(Ec))
            w.WriteElementString("Ac", CStr(Ac))
            w.WriteElementString("Anet", CStr(Anet))
            w.WriteElementString("Is_SteelGrid", CStr(Is_SteelGrid()))
            w.WriteElementString("N_of_bars", CStr(N_of_bars))
            w.WriteElementString("Rebar_mat_index", CStr(Rebar_mat_index))
            w.WriteElementString("Is_SteelGrid", CStr(Is_SteelGrid()))
            w.WriteElementString("Fy", CStr(Fy))
            w.WriteElementString("R.D", CStr(R.D))
            w.WriteElementString("R.Name", R.Name)
            w.WriteElementString("St", CStr(St))
            w.WriteElementString("E", CStr(E))
            w.WriteElementString("SteelStripType", CStr(SteelStripType))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Sets each field from the child element with the matching local name. Unknown elements
        ''' are skipped and missing ones keep their current values, so a new strip falls back to its
        ''' constructor defaults. Non-numeric text makes the conversion throw.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "Name"
                        Name = N.InnerText
                    Case "b"
                        b = CDbl(N.InnerText)
                    Case "Ec"
                        Ec = CDbl(N.InnerText)
                    Case "Ac"
                        Ac = CDbl(N.InnerText)
                    Case "Anet"
                        Anet = CDbl(N.InnerText)
                    Case "N_of_bars"
                        N_of_bars = CInt(N.InnerText)
                    Case "Rebar_mat_index"
                        Rebar_mat_index = CInt(N.InnerText)
                    Case "Fy"
                        Fy = CDbl(N.InnerText)
                    Case "R.D"
                        R.D = CDbl(N.InnerText)
                    Case "R.Name"
                        R.Name = N.InnerText
                    Case "St"
                        St = CDbl(N.InnerText)
                    Case "E"
                        E = CDbl(N.InnerText)
                    Case "SteelStripType"
                        SteelStripType = CInt(N.InnerText)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Returns the design area for the current type: Anet for a grid, Ac for either strip type.
        ''' </summary>
        Public Function GetArea() As Double
            If (Is_SteelGrid = True) Then
                Return Anet
            Else
                Return Ac
            End If
        End Function

        ''' <summary>
        ''' Reduces the area for a thickness loss tLoss taken off each face. For a grid, the bar
        ''' diameter shrinks by 2*tLoss and area scales with diameter squared: with D 0.5 and tLoss
        ''' 0.05 the ratio is 0.16/0.25 = 0.64, so Anet 0.5 becomes 0.32. The diameter is clamped at
        ''' zero, so a loss of half the diameter or more gives zero area.
        ''' </summary>
        Public Function GetAreaWithLoss(ByRef tLoss As Double) As Double
            If (Is_SteelGrid = True) Then

                ' Only the ratio of the two squares is used, so the constant factor of a circle's
                ' area is not needed.
                Dim Aorg As Double = Math.Pow(R.D, 2)
                Dim newArea As Double = Math.Pow(Math.Max(R.D - 2 * tLoss, 0), 2)

                Dim R1 As Double = newArea / Aorg
                Dim Atot As Double = Anet * R1
                Return Atot
            Else
                ' For a strip, the thickness shrinks by 2*tLoss and area scales linearly: Ec 0.25
                ' and tLoss 0.05 give 0.15, and Ac 0.5 becomes 0.5*0.15/0.25 = 0.3. When the loss
                ' consumes the full thickness the result is 0 and no division happens.
                Dim TT As Double = Math.Max(Ec - 2 * tLoss, 0)
                If (TT <= 0) Then
                    Return 0.0
                End If
                Dim ATT As Double = (Ac * TT) / Ec
                Return ATT
            End If


        End Function

        ''' <summary>
        ''' Same calculation as the two-argument overload, but each step is also appended to MyXML
        ''' as a formatted equation with its value: bar areas rounded to 4 places, results to iRR
        ''' places. Both overloads must be changed together to keep the reported and returned areas
        ''' in step.
        ''' </summary>
        Public Function GetAreaWithLoss(ByRef tLoss As Double, ByRef MyXML As MyXML_Result, ByRef iRR As Integer) As Double
            If (Is_SteelGrid() = True) Then

                Dim Aorg As Double = Math.Pow(R.D, 2)
                MyXML.Add_TwoParameterFractionExtended("A", "o", Mod_Math.GREEK_PI & " D", "bar", "2", "4", "", "", CStr(Math.Round(Aorg, 4)), " initial bar area")
                Dim newArea As Double = Math.Pow(Math.Max(R.D - 2 * tLoss, 0), 2)
                MyXML.Add_TwoParameterFractionExtended("A", "t", Mod_Math.GREEK_PI & " (D.bar - t.loss)", "", "2", "4", "", "", CStr(Math.Round(newArea, 4)), " final bar area")

                Dim R1 As Double = newArea / Aorg
                Dim Atot As Double = Anet * R1
                MyXML.Add_FractionTwoByOne("A", "st.des", "", "A", "t", "A", "net", "", "A", "o", "", CStr(Math.Round(Atot, iRR)), " adjusted area for corrosion loss")
                Return Atot
            Else
                Dim TT As Double = Math.Max(Ec - 2 * tLoss, 0)
                MyXML.Add_TwoParameterSubtract("t", "final", "t", "initial", "2 t", "loss", CStr(Math.Round(TT, iRR)), " final strip thickness")

                If (TT <= 0) Then
                    ' Logged before returning zero so the report shows why the section has no
                    ' remaining area.
                    MyXML.Add_SimpleText("Warning: All section lost due to corrosion structure collapse.")
                    Return 0.0
                End If
                Dim ATT As Double = (Ac * TT) / Ec
                MyXML.Add_FractionTwoByOne("A", "st.des", "", "t", "final", "A", "c", "", "t", "initial", "", CStr(Math.Round(ATT, iRR)), " adjusted area for corrosion loss")
                Return ATT
            End If

        End Function

        ''' <summary>
        ''' True only for type 0; both strip types return False.
        ''' </summary>
        Public Function Is_SteelGrid() As Boolean
            If SteelStripType = TypeSteelGrid Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class

    ''' <summary>
    ''' Polymer grid reinforcement described by its strength ULS and stiffness J per unit length,
    ''' along with geometric and material fields that are carried through storage, unit conversion
    ''' and copying. J is written to XML but not to the text record.
    ''' </summary>
    Public Class GeoGrid
        Public Name As String

        Public LL As Double             'dimensions are in ft
        Public LW As Double             'dimensions are in ft
        Public AL As Double
        Public AT As Double
        Public WLR As Double
        Public WTR As Double
        Public TJ As Double
        Public TLR As Double
        Public TTR As Double
        Public Is_Unixial As Boolean
        Public carbon As Double
        Public Uweight As Double        'u=lb/sq.ft.

        Public Polymer As String
        Public Rweight As Double
        Public Jstr As Double
        Public ULS As Double            ' ULS STRENGH (KIPS / FT)!
        Public J As Double          'km/tm

        Public Sub New()
            J = 250
            Name = "Geogrid"
            LL = 0.0
            LW = 0.0
            AL = 0.0
            AT = 0.0
            WLR = 0.0
            WTR = 0.0
            TJ = 0.0
            TLR = 0.0
            TTR = 0.0

            Is_Unixial = False
            carbon = 0.0
            Uweight = 0.0
            Polymer = " "
            Rweight = 0.0
            Jstr = 0.0
            ULS = 0.0
            J = 250
        End Sub

        ''' <summary>
        ''' Builds a 4 by (count+1) string grid with headers in column 0 and geogrid i-1 in column
        ''' i. Uniaxial shows Yes unless the flag is False; ULS and J carry one more decimal than
        ''' the project's force rounding.
        ''' </summary>
        Public Shared Function GenerateTable(ByRef MyI As ProjectInformation, ByRef L As List(Of GeoGrid)) As String(,)
            Dim n As Integer = L.Count
            Dim D(3, n) As String
            Dim i As Integer
            i = 0
            D(0, i) = "Section"
            D(1, i) = "Uniaxial"
            D(2, i) = "ULS (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            D(3, i) = "J (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            For Each B As GeoGrid In L
                i += 1
                D(0, i) = B.Name
                D(1, i) = "Yes"
                If (B.Is_Unixial = False) Then D(1, i) = "No"
                D(2, i) = Math.Round(B.ULS, MyI.RoundF + 1)
                D(3, i) = Math.Round(B.J, MyI.RoundF + 1)
            Next
            Return D
        End Function

        ''' <summary>
        ''' Writes 17 fields in the order FromString reads them, separated by D, with a newline
        ''' after ULS. J is not written, so the text record does not carry it.
        ''' </summary>
        Public Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            If Name = "" Then Name = " "
            Dim s As String
            s += Name & D
            s += CStr(LL) & D
            s += CStr(LW) & D
            s += CStr(AL) & D
            s += CStr(AT) & D
            s += CStr(WLR) & D
            s += CStr(WTR) & D
            s += CStr(TJ) & D
            s += CStr(TLR) & D
            s += CStr(TTR) & D
            s += CStr(Is_Unixial) & D

            s += CStr(carbon) & D
            s += CStr(Uweight) & D
            s += Polymer & D
            s += CStr(Rweight) & D
            s += CStr(Jstr) & D
            s += CStr(ULS) & vbNewLine
            Return s
        End Function

        ''' <summary>
        ''' Reads the 17 text fields back in writing order, advancing nST; ULS ends at vbNewLine. J
        ''' is absent from the text record and is then set to 20, which differs from the
        ''' constructor's 250.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            Name = GetTextToCharNew(e1, nST, D)
            LL = CDbl(GetTextToCharNew(e1, nST, D))
            LW = CDbl(GetTextToCharNew(e1, nST, D))
            AL = CDbl(GetTextToCharNew(e1, nST, D))
            AT = CDbl(GetTextToCharNew(e1, nST, D))
            WLR = CDbl(GetTextToCharNew(e1, nST, D))
            WTR = CDbl(GetTextToCharNew(e1, nST, D))
            TJ = CDbl(GetTextToCharNew(e1, nST, D))
            TLR = CDbl(GetTextToCharNew(e1, nST, D))
            TTR = CDbl(GetTextToCharNew(e1, nST, D))

            Is_Unixial = CBool(GetTextToCharNew(e1, nST, D))
            carbon = CDbl(GetTextToCharNew(e1, nST, D))
            Uweight = CDbl(GetTextToCharNew(e1, nST, D))
            Polymer = GetTextToCharNew(e1, nST, D)
            Rweight = CDbl(GetTextToCharNew(e1, nST, D))
            Jstr = CDbl(GetTextToCharNew(e1, nST, D))
            ULS = CDbl(GetTextToCharNew(e1, nST, vbNewLine))

            J = 20
        End Sub
        ''' <summary>
        ''' Loads one line from file number nFILE, adds back the newline that LineInput strips so
        ''' the record's last field can be found, and rewinds the cursor to 0.
        ''' </summary>
        Public Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
            e = LineInput(nFILE) & vbNewLine
            n = 0

        End Sub
        ''' <summary>
        ''' Scales LL and LW by L, the other dimensions by Dx, unit weight by S, and the per-length
        ''' ULS and J by F/L; for instance, factors F 2 and L 0.5 multiply ULS by 4. carbon, Rweight
        ''' and Jstr are not converted. With DoRound, J keeps one more decimal than ULS.
        ''' </summary>
        Public Sub ModifyUnits_GeoGrid(ByVal U As UnitConversion, ByVal DoRound As Boolean)
            LL *= U.L
            LW *= U.L
            AL *= U.Dx
            AT *= U.Dx
            WLR *= U.Dx
            WTR *= U.Dx
            TJ *= U.Dx
            TLR *= U.Dx
            TTR *= U.Dx
            Uweight *= U.S
            ULS *= U.F / U.L
            J *= U.F / U.L
            If DoRound = True Then
                LL = Math.Round(LL, U.rL)
                LW = Math.Round(LW, U.rL)
                AL = Math.Round(AL, U.rD)
                AT = Math.Round(AT, U.rD)
                WLR = Math.Round(WLR, U.rD)
                WTR = Math.Round(WTR, U.rD)
                TJ = Math.Round(TJ, U.rD)
                TLR = Math.Round(TLR, U.rD)
                TTR = Math.Round(TTR, U.rD)
                Uweight = Math.Round(Uweight, U.rS)
                ULS = Math.Round(ULS, U.rF + 1)
                J = Math.Round(J, U.rF + 2)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every field of the existing instance G2 with this geogrid's values, including
        ''' J.
        ''' </summary>
        Public Sub Copy(ByRef G2 As GeoGrid)
            G2.Name = Name
            G2.LL = LL
            G2.LW = LW
            G2.AL = AL
            G2.AT = AT
            G2.WLR = WLR
            G2.WTR = WTR
            G2.TJ = TJ
            G2.TLR = TLR
            G2.TTR = TTR
            G2.Is_Unixial = Is_Unixial
            G2.carbon = carbon
            G2.Uweight = Uweight
            G2.Polymer = Polymer
            G2.Rweight = Rweight
            G2.Jstr = Jstr
            G2.ULS = ULS
            G2.J = J

        End Sub
        ''' <summary>
        ''' Writes a GENNAME wrapper with the ID attribute and one GeoGrid child per item, numbered
        ''' from zero by position; a Nothing list gives an empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of GeoGrid), ByRef ID As String, Optional ByRef GENNAME As String = "GeoGridList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer
            If L Is Nothing = False Then
                i = -1
                For Each V As GeoGrid In L
                    i += 1
                    V.WriteToXML(w, i, "GeoGrid")
                Next V
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Creates or clears L, then adds one geogrid per GeoGrid child in document order; other
        ''' node names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of GeoGrid))
            If L Is Nothing Then L = New List(Of GeoGrid)
            L.Clear()
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "GeoGrid"
                        Dim V As New GeoGrid
                        V.ReadXML(N.ChildNodes)
                        L.Add(V)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Unlike the text record, the XML record includes J, so all 18 fields are written.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "GeoGrid")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)

            w.WriteElementString("LL", CStr(LL))
            w.WriteElementString("LW", CStr(LW))
            w.WriteElementString("AL", CStr(AL))
            w.WriteElementString("AT", CStr(AT))
            w.WriteElementString("WLR", CStr(WLR))
            w.WriteElementString("WTR", CStr(WTR))
            w.WriteElementString("TJ", CStr(TJ))
            w.WriteElementString("TLR", CStr(TLR))
            w.WriteElementString("TTR", CStr(TTR))
            w.WriteElementString("Is_Unixial", CStr(Is_Unixial))
            w.WriteElementString("carbon", CStr(carbon))
            w.WriteElementString("Uweight", CStr(Uweight))
            w.WriteElementString("Polymer", Polymer)
            w.WriteElementString("Rweight", CStr(Rweight))
            w.WriteElementString("Jstr", CStr(Jstr))
            w.WriteElementString("ULS", CStr(ULS))
            w.WriteElementString("J", CStr(J))

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches children by local name; missing elements leave current values, so a new geogrid
        ''' keeps J at 250 when the J element is absent. Is_Unixial is parsed with CBool from the
        ''' text that CStr wrote.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "Name"
                        Name = N.InnerText

                    Case "LL"
                        LL = CDbl(N.InnerText)
                    Case "LW"
                        LW = CDbl(N.InnerText)
                    Case "AL"
                        AL = CDbl(N.InnerText)
                    Case "AT"
                        AT = CDbl(N.InnerText)
                    Case "WLR"
                        WLR = CDbl(N.InnerText)
                    Case "WTR"
                        WTR = CDbl(N.InnerText)
                    Case "TJ"
                        TJ = CDbl(N.InnerText)
                    Case "TLR"
                        TLR = CDbl(N.InnerText)
                    Case "TTR"
                        TTR = CDbl(N.InnerText)

                    Case "Is_Unixial"
                        Is_Unixial = CBool(N.InnerText)
                    Case "carbon"
                        carbon = CDbl(N.InnerText)
                    Case "Uweight"
                        Uweight = CDbl(N.InnerText)
                    Case "Polymer"
                        Polymer = CStr(N.InnerText)
                    Case "Rweight"
                        Rweight = CDbl(N.InnerText)
                    Case "Jstr"
                        Jstr = CDbl(N.InnerText)
                    Case "ULS"
                        ULS = CDbl(N.InnerText)
                    Case "J"
                        J = CDbl(N.InnerText)

            End Select

            Next

        End Sub

    End Class

    ''' <summary>
    ''' Geotextile reinforcement described by strain, creep and strengths per unit length plus
    ''' stiffness J. It follows the same text, XML, unit-conversion and copy patterns as the geogrid
    ''' class, with fewer fields.
    ''' </summary>
    Public Class Geotextile
        Public Name As String
        Public LL As Double         'dimensions are in ft
        Public LW As Double         'dimensions are in ft
        Public Uweight As Double    'u=lb/sq.ft.
        Public Polymer As String
        Public Strain As Double
        Public Creep As Double
        Public LTS As Double            'LONG TERM DESIGN STRENGTH
        Public TTS As Double            'TOTAL STRENGTH
        Public J As Double              'km/tm
        Public Sub New()
            J = 250
            Name = " Geotextile "
            LL = 0.0
            LW = 0.0
            Uweight = 0.0
            Polymer = " "
            Strain = 0.0
            Creep = 0.0
            LTS = 0.0
            TTS = 0.0
            J = 250
        End Sub

        ''' <summary>
        ''' Builds a 6 by (count+1) grid with headers in column 0 and geotextile i-1 in column i.
        ''' Strain is rounded to a fixed 2 places; the per-length values use one more decimal than
        ''' the project's force rounding.
        ''' </summary>
        Public Shared Function GenerateTable(ByRef MyI As ProjectInformation, ByRef L As List(Of Geotextile)) As String(,)
            Dim n As Integer = L.Count
            Dim D(5, n) As String
            Dim i As Integer
            i = 0
            D(0, i) = "Section"
            D(1, i) = "Strain (%)"
            D(2, i) = "Creep (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            D(3, i) = "LTS (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            D(4, i) = "TTS (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            D(5, i) = "J (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            For Each B As Geotextile In L
                i += 1
                D(0, i) = B.Name
                D(1, i) = Math.Round(B.Strain, 2)
                D(2, i) = Math.Round(B.Creep, MyI.RoundF + 1)
                D(3, i) = Math.Round(B.LTS, MyI.RoundF + 1)
                D(4, i) = Math.Round(B.TTS, MyI.RoundF + 1)
                D(5, i) = Math.Round(B.J, MyI.RoundF + 1)
            Next
            Return D
        End Function

        ''' <summary>
        ''' Writes nine fields in the order FromString reads them. J is not included, so after
        ''' reading a text record J holds whatever the reading instance already had.
        ''' </summary>
        Public Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            If Name = "" Then Name = " "
            Dim s As String
            s += Name & D
            s += CStr(LL) & D
            s += CStr(LW) & D
            s += CStr(Uweight) & D
            s += Polymer & D
            s += CStr(Strain) & D
            s += CStr(Creep) & D
            s += CStr(LTS) & D
            s += CStr(TTS) & vbNewLine
            Return s
        End Function

        ''' <summary>
        ''' Reads the nine text fields, advancing nST; TTS ends at vbNewLine, and J is not touched.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            Name = GetTextToCharNew(e1, nST, D)
            LL = CDbl(GetTextToCharNew(e1, nST, D))
            LW = CDbl(GetTextToCharNew(e1, nST, D))
            Uweight = CDbl(GetTextToCharNew(e1, nST, D))
            Polymer = GetTextToCharNew(e1, nST, D)
            Strain = CDbl(GetTextToCharNew(e1, nST, D))
            Creep = CDbl(GetTextToCharNew(e1, nST, D))
            LTS = CDbl(GetTextToCharNew(e1, nST, D))
            TTS = CDbl(GetTextToCharNew(e1, nST, vbNewLine))
        End Sub
        ''' <summary>
        ''' Same line loader as the other classes: reads from file nFILE, restores the newline
        ''' delimiter and resets n to 0.
        ''' </summary>
        Public Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
            e = LineInput(nFILE) & vbNewLine
            n = 0

        End Sub


        ''' <summary>
        ''' Scales lengths by L, unit weight by S, and the per-length Creep, LTS, TTS and J by F/L;
        ''' Strain is a percentage and is left unchanged. When rounding is requested, J gets one
        ''' more decimal than the strengths.
        ''' </summary>
        Public Sub ModifyUnits_Geotextile(ByVal U As UnitConversion, ByVal DoRound As Boolean)
            LL *= U.L
            LW *= U.L
            Uweight *= U.S
            Creep *= U.F / U.L
            LTS *= U.F / U.L
            TTS *= U.F / U.L
            J *= U.F / U.L
            If DoRound = True Then
                LL = Math.Round(LL, U.rL)
                LW = Math.Round(LW, U.rL)
                Uweight = Math.Round(Uweight, U.rS)
                Creep = Math.Round(Creep, U.rF + 1)
                LTS = Math.Round(LTS, U.rF + 1)
                TTS = Math.Round(TTS, U.rF + 1)
                J = Math.Round(J, U.rF + 2)
            End If
        End Sub

        ''' <summary>
        ''' Copies all ten fields into the existing G2.
        ''' </summary>
        Public Sub Copy(ByRef G2 As Geotextile)
            G2.Name = Name
            G2.LL = LL
            G2.LW = LW
            G2.Uweight = Uweight
            G2.Polymer = Polymer
            G2.Strain = Strain
            G2.Creep = Creep
            G2.LTS = LTS
            G2.TTS = TTS
            G2.J = J
        End Sub
        ''' <summary>
        ''' Writes the wrapper element and one GeoTextile child per item with zero-based position
        ''' IDs; the default wrapper name is GeoTextileList.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of Geotextile), ByRef ID As String, Optional ByRef GENNAME As String = "GeoTextileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer
            If L Is Nothing = False Then
                i = -1
                For Each V As Geotextile In L
                    i += 1
                    V.WriteToXML(w, i, "GeoTextile")
                Next V
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unlike the other two readers, this assigns a new list to L instead of clearing the
        ''' existing one. Because L is ByRef, the caller's variable receives the new list, while any
        ''' other reference to the old list keeps its old items.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of Geotextile))
            L = New List(Of Geotextile)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "GeoTextile"
                        Dim V As New Geotextile
                        V.ReadXML(N.ChildNodes)
                        L.Add(V)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes all ten fields, including J, as child elements.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "GeoTextile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)

            w.WriteElementString("LL", CStr(LL))
            w.WriteElementString("LW", CStr(LW))
            w.WriteElementString("Uweight", CStr(Uweight))
            w.WriteElementString("Polymer", Polymer)
            w.WriteElementString("Strain", CStr(Strain))
            w.WriteElementString("Creep", CStr(Creep))
            w.WriteElementString("LTS", CStr(LTS))
            w.WriteElementString("TTS", CStr(TTS))
            w.WriteElementString("J", CStr(J))

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Sets fields by local name; unknown elements are ignored and missing ones keep their
        ''' current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "Name"
                        Name = N.InnerText

                    Case "LL"
                        LL = CDbl(N.InnerText)
                    Case "LW"
                        LW = CDbl(N.InnerText)
                    Case "Uweight"
                        Uweight = CDbl(N.InnerText)

                    Case "Polymer"
                        Polymer = CStr(N.InnerText)

                    Case "Strain"
                        Strain = CDbl(N.InnerText)

                    Case "Creep"
                        Creep = CDbl(N.InnerText)

                    Case "LTS"
                        LTS = CDbl(N.InnerText)

                    Case "TTS"
                        TTS = CDbl(N.InnerText)

                    Case "J"
                        J = CDbl(N.InnerText)

                End Select
            Next
        End Sub


    End Class

End Module
End Namespace
