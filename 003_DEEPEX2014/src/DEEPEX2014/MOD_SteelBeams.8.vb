' Reads a steel beam's properties from XML child elements, prints a table of beam check parameters
' onto a print page, and sorts candidate redesign sections by area or weight. The three routines
' share no state. The print routine returns the vertical position where its table ends, so the
' caller can place later content below it. The sort routine reorders three parallel arrays
' together, trims them to a requested count and builds one display label per kept entry.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsteelDesign
Imports System.Drawing.Printing
Imports System.Xml
Imports GeometryLibNet


Namespace DEEPEX2014
Partial Module MOD_SteelBeams
#Region "variables"


#End Region

#Region "Functions"
    ''' <summary>
    ''' Each child element is matched by its local name, and its text is assigned to the field of
    ''' the same name. Unknown elements are ignored, and fields with no element keep their current
    ''' values. Where a field is not a String, the text is converted implicitly, so text that does
    ''' not convert raises an exception.
    ''' </summary>
    Public Sub ReadSteelBeamFromXML(ByRef B As SteelBeam, ByRef x1 As XmlNode)
        For Each X2 As XmlNode In x1.ChildNodes()
            Select Case X2.LocalName
                Case "DES" : B.DES = X2.InnerText
                Case "Name" : B.Name = X2.InnerText
                Case "Section" : B.Section = X2.InnerText
                Case "Type" : B.Type = X2.InnerText
                Case "IsCustom" : B.IsCustom = X2.InnerText
                Case "IsComposite" : B.IsComposite = X2.InnerText
                Case "WebIsCompact" : B.WebIsCompact = X2.InnerText
                Case "WebIsCompactB" : B.WebIsCompactB = X2.InnerText
                Case "FlangeIsCompact" : B.FlangeIsCompact = X2.InnerText
                Case "FlangeIsCompactB" : B.FlangeIsCompactB = X2.InnerText
                ' The colour is stored as its ARGB value in integer form, so the text is converted
                ' to an Integer before Color.FromArgb rebuilds the colour.
                Case "MyColor" : B.MyColor = Color.FromArgb(X2.InnerText)
                Case "Rotation" : B.Rotation = X2.InnerText
                Case "IsFlat" : B.IsFlat = X2.InnerText
                Case "E" : B.E = X2.InnerText
                Case "Ixx" : B.Ixx = X2.InnerText
                Case "Iyy" : B.Iyy = X2.InnerText
                Case "Sxx" : B.Sxx = X2.InnerText
                Case "Syy" : B.Syy = X2.InnerText
                Case "A" : B.A = X2.InnerText
                Case "D" : B.D = X2.InnerText
                Case "tP" : B.tP = X2.InnerText
                Case "bf" : B.bf = X2.InnerText
                Case "tf" : B.tf = X2.InnerText
                Case "tw" : B.tw = X2.InnerText
                Case "T" : B.T = X2.InnerText
                Case "k" : B.k = X2.InnerText
                Case "Fy" : B.Fy = X2.InnerText
                Case "Fall" : B.Fall = X2.InnerText
                Case "Fmax" : B.Fmax = X2.InnerText
                Case "rX" : B.rX = X2.InnerText
                Case "rY" : B.rY = X2.InnerText
                Case "rT" : B.rT = X2.InnerText
                Case "J" : B.J = X2.InnerText
                Case "W" : B.W = X2.InnerText
                Case "Cw" : B.Cw = X2.InnerText
                Case "Zxx" : B.Zxx = X2.InnerText
                Case "Zyy" : B.Zyy = X2.InnerText
                Case "Standard" : B.Standard = X2.InnerText
                Case "IsWelded" : B.IsWelded = X2.InnerText
                Case "IsColdFormed" : B.IsColdFormed = X2.InnerText
            End Select
        Next
    End Sub


#End Region

#Region "TABLES"

    ''' <summary>
    ''' Builds a string matrix B(column, row) and then draws it column by column. Row 0 holds the
    ''' names, row 1 the units, and rows 2 onward one line per check. The return value is the Y just
    ''' below the table. For example, with three checks the table is 40 + 3 × 20 = 100 tall, so the
    ''' function returns MyHDY + 25 + 100.
    ''' </summary>
    Public Function PrintBeamCheckData(ByRef S() As Beam_Check, ByVal MyHDX As Integer, ByVal MyHDY As Integer, ByRef ev As PrintPageEventArgs) As Integer
        'print Design Parameters
        Dim B(,) As String
        Dim MyTextWidth As Integer
        Dim X1 As Single
        Dim X2 As Integer
        Dim WidthF As Single
        Dim heightF As Single
        Dim Y2 As Single

        Dim MyPoint As New PointF
        Dim MyEpoint As New PointF

        Dim RowN As Integer = 14
        Dim myFont As New Font("Times New Roman", RowN, FontStyle.Bold)
        Dim myPen As Pen = New Pen(Drawing.Color.Black)
        Dim aBrush As Brush = New SolidBrush(Color.Black)

        Dim Ncol As Integer
        Dim Nrow As Integer
        Dim MaxNP As Integer

        Nrow = S.GetUpperBound(0)
        ' Only columns 1 to 9 are filled. Column 0 and columns 10 to 16 stay empty.
        ReDim Preserve B(16, Nrow + 2)

        MaxNP = 17 - 1 '16

        Dim MyStringCol(MaxNP) As Integer


        B(1, 0) = "Design"
        B(2, 0) = "Angle A"
        B(3, 0) = "Angle B"
        B(4, 0) = "Lx"
        B(5, 0) = "Ly"
        B(6, 0) = "Lb"

        B(7, 0) = "Cb"
        B(8, 0) = "Cmx"
        B(9, 0) = "Cmy"

        B(1, 1) = "Code"
        B(2, 1) = "(deg)"
        B(3, 1) = "(deg)"
        B(4, 1) = "(ft)"
        B(5, 1) = "(ft)"
        B(6, 1) = "(ft)"
        B(7, 1) = " "
        B(8, 1) = " "
        B(9, 1) = " "


        ' Despite its name, Ncol walks the data rows here. Row index r holds S(r - 2), because
        ' rows 0 and 1 are headers.
        For Ncol = 2 To Nrow + 2
            B(1, Ncol) = S(Ncol - 2).SteelCode
            B(2, Ncol) = S(Ncol - 2).AnA

            B(3, Ncol) = S(Ncol - 2).AnB

            B(4, Ncol) = S(Ncol - 2).Lx

            B(5, Ncol) = S(Ncol - 2).Ly

            B(6, Ncol) = S(Ncol - 2).Lb

            B(7, Ncol) = S(Ncol - 2).Cb
            B(8, Ncol) = S(Ncol - 2).CmX

            B(9, Ncol) = S(Ncol - 2).CmY

        Next

        ' The Design code column is 80 page units wide, and each of the eight numeric columns is
        ' 50 wide.
        MyStringCol(1) = 80
        For Ncol = 2 To 9
            MyStringCol(Ncol) = 50
        Next
        'print table

        myFont.Dispose()
        myFont = New Font("Times New Roman", 12, FontStyle.Underline)
        Dim MyText1 = "Table: Steel Design Code and Beam Factors"
        ev.Graphics.DrawString(MyText1, myFont, aBrush, MyHDX, MyHDY)
        MyHDY = MyHDY + 25


        'print the table matrix
        X1 = MyHDX
        X2 = MyHDX
        ' Setting this width to 0 makes the first column start at MyHDX. X2 then adds each
        ' previous column's width, so column 3 starts at MyHDX + 80 + 50.
        MyStringCol(0) = 0
        For Ncol = 1 To 9

            WidthF = MyStringCol(Ncol)
            heightF = 40 'fixed due to text below
            X2 = X2 + MyStringCol(Ncol - 1)
            X1 = X2
            Y2 = MyHDY

            ev.Graphics.DrawRectangle(myPen, X1, Y2, WidthF, heightF)
            'print Names
            myFont.Dispose()
            myFont = New Font("Times New Roman", 8, FontStyle.Italic)

            ' Centring is approximated at 2.5 units per character. For "Lx" in a 50-wide column,
            ' the text starts at X1 + 25 - 5.
            MyTextWidth = CInt(X1 + WidthF / 2 - (B(Ncol, 0).Length * 2.5))
            ev.Graphics.DrawString(B(Ncol, 0), myFont, aBrush, MyTextWidth, MyHDY + 10)

            'print Units
            myFont.Dispose()
            myFont = New Font("Times New Roman", 8, FontStyle.Regular)
            MyTextWidth = CInt(X1 + WidthF / 2 - (B(Ncol, 1).Length * 2.5))
            ev.Graphics.DrawString(B(Ncol, 1), myFont, aBrush, MyTextWidth, MyHDY + 25)

            Y2 = Y2 + heightF 'go new line
            ' Nrow is reused as the row index. Data cells use 3 units per character when centring,
            ' and each cell is 20 units tall.
            For Nrow = 2 To S.GetUpperBound(0) + 2
                ev.Graphics.DrawRectangle(myPen, X1, Y2, WidthF, 20)
                MyTextWidth = CInt(X1 + WidthF / 2 - (B(Ncol, Nrow).Length * 3))
                ev.Graphics.DrawString(B(Ncol, Nrow), myFont, aBrush, MyTextWidth, Y2 + 5)
                Y2 = Y2 + 20
            Next

        Next

        ' Every column has the same number of rows, so the Y left by the last column is the bottom
        ' of the whole table.
        PrintBeamCheckData = CInt(Y2)

        myFont.Dispose()
        myPen.Dispose()
        aBrush.Dispose()

    End Function

#End Region

#Region "OTHER"


    ''' <summary>
    ''' Sorts MyArea in ascending order and swaps MyList and BEAM_DES in step, so all three stay
    ''' aligned. The other two arrays therefore need at least as many elements as MyArea. When nMax
    ''' is negative the arrays are only sorted, and tempString is left untouched.
    ''' </summary>
    Public Sub SortListRedesignList(ByRef MyArea() As Double,
                                    ByRef MyList() As Integer,
                                    ByRef BEAM_DES() As String,
                                    ByRef nMax As Integer,
                                    ByRef MyI As ProjectInformation,
                                    ByRef tempString() As String,
                                    Optional ByVal UseWeightDef As Boolean = False)

        'sort list for area

        'top to bottom
        Dim j As Integer
        Dim i As Integer

        Dim Nmax2 As Integer = -1
        Nmax2 = MyArea.GetUpperBound(0)

        ' An upper bound of 0 (one element) or -1 (empty) needs no sorting.
        If Nmax2 > 0 Then
            For i = 0 To Nmax2 - 1
                For j = i + 1 To Nmax2
                    If MyArea(i) > MyArea(j) Then
                        SwapValues(MyArea(i), MyArea(j))
                        SwapValues(MyList(i), MyList(j))
                        SwapValues(BEAM_DES(i), BEAM_DES(j))
                    End If
                Next
            Next
        End If

        'resize arrays

        If nMax >= 0 Then

            ' Keeps the nMax + 1 smallest entries, or all of them if there are fewer. For example,
            ' 10 entries (Nmax2 = 9) with nMax = 4 keep the 5 smallest.
            Nmax2 = System.Math.Min(nMax, Nmax2)

            ReDim Preserve MyList(Nmax2)
            ReDim Preserve MyArea(Nmax2)
            ReDim Preserve BEAM_DES(Nmax2)

            ' There is no Preserve here, so any earlier labels in tempString are discarded.
            ReDim tempString(Nmax2)

            ' Weight labels round with RoundF and use UnitWL. Area labels round with RoundA and
            ' use UnitA.
            If UseWeightDef Then
                For i = 0 To Nmax2
                    tempString(i) = "Weight= " & Math.Round(MyArea(i), MyI.RoundF) & " " & MyI.UnitWL
                    tempString(i) = tempString(i) & ": " & BEAM_DES(i)
                Next
            Else
                For i = 0 To Nmax2
                    tempString(i) = "Area= " & Math.Round(MyArea(i), MyI.RoundA) & " " & MyI.UnitA
                    tempString(i) = tempString(i) & ": " & BEAM_DES(i)
                Next
            End If

        End If

    End Sub


#End Region

End Module


End Namespace
