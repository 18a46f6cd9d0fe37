Namespace DEEPEX2014
Public Module MOD_Slabs
    '   Structure Modifications
    '   14X
    '   3.0  02/04/2018
    '   MODIFIED TO ACCOMODATE LAYERED REINFORCEMENT

    Public Structure Slab

        ' ##############################################################
        ' INPUT VARIABLES
        ' ##############################################################

        Dim Name As String            ' <Long Name>
        Dim Section As String         ' <Short Name>
        Dim IsRect As Boolean         ' HELP VARIABLES
        Dim IsTbeam As Boolean        ' HELP VARIABLES
        Dim IsCustom As Boolean        ' HELP VARIABLES


        Dim MyColor As Color

        Dim E As Double               ' Modulus
        Dim Ixx As Double             ' Mox of inertia Major Axis
        Dim Iyy As Double             ' Mox of inertia Minor Axis
        Dim A As Double               ' Cross sectional Area
        Dim Tf As Double              ' Web Thickness
        Dim Tw As Double              ' Flange THickness
        Dim Bf As Double              ' Top Flange Width
        Dim Bw As Double              ' Bottom Flange Width
        Dim D As Double               ' Total Height

        ''' <summary>
        ''' There is one entry per reinforcement layer. Index 0 is the layer used by single-layer
        ''' input.
        ''' </summary>
        Dim Ctop() As Double           ' Top Cover to reinft ctroid
        Dim Cbot() As Double
        Dim NRtop() As Double           ' Top Cover to reinft ctroid
        Dim NRbot() As Double

        Dim RTop() As MOD_Concrete.Rebar           ' Rebars
        Dim RBot() As MOD_Concrete.Rebar

        Dim AsTop() As Double          ' Reinft AREA
        Dim AsBot() As Double

        Dim UseMultipleLayers As Boolean
        Dim nLtop As Integer
        Dim nLbot As Integer

        Dim W As Double               ' Density

        Dim Fc As Double              ' Concrete   f'Compr
        Dim Fy As Double              ' Reinf Steel fy YIEDL
        Dim Fall As Double            '
        Dim Fmax As Double            '
        Dim Mmax As Double            '
        Dim Rv As MOD_Concrete.Rebar               ' Shear Reinft
        Dim Sv As Double              ' Shear Reinft Spacing
        Dim Sh As Double              ' Shear Reinft Horiz Spacing for beams only
        Dim IsSpiral As Boolean       ' For Circular Sections

        Dim ConcMatIndex As Integer   ' Material Index for Concrete from ConcreteMaterials
        Dim RebarMatIndex As Integer  ' Material Index for Rebars from RebarMaterials

        Dim Menv() As Double ' moment and force envelope
        Dim Nenv() As Double ' moment and force envelope

        Dim TreatAsSlab As Boolean   ' if it true treat as column-wall in deep2 and xace or slab otherwise
    End Structure

    ' SLAB POSITIONS IN COMBINED SECTIONS

    Public Const SLAB_POS_CENTER As Integer = 0
    Public Const SLAB_POS_TOP As Integer = 1
    Public Const SLAB_POS_BOT As Integer = 2
    Public Const SLAB_POS_LEFT As Integer = 3
    Public Const SLAB_POS_RIGHT As Integer = 4

    ''' <summary>
    ''' Draws the slab data table at MyXo, MyYo and returns the height used. The value is 40 for the
    ''' header plus 20 for each unit of N. For example, 3 slabs give N = 4 and a return of 120.
    ''' </summary>
    Function PrintSlabs(ByVal MySL() As MOD_ConcreteSections.ConcreteSection, ByVal MyXo As Integer,
                        ByVal MyYo As Integer, ByRef ev As System.Drawing.Printing.PrintPageEventArgs,
                        ByRef MyI As MODprojectInfo.ProjectInformation) As Integer


        ' Rows 0 and 1 hold the column titles and units. Slab II goes to row II + 2, so the last
        ' row index is the upper bound plus 2.
        Dim N As Integer = MySL.GetUpperBound(0) + 2
        Dim L As Integer, II As Integer
        Dim myP2 As New PointF
        Dim myP1 As New PointF
        Dim fontsize As Integer = 14

        Dim TOPY As Double = MyYo
        Dim LEFTX As Double = MyXo

        ' printer code start

        Dim drawFont As New Font("Arial", fontsize, FontStyle.Bold)
        Dim drawPen As Pen = New Pen(Color.Black)
        Dim drawBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim M(15, N) As String
        Dim myWidth() As Integer = New Integer(15) {}
        Dim xLeft, yTop, w, h, ys As Single
        Dim i As Integer
        Dim StrI, stri2 As String
        Dim xs, xt As Integer

        M(1, 0) = "Name" : M(2, 0) = "Shape" : M(3, 0) = "Fy " : M(4, 0) = "Fc'" : M(5, 0) = "D" : M(6, 0) = "B" : M(7, 0) = "Bw" : M(8, 0) = "tf"
        M(9, 0) = "Ctop" : M(10, 0) = "Cbot" : M(11, 0) = "AsTop" : M(12, 0) = "AsBot" : M(13, 0) = "A"
        M(14, 0) = "Pmax" : M(15, 0) = "Mmax"

        ' headers
        Select Case MyI.UnitSystem
            ' Only unit systems 1 and 2 fill the units row.
            Case 1
                M(1, 1) = "  " : M(2, 1) = " " : M(3, 1) = "(ksi)" : M(4, 1) = "(ksi)" : M(5, 1) = "(in)" : M(6, 1) = "(in)" : M(7, 1) = "(in)" : M(8, 1) = "(in)"
                M(9, 1) = "(in)" : M(10, 1) = "(in)" : M(11, 1) = "(in2)" : M(12, 1) = "(in2)" : M(13, 1) = "(in2) " : M(14, 1) = "(k) " : M(15, 1) = "(k-ft)"
            Case 2
                M(1, 1) = "  " : M(2, 1) = " " : M(3, 1) = "(MPa)" : M(4, 1) = "(MPa)" : M(5, 1) = "(cm)" : M(6, 1) = "(cm)" : M(7, 1) = "(cm)" : M(8, 1) = "(cm)"
                M(9, 1) = "(cm)" : M(10, 1) = "(cm)" : M(11, 1) = "(cm2)" : M(12, 1) = "(cm2)" : M(13, 1) = "(cm2) " : M(14, 1) = "(kN) " : M(15, 1) = "(kN-m)"
        End Select

        ' header part end


        ' fill Loading Data
        For L = 2 To N
            II = L - 2

            M(1, L) = MySL(II).Name
            stri2 = " "
            ' Type codes 0, 1 and 5 are named here; any other type prints a blank shape.
            If MySL(II).Type = 0 Then stri2 = "Rect"
            If MySL(II).Type = 1 Then stri2 = "T-beam"
            If MySL(II).Type = 5 Then stri2 = "Custom"
            M(2, L) = stri2
            M(3, L) = Math.Round(MySL(II).Fy, 1)
            M(4, L) = Math.Round(MySL(II).Fc, 1)
            M(5, L) = Math.Round(MySL(II).H, 1)
            M(6, L) = Math.Round(MySL(II).Bf, 1)

            ' Web and flange thickness only apply to T-beams.
            If MySL(II).Type = 1 Then
                M(7, L) = MySL(II).Tw
                M(8, L) = MySL(II).Tf
            Else
                M(7, L) = "N/A"
                M(8, L) = "N/A"
            End If

            ' Only the first top and bottom layer are shown, even when more layers exist.
            M(9, L) = Math.Round(MySL(II).RStop(0).C, 1)
            M(10, L) = Math.Round(MySL(II).RSbot(0).C, 1)
            M(11, L) = Math.Round(MySL(II).RStop(0).Ast, 1)
            M(12, L) = Math.Round(MySL(II).RSbot(0).Ast, 1)
            M(13, L) = Math.Round(MySL(II).A, 1)

            M(14, L) = Math.Round(MySL(II).Fmax, 1)
            M(15, L) = Math.Round(MySL(II).Mmax, 1)

        Next L

        myWidth(1) = 80
        For i = 2 To 15
            myWidth(i) = 40
        Next

        ' caption part
        drawFont.Dispose()
        drawFont = New Font("Times New Roman", 12, FontStyle.Underline)
        StrI = "Table: Concrete Slab Data"
        ev.Graphics.DrawString(StrI, drawFont, drawBrush, LEFTX, TOPY)
        TOPY = TOPY + 25
        'end of caption part

        xLeft = LEFTX
        xs = CInt(LEFTX)

        ' With width 0 at index 0, the first column starts at LEFTX. The next columns start at
        ' +80, +120, +160 and so on.
        myWidth(0) = 0
        For i = 1 To 15
            w = myWidth(i)
            h = 40
            xs = xs + myWidth(i - 1)
            xLeft = xs

            yTop = TOPY
            ev.Graphics.DrawRectangle(drawPen, xLeft, yTop, w, h)
            'end of first row

            drawFont.Dispose()
            drawFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' The text is centred on an assumed 5 pixels per character for the titles. Body cells
            ' use 6 pixels, through the factor 3 below.
            xt = CInt(xLeft + w / 2 - M(i, 0).Length * 2.5)
            ev.Graphics.DrawString(M(i, 0), drawFont, drawBrush, xt, TOPY + 10)

            drawFont.Dispose()
            drawFont = New Font("Times New Roman", 8, FontStyle.Regular)
            xt = CInt(xLeft + w / 2 - M(i, 1).Length * 2.5)
            ev.Graphics.DrawString(M(i, 1), drawFont, drawBrush, xt, TOPY + 25)

            'second row
            For L = 2 To N
                ' Row L is drawn below the 40 pixel header at 20 pixels per row. Row 2, the first
                ' slab, starts at yTop + 40.
                ys = yTop + h + 20 * (L - 2)
                ev.Graphics.DrawRectangle(drawPen, xLeft, ys, w, 20)
                xt = CInt(xLeft + w / 2 - M(i, L).Length * 3)
                ev.Graphics.DrawString(M(i, L), drawFont, drawBrush, xt, ys + 5)
            Next

        Next
        ' printer code end
        drawFont.Dispose()
        drawPen.Dispose()
        drawBrush.Dispose()

        PrintSlabs = CInt(h + 20 * N)

    End Function

    ''' <summary>
    ''' Resizes the layer arrays so that nT and nB are their upper bounds, keeping any existing
    ''' layers up to that bound. Side reinforcement is always dropped.
    ''' </summary>
    Public Sub SlabResetReinforcementLayers(ByRef S As ConcreteSection,
                                            ByRef nT As Integer, ByRef nB As Integer)

        ' INPUT
        ' S: THE currnet slab or beam section
        ' nT: nL for Top Layers of reinforcement
        ' nB: nL for Bottom Layers of reinforcement

        ' allocate memory 

        If nT < 0 Then nT = 0
        If nB < 0 Then nB = 0

        ' A negative count has already been raised to 0, so index 0 always exists. The clamped
        ' values also go back to the caller through ByRef.
        ReDim Preserve S.RStop(nT)
        ReDim Preserve S.RSbot(nB)
        S.RSleft = Nothing
        S.RSright = Nothing

    End Sub

    ''' <summary>
    ''' Appends one slab to e in the exact order that StringToSlab reads it back. This order and the
    ''' version gates must stay matched between the two.
    ''' </summary>
    Public Sub SlabToString(ByRef e As String,
                            ByRef S As ConcreteSection, ByRef DIVS As String, ByRef MyVER As Double)

        Dim nL As Integer, i As Integer

        ' Blank names are written as one space so the name line is never empty. This changes S
        ' itself, because S is passed ByRef.
        If S.Name = "" Then S.Name = " "
        If S.Section = "" Then S.Section = " "

        e = e & S.Name & vbCrLf
        e = e & S.Section & vbCrLf

        e = e & S.A & DIVS & S.RSbot(0).Ast & DIVS & S.RStop(0).Ast & DIVS &
            S.Bf & DIVS & S.Tw & DIVS & S.RSbot(0).C & DIVS & S.RStop(0).C & DIVS &
            S.H & DIVS & S.E & DIVS & S.Fc & DIVS & S.Fy & DIVS

        e = e & S.Fall & DIVS & S.Fmax & DIVS

        ' These tokens fill the shape-flag slots that StringToSlab still reads. The actual shape
        ' goes out later as S.Type, for 11.001 and later.
        e = e & "False" & DIVS & "True" & DIVS & "false" & DIVS

        e = e & S.Ixx & DIVS & S.Iyy & DIVS & S.Mmax & DIVS & S.MyColor.ToArgb & DIVS &
            S.RSbot(0).N & DIVS & S.RStop(0).N & DIVS

        If S.RSbot(0).R.Name = "" Then S.RSbot(0).R.Name = " "
        If S.RStop(0).R.Name = "" Then S.RStop(0).R.Name = " "
        If S.Rv.Name = "" Then S.Rv.Name = " "

        e = e & S.RSbot(0).R.Ast & DIVS & S.RSbot(0).R.D & DIVS & S.RSbot(0).R.Name & DIVS &
            S.RStop(0).R.Ast & DIVS & S.RStop(0).R.D & DIVS & S.RStop(0).R.Name & DIVS &
            S.Tf & DIVS & S.Tw & DIVS & S.W & vbCrLf

        e = e & S.ConcMatIndex & DIVS & S.RebarMatIndex & vbCrLf
        e = e & S.TreatAsSlab & vbCrLf
        ' The stored value is the array upper bound, so a single layer is written as 0.
        Dim AsTopDb As Double = S.RStop.GetUpperBound(0)  ' as double
        Dim AsBotDb As Double = S.RSbot.GetUpperBound(0)  ' as double

        ' Writing also updates nLtop and nLbot in S to match the array sizes.
        S.nLtop = CInt(AsTopDb)
        S.nLbot = CInt(AsBotDb)

        ' UseMultipleLayers is recomputed here from the array sizes. Any value the caller had set
        ' is overwritten.
        If AsTopDb > 0.0# Or AsBotDb > 0.0# Then
            S.UseMultipleLayers = True
        Else
            S.UseMultipleLayers = False
        End If
        e = e & AsTopDb & DIVS & AsBotDb & DIVS & S.UseMultipleLayers & vbCrLf

        ' The number of layer lines written must equal upper bound plus one. The reader loops to
        ' the same bound.
        For i = 0 To CInt(AsTopDb)
            e = e & S.RStop(i).C & DIVS & S.RStop(i).R.Name & DIVS &
            S.RStop(i).R.Ast & DIVS & S.RStop(i).R.D & DIVS &
            S.RStop(i).N & DIVS & S.RStop(i).Ast & vbCrLf
        Next

        For i = 0 To CInt(AsBotDb)
            e = e & S.RSbot(i).C & DIVS & S.RSbot(i).R.Name & DIVS &
            S.RSbot(i).R.Ast & DIVS & S.RSbot(i).R.D & DIVS &
            S.RSbot(i).N & DIVS & S.RSbot(i).Ast & vbCrLf
        Next

        ' why was it added to input file ???
        e = e & S.Rv.Ast & DIVS & S.Rv.D & DIVS & S.Rv.Name & vbCrLf
        e = e & S.Sh & DIVS & S.Sv & vbCrLf


        ' Each of these gates must use the same threshold as its counterpart in StringToSlab.
        If MyVER >= 11.001 Then e = e & S.Type & vbCrLf

        If MyVER >= 12.01 Then
            e = e & S.Tsection_DefineSideBars & DIVS & S.Tsection_HasInnerFlangeReinf & DIVS & S.Tsection_UseWeb2ndLayer & vbCrLf
            e = e & S.Tsection_RBspace & vbCrLf

            e = e & MOD_Concrete.RebarToString(S.Tsection_RBside, DIVS)
            e = e & S.ReinforcementLayerToString(S.Tsection_Web2ndLayer, DIVS)

            e = e & S.ReinforcementLayerToString(S.Tsection_InnerFlange, DIVS)
        End If

        If MyVER >= 12.03 Then e = e & S.N_stirrup_legs & vbCrLf
        If MyVER >= 12.41 Then e = e & S.UserRebarsToString(S, MyVER, DIVS)

        If MyVER >= 12.76 Then
            e = e & S.Dinside & vbCrLf

            e = e & S.HasSteelBeams & DIVS & S.SteelSecHasConc & vbCrLf
            ' -1 is written when SteelBMS is Nothing or empty. The reader then adds no beams.
            Dim N As Integer = -1
            If S.SteelBMS IsNot Nothing Then N = S.SteelBMS.Count() - 1
            e = e & N & vbCrLf
            If N >= 0 Then
                For i = 0 To N
                    e = e & S.PositionedSteelBeamToString(DIVS, S.SteelBMS(i), MyVER)
                Next i
            End If
        End If

        If MyVER >= 20.05 Then
            e = e & S.PrestressType & vbCrLf
            e = e & S.PrestressMatIndex & vbCrLf

            e = e & S.PRS.ToString(MyVER, DIVS)
        End If

    End Sub

    ''' <summary>
    ''' Reads one slab written by SlabToString, field for field in the same order and under the same
    ''' version gates, starting at nST. Returns the position just past the last field read. Any
    ''' field added to or moved in SlabToString must be changed here in the same place, or every
    ''' later field and slab is read from the wrong offset.
    ''' </summary>
    Public Function StringToSlab(ByRef e As String, ByVal nST As Integer,
                                 ByRef S As ConcreteSection, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Integer
        ' reads the slab fro text file following the order
        ' in which the variales are ritted
        ' goes throught the structure of S and reads with
        ' calls to GetTextToChar
        ' the function  StringToSlab must always match the SlabToString
        ' the function returns the next position in the text where the next
        ' function will start reading for the next variable list

        Dim nStop As Integer = e.Length() - 1
        Dim Stemp As String
        Dim i, isRect As Integer
        Dim IsRectB, IsTbeamB, IsCustomB As Boolean

        If S Is Nothing Then S = New ConcreteSection(0)
        ' GET THE DAME OF THE SLAB

        S.nLbot = 0 ' old file format so zero out layers
        S.nLtop = 0
        S.UseMultipleLayers = False

        ' RStop(0) and RSbot(0) must exist before the single-layer fields below are assigned.
        ' Files older than 8.151 never resize the arrays, so they stay at one layer.
        SlabResetReinforcementLayers(S, 0, 0)

        i = nST
        Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
        S.Name = Stemp
        ' Each read moves i past the value plus its terminator: 1 for DIVS and 2 for vbCrLf. This
        ' assumes DIVS is one character long.
        i = i + Stemp.Length() + 2 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
        S.Section = Stemp
        i = i + Stemp.Length() + 2 ' END MARKER

        ' those 3 are ot used
        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.A = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RSbot(0).Ast = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RStop(0).Ast = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        ' geometry starts

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Bf = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Tw = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RSbot(0).C = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RStop(0).C = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.H = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.E = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Fc = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Fy = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Fall = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Fmax = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        ' geometry ends

        IsRectB = GetTextToChar(e, i, nStop, DIVS, True) ' RECT
        ' The position advances by the length of Boolean.ToString, which is "True" or "False".
        ' This matches the text only while the written token has that same length.
        Stemp = IsRectB.ToString()
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True) 'T-Beam
        IsTbeamB = CBool(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True) 'CUSTOM
        IsCustomB = CBool(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        ' For files at 11.001 and later, these values are replaced by the Type read further down.
        If IsRectB Then S.Type = 5
        If IsTbeamB Then S.Type = 0
        If IsRectB Then S.Type = 1

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Ixx = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Iyy = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Mmax = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        ' The colour is turned back into text only to get the length of the written token.
        ' SlabToString writes ToArgb, so both texts are the same integer.
        S.MyColor = Color.FromArgb(CInt(GetTextToChar(e, i, nStop, DIVS, True)))
        Stemp = S.MyColor.ToArgb().ToString()
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RSbot(0).N = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RStop(0).N = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RSbot(0).R.Ast = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RSbot(0).R.D = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        S.RSbot(0).R.Name = GetTextToChar(e, i, nStop, DIVS, True)
        Stemp = S.RSbot(0).R.Name.ToString()
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RStop(0).R.Ast = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.RStop(0).R.D = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        S.RStop(0).R.Name = GetTextToChar(e, i, nStop, DIVS, True)
        Stemp = S.RStop(0).R.Name.ToString()
        i = i + Stemp.Length() + 1 ' END MARKER


        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Tf = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, DIVS, True)
        S.Tw = CDbl(Stemp)
        i = i + Stemp.Length() + 1 ' END MARKER

        Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
        S.W = CDbl(Stemp)
        i = i + Stemp.Length() + 2 ' END MARKER

        If MyVER >= 8.08 Then
            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.ConcMatIndex = CInt(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            S.RebarMatIndex = CInt(Stemp)
            i = i + Stemp.Length() + 2 ' END MARKER
        End If

        If MyVER >= 8.122 Then
            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            S.TreatAsSlab = CBool(Stemp)
            i = i + Stemp.Length() + 2 ' END MARKER
        Else
            S.TreatAsSlab = True ' default value
        End If

        If MyVER >= 8.151 Then
            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.nLtop = CInt(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.nLbot = CInt(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            S.UseMultipleLayers = CBool(Stemp)
            i = i + Stemp.Length() + 2 ' END MARKER

            ' nLtop and nLbot are upper bounds, not counts. The loops below run from 0 to each
            ' bound inclusive, so a stored 0 reads one layer and 1 reads two.
            SlabResetReinforcementLayers(S, S.nLtop, S.nLbot)

            For isRect = 0 To S.nLtop
                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RStop(isRect).C = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                ' correction of a possible mistake in excel old output created slabs
                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                ' Replace changes every "D" in the name, not only the leading one.
                If Stemp.StartsWith("D") Then Stemp = Stemp.Replace("D", GREEK_PHI)
                S.RStop(isRect).R.Name = Stemp
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RStop(isRect).R.Ast = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RStop(isRect).R.D = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RStop(isRect).N = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
                S.RStop(isRect).Ast = CDbl(Stemp)
                i = i + Stemp.Length() + 2 ' END MARKER
            Next isRect

            For isRect = 0 To S.nLbot
                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RSbot(isRect).C = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                ' correction of a possible mistake in excel old output created slabs
                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                If Stemp.StartsWith("D") Then Stemp = Stemp.Replace("D", GREEK_PHI)
                S.RSbot(isRect).R.Name = Stemp
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RSbot(isRect).R.Ast = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RSbot(isRect).R.D = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, DIVS, True)
                S.RSbot(isRect).N = CDbl(Stemp)
                i = i + Stemp.Length() + 1 ' END MARKER

                Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
                S.RSbot(isRect).Ast = CDbl(Stemp)
                i = i + Stemp.Length() + 2 ' END MARKER
            Next isRect

        End If

        If MyVER >= 8.152 Then
            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.Rv.Ast = CDbl(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.Rv.D = CDbl(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            If Stemp.StartsWith("D") Then Stemp = Stemp.Replace("D", GREEK_PHI)
            S.Rv.Name = Stemp
            i = i + Stemp.Length() + 2 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, DIVS, True)
            S.Sh = CDbl(Stemp)
            i = i + Stemp.Length() + 1 ' END MARKER

            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            S.Sv = CDbl(Stemp)
            i = i + Stemp.Length() + 2 ' END MARKER
        Else
            S.Rv.Name = " "
            S.Rv.Ast = 0.0#
            ' Files older than 8.152 have no shear fields, so shear reinforcement is zeroed and
            ' Rv.Name is set to a single space.
            S.Rv.D = 0.0#

            S.Sh = 0.0#
            S.Sv = 0.0#
        End If

        If MyVER >= 11.001 Then
            Stemp = GetTextToChar(e, i, nStop, vbCrLf, True)
            S.Type = CInt(Stemp)
            i = i + Stemp.Length() + 2 ' END MARKER
        End If

        If MyVER >= 12.01 Then
            ' Unlike the reads above, i is not advanced after these calls.
            S.Tsection_DefineSideBars = GetTextToCharNew(e, i, DIVS)
            S.Tsection_HasInnerFlangeReinf = GetTextToCharNew(e, i, DIVS)
            S.Tsection_UseWeb2ndLayer = GetTextToCharNew(e, i, vbCr)
            S.Tsection_RBspace = GetTextToCharNew(e, i, vbCr)

            MOD_Concrete.RebarFromString(e, S.Tsection_RBside, DIVS, i)
            S.ReinforcementLayerFromString(e, i, S.Tsection_Web2ndLayer, DIVS)
            S.ReinforcementLayerFromString(e, i, S.Tsection_InnerFlange, DIVS)
        Else
            S.Tsection_DefineSideBars = False
            S.Tsection_HasInnerFlangeReinf = False
            S.Tsection_UseWeb2ndLayer = False
            S.Tsection_RBside = MOD_Concrete.Rebars(0) ' rebar type
            ' This default is used only for files older than 12.01. The spacing is the diameter of
            ' the first rebar type times 12, rounded to RoundDX.
            S.Tsection_RBspace = Math.Round(MOD_Concrete.Rebars(0).D * 12, MyI.RoundDX) ' converted to ft or in
            S.Tsection_Web2ndLayer.nBars = 2
            S.Tsection_Web2ndLayer.R = S.RStop(0).R
        End If

        ' dont change this for older formats
        If MyVER >= 12.03 Then S.N_stirrup_legs = CDbl(GetTextToCharNew(e, i, vbCr)) Else S.N_stirrup_legs = Math.Max(2, S.N_stirrup_legs)

        ' HERE WE READ USER REBARS
        If MyVER >= 12.41 Then
            S.UserRebarsFromString(e, i, S, MyVER, DIVS)
        Else
            S.UseUserRebars = False
            S.UserRebars.Clear()
        End If

        ' HERE WE READ STEEL ANGLES
        S.HasSteelBeams = False
        ' These are cleared before the version check. A reused S loaded from an older file then
        ' carries no beams from an earlier slab.
        S.SteelSecHasConc = False
        S.SteelBMS.Clear()
        If MyVER >= 12.76 Then
            S.Dinside = CDbl(GetTextToCharNew(e, i, vbCr))

            S.HasSteelBeams = GetTextToCharNew(e, i, DIVS)
            S.SteelSecHasConc = CBool(GetTextToCharNew(e, i, vbCr))

            ' The count is stored as an upper bound, matching SlabToString. A value of -1 means no
            ' steel beams follow.
            Dim N As Integer = CInt(GetTextToCharNew(e, i, vbCr))
            If N >= 0 Then
                Dim s1 As New PositionedSteelBeam()
                For ie As Integer = 0 To N
                    S.PositionedSteelBeamFromString(e, DIVS, i, s1, MyVER)
                    S.SteelBMS.Add(s1)
                Next ie
            End If
        End If

        If MyVER >= 20.05 Then
            S.PRS.PrestressType = CInt(GetTextToCharNew(e, i, vbCr))
            S.PRS.PrestressMatIndex = CInt(GetTextToCharNew(e, i, vbCr))
            S.PRS.FromString(e, MyVER, DIVS, i)
        End If

        Return i
    End Function


    ''' <summary>
    ''' Draws the slab in plan for one support. When THETArad is exactly 0 or pi, an axis-aligned
    ''' filled band is drawn. Other angles are drawn through DrawPlan_ConcreteBeam.
    ''' </summary>
    Public Sub DrawPlan_FloorSlab(ByRef g As System.Drawing.Graphics,
                                ByRef MySP As MOD_Supports.Support, ByRef MySlab As ConcreteSection, ByRef MyStage As Integer,
                                Xo As Integer, Yo As Integer,
                                ByRef Ycoord As Double,
                                ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, SCLLOAD As Double,
                                ByRef Xcoord As Double,
                                ByRef THETArad As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim Xa, XB As Integer, Ya, YB As Integer
        Dim iX As Integer, ih As Integer, iY As Integer
        Dim MyPen As New Pen(Color.DimGray)
        Dim MyBrush As New SolidBrush(Color.DimGray)

        ' attention All x,y points are in layout cordinates
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim DirX As Integer = 1, DirY As Integer = 1
        Dim zX As Double, zy As Double
        ' A reversed axis measures from the maximum and flips the sign, so the larger coordinate
        ' is drawn first.
        If MyG.ReverseX = False Then DirX = 1 : zX = MyG.Xmin Else DirX = -1 : zX = MyG.Xmax
        If MyG.ReverseY = False Then DirY = 1 : zy = MyG.Ymin Else DirY = -1 : zy = MyG.Ymax

        ' scaling will be the same as the consise section drawing

        Dim Stext As String
        Dim Xt As Single, Xy As Single, xxx As Single, YYY As Single
        Dim beamW As Double, ii As Double

        ' find beam width
        beamW = Math.Min(MySP.S, MySlab.Bf * MyI.ConvDX)

        ' all points are in layout cordinates
        ' in point format
        Xa = CInt(Xo + (MySP.X - zX) * DirX * ScaleX)
        ' The band width is the smaller of the support spacing MySP.S and Bf converted by ConvDX.
        ' Layout coordinates map to pixels as origin plus offset times direction times scale. For
        ' example, with Xo = 100, zX = 0, X = 5 and ScaleX = 10, this gives Xa = 150.
        YB = CInt(Yo + (Ycoord + beamW / 2.0# - zy) * DirY * ScaleY)
        Ya = CInt(Yo + (Ycoord - beamW / 2.0# - zy) * DirY * ScaleY)
        XB = CInt(Xo + (MySP.X + MySP.Lfree - zX) * DirX * ScaleX)

        MyPen.Color = Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash

        Dim path1 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
        ' The comparison is exact, so a small angle error sends the slab to the inclined branch.
        If THETArad = Math.PI Or THETArad = 0.0# Then
            If MySP.IsActive(MyStage) = True Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Color = Color.Black
                MyPen.Width = 1

                ' FOR ALL CASES BUT NOT FOR physical ponded slab beams active for its length
                MyBrush.Color = MySlab.MyColor

                ' in Layout I switched Y and Z so now the new Y is from west to east for the long
                ' m,n coord system vertex 3 is the start of the beam and vertex 1 is the end , XB is always > Xa
                ' a is the near face and 1 is the far face
                path1.AddLine(Xa, YB, XB, YB) ' LINE 3-1 
                path1.AddLine(XB, YB, XB, Ya) ' LINE 1-2 
                path1.AddLine(XB, Ya, Xa, Ya) ' LINE 2-4 
                path1.AddLine(Xa, Ya, Xa, YB) ' LINE 4-3 
                g.FillPath(MyBrush, path1)
                path1.Reset()

            End If

            If MySP.IsActive(MyStage) = True And MySP.wL(MyStage) > 0.0# Then
                ' FOR ALL CASES BUT NOT FOR physical ponded slab beams active for its length
                ' which should be a shallow beam and not a slab
            End If

            If MySP.IsActive(MyStage) = False Then
                ' nothing here  now it is linke a beam
            End If

            If MySP.UseCustomUnbraced Then
                MyPen.Color = Color.Green
                MyPen.Width = 2
                Dim yy2 As Double
                ' The tick spacing is LuV in pixels, with at least 1 unit when the band runs to
                ' the right.
                If XB >= Xa Then yy2 = Math.Max(Math.Max(MySP.LuV, 1.0#) * ScaleX, 1.0#) Else yy2 = -MySP.LuV * ScaleX
                iY = YB - 6
                Xy = YB - 2
                xxx = YB + 2
                YYY = YB + 6
                ' Ticks are drawn from 6 to 2 pixels above and from 2 to 6 pixels below the edge
                ' YB.
                For ih = Xa To XB Step CInt(yy2)
                    g.DrawLine(MyPen, ih, iY, ih, Xy)
                    g.DrawLine(MyPen, ih, xxx, ih, YYY)
                Next
            End If

            If MySP.IsPrestressed(MyStage) = True Then
                ' we show the load in the last stage it is on
                Dim MyFont As New Font("Arial", 12, FontStyle.Bold)
                If MyI.UnitSystem = 1 Then
                    ' The prestress force is divided by the spacing, giving a load per unit length
                    ' rounded to a whole number.
                    Stext = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " k/ft"
                Else
                    Stext = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " kN/m"
                End If

                Xt = CSng((Xa + XB) / 2.0# - Stext.Length() * 5)
                Xy = CSng((YB + Ya) / 2.0# - 12)
                MyBrush.Color = Color.Black
                g.DrawString(Stext, MyFont, MyBrush, Xt, Xy)
            End If

            MyPen.Width = 2
            MyPen.Color = Color.DimGray


        Else
            ' structures use M*Tan(voids) angle to draw in consise for slab loads

            ' in beam mode all dimensions
            ' in Point format with Y pointing south
            Dim Height As Double
            Select Case MyI.UnitSystem
                Case 1
                    Height = 1 / 12 ' 1/12 ft
                Case 2
                    Height = 0.01 ' 1cm
                Case Else
                    Height = MyI.ConvDX ' but SCLLOAD must change low that 0.01 in then !
            End Select


            Dim myPt1, myPt2 As NODE
            Dim Scale, Scale2 As Double
            Dim Path2 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()

            If MySP.IsActive(MyStage) Then
                myPt1.X = Xcoord
                myPt1.Y = Ycoord
                Scale = MyG.ScaleX
                Scale2 = Scale * Height
                ii = P3.Struts(iX).BM.Rotation
                ' Cos of Angle shortens the plan length of an inclined support. THETArad then sets
                ' its direction in plan.
                myPt2.X = Xcoord + MySP.Lfree * Math.Cos(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180.0#)
                myPt2.Y = Ycoord + MySP.Lfree * Math.Sin(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180.0#)

                ' An alpha of 125 out of 255 leaves the elements below partly visible.
                Dim myBrush20 As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(125, System.Drawing.Color.LightGray))
                DrawPlan_ConcreteBeam(g, MySlab, Xo, Yo, MyG, Scale, Scale2, myPt1, myPt2, ii, 0.0#, False, 0.0#, 0.0#, Path2, myBrush20)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Finds the top and bottom allowable moments on the Menv, Nenv envelope at axial load Paxial.
    ''' If no crossing is found, or if the search throws, both moments come back as 0.
    ''' </summary>
    Sub DetermineAllowableMomentsFromEnvelope(ByRef SL As ConcreteSection, ByRef MallowBot As Double,
                                              ByRef MallowTop As Double, Optional ByRef Paxial As Double = 0,
                                              Optional ByRef TurnToABS As Boolean = True)
        ' INPUT UNITS WHATEVER ik, SI
        Dim MtopFound As Double, MbotFound As Double
        Dim OKSLAB As Boolean
        Try
            OKSLAB = Inter_ClosedPath_Y(SL.Menv, SL.Nenv, MtopFound, MbotFound, Paxial)
            If OKSLAB Then
                ' values determined
                MallowBot = MbotFound
                MallowTop = MtopFound
            Else
                MallowBot = 0.0#
                MallowTop = 0.0#
            End If
            ' end dual side of moment

        Catch ex As Exception

            MallowBot = 0.0#
            MallowTop = 0.0#
        End Try

        ' Absolute values are taken only when the search succeeded. Otherwise both values are
        ' already 0.
        If TurnToABS = True And OKSLAB = True Then
            MallowBot = Math.Abs(MallowBot)
            MallowTop = Math.Abs(MallowTop)
        End If

    End Sub

    ''' <summary>
    ''' Finds the allowable compression and tension on the envelope at moment M. This works like the
    ''' moment search, including 0 on failure.
    ''' </summary>
    Sub DetermineAllowableAxialLoadFromEnvelope(ByRef SL As ConcreteSection, ByRef PallowComp As Double,
                                                ByRef PallowTen As Double, ByRef M As Double,
                                                ByRef TurnToABS As Boolean)
        ' INPUT UNITS WHATEVER ik, SI
        ' if turn to abs is true return the positive magnitude
        ' not the negative

        Dim PcompFound As Double, PtenFound As Double
        Dim OKSLAB As Boolean
        Try
            OKSLAB = Inter_ClosedPath_X(SL.Menv, SL.Nenv, PcompFound, PtenFound, M)
            If OKSLAB Then
                ' values determined
                PallowTen = PtenFound
                PallowComp = PcompFound
            Else
                PallowComp = 0.0#
                PallowTen = 0.0#
            End If
            ' end dual side of moment
        Catch ex As Exception

            PallowComp = 0.0#
            PallowTen = 0.0#
        End Try


        If TurnToABS = True And OKSLAB = True Then
            PallowComp = Math.Abs(PallowComp)
            PallowTen = Math.Abs(PallowTen)
        End If

    End Sub

    ''' <summary>
    ''' Finds where the ray from the origin through the load point (M, P) crosses the envelope,
    ''' giving the allowable pair in that direction. If asked, it also searches the opposite
    ''' direction.
    ''' </summary>
    Sub DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(ByRef SL As ConcreteSection,
                                                                   ByRef PallowP As Double, ByRef MallowP As Double,
                                                                   ByRef PallowN As Double, ByRef MallowN As Double,
                                                                   ByRef M As Double, ByRef P As Double, ByRef GetNegativeValuesAlso As Boolean)
        ' INPUT UNITS WHATEVER ik, SI
        ' if turn to abs is true return the positive magnitude
        ' not the negative
        Dim MyTheta As Double
        Dim AllowableP As Double
        Dim AllowableM As Double

        Dim OK As Boolean
        Dim MenvNeg() As Double, NenvNeg() As Double
        Dim i, N As Integer
        Try
            N = SL.Menv.GetUpperBound(0)

            ' angle from m,p to 0,0
            ReDim MenvNeg(N), NenvNeg(N)
            ' The search runs on copies, so SL.Menv and SL.Nenv are never passed to it.
            For i = 0 To N
                MenvNeg(i) = SL.Menv(i)
                NenvNeg(i) = SL.Nenv(i)
            Next i

            MyTheta = FindAnglefromX(M, P, 0.0#, 0.0#)
            OK = Path_Vector_Intesect(MenvNeg, NenvNeg, AllowableM, AllowableP, MyTheta, 0.0#, 0.0#)

            If OK Then
                ' values determined
                MallowP = AllowableM
                PallowP = AllowableP
            Else
                PallowP = 0.0#
                MallowP = 0.0#
            End If
            ' end dual side of moment
        Catch ex As Exception
            PallowP = 0.0#
            MallowP = 0.0#
        End Try

        ' OK stays False when the first search throws, so the opposite search is skipped. PallowN
        ' and MallowN are then left as the caller passed them.
        If GetNegativeValuesAlso = True And OK = True Then
            ' Adding pi reverses the ray, which gives the allowable point for the load of opposite
            ' sign.
            MyTheta = (MyTheta + Math.PI)
            Try
                OK = Path_Vector_Intesect(MenvNeg, NenvNeg, AllowableM, AllowableP, MyTheta, 0.0#, 0.0#)

                If OK Then
                    ' values determined
                    MallowN = AllowableM
                    PallowN = AllowableP
                Else
                    PallowN = 0.0#
                    MallowN = 0.0#
                End If
            ' end dual side of moment
            Catch ex As Exception
                PallowN = 0.0#
                MallowN = 0.0#
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes one grid row per slab. Column 0 gets Lsect(i), which needs at least as many entries
    ''' as SL. When ResetRowsB is False, the rows are appended after the existing ones.
    ''' </summary>
    Sub UpdateMultipleSlabsGrid(ByRef D As DataGridView, ByRef SL() As MOD_ConcreteSections.ConcreteSection,
                                ByRef Lsect() As Double, ByRef ResetRowsB As Boolean)

        Dim i As Integer, N As Integer, nR As Integer
        Dim k As Integer
        D.SuspendLayout()

        If ResetRowsB Then
            Try
                D.Rows.Clear()
                k = -1
            Catch ex As Exception
                k = -1
            End Try
        Else
            ' start filing the grid from the bottom up
            Try
                k = D.Rows.Count() - 1
            Catch ex As Exception
                k = -1
            End Try

        End If

        Try
            nR = SL.GetUpperBound(0)
            'Add rows
            For i = 0 To nR
                D.Rows.Add()
            Next i

            For i = 0 To nR
                ' k is the last row that existed before the additions. For example, with 3
                ' existing rows, k = 2 and slab 0 lands in row 3.
                N = k + i + 1
                D.Item(0, N).Value = Lsect(i)
                UpdateDataGridRowFromSlab(D, N, SL(i), 1)

            Next i
        Catch ex As Exception

        End Try

        ' Errors above are caught, so layout is always resumed. Rows added before an error remain
        ' in the grid.
        D.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Fills 14 consecutive cells starting at column iC. This order must match the grid's column
    ''' layout.
    ''' </summary>
    Sub UpdateDataGridRowFromSlab(ByRef D As DataGridView, ByRef iR As Integer, ByRef SL As ConcreteSection, ByRef iC As Integer)
        Dim j As Integer
        j = iC
        D.Item(j, iR).Value = SL.RStop(0).R.Name : j = j + 1
        D.Item(j, iR).Value = SL.RStop(0).N.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.RStop(0).Ast.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.RStop(0).C.ToString() : j = j + 1

        D.Item(j, iR).Value = SL.RSbot(0).R.Name : j = j + 1
        D.Item(j, iR).Value = SL.RSbot(0).N.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.RSbot(0).Ast.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.RSbot(0).C.ToString() : j = j + 1
        ' The shear flag is 1 whenever Rv has a nonzero area.
        If SL.Rv.Ast = 0.0# Then D.Item(j, iR).Value = 0 Else D.Item(j, iR).Value = 1
        j = j + 1
        D.Item(j, iR).Value = SL.Rv.Name : j = j + 1
        D.Item(j, iR).Value = SL.Rv.Ast.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.Sh.ToString() : j = j + 1
        D.Item(j, iR).Value = SL.Sv.ToString() : j = j + 1
        If SL.UseMultipleLayers Then D.Item(j, iR).Value = 1 Else D.Item(j, iR).Value = 0
        'end  =================================================================

    End Sub

    ''' <summary>
    ''' Sums bar area times bar count over every layer. For example, two layers of 5 bars at 0.79
    ''' give 7.9. Circular sections count only RStop.
    ''' </summary>
    Function Slab_LongArea(ByRef S As ConcreteSection, ByRef IsCircular As Boolean) As Double
        'Longitudinal reinf area  double
        ' bool RoundOctInput

        Dim ToptotalA As Double, BottotalA As Double
        Dim i As Integer

        ' =======================================
        ' ======for all =========================
        ' ======================================
        Try
            For i = 0 To S.RStop.GetUpperBound(0)
                ToptotalA += S.RStop(i).R.Ast * S.RStop(i).N
            Next
        Catch ex As Exception

        End Try

        If IsCircular = False Then
            ' for bot
            Try
                For i = 0 To S.RSbot.GetUpperBound(0)
                    BottotalA += S.RSbot(i).R.Ast * S.RSbot(i).N
                Next

            Catch ex As Exception
                ' A failure in the bottom loop drops the whole bottom sum. A failure in the top
                ' loop keeps the partial top sum.
                BottotalA = 0.0#
            End Try
        End If

        ' end m,n, section reinft detrermination

        Slab_LongArea = BottotalA + ToptotalA

    End Function

    ''' <summary>
    ''' Builds one line per layer, numbered from 1, with the bar count and bar name. Circular
    ''' sections list only the top layers. It returns Nothing when no line is added.
    ''' </summary>
    Function Slab_ReturnReinforcementString(ByRef S As ConcreteSection, ByRef tempSpace As String,
                                            ByRef IsCircularB As Boolean) As String

        Dim i As Integer
        ' returns a string of the rebars set S for reporting
        ' only returns long rebars
        ' shear reinft is returned by a dedicated routine

        ' =======================================
        ' ======for all =========================
        ' ======================================
        Try
            For i = 0 To S.RStop.GetUpperBound(0)
                Slab_ReturnReinforcementString = Slab_ReturnReinforcementString & tempSpace &
                    "Top layer " & i + 1 &
                    ": " & S.RStop(i).N & " bars, " & S.RStop(i).R.Name & vbCrLf
            Next
        Catch ex As Exception

        End Try

        If IsCircularB = False Then
            Try
                For i = 0 To S.RSbot.GetUpperBound(0)
                    Slab_ReturnReinforcementString = Slab_ReturnReinforcementString & tempSpace &
                        "Bot layer " & i + 1 &
                        ": " & S.RSbot(i).N & " bars, " & S.RSbot(i).R.Name & vbCrLf
                Next
            Catch ex As Exception
            End Try
        End If

    End Function

    ''' <summary>
    ''' Parses a size text such as "RE24X12". The first two characters are skipped, depth comes
    ''' before X, and width comes after it. Parse errors are swallowed, and fields set before the
    ''' error keep their new values.
    ''' </summary>
    Sub Slab_GetFromREString(ByRef S As ConcreteSection, ByRef e As String, ByRef MyI As MODprojectInfo.ProjectInformation)
        Try
            Dim L As Integer, Dec As String
            e = e.ToUpper()
            ' An "RE" prefix takes values in the units of UnitConvert(0). Any other prefix uses
            ' UnitConvert(1). Both are then scaled to the project unit system.
            If e.StartsWith("RE") Then
                ' rectangle
                L = e.IndexOf("X", 1)
                Dec = e.Substring(2, L - 2)
                S.H = Math.Round(CDbl(Dec) * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)
                '====================================================================
                Dec = e.Substring(L + 1, e.Length() - L - 1)
                S.Bf = Math.Round(CDbl(Dec) * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)
                S.Tw = Math.Round(CDbl(Dec) * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)

                ' For example, with H = 24 and Bf = 12 after conversion, A = 288 and Ixx = 12 *
                ' 24^3 / 12 = 13824.
                S.A = S.Bf * S.H
                S.Ixx = S.Bf * S.H ^ 3 / 12.0#
            Else
                L = e.IndexOf("X", 1)
                Dec = e.Substring(2, L - 2)
                S.H = Math.Round(CDbl(Dec) * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)
                '====================================================================
                Dec = e.Substring(L + 1, e.Length() - L - 1)
                S.Bf = Math.Round(CDbl(Dec) * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)
                S.Tw = Math.Round(CDbl(Dec) * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2)
                S.A = S.Bf * S.H
                S.Ixx = S.Bf * S.H ^ 3 / 12.0#


            End If
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Collects the slab indices used in all design sections into Iused and returns True if any are
    ''' found. Iused keeps any entries it already held.
    ''' </summary>
    Function UsedSlabsInAllDesignSections(ByRef DS() As DesignSection, ByRef Iused() As Integer) As Boolean
        ' CONVERTED FROM VASDeep macro
        Dim N As Integer
        Dim i As Integer, X As Integer
        Dim V As Boolean, Duplicates As Integer, IsUsed As Boolean
        ' fill the indices of slabs in all design sections in iused array
        ' and return true if any slab is used

        IsUsed = Nothing
        N = DS.GetUpperBound(0)
        X = DS.GetUpperBound(0)

        For i = 0 To X
            V = UsedSlabs(DS(i), Iused)
            If V = True Then IsUsed = True
        Next i
        'CONTINUE PROCESSING
        'GET RID OF DUPLICATES
        If IsUsed = True Then
            Duplicates = Mod_Math.Array_removeDuplicates(Iused)
            ' REMOVE NEGATIVE INDICES
            For i = Iused.GetUpperBound(0) To 0 Step -1
                If Iused(i) < 0 Then Array_RemoveItem(Iused, i)
            Next
        End If

        UsedSlabsInAllDesignSections = IsUsed
    End Function

    ''' <summary>
    ''' Appends the Index of every type 3 support in DS after the current end of Iused. Iused may be
    ''' Nothing. Without supports it returns False and leaves Iused unchanged.
    ''' </summary>
    Function UsedSlabs(ByRef DS As DesignSection, ByRef Iused() As Integer) As Boolean
        ' CONVERTED FROM VASDeep macro
        ' and checks what slabs are within the section
        ' INPUT
        '      DS as DesignSection   'THE design section  to chech
        '      Iused() as integer    THE ARRAY OF SLAB INDICES
        ' OUTPUT returns if there are any slab supports in the section

        ' dims locals
        Dim i As Integer
        Dim Find As Boolean
        Dim LU As Integer
        Dim Nsupports As Integer, j As Integer

        'find the maximum index value in the Iused
        ' even if it is used as a function
        If Iused Is Nothing Then LU = -1 Else LU = Iused.GetUpperBound(0)

        If DS.Supports.Count() = 0 Then Exit Function

        Nsupports = DS.Supports.Count() - 1

        For i = 0 To Nsupports
            If DS.Supports(i).Type = 3 Then
                LU = LU + 1
                ReDim Preserve Iused(LU)
                Iused(LU) = DS.Supports(i).Index
                Find = True
            End If
        Next

        UsedSlabs = Find
    End Function

    ''' <summary>
    ''' Shear reinforcement per unit length around the section.
    ''' </summary>
    Function Slab_ShearAreaVolume(ByRef S As ConcreteSection, ByRef IsCircular As Boolean) As Double
        ' breadth of the section passandf per unit lenght of piece L
        ' in vba this was :        W = 2 * S.Rv.Ast * (S.H + S.Tw - (S.RStoP(0).C - S.RSbot(0).C))

        If IsCircular = False Then
            ' For example, with Rv.Ast 0.2, H 24, Tw 12 and both covers 2, the result is 2 * 0.2 *
            ' 36 = 14.4.
            Slab_ShearAreaVolume = 2 * S.Rv.Ast * (S.H + S.Tw - (S.RStop(0).C - S.RSbot(0).C))
        Else
            ' For example, with H 24, top cover 3 and Rv.Ast 0.2, the result is pi * 21 * 0.2,
            ' about 13.19.
            Slab_ShearAreaVolume = Math.PI * (S.H - S.RStop(0).C) * S.Rv.Ast  ' because only top bot are added
        End If

    End Function

End Module
End Namespace
