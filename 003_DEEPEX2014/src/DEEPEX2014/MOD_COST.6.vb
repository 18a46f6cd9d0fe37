' Loads a tab-delimited currency list from a text file into a Currency array, and writes the cost
' options of a COST record as delimited text lines. The loader reads the whole file into one
' string, then scans it character by character. It builds one array entry per line from the text
' before the first tab and the number after it. The writer appends field values to a string
' supplied by the caller, puts a divider between fields and ends each group of related options
' with a line break.
Imports DeepExCloud
Imports DeepEx2
Imports TopoMarkMapProjections
Imports ZedGraph
Imports System.IO
Imports Elegant.Ui
Imports Newtonsoft.Json
Imports Networker 'DB

Namespace DEEPEX2014
Partial Module MOD_COST


    Sub UpdateCurrencyListFromDB(ByRef CR() As MOD_COST.Currency, ByVal FileLocation2 As String)
        Dim S As String = FileLocation2
        Dim RW As String = ""
        Dim R As String = ""
        Dim TXT As String = ""
        Dim RL As String
        Dim DLM_COL As Char = Chr(9)
        Dim LL As Integer
        Dim JJ As Integer = 0
        Dim i As Integer = 0
        Dim bb As Integer
        Dim dc As Integer = 0
        Try
            'READ ENTIRE FILE
            Dim FileNum As Integer = 1
            Try
                ' File number 1 is fixed. If opening fails, for example because number 1 is still
                ' open, it is closed and the open is tried once more; a second failure goes to the
                ' outer Catch.
                FileOpen(FileNum, S, OpenMode.Input)
            Catch
                FileClose(FileNum)
                FileOpen(FileNum, S, OpenMode.Input)
            End Try

            ' Each line is rejoined with vbCrLf, so the scan below finds every line end by its
            ' vbCr, including the end of the last line.
            Do Until EOF(FileNum)
                RL = LineInput(FileNum)
                TXT = TXT & RL & vbCrLf
            Loop
            LL = TXT.Length
            'READ ENTIRE FILE
            Dim Ou As Integer = 0
            RW = ""
            R = ""
            Ou = 0


            For i = 0 To LL - 1
                ' RW gathers characters one step behind R, so when R is a tab or a vbCr, RW holds
                ' the text before it.
                RW = RW & R
                R = TXT.Substring(i, 1)
                'IF NEXT IS A DELIMITER
                bb = Asc(R)
                If bb = Asc(DLM_COL) Then
                    ' Only the first tab on a line creates entry Ou and stores its description;
                    ' later tabs are only counted. A line with no tab creates no entry but still
                    ' advances Ou.
                    If dc = 0 Then
                        ReDim Preserve CR(Ou)
                        CR(Ou).DES = RW
                    End If
                    dc = dc + 1
                    ' R still holds the tab, so the tab is added to the start of RW on the next
                    ' pass.
                    RW = ""
                End If
                If R = vbCr Then
                    ' CONV is set only when the line had exactly one tab. For example,
                    ' "Euro<tab>1.2" gives DES "Euro" and CONV from the text after the tab; a
                    ' value CDbl cannot convert throws and ends the load.
                    If dc = 1 Then CR(Ou).CONV = CDbl(RW)
                    JJ = JJ + 1
                    ' Moving i past the vbLf skips it, and clearing R keeps the vbCr out of RW.
                    i = i + 1
                    dc = 0
                    Ou = Ou + 1
                    RW = ""
                    R = ""
                End If

            Next

        Catch ex As Exception
            ' If no line was completed the file is reported as not found. A failure later on is
            ' reported with the line number, and CR keeps the rows parsed so far.
            If JJ = 0 Then
                MsgBox("Cost Database not Found." & S)
            Else
                MsgBox("Cost Database could not be read at line " & (JJ + 1) & ". " & S & vbCrLf & ex.Message)
            End If
        Finally
            ' Closes number 1, the number FileNum uses, whether or not reading succeeded.
            FileClose(1)
        End Try
    End Sub












    ''' <summary>
    ''' Appends to e rather than replacing it. Each vbCrLf ends one group of options, so the output
    ''' has one line per group in this fixed order, and changing the order changes the layout of the
    ''' text.
    ''' </summary>
    Public Sub Deep_Cost_Options_To_String(ByRef e As String, ByRef C As MOD_COST.COST, ByRef DIVS As String, ByRef MyVER As Double)
        Dim i As Integer = 0


        e = e & C.CountryDes & DIVS
        e = e & C.StateDes & DIVS
        e = e & C.CityCST.City & DIVS
        e = e & C.CityCST.M_mat & DIVS
        e = e & C.CityCST.M_Inst & DIVS
        e = e & C.CityCST.M_Tot & DIVS
        e = e & C.CityCST.ZIP1 & DIVS
        e = e & C.CityCST.ZIP2 & DIVS
        e = e & C.CityCST.Use_Mtot & vbCrLf
        e = e & C.CUR.DES & DIVS
        e = e & C.CUR.CONV & DIVS
        e = e & C.Currency_AutoConvert & vbCrLf
        e = e & C.Use_Length & DIVS
        e = e & C.Exc_L & DIVS
        e = e & C.Exc_PER & DIVS
        e = e & C.Exc_Lsup & vbCrLf

        e = e & C.TimeType & DIVS
        e = e & C.TimePerStage & DIVS
        e = e & C.TimeTotal & vbCrLf

        e = e & C.C_EXC.Use_Exc_Mult & DIVS
        e = e & C.C_EXC.Exc_Mult & DIVS
        e = e & C.C_EXC.VOL_EXP & DIVS
        e = e & C.C_EXC.Use_Mcompact & DIVS
        e = e & C.C_EXC.Use_Sizefactors & DIVS
        e = e & C.C_EXC.f & DIVS
        e = e & C.C_EXC.m & vbCrLf

        e = e & C.C_EXC.ContaminationType & DIVS
        e = e & C.C_EXC.D1 & DIVS
        e = e & C.C_EXC.D2 & DIVS
        e = e & C.C_EXC.CP & DIVS
        e = e & C.C_EXC.ContaminationM & DIVS
        e = e & C.C_EXC.MC(0) & DIVS
        e = e & C.C_EXC.MC(1) & DIVS
        e = e & C.C_EXC.MC(2) & vbCrLf

        e = e & C.C_WTR.Include & DIVS
        e = e & C.C_WTR.Include_Pumps & DIVS
        e = e & C.C_WTR.Include_wells & DIVS
        e = e & C.C_WTR.Wells_Nuser & DIVS
        e = e & C.C_WTR.Wells_ST_D & DIVS
        e = e & C.C_WTR.Pumps_Nwell & DIVS
        e = e & C.C_WTR.Pumps_Nuser & DIVS
        e = e & C.C_WTR.Pumps_User & DIVS
        e = e & C.C_WTR.Wells_SP & DIVS
        e = e & C.C_WTR.Wells_User & vbCrLf


        e = e & C.C_TB.S_Type & DIVS
        e = e & C.C_TB.Use_M_Obstruct & DIVS
        e = e & C.C_TB.M_Obstruct & DIVS
        e = e & C.C_TB.R_Type & DIVS
        e = e & C.C_TB.Use_Header & DIVS
        e = e & C.C_TB.Header & DIVS
        e = e & C.C_TB.UseSizeFactors & DIVS
        e = e & C.C_TB.f & DIVS
        e = e & C.C_TB.m & DIVS
        e = e & C.C_TB.grout_Over & vbCrLf


        e = e & C.C_SLB.Mties & DIVS
        e = e & C.C_SLB.Mtop & DIVS
        e = e & C.C_SLB.Conventional & vbCrLf

        e = e & C.C_WALE.Include & DIVS
        e = e & C.C_WALE.Use_Assume_Weight & DIVS
        e = e & C.C_WALE.W_User & vbCrLf

        e = e & C.C_WALL.SP_Type & DIVS
        e = e & C.C_WALL.SHP_Type & DIVS
        e = e & C.C_WALL.SW_Over & DIVS
        e = e & C.C_WALL.SW_M_R & DIVS
        e = e & C.C_WALL.M_Obstruct & DIVS
        e = e & C.C_WALL.Use_M_Obstruct & DIVS
        e = e & C.C_WALL.f & DIVS
        e = e & C.C_WALL.m & DIVS
        e = e & C.C_WALL.Use_SizeFactors & DIVS
        e = e & C.C_WALL.DoNotAllowLessThan1 & vbCrLf

        e = e & C.Include_MOB & DIVS
        e = e & C.Include_Over & DIVS
        e = e & C.Include_Cont & DIVS
        e = e & C.Include_MGlobal & DIVS
        e = e & C.P_MOB & DIVS
        e = e & C.P_Over & DIVS
        e = e & C.P_Cont & DIVS
        e = e & C.M_Global & DIVS
        e = e & C.Use_total_M & vbCrLf

        ' The unit system line is written only when MyVER is 10.009 or higher, so a lower version
        ' gets the text without that line.
        If MyVER >= 10.009 Then e = e & C.UnitSystem & vbCrLf
    End Sub

End Module
End Namespace
