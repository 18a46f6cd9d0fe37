' Moves cost inputs between record fields and XML, fills a COST record with starting values, and
' loads a country, state and city cost table from a tab-separated text file. Each writer opens one
' element named by the caller, gives it an ID attribute of "opts", and writes one child element
' per field as text. The matching reader walks the children of such a node and converts each text
' back by element name, ignoring unknown names and leaving a field unchanged when its element is
' absent. Text is made with CStr and parsed with CBool, CInt and CDbl, which all follow the
' current culture, so a file written under one number format may not parse under another.
Option Explicit On
Imports System.Windows.Forms
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_COST

    ''' <summary>
    ''' Enumerating the node itself walks its child nodes, as ChildNodes does in the other readers.
    ''' Text that does not convert raises an exception to the caller, and fields matched before it
    ''' stay set.
    ''' </summary>
    Public Sub ReadWaleCostFromXML(ByRef wn As XmlNode, ByRef C As WaleCost)

        Dim i0 As Integer

        For Each cn As Xml.XmlNode In wn

            Select Case cn.LocalName

                Case "Include"

                    C.Include = CBool(cn.InnerText)

                Case "Cost_MAT_36"

                    C.Cost_MAT_36 = CDbl(cn.InnerText)

                Case "Cost_MAT_50"

                    C.Cost_MAT_50 = CDbl(cn.InnerText)

                Case "INST"

                    C.INST = CDbl(cn.InnerText)

                Case "Use_Assume_Weight"

                    C.Use_Assume_Weight = CBool(cn.InnerText)

                Case "W_User"

                    C.W_User = CDbl(cn.InnerText)

            End Select

        Next


    End Sub
    ''' <summary>
    ''' The element names written here are the ones ReadExcavationCostFromXML matches, so renaming
    ''' one on only one side stops that field from loading.
    ''' </summary>
    Public Sub WriteExcavationCostToXML(ByRef w As XmlWriter, ByRef C As ExcavationCost, ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        Call w.WriteAttributeString("ID", "opts")


        Call w.WriteElementString("S_L", CStr(C.S_L))
        Call w.WriteElementString("R_L", CStr(C.R_L))
        Call w.WriteElementString("B_L", CStr(C.B_L))
        Call w.WriteElementString("B_M", CStr(C.B_M))
        Call w.WriteElementString("H_E", CStr(C.H_E))
        Call w.WriteElementString("C_L", CStr(C.C_L))

        Call w.WriteElementString("C_M", CStr(C.C_M))
        Call w.WriteElementString("Use_Exc_Mult", CStr(C.Use_Exc_Mult))
        Call w.WriteElementString("Exc_Mult", CStr(C.Exc_Mult))
        Call w.WriteElementString("VOL_EXP", CStr(C.VOL_EXP))
        Call w.WriteElementString("Use_Mcompact", CStr(C.Use_Mcompact))
        Call w.WriteElementString("Use_Sizefactors", CStr(C.Use_Sizefactors))
        Call w.WriteElementString("f", CStr(C.f))
        Call w.WriteElementString("m", CStr(C.m))
        Call w.WriteElementString("ST_D", CStr(C.ST_D))
        Call w.WriteElementString("ContaminationType", CStr(C.ContaminationType))
        Call w.WriteElementString("D1", CStr(C.D1))
        Call w.WriteElementString("D2", CStr(C.D2))
        Call w.WriteElementString("CP", CStr(C.CP))
        Call w.WriteElementString("ContaminationM", CStr(C.ContaminationM))
        ' MC is written as a nested element named "MC", which the reader hands to
        ' ReadDoubleArrayFromXML instead of converting its inner text.
        Call WriteDoubleArrayToXM(w, "MC", C.MC, "MC")


        Call w.WriteElementString("F_Struts", CStr(C.F_Struts))
        Call w.WriteElementString("F_TopDown", CStr(C.F_TopDown))
        Call w.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Children can come in any order, because each one is dispatched by its local name.
    ''' </summary>
    Public Sub ReadExcavationCostFromXML(ByRef wn As XmlNode, ByRef C As ExcavationCost)

        Dim i0 As Integer

        For Each cn As Xml.XmlNode In wn.ChildNodes
            Select Case cn.LocalName
                Case "S_L"
                    C.S_L = CDbl(cn.InnerText)
                Case "R_L"
                    C.R_L = CDbl(cn.InnerText)
                Case "B_L"
                    C.B_L = CDbl(cn.InnerText)
                Case "B_M"
                    C.B_M = CDbl(cn.InnerText)

                Case "H_E"
                    C.H_E = CDbl(cn.InnerText)
                Case "C_L"
                    C.C_L = CDbl(cn.InnerText)
                Case "C_M"
                    C.C_M = CDbl(cn.InnerText)
                Case "Use_Exc_Mult"
                    C.Use_Exc_Mult = CBool(cn.InnerText)
                Case "Exc_Mult"
                    C.Exc_Mult = CDbl(cn.InnerText)
                Case "VOL_EXP"
                    C.VOL_EXP = CDbl(cn.InnerText)
                Case "Use_Mcompact"
                    C.Use_Mcompact = CBool(cn.InnerText)
                Case "Use_Sizefactors"
                    ' Unlike the other fields, this text is assigned without an explicit
                    ' conversion, so Visual Basic's implicit conversion to the field's type
                    ' applies.
                    C.Use_Sizefactors = cn.InnerText
                Case "f"
                    C.f = CDbl(cn.InnerText)
                Case "m"
                    C.m = CDbl(cn.InnerText)
                Case "ST_D"
                    C.ST_D = CDbl(cn.InnerText)
                Case "ContaminationType"
                    ' CInt rounds fractional text to the nearest even integer, so "2.5" gives 2.
                    ' The same holds for the other integer fields in these readers.
                    C.ContaminationType = CInt(cn.InnerText)
                Case "D1"
                    C.D1 = CDbl(cn.InnerText)
                Case "D2"
                    C.D2 = CDbl(cn.InnerText)
                Case "CP"
                    C.CP = CDbl(cn.InnerText)
                Case "ContaminationM"
                    C.ContaminationM = CInt(cn.InnerText)

                Case "MC"
                    Call ReadDoubleArrayFromXML(cn, C.MC)

                Case "F_Struts"
                    C.F_Struts = CDbl(cn.InnerText)
                Case "F_TopDown"
                    C.F_TopDown = CDbl(cn.InnerText)
            End Select
        Next

    End Sub
    ''' <summary>
    ''' The writer and ReadDewaterCostFromXML use the same thirteen element names. Wells_User and
    ''' Pumps_User are written as Boolean text, while Wells_Nuser and Pumps_Nuser are read back as
    ''' integers.
    ''' </summary>
    Public Sub WriteDewaterCostToXML(ByRef w As XmlWriter, ByRef C As DewaterCost, ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        Call w.WriteAttributeString("ID", "opts")
        Call w.WriteElementString("Include", CStr(C.Include))
        Call w.WriteElementString("Include_Pumps", CStr(C.Include_Pumps))
        Call w.WriteElementString("Include_wells", CStr(C.Include_wells))
        Call w.WriteElementString("Wells_INST", CStr(C.Wells_INST))
        Call w.WriteElementString("Wells_MAT", CStr(C.Wells_MAT))
        Call w.WriteElementString("Wells_Nuser", CStr(C.Wells_Nuser))
        Call w.WriteElementString("Wells_SP", CStr(C.Wells_SP))
        Call w.WriteElementString("Wells_User", CStr(C.Wells_User))
        Call w.WriteElementString("Wells_ST_D", CStr(C.Wells_ST_D))

        Call w.WriteElementString("Pumps_INST", CStr(C.Pumps_INST))
        Call w.WriteElementString("Pumps_Nwell", CStr(C.Pumps_Nwell))
        Call w.WriteElementString("Pumps_Nuser", CStr(C.Pumps_Nuser))
        Call w.WriteElementString("Pumps_User", CStr(C.Pumps_User))


        Call w.WriteEndElement()

    End Sub
    Public Sub ReadDewaterCostFromXML(ByRef wn As XmlNode, ByRef C As DewaterCost)

        Dim i0 As Integer


        For Each cn As Xml.XmlNode In wn.ChildNodes
            Select Case cn.LocalName

                Case "Include"
                    C.Include = CBool(cn.InnerText)

                Case "Include_Pumps"
                    C.Include_Pumps = CBool(cn.InnerText)
                Case "Include_wells"
                    C.Include_wells = CBool(cn.InnerText)
                Case "Wells_INST"
                    C.Wells_INST = CDbl(cn.InnerText)
                Case "Wells_MAT"
                    C.Wells_MAT = CDbl(cn.InnerText)
                Case "Wells_Nuser"
                    C.Wells_Nuser = CInt(cn.InnerText)
                Case "Wells_SP"
                    C.Wells_SP = CDbl(cn.InnerText)
                Case "Wells_User"
                    C.Wells_User = CBool(cn.InnerText)
                Case "Wells_ST_D"
                    C.Wells_ST_D = CDbl(cn.InnerText)
                Case "Pumps_INST"
                    C.Pumps_INST = CDbl(cn.InnerText)
                Case "Pumps_Nwell"
                    C.Pumps_Nwell = CInt(cn.InnerText)
                Case "Pumps_Nuser"
                    C.Pumps_Nuser = CInt(cn.InnerText)
                Case "Pumps_User"
                    C.Pumps_User = CBool(cn.InnerText)

            End Select
        Next


    End Sub


    ''' <summary>
    ''' Only the fields listed here are set, and every other field of CT keeps its value. ZIP1 and
    ''' ZIP2 receive the text "0" rather than a number.
    ''' </summary>
    Public Sub COST_DEFAULT(ByRef CT As COST)

        CT.Include_MOB = True
        CT.Include_Over = True
        CT.Include_Cont = True
        CT.Include_MGlobal = False
        CT.P_MOB = 5.0#
        CT.P_Over = 15.0#
        CT.P_Cont = 20.0#

        CT.Use_Length = False
        CT.Exc_L = 1000.0#
        CT.Exc_PER = 250.0#


        CT.TimeType = 0
        CT.TimeTotal = 300.0#
        CT.CUR.DES = "$"
        CT.CUR.CONV = 1

        CT.CityCST.City = "Default"
        CT.CityCST.M_Inst = 100.0#
        CT.CityCST.M_mat = 100.0#
        CT.CityCST.M_Tot = 100.0#
        CT.M_Global = 1.0#
        CT.CityCST.ZIP1 = CStr(0)
        CT.CityCST.ZIP2 = CStr(0)


    End Sub

    ''' <summary>
    ''' Each file row is one city with ten tab-separated columns: country index, country name, state
    ''' index, state name, ZIP1, ZIP2, city name, M_mat, M_Inst and M_Tot. For example, the row
    ''' "0⇥A⇥2⇥B⇥z1⇥z2⇥C⇥95⇥90⇥92" resizes CR to 0..0 and its States to 0..2, then fills
    ''' States(2).Cities(0) with M_mat 95, M_Inst 90 and M_Tot 92.
    ''' </summary>
    Public Sub UpdateCostListFromDB(ByRef CR() As CountryCost, ByVal FileLocation2 As String)

        Dim FileLocation As String = FileLocation2
        Dim Line As String
        Dim Line2 As String
        Dim Check As String
        Dim FileNumber As Integer
        Dim count As Integer
        Dim k As Integer, i As Integer, j As Integer, L As Integer
        Dim J2 As Integer
        Dim m As Integer
        Dim N As Integer
        Dim N_tot As Integer
        Dim CiC As Integer
        Dim StC As Integer
        Dim CoC As Integer

        Dim counter As Long
        Dim CHARS As String

        Dim progress_type_old As Integer
        Dim progress_type As Integer


        'Open file and copy to this database
        Try
            ' The file number is fixed at 1, so any other file already open under number 1 makes
            ' the first open fail.
            FileNumber = 1
            Try
                Call FileOpen(FileNumber, FileLocation, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            Catch ex As Exception
                ' The retry closes whatever holds number 1 and opens again. If this second attempt
                ' also fails, the outer Catch reports it.
                Call FileClose(FileNumber)
                Call FileOpen(FileNumber, FileLocation, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            End Try

            'get all chars from file
            While Not EOF(FileNumber)
                Line2 = LineInput(FileNumber)
                ' Appending vbCrLf to each line makes every row, the last one included, end in a
                ' CR, which the scan below needs in order to close the row.
                Line = Line & Line2 & vbCrLf
                counter = counter + 1
            End While

            N = Line.Length
            k = -1
            J2 = -1
            CiC = -1
            Check = ""
            CHARS = ""
            N_tot = 0
            For i = 0 To N - 1
                ' Check receives the previous character, not the current one, so at a tab or CR it
                ' holds exactly the column text before that delimiter.
                Check = Check & CHARS
                CHARS = Line.Substring(i, 1)
                L = Asc(CHARS)
                ' A tab ends a column, and its text is stored according to m, the column index
                ' within the current row.
                If L = 9 Then
                    If k < 10 Then
                        If Check.Length > 1 Then
                        End If
                    Else
                        If Check.Length > 1 Then
                        End If
                    End If
                    Try
                        Line2 = Check.Replace(vbTab, "")
                    Catch ex As Exception

                    End Try
                    Select Case m

                        Case 0 'Read number of Countries
                            count = CInt(Line2)
                            If count > 8 Then
                                count = count
                            End If
                            ' The country only changes when the index exceeds the largest seen so
                            ' far. A row with a smaller or equal index is added to the current
                            ' country, so rows must be grouped by ascending country index. CR ends
                            ' with an upper bound equal to that largest index, and any entries
                            ' beyond it are dropped.
                            If count > k Then
                                k = count
                                ReDim Preserve CR(k)
                                ' The sentinel makes the first state index of a new country always
                                ' differ from J2, so the city count restarts even when that index
                                ' matches the previous country's last state.
                                J2 = 100000 'CiC setting Cities Count at the beginning of a new list
                            End If
                        Case 1 'Read Country Name
                            CR(k).Name = Line2
                        Case 2 'Read number of States
                            count = CInt(Line2)
                            ' A change of state index switches J2 and restarts the city count at
                            ' -1. A later return to an earlier index does the same, and it
                            ' overwrites that state's cities from 0 onward.
                            If count <> J2 Then
                                CiC = -1
                                J2 = count
                                ' ReDim Preserve sizes States to the current index, so a smaller
                                ' index than before drops the higher states of that country.
                                ReDim Preserve CR(k).States(J2)
                            End If
                        Case 3 'Read state Name
                            CR(k).States(J2).Name = Line2
                        Case 4 'Read first ZIP code
                            ' A new city slot is made at column 4 of each row, so every row adds
                            ' exactly one city to the current state.
                            CiC = CiC + 1
                            ReDim Preserve CR(k).States(J2).Cities(CiC)
                            CR(k).States(J2).Cities(CiC).ZIP1 = Line2
                        Case 5 'Read second ZIP code
                            CR(k).States(J2).Cities(CiC).ZIP2 = Line2
                        Case 6 'Read city name
                            CR(k).States(J2).Cities(CiC).City = Line2
                        Case 7 'Read Specific City Cost Parameters
                            CR(k).States(J2).Cities(CiC).M_mat = CDbl(Line2)
                        Case 8
                            CR(k).States(J2).Cities(CiC).M_Inst = CDbl(Line2)


                    End Select
                    m = m + 1
                    Check = ""
                End If
                ' A CR closes the row and resets the column index. An empty row stores nothing but
                ' still counts.
                If CHARS = vbCr Then 'new line or end of the input document!
                    ' M_Tot is only read when nine tabs came before the CR. A row with fewer
                    ' columns leaves M_Tot unset.
                    If m = 9 Then
                        Line2 = Check
                        CR(k).States(J2).Cities(CiC).M_Tot = CDbl(Line2)
                    End If
                    j = j + 1
                    ' Advancing i skips the LF that follows each CR, and clearing CHARS keeps that
                    ' skipped character out of the next row's text.
                    i = i + 1
                    m = 0
                    N_tot = N_tot + 1
                    Check = ""
                    CHARS = ""
                End If


            Next


        Catch ex As Exception
            ' j counts finished rows. The message only shows when opening, reading or the first
            ' row fails, including an empty file where Line stays Nothing. Later failures keep
            ' the rows already read and report the row where reading stopped.
            If j = 0 Then

                MsgBox("Cost Database not Found." & FileLocation)

            Else

                MsgBox("Cost Database could not be read past row " & CStr(j) & ". " & FileLocation & vbCrLf & ex.Message)

            End If
        Finally
            Call FileClose(FileNumber)
        End Try

    End Sub

End Module
End Namespace
