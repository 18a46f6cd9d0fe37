' Converts steel beam section records to and from a delimited text layout, wraps that text with a
' version and unit-system header for storage, and prints a table of beam check factors on a page.
' SteelBeamToString writes the fields in a fixed order and appends newer fields only when the
' version number is high enough. StringToSteelBeam reads the fields back in exactly that order,
' gated on the same thresholds, so any change to one must be mirrored in the other.
' SteelBeamFromDatabase reads the header, parses the record with the stored version, then converts
' units when the stored unit system differs from the project's.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    Public Sub SteelBeamToString(ByRef e As String, ByRef S As SteelBeam, ByRef DIVS As String, ByRef MyVER As Double)
        ' makes text string from a section record in BSEC
        If S.Name = "" Then S.Name = " "
        If S.Section = "" Then S.Section = " "

        ' Type is written as these flags (0 box, 1 ISEC2TAP, 3 PIPB) so that older layouts without
        ' the Type line can be decoded; Type 2 or any other value leaves all three False.
        Dim BOXB As Boolean, ISEC2TAP As Boolean, PIPB As Boolean
        Select Case S.Type
            Case 0
                BOXB = True
            Case 3
                PIPB = True
            Case 2  ' do nothing
            Case 1
                ISEC2TAP = True
        End Select

        e = e & S.Name & vbCrLf
        e = e & S.Section & vbCrLf
        e = e & S.A & DIVS & S.bf & DIVS & S.Cw & DIVS & S.D & DIVS & S.E & DIVS & S.Fy & DIVS
        e = e & BOXB & DIVS & S.IsComposite & DIVS & ISEC2TAP & DIVS & S.IsCustom & DIVS
        e = e & S.IsFlat & DIVS & S.Ixx & DIVS & S.Iyy & DIVS & S.J & DIVS & S.k & DIVS & S.Rotation & DIVS
        e = e & S.rT & DIVS & S.rX & DIVS & S.rY & DIVS
        ' The PIPB field exists only from version 8.165, and the reader skips it below that.
        If MyVER >= 8.165 Then e = e & PIPB & DIVS
        e = e & S.Sxx & DIVS & S.Syy & DIVS & S.T & DIVS & S.tf & DIVS & S.tP & DIVS & S.tw & DIVS & S.W & DIVS
        ' Zyy closes the numeric line with vbCrLf rather than DIVS, which is why the reader scans
        ' Zyy up to vbCrLf.
        e = e & S.Zxx & DIVS & S.Zyy & vbCrLf

        If MyVER >= 10.001 Then e = e & S.Type & vbCrLf
        If MyVER >= 12.33 Then e = e & S.IsWelded & DIVS & S.IsColdFormed & vbCrLf
    End Sub

    ''' <summary>
    ''' Reads one record starting at index nST and returns the index just past it. Each field is
    ''' read up to its delimiter and i then advances by the text length plus 1 for DIVS or 2 for
    ''' vbCrLf, so DIVS is assumed to be a single character. Example: with nST = 0 and e starting
    ''' "W8x10" &amp; vbCrLf, the name has 5 characters and i becomes 7.
    ''' </summary>
    Public Function StringToSteelBeam(ByRef e As String, ByVal nST As Integer, ByRef S As SteelBeam, ByRef DIVS As String, ByRef MyVER As Double) As Integer
        ' makes a section record in BSEC from text string
        Dim temp As String
        Dim N As Object = e.Length - 1
        Dim i As Integer = nST

        S.Name = GetTextToChar(e, i, N, vbCrLf, True)
        temp = S.Name.ToString
        i = i + temp.Length + 2

        S.Section = GetTextToChar(e, i, N, vbCrLf, True)
        temp = S.Section.ToString
        i = i + temp.Length + 2
        ' DES is filled from Section, since the text layout has no separate field for it.
        S.DES = S.Section

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.A = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.bf = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Cw = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.D = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.E = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Fy = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        Dim BOXB As Boolean = CBool(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.IsComposite = CBool(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        Dim ISEC2TAPER As Boolean = CBool(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.IsCustom = CBool(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.IsFlat = CBool(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Ixx = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Iyy = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.J = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.k = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Rotation = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.rT = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.rX = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.rY = CDbl(temp)
        i = i + temp.Length + 1

        Dim PIPB As Boolean
        ' Same version gate as the writer; without it, every later field would be read one
        ' position off.
        If MyVER >= 8.165 Then
            temp = GetTextToChar(e, i, N, DIVS, True)
            PIPB = CBool(temp)
            i = i + temp.Length + 1
        Else
            PIPB = False
        End If

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Sxx = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Syy = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.T = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.tf = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.tP = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.tw = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.W = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, DIVS, True)
        S.Zxx = CDbl(temp)
        i = i + temp.Length + 1

        temp = GetTextToChar(e, i, N, vbCrLf, True)
        S.Zyy = CDbl(temp)
        i = i + temp.Length + 2

        If MyVER >= 10.001 Then
            temp = GetTextToChar(e, i, N, vbCrLf, True)
            S.Type = CInt(temp)
            i = i + temp.Length + 2
        Else
            ' For layouts before 10.001, Type is rebuilt from the legacy flags, defaulting to 0.
            ' ISEC2TAPER is checked last, so it wins over PIPB if both are True.
            S.Type = 0
            If PIPB Then S.Type = 3
            If ISEC2TAPER Then S.Type = 1
        End If

        If MyVER >= 12.33 Then
            ' Unlike the fields above, no manual advance of i follows these two reads.
            S.IsWelded = CBool(GetTextToCharNew(e, i, DIVS))
            S.IsColdFormed = CBool(GetTextToCharNew(e, i, vbCrLf))
        Else
            S.IsWelded = False
            S.IsColdFormed = False
        End If

        Return i
    End Function

    ''' <summary>
    ''' Produces a header line of version, DIVS and unit system, followed by the record. Example:
    ''' version 12.33, DIVS "," and unit system 1 give "12.33,1" &amp; vbCrLf, then the record text.
    ''' sp starts as Nothing, which concatenation treats as empty.
    ''' </summary>
    Public Function SteelBeamToDatabase(ByRef S As SteelBeam, ByRef MyVER As Double, ByRef MyI As ProjectInformation, ByRef DIVS As String) As String
        Dim sp As String
        sp = sp & MyVER & DIVS & MyI.UnitSystem & vbCrLf
        SteelBeamToString(sp, S, DIVS:=DIVS, MyVER:=MyVER)
        Return sp

    End Function

    ''' <summary>
    ''' Returns True only when the header, the record and any unit conversion all finish. Any
    ''' runtime error jumps to EH and leaves the default False.
    ''' </summary>
    Public Function SteelBeamFromDatabase(ByRef e As String, ByRef S As SteelBeam, ByRef MyI As ProjectInformation, ByRef DIVS As String) As Boolean

        On Error GoTo EH
        Dim i As Integer

        Dim MyVER As Double = CDbl(GetTextToCharNew(e, i, DIVS))
        Dim nSysOld As Integer = CInt(GetTextToCharNew(e, i, vbCrLf))

        ' The stored version, not the current one, selects which optional fields are read; the
        ' returned end index is not used.
        StringToSteelBeam(e, i, S, DIVS, MyVER)

        If nSysOld <> MyI.UnitSystem Then
            ' UnitConvert is indexed by unit system minus 1, so unit systems are numbered from 1.
            ' The convertor maps from the stored system to the project's system.
            Dim uc As UnitConversion = DetermineUnitConvertor(UnitConvert(nSysOld - 1), UnitConvert(MyI.UnitSystem - 1))
            ModifyUnits_SteelBeam(S, uc, True)
        End If

        SteelBeamFromDatabase = True
EH:
    End Function

    ''' <summary>
    ''' Builds a string grid in which row 0 holds headings, row 1 holds units, and rows 2 to j+2
    ''' hold one Beam_Check each; column 0 is not used. It draws the grid column by column below a
    ''' title and returns the y coordinate under the last row.
    ''' </summary>
    Public Function PrintBeamCheckData(ByRef S() As Beam_Check, ByVal MyHDX As Integer, ByVal MyHDY As Integer, ByRef ev As System.Drawing.Printing.PrintPageEventArgs, ByRef MyI As MODprojectInfo.ProjectInformation) As Integer
        Dim Numfont As Integer = 14
        Dim myFont As New Font("Arial", Numfont, FontStyle.Bold), myText As String
        Dim p1 As New PointF(0, 0), p2 As New PointF(0, 0)
        Dim myPen As Pen, TextBrush As New SolidBrush(Color.Black)
        myPen = New Pen(Color.Black)
        Dim x, y, w, X0, y0 As Single
        Dim h, i, j, m As Integer
        Dim TDATA(,) As String
        Dim CW() As Integer
        Dim X1 As Integer

        j = S.GetUpperBound(0)
        ' The array is unallocated at this point, so this simply allocates 17 columns by j+3 rows.
        ReDim Preserve TDATA(16, j + 2)
        ReDim CW(16)

        TDATA(1, 0) = "Design"
        TDATA(2, 0) = "Angle A"
        TDATA(3, 0) = "Angle B"
        TDATA(4, 0) = "Lx"
        TDATA(5, 0) = "Ly"
        TDATA(6, 0) = "Lb"
        TDATA(7, 0) = "Cb"
        TDATA(8, 0) = "Cmx"
        TDATA(9, 0) = "Cmy"

        ' Unit labels are filled only for unit system 1 (feet) or 2 (metres).
        Select Case MyI.UnitSystem
            Case 1
                TDATA(1, 1) = "Code"
                TDATA(2, 1) = "(deg)"
                TDATA(3, 1) = "(deg)"
                TDATA(4, 1) = "(ft)"
                TDATA(5, 1) = "(ft)"
                TDATA(6, 1) = "(ft)"
                TDATA(7, 1) = " "
                TDATA(8, 1) = " "
                TDATA(9, 1) = " "
            Case 2
                TDATA(1, 1) = "Code"
                TDATA(2, 1) = "(deg)"
                TDATA(3, 1) = "(deg)"
                TDATA(4, 1) = "(m)"
                TDATA(5, 1) = "(m)"
                TDATA(6, 1) = "(m)"
                TDATA(7, 1) = " "
                TDATA(8, 1) = " "
                TDATA(9, 1) = " "
        End Select

        For m = 2 To j + 2
            TDATA(1, m) = S(m - 2).SteelCode
            TDATA(2, m) = S(m - 2).AnA
            TDATA(3, m) = S(m - 2).AnB
            TDATA(4, m) = S(m - 2).Lx
            TDATA(5, m) = S(m - 2).Ly
            TDATA(6, m) = S(m - 2).Lb
            TDATA(7, m) = S(m - 2).Cb
            TDATA(8, m) = S(m - 2).CmX
            TDATA(9, m) = S(m - 2).CmY
        Next

        ' Column widths in page units: 80 for the design-code column and 50 for the rest.
        CW(1) = 80
        For h = 2 To 9
            CW(h) = 50
        Next
        myFont.Dispose()
        myFont = New Font("Times New Roman", 12, FontStyle.Underline)
        myText = "Table: Steel Design Code and Beam Factors"
        ev.Graphics.DrawString(myText, myFont, TextBrush, MyHDX, MyHDY)
        MyHDY = MyHDY + 25

        X0 = MyHDX

        X1 = MyHDX
        ' CW(0) = 0 makes the first column start at MyHDX, and X1 then accumulates the widths of
        ' the columns before it. Example with MyHDX = 100: column 1 starts at 100, column 2 at
        ' 180, and column 3 at 230.
        CW(0) = 0
        For h = 1 To 9
            w = CW(h)
            y0 = 40
            X1 = X1 + CW(h - 1)
            X0 = X1
            y = MyHDY
            ev.Graphics.DrawRectangle(myPen, X0, y, w, y0)
            myFont.Dispose()
            myFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' Text is roughly centred by assuming about 2.5 units per character. Example: "Angle
            ' A" has 7 characters, so in the column at X0 = 180 with w = 50, i = 180 + 25 - 17.5 =
            ' 187.5, which CInt rounds to 188.
            i = CInt(X0 + w / 2 - TDATA(h, 0).Length * 2.5)
            ev.Graphics.DrawString(TDATA(h, 0), myFont, TextBrush, i, MyHDY + 10)
            myFont.Dispose()
            myFont = New Font("Times New Roman", 8, FontStyle.Regular)
            i = CInt(X0 + w / 2 - TDATA(h, 1).Length * 2.5)
            ev.Graphics.DrawString(TDATA(h, 1), myFont, TextBrush, i, MyHDY + 25)
            ' x is reused as the vertical position; data rows begin under the 40-unit header box
            ' and are each 20 units high.
            x = y + y0
            For m = 2 To j + 2
                ev.Graphics.DrawRectangle(myPen, X0, x, w, 20)
                i = CInt(X0 + w / 2 - TDATA(h, m).Length * 3)
                ev.Graphics.DrawString(TDATA(h, m), myFont, TextBrush, i, x + 5)
                x = x + 20
            Next
        Next h

        ' Every column has the same number of rows, so x after the final column marks the table's
        ' bottom. With an empty S, the upper bound is -1, no data rows are drawn, and the result
        ' is the bottom of the header.
        PrintBeamCheckData = CInt(x)
        myFont.Dispose()
        myPen.Dispose()
        TextBrush.Dispose()

    End Function

End Module
End Namespace
