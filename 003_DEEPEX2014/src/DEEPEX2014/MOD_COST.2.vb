' Loads a default cost file into the caller's COST record, a Currency record and an Integer, all
' passed ByRef and filled in place. The whole file is first read into one string with every row
' ended by CRLF. Its decimal marks are then rewritten to match the current culture. After that a
' single cursor walks forward field by field in a fixed order, so each value is known only by its
' row and field position. Each of the 37 full rows has six fields: five ended by "~" and a sixth
' ended by the line break. A trailing row supplies the unit system, and unwanted fields are read
' and thrown away only to move the cursor.
Option Strict Off
Imports DEEPEX2014.MOD_ANALYSIS

Namespace DEEPEX2014
Partial Module MOD_COST

    'COST is the type variable that holds the Cost Information. It is equal to cost. Globally this varible is called Global_Cost.
    'only need to read in default files. We are using C

    Sub Open_Default_GeneralCost(ByRef C As COST, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef MyI As Integer)
        Dim FileNum As Integer
        ' Working copy of FileLocation2, used for the open and for the error message; the caller's
        ' string is never changed.
        Dim FileLocation As String = ""
        ' TOTAL holds the entire file after the read loop, and every later step indexes into this
        ' one string. Its exact layout, rows of "~"-separated fields joined by CRLF, is what the
        ' parser depends on.
        Dim TOTAL As String = ""
        Dim TotalLength As Integer
        Dim MyLine As String
        ' Holder receives the formatted 0.1 and then keeps just its separator character.
        Dim Holder As String
        ' Separates the first five fields of a row; the sixth field of every row is bounded by
        ' vbCrLf instead, which the code searches for separately.
        Dim mydelimter As String = "~"
        FileLocation = FileLocation2
        Dim t As Integer
        ' value exists only so that 0.1 can be formatted with the current culture to find its
        ' decimal separator.
        Dim value As Double

        ' Any exception while opening or reading, not only a missing file, lands in the outer
        ' Catch. That path shows the path text in a message box and jumps to the cleanup label,
        ' leaving C, tempCUR and MyI exactly as the caller passed them.
        Try 'Open the file as a file
            ' The legacy VB file channel is fixed at 1, so this routine always claims channel 1
            ' for its read.
            FileNum = 1
            ' If the first open throws, for example because channel 1 is still open, channel 1 is
            ' closed and the open is tried once more. That close also ends whatever file was open
            ' on channel 1, and a second failure falls through to the outer Catch.
            Try : FileOpen(FileNum, FileLocation, OpenMode.Input) : Catch ex As Exception : FileClose(FileNum) : FileOpen(FileNum, FileLocation, OpenMode.Input) : End Try

            ' LineInput strips each row's terminator and the loop appends vbCrLf itself, so every
            ' row ends with CRLF in TOTAL, even a last row with no line break in the file.
            ' Example: file rows "a~b" and "c" become "a~b" & vbCrLf & "c" & vbCrLf, which is what
            ' lets every sixth-field search below find its CRLF.
            Do Until EOF(FileNum)
                MyLine = LineInput(FileNum)
                TOTAL = TOTAL & MyLine & vbCrLf
            Loop
            ' TotalLength is computed here but not read again in this Sub.
            TotalLength = TOTAL.Length
            ' The file is closed as soon as its text is in memory; everything below works only on
            ' TOTAL, so a parse error later leaves no file open.
            FileClose(FileNum)
        Catch ex As Exception
            ' The message names the path but not the exception, and it appears for any open or
            ' read failure.
            MsgBox("FILE NOT FOUND:" & FileLocation)
            ' The jump skips all parsing, so no field of C is touched when the file cannot be
            ' read.
            GoTo L2
        End Try

        'Total now contains whole file line delim by ~
        Dim BeginCommaPosition As Integer = 0
        ' Parsing starts at index 0 and repeats one pattern throughout: find the next delimiter
        ' from the cursor, cut the text between, then move the cursor past the cut text plus one
        ' character. If a delimiter is missing, IndexOf returns -1, the Substring length goes
        ' negative, and an ArgumentOutOfRangeException leaves this Sub, because no parsing from
        ' here on sits inside a Try.
        Dim CommaPosition As Integer = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        Dim STRINGTEMP As String
        ' Row 1, field 1 is stored in tempCUR.DES as raw text. It is taken before the separator
        ' rewrite below, so this field keeps its original dots and commas.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'For 1
        tempCUR.DES = STRINGTEMP
        ' Worked step: for TOTAL starting "abc~1.5~", field 1 is "abc" and the cursor moves from 0
        ' to 0 + 3 + 1 = 4, the first character of field 2.
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        'For 2
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 1, field 2 is cut now but stored only after the separator rewrite. That way this
        ' copy in STRINGTEMP is rewritten along with TOTAL.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)

        'NEW CODE TO PARSE APART
        '_______________________________________________________________________________
        Try
            ' The rewrite is chosen from the file content. If a "." appears anywhere in TOTAL,
            ' dots are taken as the file's decimal mark. Only a file with no dot at all is checked
            ' for commas, so a file containing both goes only through the dot branch.
            t = -1 : t = TOTAL.IndexOf(".")
            If t >= 0 Then 'IF THE FILE HAS /R/N AT THE END THEN USE THAT AS PARSE METHOD
                ' Formatting 0.1 with the current culture gives "0.1" or "0,1", so the character
                ' at index 1 is the culture's decimal separator.
                value = 0.1 : Holder = value.ToString  'GETS A NEW "," OR "." DEPENDING ON THE SYSTEM. 3 DIGIT RET
                Holder = Holder.Substring(1, 1)
                ' Example: on a machine whose separator is ",", a file value "12.5" becomes "12,5"
                ' in both TOTAL and STRINGTEMP, so culture-aware conversion of these strings reads
                ' twelve and a half. On a "." machine nothing is replaced.
                If Not Holder = "." Then
                    'IF COMMA IS ALREADY . THEN NO NEED TO DO ANY OF THIS, IT MEANS EVERYTHING IS AN DECIMAL POINT AT IS ALREADY
                    TOTAL = TOTAL.Replace(".", ",") : STRINGTEMP = STRINGTEMP.Replace(".", ",")
                End If
            Else
                ' Reached only when the file has no dot anywhere; commas are then treated as the
                ' file's decimal marks.
                t = -1 : t = TOTAL.IndexOf(",")
                If t >= 0 Then
                    value = 0.1 : Holder = value.ToString  'GETS A NEW , OR . DEPENDING ON THE SYSTEM. 3 DIGIT RET
                    Holder = Holder.Substring(1, 1)
                    ' Example: on a "." machine, "12,5" becomes "12.5" in TOTAL and STRINGTEMP. On
                    ' a "," machine the text already matches the culture and is left alone.
                    If Holder = "." Then
                        TOTAL = TOTAL.Replace(",", ".") : STRINGTEMP = STRINGTEMP.Replace(",", ".")
                    End If
                Else
                    'no matter shich cultrue I am using corrected
                End If
            End If
            BeginCommaPosition = BeginCommaPosition
        Catch : End Try
        ' Every replacement swaps one character for one character, so TOTAL keeps its length. The
        ' cursor computed before the rewrite therefore still points at field 2, and stepping past
        ' field 2's length plus one lands on field 3.
        tempCUR.CONV = STRINGTEMP : BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        '_______________________________________________________________________________
        'For 3 
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 1, field 3 is read only to advance the cursor; nothing from it is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'For 4 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 1, field 4 is assigned to the Integer MyI. With Option Strict Off the text is
        ' converted implicitly and rounded to a whole number, and text that is not a number throws
        ' InvalidCastException out of this Sub.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'GLOBAL DEFAULT COST FOR SEEPAGE COLLECTION

        MyI = STRINGTEMP
        'For 5
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 1, field 5 is skipped; the next search targets the end of the row instead of a
        ' tilde.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'For 6
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        ' The sixth field of every row is bounded by vbCrLf rather than "~", so this search finds
        ' the row's end.
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition) 'gathers the next 12
        ' Adding 1 steps over the CR only and leaves the cursor on the LF. Example: in
        ' "a~b~c~d~e~f" & vbCrLf, field 6 "f" starts at 10, the CR is at 11, and the cursor
        ' becomes 12, the LF. So the first field of every later row starts with a line feed, but
        ' no first field after row 1 is ever stored.
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1 ' increment to next 12
        'For 7
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 2 begins; its fields 1 and 2 only move the cursor, and the values sit in fields 3
        ' and 4.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition) 'to move onto the next number
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1 ' increment past the first cut off
        'C_WALL..........................................................................................
        ReDim C.C_WALL.SP_INST(1) 'sheet pile installation volume
        'For 8
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition) 'to move onto the next number
        'For 9
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1 ' increment past the first cut off
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 2, field 3 is the first SP_INST value; the string is converted implicitly on
        ' assignment.
        C.C_WALL.SP_INST(0) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 2, field 4; the remaining fields 5 and 6 of this row are read and dropped.
        C.C_WALL.SP_ST_D = STRINGTEMP  ' std value for F
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        ' End of row 2; as after every CRLF field, the cursor then rests on the LF.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 3: only field 3 is kept; the other five fields just move the cursor.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 3, field 3 completes the two-element SP_INST array begun in row 2.
        C.C_WALL.SP_INST(1) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 4, field 1, which carries the leading LF, is dropped.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        ' Both arrays are sized to two elements before any of their values are read. Row 4 fills
        ' index 0 of each and row 5 fills index 1.
        ReDim C.C_WALL.SHP_MAT(1) ' first entry is the cost of the material per ton
        ReDim C.C_WALL.SHP_INST(1)
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Unlike rows 2 and 3, this row's first kept value is in field 2, so the material,
        ' installation and ST_D values occupy fields 2, 3 and 4.
        C.C_WALL.SHP_MAT(0) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 4, field 3 gives the installation entry at index 0, paired with the material entry
        ' just read.
        C.C_WALL.SHP_INST(0) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 4, field 4; fields 5 and 6 follow and are skipped.
        C.C_WALL.SHP_ST_D = STRINGTEMP 'std value for f
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 5: fields 2 and 3 are kept, and fields 1, 4, 5 and 6 are skipped.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 5, field 2 fills the second SHP_MAT element.
        C.C_WALL.SHP_MAT(1) = STRINGTEMP 'second entry is in ft^ material 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 5, field 3 fills the second SHP_INST element; nothing else from this row is stored.
        C.C_WALL.SHP_INST(1) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1 ' increment past the first cut off
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 6: fields 1 and 2 are skipped, and the values are in fields 3 and 4.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'the first cell entry for the second set of values
        ReDim C.C_WALL.SCP_INST(1)
        C.C_WALL.SCP_INST(0) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 6, field 4 gives SCP_ST_D; fields 5 and 6 are skipped.
        C.C_WALL.SCP_ST_D = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 7: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 7, field 3 fills index 1, completing SCP_INST.
        C.C_WALL.SCP_INST(1) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 8: values in fields 3 and 4; the rest are skipped.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 8, field 3.
        C.C_WALL.SW_Trench_SOIL = STRINGTEMP ' trench cost for filling with soil in Sq. ft.
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 8, field 4 goes to SW_ST_D, the only ST_D stored for this group.
        C.C_WALL.SW_ST_D = STRINGTEMP ' ST_D
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 9: only field 3 is stored.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 9, field 3.
        C.C_WALL.SW_Trench_ROCK = STRINGTEMP ' trench cost for filling with ROCK in Sq. ft.

        ' TIE BACKS
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        ' Row 9, field 4 is read only to move the cursor; no ST_D field is written from it.
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 10 starts the C_TB values; fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 10, field 2.
        C.C_TB.grout_MAT = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 10, field 3; fields 4 to 6 of this row are skipped.
        C.C_TB.grout_INST = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 11: fields 1 and 2 are skipped before the value in field 3.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        'IN EUROS PER LINEAR FOOT
        'rock cored  Rc1 > Rc2 > Rc3
        ReDim C.C_TB.RC(2)
        C.C_TB.RC(1) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 11, field 4 writes C_TB.ST_D, but row 14 writes the same field again, so after
        ' loading the value from row 14 is the one that remains.
        C.C_TB.ST_D = STRINGTEMP 'std vakye for grade
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 12: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 12, field 3 fills RC index 0.
        C.C_TB.RC(0) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        ' Row 12, field 4 is skipped, so C_TB.ST_D still holds the row 11 value at this point.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 13: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 13, field 3 fills RC index 2, the last of the three.
        C.C_TB.RC(2) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 14: fields 3 and 4 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' SC gets three fresh elements, 0 to 2, filled in order from rows 14, 15 and 16, field 3
        ' each time.
        ReDim C.C_TB.SC(2)
        C.C_TB.SC(0) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 14, field 4 overwrites C_TB.ST_D, replacing the value taken from row 11.
        C.C_TB.ST_D = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 15: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 15, field 3 fills SC index 1.
        C.C_TB.SC(1) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 16: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 16, field 3 fills SC index 2; all three SC slots are now set.
        C.C_TB.SC(2) = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 17 starts four rows that each give one strand value from field 2.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Strand_MAT gets four elements, 0 to 3, filled in order from rows 17, 18, 19 and 20.
        ' Fields 3 to 6 of those rows are all skipped.
        ReDim C.C_TB.Strand_MAT(3) 'per linear foot as per RSmeans 
        C.C_TB.Strand_MAT(0) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 18, field 2 fills index 1.
        C.C_TB.Strand_MAT(1) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 19, field 2 fills index 2.
        C.C_TB.Strand_MAT(2) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 20, field 2 fills index 3, the last element.
        C.C_TB.Strand_MAT(3) = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 21: fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 21, field 2.
        C.C_STR.Steel_C_36 = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 21, field 3 writes C_STR.INST, but row 22 writes the same field. Only row 22's value
        ' survives the load.
        C.C_STR.INST = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 22: fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 22, field 2.
        C.C_STR.Steel_C_50 = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 22, field 3 overwrites the C_STR.INST value from row 21.
        C.C_STR.INST = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 23: the C_SLB values are in fields 2 and 3.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 23, field 2.
        C.C_SLB.C_MAT = STRINGTEMP ' concret rialont density
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 23, field 3; fields 4 to 6 are skipped.
        C.C_SLB.C_INST = STRINGTEMP  'per cubic yard as per RSmeans 2.21.10 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 24: fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 24, field 2.
        C.C_SLB.R_MAT = STRINGTEMP ' rebar materia density
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 24, field 3; the remaining fields of row 24 are skipped.
        C.C_SLB.R_INST = STRINGTEMP ' per ton as per RSmeans
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 25: all six fields are read and discarded, so nothing from this row reaches C. A
        ' value in it still has to keep its tildes so the rows after it stay aligned.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 26: fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 26, field 2.
        C.C_WALE.Cost_MAT_36 = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 26, field 3 gives C_WALE.INST.
        C.C_WALE.INST = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 27: only field 2 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 27, field 2; field 3 of this row is skipped, so C_WALE.INST keeps the value from row
        ' 26.
        C.C_WALE.Cost_MAT_50 = STRINGTEMP 'per linear foot as per RSmeans 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 28 starts the C_EXC values; fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 28, field 2.
        C.C_EXC.B_M = STRINGTEMP ' total  porject of M
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 28, field 3.
        C.C_EXC.B_L = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 29: fields 2 and 3 are kept, in the same layout as row 28.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 29, field 2.
        C.C_EXC.C_M = STRINGTEMP ' total  porject of M
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 29, field 3.
        C.C_EXC.C_L = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 30: values in fields 3 and 4.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 30, field 3.
        C.C_EXC.S_L = STRINGTEMP ' total a project of S
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 30, field 4 gives C_EXC.ST_D; fields 5 and 6 are skipped.
        C.C_EXC.ST_D = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 31: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 31, field 3.
        C.C_EXC.R_L = STRINGTEMP ' total a project of R
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 32: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 32, field 3.
        C.C_EXC.H_E = STRINGTEMP ' total a project of h
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 33: three values, in fields 2, 3 and 4.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 33, field 2.
        C.C_WTR.Wells_MAT = STRINGTEMP 'cost per well per foot
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 33, field 3.
        C.C_WTR.Wells_INST = STRINGTEMP
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 33, field 4; fields 5 and 6 are skipped.
        C.C_WTR.Wells_ST_D = STRINGTEMP 'std length in feet
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 34: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 34, field 3; the rest of the row is skipped.
        C.C_WTR.Pumps_INST = STRINGTEMP 'cost per pumps
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 35: fields 2 and 3 are kept, both into C_WALL.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 35, field 2.
        C.C_WALL.SP_Lagging_M = STRINGTEMP ' m value for lagging
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 35, field 3.
        C.C_WALL.SP_Lagging_I = STRINGTEMP 'value for Lagging
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 36: fields 2 and 3 are kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 36, field 2.
        C.C_WALL.SW_Tremie_MAT = STRINGTEMP  'per cubic yard 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 36, field 3.
        C.C_WALL.SW_Tremie_INST = STRINGTEMP  'per cubic yard 
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        ' Row 37, the last full row: only field 3 is kept.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' Row 37, field 3.
        C.C_TB.Header = STRINGTEMP 'cost per linear foot
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition) ' for ST_D
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(mydelimter, BeginCommaPosition)
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        CommaPosition = TOTAL.IndexOf(vbCrLf, BeginCommaPosition)
        ' Row 37's sixth field; the step that follows leaves the cursor on the LF before the
        ' trailing unit-system row.
        STRINGTEMP = TOTAL.Substring(BeginCommaPosition, CommaPosition - BeginCommaPosition)
        ' LAST VALUE IN C_COST is used to decide what units to use in the model. 0= use English ; 1 = use SI
        BeginCommaPosition = BeginCommaPosition + STRINGTEMP.Length + 1
        ' The trailing row is read by GetTextToCharNew from the cursor with vbCr as the stop
        ' character. Any exception there or while storing the result is swallowed, leaving
        ' UnitSystem with the value it had before.
        Try
            STRINGTEMP = GetTextToCharNew(TOTAL, BeginCommaPosition, vbCr)
            C.UnitSystem = STRINGTEMP
        Catch : End Try
        ' Math.Max raises any value below 1 to 1, so after this step UnitSystem is at least 1
        ' whatever was read. A 0 in the file also ends up as 1.
        C.UnitSystem = Math.Max(C.UnitSystem, 1)

' Reached both after a full parse and from the read-failure branch.
L2:
        ' Channel 1 is closed again here; on the success path it was already closed after reading,
        ' so any error from this close is ignored.
        Try : FileClose(FileNum) : Catch ex As Exception : End Try
    End Sub

End Module
End Namespace
