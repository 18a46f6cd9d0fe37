Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_BoxSheetPiles

    ''' <summary>
    ''' Holds one box pile as two SheetPile records. SheetEquivalent carries the combined box
    ''' properties and MyBaseSheet the single pile the box is drawn from. TYPE selects the drawing
    ''' layout.
    ''' </summary>
    Public Class BoxSheetPile

        'constants
        Public Const TYPE_BOX_Z As Integer = 0
        Public Const TYPE_DOUBLE_BOX_U As Integer = 1

        'fields
        Public SheetEquivalent As SheetPile
        Public MyBaseSheet As SheetPile
        ''' <summary>
        ''' Expected to be TYPE_BOX_Z or TYPE_DOUBLE_BOX_U. Any other value makes both Draw routines
        ''' draw nothing.
        ''' </summary>
        Public TYPE As Integer

        'custom constructos:
        Public Sub New()
            SheetEquivalent.Designation = "BOX1"
            MyBaseSheet.Designation = "BX2"
        End Sub

        ''' <summary>
        ''' ''' Draw routine to use when PROJECT IS REAL -  USES SCALE
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Fcolor As Color, ByRef FcolorIn As Color, ByRef THETA As Double, ByRef SCL As Double)
            'slap sheet basics for now
            Dim X1() As Double
            Dim Y1() As Double
            Dim GP As New Drawing2D.GraphicsPath
            Dim GPin As New Drawing2D.GraphicsPath
            Dim MyPEN As New Pen(Color.Black)
            Dim MYB As New SolidBrush(Fcolor)
            Dim MYBin As New SolidBrush(FcolorIn)
            Dim THETArad As Double
            ' THETArad stays at zero when THETA is zero, and every later rotation step checks for
            ' zero and skips itself.
            If Not THETA = 0 Then THETArad = THETA * Math.PI / 180
            Dim F As New Font("Arial", 10)

            Select Case TYPE

                ' Two U piles facing each other. The reflected one is shifted by +Tf and the
                ' upright one by -Tf, so their webs stand 2*Tf apart about x = 0.
                Case TYPE_DOUBLE_BOX_U
                    'have 2 u sheets stacked in each other
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, MyBaseSheet.Tf, 0.0, THETArad, False)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL)
                    SetSheetBaseCoord(True, MyBaseSheet, X1, Y1, -MyBaseSheet.Tf, 0, THETArad, False)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL)

                ' Four Z piles: one reflected and one upright pair, and then a second pair shifted
                ' one pile width b along y.
                Case TYPE_BOX_Z
                    'have 2 z sheets stacked in each other
                    'write AL interior 2 common reference points
                    SetSheetBaseCoord(True, MyBaseSheet, X1, Y1, MyBaseSheet.Tf + MyBaseSheet.h * 0.5, 0, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL)
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, -MyBaseSheet.h * 0.5, 0, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL) 'UPPER
                    ' The offset for the second pair is h/2 back in x and one width b along y.
                    Dim R As Double = -MyBaseSheet.h / 2
                    Dim t As Double = MyBaseSheet.b
                    If Not THETArad = 0 Then Rotate_Coordinates(R, t, 0.0, 0.0, THETArad)
                    SetSheetBaseCoord(True, MyBaseSheet, X1, Y1, R, t, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL) 'UPPER
                    R = MyBaseSheet.h / 2 + MyBaseSheet.Tf
                    t = MyBaseSheet.b
                    ' This piece rotates about its own base point, and that rotation does not move
                    ' the shift. The offset is therefore rotated here first so the piece lands in
                    ' the rotated frame.
                    If Not THETArad = 0 Then Rotate_Coordinates(R, t, 0.0, 0.0, THETArad)
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, R, t, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, SCL) 'UPPER

            End Select
            MyPEN.Dispose()
            MYB.Dispose()
            MYBin.Dispose()
            GP.Dispose()
            GPin.Dispose()
            F.Dispose()

        End Sub

        ''' <summary>
        ''' Draw routine to use when PROJECT IS ANALYSIS -  USES AUTOSCALE
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Fcolor As Color, ByRef FcolorIn As Color, ByRef THETA As Double, ByRef MyG As GraphSetting)
            'slap sheet basics for now
            Dim X1() As Double
            Dim Y1() As Double
            Dim GP As New Drawing2D.GraphicsPath
            Dim GPin As New Drawing2D.GraphicsPath
            Dim MyPEN As New Pen(Color.Black)
            Dim MYB As New SolidBrush(Fcolor)
            Dim MYBin As New SolidBrush(FcolorIn)
            Dim THETArad As Double
            If Not THETA = 0 Then THETArad = THETA * Math.PI / 180
            Dim F As New Font("Arial", 10)

            Select Case TYPE

                Case TYPE_DOUBLE_BOX_U
                    'have 2 u sheets stacked in each other
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, MyBaseSheet.Tf, 0.0, THETArad, False)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG)
                    SetSheetBaseCoord(True, MyBaseSheet, X1, Y1, -MyBaseSheet.Tf, 0, THETArad, False)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG)

                ' The two pairs use different x offsets from the scaled routine: -Tf and 0 for the
                ' first pair, then -Tf + h and -h, each one width b further along y.
                Case TYPE_BOX_Z
                    'have 2 z sheets stacked in each other - flip the z - as oppossed to case of FPI
                    'write AL interior 2 common reference points
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, -MyBaseSheet.Tf, 0, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG)

                    SetSheetBaseCoord(True, MyBaseSheet, X1, Y1, 0.0, 0.0, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG) 'UPPER
                    Dim R As Double = -MyBaseSheet.Tf + MyBaseSheet.h
                    Dim t As Double = MyBaseSheet.b
                    If Not THETArad = 0 Then Rotate_Coordinates(R, t, 0.0, 0.0, THETArad)
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, R, t, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG) 'UPPER
                    R = -MyBaseSheet.h
                    t = MyBaseSheet.b
                    ' Rotated here for the same reason as in the scaled routine, because this
                    ' piece also turns about its own base point.
                    If Not THETArad = 0 Then Rotate_Coordinates(R, t, 0.0, 0.0, THETArad)
                    SetSheetBaseCoord(False, MyBaseSheet, X1, Y1, R, t, THETArad, True)
                    GenAndDrawSheetPath(g, X1, Y1, Xo, Yo, MyPEN, MYB, MyG) 'UPPER

            End Select
            MyPEN.Dispose()
            MYB.Dispose()
            MYBin.Dispose()
            GP.Dispose()
            GPin.Dispose()
            F.Dispose()

        End Sub

        ''' <summary>
        ''' Fills and outlines one closed polygon built from x1 and y1, with screen mapping taken
        ''' from the graph settings.
        ''' </summary>
        Private Sub GenAndDrawSheetPath(ByRef g As Graphics, ByRef x1() As Double, ByRef y1() As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen, ByRef MyB As SolidBrush, ByRef MyG As GraphSetting)
            Dim MyPTs() As PointF
            Dim gp As New Drawing2D.GraphicsPath()
            Call GenPointsF(MyPTs, x1, y1, Xo, Yo, MyG)
            gp.AddPolygon(MyPTs)
            gp.CloseFigure()
            '
            g.FillPath(MyB, gp)
            ' Drawn after the fill so the black outline stays on top of it.
            g.DrawPath(MyPEN, gp)
            gp.Dispose()
        End Sub
        Private Sub GenAndDrawSheetPath(ByRef g As Graphics, ByRef x1() As Double, ByRef y1() As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen, ByRef MyB As SolidBrush, ByRef SCL As Double)
            ' One screen point per coordinate pair.
            Dim MyPTs(x1.GetUpperBound(0)) As PointF
            Dim gp As New Drawing2D.GraphicsPath()
            Call GenPointsF(MyPTs, x1, y1, Xo, Yo, SCL)
            gp.AddPolygon(MyPTs)
            gp.CloseFigure()
            '
            g.FillPath(MyB, gp)
            g.DrawPath(MyPEN, gp)
            gp.Dispose()
        End Sub

        ''' <summary>
        ''' Rebuilds x1 and y1 from scratch for one pile outline. DrawUp = False gives the outline
        ''' mirrored in x. The steps run in a fixed order: shape, then the DX shift, then the DY
        ''' shift, then rotation. Shape must be set, because ToUpper on Nothing throws.
        ''' </summary>
        Private Sub SetSheetBaseCoord(ByRef DrawUp As Boolean, ByRef S As SheetPile, ByRef x1() As Double, ByRef y1() As Double, ByRef DX As Double, ByRef DY As Double, ByRef THETArad As Double, ByRef OptRotateAboutPTbase As Boolean)
            'sets the x1() and y1() array within this routine
            'S is the sheet skeleton
            'the y1()   coordinates are built w/ y1(0) = top of sheet
            'the hipoint of the trapezoid is built w/ the half  depth  = width of skeleton "b"
            'DX is the shift to be applied to x1()  if not equal to zero
            'DY is the shift to be applied to y1()  if not equal to zero

            'THETA is the angle in units of  radians the sheet/perimeter/intersection coordinates require rotation
            'this routine will rotate the sheet coordinates by THETA ABOUT the base of the sheet
            '(ie NOT ABOUT THE ORIGIN )
            'rotations smaller than 1.0477 radians require rotations about existing intersection of sheet
            'THIS IS TAKEN CARE OF BY CALLING THE PTBASE LOCATION FOR A BEAM IN THE ROUTINE ABOVE
            'MAKE SURE IT IS INCLUDED IN THE CALL

            Dim d, s1 As Double    'going to redine s1 based on incoming section s
            'will assume that for PZ like sections s1 is the PITCH for this sheet

            If Not DrawUp Then   'draw the reflected sheet
                'will draw this sheet being inverted around the BASE of the sheet
                '
                '                              /\
                '                             /  \
                '                        ----    ----
                '                       --------------
                '                      -----------------
                '                     ---------------------
                ' THIS REFLECTION OF THE SHEET REQUIRES A CALCULATION of the 'd' length of the slanted leg
                '                               ^
                '                         d     ^
                '                       ------- ^     .
                '                       --------------
                '                      -----------------
                '                     ---------------------
                ' because otherwise the trapezoid coordinates are plotted from the top of the trapezoid down

                Select Case S.Shape.ToUpper
                    ' Shape "A" is a plain rectangle Tf wide, centred on x = 0, running from y = 0
                    ' to y = b/2.
                    Case "A"
                        d = S.b   'assume that the starting sheet has  +/- values
                        'notice the sign change!
                        ReDim x1(3)
                        ReDim y1(3)
                        d = S.b / 2
                        s1 = S.Tf / 2
                        x1(0) = s1
                        x1(1) = s1
                        x1(2) = -s1
                        x1(3) = -s1
                        '
                        y1(0) = 0
                        y1(1) = d
                        y1(2) = d
                        y1(3) = 0
                    Case "U"
                        d = (S.h * Math.Cos(S.Alpha * Math.PI / 180) / 4)
                        s1 = S.h / 2
                        ' Each flange reaches 3*Tf past both ends of b. For example, h = 400, b =
                        ' 600 and Tf = 10 give y = -30, 30, 230, 370, 570 and 630 along the outer
                        ' edge.
                        ReDim x1(11)
                        ReDim y1(11)
                        x1(0) = 0
                        x1(1) = 0
                        x1(2) = s1
                        x1(3) = s1
                        x1(4) = 0
                        x1(5) = 0
                        x1(6) = -S.Tf
                        x1(7) = x1(6)
                        x1(8) = x1(3) - S.Tf
                        x1(9) = x1(8)
                        x1(10) = x1(6)
                        x1(11) = x1(6)
                        y1(0) = -3 * S.Tf
                        y1(1) = 3 * S.Tf
                        y1(2) = y1(1) + s1
                        y1(4) = S.b - 3 * S.Tf
                        y1(3) = y1(4) - s1
                        y1(5) = S.b + 3 * S.Tf
                        y1(6) = y1(5)
                        y1(7) = y1(4) - S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(8) = y1(3) - S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(9) = y1(2) + S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(10) = y1(1) + S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(11) = y1(0)
                    Case Else
                        ' d is the flat length at each end when the web of depth h crosses at
                        ' angle Alpha. For example, b = 700, h = 400 and Alpha = 60 give d = (700
                        ' - 400*0.5)/2 = 250.
                        d = (S.b - S.h * Math.Cos(S.Alpha * Math.PI / 180)) / 2
                        s1 = S.h / 2 'regulates the  HALF dimension
                        ReDim x1(7)
                        ReDim y1(7)
                        ' The x values mirror those of the upright branch.
                        x1(0) = s1
                        x1(1) = s1
                        x1(2) = (-s1 + S.Tf)
                        x1(3) = x1(2)
                        x1(4) = -s1
                        x1(5) = -s1
                        x1(6) = s1 - S.Tf
                        x1(7) = x1(6)
                        'Y COORDINATES
                        y1(0) = 0
                        y1(1) = d + S.Tf / 2
                        y1(2) = S.b - d + S.Tf / 2
                        y1(3) = S.b
                        y1(4) = S.b
                        y1(5) = S.b - d - S.Tf / 2
                        y1(6) = d - S.Tf / 2
                        y1(7) = 0
                End Select
            Else   'draw the sheet in regular up mode
                Select Case S.Shape.ToUpper
                    Case "A"
                        d = S.b   'assume that the starting sheet has  +/- values
                        'notice the sign change!
                        ReDim x1(3)
                        ReDim y1(3)
                        d = S.b / 2
                        s1 = S.Tf / 2
                        x1(0) = s1
                        x1(1) = s1
                        x1(2) = -s1
                        x1(3) = -s1
                        '
                        y1(0) = 0
                        y1(1) = d
                        y1(2) = d
                        y1(3) = 0
                    Case "U"
                        d = (S.h * Math.Cos(S.Alpha * Math.PI / 180) / 4)
                        s1 = S.h / 2
                        ReDim x1(11)
                        ReDim y1(11)
                        x1(0) = 0
                        x1(1) = 0
                        x1(2) = -s1
                        x1(3) = -s1
                        x1(4) = 0
                        x1(5) = 0
                        x1(6) = S.Tf
                        x1(7) = x1(6)
                        x1(8) = x1(3) + S.Tf
                        x1(9) = x1(8)
                        x1(10) = x1(6)
                        x1(11) = x1(6)

                        y1(0) = -(S.Tf) * 3
                        y1(1) = (3 * S.Tf)
                        y1(2) = y1(1) + s1
                        y1(4) = (S.b - 3 * S.Tf)
                        y1(3) = y1(4) - s1
                        y1(5) = (S.b + S.Tf * 3)
                        y1(6) = y1(5)
                        y1(7) = y1(4) - S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(8) = y1(3) - S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(9) = y1(2) + S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(10) = y1(1) + S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                        y1(11) = y1(0)
                    Case Else
                        d = (S.b - S.h * Math.Cos(S.Alpha * Math.PI / 180)) / 2
                        s1 = S.h / 2 'regulates the  HALF dimension
                        ReDim x1(7)
                        ReDim y1(7)
                        x1(0) = (-s1 + S.Tf)
                        x1(1) = x1(0)
                        x1(2) = s1
                        x1(3) = x1(2)
                        x1(4) = x1(3) - S.Tf
                        x1(5) = x1(4)
                        x1(6) = -s1
                        x1(7) = x1(6)
                        'Y COORDINATES
                        y1(0) = 0
                        y1(1) = d - S.Tf / 2
                        y1(2) = S.b - d - S.Tf / 2
                        y1(3) = S.b
                        y1(4) = S.b
                        y1(5) = S.b - d + S.Tf / 2
                        y1(6) = d + S.Tf / 2
                        y1(7) = 0
                End Select
            End If
            ' The shift is applied before rotation, so the base point used below already includes
            ' DX and DY.
            If Not DX = 0 Then
                For X = 0 To x1.GetUpperBound(0)
                    x1(X) += DX
                Next X
            End If
            If Not DY = 0 Then
                For X = 0 To y1.GetUpperBound(0)
                    y1(X) += DY
                Next X
            End If
            ' When OptRotateAboutPTbase is False, the rotation is about the origin, and the shift
            ' is rotated along with the outline.
            If Not THETArad = 0 Then
                If OptRotateAboutPTbase Then
                    'need to find base point of sheet - done below as definded by punch lines
                    Dim X As Double = 0.5 * (x1(0) + x1(x1.GetUpperBound(0)))
                    Dim Y As Double = 0.5 * (y1(0) + y1(y1.GetUpperBound(0)))
                    Call Rotate_CoordinatesMult(x1, y1, X, Y, THETArad)

                Else
                    Call Rotate_CoordinatesMult(x1, y1, 0.0, 0.0, THETArad)

                End If
            End If

        End Sub
        ''' <summary>
        ''' C is reassigned to a new instance, so the caller's variable ends up pointing to a new
        ''' object. Whatever C held before is left unchanged.
        ''' </summary>
        Public Sub Copy(ByRef C As BoxSheetPile)
            'copy sections
            C = New BoxSheetPile
            C.SheetEquivalent = Me.SheetEquivalent
            C.MyBaseSheet = Me.MyBaseSheet
            C.TYPE = Me.TYPE
        End Sub

        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ' Layout: TYPE on its own line, then SheetEquivalent, then MyBaseSheet. FromString
            ' reads in this same order.
            ToString = TYPE & vbCrLf
            'NOW HANDLE THE SHEET PILES
            SheetPileToString(ToString, SheetEquivalent, DIVS)
            SheetPileToString(ToString, MyBaseSheet, DIVS)
            Return ToString
        End Function

        Public Sub FromString(ByRef ToStr As String, ByRef DIVS As String, ByRef n As Integer, ByRef MyVER As Double)

            ' n is the read position in ToStr. It is advanced past each part so the next call
            ' continues from there.
            TYPE = GetTextToCharNew(ToStr, n, ControlChars.Cr)
            'OK NOW HANDLE THE 2 SECTIONS  OF FPI SECTION
            n = StringToSheetPile(ToStr, n, SheetEquivalent, DIVS, MyVER)
            n = StringToSheetPile(ToStr, n, MyBaseSheet, DIVS, MyVER)

        End Sub
        ''' <summary>
        ''' Both records are converted with the same convertor so they stay in one unit system.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Call DEEPEX2014.ModifyUnits_SheetPile(SheetEquivalent, U, DoRound)
            Call DEEPEX2014.ModifyUnits_SheetPile(MyBaseSheet, U, DoRound)

        End Sub
        Public Function ReadFromDatabase(ByRef DES As String, ByRef MyI As ProjectInformation, ByRef MyTYP As Integer) As Boolean
            'just determine the filename
            'use parent directory for opening local datafiles
            Dim FILENAME As String
            ' The MyTYP values match TYPE_BOX_Z (0) and TYPE_DOUBLE_BOX_U (1).
            Select Case MyTYP
                Case 0
                    FILENAME = ParentDirectory & "TXTdata\BOXPILESDATA_ZPILES_WITH_UNITSYSTEM.txt"
                Case 1
                    FILENAME = ParentDirectory & "TXTdata\BOXPILESDATA_UPILES_WITH_UNITSYSTEM.txt"
            End Select
            ' VB treats Nothing as equal to "". Any other MyTYP therefore skips the read, and the
            ' function returns False.
            If Not FILENAME = "" Then ReadFromDatabase = ReadFromDatabase(DES, MyI, FILENAME)
        End Function
        Public Function ReadFromDatabase(ByRef DES As String, ByRef MyI As ProjectInformation, ByRef fname As String) As Boolean

            'will be able to open file in grade 1 source file - may or may not generate a warning?? but should work

            'this routine used to read the database file for the GRADE used
            'open file
            Const FilNum = 172
            ' The fixed file number is closed first in case an earlier read threw before closing
            ' it. PopulateList uses the same number, so the two must not run nested.
            FileClose(FilNum)
            FileOpen(FilNum, fname, OpenMode.Input)
            Dim S As String

            'READ THE FIRST LINE = HEADER LINE
            S = (LineInput(FilNum))
            ' Unit system of the matched row. It is used 1-based to index UnitConvert.
            Dim InSI As Integer

            ' The first line is the header and has already been skipped.
            While (Not EOF(FilNum))
                S = LineInput(FilNum)
                ' The first row whose designation field equals DES wins.
                If S.StartsWith(DES & vbTab) Then
                    ' The row is tab-separated and needs at least 25 fields. Numeric fields are
                    ' converted implicitly from text, so malformed text throws.
                    Dim DAT() As String = S.Split(vbTab)
                    SheetEquivalent.Designation = DAT(0)
                    SheetEquivalent.Manufacturer = DAT(1)
                    SheetEquivalent.Country = DAT(2)
                    SheetEquivalent.Shape = DAT(3)
                    ' For any shape other than U or Z, TYPE keeps its previous value.
                    If SheetEquivalent.Shape.ToUpper = "U" Then TYPE = TYPE_DOUBLE_BOX_U
                    If SheetEquivalent.Shape.ToUpper = "Z" Then TYPE = TYPE_BOX_Z
                    SheetEquivalent.Interlock = DAT(4)
                    SheetEquivalent.HotRolled = DAT(5)
                    InSI = DAT(6)
                    ' MyBaseSheet starts from the identification fields read so far. The
                    ' single-pile values from columns 7 to 15 then overwrite its section data.
                    MyBaseSheet = SheetEquivalent
                    MyBaseSheet.A = DAT(7)
                    MyBaseSheet.b = DAT(8)
                    MyBaseSheet.h = DAT(10)
                    MyBaseSheet.Tf = DAT(11)
                    MyBaseSheet.Tw = DAT(12)
                    MyBaseSheet.Ixx = DAT(13)
                    MyBaseSheet.Sxx = DAT(14)
                    MyBaseSheet.Alpha = DAT(15)
                    ' Columns 16 to 24 hold the box values. Only b, h, A, Ixx and Sxx are read
                    ' from them.
                    SheetEquivalent.b = DAT(16)
                    SheetEquivalent.h = DAT(17)
                    SheetEquivalent.A = DAT(18)
                    SheetEquivalent.Ixx = DAT(22)
                    SheetEquivalent.Sxx = DAT(24)

                    'WEIGHT IS DAT(19)

                    If Not Myi.UnitSystem = InSI Then
                        'must convert the values of m,m2 and ec w/ this conversion factor
                        'convert from SI units to whatever you're using
                        Dim DoRound As Boolean = True
                        'make datafile show rounded values so that the conversion comes off better
                        Dim C As UnitConversion = DetermineUnitConvertor(UnitConvert(InSI - 1), UnitConvert(Myi.UnitSystem - 1))
                        ' Conversion runs only after every field has been assigned, so no
                        ' converted value is overwritten by raw file text.
                        ModifyUnits(C, DoRound)
                    End If
                    ' If no row matches, the function returns False and the fields keep their
                    ' earlier values.
                    ReadFromDatabase = True
                    Exit While
                End If
            End While
            FileClose(FilNum)


        End Function
        Public Sub PopulateList(ByRef LST As Object, ByRef OptClear As Boolean, ByRef MyTYP As Integer)
            'just detemrine the filename to open - reads all designations
            Dim FILENAME As String
            Select Case MyTYP
                Case 0
                    FILENAME = ParentDirectory & "TXTdata\BOXPILESDATA_ZPILES_WITH_UNITSYSTEM.txt"
                Case 1
                    FILENAME = ParentDirectory & "TXTdata\BOXPILESDATA_UPILES_WITH_UNITSYSTEM.txt"
            End Select
            If Not FILENAME = "" Then Call PopulateList(LST, OptClear, FILENAME)
        End Sub
        Public Sub PopulateList(ByRef LST As Object, ByVal OptClear As Boolean, ByRef fname As String)
            'use parent directory for opening local datafiles
            'this routine used to read the database file forthe GRADE used
            'open file
            Const FilNum = 172
            ' This is the same fixed file number as ReadFromDatabase, closed first for the same
            ' reason.
            FileClose(FilNum)
            FileOpen(FilNum, fname, OpenMode.Input)
            Dim S As String
            S = (LineInput(FilNum))

            If OptClear Then
                ' LST is late-bound and must expose Items with Clear and Add, as a ListBox or
                ' ComboBox does.
                LST.Items.Clear()
            End If

            While (Not EOF(FilNum))
                S = LineInput(FilNum)
                Dim DAT() As String = S.Split(vbTab)
                ' Rows with an empty first column, including blank lines, are skipped. Duplicate
                ' designations are added as they stand.
                If Not DAT(0) = "" Then LST.Items.add(DAT(0))
            End While
            FileClose(FilNum)
        End Sub

        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' ReadXML looks for the element names "TYPE", "SheetEquivalent" and "MyBaseSheet", so
            ' these must stay in step with it.
            w.WriteElementString("TYPE", TYPE)
            WriteSheetPileToXML(w, SheetEquivalent, "SheetEquivalent", "0")
            WriteSheetPileToXML(w, MyBaseSheet, "MyBaseSheet", "1")
            w.WriteEndElement()
        End Sub

        Public Sub ReadXML(ByRef wn As XmlNode)
            ' Children are matched by name, so their order does not matter. Unknown elements are
            ' ignored, and missing ones leave the current values unchanged.
            For Each wN1 As XmlNode In wn.ChildNodes
                Select Case wN1.LocalName
                    Case "TYPE"
                        ' The text is converted implicitly to Integer, so non-numeric text throws.
                        TYPE = wN1.InnerText
                    Case "SheetEquivalent"
                        ReadSheetPileXML(wN1, SheetEquivalent)
                    Case "MyBaseSheet"
                        ReadSheetPileXML(wN1, MyBaseSheet)
                End Select
            Next

        End Sub
    End Class

End Module
End Namespace
