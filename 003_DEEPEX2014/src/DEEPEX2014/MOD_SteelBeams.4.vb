' Prints a table of steel beam section properties onto a print page, computes self-weight and
' accidental point-load bending moments about a beam's two axes, and picks a steel section from a
' catalog for a given load. Optimize_Steel_Beam loads the catalog, builds one candidate per
' section, and calls DL_Moments to add each candidate's own weight moments. It then analyzes all
' candidates in one batch and keeps those whose stress check lies in (0, 1]. From these it takes
' either the lightest or the user's pick from a sorted list. PrintSteelBeamData draws straight
' onto the page graphics and returns the Y of its bottom edge, so a caller can keep drawing below
' it.
Imports DEEPEX2014.Mod_Math
Imports System.Drawing.Printing

Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    ''' <summary>
    ''' Fills a text grid MyTEXT(property 1..18, column): column 0 holds labels, column 1 units, and
    ''' beam k sits in column k+2. Each property is then drawn as a page column, with its header box
    ''' on top and one 20-high cell per beam under it. The result is the bottom Y of the table,
    ''' MyHDY+25+40+20*(beam count). With 3 beams and MyHDY=100, the title is at 100, the headers
    ''' span 125..165, and 225 is returned.
    ''' </summary>
    Public Function PrintSteelBeamData(ByRef S() As SteelBeam, ByVal MyHDX As Integer, ByVal MyHDY As Integer, ByRef ev As PrintPageEventArgs, ByVal MyTITL As String, ByRef MyI As ProjectInformation) As Integer
        Dim MyROW As Integer = 0
        Dim j As Integer = 0
        Dim myX As Single
        Dim myY As Single
        Dim myW As Single
        Dim myH As Single
        Dim max_j As Integer = 0
        Dim MyStartX As Integer
        Dim MyString As String
        Dim SF As New PointF
        Dim SP As New PointF
        Dim MyFontSize As Integer = 14
        Dim drawFont As New Font("Arial", MyFontSize, FontStyle.Bold)
        Dim Mypen As New Pen(System.Drawing.Color.Black)
        Dim drawBrush As New SolidBrush(System.Drawing.Color.Black)
        Dim W() As Integer
        Dim MyTEXT(,) As String
        Dim TextX As Integer
        ' An empty beam array gives -1 here, so only the label and unit columns are filled and the
        ' per-beam loops do not run.
        max_j = S.GetUpperBound(0)
        ' ReDim Preserve on an unallocated array simply allocates it; rows start at 1, so row 0
        ' stays unused.
        ReDim Preserve MyTEXT(18, max_j + 2)
        ReDim W(18)
        MyTEXT(1, 0) = "Name"
        MyTEXT(2, 0) = "Section"
        MyTEXT(3, 0) = "W"
        MyTEXT(4, 0) = "A"
        MyTEXT(5, 0) = "D"
        MyTEXT(6, 0) = "tw or tP"
        MyTEXT(7, 0) = "bf"
        MyTEXT(8, 0) = "tf"
        MyTEXT(9, 0) = "k"
        MyTEXT(10, 0) = "Ixx"
        MyTEXT(11, 0) = "Sxx"
        MyTEXT(12, 0) = "rX"
        MyTEXT(13, 0) = "Iyy"
        MyTEXT(14, 0) = "Syy"
        MyTEXT(15, 0) = "rY"
        MyTEXT(16, 0) = "rT"
        MyTEXT(17, 0) = "Cw"
        MyTEXT(18, 0) = "fy"
        ' Unit strings are filled only for UnitSystem 1 (inch-based) and 2 (cm/kN/MPa).
        Select Case MyI.UnitSystem
            Case 1
                MyTEXT(1, 1) = "" : MyTEXT(2, 1) = "" : MyTEXT(3, 1) = "(plf)" : MyTEXT(4, 1) = "(in^2)" : MyTEXT(5, 1) = "(in)"
                MyTEXT(6, 1) = "(in)" : MyTEXT(7, 1) = "(in)" : MyTEXT(8, 1) = "(in)" : MyTEXT(9, 1) = "(in)" : MyTEXT(10, 1) = "(in^4)"
                MyTEXT(11, 1) = "(in^3)" : MyTEXT(12, 1) = "(in)" : MyTEXT(13, 1) = "(in^4)" : MyTEXT(14, 1) = "(in^3)" : MyTEXT(15, 1) = "(in)"
                MyTEXT(16, 1) = "(in)" : MyTEXT(17, 1) = "(in^6)" : MyTEXT(18, 1) = "(ksi)"
            Case 2
                MyTEXT(1, 1) = "" : MyTEXT(2, 1) = "" : MyTEXT(3, 1) = "(kN/m)" : MyTEXT(4, 1) = "(cm2)" : MyTEXT(5, 1) = "(cm)"
                MyTEXT(6, 1) = "(cm)" : MyTEXT(7, 1) = "(cm)" : MyTEXT(8, 1) = "(cm)" : MyTEXT(9, 1) = "(cm)" : MyTEXT(10, 1) = "(cm4)"
                MyTEXT(11, 1) = "(cm3)" : MyTEXT(12, 1) = "(cm)" : MyTEXT(13, 1) = "(cm4)" : MyTEXT(14, 1) = "(cm3)" : MyTEXT(15, 1) = "(cm)"
                MyTEXT(16, 1) = "(cm)" : MyTEXT(17, 1) = "(cm6)" : MyTEXT(18, 1) = "(MPa)"
        End Select
        ' Every cell is first set to a single space, so properties a section type does not fill
        ' print blank and the length-based centering always has a string.
        For j = 2 To max_j + 2
            For MyROW = 1 To 18
                MyTEXT(MyROW, j) = " "
            Next MyROW
            ' Type 0 and custom sections show all 18 properties, with tw in the thickness row. The
            ' rounding digits differ per property, e.g. thicknesses to 3 places and Ixx/Iyy to
            ' whole numbers.
            If (S(j - 2).Type = 0) Or (S(j - 2).IsCustom = True) Then
                MyTEXT(1, j) = S(j - 2).Name
                MyTEXT(2, j) = S(j - 2).Section
                MyTEXT(3, j) = Math.Round(S(j - 2).W, 1)
                MyTEXT(4, j) = Math.Round(S(j - 2).A, 2)
                MyTEXT(5, j) = Math.Round(S(j - 2).D, 1)
                MyTEXT(6, j) = Math.Round(S(j - 2).tw, 3)
                MyTEXT(7, j) = Math.Round(S(j - 2).bf, 3)
                MyTEXT(8, j) = Math.Round(S(j - 2).tf, 3)
                MyTEXT(9, j) = Math.Round(S(j - 2).k, 3)
                MyTEXT(10, j) = Math.Round(S(j - 2).Ixx, 0)
                MyTEXT(11, j) = Math.Round(S(j - 2).Sxx, 1)
                MyTEXT(12, j) = Math.Round(S(j - 2).rX, 2)
                MyTEXT(13, j) = Math.Round(S(j - 2).Iyy, 0)
                MyTEXT(14, j) = Math.Round(S(j - 2).Syy, 1)
                MyTEXT(15, j) = Math.Round(S(j - 2).rY, 2)
                MyTEXT(16, j) = Math.Round(S(j - 2).rT, 2)
                MyTEXT(17, j) = Math.Round(S(j - 2).Cw, 1)
                MyTEXT(18, j) = Math.Round(S(j - 2).Fy, 1)
            End If
            ' Type 1 shows tP in the thickness row and leaves bf, tf, k and Cw blank. A custom
            ' Type-1 section passes both tests, so this block overwrites the one above. Sections
            ' of any other type that are not custom stay entirely blank.
            If (S(j - 2).Type = 1) Then
                MyTEXT(1, j) = S(j - 2).Name
                MyTEXT(2, j) = S(j - 2).Section
                MyTEXT(3, j) = Math.Round(S(j - 2).W, 1)
                MyTEXT(4, j) = Math.Round(S(j - 2).A, 2)
                MyTEXT(5, j) = Math.Round(S(j - 2).D, 1)
                MyTEXT(6, j) = Math.Round(S(j - 2).tP, 3)
                MyTEXT(7, j) = " "
                MyTEXT(8, j) = " "
                MyTEXT(9, j) = " "
                MyTEXT(10, j) = Math.Round(S(j - 2).Ixx, 0)
                MyTEXT(11, j) = Math.Round(S(j - 2).Sxx, 1)
                MyTEXT(12, j) = Math.Round(S(j - 2).rX, 2)
                MyTEXT(13, j) = Math.Round(S(j - 2).Iyy, 0)
                MyTEXT(14, j) = Math.Round(S(j - 2).Syy, 1)
                MyTEXT(15, j) = Math.Round(S(j - 2).rY, 2)
                MyTEXT(16, j) = Math.Round(S(j - 2).rT, 2)
                MyTEXT(17, j) = " "
                MyTEXT(18, j) = Math.Round(S(j - 2).Fy, 1)
            End If
        Next j
        ' Column widths in page units; the loop sets 2..16 to 40 and specific columns are then
        ' overridden. The 18 columns total 720 units wide.
        W(1) = 80
        For j = 2 To 16
            W(j) = 40
        Next
        W(2) = 60
        W(3) = 30
        W(5) = 30
        W(12) = 30
        W(14) = 40
        W(15) = 30
        W(17) = 40
        W(16) = 30
        W(18) = 30
        ' Each font change disposes the previous Font before creating the next, so no GDI font is
        ' left undisposed.
        drawFont.Dispose()
        drawFont = New Font("Times New Roman", 12, FontStyle.Underline)
        MyString = MyTITL
        ev.Graphics.DrawString(MyString, drawFont, drawBrush, MyHDX, MyHDY)
        MyHDY = MyHDY + 25
        myX = MyHDX : MyStartX = MyHDX
        ' W(0)=0 lets the running sum below place the first column exactly at MyHDX.
        W(0) = 0
        For MyROW = 1 To 18
            myW = W(MyROW) : myH = 40
            ' MyStartX adds up the widths of the columns before this one, e.g. the third column
            ' starts at MyHDX+80+60 = MyHDX+140.
            MyStartX = MyStartX + W(MyROW - 1)
            myX = MyStartX
            myY = MyHDY
            ev.Graphics.DrawRectangle(Mypen, myX, myY, myW, myH)
            drawFont.Dispose()
            drawFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' Centering estimates the header text width at 2.5 units per character. For "Section"
            ' in its 60-wide column, TextX = x+30-17.5 = x+12.5.
            TextX = myX + myW / 2 - MyTEXT(MyROW, 0).Length * 2.5
            ev.Graphics.DrawString(MyTEXT(MyROW, 0), drawFont, drawBrush, TextX, MyHDY + 10)
            drawFont.Dispose()
            ' This regular 8-pt font stays current through the data cells below, so the data rows
            ' use it rather than the italic header font.
            drawFont = New Font("Times New Roman", 8, FontStyle.Regular)
            TextX = myX + myW / 2 - MyTEXT(MyROW, 1).Length * 2.5
            ev.Graphics.DrawString(MyTEXT(MyROW, 1), drawFont, drawBrush, TextX, MyHDY + 25)
            ' myY restarts from MyHDY for every property, so each column is drawn top to bottom on
            ' its own and all columns end at the same Y.
            myY = myY + myH
            For j = 2 To max_j + 2
                ev.Graphics.DrawRectangle(Mypen, myX, myY, myW, 20)
                ' Data cells use 3 units per character for centering, slightly wider than the
                ' header estimate.
                TextX = (myX + myW / 2 - (MyTEXT(MyROW, j).Length * 3))
                ev.Graphics.DrawString(MyTEXT(MyROW, j), drawFont, drawBrush, TextX, myY + 5)
                myY = myY + 20
            Next j
        Next MyROW
        drawFont.Dispose()
        Mypen.Dispose()
        drawBrush.Dispose()
        ' The Y after the last cell of the last column, equal for every column, is returned as the
        ' table's bottom.
        PrintSteelBeamData = myY
    End Function

    ''' <summary>
    ''' Moments from a uniform load w on a simply supported span, w·L²/8. When UseAngleA is set, w
    ''' is first projected by cos(AnA), with angles in degrees. It is then split by AnB into cos and
    ''' sin parts that bend about x over Lx and about y over Ly. Abs keeps both results
    ''' non-negative. For w=1, AnB=30°, Lx=Ly=10: Wxy=0.866, Wyx=0.5, MxDL≈10.83 and MyDL=6.25.
    ''' </summary>
    Public Sub DL_Moments(ByRef B As Beam_Check, ByVal w As Double, ByRef MxDL As Double, ByRef MyDL As Double)
        Dim W1, Wxy, Wyx As Double
        If B.UseAngleA Then
            W1 = Math.Abs(w * Math.Cos(B.AnA * Math.PI / 180)) '' Transform Weight if line is inclined
        Else
            W1 = w
        End If
        Wxy = Math.Abs(W1 * Math.Cos(B.AnB * Math.PI / 180))
        Wyx = Math.Abs(W1 * Math.Sin(B.AnB * Math.PI / 180))
        Dim tmpMx As Double = Wxy * B.Lx ^ 2 / 8
        Dim tmpMy As Double = Wyx * B.Ly ^ 2 / 8
        MxDL = tmpMx
        MyDL = tmpMy
    End Sub
    ''' <summary>
    ''' Moments from point loads at midspan, P·L/4, with both moments using span Lx. The vertical
    ''' load splits cos/sin by AnB and the horizontal load sin/cos, so they add to the opposite
    ''' axes. Each part enters as an absolute value. With Pvert=10, Phor=0, AnB=0 and Lx=8, MxAcc=20
    ''' and MyAcc=0; at AnB=90° all of Pvert goes to MyAcc.
    ''' </summary>
    Public Sub Point_AccidentalLoading(ByRef B As Beam_Check, ByRef Phor As Double, ByRef Pvert As Double, ByRef MxAcc As Double, ByRef MyAcc As Double)
        Dim Pxy, Pyx As Double
        MxAcc = 0 : MyAcc = 0
        Pxy = Math.Abs(Pvert * Math.Cos(B.AnB * Math.PI / 180))
        Pyx = Math.Abs(Pvert * Math.Sin(B.AnB * Math.PI / 180))
        MxAcc = Pxy * B.Lx / 4
        MyAcc = Pyx * B.Lx / 4
        '' Update MxAcc, MyAcc based on Phor
        MxAcc = MxAcc + Math.Abs(Phor * Math.Sin(B.AnB * Math.PI / 180)) * B.Lx / 4
        MyAcc = MyAcc + Math.Abs(Phor * Math.Cos(B.AnB * Math.PI / 180)) * B.Lx / 4
    End Sub

    ''' <summary>
    ''' Returns True only after writing the chosen section into MyS and its check result into MyB.
    ''' It returns False when the dialog is cancelled or no candidate passes, and MyS and MyB are
    ''' then left unchanged.
    ''' </summary>
    Public Function Optimize_Steel_Beam(ByRef MyS As SteelBeam, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String,
                                         ByRef MyC As Steel_Code, KeepSameBeamDepth As Boolean, KeepWithinLimits As Boolean,
                                         ByVal Dplus As Double, ByVal Dminus As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation,
                                         ByRef MyStandard As Integer, ByRef SteelMatIndex As Integer,
                                         ByRef FS_DL As Double, ByRef MyIndex As Integer, ByRef MyDescribe As String,
                                         ByRef Steel As StructuralMaterial(),
                                         Optional DiagonalSizeLimits As List(Of Double) = Nothing, Optional KLR_MAX As Double = -1, Optional AutomaticallySelect As Boolean = False) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim DB_Names() As String
        Dim DB_DPTH() As Double
        Dim DB_W() As Double
        Dim DB_UNIT() As Double
        Dim DB_INDEX() As Integer
        Dim X As Boolean = False
        Dim Description As String = ""


        Dim MyLOADS As Integer = 1 ''Number of Load Combinations
        Dim ACIB As New MOD_SteelBeamCalculator.SteelBeamCalculator
        Dim Max_DPTH As Double
        Dim Min_DPTH As Double
        Dim UseDBindex As Integer = 1
        Dim tmpStandard As Integer = MyStandard
        ' Sections of Type 3 query the catalog with database index -1 instead of 1.
        If (MyS.Type = 3) Then UseDBindex = -1 ''Index for Diagonal steel beams
        Dim DBsizeLimits As List(Of Double)
        ' Size limits are scaled by ConvLD before the catalog query. Without limits, DBsizeLimits
        ' stays Nothing.
        If (DiagonalSizeLimits IsNot Nothing) Then
            DBsizeLimits = New List(Of Double)
            For i = 0 To DiagonalSizeLimits.Count - 1
                DBsizeLimits.Add(DiagonalSizeLimits(i) * MyI.ConvLD)
            Next
        End If
        UpdateBeamListFromDataBase_ARRAY(DB_Names, DB_DPTH, DB_W, DB_UNIT, DB_INDEX, MyStandard, ReadMetricSteelMemberDatabase, UseDBindex, MyU, ReadCanadianSteelMemberDatabase, DBsizeLimits)
        ''
        Dim MaxNs = DB_Names.GetUpperBound(0)
        ' An empty first name is replaced by the last entry, and all five parallel arrays then
        ' shrink by one. The list order therefore changes: the former last entry becomes index 0.
        If (DB_Names(0) = "") Then
            DB_Names(0) = DB_Names(MaxNs)
            DB_DPTH(0) = DB_DPTH(MaxNs)
            DB_W(0) = DB_W(MaxNs)
            DB_UNIT(0) = DB_UNIT(MaxNs)
            DB_INDEX(0) = DB_INDEX(MaxNs)
            MaxNs = MaxNs - 1 '''  We assume that array is listed from smallest to tallest
            ReDim Preserve DB_Names(MaxNs)
            ReDim Preserve DB_DPTH(MaxNs)
            ReDim Preserve DB_W(MaxNs)
            ReDim Preserve DB_UNIT(MaxNs)
            ReDim Preserve DB_INDEX(MaxNs)
        End If
        ''
        '''' Use deflection limits to choose which beams to keep !!!!
        If Not (MyL.Mx = 0) Then
            ' Threshold D1 is 0.5·Mx over the material's Ft(0) times the conversion factors,
            ' converted by ConvDX. Entries whose DB_UNIT falls below it are handed to
            ' Array_RemoveItem. The loop runs downward so lower indices still refer to the same
            ' entries after a removal.
            Dim D1 As Double = 0.5 * MyL.Mx / (Steel(SteelMatIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            D1 = D1 * (1 / MyI.ConvDX)
            For i = MaxNs To 0 Step -1
                If (DB_UNIT(i) < D1) Then
                    Array_RemoveItem(DB_Names, i)
                End If
            Next
        End If
        ' MaxNs is re-read from DB_Names alone; DB_W and DB_DPTH are refreshed per candidate
        ' further down.
        MaxNs = DB_Names.GetUpperBound(0)
        Dim DUMMY_NAME(MaxNs) As String '' Used desing 2 beams sections
        Dim MySteels(MaxNs) As SteelBeam
        Dim MyC_B(MaxNs) As Beam_Check '''New beam
        Dim UC(MaxNs) As Double
        Dim SectionChange(MaxNs) As Boolean
        Dim MyLOAD(MaxNs) As BeamLoad
        Dim SteelBeamIndex(MaxNs) As Integer
        Dim MyMatIndex(MaxNs) As Integer
        For i = 0 To MaxNs
            MyMatIndex(i) = i
            SteelBeamIndex(i) = SteelMatIndex
            ' Each candidate section is fetched by its catalog name, so the per-candidate arrays
            ' follow DB_Names order.
            Call GetSteelBeamFromDataBaseNew(DB_Names(i), MySteels(i), ReadMetricSteelMemberDatabase, MyU, False)
            ''Update constant-A beam sections
            If Not ((MySteels(i).Type = 3)) Then ''unless a bar
                ' Area rebuilt from plates as two flanges plus the web, Ax = 2·tf·bf +
                ' (D−2·tf)·tw, for sections other than Type 3. A is replaced when 0.8·Ax exceeds
                ' it. For tf=0.5, bf=8, D=12, tw=0.3: Ax=8+3.3=11.3, so a listed A below 9.04
                ' becomes 11.3.
                Dim Ax = 2 * MySteels(i).tf * MySteels(i).bf + (MySteels(i).D - 2 * MySteels(i).tf) * MySteels(i).tw
                If (Ax * 0.8 > MySteels(i).A) Then MySteels(i).A = Ax
            End If
            DUMMY_NAME(i) = DB_Names(i)
            MyLOAD(i).Mx = MyL.Mx : MyLOAD(i).Myy = MyL.Myy : MyLOAD(i).P = MyL.P : MyLOAD(i).Vx = MyL.Vx : MyLOAD(i).Vy = MyL.Vy
            MyLOAD(i).P = MyL.P
            ' Each candidate gets the caller's span, bracing, angle and moment-factor settings, so
            ' only the section differs between them.
            MyC_B(i).Ltotal = MyB.Ltotal
            MyC_B(i).Ly = MyB.Ly : MyC_B(i).Lx = MyB.Lx : MyC_B(i).Lb = MyB.Lb : MyC_B(i).Kx = MyB.Kx : MyC_B(i).Ky = MyB.Ky
            MyC_B(i).IncludeWeight = MyB.IncludeWeight
            MyC_B(i).SteelCode = MyB.SteelCode : MyC_B(i).SteelIndex = MyB.SteelIndex
            MyC_B(i).UseAngleA = MyB.UseAngleA : MyC_B(i).AnA = MyB.AnA : MyC_B(i).AnB = MyB.AnB
            MyC_B(i).Cb = MyB.Cb : MyC_B(i).CmX = MyB.CmX : MyC_B(i).CmY = MyB.CmY
            MySteels(i).Rotation = MyS.Rotation ''keep rotation
            ' Self-weight moments use the section weight times ConvWLtoF and the dead-load factor
            ' FS_DL, and are stored per candidate.
            If (MyB.IncludeWeight = True) Then Call DL_Moments(MyC_B(i), MySteels(i).W * MyI.ConvWLtoF * FS_DL, MyLOAD(i).MxDL, MyLOAD(i).MyDL) ''Update Dead Load INFO
            ' DB_W and DB_DPTH are overwritten from the fetched section, so the weight and depth
            ' tests below match this index.
            DB_W(i) = MySteels(i).W
            DB_DPTH(i) = MySteels(i).D
            ' Name becomes the index plus the first two characters of the catalog name, and
            ' DB_Names ends as i+1. The real catalog name survives only in DUMMY_NAME, which the
            ' reporting and the final assignment use.
            MySteels(i).Name = i & DUMMY_NAME(i).Substring(0, 2)
            DB_Names(i) = MySteels(i).Name
            MySteels(i).DES = MySteels(i).Name
            MySteels(i).IsFlat = MyS.IsFlat
            DB_Names(i) = i + 1
        Next i
        ''Perform Analysis for confined MySteels
        Dim MyResults() As String
        Dim SectionChanged() As Boolean
        Dim XML_Results() As MOD_XmlResults.MyXML_Result
        ' The batch analysis fills MyC_B(i).StressCheck for every candidate.
        ACIB.Analyze_SteelBeamsMultiple(MySteels, MyLOAD, MyC_B, MyResults, MyC, MyI.UnitSystem, SteelBeamIndex, False, SectionChanged, XML_Results, Steel, MyI)
        ' The start value 10^10 lets the first passing weight replace it; with <=, the later index
        ' wins a tie.
        Dim MyMinimum As Double = 10 ^ 10
        Dim MyIndexMin As Integer = -1
        MaxNs = MyC_B.GetUpperBound(0)
        Dim AllowableIndex As Integer = -1
        Dim DB_Indices() As Integer
        Dim DB_As() As Double
        Dim Descr_Texts() As String
        ' A candidate passes if 0 < StressCheck ≤ 1 and its Type matches MyS. A depth band
        ' MyS.D−Dminus..MyS.D+Dplus applies when KeepWithinLimits or KeepSameBeamDepth is set. For
        ' D=18, Dminus=2, Dplus=4 the band is 16..22.
        If Not KeepSameBeamDepth Then
            If Not KeepWithinLimits Then
                For i = 0 To MaxNs
                    If (MyC_B(i).StressCheck <= 1.0) And (MyC_B(i).StressCheck > 0) And MySteels(i).Type = MyS.Type Then
                        AllowableIndex = AllowableIndex + 1
                        ReDim Preserve DB_Indices(AllowableIndex)
                        ReDim Preserve DB_As(AllowableIndex)
                        ReDim Preserve Descr_Texts(AllowableIndex)
                        DB_Indices(AllowableIndex) = i
                        DB_As(AllowableIndex) = MySteels(i).A
                        Descr_Texts(AllowableIndex) = DUMMY_NAME(i) & ", Stress check= " & Math.Round(MyC_B(i).StressCheck, 3)
                        Try
                            If (DB_W(i) <= MyMinimum) Then
                                MyMinimum = DB_W(i)
                                MyIndexMin = i
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                Min_DPTH = MyS.D - Dminus
                Max_DPTH = MyS.D + Dplus
                For i = 0 To MaxNs
                    If (DB_DPTH(i) >= Min_DPTH And DB_DPTH(i) <= Max_DPTH) And MySteels(i).Type = MyS.Type Then
                        If (MyC_B(i).StressCheck <= 1.0) And (MyC_B(i).StressCheck > 0) Then
                            AllowableIndex = AllowableIndex + 1
                            ReDim Preserve DB_Indices(AllowableIndex)
                            ReDim Preserve DB_As(AllowableIndex)
                            ReDim Preserve Descr_Texts(AllowableIndex)
                            DB_Indices(AllowableIndex) = i
                            DB_As(AllowableIndex) = MySteels(i).A
                            Descr_Texts(AllowableIndex) = DUMMY_NAME(i) & ", Stress check= " & Math.Round(MyC_B(i).StressCheck, 3)
                            Try
                                If (DB_W(i) <= MyMinimum) Then
                                    MyMinimum = DB_W(i)
                                    MyIndexMin = i
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next
            End If
        Else
            ' KeepWithinLimits is passed ByVal, so setting it here does not reach the caller.
            KeepWithinLimits = True
            Min_DPTH = MyS.D - Dminus
            Max_DPTH = MyS.D + Dplus
            For i = 0 To MaxNs
                If (DB_DPTH(i) >= Min_DPTH And DB_DPTH(i) <= Max_DPTH) And MySteels(i).Type = MyS.Type Then
                    If (DB_DPTH(i) >= Min_DPTH And DB_DPTH(i) <= Max_DPTH) Then
                        If (MyC_B(i).StressCheck <= 1.0) And (MyC_B(i).StressCheck > 0) Then
                            AllowableIndex = AllowableIndex + 1
                            ReDim Preserve DB_Indices(AllowableIndex)
                            ReDim Preserve DB_As(AllowableIndex)
                            ReDim Preserve Descr_Texts(AllowableIndex)
                            DB_Indices(AllowableIndex) = i
                            DB_As(AllowableIndex) = MySteels(i).A
                            Descr_Texts(AllowableIndex) = DUMMY_NAME(i) & ", Stress check= " & Math.Round(MyC_B(i).StressCheck, 3)
                            Try
                                If (DB_W(i) <= MyMinimum) Then
                                    MyMinimum = DB_W(i)
                                    MyIndexMin = i
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Next
        End If
        Dim SortedTexts() As String
        ' MyIndexMin is non-negative only if at least one candidate passed.
        If Not (MyIndexMin < 0) Then
            If Not AutomaticallySelect Then
                ' The passing list is sorted by area for the selection dialog. A negative MyVAL
                ' ends the routine with False. Otherwise MyVAL indexes DB_Indices, which maps back
                ' to the candidate index.
                SortListRedesignList(DB_As, DB_Indices, Descr_Texts, 10, MyI, SortedTexts, False)
                Beep()
                Dim NewSelection As New FRM_OptimizeSlabsSelect(DB_Indices, DB_As, SortedTexts, MyIndex, MyDescribe)
                If (NewSelection.MyVAL < 0) Then
                    Return False
                End If
                MyIndexMin = DB_Indices(NewSelection.MyVAL)
            Else
                ' The lightest passing section found above is kept.
            End If
            If (MyIndexMin < 0) Then Return False ''Dialog results was CANCEL
            ' The chosen candidate's check goes to MyB and its section to MyS. MyS keeps the
            ' caller's Type and color, and takes the catalog name as Section, DES and Name.
            MyB = MyC_B(MyIndexMin)
            Description = DUMMY_NAME(MyIndexMin)
            MySteels(MyIndexMin).Type = MyS.Type
            MySteels(MyIndexMin).Section = Description ''Update Section
            MySteels(MyIndexMin).MyColor = MyS.MyColor
            MyS = MySteels(MyIndexMin)
            MyS.Section = Description
            MyS.DES = Description
            MyS.Name = Description
            X = True ''Success
        Else
            ' With no passing section, a message box is shown and False is returned.
            Description = "Optimization failed to find a proper steel section."
            MsgBox([Description],, "Optimization: Routine failed to find proper reinforcement")
        End If
        Optimize_Steel_Beam = X
    End Function

End Module
End Namespace
