' Converts project data between stored forms: general expenses to and from a tab-separated text
' block, and construction-team and crew settings to and from XML elements. The text readers walk a
' shared string with a position n passed by reference, so each call consumes its own lines and
' leaves n at the start of the next record. Each text block the readers take starts with a line
' holding the highest index; GeneralExpenseToString writes only the expense rows, not that line.
' The team XML writer and reader mirror each other element by element, handing crew arrays to the
' general-crew helpers. Numbers, dates and booleans pass through VB's culture-sensitive
' conversions, so text reads back reliably only under the culture that wrote it.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Module MOD_ProjectManagement


    ''' <summary>
    ''' Appends one line per expense in GE.EXP to e, with eleven fields separated by tabs, in the
    ''' order StringToGeneralExpense reads them back. Empty text fields become a single space and an
    ''' empty Cost becomes 0, so Cost always parses with CDbl on reading, while a space read back
    ''' stays a space. A value holding a tab or CRLF would shift the reader onto the wrong fields.
    ''' </summary>
    Public Sub GeneralExpenseToString(ByRef GE As GeneralExpense, ByRef e As String, ByRef DIVS As String)

        Dim i, NNN As Integer
        Dim bb As String
        Dim OO As Date
        ' NNN is the highest index, so an empty list gives -1 and the sub leaves e untouched.
        NNN = GE.EXP.Count - 1
        If NNN < 0 Then
            Exit Sub
        End If

        Dim b As String

        For i = 0 To NNN
            Try
                b = GE.EXP(i).OrderNo
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab

            Try
                OO = GE.EXP(i).Edate
                ' Assigning the Date to a String uses the current culture's date form, which CDate
                ' in the reader parses under the same culture.
                bb = OO
                b = bb
            Catch ex As Exception
                ' On failure, today's date goes out as its OLE Automation serial number, not as a
                ' date string.
                b = Today.ToOADate
            End Try
            e = e + b + vbTab
            Try
                b = GE.EXP(i).Name
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab
            Try
                b = GE.EXP(i).Type
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab
            Try
                b = GE.EXP(i).Cost
                If b = "" Then b = 0
            Catch ex As Exception
                b = 0
            End Try
            e = e + b + vbTab
            Try
                b = GE.EXP(i).Quantity
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab
            Try
                ' Unit and Contact are written as they are, without turning an empty value into a
                ' space.
                b = GE.EXP(i).Unit
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab

            Try
                b = GE.EXP(i).Contact
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab

            Try
                b = GE.EXP(i).ContactCompany
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab

            Try
                b = GE.EXP(i).ContactTel
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            e = e + b + vbTab

            Try
                b = GE.EXP(i).ContactEmail
                If b = "" Then b = " "
            Catch ex As Exception
                b = " "
            End Try
            ' The last field ends with CRLF instead of a tab, which is how the reader finds the
            ' end of the record.
            e = e + b + vbCrLf
        Next
    End Sub

    ''' <summary>
    ''' Reads a list of GeneralExpense from e at position n. The first line holds the highest index,
    ''' not a count: "1" then CRLF means two GeneralExpense blocks follow, each read by
    ''' StringToGeneralExpense, which moves n past it. GEE is cleared first, so earlier contents are
    ''' lost.
    ''' </summary>
    Public Sub StringToGeneralExpenses(ByRef GEE As List(Of GeneralExpense), ByRef e As String, ByRef n As Integer, ByRef DIVS As String)
        Dim i, NN As Integer
        Dim d As String
        GEE.Clear()
        ' If no CRLF follows n, IndexOf gives -1 and Substring throws; CInt also throws on a
        ' non-numeric line.
        i = e.IndexOf(vbCrLf, n)
        d = e.Substring(n, i - n)
        NN = CInt(d)

        If NN >= 0 Then
            'ΟΚ
        Else
            ' A negative index yields one empty GeneralExpense and returns with n still at that
            ' line, so the line is not consumed.
            GEE.Add(New GeneralExpense)
            Exit Sub
        End If
        ' Skips the index digits plus the two CRLF characters: with n = 0 and e starting "1" CRLF,
        ' n becomes 3.
        n += d.Length + 2
        For i = 0 To NN
            GEE.Add(New GeneralExpense)
            ' GEE(i) is a list property, so VB passes it by copy-in/copy-back, and the new object
            ' StringToGeneralExpense creates replaces the placeholder added just above.
            StringToGeneralExpense(GEE(i), e, n, DIVS)
        Next
    End Sub

    ''' <summary>
    ''' Parses one block, an index line then NN+1 CRLF-ended rows of tab-separated fields, into a
    ''' fresh GE. n advances past every field and delimiter consumed, so the caller continues
    ''' reading right after the block.
    ''' </summary>
    Public Sub StringToGeneralExpense(ByRef GE As GeneralExpense, ByRef e As String, ByRef n As Integer, ByRef DIVS As String)

        Dim i, j, NN As Integer
        Dim d As String


        GE = New GeneralExpense
        i = e.IndexOf(vbCrLf, n)
        d = e.Substring(n, i - n)
        NN = CInt(d)

        If NN >= 0 Then
            'ΟΚ
        Else
            ' A negative index gives one blank Expense and leaves n unmoved.
            GE.EXP.Add(New Expense)
            Exit Sub
        End If
        n += d.Length + 2

        For j = 0 To NN
            GE.EXP.Add(New Expense)
            'Εντολή
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).OrderNo = d
            ' The +1 steps over the tab after the field: at n = 6 with "A7" then a tab, i = 8, d =
            ' "A7" and n becomes 9.
            n += d.Length + 1

            'Ημερομηνία
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            Try
                ' A date CDate cannot parse falls back to today instead of failing the whole read.
                GE.EXP(j).Edate = CDate(d)
            Catch ex As Exception
                GE.EXP(j).Edate = Today
            End Try
            n += d.Length + 1
            'name
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).Name = d
            n += d.Length + 1

            'Type
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).Type = d
            n += d.Length + 1

            'Cost
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            ' Cost has no fallback; a non-numeric value throws and stops the read partway, leaving
            ' GE partly filled.
            GE.EXP(j).Cost = CDbl(d)
            n += d.Length + 1

            'Quantity
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).Quantity = d
            n += d.Length + 1

            'Unit
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).Unit = d
            n += d.Length + 1

            'Contact
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).Contact = d
            n += d.Length + 1

            'ContactCompany
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).ContactCompany = d
            n += d.Length + 1

            'ContactTel
            i = e.IndexOf(vbTab, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).ContactTel = d
            n += d.Length + 1

            'ContactEmail
            i = e.IndexOf(vbCrLf, n)
            d = e.Substring(n, i - n)
            GE.EXP(j).ContactEmail = d
            n += d.Length + 2
        Next

    End Sub

    ''' <summary>
    ''' Writes the team as a GENNAME element with ID "list", each scalar setting as a child element
    ''' through CStr and the three shift arrays through the array helper. ReadConstructionTeamToXML
    ''' matches children by name, so their order does not matter to it.
    ''' </summary>
    Sub WriteConstructionTeamToXML(ByRef w As XmlWriter, ByRef C As ConstructionTeam, ByRef GENNAME As String, ByRef ID As String)
        w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "list")
        WriteBooleanArrayToXM(w, "SHIFT_EFF_USE", C.SHIFT_EFF_USE, "array")
        WriteDoubleArrayToXM(w, "SHIFT_EFF", C.SHIFT_EFF, "array")
        WriteDoubleArrayToXM(w, "SHIFT_Cost_F", C.SHIFT_Cost_F, "array")
        w.WriteElementString("Use_Wall_CONC_Delay", CStr(C.Use_Wall_CONC_Delay))
        w.WriteElementString("Use_Wall_Delay_ALL", CStr(C.Use_Wall_Delay_ALL))
        w.WriteElementString("Wall_Tdelay", CStr(C.Wall_Tdelay))

        w.WriteElementString("Use_EXC_Overlap", CStr(C.Use_EXC_Overlap))
        w.WriteElementString("EXC_Toverlap", CStr(C.EXC_Toverlap))
        w.WriteElementString("EXC_ChargeDownTime", CStr(C.EXC_ChargeDownTime))
        w.WriteElementString("SLABS_UseCuring", CStr(C.SLABS_UseCuring))
        w.WriteElementString("Slabs_Tcuring", CStr(C.Slabs_Tcuring))
        w.WriteElementString("TB_ChargeDownTime", CStr(C.TB_ChargeDownTime))


        w.WriteElementString("SHIFTS_REG", CStr(C.SHIFTS_REG))
        w.WriteElementString("SHIFTS_SAT", CStr(C.SHIFTS_SAT))
        w.WriteElementString("SHIFTS_SUN", CStr(C.SHIFTS_SUN))

        w.WriteElementString("SAT_WORK", CStr(C.SAT_WORK))
        w.WriteElementString("SUN_WORK", CStr(C.SUN_WORK))

        w.WriteElementString("OVER_REG", CStr(C.OVER_REG))
        w.WriteElementString("OVER_SAT", CStr(C.OVER_SAT))
        w.WriteElementString("OVER_SUN", CStr(C.OVER_SUN))

        w.WriteElementString("OVER_REG_USE", CStr(C.OVER_REG_USE))
        w.WriteElementString("OVER_SAT_USE", CStr(C.OVER_SAT_USE))
        w.WriteElementString("OVER_SUN_USE", CStr(C.OVER_SUN_USE))

        ' When Crews is Nothing the GeneralCrews element is left out, and the reader's reset keeps
        ' Crews as Nothing.
        If C.Crews IsNot Nothing Then

            ''--------------------------------------------------------
            w.WriteStartElement("GeneralCrews") : w.WriteAttributeString("ID", "array")
            Dim n As Integer
            ' Number stores the upper bound, not the length: three crews write 2, and the reader's
            ' ReDim C.Crews(2) rebuilds three slots. An empty array writes -1 and reads back as
            ' Nothing.
            n = C.Crews.GetUpperBound(0)
            w.WriteElementString("Number", CStr(n))
            For i As Integer = 0 To C.Crews.GetUpperBound(0)
                WriteGeneralCrewToXML(w, C.Crews(i), "GeneralCrew", i)
            Next
            w.WriteEndElement()
            ''-------------------------------------------------
        End If


        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Fills C from the child elements of wn by LocalName; unknown names are ignored, and any
    ''' setting absent from the XML keeps the value C already had, except Crews, which is reset to
    ''' Nothing first. CBool and CDbl throw on text they cannot convert.
    ''' </summary>
    Sub ReadConstructionTeamToXML(ByRef wn As XmlNode, ByRef C As ConstructionTeam)
        C.Crews = Nothing

        For Each xn As XmlNode In wn.ChildNodes

            Select Case xn.LocalName

                Case "SHIFT_EFF_USE" : Call ReadBooleanArrayFromXML(xn, C.SHIFT_EFF_USE)
                Case "SHIFT_EFF" : Call ReadDoubleArrayFromXML(xn, C.SHIFT_EFF)
                Case "SHIFT_Cost_F" : Call ReadDoubleArrayFromXML(xn, C.SHIFT_Cost_F)
                Case "Use_Wall_CONC_Delay" : C.Use_Wall_CONC_Delay = CBool(xn.InnerText)
                Case "Use_Wall_Delay_ALL" : C.Use_Wall_Delay_ALL = CBool(xn.InnerText)

                Case "Wall_Tdelay" : C.Wall_Tdelay = CDbl(xn.InnerText)
                Case "Use_EXC_Overlap" : C.Use_EXC_Overlap = CBool(xn.InnerText)
                Case "EXC_Toverlap" : C.EXC_Toverlap = CDbl(xn.InnerText)
                Case "EXC_ChargeDownTime" : C.EXC_ChargeDownTime = CBool(xn.InnerText)
                Case "SLABS_UseCuring" : C.SLABS_UseCuring = CBool(xn.InnerText)
                Case "Slabs_Tcuring" : C.Slabs_Tcuring = CDbl(xn.InnerText)
                Case "TB_ChargeDownTime" : C.TB_ChargeDownTime = CBool(xn.InnerText)


                Case "SHIFTS_REG" : C.SHIFTS_REG = CDbl(xn.InnerText)
                Case "SHIFTS_SAT" : C.SHIFTS_SAT = CDbl(xn.InnerText)
                Case "SHIFTS_SUN" : C.SHIFTS_SUN = CDbl(xn.InnerText)

                Case "SAT_WORK" : C.SAT_WORK = CBool(xn.InnerText)
                Case "SUN_WORK" : C.SUN_WORK = CBool(xn.InnerText)


                Case "OVER_REG" : C.OVER_REG = CDbl(xn.InnerText)
                Case "OVER_SAT" : C.OVER_SAT = CDbl(xn.InnerText)
                Case "OVER_SUN" : C.OVER_SUN = CDbl(xn.InnerText)

                Case "OVER_REG_USE" : C.OVER_REG_USE = CBool(xn.InnerText)
                Case "OVER_SAT_USE" : C.OVER_SAT_USE = CBool(xn.InnerText)
                Case "OVER_SUN_USE" : C.OVER_SUN_USE = CBool(xn.InnerText)

                Case "GeneralCrews"
                    Dim i As Integer = -1
                    For Each xNN As XmlNode In xn.ChildNodes
                        Select Case xNN.LocalName
                            Case "Number"
                                Dim n As Integer = CInt(xNN.InnerText)
                                ' ReDim runs when Number is met, so Number must come before any
                                ' GeneralCrew, as the writer orders it; ReDim without Preserve
                                ' would discard crews already read. More GeneralCrew elements than
                                ' n+1 would index past the array.
                                If n >= 0 Then ReDim C.Crews(n)
                            Case "GeneralCrew"
                                i = i + 1
                                ReadGeneralCrewXML(xNN, C.Crews(i))
                        End Select
                    Next

            End Select
        Next


    End Sub


    ''' <summary>
    ''' Writes one crew as a GENNAME element carrying the given ID attribute, with its fields as
    ''' child elements and IsActive as a boolean array; numeric fields and flags go through CStr, as
    ''' in the team writer.
    ''' </summary>
    Sub WriteCrewToXML(ByRef w As XmlWriter, ByRef C As Crew, ByRef GENNAME As String, ByRef ID As String)
        w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)
        w.WriteElementString("Name", C.Name)
        w.WriteElementString("DES", C.DES)
        w.WriteElementString("GenType", CStr(C.GenType))
        w.WriteElementString("SubType", CStr(C.SubType))

        w.WriteElementString("MAT", CStr(C.MAT))
        w.WriteElementString("INST", CStr(C.INST))

        w.WriteElementString("UN", C.UN)
        w.WriteElementString("PROD", CStr(C.PROD))
        w.WriteElementString("HasMAT", CStr(C.HasMAT))
        WriteBooleanArrayToXM(w, "IsActive", C.IsActive, "array")
        w.WriteEndElement()


    End Sub


End Module
End Namespace
