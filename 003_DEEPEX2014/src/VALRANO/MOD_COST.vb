' Serializes a COST record and its nested parts to XML and reads them back. WriteCostToXML opens
' one element, writes the scalar settings as child elements, then passes the same writer to helper
' writers for the destination city, currency, walls, tiebacks, struts, slabs, wales, excavation
' and dewatering. The helpers shown here each open and close their own element. ReadCostFromXML
' walks the children of such an element and dispatches on element names that match the ones the
' writer emits, so writer and reader must keep the same names. The country and state writers nest
' city elements under counts stored as upper bounds.
Option Strict Off
Option Explicit On

Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_COST


    '  -------------------------------------------------------   BASIC FUNCTIONS
    Public Sub WriteCostToXML(ByRef w As XmlWriter, ByRef C As COST, ByRef GENNAME As String, ByRef ID As String)

        ' Everything written below is nested in this element until the closing WriteEndElement.
        ' ReadCostFromXML does not read the ID attribute back.
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)

        'type of COST
        w.WriteElementString("Include_MOB", C.Include_MOB)
        ' With Option Strict Off, field values that are not strings are converted to text
        ' implicitly when passed to WriteElementString.
        w.WriteElementString("Include_Over", C.Include_Over)
        w.WriteElementString("Include_Cont", C.Include_Cont)
        w.WriteElementString("Include_MGlobal", C.Include_MGlobal)

        'Type of entry and this things
        w.WriteElementString("P_MOB", C.P_MOB)
        w.WriteElementString("P_Over", C.P_Over)
        w.WriteElementString("P_Cont", C.P_Cont)
        w.WriteElementString("M_Global", C.M_Global)
        w.WriteElementString("Use_total_M", C.Use_total_M)
        'Global options
        w.WriteElementString("UnitSystem", C.UnitSystem)
        w.WriteElementString("Currency_AutoConvert", C.Currency_AutoConvert)
        'only length
        w.WriteElementString("Use_Length", C.Use_Length)
        w.WriteElementString("Exc_L", C.Exc_L)
        w.WriteElementString("Exc_PER", C.Exc_PER)
        w.WriteElementString("Exc_Lsup", C.Exc_Lsup)
        'TIME
        w.WriteElementString("TimeType", C.TimeType)
        w.WriteElementString("TimePerStage", C.TimePerStage)
        w.WriteElementString("TimeTotal", C.TimeTotal)


        '**** DESTINATION
        WriteCityCostToXML(w, C.CityCST, "CityCST", "opts")
        'COuntry
        w.WriteElementString("CountryDes", C.CountryDes)
        w.WriteElementString("StateDes", C.StateDes)

        '*** currency
        WriteCurrencyToXML(w, C.CUR, "CUR")

        'write the walls
        WriteWallCostToXML(w, C.C_WALL, "C_WALL", "wall cost")

        ' write tieback
        WriteTiebackCostToXML(w, C.C_TB, "C_TB", "opts")

        'write strut
        WriteStrutCostToXML(w, C.C_STR, "C_STR")

        'write slab
        WriteSlabCostToXML(w, C.C_SLB, "C_SLB")


        'write wale
        WriteWaleCostToXML(w, C.C_WALE, "C_WALE")

        'Write excavation
        WriteExcavationCostToXML(w, C.C_EXC, "C_EXC")

        'Write DEWATERING
        WriteDewaterCostToXML(w, C.C_WTR, "C_WTR")


        ' Closes the GENNAME element. This pairs correctly only if every helper call above closed
        ' whatever it opened.
        w.WriteEndElement()
    End Sub
    Public Sub ReadCostFromXML(ByRef wn As XmlNode, ByRef C As COST)

        Dim ND As XmlNode

        ' Only direct children are visited, and they are matched by name, so element order does
        ' not matter. Unknown names are skipped. A missing element leaves the field at its current
        ' value. A repeated element overwrites the earlier one, so the last wins.
        For Each ND In wn.ChildNodes

            Select Case ND.LocalName
                ' InnerText is always a string. Option Strict Off converts it implicitly to the
                ' field's type, and that conversion throws if the field is not a string and the
                ' text cannot be converted.
                Case "Include_MOB" : C.Include_MOB = ND.InnerText
                Case "Include_Over" : C.Include_Over = ND.InnerText
                Case "Include_Cont" : C.Include_Cont = ND.InnerText
                Case "Include_MGlobal" : C.Include_MGlobal = ND.InnerText

                Case "P_MOB" : C.P_MOB = ND.InnerText
                Case "P_Over" : C.P_Over = ND.InnerText
                Case "P_Cont" : C.P_Cont = ND.InnerText
                Case "M_Global" : C.M_Global = ND.InnerText
                Case "Use_total_M" : C.Use_total_M = ND.InnerText
                Case "UnitSystem" : C.UnitSystem = ND.InnerText
                Case "Currency_AutoConvert" : C.Currency_AutoConvert = ND.InnerText
                Case "Use_Length" : C.Use_Length = ND.InnerText
                Case "Exc_L" : C.Exc_L = ND.InnerText
                Case "Exc_PER" : C.Exc_PER = ND.InnerText
                Case "Exc_Lsup" : C.Exc_Lsup = ND.InnerText

                Case "TimeType" : C.TimeType = ND.InnerText
                Case "TimePerStage" : C.TimePerStage = ND.InnerText
                Case "TimeTotal" : C.TimeTotal = ND.InnerText

                ' Compound fields are passed ByRef to helpers that fill them from that child
                ' element's own children.
                Case "CityCST" : ReadCityCostToXML(ND, C.CityCST)
                Case "CountryDes" : C.CountryDes = ND.InnerText
                Case "StateDes" : C.StateDes = ND.InnerText
                Case "CUR" : ReadCurrencyXML(ND, C.CUR)

                Case "C_WALL" : ReadWallCostToXML(ND, C.C_WALL)
                Case "C_TB" : ReadtiebackCostXML(ND, C.C_TB)
                Case "C_STR" : ReadStrutCostToXML(ND, C.C_STR)
                Case "C_SLB" : ReadSlabCostFromXML(ND, C.C_SLB)
                Case "C_WALE" : ReadWaleCostFromXML(ND, C.C_WALE)
                Case "C_EXC" : ReadExcavationCostFromXML(ND, C.C_EXC)
                Case "C_WTR" : ReadDewaterCostFromXML(ND, C.C_WTR)

            End Select
        Next
    End Sub


    Public Sub WriteCurrencyToXML(ByRef w As XmlWriter, ByRef C As Currency, ByRef GENNAME As String)
        w.WriteStartElement(GENNAME)
        ' The ID is fixed to opt here, unlike the other writers, which take it as an argument.
        w.WriteAttributeString("ID", "opt")

        w.WriteElementString("DES", C.DES)     'Currency code
        w.WriteElementString("CONV", C.CONV)     'Convrsion factor
        WriteIntegerArrayToXML(w, "Countries", C.Countries, "all")


        w.WriteEndElement()
    End Sub
    Public Sub ReadCurrencyXML(ByRef wn As XmlNode, ByRef C As Currency)
        Dim ND As XmlNode
        ' Cleared first, so a currency element with no Countries child leaves Nothing instead of
        ' keeping an array from an earlier value.
        C.Countries = Nothing
        ' Enumerating an XmlNode yields its child nodes, the same set the other readers get
        ' through ChildNodes.
        For Each ND In wn

            Select Case ND.LocalName
                Case "DES" : C.DES = ND.InnerText     'Currency code
                Case "CONV" : C.CONV = ND.InnerText     'Convrsion factor
                Case "Countries"
                    ReadIntegerArrayFromXML(ND, C.Countries)

            End Select

        Next

    End Sub

    Public Sub WriteCountryCostToXML(ByRef w As XmlWriter, ByRef C As CountryCost, ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "opt")

        w.WriteElementString("NAME", C.Name)
        Dim i As Integer
        ' n is the upper bound, not the count. Nothing gives -1 and three states give 2, so
        ' NSTATES is one less than the number of States elements, and the loop runs zero times
        ' when there are none.
        Dim n As Integer = -1
        If (C.States IsNot Nothing) Then n = C.States.GetUpperBound(0)
        w.WriteElementString("NSTATES", n)
        For i = 0 To n
            ' Every state uses the same element name, States, with its index converted to a string
            ' as the ID, so a reader must tell states apart by order or by ID.
            WriteStateCostToXML(w, C.States(i), "States", i)
        Next i

        w.WriteEndElement()

    End Sub

    Public Sub WriteStateCostToXML(ByRef w As XmlWriter, ByRef C As StateCost, ByRef GENNAME As String, ByRef ID As String)


        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)

        w.WriteElementString("NAME", C.Name)
        Dim i As Integer
        Dim n As Integer = -1
        ' Same upper-bound convention as NSTATES: NCITIES is -1 for no cities and the city count
        ' minus one otherwise.
        If (C.Cities IsNot Nothing) Then n = C.Cities.GetUpperBound(0)
        w.WriteElementString("NCITIES", n)
        For i = 0 To n
            WriteCityCostToXML(w, C.Cities(i), "Cities", i)
        Next i

        w.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Used both for the single destination CityCST inside a COST, with ID opts, and for each entry
    ''' of a state's city list, with its index as the ID.
    ''' </summary>
    Public Sub WriteCityCostToXML(ByRef w As XmlWriter, ByRef C As CityCost, ByRef GENNAME As String, ByRef ID As String)


        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)

        w.WriteElementString("Type", C.Type)
        w.WriteElementString("M_Inst", C.M_Inst)
        w.WriteElementString("M_lab", C.M_lab)
        w.WriteElementString("M_mat", C.M_mat)
        w.WriteElementString("M_Tot", C.M_Tot)
        w.WriteElementString("Use_Mtot", C.Use_Mtot)

        w.WriteElementString("ZIP1", C.ZIP1)
        w.WriteElementString("ZIP2", C.ZIP2)
        w.WriteElementString("City", C.City)
        w.WriteEndElement()


    End Sub


    ''' <summary>
    ''' Reads an element written by WriteCityCostToXML despite the ToXML in its name. It does not
    ''' reset fields first, so elements that are absent keep their prior values.
    ''' </summary>
    Public Sub ReadCityCostToXML(ByRef wn As XmlNode, ByRef C As CityCost)
        Dim ND As XmlNode
        For Each ND In wn.ChildNodes

            Select Case ND.LocalName
                Case "Type" : C.Type = ND.InnerText
                Case "M_Inst" : C.M_Inst = ND.InnerText
                Case "M_lab" : C.M_lab = ND.InnerText
                Case "M_mat" : C.M_mat = ND.InnerText
                Case "M_Tot" : C.M_Tot = ND.InnerText
                Case "Use_Mtot" : C.Use_Mtot = ND.InnerText

                Case "ZIP1" : C.ZIP1 = ND.InnerText
                Case "ZIP2" : C.ZIP2 = ND.InnerText
                Case "City" : C.City = ND.InnerText

            End Select

        Next ND
    End Sub
    ''' <summary>
    ''' Writes scalar tieback settings interleaved with three double arrays; any reader matching by
    ''' name is unaffected by this order.
    ''' </summary>
    Public Sub WriteTiebackCostToXML(ByRef w As XmlWriter, ByRef C As TiebackCost, ByRef GENNAME As String, ByRef ID As String)


        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)

        w.WriteElementString("S_Type", C.S_Type)
        w.WriteElementString("Use_M_Obstruct", C.Use_M_Obstruct)
        w.WriteElementString("M_Obstruct", C.M_Obstruct)
        ' WriteDoubleArrayToXM takes the element name and an ID, and each array here passes the
        ' same string for both.
        WriteDoubleArrayToXM(w, "SC", C.SC, "SC")
        w.WriteElementString("R_Type", C.R_Type)
        WriteDoubleArrayToXM(w, "RC", C.RC, "RC")

        w.WriteElementString("Use_Header", C.Use_Header)
        w.WriteElementString("Header", C.Header)
        w.WriteElementString("UseSizeFactors", C.UseSizeFactors)
        w.WriteElementString("f", C.f)
        w.WriteElementString("m", C.m)
        w.WriteElementString("ST_D", C.ST_D)
        WriteDoubleArrayToXM(w, "Strand_MAT", C.Strand_MAT, "Strand_MAT")
        w.WriteElementString("grout_MAT", C.grout_MAT)
        w.WriteElementString("grout_INST", C.grout_INST)
        w.WriteElementString("grout_Over", C.grout_Over)
        w.WriteEndElement()


    End Sub


End Module
End Namespace
