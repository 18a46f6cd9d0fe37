Option Strict Off
Imports System.Math

Namespace DEEPEX2014
Module MOD_SlabStripGenerator
    ''' <summary>
    ''' Every member is Shared and the class declares no fields, so all state read or written lives
    ''' on the footing, its strips and segments, the design section, or the project-wide objects
    ''' reached through MOD_3D_Project.Project3D.
    ''' </summary>
    Public Class SlabStripGenerator

        ''' <summary>
        ''' Coordinates are footing-local and centred on the origin: x runs from -f.Bx/2 to f.Bx/2
        ''' and y from -f.By/2 to f.By/2. The returned list holds, in order, the x-positioned strips
        ''' (pile strips, gap fills, edge fills), then the y gap fills, then the y pile strips with
        ''' their edge fills. Strips in the x family run parallel to y, and strips in the y family
        ''' run parallel to x.
        ''' </summary>
        Public Shared Function GenerateSlabStripsRect(ByRef f As MOD_Footings.Footing, Optional ByVal PrefWidth As Double = -1) As List(Of MOD_SlabStrip.SlabStrip)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            ' The base strip width starts at f.T and can only grow. With the default PrefWidth of
            ' -1 it stays f.T; a PrefWidth of 0.8 against an f.T of 0.6 makes it 0.8.
            Dim MyWidth As Double = f.T
            If PrefWidth > MyWidth Then MyWidth = PrefWidth
            Dim xmin As Double, xMax As Double, ymin As Double, yMax As Double

            ' Without piles there is nothing to centre strips on, so both directions are simply
            ' divided into equal strips across the whole footing and the method returns early.
            If f.Piles.Count = 0 Then
                ' The local names are reused crosswise here: ymin receives +By/2 and yMax receives
                ' -By/2, so every x strip starts (N1) at the top edge and ends (N2) at the bottom
                ' edge.
                xmin = -f.Bx / 2 : xMax = f.Bx / 2 : ymin = f.By / 2 : yMax = -f.By / 2
                out.AddRange(GenerateStripsAtXintervals(xmin:=xmin, xMax:=xMax, Ytop:=ymin, YBot:=yMax, MyWidth:=MyWidth))
                ymin = -f.By / 2 : yMax = f.By / 2 : xmin = -f.Bx / 2 : xMax = f.Bx / 2
                out.AddRange(GenerateStripsAtYintervals(ymin:=ymin, ymax:=yMax, xLeft:=xmin, xRight:=xMax, MyWidth:=MyWidth))
                Return out
            End If
            ' The distinct pile x positions, sorted ascending, drive the x pile strips. Sorting is
            ' what lets the loop further down assume each later pile lies to the right of the
            ' current strip.
            Dim PileXPositions As New List(Of Double) : PileXPositions = GeneratePileXposList(f)
            ' indPILEX(i) and indPILEY(i) hold, for the i-th sorted position, the index in f.Piles
            ' of the first pile found at exactly that coordinate. Later code reads them with the
            ' same i as the position lists, so the two lists have to stay the same length.
            Dim indPILEX As New List(Of Integer)
            Dim indPILEY As New List(Of Integer)
            If PileXPositions.Count > 0 Then
                For i As Integer = 0 To PileXPositions.Count - 1
                    For ii As Integer = 0 To f.Piles.Count - 1
                        ' Equality is exact on Doubles. It matches because each listed position
                        ' was read from a pile's localX, but any rounding applied to the list
                        ' would break the pairing.
                        If f.Piles(ii).localX = PileXPositions(i) Then
                            indPILEX.Add(ii) : Exit For
                        End If
                    Next ii
                Next i
            End If

            Dim PileYPositions As New List(Of Double) : PileYPositions = GeneratePileYposList(f)
            If PileYPositions.Count > 0 Then
                For i As Integer = 0 To PileYPositions.Count - 1
                    For ii As Integer = 0 To f.Piles.Count - 1
                        If f.Piles(ii).localY = PileYPositions(i) Then
                            indPILEY.Add(ii) : Exit For
                        End If
                    Next ii
                Next i
            End If

            Dim Ytop As Double, Ybot As Double
            Dim indPS As Integer = -1
            ''PILE STRIPS
            Dim MyBaseWidth As Double = MyWidth
            ' The first x pile strip is centred on the leftmost pile line. Its width comes from
            ' GetPileStripWidth, and each side is clipped to the footing edge.
            If PileXPositions.Count > 0 Then
                Dim nextX As Double = PileXPositions(0)
                ' For example, a pile at x = -1.2 with a strip width of 0.6 on a footing with Bx =
                ' 2.6 gives [-1.5, -0.9]. With Bx = 2.2 the left side is clipped from -1.5 to
                ' -1.1.
                Dim LST As Double = GetPileStripWidth(f, indPILEX(0), MyBaseWidth:=MyBaseWidth)
                xmin = PileXPositions(0) - LST / 2
                xmin = Max(xmin, -f.Bx / 2)
                xMax = PileXPositions(0) + LST / 2
                xMax = Min(xMax, f.Bx / 2)
                out.Add(GenerateStripAtX(xmin, xMax, Ytop:=f.By / 2, YBot:=-f.By / 2))
                ' A pile strip records the pile it is centred on. RefPT, PileRefIndex and
                ' PileRefTag replace the zero reference point set by GenerateStripAtX, so that
                ' later code can relate the strip to that pile.
                indPS = out.Count - 1
                out(indPS).UsePileRef = True
                out(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = f.Piles(indPILEX(0)).localX,
                                        .Y = f.Piles(indPILEX(0)).localY}
                out(indPS).PileRefIndex = indPILEX(0)
                out(indPS).PileRefTag = f.Piles(indPILEX(0)).GetPileName()
                For i As Integer = 1 To PileXPositions.Count - 1
                    ' A pile line that falls inside the current strip gets no strip of its own.
                    ' For example, with piles at x = -1.0 and -0.8 and a width of 0.6, the first
                    ' strip ends at -0.7, so -0.8 is covered and skipped; a pile at 1.0 starts a
                    ' new strip.
                    If PileXPositions(i) > xMax Then
                        LST = GetPileStripWidth(f, indPILEX(i), MyBaseWidth:=MyBaseWidth)
                        ' The new strip's start is pulled right to the previous strip's end, so
                        ' neighbouring pile strips never overlap. Two piles 0.4 apart with
                        ' 0.6-wide strips give [p1-0.3, p1+0.3] and then [p1+0.3, p2+0.3].
                        xmin = Max(xMax, PileXPositions(i) - LST / 2)
                        xMax = PileXPositions(i) + LST / 2
                        xMax = Min(xMax, f.Bx / 2)
                        ' After both clips the strip can have zero or negative width, for example
                        ' when a pile sits on the footing edge right next to the previous strip.
                        ' Such a strip is not created.
                        If xMax > xmin Then
                            out.Add(GenerateStripAtX(xmin, xMax, Ytop:=f.By / 2, YBot:=-f.By / 2))
                            indPS = out.Count - 1
                            out(indPS).UsePileRef = True
                            out(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = f.Piles(indPILEX(i)).localX,
                                        .Y = f.Piles(indPILEX(i)).localY}
                            out(indPS).PileRefIndex = indPILEX(i)
                            out(indPS).PileRefTag = f.Piles(indPILEX(i)).GetPileName()
                        End If
                    End If
                Next
                ' At this point out contains only the pile strips just built, so flagging
                ' everything in it flags exactly those strips.
                For Each s In out
                    s.IsPileStrip = True
                Next
            End If

            xmin = -f.Bx / 2
            ' Two thresholds control filling. A gap between pile strips is filled only when it
            ' exceeds a quarter of the base width. An edge gap is filled only when it exceeds
            ' preferredInterval, which is 0.25, or 0.1 when the project unit system is above
            ' English.
            Dim spacing As Double = MyBaseWidth / 4
            Dim preferredInterval As Double = 0.25
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > MODprojectInfo.eUnitSystem.English Then preferredInterval = 0.25 * 0.4
            If out.Count > 1 Then
                ' VB evaluates the For upper bound once, so the strips appended by AddRange inside
                ' the loop are not visited. Because pile strips were added first and sorted by x,
                ' out(i) and out(i+1) here are always neighbouring pile strips.
                For i As Integer = 0 To out.Count - 2
                    ' N1.X is the strip centre line, so centre ± Width/2 gives the strip's edges.
                    xmin = out(i).N1.X + out(i).Width / 2
                    xMax = out(i + 1).N1.X - out(i + 1).Width / 2
                    ' For example, with a base width of 0.8 the spacing threshold is 0.2: a gap
                    ' from 0.3 to 0.7 (0.4 wide) is filled, while a 0.15 gap is left uncovered.
                    If xMax - xmin > spacing Then
                        out.AddRange(GenerateStripsAtXintervals(xmin, xMax, Ytop:=f.By / 2, YBot:=-f.By / 2, MyWidth:=MyBaseWidth))
                    Else

                    End If
                Next
            End If
            If out.Count > 0 Then
                ' The left edge fill runs from the footing edge to the left side of out(0), which
                ' is the leftmost pile strip.
                xmin = -f.Bx / 2
                xMax = out(0).N1.X - out(0).Width / 2
                ' If the footing edge already lies inside a strip, the first pile strip reaches or
                ' was clipped to the edge and there is nothing to fill.
                If XCoordinateAlreadyInStrips(out, xmin) = False Then
                    If xMax - xmin > preferredInterval Then
                        out.AddRange(GenerateStripsAtXintervals(xmin, xMax, Ytop:=f.By / 2, YBot:=-f.By / 2, MyWidth:=MyBaseWidth))
                    End If
                End If
                ' The right fill starts at the largest right edge of all strips so far, gap fills
                ' included, so it cannot overlap anything already placed.
                xmin = out(0).N1.X + out(0).Width / 2
                For i As Integer = 0 To out.Count - 1
                    xmin = Max(xmin, out(i).N1.X + out(i).Width / 2)
                Next
                xMax = f.Bx / 2
                If XCoordinateAlreadyInStrips(out, xMax) = False Then
                    If xMax - xmin > preferredInterval Then
                        out.AddRange(GenerateStripsAtXintervals(xmin, xMax, Ytop:=f.By / 2, YBot:=-f.By / 2, MyWidth:=MyBaseWidth))
                    End If
                End If
            Else

            End If

            ' The y strips are collected separately so that the edge checks below test only y
            ' strips. XCoordinateAlreadyInStrips and YCoordinateAlreadyInStrips read N1 as a
            ' centre line, which is only true for strips of their own family.
            Dim MyStripsY As New List(Of MOD_SlabStrip.SlabStrip)
            '---------------------------------------------------------------------------------


            If PileYPositions.Count > 0 Then
                ' The y pile strips follow the same steps as the x ones: clip each strip to ±By/2,
                ' skip piles that fall inside the current strip, and start each new strip no lower
                ' than the previous strip's top.
                Dim nextY As Double = PileYPositions(0)
                Dim LST1 As Double = GetPileStripWidth(f, indPILEY(0), MyBaseWidth:=MyBaseWidth)
                ymin = PileYPositions(0) - LST1 / 2
                ymin = Max(ymin, -f.By / 2)
                yMax = PileYPositions(0) + LST1 / 2
                yMax = Min(yMax, f.By / 2)
                ' GenerateStripAtY places N1 and N2 at the left and right footing edges on the
                ' strip's mid-height, so N1.Y is the centre line used in the gap and edge
                ' arithmetic below.
                MyStripsY.Add(GenerateStripAtY(ymin, yMax, xLEFT:=-f.Bx / 2, xRIGHT:=f.Bx / 2))
                indPS = MyStripsY.Count - 1
                MyStripsY(indPS).UsePileRef = True
                MyStripsY(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = f.Piles(indPILEY(0)).localX,
                                        .Y = f.Piles(indPILEY(0)).localY}
                MyStripsY(indPS).PileRefIndex = indPILEY(0)
                MyStripsY(indPS).PileRefTag = f.Piles(indPILEY(0)).GetPileName()
                For i As Integer = 1 To PileYPositions.Count - 1
                    If PileYPositions(i) > yMax Then
                        LST1 = GetPileStripWidth(f, indPILEY(i), MyBaseWidth:=MyBaseWidth)
                        ymin = Max(yMax, PileYPositions(i) - LST1 / 2)
                        yMax = PileYPositions(i) + LST1 / 2

                        yMax = Min(yMax, f.By / 2)
                        If yMax > ymin Then
                            MyStripsY.Add(GenerateStripAtY(ymin, yMax, xLEFT:=-f.Bx / 2, xRIGHT:=f.Bx / 2))
                            indPS = MyStripsY.Count - 1
                            MyStripsY(indPS).UsePileRef = True
                            MyStripsY(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = f.Piles(indPILEY(i)).localX,
                                        .Y = f.Piles(indPILEY(i)).localY}
                            MyStripsY(indPS).PileRefIndex = indPILEY(i)
                            MyStripsY(indPS).PileRefTag = f.Piles(indPILEY(i)).GetPileName()
                        End If
                    End If
                Next
                ' The pile flag is set before any fills enter MyStripsY, so the edge fills added
                ' later do not get it here.
                For Each s In MyStripsY
                    s.IsPileStrip = True
                Next
            End If

            ' The between-pile fills in y go straight into out, not into MyStripsY. The right/top
            ' edge search below therefore sees only pile strips and edge fills, which is enough
            ' because every gap fill lies below the top pile strip.
            If MyStripsY.Count > 1 Then
                For i As Integer = 0 To MyStripsY.Count - 2
                    ymin = MyStripsY(i).N1.Y + MyStripsY(i).Width / 2
                    yMax = MyStripsY(i + 1).N1.Y - MyStripsY(i + 1).Width / 2
                    If yMax - ymin > spacing Then
                        out.AddRange(GenerateStripsAtYintervals(ymin, yMax, xLEFT:=-f.Bx / 2, xRIGHT:=f.Bx / 2, MyWidth:=MyBaseWidth))
                    Else

                    End If
                Next
            End If


            ' The same edge logic as for x: the bottom gap is measured to the lowest y pile strip,
            ' and the top fill starts at the highest top edge found among the strips in MyStripsY.
            If MyStripsY.Count > 0 Then
                ymin = -f.By / 2
                yMax = MyStripsY(0).N1.Y - MyStripsY(0).Width / 2

                If YCoordinateAlreadyInStrips(MyStripsY, ymin) = False Then
                    If yMax - ymin > preferredInterval Then
                        MyStripsY.AddRange(GenerateStripsAtYintervals(ymin, yMax, xLEFT:=-f.Bx / 2, xRIGHT:=f.Bx / 2, MyWidth:=MyBaseWidth))
                    End If
                End If
                ymin = MyStripsY(0).N1.Y + MyStripsY(0).Width / 2
                For i As Integer = 0 To MyStripsY.Count - 1
                    ymin = Max(ymin, MyStripsY(i).N1.Y + MyStripsY(i).Width / 2)
                Next
                yMax = f.By / 2
                If YCoordinateAlreadyInStrips(MyStripsY, yMax) = False Then
                    If yMax - ymin > preferredInterval Then
                        MyStripsY.AddRange(GenerateStripsAtYintervals(ymin, yMax, xLEFT:=-f.Bx / 2, xRIGHT:=f.Bx / 2, MyWidth:=MyBaseWidth))
                    End If
                End If
            Else

            End If

            ' Appending the y list last is what places the y pile strips and y edge fills after
            ' every x strip in the result.
            out.AddRange(MyStripsY)

            Return out
        End Function

        ''' <summary>
        ''' Selects the width of a pile strip from the footing's PileCapStripMode. Two of the modes
        ''' round the diameter-based width to three decimals. For a strategy that matches none of
        ''' the cases, the MyBaseWidth passed in is returned unchanged. iPILE indexes F.Piles, so it
        ''' must come from indPILEX or indPILEY.
        ''' </summary>
        Public Shared Function GetPileStripWidth(ByRef F As MOD_Footings.Footing, ByRef iPILE As Integer, ByVal MyBaseWidth As Double) As Double
            Dim LST1 As Double = MyBaseWidth

            Select Case F.PreferredReinforcements.PileCapStripMode
                ' Example: with f.T = 0.6 and a returned diameter of 0.254, the first strategy
                ' gives Round(0.854, 3) = 0.854, and the second gives 0.254.
                Case MOD_Footings.PileCapReinforcementStrategy.UseHelicalAnchorDiameterOutsideFromWall
                    Dim L As Double = F.Piles(iPILE).MyPile.MyPile.GetDiameterBasic(0, MOD_3D_Project.Project3D.GeneralInfo, MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.NonHelicalSections)
                    LST1 = Math.Round(F.T + L, 3)
                Case MOD_Footings.PileCapReinforcementStrategy.UseHelicalAnchorDiameter
                    Dim L As Double = F.Piles(iPILE).MyPile.MyPile.GetDiameterBasic(0, MOD_3D_Project.Project3D.GeneralInfo)
                    LST1 = Math.Round(L, 3)
                Case MOD_Footings.PileCapReinforcementStrategy.UseFootingThickness
                    LST1 = F.T
                Case MOD_Footings.PileCapReinforcementStrategy.UseUserDefinedDistance
                    LST1 = F.PreferredReinforcements.PileCapWidthUser
            End Select
            GetPileStripWidth = LST1
        End Function

        ''' <summary>
        ''' Builds a single-segment strip running parallel to y, centred between xmin and xMax, and
        ''' as wide as that span. For example, xmin = -1 and xMax = -0.4 give N1 = (-0.7, Ytop), N2
        ''' = (-0.7, YBot) and Width = 0.6. The direction angle of PI/2 marks it as a y-running
        ''' strip. The ByRef parameters are only read.
        ''' </summary>
        Public Shared Function GenerateStripAtX(ByRef xmin As Double, ByRef xMax As Double, ByRef Ytop As Double, ByRef YBot As Double) As MOD_SlabStrip.SlabStrip
            Dim o As New MOD_SlabStrip.SlabStrip
            ' The reference point starts at the origin. Pile strips overwrite it afterwards with
            ' the pile position.
            o.RefPT.X = 0 : o.RefPT.Y = 0 : o.RefPT.Z = 0
            o.LocalRefDirectionRad = PI / 2
            o.N1.Y = Ytop : o.N1.X = (xmin + xMax) / 2
            o.N2.Y = YBot : o.N2.X = o.N1.X
            o.Width = xMax - xmin
            Dim T As New MOD_SlabStrip.SlabStripSegment(o.N1, o.N2, o.Width)
            o.Strips.Add(T)

            Return o
        End Function

        ''' <summary>
        ''' Divides [xmin, xMax] into n equal strips, with n as close as possible to span/MyWidth.
        ''' The implicit Double-to-Integer conversion rounds to nearest, with halves going to even.
        ''' For example, a span of 2.0 with MyWidth 0.6 gives 3.33 → 3 strips of 0.667, and a span
        ''' of 1.0 gives 1.67 → 2 strips of 0.5.
        ''' </summary>
        Public Shared Function GenerateStripsAtXintervals(ByRef xmin As Double, ByRef xMax As Double, ByRef Ytop As Double, ByRef YBot As Double, ByRef MyWidth As Double) As List(Of MOD_SlabStrip.SlabStrip)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            Dim n As Integer = (xMax - xmin) / MyWidth
            ' A span narrower than half of MyWidth rounds to zero strips. Raising n to 1 turns
            ' that into one strip covering the whole span, for example a single 0.2-wide strip. A
            ' MyWidth of 0 makes the quotient infinite, and the Integer conversion then throws an
            ' OverflowException.
            n = Max(n, 1)
            Dim w = (xMax - xmin) / n
            Dim xmn As Double = xmin, xmx As Double
            For i = 1 To n
                xmn = xmin + (i - 1) * w : xmx = xmin + i * w
                out.Add(GenerateStripAtX(xmn, xmx, Ytop, YBot))
            Next
            Return out
        End Function
        ''' <summary>
        ''' This has the same division rule as the x version but produces y-positioned strips. No
        ''' return type is declared, so it returns Object. Callers rely on Option Strict Off to hand
        ''' that result to AddRange.
        ''' </summary>
        Public Shared Function GenerateStripsAtYintervals(ByRef ymin As Double, ByRef ymax As Double, ByRef xLeft As Double, ByRef xRight As Double, ByRef MyWidth As Double)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            Dim n As Integer = (ymax - ymin) / MyWidth
            n = Max(n, 1)
            Dim w = (ymax - ymin) / n
            Dim ymn As Double, ymx As Double
            For i = 1 To n
                ymn = ymin + (i - 1) * w : ymx = ymin + i * w
                Dim o As MOD_SlabStrip.SlabStrip = GenerateStripAtY(ymn, ymx, xLeft, xRight)
                out.Add(o)
            Next
            Return out
        End Function

        ''' <summary>
        ''' Builds a single-segment strip running parallel to x at the mid-height of [Ymin, Ymax],
        ''' from xLEFT to xRIGHT, as wide as the y span, with direction 0. For example, Ymin = 0.2
        ''' and Ymax = 0.8 give a centre y of 0.5 and Width = 0.6.
        ''' </summary>
        Public Shared Function GenerateStripAtY(ByRef Ymin As Double, ByRef Ymax As Double, ByRef xLEFT As Double, ByRef xRIGHT As Double) As MOD_SlabStrip.SlabStrip
            Dim o As New MOD_SlabStrip.SlabStrip
            o.RefPT.X = 0 : o.RefPT.Y = 0 : o.RefPT.Z = 0
            o.LocalRefDirectionRad = 0
            o.N1.Y = (Ymin + Ymax) / 2 : o.N1.X = xLEFT
            o.N2.Y = o.N1.Y : o.N2.X = xRIGHT
            o.Width = Ymax - Ymin
            Dim T As New MOD_SlabStrip.SlabStripSegment(o.N1, o.N2, o.Width)
            o.Strips.Add(T)
            Return o
        End Function

        ''' <summary>
        ''' Collects every pile's localX, passes the list through Mod_Math.ListRemoveDuplicates, and
        ''' sorts it ascending. An empty pile list gives an empty result.
        ''' </summary>
        Public Shared Function GeneratePileXposList(ByRef F As MOD_Footings.Footing) As List(Of Double)
            GeneratePileXposList = New List(Of Double)
            For Each p In F.Piles
                GeneratePileXposList.Add(p.localX)
            Next
            Mod_Math.ListRemoveDuplicates(GeneratePileXposList)
            GeneratePileXposList.Sort()
        End Function
        Public Shared Function GeneratePileYposList(ByRef F As MOD_Footings.Footing) As List(Of Double)
            GeneratePileYposList = New List(Of Double)
            For Each p In F.Piles
                GeneratePileYposList.Add(p.localY)
            Next
            Mod_Math.ListRemoveDuplicates(GeneratePileYposList)
            GeneratePileYposList.Sort()
        End Function

        ''' <summary>
        ''' Tests whether xLocal lies within any strip's x band, edges included. The band is N1.X ±
        ''' Width/2, which only describes strips of the x family, so v should hold x strips only.
        ''' </summary>
        Public Shared Function XCoordinateAlreadyInStrips(ByRef v As List(Of MOD_SlabStrip.SlabStrip), ByRef xLocal As Double) As Boolean
            For Each s In v
                If s.N1.X - s.Width / 2 <= xLocal And xLocal <= s.N1.X + s.Width / 2 Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' The y counterpart: the band is N1.Y ± Width/2, edges included, and it is only meaningful
        ''' for strips whose N1.Y is their centre line.
        ''' </summary>
        Public Shared Function YCoordinateAlreadyInStrips(ByRef v As List(Of MOD_SlabStrip.SlabStrip), ByRef yLocal As Double) As Boolean
            For Each s In v
                If s.N1.Y - s.Width / 2 <= yLocal And yLocal <= s.N1.Y + s.Width / 2 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Does the same job as GenerateSlabStripsRect for a footing given by its outline points.
        ''' Bounds come from the outline's extreme coordinates instead of ±Bx/2 and ±By/2. Each
        ''' strip is cut against the outline, so it can be dropped (Nothing) or split into several
        ''' segments where the outline is concave.
        ''' </summary>
        Public Shared Function GenerateSlabAnyShape(ByRef F As MOD_Footings.Footing, Optional ByVal PrefWidth As Double = -1) As List(Of MOD_SlabStrip.SlabStrip)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            Dim MyWidth As Double = F.T

            Dim xmn As Double, xmx As Double, ymx As Double, ymn As Double
            Dim xP() As Double, yP() As Double
            ' xP and yP are filled by the footing and then used both for the bounding box and for
            ' every outline intersection below.
            F.GeneratePathPTS(xP, yP, False, True)
            xmn = Mod_Math.Array_FindMin(xP)
            xmx = Mod_Math.Array_FindMax(xP)
            ymx = Mod_Math.Array_FindMax(yP)
            ymn = Mod_Math.Array_FindMin(yP)


            ' The no-pile layout divides the bounding box in both directions. Strips whose probe
            ' line misses the outline are discarded by the *WithPath helpers.
            If F.Piles.Count = 0 Then
                out.AddRange(GenerateStripsAtXintervalsWithPath(xmn, xmx, ymx, ymn, MyWidth:=MyWidth, x:=xP, y:=yP))
                out.AddRange(GenerateStripsAtYintervalsWithPath(ymn, ymx, xmn, xmx, MyWidth:=MyWidth, x:=xP, y:=yP))
                Return out
            End If
            Dim PileXPositions As New List(Of Double) : PileXPositions = GeneratePileXposList(F)
            Dim indPILEX As New List(Of Integer)
            Dim indPILEY As New List(Of Integer)
            If PileXPositions.Count > 0 Then
                For i As Integer = 0 To PileXPositions.Count - 1
                    For ii As Integer = 0 To F.Piles.Count - 1
                        If F.Piles(ii).localX = PileXPositions(i) Then
                            indPILEX.Add(ii) : Exit For
                        End If
                    Next ii
                Next i
            End If

            Dim PileYPositions As New List(Of Double) : PileYPositions = GeneratePileYposList(F)
            If PileYPositions.Count > 0 Then
                For i As Integer = 0 To PileYPositions.Count - 1
                    For ii As Integer = 0 To F.Piles.Count - 1
                        If F.Piles(ii).localY = PileYPositions(i) Then
                            indPILEY.Add(ii) : Exit For
                        End If
                    Next ii
                Next i
            End If

            Dim xmin As Double, xmax As Double
            Dim Ytop As Double, Ybot As Double
            Dim indPS As Integer = -1
            ''PILE STRIPS
            Dim MyBaseWidth As Double = F.T
            ' The pile-strip steps mirror the rectangular version, with two differences: widths
            ' are clipped to the outline's bounding box, and each strip is cut to the outline, so
            ' GenerateStripAtX_withPath may return Nothing.
            If PileXPositions.Count > 0 Then
                Dim nextX As Double = PileXPositions(0)
                Dim LST As Double = GetPileStripWidth(F, indPILEX(0), MyBaseWidth:=MyBaseWidth)
                xmin = PileXPositions(0) - LST / 2
                xmin = Max(xmin, xmn)
                xmax = PileXPositions(0) + LST / 2
                xmax = Min(xmax, xmx)
                Dim n As MOD_SlabStrip.SlabStrip = GenerateStripAtX_withPath(xmin, xmax, yMin:=ymn, yMax:=ymx, x:=xP, y:=yP)
                ' When a strip comes back Nothing it is not added, but the reference assignments
                ' below still use out.Count - 1. They therefore rely on the first pile strip
                ' having crossed the outline.
                If n IsNot Nothing Then out.Add(n)

                indPS = out.Count - 1
                out(indPS).UsePileRef = True
                out(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = F.Piles(indPILEX(0)).localX,
                                        .Y = F.Piles(indPILEX(0)).localY}
                out(indPS).PileRefIndex = indPILEX(0)
                out(indPS).PileRefTag = F.Piles(indPILEX(0)).GetPileName()
                For i As Integer = 1 To PileXPositions.Count - 1
                    If PileXPositions(i) > xmax Then
                        LST = GetPileStripWidth(F, indPILEX(i), MyBaseWidth:=MyBaseWidth)
                        xmin = Max(xmax, PileXPositions(i) - LST / 2)
                        xmax = PileXPositions(i) + LST / 2
                        xmax = Min(xmax, xmx)
                        If xmax > xmin Then
                            Dim nn As MOD_SlabStrip.SlabStrip = GenerateStripAtX_withPath(xmin, xmax, yMin:=ymn, yMax:=ymx, x:=xP, y:=yP)
                            If nn IsNot Nothing Then
                                out.Add(nn)

                                indPS = out.Count - 1
                                out(indPS).UsePileRef = True
                                out(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = F.Piles(indPILEX(i)).localX,
                                        .Y = F.Piles(indPILEX(i)).localY}
                                out(indPS).PileRefIndex = indPILEX(i)
                                out(indPS).PileRefTag = F.Piles(indPILEX(i)).GetPileName()
                            End If

                        End If
                    End If
                Next
                For Each s In out
                    s.IsPileStrip = True
                Next
            End If

            ' The gap and edge fills use the same thresholds as the rectangular version: a quarter
            ' of the base width between pile strips, and preferredInterval (0.25, or 0.1 above
            ' English units) at the edges. The edges are now xmn and xmx from the outline.
            xmin = xmn
            Dim spacing As Double = MyBaseWidth / 4
            Dim preferredInterval As Double = 0.25
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > MODprojectInfo.eUnitSystem.English Then preferredInterval = 0.25 * 0.4
            If out.Count > 1 Then
                For i As Integer = 0 To out.Count - 2
                    xmin = out(i).N1.X + out(i).Width / 2
                    xmax = out(i + 1).N1.X - out(i + 1).Width / 2
                    If xmax - xmin > spacing Then
                        out.AddRange(GenerateStripsAtXintervalsWithPath(xmin, xmax, Ymax:=ymx, Ymin:=ymn, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    Else

                    End If
                Next
            End If
            If out.Count > 0 Then
                xmin = xmn
                xmax = out(0).N1.X - out(0).Width / 2
                If XCoordinateAlreadyInStrips(out, xmin) = False Then
                    If xmax - xmin > preferredInterval Then
                        out.AddRange(GenerateStripsAtXintervalsWithPath(xmin, xmax, Ymax:=ymx, Ymin:=ymn, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    End If
                End If
                xmin = out(0).N1.X + out(0).Width / 2
                For i As Integer = 0 To out.Count - 1
                    xmin = Max(xmin, out(i).N1.X + out(i).Width / 2)
                Next
                xmax = xmx
                If XCoordinateAlreadyInStrips(out, xmax) = False Then
                    If xmax - xmin > preferredInterval Then
                        out.AddRange(GenerateStripsAtXintervalsWithPath(xmin, xmax, Ymax:=ymx, Ymin:=ymn, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    End If
                End If
            Else

            End If

            Dim MyStripsY As New List(Of MOD_SlabStrip.SlabStrip)
            '---------------------------------------------------------------------------------

            Dim ymin As Double, yMax As Double
            If PileYPositions.Count > 0 Then
                Dim nextY As Double = PileYPositions(0)
                Dim LST1 As Double = GetPileStripWidth(F, indPILEY(0), MyBaseWidth:=MyBaseWidth)
                ymin = PileYPositions(0) - LST1 / 2
                ymin = Max(ymin, ymn)
                yMax = PileYPositions(0) + LST1 / 2
                yMax = Min(yMax, ymx)

                ' The argument order is x range first, then y range, which matches
                ' GenerateStripAtY_withPath's parameter list. It differs from GenerateStripAtY,
                ' which takes the y range first.
                Dim nn As MOD_SlabStrip.SlabStrip = GenerateStripAtY_withPath(xmn, xmx, ymin, yMax, x:=xP, y:=yP)
                If nn IsNot Nothing Then MyStripsY.Add(nn)
                indPS = MyStripsY.Count - 1
                MyStripsY(indPS).UsePileRef = True
                MyStripsY(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = F.Piles(indPILEY(0)).localX,
                                        .Y = F.Piles(indPILEY(0)).localY}
                MyStripsY(indPS).PileRefIndex = indPILEY(0)
                MyStripsY(indPS).PileRefTag = F.Piles(indPILEY(0)).GetPileName()
                For i As Integer = 1 To PileYPositions.Count - 1
                    If PileYPositions(i) > yMax Then
                        LST1 = GetPileStripWidth(F, indPILEY(i), MyBaseWidth:=MyBaseWidth)
                        ymin = Max(yMax, PileYPositions(i) - LST1 / 2)
                        yMax = PileYPositions(i) + LST1 / 2

                        yMax = Min(yMax, ymx)
                        If yMax > ymin Then
                            Dim nNN As MOD_SlabStrip.SlabStrip = GenerateStripAtY_withPath(xmn, xmx, ymin, yMax, x:=xP, y:=yP)
                            If nNN IsNot Nothing Then
                                MyStripsY.Add(nNN)
                                indPS = MyStripsY.Count - 1
                                MyStripsY(indPS).UsePileRef = True
                                MyStripsY(indPS).RefPT = New MOD_RC_Slab.Node3D() With {
                                        .X = F.Piles(indPILEY(i)).localX,
                                        .Y = F.Piles(indPILEY(i)).localY}
                                MyStripsY(indPS).PileRefIndex = indPILEY(i)
                                MyStripsY(indPS).PileRefTag = F.Piles(indPILEY(i)).GetPileName()
                            End If

                        End If
                    End If
                Next
                For Each s In MyStripsY
                    s.IsPileStrip = True
                Next
            End If

            If MyStripsY.Count > 1 Then
                For i As Integer = 0 To MyStripsY.Count - 2
                    ymin = MyStripsY(i).N1.Y + MyStripsY(i).Width / 2
                    yMax = MyStripsY(i + 1).N1.Y - MyStripsY(i + 1).Width / 2
                    If yMax - ymin > spacing Then
                        ' As in the rectangular version, the between-pile y fills go directly into
                        ' out. MyStripsY keeps only pile strips and edge fills for the edge logic
                        ' that follows.
                        out.AddRange(GenerateStripsAtYintervalsWithPath(ymin, yMax, xMIN:=xmn, xMAX:=xmx, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    Else

                    End If
                Next
            End If


            If MyStripsY.Count > 0 Then
                ymin = ymn
                yMax = MyStripsY(0).N1.Y - MyStripsY(0).Width / 2

                If YCoordinateAlreadyInStrips(MyStripsY, ymin) = False Then
                    If yMax - ymin > preferredInterval Then
                        MyStripsY.AddRange(GenerateStripsAtYintervalsWithPath(ymin, yMax, xMIN:=xmn, xMAX:=xmx, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    End If
                End If
                ymin = MyStripsY(0).N1.Y + MyStripsY(0).Width / 2
                For i As Integer = 0 To MyStripsY.Count - 1
                    ymin = Max(ymin, MyStripsY(i).N1.Y + MyStripsY(i).Width / 2)
                Next
                yMax = ymx
                If YCoordinateAlreadyInStrips(MyStripsY, yMax) = False Then
                    If yMax - ymin > preferredInterval Then
                        MyStripsY.AddRange(GenerateStripsAtYintervalsWithPath(ymin, yMax, xMIN:=xmn, xMAX:=xmx, MyWidth:=MyBaseWidth, x:=xP, y:=yP))
                    End If
                End If
            Else

            End If

            out.AddRange(MyStripsY)

            Return out
        End Function

        ''' <summary>
        ''' Splits [xmin, xMax] with the same rounding and minimum-of-one rule as
        ''' GenerateStripsAtXintervals. Each piece is cut against the outline, and pieces that miss
        ''' it are dropped, so the result can hold fewer than n strips or none at all.
        ''' </summary>
        Public Shared Function GenerateStripsAtXintervalsWithPath(ByRef xmin As Double, ByRef xMax As Double, ByRef Ymax As Double, ByRef Ymin As Double, ByRef MyWidth As Double, ByRef x() As Double, ByRef y() As Double) As List(Of MOD_SlabStrip.SlabStrip)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            Dim n As Integer = (xMax - xmin) / MyWidth
            n = Max(n, 1)
            Dim w = (xMax - xmin) / n
            Dim xmn As Double = xmin, xmx As Double
            For i = 1 To n
                xmn = xmin + (i - 1) * w : xmx = xmin + i * w
                Dim k As MOD_SlabStrip.SlabStrip = GenerateStripAtX_withPath(xmn, xmx, Ymin, Ymax, x, y)
                If k IsNot Nothing Then out.Add(k)
            Next
            Return out
        End Function

        ''' <summary>
        ''' Cuts a y-running strip to the outline. A vertical probe through the strip centre,
        ''' extended 1 unit past both y bounds, is intersected with the outline. The y range is then
        ''' widened by probes along both strip edges. Consecutive pairs of centre-line crossings
        ''' become the strip's segments. Nothing is returned when the probe misses the outline,
        ''' touches it only once, or reaches no higher than yMin.
        ''' </summary>
        Public Shared Function GenerateStripAtX_withPath(ByRef xmin As Double, ByRef xMax As Double, ByRef yMin As Double, ByRef yMax As Double, ByRef x() As Double, ByRef y() As Double) As MOD_SlabStrip.SlabStrip
            Dim o As New MOD_SlabStrip.SlabStrip
            Dim xL() As Double, yL() As Double
            ' Despite its name, yc holds the x coordinate of the strip's centre line.
            Dim yc As Double = 0.5 * (xmin + xMax)
            ' The extra unit on each side makes the probe start and end outside the outline's
            ' bounding box, so every crossing inside the box is found.
            Dim yupper As Double = yMax + 1 : Dim yLower As Double = yMin - 1
            If Mod_Math.Path_Segment_Intersect_List(x, y, yc, yLower, yc, yupper, xL, yL) = False Then Return Nothing
            ' A single crossing (upper bound 0) cannot bound a segment, so such a strip is
            ' discarded.
            If yL.GetUpperBound(0) = 0 Then Return Nothing
            Dim yMaxIntersect As Double = Mod_Math.Array_FindMax(yL)
            Dim yMinIntersect As Double = Mod_Math.Array_FindMin(yL)
            If yMaxIntersect = yMin Then Return Nothing


            Dim xlx() As Double
            Dim yly() As Double
            ' The edge probes catch parts of the outline that reach higher or lower along the
            ' strip's sides than along its centre, for example a sloped edge. They can only widen
            ' the range computed from the centre line.
            If Mod_Math.Path_Segment_Intersect_List(x, y, xmin, yLower, xmin, yupper, xlx, yly) Then
                If xlx IsNot Nothing Then
                    yMinIntersect = Min(yMinIntersect, Mod_Math.Array_FindMin(yly)) : yMaxIntersect = Max(yMaxIntersect, Mod_Math.Array_FindMax(yly))
                End If
            End If
            xlx = Nothing
            yly = Nothing
            If Mod_Math.Path_Segment_Intersect_List(x, y, xMax, yLower, xMax, yupper, xlx, yly) Then
                If xlx IsNot Nothing Then
                    yMinIntersect = Min(yMinIntersect, Mod_Math.Array_FindMin(yly)) : yMaxIntersect = Max(yMaxIntersect, Mod_Math.Array_FindMax(yly))
                End If
            End If

            o.RefPT.X = 0 : o.RefPT.Y = 0 : o.RefPT.Z = 0
            o.LocalRefDirectionRad = PI / 2
            ' N1 and N2 first span the full widened range. The segment loop below then overwrites
            ' them with the ends of each segment it builds, so after the loop they hold the last
            ' pair.
            o.N1.Y = yMaxIntersect : o.N1.X = yc
            o.N2.Y = yMinIntersect : o.N2.X = o.N1.X
            o.Width = xMax - xmin


            Dim u As Integer = yL.GetUpperBound(0)
            ' yMaxIntersect is at least the largest centre crossing, so these two lines always
            ' replace the first crossing with the widened maximum and the last crossing with the
            ' widened minimum. This stretches the end segments out to the edge probes.
            yL(0) = Max(yL(0), yMaxIntersect)
            yL(u) = Min(yL(u), yMinIntersect)


            ' Crossings are paired 0–1, 2–3 and so on, each pair becoming one segment of this
            ' strip's width. An odd leftover crossing is dropped. For example, four crossings
            ' across a notched outline give two segments.
            For i As Integer = 0 To u Step 2
                If i + 1 > u Then Exit For
                Dim n1 As New MOD_RC_Slab.Node3D With {.X = yc, .Y = yL(i)}
                Dim n2 As New MOD_RC_Slab.Node3D With {.X = yc, .Y = yL(i + 1)}
                o.N1 = n1.Clone() : o.N2 = n2.Clone()
                Dim T As New MOD_SlabStrip.SlabStripSegment(o.N1, o.N2, o.Width)
                o.Strips.Add(T)
            Next
            Return o
        End Function

        ''' <summary>
        ''' Splits [ymin, ymax] like GenerateStripsAtYintervals, then cuts each piece against the
        ''' outline with GenerateStripAtY_withPath. Pieces that miss the outline are dropped.
        ''' </summary>
        Public Shared Function GenerateStripsAtYintervalsWithPath(ByRef ymin As Double, ByRef ymax As Double, ByRef xMIN As Double, ByRef xMAX As Double, ByRef MyWidth As Double, ByRef x() As Double, ByRef y() As Double) As List(Of MOD_SlabStrip.SlabStrip)
            Dim out As New List(Of MOD_SlabStrip.SlabStrip)
            Dim n As Integer = (ymax - ymin) / MyWidth
            n = Max(n, 1)
            Dim w = (ymax - ymin) / n
            Dim ymn As Double, ymx As Double
            For i = 1 To n
                ymn = ymin + (i - 1) * w : ymx = ymin + i * w
                Dim o As MOD_SlabStrip.SlabStrip = GenerateStripAtY_withPath(xMIN, xMAX, ymn, ymx, x, y)
                If o IsNot Nothing Then out.Add(o)
            Next
            Return out
        End Function

        ''' <summary>
        ''' Cuts an x-running strip to the outline: a horizontal probe at mid-height, extended 1
        ''' unit past both x bounds, gives the crossings. Probes along the strip's lower and upper
        ''' edges can widen the x range, and consecutive pairs of crossings become segments. Nothing
        ''' is returned when the probe misses, hits only once, or the widened range has zero length.
        ''' </summary>
        Public Shared Function GenerateStripAtY_withPath(ByRef xmin As Double, ByRef xMax As Double, ByRef yMin As Double, ByRef yMax As Double, ByRef x() As Double, ByRef y() As Double) As MOD_SlabStrip.SlabStrip
            Dim o As New MOD_SlabStrip.SlabStrip
            Dim xL() As Double, yL() As Double
            Dim yc As Double = 0.5 * (yMin + yMax)
            Dim xlEFT As Double = xmin - 1 : Dim xRIGHT As Double = xMax + 1
            If Mod_Math.Path_Segment_Intersect_List(x, y, xlEFT, yc, xRIGHT, yc, xL, yL) = False Then Return Nothing
            ' The check reads yL; the intersection call fills xL and yL together, so yL's length
            ' stands for the number of crossings.
            If yL.GetUpperBound(0) = 0 Then Return Nothing
            Dim xMaxIntersect As Double = Mod_Math.Array_FindMax(xL)
            Dim xMinIntersect As Double = Mod_Math.Array_FindMin(xL)

            Dim xlx() As Double
            Dim yly() As Double
            If Mod_Math.Path_Segment_Intersect_List(x, y, xlEFT, yMin, xRIGHT, yMin, xlx, yly) Then
                If xlx IsNot Nothing Then
                    xMinIntersect = Min(xMinIntersect, Mod_Math.Array_FindMin(xlx)) : xMaxIntersect = Max(xMaxIntersect, Mod_Math.Array_FindMax(xlx))
                End If
            End If
            xlx = Nothing
            yly = Nothing
            If Mod_Math.Path_Segment_Intersect_List(x, y, xlEFT, yMax, xRIGHT, yMax, xlx, yly) Then
                If xlx IsNot Nothing Then
                    xMinIntersect = Min(xMinIntersect, Mod_Math.Array_FindMin(xlx)) : xMaxIntersect = Max(xMaxIntersect, Mod_Math.Array_FindMax(xlx))
                End If
            End If
            ' A range of zero length, for example a probe that only grazes a vertex, yields no
            ' strip.
            If xMinIntersect = xMaxIntersect Then Return Nothing
            o.RefPT.X = 0 : o.RefPT.Y = 0 : o.RefPT.Z = 0
            o.LocalRefDirectionRad = 0
            ' Both N1.X and N2.X start at the minimum crossing; the segment loop below replaces N1
            ' and N2 with real end points.
            o.N1.Y = yc : o.N1.X = xMinIntersect
            o.N2.Y = yc : o.N2.X = o.N1.X
            o.Width = yMax - yMin


            Dim u As Integer = xL.GetUpperBound(0)
            ' The first crossing becomes the widened maximum and the last becomes the widened
            ' minimum, exactly as in GenerateStripAtX_withPath but along x.
            xL(0) = Max(xL(0), xMaxIntersect)
            xL(u) = Min(xL(u), xMinIntersect)


            For i As Integer = 0 To u Step 2
                If i + 1 > u Then Exit For
                Dim n1 As New MOD_RC_Slab.Node3D With {.X = xL(i), .Y = yc}
                Dim n2 As New MOD_RC_Slab.Node3D With {.X = xL(i + 1), .Y = yc}
                o.N1 = n1.Clone() : o.N2 = n2.Clone()
                Dim T As New MOD_SlabStrip.SlabStripSegment(o.N1, o.N2, o.Width)
                o.Strips.Add(T)
            Next
            Return o
        End Function

        ''' <summary>
        ''' Processes every segment of every strip on F. It fills the segment results from the
        ''' selected analysis mode, refreshes all capacities, and reduces the factored maxima into
        ''' ratios. It then stores the largest moment and shear ratios on the footing. Exceptions
        ''' are caught separately for each segment, so one failing segment does not stop the others.
        ''' </summary>
        Public Shared Sub CalculateStripsForFooting(ByRef F As MOD_Footings.Footing, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal IndxFT As Integer)
            Dim MyErrorList As New List(Of String)
            Dim RAT_STR_MCAP As Double = 0
            Dim RAT_STR_VCAP As Double = 0

            ' For MaterialType 1, the strips are removed and no ratios are touched, so the footing
            ' keeps whatever RAT_MAX_STR values it already held.
            If F.MaterialType = 1 Then
                F.SlabStrips.Clear()
                Exit Sub
            End If

            For Each MyS As MOD_SlabStrip.SlabStrip In F.SlabStrips
                ' The per-strip ratios restart from 0 so that only the current results decide
                ' them.
                MyS.RAT_STR_MCAP = 0 : MyS.RAT_STR_VCAP = 0
                For Each OS In MyS.Strips

                    Try
                        ' The two analysis modes read different result sources, the cap mesh
                        ' results or the pile group at IndxFT. If the mode is neither, the segment
                        ' keeps its previous RES.
                        If DS.DeepFNDanalysisMode = MOD_XmlResults.eStructuralProgram.GSTARXS Then
                            CalculateMomentsForStripSegment(OS, F.CapMeshResults, MyI, F)
                        ElseIf DS.DeepFNDanalysisMode = MOD_XmlResults.eStructuralProgram.FEMDEEP Then
                            CalculateMomentsForStripSegmentFE(OS, MOD_3D_Project.Project3D.systematic3d.PileGroups(IndxFT), MyI, F)
                        End If
                        ' Capacity setting must come after the moment call, because that call
                        ' clears O.RES and creates new result objects.
                        ' SetStripSegmentUltimateMomentCapacitiesForFooting then writes McapTop,
                        ' McapBot and Vcap into them. It walks every segment of F, so it also
                        ' refreshes the other segments each time.
                        SetStripSegmentUltimateMomentCapacitiesForFooting(F, DS)
                    Catch exq As Exception
                        MyErrorList.Add(exq.ToString())
                    End Try
                    Try
                        ' This runs in its own Try so that the ratio reduction is still attempted
                        ' when the moment or capacity step failed, using whatever RES the segment
                        ' holds.
                        CalculateMaxMinFactoredForSlabStripSegment(OS, DS)
                    Catch exq As Exception
                        MyErrorList.Add(exq.ToString())
                    End Try
                    ' For example, segment ratios of 0.7 and 0.9 give the strip 0.9. The
                    ' footing-wide values then keep the largest strip value across all strips.
                    MyS.RAT_STR_MCAP = Math.Max(MyS.RAT_STR_MCAP, OS.RSTR_MAX_M)
                    MyS.RAT_STR_VCAP = Math.Max(MyS.RAT_STR_VCAP, OS.RSTR_MAX_V)
                    RAT_STR_MCAP = Math.Max(RAT_STR_MCAP, MyS.RAT_STR_MCAP)
                    RAT_STR_VCAP = Math.Max(RAT_STR_VCAP, MyS.RAT_STR_VCAP)
                Next
            Next

            F.RAT_MAX_STR_MOMENT = RAT_STR_MCAP
            F.RAT_MAX_STR_SHEAR = RAT_STR_VCAP
            ' The overall structural ratio is whichever is larger of the moment and shear ratios.
            F.RAT_MAX_STR = Math.Max(F.RAT_MAX_STR_MOMENT, F.RAT_MAX_STR_SHEAR)
        End Sub

        ''' <summary>
        ''' Creates one result object per entry of R, each sampled at n points along the segment's
        ''' global end points. It integrates only the entries whose index F.IsActive marks as
        ''' active. Inactive entries keep their freshly reset arrays.
        ''' </summary>
        Public Shared Sub CalculateMomentsForStripSegment(ByRef O As MOD_SlabStrip.SlabStripSegment, ByRef R As List(Of MOD_PileCapResults.PileCapMeshResults), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef F As MOD_Footings.Footing)
            Dim L As Double = Mod_Math.Node_DistancePlan(O.N1, O.N2)
            Dim DX As Double = 0.25 * 1

            ' Sampling targets a 0.25 step along the plan length, with at least 4 points. For
            ' example, a 3.0 long segment gives n = 12, and a 0.5 long one gives 2, which is
            ' raised to 4.
            Dim n As Integer = L / DX
            n = Math.Max(n, 4)
            Dim mx As Integer = R.Count - 1
            O.RES.Clear()
            For i = 0 To mx
                Dim X1 As New MOD_SlabStrip.SlabStripResults
                X1.Reset(n)
                X1.SetCoordinates(O.N1global, O.N2global, n)
                O.RES.Add(X1)
            Next
            For i = 0 To mx
                If F.IsActive(i) Then
                    ' Here i never exceeds R.Count - 1, so ipilecheck always equals i.
                    Dim ipilecheck As Integer = Math.Min(i, R.Count - 1)
                    GetSlabStripSegmentTotalMoments(O.RES(i), O.Width, DX, R(ipilecheck))
                End If
            Next
        End Sub
        ''' <summary>
        ''' This is the same procedure as CalculateMomentsForStripSegment, but the number of result
        ''' objects follows F.IsActive's upper bound. Each active index is passed on as the stage
        ''' number for the pile group's slab lookups.
        ''' </summary>
        Public Shared Sub CalculateMomentsForStripSegmentFE(ByRef O As MOD_SlabStrip.SlabStripSegment, ByRef R As FEpilegroup3D, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef F As MOD_Footings.Footing)
            Dim L As Double = Mod_Math.Node_DistancePlan(O.N1, O.N2)
            Dim DX As Double = 0.25 * 1

            Dim n As Integer = L / DX
            n = Math.Max(n, 4)
            Dim mx As Integer = F.IsActive.GetUpperBound(0)
            O.RES.Clear()
            For i = 0 To mx
                Dim X1 As New MOD_SlabStrip.SlabStripResults
                X1.Reset(n)
                X1.SetCoordinates(O.N1global, O.N2global, n)
                O.RES.Add(X1)
            Next
            For i = 0 To mx
                If F.IsActive(i) Then
                    GetSlabStripSegmentTotalMomentsFE(O.RES(i), O.Width, DX, R, i)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Turns per-unit-width slab actions into strip totals. It offsets copies of the segment's
        ''' sample line across the strip width, evaluates moment and shear on each copy through
        ''' GetSlabStripSegmentMoment, and integrates across the width with the trapezoid rule. The
        ''' results are added into o.Mxx and o.Vxx point by point. Afterwards, Mmax/Mmin and
        ''' Vmax/Vmin are taken from the summed arrays.
        ''' </summary>
        Public Shared Sub GetSlabStripSegmentTotalMoments(ByRef o As MOD_SlabStrip.SlabStripResults, ByRef Width As Double, ByRef DX As Double, ByRef R As MOD_PileCapResults.PileCapMeshResults)
            Dim nn As Integer = o.x.GetUpperBound(0)
            Dim ang As Double = Mod_Math.FindAnglefromX(o.x(nn), o.y(nn), o.x(0), o.y(0))
            If Math.Round(ang, 0) = 0 Then
                ang = ang
            End If
            ' reaction is the line's angle plus a right angle, so the offsets run across the strip
            ' instead of along it.
            Dim reaction As Double = ang + PI / 2

            ' n offset lines per half width, at least one. For example, Width = 1.0 and DX = 0.25
            ' give n = 2. A Width below 0.25 rounds to 0 and is raised to 1.
            Dim n As Integer = 0.5 * Width / DX
            n = Math.Max(n, 1)

            ' RES receives the lines in one sweep. The first loop adds distances Width/2 down to
            ' Width/(2n) along reaction. The second loop adds the centre line (distance 0) and
            ' then distances up to Width/2 with angle -reaction. For n = 2 and Width 1.0 the
            ' distances are 0.5, 0.25, 0, 0.25, 0.5, which is five lines.
            Dim RES As New List(Of MOD_SlabStrip.SlabStripResults)
            'MUST INTEGRATE WIDTH CAUSED BY PILES----
            For i = 0 To n - 1
                Dim t As New MOD_SlabStrip.SlabStripResults
                t.Reset(nn)
                Dim n1 As New MOD_RC_Slab.Node3D()
                Dim n2 As New MOD_RC_Slab.Node3D()
                n1 = o.N1global.Clone()
                n2 = o.N2global.Clone()
                ' For i = 0 this is the full half width. For i = n - 1 it is one step of
                ' Width/(2n), so the loop stops just short of the centre line, which the second
                ' loop adds.
                Dim dist As Double = (n - i) * Width / (2 * n)
                Dim Ang1 As Double = 0, ang2 As Double = 0
                n1 = Mod_Math.OffSetNode3DRad(n1, dist, reaction, Ang1)
                n2 = Mod_Math.OffSetNode3DRad(n2, dist, reaction, ang2)
                t.SetCoordinates(n1, n2, nn)
                RES.Add(t)
            Next
            For i = 0 To n
                Dim t As New MOD_SlabStrip.SlabStripResults
                t.Reset(nn)
                Dim n1 As New MOD_RC_Slab.Node3D()
                Dim n2 As New MOD_RC_Slab.Node3D()
                n1 = o.N1global.Clone()
                n2 = o.N2global.Clone()
                Dim dist As Double = i * Width / (2 * n)
                ' The i = 0 line keeps the segment's own nodes unshifted, so the centre line
                ' appears exactly once.
                If i > 0 Then
                    Dim Ang1 As Double = -reaction, ang2 As Double = 0
                    n1 = Mod_Math.OffSetNode3DRad(n1, dist, Ang1, ang2)
                    ang2 = -reaction : Ang1 = 0
                    n2 = Mod_Math.OffSetNode3DRad(n2, dist, ang2, Ang1)
                End If

                t.SetCoordinates(n1, n2, nn)
                RES.Add(t)

            Next
            ' Each copied line is sampled at the same number of points as o, so index j means the
            ' same position along the strip on every line.
            For Each OS In RES
                GetSlabStripSegmentMoment(OS, R)
            Next
            For i = 0 To RES.Count - 2
                Dim DX1 As Double = Mod_Math.Node_DistancePlan(RES(i).N1global, RES(i + 1).N1global)
                For j = 0 To nn
                    Dim MX As Double = DX1 * (RES(i).Mxx(j) + RES(i + 1).Mxx(j)) * 0.5
                    Dim VX As Double = DX1 * (RES(i).Vxx(j) + RES(i + 1).Vxx(j)) * 0.5
                    ' The integral is added onto o's arrays, so they need to hold the values left
                    ' by the Reset in the calling routine; running this twice on the same results
                    ' would double the totals.
                    o.Mxx(j) += MX
                    o.Vxx(j) += VX
                Next
            Next
            o.Mmax = Mod_Math.Array_FindMax(o.Mxx)
            o.Mmin = Mod_Math.Array_FindMin(o.Mxx)
            o.Vmax = Mod_Math.Array_FindMax(o.Vxx)
            o.Vmin = Mod_Math.Array_FindMin(o.Vxx)

        End Sub

        ''' <summary>
        ''' The same width integration as GetSlabStripSegmentTotalMoments, with the lines evaluated
        ''' through GetSlabStripSegmentMomentFE for stage MyN of the pile group.
        ''' </summary>
        Public Shared Sub GetSlabStripSegmentTotalMomentsFE(ByRef o As MOD_SlabStrip.SlabStripResults, ByRef Width As Double, ByRef DX As Double, ByRef R As FEpilegroup3D, ByRef MyN As Integer)
            Dim nn As Integer = o.x.GetUpperBound(0)
            Dim ang As Double = Mod_Math.FindAnglefromX(o.x(nn), o.y(nn), o.x(0), o.y(0))
            If Math.Round(ang, 0) = 0 Then
                ang = ang
            End If
            Dim reaction As Double = ang + PI / 2

            Dim n As Integer = 0.5 * Width / DX
            n = Math.Max(n, 1)

            Dim RES As New List(Of MOD_SlabStrip.SlabStripResults)
            'MUST INTEGRATE WIDTH CAUSED BY PILES----
            For i = 0 To n - 1
                Dim t As New MOD_SlabStrip.SlabStripResults
                t.Reset(nn)
                Dim n1 As New MOD_RC_Slab.Node3D()
                Dim n2 As New MOD_RC_Slab.Node3D()
                n1 = o.N1global.Clone()
                n2 = o.N2global.Clone()
                Dim dist As Double = (n - i) * Width / (2 * n)
                Dim Ang1 As Double = 0, ang2 As Double = 0
                n1 = Mod_Math.OffSetNode3DRad(n1, dist, reaction, Ang1)
                n2 = Mod_Math.OffSetNode3DRad(n2, dist, reaction, ang2)
                t.SetCoordinates(n1, n2, nn)
                RES.Add(t)
            Next
            For i = 0 To n
                Dim t As New MOD_SlabStrip.SlabStripResults
                t.Reset(nn)
                Dim n1 As New MOD_RC_Slab.Node3D()
                Dim n2 As New MOD_RC_Slab.Node3D()
                n1 = o.N1global.Clone()
                n2 = o.N2global.Clone()
                Dim dist As Double = i * Width / (2 * n)
                If i > 0 Then
                    Dim Ang1 As Double = -reaction, ang2 As Double = 0
                    n1 = Mod_Math.OffSetNode3DRad(n1, dist, Ang1, ang2)
                    ang2 = -reaction : Ang1 = 0
                    n2 = Mod_Math.OffSetNode3DRad(n2, dist, ang2, Ang1)
                End If

                t.SetCoordinates(n1, n2, nn)
                RES.Add(t)

            Next
            For Each OS In RES
                GetSlabStripSegmentMomentFE(OS, R, MyN)
            Next
            For i = 0 To RES.Count - 2
                Dim DX1 As Double = Mod_Math.Node_DistancePlan(RES(i).N1global, RES(i + 1).N1global)
                For j = 0 To nn
                    Dim MX As Double = DX1 * (RES(i).Mxx(j) + RES(i + 1).Mxx(j)) * 0.5
                    Dim VX As Double = DX1 * (RES(i).Vxx(j) + RES(i + 1).Vxx(j)) * 0.5
                    o.Mxx(j) += MX
                    o.Vxx(j) += VX
                Next
            Next
            o.Mmax = Mod_Math.Array_FindMax(o.Mxx)
            o.Mmin = Mod_Math.Array_FindMin(o.Mxx)
            o.Vmax = Mod_Math.Array_FindMax(o.Vxx)
            o.Vmin = Mod_Math.Array_FindMin(o.Vxx)

        End Sub

        ''' <summary>
        ''' Projects the slab's moments and shears onto the line's direction at each sample point.
        ''' The angle is taken from the first point to the last. For example, ang = 0 gives Mxx =
        ''' -mx and Vxx = qx, and ang = PI/2 gives Mxx = my and Vxx = qy. At 45°, mx = 10 and my = 4
        ''' give about -4.24.
        ''' </summary>
        Public Shared Sub GetSlabStripSegmentMoment(ByRef o As MOD_SlabStrip.SlabStripResults, ByRef R As MOD_PileCapResults.PileCapMeshResults)
            Dim nn As Integer = o.x.GetUpperBound(0)
            Dim ang As Double = Mod_Math.FindAnglefromX(o.x(0), o.y(0), o.x(nn), o.y(nn))

            For i = 0 To nn
                Dim mx As Double, my As Double, qx As Double, qy As Double
                mx = R.getMxxslabValue(o.x(i), o.y(i))
                my = R.getMyyslabValue(o.x(i), o.y(i))
                qx = R.getqxslabValue(o.x(i), o.y(i))
                qy = R.getqyslabValue(o.x(i), o.y(i))
                'we need to change the signs in the moment for x
                ' now we calculate the moment and shear for section ang
                ' positive moment negative
                o.Mxx(i) = (-mx) * Cos(ang) + (my) * Sin(ang) ' (-mx)*cos(alpha) + (my)*sin(alpha)
                o.Vxx(i) = (qx) * Cos(ang) + (qy) * Sin(ang)
            Next

        End Sub

        ''' <summary>
        ''' The same projection as GetSlabStripSegmentMoment, with values read from the pile group's
        ''' slab for stage MyN.
        ''' </summary>
        Public Shared Sub GetSlabStripSegmentMomentFE(ByRef o As MOD_SlabStrip.SlabStripResults, ByRef R As FEpilegroup3D, ByRef MyN As Integer)
            Dim nn As Integer = o.x.GetUpperBound(0)
            Dim ang As Double = Mod_Math.FindAnglefromX(o.x(0), o.y(0), o.x(nn), o.y(nn))

            For i = 0 To nn
                Dim mx As Double, my As Double, qx As Double, qy As Double
                ' mx comes from the generic getslabValue call, while the other three values use
                ' their dedicated getters; all four are evaluated for stage MyN at the same point.
                mx = R.slab.getslabValue(3, o.x(i), o.y(i), 0, MyN, True)
                my = R.slab.getMyyslabValue(MyN, o.x(i), o.y(i))
                qx = R.slab.getqxslabValue(MyN, o.x(i), o.y(i))
                qy = R.slab.getqyslabValue(MyN, o.x(i), o.y(i))
                'we need to change the signs in the moment for x
                ' now we calculate the moment and shear for section ang
                ' positive moment negative
                o.Mxx(i) = (-mx) * Cos(ang) + (my) * Sin(ang) ' (-mx)*cos(alpha) + (my)*sin(alpha)
                o.Vxx(i) = (qx) * Cos(ang) + (qy) * Sin(ang)
            Next

        End Sub

        ''' <summary>
        ''' Reduces the segment's per-stage results to factored design values and utilisation
        ''' ratios. MmaxU, MminU and VmaxU are running extremes over the stages, with MminU never
        ''' above 0 and the others never below 0. Each ratio divides the running extreme by the
        ''' capacity stored on the current stage's results. The final values are also copied to the
        ''' *Uglobal fields, which the redesign code reads.
        ''' </summary>
        Public Shared Sub CalculateMaxMinFactoredForSlabStripSegment(ByRef o As MOD_SlabStrip.SlabStripSegment, ByRef DS As MOD_DesignSectionClass.DesignSection)
            o.MmaxU = 0 : o.MminU = 0 : o.VmaxU = 0 : o.RSTR_MAX_M = 0 : o.RSTR_MAX_V = 0
            o.MmaxUglobal = 0 : o.MminUglobal = 0 : o.VmaxUglobal = 0
            ' Stage i maps to design stage min(i, number of stages), so result lists longer than
            ' the stage list reuse the last stage's settings.
            Dim MaxIND As Integer = DS.GetNumberOfStages()
            Dim ind As Integer
            For i = 0 To o.RES.Count - 1
                ind = Math.Min(i, MaxIND)
                ' The temporary user code for stage i can override the stage factor. It is applied
                ' second, so when both flags are set the user code factor wins.
                Dim uscode As MOD_SoilCodes.General_SoilCode : MOD_SoilCodes.Reset_SoilCode(uscode)
                DS.Return_TempUserCode(i, DS.Return_UserCodeIndex(), uscode)
                Dim FS As Double = 1
                If DS.Stages(ind).UseWallFS Then FS = DS.Stages(i).FS_STR_Wall
                If uscode.S(0).UseWallFS Then FS = uscode.S(0).F_Wall
                ' For example, FS = 1.2 with Mmax = 50, Mmin = -30 and Vmin = -40 gives MmaxU =
                ' 60, MminU = -36 and VmaxU = 48 (the shear extremes are compared as absolute
                ' values).
                o.MmaxU = Math.Max(o.MmaxU, FS * o.RES(i).Mmax)
                o.MminU = Math.Min(o.MminU, FS * o.RES(i).Mmin)
                o.VmaxU = Math.Max(o.VmaxU, FS * o.RES(i).Vmax)
                o.VmaxU = Math.Max(o.VmaxU, Math.Abs(FS * o.RES(i).Vmin))
                ' A positive factored moment is rated against the top capacity, for example 60 /
                ' 100 = 0.6. A top capacity of zero or less forces the ratio to 100, so a missing
                ' capacity shows up as failure instead of a division by zero.
                If o.MmaxU > 0 Then
                    If o.RES(i).McapTop(0) > 0 Then
                        o.RSTR_MAX_M = Math.Max(o.RSTR_MAX_M, o.MmaxU / o.RES(i).McapTop(0))
                    Else
                        o.RSTR_MAX_M = 100
                    End If
                End If

                ' A negative factored moment is rated by its magnitude against the bottom
                ' capacity, with the same forced 100 when the bottom capacity is not positive.
                If o.MminU < 0 Then
                    If o.RES(i).McapBot(0) > 0 Then
                        o.RSTR_MAX_M = Math.Max(o.RSTR_MAX_M, Math.Abs(o.MminU) / o.RES(i).McapBot(0))
                    Else
                        o.RSTR_MAX_M = 100
                    End If
                End If
                ' Unlike the moment ratios, a zero or negative shear capacity leaves the shear
                ' ratio unchanged instead of forcing 100.
                If o.VmaxU = 0 Then

                Else
                    If o.RES(i).Vcap(0) > 0 Then
                        o.RSTR_MAX_V = Math.Max(o.RSTR_MAX_V, Math.Abs(o.VmaxU) / Math.Abs(o.RES(i).Vcap(0)))
                    End If
                End If
            Next
            o.MmaxUglobal = o.MmaxU
            o.MminUglobal = o.MminU
            o.VmaxUglobal = o.VmaxU
        End Sub

        ''' <summary>
        ''' Gives every segment the footing's preferred top and bottom reinforcement, with the bar
        ''' count scaled to the strip width. Existing sets are cleared first, so repeated calls do
        ''' not stack sets.
        ''' </summary>
        Public Shared Sub PassStandardReinforcements(ByRef F As MOD_Footings.Footing)
            For Each s In F.SlabStrips
                For Each j In s.Strips
                    j.RBOT.Clear() : j.RTOP.Clear()
                    Dim ang As Double = Mod_Math.FindAnglefromX(j.N1, j.N2)
                    Dim rtop As New MOD_ConcreteSections.ReinforcementSet
                    Dim rbot As New MOD_ConcreteSections.ReinforcementSet
                    ' |cos| rounds to 0 at one decimal when it is below 0.05, that is, within
                    ' about 3° of ±90°. Segments at that angle take the xx sets and all others
                    ' take the yy sets.
                    If Math.Round(Math.Abs(Math.Cos(ang)), 1) = 0 Then
                        rtop = F.PreferredReinforcements.RTOPxx.clone()
                        rbot = F.PreferredReinforcements.RBOTxx.clone()
                    Else
                        rtop = F.PreferredReinforcements.RTOPyy.clone()
                        rbot = F.PreferredReinforcements.RBOTyy.clone()
                    End If
                    ' The count is strip width times ConvLD divided by the spacing, and the steel
                    ' area is that count times one bar's area. For example, a Width × ConvLD of
                    ' 1200 with Space 200 gives N = 6 and Ast = 6 × bar area.
                    rtop.N = s.Width * MOD_3D_Project.Project3D.GeneralInfo.ConvLD / rtop.Space
                    rtop.Ast = rtop.N * rtop.R.Ast
                    rbot.N = s.Width * MOD_3D_Project.Project3D.GeneralInfo.ConvLD / rbot.Space
                    rbot.Ast = rbot.N * rbot.R.Ast
                    j.RTOP.Add(rtop)
                    j.RBOT.Add(rbot)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Models a strip segment as a rectangular beam of depth H and width Width × ConvLD (the
        ''' flange and web widths are equal). It copies the segment's materials and reinforcement
        ''' sets, with each set's bar count rebuilt from the section width and that set's spacing.
        ''' </summary>
        Public Shared Function GenerateConcreteSectionFromStripSeg(ByRef O As MOD_SlabStrip.SlabStripSegment, ByRef H As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As MOD_ConcreteSections.ConcreteSection
            Dim C As New MOD_ConcreteSections.ConcreteSection(0)
            C.H = H
            C.ConcMatIndex = O.ConcMatIndex
            C.RebarMatIndex = O.RebarMatIndex
            'below we genarate that slabstrip is actually a beam
            '----------------------------------------------------------------
            C.Bf = O.Width * MyI.ConvLD
            C.Tw = C.Bf
            C.A = C.Bf * C.H
            ' The second-moment values come from the same rectangle routine with width and depth
            ' swapped.
            C.Ixx = MOD_SteelBeams.RectIxx(C.Bf, C.H)
            C.Iyy = MOD_SteelBeams.RectIxx(C.H, C.Bf)
            C.Type = MOD_ConcreteSections.EnumConcreteSectionTypes.RECTANGULAR

            Dim n As Integer = O.RTOP.Count - 1
            If n >= 0 Then
                ReDim C.RStop(n)
                For i = 0 To n
                    C.RStop(i) = New MOD_ConcreteSections.ReinforcementSet
                    Dim j As MOD_ConcreteSections.ReinforcementSet = O.RTOP(i).clone
                    ' The count is at least 1. For example, Bf = 1000 with Space 150 gives 6.67,
                    ' and a set wider than the section still keeps one bar. The copy placed in C
                    ' is a further clone of the adjusted set.
                    j.N = Math.Max(C.Bf / j.Space, 1)
                    C.RStop(i) = j.clone()
                Next
            End If
            n = O.RBOT.Count - 1
            If n >= 0 Then
                ReDim C.RSbot(n)
                For i = 0 To n
                    C.RSbot(i) = New MOD_ConcreteSections.ReinforcementSet
                    Dim j As MOD_ConcreteSections.ReinforcementSet = O.RBOT(i).clone
                    j.N = Math.Max(C.Bf / j.Space, 1)
                    C.RSbot(i) = j.clone()
                Next
            End If

            '----------------------------------------------------------------
            Return C
        End Function

        ''' <summary>
        ''' Refreshes, for every segment of F, its materials from the footing and its top and bottom
        ''' moment capacities and shear capacity. The values are written into every element of every
        ''' result's capacity arrays, so capacities are uniform along a segment and the same for
        ''' every stage.
        ''' </summary>
        Public Shared Sub SetStripSegmentUltimateMomentCapacitiesForFooting(ByRef F As MOD_Footings.Footing, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' The section depth is f.T × ConvLD, which puts it in the same scale as the section
            ' width built from Width × ConvLD.
            Dim HCap As Double = F.T * DS.ProjectInfo.ConvLD
            For Each c In F.SlabStrips
                For Each oo In c.Strips
                    oo.ConcMatIndex = F.ConcMatIndex
                    oo.RebarMatIndex = F.RebarMatIndex
                    Dim Mtop As Double, MBot As Double, vCAPUSEDtop As Double, vCAPUSEDbot As Double
                    StripSegmentCalculateMcapTopBotUltimate(oo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), HCap, DS.ProjectInfo, Mtop, MBot, vCAPUSEDtop, vCAPUSEDbot)
                    ' The smaller of the two shear capacities is used everywhere. For example, 180
                    ' for sagging and 150 for hogging store 150.
                    Dim vCapUSED As Double = Math.Min(vCAPUSEDtop, vCAPUSEDbot)
                    For Each j In oo.RES
                        Mod_Math.ArraySetVal(j.McapBot, MBot)
                        Mod_Math.ArraySetVal(j.McapTop, Mtop)
                        Mod_Math.ArraySetVal(j.Vcap, vCapUSED)
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Derives the ultimate top and bottom moment capacities from a detailed-section envelope
        ''' and the two shear capacities from the RC solver. Both rely on the segment's current
        ''' reinforcement sets, so moment capacities change after redesign only when this runs
        ''' again.
        ''' </summary>
        Public Shared Sub StripSegmentCalculateMcapTopBotUltimate(ByRef o As MOD_SlabStrip.SlabStripSegment, ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef Hcap As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef McapTOP As Double, ByRef McapBOT As Double, ByRef vCAPtop As Double, ByRef vCAPbot As Double)
            Dim C As MOD_ConcreteSections.ConcreteSection = GenerateConcreteSectionFromStripSeg(o, Hcap, MyI)
            Dim MyR As New MOD_RCsolver_Calculations.RCsolver()
            C.Fc = MOD_3D_Project.Project3D.Concrete(C.ConcMatIndex).Fc
            C.Fy = MOD_3D_Project.Project3D.RebarSteel(C.RebarMatIndex).Fb
            C.Pass_Fcd_Fyd(CC)
            C.E = MOD_3D_Project.Project3D.Concrete(C.ConcMatIndex).E
            Dim CD As New MOD_ConcreteDetailSection.ConcreteDetailedSection()
            Dim MbotEnv As Double, MtopEnv As Double
            ' The strength factor comes from the GFRP design-code helper with both flags True. The
            ' envelope therefore uses whatever factor that call returns.
            Dim PHI As Double = MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(True, True)
            CD.SetFromConcreteSection(C, 0, True, True, False, 0, True, 0, MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MyI)
            CD.GenerateEnvelope(MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.Concrete, C, CC, PHI, MyI, False, False, 0)
            ' The envelope limits are reported as magnitudes, so callers can compare them with
            ' MmaxU and |MminU| directly.
            CD.DetermineAllowableMomentsFromEnvelope(MbotEnv, MtopEnv, 0, True)
            McapBOT = Math.Abs(MbotEnv)
            McapTOP = Math.Abs(MtopEnv)

            Dim MyThickRC As New MOD_RCsolver_Calculations.RCsolver()
            Dim MyDesignCodeIndex As Integer = CC.Index
            ' Only two code families are mapped. For any other concrete code CodeToPass keeps its
            ' Integer default of 0 before it is handed to the solver.
            Dim CodeToPass As Integer
            If CC.IsACI() Then
                CodeToPass = MOD_RCsolver_Calculations.eDesignCodeHandled.ACI_318_14
            ElseIf CC.IsEC2 Then
                CodeToPass = MOD_RCsolver_Calculations.eDesignCodeHandled.EC_2
            End If
            MyThickRC.Code_Selected = CodeToPass
            Dim RES As New MOD_XmlResults.MyXML_Result
            Dim VSx As New MOD_Loads.BeamLoad
            Dim shearFlagA As Boolean, shearValueA As Double, phiShear As Double, shearFlagB As Boolean, shearValueB As Double, shearValueC As Double
            ' The sign of the unit moment decides which face the shear capacity is computed for:
            ' +1 fills vCAPbot and -1 fills vCAPtop. phiShear is never assigned, so the flag
            ' argument passed to the solver is False in both calls.
            VSx.Mx = 1
            vCAPbot = MyThickRC.ConcreteSection_ShearCapacity(C, CC, RES, VSx, False, shearFlagA, shearValueA, Not (phiShear = 0), MyI, shearFlagB, 0, shearValueB, shearValueC)
            VSx.Mx = -1
            vCAPtop = MyThickRC.ConcreteSection_ShearCapacity(C, CC, RES, VSx, False, shearFlagA, shearValueA, Not (phiShear = 0), MyI, shearFlagB, 0, shearValueB, shearValueC)
        End Sub

        ''' <summary>
        ''' Places bars for every segment. For footing shapes beyond rectangular it then cuts each
        ''' placed bar back to the outline offset by the negated bottom cover, so bars do not run
        ''' past the outline.
        ''' </summary>
        Public Shared Sub GenerateFootingCapBars(ByRef FT As MOD_Footings.Footing, ByRef MyI As MODprojectInfo.ProjectInformation)
            For Each s In FT.SlabStrips
                For Each O In s.Strips
                    GenerateBarsSlabStrip(O, FT.z(0), FT.T, s.IsPileStrip, MyI, s)
                Next
            Next
            Dim xP() As Double, yp() As Double
            ' A rectangular footing skips trimming: GenerateBarsSlabStrip already pulls the ends
            ' in by the cover, and the strips were laid inside ±Bx/2 and ±By/2.
            If FT.Shape > Mod_Math.eSTRIPshape.Rectangular Then
                Dim xx() As Double, YY() As Double
                FT.GeneratePathPTS(xP, yp, True, True)
                Dim DX As Double = -FT.PreferredReinforcements.RBOTxx.C * MOD_3D_Project.Project3D.GeneralInfo.ConvDX
                Mod_Math.Offset_Path(xP, yp, xx, YY, DX, False)

                For Each s In FT.SlabStrips
                    For Each O In s.Strips
                        For Each r3 In O.RPLACEDbot
                            TrimRebarBar3DInteresected(xx, YY, r3)
                        Next
                        For Each r3 In O.RPLACEDtop
                            TrimRebarBar3DInteresected(xx, YY, r3)
                        Next
                    Next
                Next
            End If
        End Sub


        ''' <summary>
        ''' Lays out the placed bars of one segment from its reinforcement sets. Bars are spread
        ''' evenly across the strip width and run along the strip. Bottom bars sit at ELref plus the
        ''' cover, and top bars sit at ELref plus T minus the cover. Pile strips take their line
        ''' from the strip st and honour the AT_SHEAR_CENTER placement; all other segments take
        ''' their line from the segment itself and always shorten both ends by the cover.
        ''' </summary>
        Public Shared Sub GenerateBarsSlabStrip(ByRef O As MOD_SlabStrip.SlabStripSegment, ByRef ELref As Double, ByRef T As Double, ByRef isPileStrip As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef st As MOD_SlabStrip.SlabStrip)
            O.RPLACEDbot.Clear() : O.RPLACEDtop.Clear()
            ' ang runs along the segment and angd is at a right angle to it, so offsets by angd
            ' move a bar across the strip.
            Dim ang As Double = Mod_Math.FindAnglefromX(O.N1global, O.N2global), angd As Double = ang + Math.PI / 2

            If isPileStrip Then
                For Each L As MOD_ConcreteSections.ReinforcementSet In O.RBOT
                    ' With UseSpacing set and a positive Space, the count is raised to Width ×
                    ' ConvLD / Space but never lowered below L.N. For example, N = 4 with a Width
                    ' × ConvLD of 1200 and Space 200 gives 6.
                    Dim n As Integer = L.N
                    If L.R.D > 0 Then
                        Dim preferredspace As Double
                        If L.UseSpacing And L.Space > 0 Then
                            preferredspace = L.Space
                            n = Math.Max(n, O.Width * MyI.ConvLD / L.Space)
                        End If

                        ' At least one bar is placed for a set with a positive diameter. Sets with
                        ' D of 0 or less produce no bars at all.
                        n = Math.Max(n, 1)
                        Dim dspace As Double = O.Width / n, bottom As Double = -O.Width / 2
                        For i = 1 To n
                            ' Bars sit at the centres of n equal slots. For example, Width 1.2 and
                            ' n = 4 give offsets -0.45, -0.15, 0.15 and 0.45 from the strip axis.
                            bottom = -O.Width / 2 + dspace / 2 + dspace * (i - 1)
                            Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + L.C * MyI.ConvDX}
                            Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + L.C * MyI.ConvDX}
                            ' For a pile strip the base line is the strip's N1global to N2global,
                            ' not the segment's own nodes.
                            n1 = Mod_Math.OffSetNode3DRad(st.N1global, bottom, angd, 0)
                            n2 = Mod_Math.OffSetNode3DRad(st.N2global, bottom, angd, 0)
                            ''now we need to rotate but to give the dimensions at each direction. ( bottom and ang)
                            Dim d As Double = L.C * MyI.ConvDX
                            ' In the AT_SHEAR_CENTER placement both ends are measured from the
                            ' first offset node by the segment's L1 and L2 along the strip.
                            ' Otherwise each end is moved inward by the cover d: a 0 to 5 line
                            ' with d = 0.075 becomes 0.075 to 4.925.
                            Select Case O.PlacementType
                                Case MODeSlabPlacementType.AT_SHEAR_CENTER
                                    ' in that case ypotheto exista mia kali thesi tou kentrou"
                                    n2 = n1.Clone()
                                    n1 = Mod_Math.OffSetNode3DRad(n1, O.L1, ang, 0)
                                    n2 = Mod_Math.OffSetNode3DRad(n2, O.L2, ang, 0)
                                Case Else
                                    n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                                    n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
                            End Select
                            ' Elevation is set after the plan offsets, so the nodes returned by
                            ' OffSetNode3DRad carry the bottom-bar level.
                            n1.Z = ELref + L.C * MyI.ConvDX
                            n2.Z = ELref + L.C * MyI.ConvDX
                            ' offset and c are stored with the bar;
                            ' RepositionSlabStripPlacedRebars reads them to rebuild the bar's ends
                            ' from the segment line.
                            Dim R3 As New MOD_SlabStrip.Rebar3D() With {.R = L.R, .offset = bottom, .c = d}
                            R3.N.Add(n1.Clone()) : R3.N.Add(n2.Clone())
                            O.RPLACEDbot.Add(R3)
                        Next
                    End If
                Next

                ' Top bars use the same count, slot and end rules as the bottom bars above, placed
                ' at ELref + T minus the cover.
                For Each L As MOD_ConcreteSections.ReinforcementSet In O.RTOP
                    Dim n As Integer = L.N
                    If L.R.D > 0 Then
                        Dim preferredspace As Double
                        If L.UseSpacing And L.Space > 0 Then
                            preferredspace = L.Space
                            n = Math.Max(n, O.Width * MyI.ConvLD / L.Space)
                        End If


                        n = Math.Max(n, 1)
                        Dim dspace As Double = O.Width / n, bottom As Double = -O.Width / 2
                        For i = 1 To n
                            bottom = -O.Width / 2 + dspace / 2 + dspace * (i - 1)
                            Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - L.C * MyI.ConvDX}
                            Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - L.C * MyI.ConvDX}
                            n1 = Mod_Math.OffSetNode3DRad(st.N1global, bottom, angd, 0)
                            n2 = Mod_Math.OffSetNode3DRad(st.N2global, bottom, angd, 0)
                            Dim d As Double = L.C * MyI.ConvDX
                            Select Case O.PlacementType
                                Case MODeSlabPlacementType.AT_SHEAR_CENTER
                                    ' in that case ypotheto exista mia kali thesi tou kentrou"
                                    n2 = n1.Clone()
                                    n1 = Mod_Math.OffSetNode3DRad(n1, O.L1, ang, 0)
                                    n2 = Mod_Math.OffSetNode3DRad(n2, O.L2, ang, 0)
                                Case Else
                                    n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                                    n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
                            End Select

                            n1.Z = ELref + T - L.C * MyI.ConvDX
                            n2.Z = ELref + T - L.C * MyI.ConvDX
                            Dim R3 As New MOD_SlabStrip.Rebar3D() With {.R = L.R, .c = d}
                            R3.N.Add(n1.Clone()) : R3.N.Add(n2.Clone())
                            R3.offset = bottom
                            O.RPLACEDtop.Add(R3)
                        Next
                    End If
                Next
            Else
                ' For segments outside pile strips, the bar line is the segment's own N1global to
                ' N2global. Both ends are always pulled in by the cover, with no placement-type
                ' choice.
                For Each L As MOD_ConcreteSections.ReinforcementSet In O.RBOT
                    Dim n As Integer = L.N
                    If L.R.D > 0 Then
                        Dim preferredspace As Double
                        If L.UseSpacing And L.Space > 0 Then
                            preferredspace = L.Space
                            n = Math.Max(n, O.Width * MyI.ConvLD / L.Space)
                        End If
                        n = Math.Max(n, 1)
                        Dim dspace As Double = O.Width / n, bottom As Double = -O.Width / 2
                        For i = 1 To n
                            bottom = -O.Width / 2 + dspace / 2 + dspace * (i - 1)
                            Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + L.C * MyI.ConvDX}
                            Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + L.C * MyI.ConvDX}
                            ' Offsets across the strip use the same slot positions as in the
                            ' pile-strip branch.
                            n1 = Mod_Math.OffSetNode3DRad(O.N1global, bottom, angd, 0)
                            n2 = Mod_Math.OffSetNode3DRad(O.N2global, bottom, angd, 0)
                            Dim d As Double = L.C * MyI.ConvDX
                            n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                            n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
                            n1.Z = ELref + L.C * MyI.ConvDX
                            n2.Z = ELref + L.C * MyI.ConvDX
                            Dim R3 As New MOD_SlabStrip.Rebar3D() With {.R = L.R, .c = d, .offset = bottom}
                            R3.N.Add(n1.Clone()) : R3.N.Add(n2.Clone())
                            O.RPLACEDbot.Add(R3)
                        Next
                    End If
                Next

                ' Top bars for segments outside pile strips follow the same rules as the bottom
                ' bars above, at the top level.
                For Each L As MOD_ConcreteSections.ReinforcementSet In O.RTOP
                    Dim n As Integer = L.N
                    If L.R.D > 0 Then
                        Dim preferredspace As Double
                        If L.UseSpacing And L.Space > 0 Then
                            preferredspace = L.Space
                            n = Math.Max(n, O.Width * MyI.ConvLD / L.Space)
                        End If
                        n = Math.Max(n, 1)
                        Dim dspace As Double = O.Width / n, bottom As Double = -O.Width / 2
                        For i = 1 To n
                            bottom = -O.Width / 2 + dspace / 2 + dspace * (i - 1)
                            Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - L.C * MyI.ConvDX}
                            Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - L.C * MyI.ConvDX}
                            n1 = Mod_Math.OffSetNode3DRad(O.N1global, bottom, angd, 0)
                            n2 = Mod_Math.OffSetNode3DRad(O.N2global, bottom, angd, 0)
                            Dim d As Double = L.C * MyI.ConvDX
                            n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                            n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
                            n1.Z = ELref + T - L.C * MyI.ConvDX
                            n2.Z = ELref + T - L.C * MyI.ConvDX
                            Dim R3 As New MOD_SlabStrip.Rebar3D() With {.R = L.R, .offset = bottom, .c = d}
                            R3.N.Add(n1.Clone()) : R3.N.Add(n2.Clone())
                            O.RPLACEDtop.Add(R3)
                        Next
                    End If
                Next
            End If
        End Sub


        ''' <summary>
        ''' Calls the segment overload for every segment of every strip, using the footing's first z
        ''' value and f.T as the reference levels.
        ''' </summary>
        Public Shared Sub RepositionSlabStripPlacedRebars(ByRef F As MOD_Footings.Footing)
            For Each s In F.SlabStrips
                For Each O In s.Strips
                    RepositionSlabStripPlacedRebars(O, F.z(0), F.T)
                Next
            Next
        End Sub

        ''' <summary>
        ''' For each placed bar this recomputes the plan end points from the segment's global nodes,
        ''' the bar's stored offset across the strip and its stored cover along the strip. The steps
        ''' are the same as in the non-pile branch of GenerateBarsSlabStrip.
        ''' </summary>
        Public Shared Sub RepositionSlabStripPlacedRebars(ByRef O As MOD_SlabStrip.SlabStripSegment, ByRef ELref As Double, ByRef T As Double)
            Dim ang As Double = Mod_Math.FindAnglefromX(O.N1global, O.N2global), angd As Double = ang + Math.PI / 2
            For Each R3 As MOD_SlabStrip.Rebar3D In O.RPLACEDbot
                Dim bottom As Double = R3.offset
                Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + R3.c}
                Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + R3.c}
                n1 = Mod_Math.OffSetNode3DRad(O.N1global, bottom, angd, 0)
                n2 = Mod_Math.OffSetNode3DRad(O.N2global, bottom, angd, 0)
                Dim d As Double = R3.c
                n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
            Next
            For Each R3 As MOD_SlabStrip.Rebar3D In O.RPLACEDtop
                Dim bottom As Double = R3.offset
                Dim n1 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - R3.c}
                Dim n2 As New MOD_RC_Slab.Node3D() With {.Z = ELref + T - R3.c}
                n1 = Mod_Math.OffSetNode3DRad(O.N1global, bottom, angd, 0)
                n2 = Mod_Math.OffSetNode3DRad(O.N2global, bottom, angd, 0)
                Dim d As Double = R3.c
                n1 = Mod_Math.OffSetNode3DRad(n1, d, ang, 0)
                n2 = Mod_Math.OffSetNode3DRad(n2, -d, ang, 0)
            Next
        End Sub

        ''' <summary>
        ''' Clips a straight bar to a closed outline. Each end lying outside the polygon is moved to
        ''' the nearest crossing of the bar with the outline. Ends inside are kept, and a bar with
        ''' fewer than two nodes is left as is.
        ''' </summary>
        Public Shared Sub TrimRebarBar3DInteresected(ByRef xp() As Double, ByRef yp() As Double, ByRef R3 As MOD_SlabStrip.Rebar3D)
            If R3.N.Count <= 1 Then Exit Sub
            Dim xl() As Double, yl() As Double
            ' When the bar does not cross the outline at all, neither end moves, even if both lie
            ' outside.
            If Mod_Math.Path_Segment_Intersect_List(xp, yp, R3.N(0).X, R3.N(0).Y, R3.N(1).X, R3.N(1).Y, xl, yl) Then
                Dim cover As Double = R3.c * MOD_3D_Project.Project3D.GeneralInfo.ConvDX
                If Mod_Math.PointInPolygon(xp, yp, R3.N(0).X, R3.N(0).Y) = False Then
                    ' The nearest crossing is chosen by straight-line distance to that end. For
                    ' example, a bar from (-1,0) to (5,0) across an outline spanning x 0 to 4
                    ' moves its start to (0,0) and its end to (4,0).
                    Dim d As Double = Sqrt((R3.N(0).X - xl(0)) ^ 2 + (R3.N(0).Y - yl(0)) ^ 2)
                    Dim index As Integer = 0
                    For j = 1 To xl.GetUpperBound(0)
                        Dim disT As Double = Sqrt((R3.N(0).X - xl(j)) ^ 2 + (R3.N(0).Y - yl(j)) ^ 2)
                        If disT < d Then
                            index = j : d = disT
                        End If
                    Next
                    R3.N(0).X = xl(index) : R3.N(0).Y = yl(index)
                End If
                If Mod_Math.PointInPolygon(xp, yp, R3.N(1).X, R3.N(1).Y) = False Then
                    Dim d As Double = Sqrt((R3.N(1).X - xl(0)) ^ 2 + (R3.N(1).Y - yl(0)) ^ 2)
                    Dim index As Integer = 0
                    For j = 1 To xl.GetUpperBound(0)
                        Dim disT As Double = Sqrt((R3.N(1).X - xl(j)) ^ 2 + (R3.N(1).Y - yl(j)) ^ 2)
                        If disT < d Then
                            index = j : d = disT
                        End If
                    Next
                    R3.N(1).X = xl(index) : R3.N(1).Y = yl(index)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Redesigns pile strips and between-pile strips as two independent sets. Bars are
        ''' regenerated once if either set changed, and the return value says whether anything was
        ''' redesigned. MyResult collects the text appended by both sets.
        ''' </summary>
        Public Shared Function Redesign_FootingReinforcement(ByRef F As MOD_Footings.Footing, ByRef MyResult As String, ByRef DS As MOD_DesignSectionClass.DesignSection) As Boolean
            Dim MyC As MOD_ConcreteCode.ConcreteCode = MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex)
            Dim ConcreteCodeIndex As Integer = DS.ConcCodeIndex

            Dim isPileStripResplaced As Boolean
            ' The strips are split with ReturnListOfPileStripMatch, called with True for the first
            ' set and False for the second.
            Dim AllPileCapStrips As List(Of MOD_SlabStrip.SlabStrip) = F.ReturnListOfPileStripMatch(True)
            Dim PileCapStripDirections As New List(Of Double)
            Dim UseColumnStrips = True
            PileCapStripDirections = F.ReturnListOfAngleDirectionsForSlabStrips(AllPileCapStrips, 5)
            ' An empty set is skipped and counts as not redesigned.
            If AllPileCapStrips.Count > 0 Then
                isPileStripResplaced = Redesign_SlabStripSet(AllPileCapStrips, F, MyResult, MyC, ConcreteCodeIndex, DS, UseColumnStrips, addDescribe:=" for pile strips ")
            End If


            Dim isBetweenPileStripResplaced As Boolean
            Dim AllBetweenPileCapStrips As List(Of MOD_SlabStrip.SlabStrip) = F.ReturnListOfPileStripMatch(False)
            Dim BetweenPileCapStripDirections As New List(Of Double)
            BetweenPileCapStripDirections = F.ReturnListOfAngleDirectionsForSlabStrips(AllBetweenPileCapStrips, 5)
            If AllBetweenPileCapStrips.Count > 0 Then
                isBetweenPileStripResplaced = Redesign_SlabStripSet(AllBetweenPileCapStrips, F, MyResult, MyC, ConcreteCodeIndex, DS, UseColumnStrips, addDescribe:=" between piles ")
            End If


            ' Bars are rebuilt only after both sets are done, so each placed bar reflects the
            ' final reinforcement sets.
            If isPileStripResplaced Or isBetweenPileStripResplaced Then
                GenerateFootingCapBars(F, DS.ProjectInfo)
            End If

            If isPileStripResplaced Or isBetweenPileStripResplaced Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Designs each set from its worst strips and applies the result to the rest. The strip
        ''' with the largest positive moment per width drives the top reinforcement, and the strip
        ''' with the largest negative moment per width drives the bottom. Each redesign is then
        ''' cloned from the critical strip's first segment into every segment of the other strips in
        ''' vps.
        ''' </summary>
        Public Shared Function Redesign_SlabStripSet(ByRef vps As List(Of MOD_SlabStrip.SlabStrip), ByRef F As MOD_Footings.Footing, ByRef MyResult As String, ByRef MyC As MOD_ConcreteCode.ConcreteCode, ByRef ConcreteCodeIndex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal TreatAsSlab As Boolean, Optional ByVal addDescribe As String = "") As Boolean
            Dim isTopRedesigned As Boolean = False
            Dim isBotRedesigned As Boolean = False

            Dim myindexBOT As Integer = 0
            Dim myindexTOP As Integer = 0
            Dim UseGlobalForces As Boolean = True ''this will be the deisgn results for envelope


            If vps.Count > 0 Then
                Dim criticalM As Double = 3 ''maximum 3 kN*m ultimate moment per 1 m width of wall
                If DS.ProjectInfo.UnitSystem > MODprojectInfo.eUnitSystem.English Then
                    ' For unit systems above English the value becomes ConvLD × 0.10. Either value
                    ' goes to Redesign_SlabStrip as MinSpacing, and criticalSpacing (-1) goes as
                    ' maxSpacing.
                    criticalM = DS.ProjectInfo.ConvLD * 0.10
                End If
                Dim criticalSpacing As Double = -1

                ' Both searches use the *Uglobal fields. An index of -1 means no strip had a
                ' moment of that sign, and that face is then not redesigned.
                Dim mxi As Integer = ReturnSlabStripMaxMomentPerWidthIndex(vps, UseGlobalForces)
                Dim mni As Integer = ReturnSlabStripMinMomentPerWidthIndex(vps, UseGlobalForces)
                If mxi >= 0 Then
                    isTopRedesigned = Redesign_SlabStrip(vps(mxi), F, MyResult, MyC, ConcreteCodeIndex, DS, True, False, addDescribe & " max top moment ", TreatAsSlab, MinSpacing:=criticalM, maxSpacing:=criticalSpacing)
                End If
                If mni >= 0 Then
                    isBotRedesigned = Redesign_SlabStrip(vps(mni), F, MyResult, MyC, ConcreteCodeIndex, DS, False, True, addDescribe & " max bottom moment ", TreatAsSlab, MinSpacing:=criticalM, maxSpacing:=criticalSpacing)
                End If

                ' Only strips other than the critical one receive the copy. The critical strip
                ' already holds the optimised sets written by PassConcreteSectionToSlabStrip.
                If (isTopRedesigned) Then
                    MyResult = MyResult & "Top reinforcement optimized " & addDescribe & vps(mxi).Strips(0).RTOP(0).R.Name
                    For i = 0 To vps.Count - 1
                        If i <> mxi Then
                            For Each j In vps(i).Strips
                                vps(mxi).Strips(0).CloneTopReinforcementSetTo(j)
                            Next
                        End If
                    Next
                End If
                ' Bottom reinforcement is copied in the same way from the strip with the largest
                ' hogging moment per width.
                If (isBotRedesigned) Then
                    MyResult = MyResult & "Bottom reinforcement optimized " & addDescribe & vps(mni).Strips(0).RBOT(0).R.Name
                    For i = 0 To vps.Count - 1
                        If i <> mni Then
                            For Each j In vps(i).Strips
                                vps(mni).Strips(0).CloneBotReinforcementSetTo(j)
                            Next
                        End If
                    Next
                End If
            End If

            If isBotRedesigned Or isTopRedesigned Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Optimises one strip's section for the requested face or faces and, when the solver
        ''' reports a change, writes the new reinforcement back to every segment of the strip. Loads
        ''' are the strip's factored extremes over all its segments. The section is built from the
        ''' first segment, so all segments are assumed to share width and materials. Any exception
        ''' leaves the strip untouched and returns False, unless the redesign had already been
        ''' flagged.
        ''' </summary>
        Public Shared Function Redesign_SlabStrip(ByRef MyS As MOD_SlabStrip.SlabStrip, ByRef F As MOD_Footings.Footing, ByRef MyResult As String, ByRef MyC As MOD_ConcreteCode.ConcreteCode, ByRef ConcreteCodeIndex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal PassTopReinforcement As Boolean, ByVal PassBotReinforcement As Boolean, ByVal AddBaseDescribe As String, Optional ByVal TreatAsSlab As Boolean = False, Optional ByVal MinSpacing As Double = -1, Optional ByVal MaxSpacing As Double = -1) As Boolean
            Dim NumberOfLoads As Integer
            Dim BeamLoads() As MOD_Loads.BeamLoad
            Dim isRedesigned As Boolean = False
            Dim PHIFactor As Double = 0
            Dim Range As Double = 0
            Dim nSometers As Integer
            Dim kStage As Integer
            Dim IsHigEQ As Boolean = False
            'Set UScode used
            Dim UScode As New MOD_SoilCodes.General_SoilCode()
            With UScode
                .ResetCases(Mod_SoilCodes.eCalculationType.RetainingWall)
            End With
            'GENERAL DATA INITIALIZE
            Dim mstage As Integer = -1
            Dim mSometer As Integer = -1
            Dim kstairs As Integer = -1
            Dim SpacingBetweenStages As Double = 1
            Dim AxAllow As Double = 0.7
            Dim BetAllow As Double = 2
            Dim MyConcMatIndex As Integer, MyRebarMatIndex As Integer
            Dim AxialP() As Double, ShearX() As Double, ShearY() As Double, MomentX() As Double, MomentY() As Double, TorsionT() As Double
            '--------------------------------------------------------------
            If DS.ExamineHighSeismicReinfRequire Then
                If DS.Stages(mstage).EQ_Use Then IsHigEQ = True
            End If

            ' With both faces requested there are two load cases: index 0 takes the negated
            ' maximum moments and index 1 takes the negated minimum moments. Both share the
            ' largest absolute shear. The arrays start at 0, so each folded extreme also starts
            ' from zero.
            If PassBotReinforcement And PassTopReinforcement Then
                ReDim AxialP(1)
                ReDim ShearX(1)
                ReDim ShearY(1)
                ReDim MomentX(1)
                ReDim MomentY(1)
                ReDim TorsionT(1)
                For Each OS In MyS.Strips
                    MomentX(0) = Math.Max(MomentX(0), -OS.MmaxUglobal)
                    MomentX(1) = Math.Min(MomentX(1), -OS.MminUglobal)
                    ShearX(0) = Math.Max(ShearX(0), Math.Abs(OS.VmaxUglobal))
                    ShearX(1) = ShearX(0)
                    MyConcMatIndex = OS.ConcMatIndex
                    MyRebarMatIndex = OS.RebarMatIndex
                Next
            Else
                ' Top only: a single load case from the negated global maximum moments and the
                ' largest global shear.
                If PassTopReinforcement Then
                    ReDim AxialP(0)
                    ReDim ShearX(0)
                    ReDim ShearY(0)
                    ReDim MomentX(0)
                    ReDim MomentY(0)
                    ReDim TorsionT(0)
                    For Each OS In MyS.Strips
                        MomentX(0) = Math.Max(MomentX(0), -OS.MmaxUglobal)
                        ShearX(0) = Math.Max(ShearX(0), Math.Abs(OS.VmaxUglobal))
                        MyConcMatIndex = OS.ConcMatIndex
                        MyRebarMatIndex = OS.RebarMatIndex
                    Next
                End If
                ' Bottom only: a single load case from the negated MminU, so a factored -80
                ' becomes +80. It uses the non-global fields.
                If PassBotReinforcement Then
                    ReDim AxialP(0)
                    ReDim ShearX(0)
                    ReDim ShearY(0)
                    ReDim MomentX(0)
                    ReDim MomentY(0)
                    ReDim TorsionT(0)
                    For Each OS In MyS.Strips
                        MomentX(0) = Math.Max(MomentX(0), -OS.MminU)
                        ShearX(0) = Math.Max(ShearX(0), Math.Abs(OS.VmaxU))
                        MyConcMatIndex = OS.ConcMatIndex
                        MyRebarMatIndex = OS.RebarMatIndex
                    Next
                End If
            End If

            Dim st As New MOD_ConcreteSections.ConcreteSection(0)
            Dim Thick As Double = F.T * DS.ProjectInfo.ConvLD
            ' The section depth is f.T × ConvLD. The solver modifies st in place, and
            ' PassConcreteSectionToSlabStrip reads the result from it.
            st = GenerateConcreteSectionFromStripSeg(MyS.Strips(0), Thick, DS.ProjectInfo)
            Dim PHI() As Double
            Try
                NumberOfLoads = AxialP.GetUpperBound(0)
                ReDim BeamLoads(NumberOfLoads)
                ReDim PHI(NumberOfLoads)
                ' Every load case gets a strength factor of 1, and P, My, T and Vy pass through as
                ' the zeros they were dimensioned with.
                For i = 0 To NumberOfLoads
                    PHI(i) = 1
                    BeamLoads(i).P = AxialP(i)
                    BeamLoads(i).Mx = MomentX(i)
                    BeamLoads(i).Myy = MomentY(i)
                    BeamLoads(i).T = TorsionT(i)
                    BeamLoads(i).Vx = ShearX(i)
                    BeamLoads(i).Vy = ShearY(i)
                Next
                Dim mySolver As New MOD_RCsolver_Calculations.RCsolver()
                mySolver.PassConcreteCodeSettings(MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex)
                isRedesigned = mySolver.OptimizeConcreteSectionWithMinMaxSpacing(st, False, MyC, ConcreteCodeIndex, IsHigEQ, DS.ProjectInfo, 0, False, PHI, BeamLoads, AxAllow, BetAllow, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.Concrete, MyResult, DS.SizeStandard, False, False, 1, AddBaseDescribe, TreatAsSlab, MinSpacing, MaxSpacing)
                ' Only the requested faces are overwritten on each segment; the other face keeps
                ' its existing sets.
                If isRedesigned Then
                    For Each OS In MyS.Strips
                        PassConcreteSectionToSlabStrip(OS, st, DS.ProjectInfo, PassTopReinforcement, PassBotReinforcement)
                    Next
                End If
            Catch ex As Exception

            End Try

            Return isRedesigned
        End Function
        ''' <summary>
        ''' Copies the section's bar sets to a segment as spacing-driven sets. The spacing is the
        ''' segment width scaled by ConvLD and divided by the section's bar count, and the count is
        ''' then recomputed from that spacing. For example, 1200 and N = 8 give Space 150 and N = 8.
        ''' With UseSpacing on, GenerateBarsSlabStrip later derives the count from this spacing.
        ''' </summary>
        Public Shared Sub PassConcreteSectionToSlabStrip(ByRef o As MOD_SlabStrip.SlabStripSegment, ByRef C As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal PassTopReinforcement As Boolean, ByVal PassBotReinforcement As Boolean)
            If PassBotReinforcement Then
                o.RBOT.Clear()
                For ii = 0 To C.RSbot.GetUpperBound(0)
                    Dim reinfo As New MOD_ConcreteSections.ReinforcementSet
                    reinfo = C.RSbot(ii).clone
                    reinfo.UseSpacing = True
                    reinfo.Space = o.Width * MyI.ConvLD / reinfo.N
                    reinfo.N = o.Width * MyI.ConvLD / reinfo.Space
                    o.RBOT.Add(reinfo)
                Next
            End If
            If PassTopReinforcement Then
                o.RTOP.Clear()
                For ii = 0 To C.RStop.GetUpperBound(0)
                    Dim reinfo As New MOD_ConcreteSections.ReinforcementSet
                    reinfo = C.RStop(ii).clone
                    reinfo.UseSpacing = True
                    reinfo.Space = o.Width * MyI.ConvLD / reinfo.N
                    reinfo.N = o.Width * MyI.ConvLD / reinfo.Space
                    o.RTOP.Add(reinfo)
                Next
            End If
        End Sub


        ''' <summary>
        ''' Returns the index of the strip whose segments carry the largest factored positive moment
        ''' per unit width. A strip qualifies only if that value exceeds 0, so -1 is returned when
        ''' the list is empty or no moment is positive. For example, 120 over 1.2 (100) beats 90
        ''' over 0.6 (150)? No: 150 is larger, so the 0.6 strip wins.
        ''' </summary>
        Public Shared Function ReturnSlabStripMaxMomentPerWidthIndex(ByRef L As List(Of MOD_SlabStrip.SlabStrip), ByVal UseGlobal As Boolean) As Integer
            Dim myindex As Integer = -1
            If L.Count = 0 Then Return -1
            Dim mxMp As Double = 0
            If UseGlobal Then
                For i = 0 To L.Count - 1
                    For Each j In L(i).Strips
                        If j.MmaxUglobal / j.Width > mxMp Then
                            mxMp = j.MmaxUglobal / j.Width
                            myindex = i
                        End If
                    Next
                Next
            Else
                For i = 0 To L.Count - 1
                    For Each j In L(i).Strips
                        If (j.MmaxU / j.Width) > mxMp Then
                            mxMp = (j.MmaxU / j.Width)
                            myindex = i
                        End If
                    Next
                Next
            End If
            Return myindex
        End Function

        ''' <summary>
        ''' Returns the index of the strip with the largest magnitude of negative moment per unit
        ''' width, found by comparing |MminU / Width|. The result is -1 when the list is empty or
        ''' every value is 0.
        ''' </summary>
        Public Shared Function ReturnSlabStripMinMomentPerWidthIndex(ByRef L As List(Of MOD_SlabStrip.SlabStrip), ByVal UseGlobal As Boolean) As Integer
            Dim myindex As Integer = -1
            If L.Count = 0 Then Return -1
            Dim mxMp As Double = 0
            If UseGlobal Then
                For i = 0 To L.Count - 1
                    For Each j In L(i).Strips
                        If Math.Abs(j.MminUglobal / j.Width) > mxMp Then
                            mxMp = Math.Abs(j.MminUglobal / j.Width)
                            myindex = i
                        End If
                    Next
                Next
            Else
                For i = 0 To L.Count - 1
                    For Each j In L(i).Strips
                        If Math.Abs(j.MminU / j.Width) > mxMp Then
                            mxMp = Math.Abs(j.MminU / j.Width)
                            myindex = i
                        End If
                    Next
                Next
            End If
            Return myindex
        End Function


        ''' <summary>
        ''' Rebuilds the punching perimeters: one entry in StageRes and one in StageResTension for
        ''' every stage index in F.IsActive, even when no pile is active. The list position
        ''' therefore equals the stage number. For MaterialType 1 both lists are left empty.
        ''' </summary>
        Public Shared Sub CalculatePunchingZones(ByRef F As MOD_Footings.Footing, ByRef DS As MOD_DesignSectionClass.DesignSection)
            F.PunchingResults.StageRes.Clear()
            F.PunchingResults.StageResTension.Clear()
            If F.MaterialType = 1 Then Exit Sub
            Dim xu() As Double, yu() As Double
            F.GeneratePathPTS(xu, yu, True, True)
            For i = 0 To F.IsActive.GetUpperBound(0)
                Dim out As New MOD_SlabStrip.PunchingShearStageResults
                Dim outTension As New MOD_SlabStrip.PunchingShearStageResults
                out.MyN = i
                ' iPILE advances for every pile, active or not, so it stays the pile's index in
                ' F.Piles. PunchingShearPerimeterCalcCapEtc relies on that index.
                Dim iPILE = -1
                For Each p In F.Piles
                    iPILE += 1
                    If p.MyPile.IsActive(i) Then
                        Dim o As New MOD_SlabStrip.PunchingShearPerimeter
                        o = GenerateInitialPunchingZone(p, F.T, xu, yu, DS.ProjectInfo, F, iPILE, i, False)
                        out.Cases.Add(o)
                        ' Only piles with a header plate get a second, tension perimeter, stored
                        ' in the tension results for the same stage.
                        If p.UseHeaderPlate Then
                            Dim ou As New MOD_SlabStrip.PunchingShearPerimeter
                            ou = GenerateInitialPunchingZone(p, F.T, xu, yu, DS.ProjectInfo, F, iPILE, i, True)
                            outTension.Cases.Add(ou)
                        End If
                    End If

                Next
                F.PunchingResults.StageRes.Add(out)
                F.PunchingResults.StageResTension.Add(outTension)
            Next
        End Sub

        ''' <summary>
        ''' Builds the critical perimeter around one pile. It takes the pile's plan outline (anchor
        ''' path, header plate square or section shape), offsets it by d, and cuts it against the
        ''' footing outline with CalculateShortestPath. When no cut pieces come back, the whole
        ''' offset ring is used, closed if needed.
        ''' </summary>
        Public Shared Function GenerateInitialPunchingZone(ByRef p As MOD_Footings.FootingPile, ByRef T As Double, ByRef xF() As Double, ByRef yF() As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef F As MOD_Footings.Footing, ByRef iPILE As Integer, ByRef MyN As Integer, ByVal LookAtTension As Boolean) As MOD_SlabStrip.PunchingShearPerimeter
            Dim out As New MOD_SlabStrip.PunchingShearPerimeter

            ' A header plate adds its thickness to the embedment in the depth reduction below only
            ' when PlateT is positive.
            Dim ddplate As Double = 0
            If p.UseHeaderPlate Then
                If p.PlateT > 0 Then
                    ddplate = p.PlateT
                End If
            End If


            ' NOW WE HAVE TO FIND THE PAth of the pile that cross the surface.

            Dim d As Double = 0.5 * (T - Math.Max(p.EmbedmentIntoCap + ddplate, 0) * MyI.ConvDX)
            ' For the compression case the distance is half of what remains of T above the
            ' embedment plus plate. For example, T = 1.0, embedment 0.3, no plate and ConvDX 1
            ' give d = 0.35. The tension case instead uses half the embedment, 0.15 here.
            If LookAtTension Then
                d = 0.5 * (p.EmbedmentIntoCap) * MyI.ConvDX
            End If
            Dim ROT As Double
            ' The outline is rotated by the footing angle minus the pile's own rotation, both
            ' converted by Mod_Math.RAD.
            ROT = Mod_Math.RAD(F.THETA - (p.localROT))
            Dim xy As New List(Of MOD_RC_Slab.Node3D)
            ' A helical anchor without a plate takes its outline from the anchor's own coordinate
            ' path at the pile's global position.
            If p.MyPile.IsHelical Then
                If p.UseHeaderPlate = False Then
                    Dim mt As MOD_Helical.Helical_Anchor = MOD_3D_Project.Project3D.HelicalAnchors(p.MyPile.MyPile.Index)

                    xy = mt.ReturnCoordinatePath(p.MyPile.X(), p.MyPile.Y(), MyI.ConvDX, ROT)

                    ''now we have to check if is closed the path if not we close it.
                    If (MOD_3D_Project.Project3D.HelicalAnchors(p.MyPile.MyPile.Index).SectionType = MODsteelSectionType.SOLID_ROUND) Or (MOD_3D_Project.Project3D.HelicalAnchors(p.MyPile.MyPile.Index).HasExternalPipe) Then
                    End If

                Else
                    ' With a plate, the outline is a PlateB × PlateB square centred on the pile.
                    ' The fifth node returned by SetPathRect is removed before offsetting.
                    If p.PlateB > 0 Then
                        xy.Clear()
                        Dim B As Double = p.PlateB * MyI.ConvDX, H As Double = B
                        xy = Mod_Math.SetPathRect(H, B, p.MyPile.X(), p.MyPile.Y(), ROT, True)
                        xy.RemoveAt(4) ''now we have to add the plate data.
                    End If
                End If
            Else
                '' using  the defined thickness we need to get the geometry
                Dim C As New MOD_ConcreteSections.ConcreteSection(1)
                ' Other piles read their section from the first length's non-helical section. They
                ' build a detailed section whose polygons supply the shape for the general case
                ' below.
                Dim i As Integer = p.MyPile.MyPile.Li(0).NonHelicalIndex
                MOD_ConcreteSections.CopySections(MOD_3D_Project.Project3D.NonHelicalSections(i).getConcreteSection, C)
                Dim CD As New MOD_ConcreteDetailSection.ConcreteDetailedSection()
                CD.SetFromConcreteSection(C, 0, True, False, True, 0, C.IsBeam, 1, MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.GeneralInfo)
                Select Case C.Type
                    Case 9 ' concrete pipe with elliptic longitudinal reinforcement
                        'moveit by the center of the Pile
                        Select Case C.SteelBMS(0).BM.Type
                            Case MODsteelSectionType.PIPE_ROUND, MODsteelSectionType.SOLID_ROUND
                                Dim Dint As Double = C.SteelBMS(0).BM.D * 0.5 * MyI.ConvDX
                                xy = Mod_Math.SetCircularNodePath(Dint, p.MyPile.X(), p.MyPile.Y(), True)
                            Case Else
                                Dim H As Double = C.SteelBMS(0).BM.bf * MyI.ConvDX, B As Double = C.SteelBMS(0).BM.D * MyI.ConvDX
                                xy = Mod_Math.SetPathRect(B, H, p.MyPile.X(), p.MyPile.Y(), ROT, True)
                        End Select

                        If p.UseHeaderPlate Then
                            If p.PlateB > 0 Then
                                xy.Clear()
                                Dim B As Double = p.PlateB * MyI.ConvDX, H As Double = B
                                xy = Mod_Math.SetPathRect(H, B, p.MyPile.X(), p.MyPile.Y(), ROT, True)
                            End If
                        End If
                    Case Else
                        ' Vertices are taken from index 1 of the second polygon. They are scaled
                        ' by ConvDX and shifted by the pile's local position plus the footing
                        ' origin, which puts them in the same global frame as the footing outline.
                        For x As Integer = 1 To CD.MyPoly.polygons(1).vertex.Count - 1
                            xy.Add(New MOD_RC_Slab.Node3D() With {.X = CD.MyPoly.polygons(1).vertex(x).x,
                       .Y = CD.MyPoly.polygons(1).vertex(x).Y})
                        Next
                        Dim dx As Double = p.localX + F.x, dy As Double = p.localY + F.y
                        For Each oo In xy
                            oo.X *= MyI.ConvDX : oo.Y *= MyI.ConvDX : oo.Z *= MyI.ConvDX
                            oo.X += dx : oo.Y += dy
                        Next
                End Select
            End If
            Dim xyExt As New List(Of MOD_RC_Slab.Node3D)
            ' The pile outline is offset by -d to form the critical perimeter before it is
            ' compared with the footing outline.
            xyExt = Mod_Math.Offset_NodePathXYplane(xy, -d, False)
            ' Both outlines are converted into closed polylines so CalculateShortestPath can test
            ' containment and crossings between them.
            Dim p1 As New DEEPEX2014.CalnotoCad.sPolylineType
            For ii = 0 To xF.GetUpperBound(0)
                p1.addVertex(New DEEPEX2014.CalnotoCad.sPolylineVertexType(xF(ii), yF(ii), 0))
            Next
            p1.closed = True
            Dim p2 As New DEEPEX2014.CalnotoCad.sPolylineType
            For ii = 0 To xyExt.Count - 1
                p2.addVertex(New DEEPEX2014.CalnotoCad.sPolylineVertexType(xyExt(ii).X, xyExt(ii).Y, xyExt(ii).Z))
            Next
            p2.closed = True
            Dim pers As List(Of DEEPEX2014.CalnotoCad.sPolylineType) = CalculateShortestPath(p1, p2)
            If pers IsNot Nothing Then
                For Each o In pers
                    Dim P_1 As New List(Of MOD_RC_Slab.Node3D)
                    For Each mm In o.vertex
                        P_1.Add(New MOD_RC_Slab.Node3D() With {.X = mm.x, .Y = mm.y, .Z = mm.z})
                    Next
                    Dim o1 As New MOD_SlabStrip.LinePath
                    o1.PTS.AddRange(P_1)
                    out.PERS.Add(o1)
                Next
                ' No pieces means neither a cut nor a connector was found, so the full offset ring
                ' is used. Its first node is appended when the last node does not already match it
                ' in plan.
                If pers.Count = 0 Then
                    Dim o1 As New MOD_SlabStrip.LinePath
                    o1.PTS.AddRange(xyExt)
                    If xyExt.Count > 0 Then

                        If xyExt(0).NodeMatchesToPlan(xyExt((xyExt.Count - 1)), 8) = False Then o1.PTS.Add(xyExt(0).Clone())
                    End If
                    out.PERS.Add(o1)
                End If
            Else ''created here to be sure that no crash will happen but sth is wrong
                ' The same full-ring fallback covers a Nothing result from CalculateShortestPath.
                Dim o1 As New MOD_SlabStrip.LinePath
                o1.PTS.AddRange(xyExt)
                If xyExt.Count > 0 Then

                    If xyExt(0).NodeMatchesToPlan(xyExt((xyExt.Count - 1)), 8) = False Then o1.PTS.Add(xyExt(0).Clone())
                End If
                out.PERS.Add(o1)
            End If
            ' iPILE is stored so the capacity check can find the pile's embedment, plate and
            ' forces.
            out.iPILE = iPILE
            out.PileName = p.MyPile.MyPile.Name

            Return out
        End Function

        ''' <summary>
        ''' Reduces an inner polygon (the offset pile perimeter) that may stick out of or lie near
        ''' an outer polygon (the footing outline) to the parts that count. First the inner polygon
        ''' is clipped to the outer one and, when it is cut more than twice, only its longest piece
        ''' is kept. Then each vertex is tied to the nearest outer edge, and the free runs between
        ''' tied vertices become open paths that end on the outer edge. The result holds those paths
        ''' plus one short connector for each remaining tied vertex.
        ''' </summary>
        Public Shared Function CalculateShortestPath(polyOuter As CalnotoCad.sPolylineType, polyInnerOriginal As CalnotoCad.sPolylineType) As List(Of CalnotoCad.sPolylineType)
            Dim out As New List(Of CalnotoCad.sPolylineType)
            ' b(i) is True for inner vertices outside the outer polygon. Any True value means the
            ' inner polygon has to be clipped.
            Dim b(polyInnerOriginal.maxVertex()) As Boolean
            Dim needsAdjustments As Boolean = False
            For i = 0 To polyInnerOriginal.vertex.Count - 1
                Dim vv As CalnotoCad.sVertexType = polyInnerOriginal.vertex(i)
                If polyOuter.containsVertex(vv) Then
                    b(i) = False
                Else
                    b(i) = True
                    needsAdjustments = True
                End If
            Next

            Dim polyInnerMovedToOuterED As New CalnotoCad.sPolylineType
            Dim countOfPointsToBeMoved = 0
            Dim IndexOfFirstIter As Integer = 0
            Dim LstTrim As New List(Of Integer)
            ' When the polygon is clipped, edges with both ends inside are copied (both ends are
            ' added, so shared vertices appear twice). Edges with both ends outside are dropped,
            ' and an edge that crosses the outline is replaced by its crossing point or points.
            ' LstTrim records the position in the new list right after each crossing edge.
            If needsAdjustments Then
                For i = 0 To polyInnerOriginal.vertex.Count - 1
                    Dim iNext_1 As Integer = i Mod polyInnerOriginal.vertex.Count
                    Dim iNext_2 As Integer = (i + 1) Mod polyInnerOriginal.vertex.Count
                    If (Not b(iNext_1)) And (Not b(iNext_2)) Then
                        polyInnerMovedToOuterED.addVertex(polyInnerOriginal.vertex(iNext_1))
                        polyInnerMovedToOuterED.addVertex(polyInnerOriginal.vertex(iNext_2))
                    ElseIf b(iNext_1) And b(iNext_2) Then
                        Continue For
                    Else
                        Dim SlINE As CalnotoCad.slineType = polyInnerOriginal.getSegmentFromIndex(iNext_1)
                        Dim interSectPoints As List(Of CalnotoCad.sVertexType) = polyOuter.calcIntersectPointsWithLine(SlINE)
                        If interSectPoints.Count = 1 Then
                            polyInnerMovedToOuterED.addVertex(interSectPoints(0))
                            countOfPointsToBeMoved += 1
                        Else
                            'NOW LETS CHECK IF THE POINTS ARE INSIDE THE SEGMENT
                            For Each ik In interSectPoints
                                If SlINE.pointOnWhichSide(ik, 0) <> 0 Then

                                    ' the point is in the segment.
                                    Dim dik_1 As Double = SlINE.vertex(0).distanceToVertex(ik)
                                    Dim dik_2 As Double = SlINE.vertex(1).distanceToVertex(ik)
                                    ' A crossing counts only when it lies on the edge itself: the
                                    ' distances to both ends must add up to the edge length within
                                    ' 0.001.
                                    If dik_1 + dik_2 - SlINE.length() < 0.001 Then
                                        polyInnerMovedToOuterED.addVertex(ik)
                                        countOfPointsToBeMoved += 1
                                    End If
                                Else
                                End If
                            Next
                        End If
                        IndexOfFirstIter = polyInnerMovedToOuterED.vertex.Count - 1
                        LstTrim.Add(IndexOfFirstIter)
                        If b(iNext_2) = False Then
                            polyInnerMovedToOuterED.addVertex(polyInnerOriginal.vertex(iNext_2))
                        End If
                    End If
                Next 'FOR EVRY POINT
                ' When the first vertex is inside, the list is rotated to start at the last
                ' crossing, so each piece between crossings is contiguous. With more than two
                ' crossings the trim positions are rotated and remapped to match.
                If b(0) = False Then
                    Dim ver As New List(Of CalnotoCad.sPolylineVertexType)
                    For ii = IndexOfFirstIter To (IndexOfFirstIter + polyInnerMovedToOuterED.vertex.Count - 1)
                        ver.Add(polyInnerMovedToOuterED.vertex(ii Mod polyInnerMovedToOuterED.vertex.Count))
                    Next
                    polyInnerMovedToOuterED.vertex = ver

                    Dim Lst As New List(Of Integer)
                    If (countOfPointsToBeMoved > 2) Then  'they need to change order
                        For iL = 0 To LstTrim.Count - 1
                            Lst.Add(LstTrim((iL + LstTrim.Count - 1) Mod LstTrim.Count))
                            Lst(iL) = (Lst(iL) + polyInnerMovedToOuterED.vertex.Count - IndexOfFirstIter) Mod polyInnerMovedToOuterED.vertex.Count
                        Next
                    End If
                    LstTrim = Lst
                End If
            Else
                ' When nothing sticks out, the original polygon is used as it is, since it is not
                ' copied.
                polyInnerMovedToOuterED = polyInnerOriginal
            End If
            ' With no crossing, the first vertex is appended again so the polygon closes on
            ' itself.
            If countOfPointsToBeMoved = 0 Then
                polyInnerMovedToOuterED.vertex.Add(polyInnerMovedToOuterED.vertex(0).clone)
            End If
            Dim pInner As CalnotoCad.sPolylineType
            Dim PolyTriming As New List(Of CalnotoCad.sPolylineType)
            ' More than two crossings split the clipped polygon into pieces between consecutive
            ' pairs of trim positions. Only the longest piece goes on to the connector search.
            If (countOfPointsToBeMoved > 2) Then

                For i = 0 To LstTrim.Count - 1 Step 2
                    Dim pn As New CalnotoCad.sPolylineType
                    Dim ii As Integer = LstTrim(i)
                    Dim iend As Integer = LstTrim(i + 1)
                    For i1 As Integer = ii To iend
                        pn.vertex.Add(polyInnerMovedToOuterED.vertex(i1))
                    Next
                    PolyTriming.Add(pn)
                Next
                Dim lengthIN As Double = 0.0
                Dim installMax As Integer = 0
                For i = 0 To PolyTriming.Count - 1
                    Dim runningLength = PolyTriming(i).length
                    If (runningLength > lengthIN) Then
                        lengthIN = runningLength
                        installMax = i
                    End If
                Next
                pInner = PolyTriming(installMax)
            Else
                pInner = polyInnerMovedToOuterED
            End If

            ' Fewer than 6 vertices is treated as too small to search for connectors, and the
            ' polygon comes back as the only piece.
            If pInner.vertex.Count < 6 Then
                out.Add(pInner) : Return out
            End If
            ' then path is too small
            pInner.closed = True
            ' Connectors are only accepted when shorter than half the inner perimeter. For
            ' example, a perimeter of 4.0 allows projections shorter than 2.0.
            Dim oLength As Double = pInner.length()
            Dim oLength1 As Double = oLength / 2.0
            Dim tOuter() As Double
            ReDim tOuter(pInner.maxVertex())
            Dim indOuter(pInner.maxVertex()) As Integer
            Dim vpOuter(pInner.maxVertex()) As CalnotoCad.sVertexType
            ' indOuter(i) becomes the nearest outer edge whose projection lies within that limit,
            ' with -1 meaning none. vpOuter(i) holds the projected point and tOuter(i) the
            ' distance.
            For i = 0 To pInner.vertex.Count - 1
                Dim v_1 As CalnotoCad.sVertexType = pInner.vertex(i)
                Dim tMin As Double = oLength1
                indOuter(i) = -1
                For j = 0 To polyOuter.vertex.Count - 1
                    Dim v1 = v_1
                    Dim sline1 As CalnotoCad.slineType = polyOuter.getSegmentFromIndex(j)
                    Dim vProj = v1.projectOnLine(sline1)
                    Dim distOunner = v_1.distanceToVertex(vProj)
                    If distOunner < tMin Then
                        tMin = distOunner
                        tOuter(i) = distOunner
                        indOuter(i) = j
                        vpOuter(i) = vProj
                    End If
                Next
            Next
            ' delete intersections with other inner polygon(s) --
            For i = 0 To pInner.vertex.Count - 1
                ' A connector is dropped when a point 1% along it, or along a copy shifted by
                ' 0.001, falls inside the inner polygon, meaning it heads into the perimeter. It
                ' is also dropped when an inner vertex lies on its line.
                If indOuter(i) > -1 Then
                    Dim innerSline As New CalnotoCad.slineType(pInner.vertex(i), vpOuter(i), "0", "ByLayer")
                    Dim shiftedSline As New CalnotoCad.slineType(pInner.vertex(i), New CalnotoCad.sVertexType(vpOuter(i).x + 0.001, vpOuter(i).y + 0.001, 0), "0", "ByLayer")
                    Dim nearPoint1 As CalnotoCad.sVertexType = innerSline.getPointAtDistanceFraction(0.01)
                    Dim nearPoint2 As CalnotoCad.sVertexType = shiftedSline.getPointAtDistanceFraction(0.01)
                    If indOuter(i) <> -1 Then
                        If pInner.containsVertex(nearPoint1) Or pInner.containsVertex(nearPoint2) Then
                            tOuter(i) = oLength1
                            indOuter(i) = -1
                        Else
                            For Each vt As CalnotoCad.sVertexType In pInner.vertex
                                If innerSline.pointOnWhichSide(vt, 0) = 0 Then
                                    tOuter(i) = oLength1
                                    indOuter(i) = -1
                                End If
                            Next
                            If innerSline.length() < oLength1 And indOuter(i) <> -1 Then
                            End If
                        End If
                    End If
                End If
            Next
            ' determine '|' paths --
            Dim pathSwitch(indOuter.GetUpperBound(0) + 1) As Boolean
            ' A tied vertex whose neighbours before and after are both tied is marked -2. For
            ' example, [3, 3, 3, -1] becomes [3, -2, 3, -1], leaving only the ends of each tied
            ' run as path end points.
            Dim prevIndex As Integer = indOuter(pInner.vertex.Count - 1)
            For i = 0 To pInner.vertex.Count
                Dim iNext_1 As Integer = i Mod pInner.vertex.Count
                Dim iNext_2 As Integer = (i + 1) Mod pInner.vertex.Count
                Dim Index1 As Integer = indOuter(iNext_1)
                If indOuter(iNext_2) > -1 Then
                    If prevIndex > -1 Or prevIndex = -999 Then pathSwitch(iNext_1) = True
                End If
                prevIndex = Index1
            Next
            For i = 0 To pInner.vertex.Count - 1
                If pathSwitch(i) And indOuter(i) > -1 Then indOuter(i) = -2
            Next
            ' pathCount is the number of tied vertices that directly follow a free vertex, counted
            ' around the loop starting from the last vertex. That is the number of free runs to
            ' trace.
            Dim afterFreeVertex As Boolean = False
            If indOuter(pInner.vertex.Count - 1) = -1 Then afterFreeVertex = True
            Dim pathCount As Integer = 0
            For i = 0 To pInner.vertex.Count - 1
                If afterFreeVertex And indOuter(i) > -1 Then pathCount += 1
                If indOuter(i) = -1 Then
                    afterFreeVertex = True
                Else
                    afterFreeVertex = False
                End If
            Next
            Dim totalDistancefromZero As Double = 0
            Dim firstValidFollow As Boolean = False
            Dim firstValidIndex As Integer = -1000
            Dim pathOneComplete As Boolean = False
            Dim TPath As New CalnotoCad.sPolylineType
            Dim iSt As Integer = 0
            Dim checkTPathList As New List(Of CalnotoCad.sPolylineType)
            ' The walk can go around twice, so a run that starts near the end of the list can
            ' finish after wrapping. A path starts at a tied vertex followed by a free one: its
            ' projection, the vertex and the next vertex. Free vertices extend it, and the next
            ' tied vertex with its projection closes it.
            For i1 = 0 To pInner.vertex.Count * 2
                Dim i As Integer = i1 Mod pInner.vertex.Count
                Dim ii_1 As Integer = (i1 + 1) Mod pInner.vertex.Count
                If (Not firstValidFollow) Then   ' the path hasn't started yet.
                    If (indOuter(i) > -1) And (indOuter(ii_1) = -1) Then
                        totalDistancefromZero += vpOuter(i).distanceToVertex(pInner.vertex(i))
                        TPath.addVertex(vpOuter(i))
                        TPath.addVertex(pInner.vertex(i))
                        totalDistancefromZero += pInner.vertex(i).distanceToVertex(pInner.vertex(ii_1))
                        TPath.addVertex(pInner.vertex(ii_1))
                        firstValidFollow = True
                        firstValidIndex = i
                    End If
                Else
                    If indOuter(i) = -1 Then
                        totalDistancefromZero += pInner.vertex(i).distanceToVertex(pInner.vertex(ii_1))
                        TPath.addVertex(pInner.vertex(ii_1))
                    End If

                    If indOuter(ii_1) > -1 Then
                        totalDistancefromZero += vpOuter(ii_1).distanceToVertex(pInner.vertex(ii_1))
                        TPath.addVertex(pInner.vertex(ii_1))
                        TPath.addVertex(vpOuter(ii_1))
                        checkTPathList.Add(TPath)
                        iSt += 1
                        ' The walk stops once as many paths as pathCount have been closed. Only
                        ' then are the traced paths eligible for output.
                        If iSt >= pathCount Then
                            pathOneComplete = True
                            Exit For
                        Else
                            TPath = New CalnotoCad.sPolylineType
                        End If
                    End If
                End If


            Next
            If pathOneComplete Then
                ' The traced paths are kept when their combined length, connectors included, is
                ' shorter than the whole inner perimeter, or when there is more than one of them.
                If totalDistancefromZero < oLength Or checkTPathList.Count > 1 Then
                    For Each jj In checkTPathList
                        out.Add(jj)
                    Next
                End If
            End If
            ' Each vertex still tied (index above -1) also contributes a two-point connector from
            ' the vertex to its projection on the outer edge.
            For j = 0 To indOuter.GetUpperBound(0)
                If indOuter(j) > -1 Then
                    Dim realoutP As New CalnotoCad.sPolylineType
                    realoutP.addVertex(pInner.vertex(j))
                    realoutP.addVertex(vpOuter(j))
                    out.Add(realoutP)
                End If
            Next
            Return out

        End Function



        ''' <summary>
        ''' An earlier variant of CalculateShortestPath. It clips inside-to-inside edges by their
        ''' start vertex only, returns the clipped contour alone when exactly four crossing points
        ''' were found, and accepts projections up to the full contour length. It rejects connectors
        ''' that cross a non-adjacent contour edge, and it unties a single tied vertex lying between
        ''' two free ones. The path tracing afterwards is the same.
        ''' </summary>
        Public Shared Function CalculateShortestPath_old(polyOuter As CalnotoCad.sPolylineType, polyInnerOriginal As CalnotoCad.sPolylineType) As List(Of CalnotoCad.sPolylineType)
            Dim b(polyInnerOriginal.maxVertex()) As Boolean
            Dim needsAdjustments As Boolean = False
            polyInnerOriginal.closed = True
            For i = 0 To polyInnerOriginal.vertex.Count - 1
                Dim vv As CalnotoCad.sVertexType = polyInnerOriginal.vertex(i)
                If polyOuter.containsVertex(vv) Then
                    b(i) = False
                Else
                    b(i) = True
                    needsAdjustments = True
                End If
            Next

            Dim newPolyContour As New CalnotoCad.sPolylineType
            Dim countOfPointsToBeMoved = 0
            If (needsAdjustments) Then
                ' The loop runs to Count inclusive; with the Mod indexing the last step revisits
                ' the edge from the last vertex back to the first.
                For i = 0 To polyInnerOriginal.vertex.Count
                    Dim iNext_1 As Integer = i Mod polyInnerOriginal.vertex.Count
                    Dim iNext_2 As Integer = (i + 1) Mod polyInnerOriginal.vertex.Count
                    If (Not b(iNext_1)) And (Not b(iNext_2)) Then
                        newPolyContour.addVertex(polyInnerOriginal.vertex(iNext_1))
                    ElseIf b(iNext_1) And b(iNext_2) Then
                        Continue For
                    Else
                        Dim sLine As CalnotoCad.slineType = polyInnerOriginal.getSegmentFromIndex(iNext_1)
                        Dim interSectPoints As List(Of CalnotoCad.sVertexType) = polyOuter.calcIntersectPointsWithLine(sLine)
                        If (interSectPoints.Count = 1) Then
                            newPolyContour.addVertex(interSectPoints(0))
                            countOfPointsToBeMoved += 1
                        Else
                            For Each ik In interSectPoints
                                If (sLine.pointOnWhichSide(ik, 0) <> 0) Then
                                    ' the point is in the segment.
                                    Dim dik_1 As Double = sLine.vertex(0).distanceToVertex(ik)
                                    Dim dik_2 As Double = sLine.vertex(1).distanceToVertex(ik)
                                    If (dik_1 + dik_2 - sLine.length() < 0.001) Then
                                        newPolyContour.addVertex(ik)
                                        countOfPointsToBeMoved += 1
                                    End If
                                Else
                                End If
                            Next
                        End If
                    End If
                Next
                newPolyContour.closed = True

            Else
                newPolyContour = polyInnerOriginal
            End If

            ' Four crossings return the clipped contour directly, without any connector search.
            If (countOfPointsToBeMoved = 4) Then
                Dim re As New List(Of CalnotoCad.sPolylineType)
                re.Add(newPolyContour)
                Return re
            End If
            b = Nothing
            ' The length includes the closing edge, since the contour was marked closed when
            ' clipped.
            Dim oLength As Double = 0
            For i = 0 To newPolyContour.vertex.Count - 1
                oLength += newPolyContour.getSegmentFromIndex(i).length()
            Next
            Dim oLength1 As Double = oLength
            Dim tOuter(newPolyContour.maxVertex()) As Double
            Dim indOuter(newPolyContour.maxVertex()) As Integer
            Dim vpOuter(newPolyContour.maxVertex()) As CalnotoCad.sVertexType
            For i = 0 To newPolyContour.vertex.Count - 1
                Dim v1 As CalnotoCad.sVertexType = newPolyContour.vertex(i)
                Dim tMin As Double = oLength1
                indOuter(i) = -1
                For j = 0 To polyOuter.vertex.Count - 1

                    Dim sline1 As CalnotoCad.slineType = polyOuter.getSegmentFromIndex(j)
                    Dim vProj As CalnotoCad.sVertexType = v1.projectOnLine(sline1)
                    Dim d As Double = v1.distanceToVertex(vProj)
                    If (d < tMin) Then
                        tMin = d
                        tOuter(i) = d
                        indOuter(i) = j
                        vpOuter(i) = vProj
                    End If
                Next
            Next

            'delete intersections with other inner polygon(s) --

            For i = 0 To newPolyContour.vertex.Count - 1
                ' A connector is discarded when it really intersects any contour edge other than
                ' the two edges meeting at its own vertex.
                If indOuter(i) > -1 Then
                    Dim innerSline As New CalnotoCad.slineType(newPolyContour.vertex(i), vpOuter(i), "0", "ByLayer")
                    For j = 0 To newPolyContour.vertex.Count - 1
                        If Not ((i = j) Or (i = j + 1) Or (i = 0 And j = newPolyContour.maxVertex())) Then
                            Dim segment1 As CalnotoCad.slineType = newPolyContour.getSegmentFromIndex(j)
                            Dim intersect1 As CalnotoCad.sVertexType = innerSline.calcIntersectionWithLineContained(segment1, True, 0)
                            If intersect1 IsNot Nothing Then
                                ' real intersection point
                                tOuter(i) = oLength1
                                indOuter(i) = -1
                            End If
                        End If
                    Next
                End If
            Next

            ' RemoveErroneousVertices
            For i = 1 To newPolyContour.vertex.Count - 2
                ' A tied vertex with free vertices on both sides would produce a path of zero
                ' span, so it is untied.
                If (indOuter(i - 1) = -1) And (indOuter(i + 1) = -1) And (indOuter(i) > -1) Then
                    indOuter(i) = -1
                End If
            Next

            ' determine '|' paths --
            Dim pathSwitch(indOuter.GetUpperBound(0) + 1) As Boolean
            ' From here the switch marking, path counting, tracing and connector output work the
            ' same as in CalculateShortestPath.
            Dim prevIndex As Integer = indOuter(newPolyContour.vertex.Count - 1)
            For i = 0 To newPolyContour.vertex.Count
                Dim iNext_1 As Integer = i Mod newPolyContour.vertex.Count
                Dim iNext_2 As Integer = (i + 1) Mod newPolyContour.vertex.Count
                Dim index1 As Integer = indOuter(iNext_1)
                If indOuter(iNext_2) > -1 Then
                    If prevIndex > -1 Or prevIndex = -999 Then pathSwitch(iNext_1) = True
                End If
                prevIndex = index1
            Next
            For i = 0 To newPolyContour.vertex.Count - 1
                If pathSwitch(i) And indOuter(i) > -1 Then indOuter(i) = -2
            Next
            Dim afterFreeVertex As Boolean = False
            If indOuter(newPolyContour.vertex.Count - 1) = -1 Then afterFreeVertex = True
            Dim pathCount As Integer = 0
            For i = 0 To newPolyContour.vertex.Count - 1
                If afterFreeVertex And indOuter(i) > -1 Then pathCount += 1
                If indOuter(i) = -1 Then
                    afterFreeVertex = True
                Else
                    afterFreeVertex = False
                End If
            Next

            Dim totalDistancefromZero As Double = 0
            Dim firstValidFollow As Boolean = False
            Dim firstValidIndex = -1000
            Dim pathOneComplete As Boolean = False
            Dim TPath = New CalnotoCad.sPolylineType
            Dim iSt As Integer = 0
            Dim checkTPathList As New List(Of CalnotoCad.sPolylineType)

            For i1 = 0 To newPolyContour.vertex.Count * 2
                Dim i = i1 Mod newPolyContour.vertex.Count
                Dim ii_1 = (i1 + 1) Mod newPolyContour.vertex.Count

                If (Not firstValidFollow) Then
                    ' the path hasn't started yet.
                    If (indOuter(i) > -1) And (indOuter(ii_1) = -1) Then
                        totalDistancefromZero += vpOuter(i).distanceToVertex(newPolyContour.vertex(i))
                        TPath.addVertex(vpOuter(i))
                        TPath.addVertex(newPolyContour.vertex(i))
                        totalDistancefromZero += newPolyContour.vertex(i).distanceToVertex(newPolyContour.vertex(ii_1))
                        TPath.addVertex(newPolyContour.vertex(ii_1))
                        firstValidFollow = True
                        firstValidIndex = i
                    End If
                Else
                    If indOuter(i) = -1 Then
                        totalDistancefromZero += newPolyContour.vertex(i).distanceToVertex(newPolyContour.vertex(ii_1))
                        TPath.addVertex(newPolyContour.vertex(ii_1))
                    End If

                    If indOuter(ii_1) > -1 Then
                        totalDistancefromZero += vpOuter(ii_1).distanceToVertex(newPolyContour.vertex(ii_1))
                        TPath.addVertex(newPolyContour.vertex(ii_1))
                        TPath.addVertex(vpOuter(ii_1))
                        checkTPathList.Add(TPath)
                        iSt += 1
                        If iSt >= pathCount Then
                            pathOneComplete = True
                            Exit For
                        Else
                            TPath = New CalnotoCad.sPolylineType
                        End If
                    End If
                End If
            Next

            Dim PathlIST As New List(Of CalnotoCad.sPolylineType)

            If pathOneComplete Then
                If totalDistancefromZero < oLength Or checkTPathList.Count > 1 Then
                    For Each jj As CalnotoCad.sPolylineType In checkTPathList
                        PathlIST.Add(jj)
                    Next
                End If
            End If

            For j = 0 To indOuter.GetUpperBound(0)
                If indOuter(j) > -1 Then
                    Dim realoutP As New CalnotoCad.sPolylineType()
                    realoutP.addVertex(newPolyContour.vertex(j))
                    realoutP.addVertex(vpOuter(j))

                    PathlIST.Add(realoutP)
                End If
            Next
            Return PathlIST
        End Function


        ''' <summary>
        ''' Projects ver onto lin and returns the projection only if it lies on the segment, meaning
        ''' the distances to both ends add up to the length within 0.0001. Otherwise it returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function GetProjectionOnSegment(ver As CalnotoCad.sVertexType, lin As CalnotoCad.slineType) As CalnotoCad.sVertexType
            Dim proj As CalnotoCad.sVertexType = ver.projectOnLine(lin)
            Dim DStart As Double = proj.distanceToVertex(lin.vertex(0))
            Dim DEND As Double = proj.distanceToVertex(lin.vertex(1))
            If DStart + DEND - lin.length() < 0.0001 Then
                Return proj
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Rates every punching perimeter built by CalculatePunchingZones. Compression perimeters
        ''' come first, then tension perimeters. Each gets a factored pile force, a capacity and a
        ''' ratio, and for each stage the worst pile is recorded. F.PunchingResults.RAT_MAX ends as
        ''' the largest ratio over both lists. For MaterialType 1 it stays 0.
        ''' </summary>
        Public Shared Sub CalculatePunchingCapacitiesAndChecks(ByRef F As MOD_Footings.Footing, ByRef DS As MOD_DesignSectionClass.DesignSection)
            F.PunchingResults.RAT_MAX = 0
            If F.MaterialType = 1 Then Exit Sub
            Dim MyCoder As New MOD_RCsolver_Calculations.RCsolver()
            Dim fc As Double = MOD_3D_Project.Project3D.Concrete(F.ConcMatIndex).Fc
            Dim RES As New MOD_XmlResults.MyXML_Result()
            ' The ACI stress is computed once and rescaled by ConvEA × ConvLD². Cases under other
            ' codes replace it with a value computed at the pile from the strips' reinforcement
            ' ratios.
            Dim fvc As Double = MyCoder.ACI_318_2019_PunchingShearStressVc(fc, RES, DS.ProjectInfo)
            Dim Fy As Double = MOD_3D_Project.Project3D.RebarSteel(F.RebarMatIndex).Fb
            fvc *= DS.ProjectInfo.ConvEA * DS.ProjectInfo.ConvLD ^ 2
            Dim PHI As Double = 1.0
            Dim numStages As Integer = DS.GetNumberOfStages()
            Dim MyC As MOD_ConcreteCode.ConcreteCode = MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex)
            Dim h As Double = F.T * DS.ProjectInfo.ConvDX
            For Each ps In F.PunchingResults.StageRes
                ps.RAT_MAX = 0
                For Each p In ps.Cases
                    ' A perimeter without a reference point takes the pile's position, which is
                    ' also where the reinforcement ratios are read for codes other than ACI.
                    If p.REFpt Is Nothing Then
                        p.REFpt = New MOD_RC_Slab.Node3D() With {.X = F.Piles(p.iPILE).MyPile.X(), .Y = F.Piles(p.iPILE).MyPile.Y(), .Z = F.Piles(p.iPILE).MyPile.MyPile.Z}
                    End If
                    ' The factor starts at 1 and is replaced by the stage's wall factor when that
                    ' stage uses one. The temporary user code's wall factor, when enabled,
                    ' overrides both.
                    Dim iStage As Integer = ps.MyN
                    Dim ipilecheck As Integer = Math.Min(iStage, numStages)
                    Dim UScode As New MOD_SoilCodes.General_SoilCode()
                    MOD_SoilCodes.Reset_SoilCode(UScode)
                    DS.Return_TempUserCode(iStage, DS.Return_UserCodeIndex(), UScode)
                    Dim F_STR_WALL As Double = 1
                    If DS.Stages(ipilecheck).UseWallFS Then
                        F_STR_WALL = DS.Stages(iStage).FS_STR_Wall
                    End If
                    If (UScode.S(0).UseWallFS) Then
                        F_STR_WALL = UScode.S(0).F_Wall
                    End If
                    ' fvc is shared across cases, but under codes other than ACI it is recomputed
                    ' for every case. Each pile therefore uses the ratio found at its own
                    ' reference point.
                    If Not MyC.IsACI() Then
                        Dim tx As Double = 0
                        Dim pHI1 As Double = 1
                        Dim ro_x As Double, ro_y As Double, ro_1 As Double
                        ' this is a simple way to understand the reinforcement ratio.
                        MOD_SlabStrip.SlabStrip.CalculateReinforcementRatiosXYatPoint(F.SlabStrips, p.REFpt.X, p.REFpt.Y, ro_x, ro_y, h)
                        fvc = MyCoder.PunchingShearStressStrength(fc, RES, DS.ProjectInfo, Fy, ro_1, ro_x, ro_y, True, MyC, 0, pHI1)
                        fvc *= DS.ProjectInfo.ConvEA * DS.ProjectInfo.ConvLD ^ 2
                    End If
                    PunchingShearPerimeterCalcCapEtc(o:=p, FT:=F, fvc:=fvc, MyI:=DS.ProjectInfo, FS:=F_STR_WALL, MyN:=ps.MyN, OptTensionOnly:=False)
                    ' iCRIT holds the pile index of the first case with the largest ratio in this
                    ' stage. Equal later ratios do not replace it.
                    If p.RAT_STR > ps.RAT_MAX Then
                        ps.iCRIT = p.iPILE : ps.RAT_MAX = Math.Max(ps.RAT_MAX, p.RAT_STR)
                    End If
                Next
                F.PunchingResults.RAT_MAX = Math.Max(F.PunchingResults.RAT_MAX, ps.RAT_MAX)
            Next


            ' Tension perimeters go through the same steps, except that the reference point is not
            ' filled in here and the calculation runs in tension mode.
            For Each ps In F.PunchingResults.StageResTension
                ps.RAT_MAX = 0
                For Each p In ps.Cases
                    Dim iStage As Integer = ps.MyN
                    Dim ipilecheck As Integer = Math.Min(iStage, numStages)
                    Dim UScode As New MOD_SoilCodes.General_SoilCode()
                    MOD_SoilCodes.Reset_SoilCode(UScode)
                    DS.Return_TempUserCode(iStage, DS.Return_UserCodeIndex(), UScode)
                    Dim F_STR_WALL As Double = 1
                    If DS.Stages(ipilecheck).UseWallFS Then
                        F_STR_WALL = DS.Stages(iStage).FS_STR_Wall
                    End If
                    If (UScode.S(0).UseWallFS) Then
                        F_STR_WALL = UScode.S(0).F_Wall
                    End If
                    If Not MyC.IsACI Then
                        Dim tx As Double = 0
                        Dim pHI1 As Double = 1
                        Dim ro_x As Double, ro_y As Double, ro_1 As Double
                        ' this is a simple way to understand the reinforcement ratio.
                        MOD_SlabStrip.SlabStrip.CalculateReinforcementRatiosXYatPoint(F.SlabStrips, p.REFpt.X, p.REFpt.Y, ro_x, ro_y, h)
                        fvc = MyCoder.PunchingShearStressStrength(fc, RES, DS.ProjectInfo, Fy, ro_1, ro_x, ro_y, True, MyC, 0, pHI1)
                    End If
                    PunchingShearPerimeterCalcCapEtc(p, F, fvc, DS.ProjectInfo, F_STR_WALL, ps.MyN, True)
                    If p.RAT_STR > ps.RAT_MAX Then
                        ps.iCRIT = p.iPILE : ps.RAT_MAX = Math.Max(ps.RAT_MAX, p.RAT_STR)
                    End If

                Next
                F.PunchingResults.RAT_MAX = Math.Max(F.PunchingResults.RAT_MAX, ps.RAT_MAX)
            Next
        End Sub

        ''' <summary>
        ''' Capacity is the perimeter length times the stress times the effective depth. The demand
        ''' is the pile force for stage MyN times FS. For example, a perimeter of 4, fvc of 100 and
        ''' a of 0.6 give VCAP = 240; a force of 120 with FS 1.5 gives 180 and a ratio of 0.75. If
        ''' VCAP is 0, the Double division gives infinity (or NaN when FxU is 0 too) rather than an
        ''' exception.
        ''' </summary>
        Public Shared Sub PunchingShearPerimeterCalcCapEtc(ByRef o As MOD_SlabStrip.PunchingShearPerimeter, ByRef FT As MOD_Footings.Footing, ByRef fvc As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef FS As Double, ByRef MyN As Integer, ByVal OptTensionOnly As Boolean)
            Dim L_PERI As Double = 0
            For Each j In o.PERS
                L_PERI += j.GetLength()
            Next
            ' The embedment counts only when it is not negative, and a header plate adds its
            ' thickness on top.
            Dim h_emb As Double = FT.Piles(o.iPILE).EmbedmentIntoCap
            h_emb = Math.Max(h_emb, 0)
            If FT.Piles(o.iPILE).UseHeaderPlate Then h_emb += FT.Piles(o.iPILE).PlateT

            Dim L As Double = 0.25 'external row of reinforcement 0.25 thumb rule so that we execute the external comression steel and the internal pressure skin concrete
            If MyI.UnitSystem > MODprojectInfo.eUnitSystem.English Then L = 10 'mm
            ' The compression depth is what remains of T above the embedment; in tension mode it
            ' is the embedment itself. The absolute value in VCAP keeps a negative depth from
            ' giving a negative capacity.
            Dim a As Double = FT.T - h_emb * MyI.ConvDX
            If OptTensionOnly Then
                a = FT.Piles(o.iPILE).EmbedmentIntoCap
            End If
            o.VCAP = (L_PERI * fvc * Math.Abs(a))
            ' In compression mode only positive forces count, and tension is clipped to 0. In
            ' tension mode only negative forces count, kept negative, and any positive force gives
            ' 0. The ratio then uses the magnitude.
            If OptTensionOnly = False Then
                o.FxU = Math.Max(FT.Piles(o.iPILE).MyPile.MyRes.Fx(MyN) * FS, 0)
            Else
                If FT.Piles(o.iPILE).MyPile.MyRes.Fx(MyN) < 0 Then
                    o.FxU = Math.Min(FT.Piles(o.iPILE).MyPile.MyRes.Fx(MyN) * FS, 0)
                Else
                    o.FxU = 0 'ONLY TENSION LOOKED 
                End If
            End If
            o.RAT_STR = Math.Abs(o.FxU) / o.VCAP

        End Sub

    End Class

End Module
End Namespace
