' Reads a block of cost-table text into a COST record, field by field, with the character cursor n
' walking forward through the string e. The text is a series of rows. Each row has five fields,
' each ending at the DIVS delimiter, and then a remainder that runs to vbCrLf. Only some columns
' of some rows are stored. Every other field is still read so that n stays aligned with the next
' row. After the fixed rows, the version number MyVER decides whether the unit system and two
' factors come from the text or from fallbacks.
Namespace DEEPEX2014
Partial Module MOD_COST


    ''' <summary>
    ''' Parses the cost rows of e from position n into C, and returns the first row's description
    ''' and conversion through tempCUR and its fourth field through MyI. Because n is ByRef, the
    ''' caller's cursor ends just past the last text consumed, so later parsing can continue from
    ''' there. DIVS is the field delimiter, and each step skips exactly one character after a field,
    ''' so the layout assumes a one-character DIVS. Rows must appear in exactly the order read here,
    ''' because nothing checks row labels. A missing or extra row shifts every later value into the
    ''' wrong field.
    ''' </summary>
    Public Sub GeneneralCost_From_String(ByRef C As COST, ByRef e As String, ByRef n As Integer, ByRef tempCUR As Currency, ByRef MyI As Integer, ByRef DIVS As String, MyVER As Double, ByRef P3 As Project3D_Deep)
        ' ccc holds the index of the next delimiter found from n, and txt holds the field text
        ' between n and that delimiter.
        Dim ccc As Integer
        Dim txt As String
        ' Every field read follows this pattern: find the delimiter from n, take the text before
        ' it, then move n past the text and the delimiter. For example, with e = "ab|cd|..." and
        ' DIVS = "|", starting at n = 0 gives ccc = 2, txt = "ab", n = 3; the next read gives ccc
        ' = 5, txt = "cd", n = 6. An empty field ("||") gives txt = "" and n moves by one. If the
        ' delimiter is absent, IndexOf returns -1, the length passed to Substring is negative and
        ' Substring throws ArgumentOutOfRangeException.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : tempCUR.DES = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : tempCUR.CONV = txt : n += txt.Length + 1
        ' The third field of the first row is not stored, but it must still be consumed so that
        ' the next read starts at the fourth field.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The string is converted implicitly to Integer when assigned to MyI, so non-numeric text
        ' here raises InvalidCastException and stops the whole parse.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : MyI = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1 'IGNORE "DIS_CUR NAN"
        ' The last part of each row runs to vbCrLf instead of DIVS, and n moves by txt.Length + 2
        ' to step over both line-break characters. For example, a remainder "x" followed by CR LF
        ' advances n by 3, which leaves it at the first character of the next row.
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' ReDim without Preserve creates a new two-element array (indices 0 and 1) and drops any
        ' earlier contents. It must come before the write to index 0 here and must not be repeated
        ' before index 1 is filled from the next row.
        ReDim C.C_WALL.SP_INST(1)
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The third field of this row is the first installation entry, and the fourth (next line)
        ' is SP_ST_D.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SP_INST(0) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SP_ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' Ends the second row; the fifth field and the line remainder are read only to keep n
        ' aligned.
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' This row supplies only the second installation entry; its other fields are consumed and
        ' dropped.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SP_INST(1) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' Both arrays are sized to two elements before the first of the two rows that fill them.
        ' This row writes index 0 of each, and the row after writes index 1.
        ReDim C.C_WALL.SHP_MAT(1)
        ReDim C.C_WALL.SHP_INST(1)
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SHP_MAT(0) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SHP_INST(0) = txt : n += txt.Length + 1
        ' The fourth field gives SHP_ST_D. Only this first of the two rows carries a stored ST_D
        ' value; the matching field of the next row is skipped.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SHP_ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' Second row of the pair: the material and installation fields fill index 1 of the arrays
        ' sized above.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SHP_MAT(1) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SHP_INST(1) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        n += txt.Length + 1
        ' The ReDim of SCP_INST falls between reading the field and storing it, which leaves the
        ' cursor unaffected. Index 0 is filled here and index 1 two rows down.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ReDim C.C_WALL.SCP_INST(1)
        C.C_WALL.SCP_INST(0) = txt
        n += txt.Length + 1

        ' SCP_ST_D comes from the fourth field of the same row.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SCP_ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' Second entry of SCP_INST, taken from the third field of the following row.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SCP_INST(1) = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() M/N?
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' Soil and rock trench rows both keep their third field; only the soil row also stores a
        ' fourth-field value, SW_ST_D, on the next line.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WALL.SW_Trench_SOIL = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WALL.SW_ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() M/N?
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The rock row keeps only its third field, and its fourth field is skipped.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WALL.SW_Trench_ROCK = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '....>>>>>.....GROUT............................................
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The grout row stores its second field as material and its third as installation, and
        ' skips the rest.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_TB.grout_MAT = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_TB.grout_INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' RC gets three elements (indices 0 to 2), but the rows fill them out of order: index 1
        ' here, then index 0, then index 2 in the next two rows. Keeping the ReDim before the
        ' first write preserves all three values.
        ReDim C.C_TB.RC(2)
        C.C_TB.RC(1) = txt
        n += txt.Length + 1
        ' C_TB.ST_D is written here and again from the SC row below, so the value that remains
        ' when the method returns is the later one.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The third field of this row goes to RC(0), even though it comes after RC(1) in the text.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.RC(0) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The third field completes RC with index 2.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.RC(2) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' SC is sized to three elements and filled in text order, indices 0, 1 and 2, from three
        ' consecutive rows.
        ReDim C.C_TB.SC(2)
        C.C_TB.SC(0) = txt
        n += txt.Length + 1
        ' This second write to C_TB.ST_D replaces the value stored from the RC row above.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() (From Figure A-3c) 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.SC(1) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.SC(2) = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' Strand_MAT is sized to four elements (0 to 3). Each of the next four rows, this one
        ' included, supplies its second field to the next index, and all their other fields are
        ' discarded.
        ReDim C.C_TB.Strand_MAT(3)
        C.C_TB.Strand_MAT(0) = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_TB.Strand_MAT(1) = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_TB.Strand_MAT(2) = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' Last strand row fills index 3; reading a fifth such row would go past the array bounds
        ' set above.
        C.C_TB.Strand_MAT(3) = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() " (From Table A-4) "
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' The second field holds the 36 steel cost and the third field holds C_STR.INST.
        C.C_STR.Steel_C_36 = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_STR.INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() " (From Table A-4a, fy = 50 ksi)"
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_STR.Steel_C_50 = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' C_STR.INST is assigned again from this row, so the value read at the earlier steel row
        ' does not survive.
        C.C_STR.INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' Slab rows store a material and an installation value, from the second and third fields.
        C.C_SLB.C_MAT = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_SLB.C_INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() 
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_SLB.R_MAT = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_SLB.R_INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2

        '.................................................() (Table A-6 "(From Table A-6)"
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' This whole row is read and discarded. The six reads are still required, because removing
        ' them would shift every following assignment up by one row.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................() "(From Table A-6a, fy = 50 ksi)"
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' The wale row stores the 36 material cost and C_WALE.INST, from the second and third
        ' fields.
        C.C_WALE.Cost_MAT_36 = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WALE.INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' Only the material cost is taken from this row; its installation field is skipped on the
        ' line after.
        C.C_WALE.Cost_MAT_50 = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' The excavation rows store pairs from the second and third fields: B_M and B_L here, and
        ' C_M and C_L in the next row.
        C.C_EXC.B_M = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_EXC.B_L = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_EXC.C_M = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_EXC.C_L = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' In the next three rows the third field goes to a separate member (S_L, R_L, H_E), while
        ' the fourth field is written each time to the same C_EXC.ST_D.
        C.C_EXC.S_L = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_EXC.ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_EXC.R_L = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_EXC.ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_EXC.H_E = txt
        n += txt.Length + 1
        ' Third write to C_EXC.ST_D, so the value from this row is the one kept.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_EXC.ST_D = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2

        '.................................................() "(From Table A-14a)"
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' The wells row is the only row that keeps three consecutive fields: material,
        ' installation and ST_D from fields two to four.
        C.C_WTR.Wells_MAT = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WTR.Wells_INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WTR.Wells_ST_D = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '-...................................................() "(From Table A-15; A-15a)"
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' The pumps row keeps only its third field, as installation.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_WTR.Pumps_INST = txt : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        '.-.................................................()
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' The lagging row stores material and installation from the second and third fields.
        C.C_WALL.SP_Lagging_M = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WALL.SP_Lagging_I = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        '.................................................() " (From Figure 9-12)"
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        ' Tremie material and installation come from the second and third fields, with the same
        ' layout as the lagging row.
        C.C_WALL.SW_Tremie_MAT = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n)
        C.C_WALL.SW_Tremie_INST = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(vbCrLf, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 2
        ' Final fixed row: only its third field is kept, as C_TB.Header.
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : C.C_TB.Header = txt
        n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ccc = e.IndexOf(DIVS, n) : txt = e.Substring(n, ccc - n) : n += txt.Length + 1
        ' After this line end, n points to the first character after the fixed table, where the
        ' version-dependent values begin.
        ccc = e.IndexOf(vbCrLf, n)
        txt = e.Substring(n, ccc - n)
        n += txt.Length + 2
        '.................................................()
        If MyVER >= 10.009 Then
            ' Data at version 10.009 or above carries the unit system in the text, ended by vbCr.
            ' Older data has no such field, so the value is copied from P3.GeneralInfo.UnitSystem,
            ' which is the only place P3 is used.
            C.UnitSystem = ModMain.GetTextToCharNew(e, n, vbCr)
        Else
            C.UnitSystem = P3.GeneralInfo.UnitSystem
        End If

        ' Any MyVER of 11.04 or above also passed the 10.009 test, so the unit-system read above
        ' always comes before these two values. For example, MyVER = 11.03 reads the unit system
        ' but uses the fixed defaults below, while 11.04 reads all three values.
        If MyVER >= 11.04 Then
            ' F_Struts ends at DIVS and F_TopDown ends at vbCr, so both sit on one line and must
            ' be read in this order.
            C.C_EXC.F_Struts = ModMain.GetTextToCharNew(e, n, DIVS)
            C.C_EXC.F_TopDown = ModMain.GetTextToCharNew(e, n, vbCr)
        Else
            ' Data older than 11.04 gets the fixed values 3 and 5 instead of values read from the
            ' text.
            C.C_EXC.F_Struts = 3
            C.C_EXC.F_TopDown = 5
        End If


    End Sub








End Module
End Namespace
