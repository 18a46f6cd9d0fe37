' Adds two operations to Building and defines Floor. Building gains a footprint-in-box test and a
' routine that rebuilds every footing's piles from one template pile. Floor is a slab polygon
' whose loads, beam, wall and support flags and active state are kept per construction stage in
' parallel arrays. Redim_ForStages sizes those arrays, and Copy, CopyStage, the
' ToString/String_ToBuildingFLoor text pair, ModifyUnits and both drawing routines index them by
' the same side and stage bounds. Option Strict Off lets the parser assign substrings straight to
' numeric and Boolean fields by implicit conversion.
Option Strict Off
Imports Newtonsoft
Imports Newtonsoft.Json
Imports DEEPEX2014.Mod_Concrete
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODmath
Imports DEEPEX2014.MODgraphs
Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building


        ''' <summary>
        ''' Checks the perimeter nodes taken at GradeEL and returns False at the first node outside
        ''' the box. The bounds are inclusive: with xMIN=0 and xMAX=10, a node at X=10 passes and
        ''' one at X=10.01 fails. An empty node list returns True.
        ''' </summary>
        Public Function IsWithinBoxLimits(ByRef xMIN As Double, ByRef xMAX As Double, ByRef yMIN As Double, ByRef Ymax As Double) As Boolean
            Dim bb As List(Of MOD_RC_Slab.Node3D) = GeneratePerimeterNodes3D(False, True, GradeEL)
            For Each B As MOD_RC_Slab.Node3D In bb
                If (B.X < xMIN) Then Return False
                If (B.X > xMAX) Then Return False
                If (B.Y > Ymax) Then Return False
                If (B.Y < yMIN) Then Return False
            Next
            Return True
        End Function


        ''' <summary>
        ''' Builds one template pile and then regenerates the piles of every footing in Foot from
        ''' it, so all footings share the same section, length and stage flags.
        ''' </summary>
        Sub SetPilesForFootings()
            Dim MyPILE As New FootingPile
            ' Because isHelical is set False just above, the Else branch is the one that runs.
            MyPILE.MyPile.MyPile.isHelical = False
            If (MyPILE.MyPile.MyPile.isHelical = True) Then
                MyPILE.MyPile.MyPile.Index = PileSectionIndex
                MyPILE.MyPile.MyPile.isHelical = True
            Else
                MyPILE.MyPile.MyPile.Index = PileSectionIndex
                MyPILE.MyPile.MyPile.Li.Clear()
                ' The pile gets a single Frozen section over its full length. Lfree plus Lfix
                ' always adds up to PileLength, e.g. PileLength 10 gives Lfree 0.5 and Lfix 9.5.
                MyPILE.MyPile.MyPile.Li.Add(New Lsection(Lsection.SectionTYPE.Frozen, 0))

                MyPILE.MyPile.MyPile.Li(0).LF = PileLength
                MyPILE.MyPile.MyPile.Li(0).NonHelicalIndex = PileSectionIndex
                MyPILE.MyPile.MyPile.Lfree = 0.5
                MyPILE.MyPile.MyPile.Lfix = PileLength - 0.5
            End If

            MyPILE.MyPile.MyPile.Angle = 90

            ' Stage arrays are sized to the Building's IsActive bound before the flags are copied,
            ' so the template has one active flag per building stage.
            MyPILE.MyPile.MyPile.Redim_InputDataNstages(IsActive.GetUpperBound(0), False)
            Array_Copy(IsActive, MyPILE.MyPile.MyPile.IsActive, 0)


            For Each F As Footing In Foot
                ' Existing piles are cleared first, so repeated calls do not pile up duplicates.
                F.Piles.Clear()
                F.QuickGenPiles(MyPILE.MyPile.MyPile, Project3D, nxPILES, nyPILES)
                ' Only the single-pile case sets PilesAreFixed; for other counts the flag keeps
                ' whatever value it already had.
                If (nxPILES = 1 And nyPILES = 1) Then F.PilesAreFixed = True
                ' Positions are reset after generation, so they reflect the newly created piles.
                F.ResetPileXYZ(Project3D)
            Next


        End Sub

    End Class


    Partial Public Class Floor


        Public name As String
        Public Level_N As Integer   'reference to level in a list
        Public n As Integer  'floor number in that level starting from 1...n

        Public X() As Double    'perimiter coordinates
        Public Y() As Double
        Public Z As Double  'elevation
        Public T As Double  'Thickness of Floor
        ''' <summary>
        ''' Indexed (side, stage), as sized by Redim_ForStages; HasWall follows the same layout.
        ''' </summary>
        Public HasBeam(,) As Boolean    'each side could be a beam and/or wall
        Public HasWall(,) As Boolean

        Public BeamIndex() As Integer 'indecx to Floor Beam section in Beam list of Beam sections
        Public WallIndex() As Integer 'indecx to wall Section  in Pile List of Pile sections

        ''' <summary>
        ''' IsSupportedOnWall and IsSupportedOnCol are (side, stage). Sup_WallIndex is not resized
        ''' by Redim_ForStages, so it may be Nothing or smaller than the others.
        ''' </summary>
        Public IsSupportedOnWall(,) As Boolean
        Public Sup_WallIndex(,) As Integer

        Public IsSupportedOnCol(,) As Boolean
        ''' <summary>
        ''' One entry per side, like BeamIndex, WallIndex, IsSupportedOnFooting, X and Y.
        ''' </summary>
        Public Sup_ColIndexI() As Integer
        Public Sup_ColIndexJ() As Integer
        Public Sup_ColIndexK() As Integer
        Public IsSupportedOnFooting() As Boolean  'true if any of the beams supports on footing

        Public LL() As Double   'Live Load, default Live    [k/ft2]
        Public DL() As Double   'Dead load, such as power or storage, default Dead  [k/ft2]
        Public W() As Double    'Wind Load,  default Wind   [k/ft]

        Public WLL() As Double  'Linear Dist LL
        Public WDL() As Double  'Linear Dist DL

        Public Type As Integer  '0=floor, 1=roof

        ''' <summary>
        ''' Its upper bound is the stage count used by Copy, ToString and ModifyUnits; a bound of 2
        ''' means stages 0 to 2.
        ''' </summary>
        Public IsActive() As Boolean
        ''' <summary>
        ''' Neither constructor allocates arrays; they stay Nothing until Redim_ForStages is called.
        ''' </summary>
        Sub New(nST As Object)

        End Sub
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies this floor into F2, so F2 receives the values.
        ''' </summary>
        Public Sub Copy(ByRef F2 As Floor)
            Dim F1 As Floor = Me
            Copy(F1, F2)
        End Sub

        ''' <summary>
        ''' Sizes F2 from F1's stage and side bounds, then overwrites every slot in range. Stale
        ''' values in F2 beyond those bounds are dropped by the resize, and values inside are
        ''' replaced.
        ''' </summary>
        Public Sub Copy(ByRef F1 As Floor, ByRef F2 As Floor)

            Dim nST As Integer = F1.IsActive.GetUpperBound(0)
            Dim nSIDES As Integer = F1.X.GetUpperBound(0)

            F2.Redim_ForStages(nST, nSIDES)

            F2.Level_N = F1.Level_N
            F2.n = F1.n
            F2.name = F1.name
            F2.T = F1.T
            F2.Type = F1.Type
            F2.Z = F1.Z

            For I = 0 To nST
                F2.DL(I) = F1.DL(I)
                F2.IsActive(I) = F1.IsActive(I)
                F2.LL(I) = F1.LL(I)
                F2.W(I) = F1.W(I)
                F2.WDL(I) = F1.WDL(I)
                F2.WLL(I) = F1.WLL(I)

                For J = 0 To nSIDES
                    F2.HasBeam(J, I) = F1.HasBeam(J, I)
                    F2.HasWall(J, I) = F1.HasWall(J, I)
                    F2.IsSupportedOnCol(J, I) = F1.IsSupportedOnCol(J, I)
                    F2.IsSupportedOnWall(J, I) = F1.IsSupportedOnWall(J, I)
                    ' Any failure reading or writing Sup_WallIndex is swallowed and only that
                    ' element is skipped, since this array is not sized by Redim_ForStages.
                    Try
                        F2.Sup_WallIndex(J, I) = F1.Sup_WallIndex(J, I)
                    Catch ex As Exception

                    End Try
                Next
            Next

            For J = 0 To nSIDES
                F2.BeamIndex(J) = F1.BeamIndex(J)
                F2.IsSupportedOnFooting(J) = F1.IsSupportedOnFooting(J)
                F2.Sup_ColIndexI(J) = F1.Sup_ColIndexI(J)
                F2.Sup_ColIndexJ(J) = F1.Sup_ColIndexJ(J)
                F2.Sup_ColIndexK(J) = F1.Sup_ColIndexK(J)
                F2.WallIndex(J) = F1.WallIndex(J)
                F2.X(J) = F1.X(J)
                F2.Y(J) = F1.Y(J)
            Next

        End Sub

        ''' <summary>
        ''' Overwrites stage N2 with stage N1's loads, active flag and per-side beam, wall and
        ''' column flags. The side count comes from HasBeam's first dimension.
        ''' </summary>
        Public Sub CopyStage(ByRef N1 As Integer, ByRef N2 As Integer)
            Dim I As Integer
            DL(N2) = DL(N1)
            LL(N2) = LL(N1)
            Dim nSIDES As Integer = HasBeam.GetUpperBound(0)
            W(N2) = W(N1)
            WDL(N2) = WDL(N1)
            WLL(N2) = WLL(N1)
            IsActive(N2) = IsActive(N1)
            For I = 0 To nSIDES
                HasBeam(I, N2) = HasBeam(I, N1)
                HasWall(I, N2) = HasWall(I, N1)
                IsSupportedOnCol(I, N2) = IsSupportedOnCol(I, N1)
            Next
        End Sub


        ''' <summary>
        ''' Arguments are upper bounds, not counts. ReDim Preserve on a two-dimensional array may
        ''' change only the last dimension. Stage is last here, so stages can grow, but changing
        ''' nSIDES on already allocated 2D arrays raises an exception.
        ''' </summary>
        Public Sub Redim_ForStages(ByRef nST As Integer, ByRef nSIDES As Integer)
            ReDim Preserve Me.IsActive(nST)
            ReDim Preserve Me.DL(nST)

            ReDim Preserve Me.HasBeam(nSIDES, nST)
            ReDim Preserve Me.HasWall(nSIDES, nST)

            ReDim Preserve Me.BeamIndex(nSIDES)
            ReDim Preserve Me.WallIndex(nSIDES)


            ReDim Preserve Me.Sup_ColIndexI(nSIDES)
            ReDim Preserve Me.Sup_ColIndexJ(nSIDES)
            ReDim Preserve Me.Sup_ColIndexK(nSIDES)

            ReDim Preserve Me.IsSupportedOnCol(nSIDES, nST)
            ReDim Preserve Me.IsSupportedOnWall(nSIDES, nST)

            ReDim Preserve Me.IsSupportedOnFooting(nSIDES)

            ReDim Preserve Me.LL(nST)
            ReDim Preserve Me.W(nST)
            ReDim Preserve Me.WLL(nST)
            ReDim Preserve Me.WDL(nST)
            ReDim Preserve Me.X(nSIDES)
            ReDim Preserve Me.Y(nSIDES)

        End Sub


        ''' <summary>
        ''' Appends the floor to e, ending each field with DIVS and each line with vbCrLf. The lines
        ''' are: the name; Level_N, n, T, Type, Z; the stage and side bounds; one line per stage;
        ''' one line per side; then one line per side-and-stage pair. Here nsides holds the stage
        ''' bound and ncols the side bound.
        ''' </summary>
        Sub ToString(ByRef e As String, ByRef DIVS As String)
            Dim ncols As Integer
            Dim nsides As Integer
            Dim I As Integer, J As Integer
            Dim nn As String = name
            ' A blank name is written as a single space so its line is not empty; it reads back as
            ' " ".
            If (nn = "") Then nn = " "
            e = e & nn & vbCrLf

            e = e & Level_N & DIVS
            e = e & n & DIVS

            e = e & T & DIVS
            e = e & Type & DIVS
            e = e & Z & vbCrLf
            nsides = IsActive.GetUpperBound(0)
            ncols = Sup_ColIndexI.GetUpperBound(0)
            e = e & nsides & DIVS & ncols & vbCrLf
            For I = 0 To nsides
                e = e & DL(I) & DIVS
                e = e & IsActive(I) & DIVS
                e = e & LL(I) & DIVS
                e = e & W(I) & vbCrLf
            Next

            For I = 0 To ncols
                e = e & BeamIndex(I) & DIVS
                e = e & IsSupportedOnFooting(I) & DIVS
                e = e & Sup_ColIndexI(I) & DIVS
                e = e & Sup_ColIndexJ(I) & DIVS
                e = e & Sup_ColIndexK(I) & DIVS
                e = e & WallIndex(I) & DIVS
                e = e & X(I) & DIVS
                e = e & Y(I) & vbCrLf
            Next

            For J = 0 To ncols
                For I = 0 To nsides
                    e = e & HasBeam(J, I) & DIVS
                    e = e & HasWall(J, I) & DIVS
                    e = e & IsSupportedOnCol(J, I) & DIVS
                    e = e & IsSupportedOnWall(J, I) & vbCrLf
                Next
            Next
        End Sub


        ''' <summary>
        ''' Parses text written by ToString, starting at character offset n. The ByRef n is advanced
        ''' past each field and separator, so on return it points just after this floor, ready for
        ''' the next reader. A missing delimiter makes IndexOf return -1 and Substring throw.
        ''' </summary>
        Sub String_ToBuildingFLoor(ByRef e As String, ByRef n As Integer, ByRef DIVS As String)
            Dim P As Integer
            Dim VAR As String
            Dim nsides As Integer
            Dim ncols As Integer
            Dim I As Integer, J As Integer
            P = e.IndexOf(vbCrLf, n)
            VAR = (e.Substring(n, P - n))
            name = VAR
            ' Adds 2 to skip the CR LF pair.
            n = n + VAR.Length + 2

            P = e.IndexOf(DIVS, n)
            VAR = (e.Substring(n, P - n))
            Level_N = VAR
            ' Adds 1, which assumes DIVS is one character long; a longer separator would misalign
            ' every later field.
            n = n + VAR.Length + 1

            P = e.IndexOf(DIVS, n)
            VAR = (e.Substring(n, P - n))
            ' Me is needed because the offset parameter n shadows the field.
            Me.n = VAR
            n = n + VAR.Length + 1
            P = e.IndexOf(DIVS, n)

            VAR = (e.Substring(n, P - n))
            T = VAR
            n = n + VAR.Length + 1
            P = e.IndexOf(DIVS, n)

            VAR = (e.Substring(n, P - n))
            Type = VAR
            n = n + VAR.Length + 1
            P = e.IndexOf(vbCrLf, n)

            VAR = (e.Substring(n, P - n))
            Z = VAR
            n = n + VAR.Length + 2
            P = e.IndexOf(DIVS, n)
            VAR = (e.Substring(n, P - n))

            nsides = VAR
            n = n + VAR.Length + 1
            P = e.IndexOf(vbCrLf, n)

            VAR = (e.Substring(n, P - n))
            ncols = VAR
            n = n + VAR.Length + 2

            ' The stage bound goes in as nST and the side bound as nSIDES, the same order ToString
            ' uses.
            Redim_ForStages(nsides, ncols)

            For I = 0 To nsides
                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                DL(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                IsActive(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                LL(I) = VAR
                n = n + VAR.Length + 1
                P = e.IndexOf(vbCrLf, n)

                VAR = (e.Substring(n, P - n))
                W(I) = VAR
                n = n + VAR.Length + 2
            Next

            For I = 0 To ncols


                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                BeamIndex(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                Me.IsSupportedOnFooting(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                Sup_ColIndexI(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                Sup_ColIndexJ(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                Sup_ColIndexK(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                WallIndex(I) = VAR
                n = n + VAR.Length + 1

                P = e.IndexOf(DIVS, n)
                VAR = (e.Substring(n, P - n))
                X(I) = VAR
                n = n + VAR.Length + 1
                P = e.IndexOf(vbCrLf, n)

                VAR = (e.Substring(n, P - n))
                Y(I) = VAR
                n = n + VAR.Length + 2

            Next

            ' Sides are the outer loop and stages the inner loop, matching ToString, so HasBeam(I,
            ' J) is (side, stage).
            For I = 0 To ncols
                For J = 0 To nsides
                    P = e.IndexOf(DIVS, n)
                    VAR = (e.Substring(n, P - n))
                    HasBeam(I, J) = VAR
                    n = n + VAR.Length + 1

                    P = e.IndexOf(DIVS, n)
                    VAR = (e.Substring(n, P - n))
                    HasWall(I, J) = VAR
                    n = n + VAR.Length + 1

                    P = e.IndexOf(DIVS, n)
                    VAR = (e.Substring(n, P - n))
                    IsSupportedOnCol(I, J) = VAR
                    n = n + VAR.Length + 1


                    P = e.IndexOf(vbCrLf, n)

                    VAR = (e.Substring(n, P - n))
                    IsSupportedOnWall(I, J) = VAR
                    n = n + VAR.Length + 2
                Next
            Next




        End Sub


        ''' <summary>
        ''' Scales area loads DL and LL by U.S, line loads W, WDL and WLL by U.F, and thickness,
        ''' coordinates and elevation by U.L. Rounding comes after all scaling. For example, X=10
        ''' with U.L=0.3048 gives 3.048, which becomes 3.05 with rL=2. Math.Round sends exact
        ''' midpoints to the even digit.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Dim nSIDES As Integer
            Dim nns As Integer
            Dim I As Integer
            nns = IsActive.GetUpperBound(0)

            For I = 0 To nns

                DL(I) *= U.S
                LL(I) *= U.S

                W(I) *= U.F
                WDL(I) *= U.F
                WLL(I) *= U.F
            Next

            T *= U.L

            nSIDES = X.GetUpperBound(0)

            For I = 0 To nSIDES
                X(I) *= U.L
                Y(I) *= U.L
            Next

            Z *= U.L


            If (DoRound = True) Then
                For I = 0 To nns
                    DL(I) = Math.Round(DL(I), U.rS)
                    LL(I) = Math.Round(LL(I), U.rS)
                    W(I) = Math.Round(W(I), U.rF)
                    WDL(I) = Math.Round(WDL(I), U.rF)
                    WLL(I) = Math.Round(WLL(I), U.rF)
                Next

                T = Math.Round(T, U.rL)


                For I = 0 To nSIDES
                    X(I) = Math.Round(X(I), U.rL)
                    Y(I) = Math.Round(Y(I), U.rL)
                Next

                Z = Math.Round(Z, U.rL)
            End If

        End Sub


        Public Sub Draw_Floor2D(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean)
            ' Draws nothing when the floor is inactive at stage MyN, or, if limits are requested,
            ' when Z is outside the graph's vertical range.
            If (IsActive(MyN) = False) Then Exit Sub
            If (DrawWithinLimits = True) Then
                If (Me.Z > MyG.Ymax Or Me.Z < MyG.Ymin) Then Exit Sub
            End If


            Dim Pen As System.Drawing.Pen
            Pen = New System.Drawing.Pen(System.Drawing.Color.Black)
            Pen.Width = 1 ' thickness
            Dim fONT As System.Drawing.Font

            fONT = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)

            Dim myBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)

            Dim xs, ys, W, H As Integer

            ' The section starts at the smaller of X(0) and X(1) and is |X(1) - X(0)| wide; no
            ' other perimeter point is used.
            xs = CInt(Xo + (System.Math.Min(X(0), X(1)) - MyG.Xmin) * SCLx)  'Pixel Unit
            ' Screen y grows downward, so MyG.Ymax - Z puts higher floors nearer Zo. For example,
            ' Ymax=30, Z=20, SCLz=5 and Zo=10 give ys=60, and the slab extends T downward from
            ' there.
            ys = CInt(Zo + (MyG.Ymax - Z) * SCLz)  'Pixel Line Zero
            W = CInt(System.Math.Abs(X(1) - X(0)) * SCLx) 'Pixel Unit
            H = CInt(Me.T * SCLz)  'pixel unit

            g.FillRectangle(myBrush, xs, ys, W, H)
            g.DrawRectangle(Pen, xs, ys, W, H)
            Pen.Dispose()
            fONT.Dispose()
            myBrush.Dispose()


        End Sub


        ''' <summary>
        ''' Draws the slab's cut by the line y = yWall after rotating the outline about (xWall,
        ''' yWall) by THETAdeg.
        ''' </summary>
        Public Sub Draw_Floor2D_RotatedAxis(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean, ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double)
            If (IsActive(MyN) = False) Then Exit Sub
            If (DrawWithinLimits = True) Then
                If (Me.Z > MyG.Ymax Or Me.Z < MyG.Ymin) Then Exit Sub
            End If
            Dim xx(), yy() As Double
            Array_Copy(Me.X, xx)
            Array_Copy(Me.Y, yy)
            ' The outline is taken as points 0 to 3 and closed by repeating point 0 at index 4.
            ' Any points past index 3 are dropped from this working copy.
            ReDim Preserve xx(4)
            ReDim Preserve yy(4)
            xx(4) = xx(0)
            yy(4) = yy(0)
            ' The copies are transformed, so the floor's own coordinates stay unchanged, and a
            ' zero angle skips the transform.
            If (THETAdeg <> 0) Then
                TransformCoordinatesXref(xx, yy, xWall, yWall, THETAdeg, False)
            End If
            Dim xmin, xmax As Double
            ' If the closed path does not meet yWall, nothing is drawn; otherwise xmin and xmax
            ' give the horizontal extent of the drawn rectangle.
            If (Inter_ClosedPath_Y(xx, yy, xmin, xmax, yWall) = False) Then Exit Sub


            Dim Pen As System.Drawing.Pen
            Pen = New System.Drawing.Pen(System.Drawing.Color.Black)
            Pen.Width = 1 ' thickness
            Dim fONT As System.Drawing.Font

            fONT = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)

            Dim myBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)

            Dim xs, ys, W, H As Integer
            xs = CInt(Xo + (System.Math.Min(xmin, xmax) - MyG.Xmin) * SCLx)  'Pixel Unit
            ys = CInt(Zo + (MyG.Ymax - Z) * SCLz)  'Pixel Line Zero
            W = CInt(System.Math.Abs(xmax - xmin) * SCLx) 'Pixel Unit
            H = CInt(Me.T * SCLz)  'pixel unit

            g.FillRectangle(myBrush, xs, ys, W, H)
            g.DrawRectangle(Pen, xs, ys, W, H)
            Pen.Dispose()
            fONT.Dispose()
            myBrush.Dispose()

        End Sub

    End Class

End Module
End Namespace
