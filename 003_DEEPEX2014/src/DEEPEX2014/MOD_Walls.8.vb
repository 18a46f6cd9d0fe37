Option Strict Off
Option Explicit On
Imports System.Math
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_WallTemplate
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_Walls
''' <summary>
''' Works out one factored shear capacity TF for the whole wall. It then lowers the left and right
''' capacity of every used stage to TF, and never raises them.
''' </summary>
Public Sub Vcapacity_PlainPileWall(ByRef MyN As Integer, ByRef MyW As Wall, ByRef MyU As Integer,
                     ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptionReplaceVcap As Boolean, ByVal FS_DIV As Double, ByRef Wres As WallBeamResults, ByVal IsPlainConcrete As Boolean)
        'option replace vcap is retroactive code for ' allowing only one number for vcapacity each stage
        'although answers are now better
        'no longer used-- now using MOD_Walls-SHEETPILE to have one number for PW per stage as well

        '*********
        Dim ConvdiaM As Double 'this is a general variable for diameter in meters
        ' Converts spacing and width into section length units: 12 when MyU is below 2, otherwise
        ' the project's ConvLD.
        ConvdiaM = 12 'foot to inches
        If MyU >= 2 Then ConvdiaM = MyI.ConvLD 'meters to inches

        '#######
        ' all of these variables are VERY SWITCHED
        '######
        Dim SspacingInside As Double 'spacing in USER units-- lenght dim
        SspacingInside = MyW.S * ConvdiaM

        Dim DiaphH As Double 'depth of diaphrgm

        ' The diaphragm depth is taken as the pile diameter. Without reinforcement the wall width
        ' W is used, because no diaphragm section may exist yet.
        DiaphH = MyW.Diaphragm(0).H 'dim
        If MyW.UseReinforcement = False Then 'use plain concrete-- in case we don't
            'have the project diaphM until plain pile code
            DiaphH = MyW.W * ConvdiaM
        End If

        Dim DiaphR As Double 'radius of diaphram
        DiaphR = DiaphH / 2 'dim

        Dim DiaphA As Double 'area of diaph
        Dim MyGamma As Double
        MyGamma = MOD_3D_Project.Project3D.Concrete(MyW.ConcMatIndex).g 'specific gravity of the material

        'plain concrete factor of safety area
        Dim WaterDensity As Double
        WaterDensity = MODwater.WaterSetDensity(0, MyI)
        Dim IsFloating As Boolean
        IsFloating = False
        Dim F4 As Double 'BASE CODE
        F4 = 0.85
        Dim F5 As Double
        F5 = 1.0
        ' Mode 1 marks concrete lighter than 2.25 times water density as floating. In this routine
        ' that cuts Fvc by F5 = 0.75.
        Select Case MyW.PlainConcreteCodeMode
            Case 0
                'accept AC-318 code calc
            Case 1
                F4 = 0.6
                If MyGamma < WaterDensity * 2.25 Then
                    IsFloating = True
                    F5 = 0.75
                End If
        End Select

        Dim Fvc As Double
        Fvc = VFrFvc_ACI318(0, MyW.Fc, F4, MyU, MyI, True, IsPlainConcrete) * F5

        Dim MyThick As Double
        Dim TF As Double 'total factored vcap
        Dim x As Double, theta As Double, Py As Double


        Dim MyXML_Result As MOD_XmlResults.MyXML_Result
        MyXML_Result = New MOD_XmlResults.MyXML_Result

        Dim SpacingBetweenPiles As Double
        ' Clear gap between piles; it is negative when neighbours overlap. Example: S=3 with
        ' factor 12 gives 36, and DiaphH=30 leaves a gap of 6.
        SpacingBetweenPiles = (MyW.S * ConvdiaM - DiaphH) 'in USER UNITS

        'if we are secant then maybe there is an empty pile (we aren't checking the large strength of the other possible option)
        DiaphA = MyW.Diaphragm(0).A 'this is already in user units and needs to get converted to force

        ' The empty piles overlap when the gap is smaller than n times their diameter.
        If (MyW.WallType = 2 And MyW.Secant_MultipleEmptyPiles) Then
            Dim DiaphH_empty As Double : DiaphH_empty = DiaphH
            If MyW.Secant_EmptyPile_Different Then DiaphH_empty = MyW.Secant_EmptyPile_Size * MyI.ConvLD
            If SpacingBetweenPiles < DiaphH_empty * MyW.Secant_NemptyPiles Then
                ' This reduces to tlen = gap/(2*n*D). When 0 <= gap < n*D the Acos argument stays
                ' below 0.5. Example: D=24, gap=12, n=2 gives tlen 0.125 and a thickness of about
                ' 23.8.
                Dim x1 As Double = DiaphH_empty / 2 - 1 / 2 * SpacingBetweenPiles / MyW.Secant_NemptyPiles
                Dim tlen As Double = System.Math.Abs((1 / 2 * DiaphH_empty - x1) / DiaphH_empty)
                theta = Acos(tlen)
                MyThick = DiaphH_empty * Math.Sin(theta)
                TF = MyThick * MyI.ConvLD * Fvc * 4 * 2
            Else
                TF = DiaphA * Fvc / 2 'horizonta
            End If
        Else
            ' The spacing test is rounded to 3 decimals so that float residue does not count as a
            ' gap. A positive result means the empty pile clears the main piles, and the full area
            ' of the empty pile is used.
            If MyW.WallType = 2 And MyW.Secant_EmptyPile_Different Then
                'loop around the entire thing

                'if they will mess?
                If (System.Math.Round((MyW.S - DiaphH / ConvdiaM - MyW.Secant_EmptyPile_Size), 3)) > 0 Then
                    DiaphA = System.Math.PI / 4 * (MyW.Secant_EmptyPile_Size * ConvdiaM) ^ 2
                    TF = DiaphA * Fvc / 2
                Else
                    Dim MyCirc_X As Double = MyW.Secant_EmptyPile_Size * MyI.ConvLD * 0.5
                    Dim MyCirc_Y As Double

                    ' Law of cosines for a triangle with sides DiaphR, half the spacing and the
                    ' empty-pile radius. A result outside [-1, 1] makes Acos return NaN.
                    MyCirc_Y = ((DiaphR ^ 2 + (0.5 * SspacingInside) ^ 2 - MyCirc_X ^ 2) / (DiaphR * SspacingInside))
                    theta = Acos(MyCirc_Y)

                    MyThick = DiaphR * Math.Sin(theta) * 2

                    SpacingBetweenPiles = (MyW.S * ConvdiaM - MyW.Secant_EmptyPile_Size * MyI.ConvLD)
                    TF = MyThick * SpacingBetweenPiles * Fvc * 4 * 2
                End If
            Else
                ' When the gap is negative in the overlapping case, neither assignment runs and TF
                ' stays 0. The Min below then sets every used stage capacity to 0.
                If (DiaphH <= 0.5 * SspacingInside Or MyW.WallType = 0) Then
                    'total area of piles --
                    TF = DiaphA * Fvc / 2 'horizontal
                Else
                    'they mess? then calculate
                    If DiaphH > 0.5 * SspacingInside And SpacingBetweenPiles >= 0 Then
                        theta = Acos(0.5 * SspacingInside / DiaphH)
                        MyThick = DiaphR * Math.Sin(theta) * 2
                        TF = MyThick * SpacingBetweenPiles * Fvc * 4 * 2
                    End If
                End If
            End If
        End If

        'conver to force
        TF = TF * MyI.ConvFY / FS_DIV

        ' TF was converted by ConvFY and divided by FS_DIV above. A positive TF over an FS_DIV of
        ' 0 becomes infinity, and the Min then leaves the stage values unchanged.
        Dim I As Integer
        ' Stages flagged in DoNotUseBaseWall keep their existing capacities.
        For I = 0 To Wres.VultL.GetUpperBound(0) 'this is fairly complicated
            If Wres.DoNotUseBaseWall(I, MyN) = False Then
                Wres.VultL(I, MyN) = System.Math.Min(TF, Wres.VultL(I, MyN))
                Wres.VultR(I, MyN) = System.Math.Min(TF, Wres.VultR(I, MyN))
            End If
        Next


    End Sub

    ''' <summary>
    ''' Same geometry as Vcapacity_PlainPileWall, but Fc comes from the row's concrete. The floating
    ''' check still reads the wall's ConcMatIndex.
    ''' </summary>
    Public Sub Vcapacity_PlainPileWall_DifferentUnreinforcedPile(ByRef MyN As Integer, ByRef MyW As Wall, ByRef MyU As Integer,
                     ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptionReplaceVcap As Boolean,
                                                                      ByVal FS_DIV As Double, ByRef MyConcIndex As Integer, ByRef Wres As WallBeamResults, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'version of Vcapacity Plain concrete that works on strength of plain concrete based on each
        'rows strength--
        'option replace vcap is retroactive code for
        ' allowing only one number for vcapacity each stage
        'although answers are now better
        'no longer used-- now using MOD_Walls-SHEETPILE to have one number for PW per stage as well

        Dim ConvdiaM As Double = 12
        Dim SspacingInside As Double
        Dim DiaphH As Double
        Dim DiaphR As Double
        Dim DiaphA As Double
        Dim Row_Fc As Double

        ' The index is clamped to the Concrete array. An empty array still leaves -1 and fails on
        ' access.
        Dim ConMatIndex As Integer = System.Math.Max(MyConcIndex, 0)
        ConMatIndex = System.Math.Min(ConMatIndex, P3.Concrete.GetUpperBound(0))
        Row_Fc = P3.Concrete(ConMatIndex).Fc

        If MyU >= 2 Then ConvdiaM = MyI.ConvLD

        SspacingInside = MyW.S * ConvdiaM

        DiaphH = MyW.Diaphragm(0).H
        If MyW.UseReinforcement = False Then
            '           'use plain concrete-- in case we dont
            'have the project diaph
            DiaphH = MyW.W * ConvdiaM
        End If

        DiaphR = DiaphH / 2

        'plain concrete factor of saefty
        'plain concrete factor of safety area
        Dim MyGamma As Double
        MyGamma = MOD_3D_Project.Project3D.Concrete(MyW.ConcMatIndex).g 'specific gravity of the material

        'plain concrete factor of safety area
        Dim WaterDensity As Double
        WaterDensity = MODwater.WaterSetDensity(0, MyI)
        Dim IsFloating As Boolean
        IsFloating = False
        Dim F4 As Double 'BASE CODE
        F4 = 0.85
        Dim F5 As Double
        F5 = 1.0
        ' Mode 1 lowers F4 to 0.6, and F4 is passed to VFrFvc_ACI318 below.
        Select Case MyW.PlainConcreteCodeMode
            Case 0
                'accept AC-318 code calc
            Case 1
                F4 = 0.6
                If MyGamma < WaterDensity * 2.25 Then
                    IsFloating = True
                    F5 = 0.75
                End If
        End Select

        Dim Fvc As Double
        Fvc = VFrFvc_ACI318(0, Row_Fc, F4, MyU, MyI, True, True) * F5
        Dim MyThick As Double
        Dim TF As Double 'total factored vcap

        Dim SpacingBetweenPiles As Double
        SpacingBetweenPiles = (MyW.S * ConvdiaM - DiaphH) 'in USER UNITS

        'so, I know if the pile will be rejected or not

        'if we are secant then maybe there is an empty pile (we aren't checking the large strenght of the other passible option)

        DiaphA = MyW.Diaphragm(0).A 'this is already in user units and needs to get converted to force

        If (MyW.WallType = 2 And MyW.Secant_MultipleEmptyPiles) Then
            Dim DiaphH_empty As Double : DiaphH_empty = DiaphH
            If MyW.Secant_EmptyPile_Different Then DiaphH_empty = MyW.Secant_EmptyPile_Size * MyI.ConvLD
            If SpacingBetweenPiles < DiaphH_empty * MyW.Secant_NemptyPiles Then
                Dim x1 As Double = DiaphH_empty / 2 - 1 / 2 * SpacingBetweenPiles / MyW.Secant_NemptyPiles
                Dim tlen As Double = System.Math.Abs((1 / 2 * DiaphH_empty - x1) / DiaphH_empty)
                Dim theta As Double = Acos(tlen)
                Dim MyThick2 = DiaphH_empty * Math.Sin(theta)
                TF = MyThick2 * MyI.ConvLD * Fvc * 4 * 2
            Else
                TF = DiaphA * Fvc / 2 'horizonta
            End If
        Else
            If MyW.WallType = 2 And MyW.Secant_EmptyPile_Different Then
                'loop around the entire thing

                'if the circles miss eachother

                'if they mess?
                If (System.Math.Round((MyW.S - DiaphH / ConvdiaM - MyW.Secant_EmptyPile_Size), 3)) > 0 Then
                    DiaphA = System.Math.PI / 4 * (MyW.Secant_EmptyPile_Size * ConvdiaM) ^ 2
                    TF = DiaphA * Fvc / 2
                Else
                    ' solve the spacing

                    Dim MyCirc_X As Double = MyW.Secant_EmptyPile_Size * MyI.ConvLD * 0.5
                    ' Half the clear gap, used as the distance from the empty pile's centre. When
                    ' it is larger than that pile's radius, Sqrt returns NaN. Example: radius 12
                    ' and offset 6 give 2*Sqrt(108) ~ 20.8.
                    Dim MyCirc_Y As Double = (MyW.S * MyI.ConvLD - DiaphH) / 2

                    Dim MyThick2 As Double
                    MyThick2 = Math.Sqrt(MyCirc_X ^ 2 - MyCirc_Y ^ 2)
                    MyThick = MyThick2 * 2  'for x length needed in vert. piece
                    SpacingBetweenPiles = (MyW.S * ConvdiaM - MyW.Secant_EmptyPile_Size * MyI.ConvLD)
                    TF = MyThick * SpacingBetweenPiles * Fvc * 4 * 2
                End If

            Else


                If (DiaphH <= 0.5 * SspacingInside Or MyW.WallType = 0) Then
                    'total area of piles --
                    TF = DiaphA * Fvc / 2 'horizontal
                Else
                    'they mess? then calculate
                    Dim theta As Double = Acos(0.5 * SspacingInside / DiaphH)
                    ' This branch only runs when DiaphH exceeds half the spacing, so the Acos
                    ' argument is below 1.
                    MyThick = DiaphR * Math.Sin(theta) * 2
                    If SpacingBetweenPiles >= 0 Then TF = MyThick * SpacingBetweenPiles * Fvc * 4 * 2
                End If
            End If
        End If

        'conver to force
        TF = TF * MyI.ConvFY / FS_DIV
        Dim I As Integer
        For I = 0 To Wres.VultL.GetUpperBound(0)
            If Wres.DoNotUseBaseWall(I, MyN) = False Then
                Wres.VultL(I, MyN) = System.Math.Min(TF, Wres.VultL(I, MyN))
                Wres.VultR(I, MyN) = System.Math.Min(TF, Wres.VultR(I, MyN))
            End If
        Next


    End Sub

    ''' <summary>
    ''' Unlike the plain-pile routines, this one overwrites SecantVcap and SecantSpan for every used
    ''' stage instead of taking a minimum.
    ''' </summary>
    Public Sub Vcapacity_SecantCheckLagging(ByRef MyN As Integer, ByRef MyW As Wall, ByRef MyU As Integer,
                     ByRef MyI As MODprojectInfo.ProjectInformation, ByVal FS_DIV As Double, ByRef MyConcIndex As Integer, ByRef Wres As WallBeamResults, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'version of Vcapacity Lagging with new intersection span logic

        Dim ConvdiaM As Double = 12
        Dim SspacingInside As Double
        Dim DiaphH As Double
        Dim DiaphR As Double
        Dim DiaphA As Double
        Dim Row_Fc As Double

        Dim ConMatIndex As Integer = System.Math.Max(MyConcIndex, 0)
        ConMatIndex = System.Math.Min(ConMatIndex, P3.Concrete.GetUpperBound(0))
        Row_Fc = P3.Concrete(ConMatIndex).Fc

        If MyU >= 2 Then ConvdiaM = MyI.ConvLD

        SspacingInside = MyW.S * ConvdiaM

        DiaphH = MyW.Diaphragm(0).H
        If MyW.UseReinforcement = False Then
            DiaphH = MyW.W * ConvdiaM
        End If

        DiaphR = DiaphH / 2

        'plain concrete factor of safety area
        Dim MyGamma As Double = MOD_3D_Project.Project3D.Concrete(MyW.ConcMatIndex).g
        Dim WaterDensity As Double = MODwater.WaterSetDensity(0, MyI)
        Dim IsFloating As Boolean = False
        Dim F4 As Double = 0.85
        Dim F5 As Double = 1.0

        Select Case MyW.PlainConcreteCodeMode
            Case 0
            Case 1
                F4 = 0.6
                If MyGamma < WaterDensity * 2.25 Then
                    IsFloating = True
                    F5 = 0.75
                End If
        End Select

        Dim Fvc As Double = VFrFvc_ACI318(0, Row_Fc, F4, MyU, MyI, True, True) * F5

        Dim MyThick As Double
        Dim TF As Double

        ' Calculate spacing between piles
        Dim SpacingBetweenPiles As Double = (MyW.S * ConvdiaM - DiaphH)

        DiaphA = MyI.ConvLD
        MyThick = 2
        'find overlap

        Dim D2_use As Double = DiaphH
        ' The second circle is the empty pile when its size differs, and otherwise the same size
        ' as the main pile.
        If MyW.Secant_EmptyPile_Different Then D2_use = MyW.Secant_EmptyPile_Size * MyI.ConvLD

        ' At least one secondary pile is always modelled, so the spacing split S/(n2+1) never
        ' divides by zero.
        Dim n2 As Integer = 1
        If MyW.Secant_NemptyPiles > 1 Then
            n2 = MyW.Secant_NemptyPiles
        End If

        Dim intersectionResults As IntersectionSpanResult = CalculateIntersectionSpanDistance(MyW.S * ConvdiaM, DiaphH, D2_use, n2)

        If intersectionResults.HasIntersections Then
            ' Uses the overlap at the smallest X after sorting. Without intersections TF stays 0
            ' and the span stays 0.
            TF = intersectionResults.OverlapDepths(0) * MyI.ConvLD * 2 * Fvc
            ' Only the span is converted by ConvDX, and only in this local copy that is written to
            ' SecantSpan.
            intersectionResults.DistanceBetweenFirstAndLast *= MyI.ConvDX
        Else
            TF = 0.0
        End If

        TF = TF / FS_DIV

        For I As Integer = 0 To Wres.SecantVcap.GetUpperBound(0)
            If Not Wres.DoNotUseBaseWall(I, MyN) Then
                Wres.SecantVcap(I, MyN) = TF
                Wres.SecantSpan(I, MyN) = intersectionResults.DistanceBetweenFirstAndLast
            End If
        Next
    End Sub

    'NEW INTERSECTION SPAN LOGIC 
    'FOR MULTIPLE PILES ALONG THE SPAN OF THE SECANT WALL
    'these functions assume a two-pile profile, one large pile and one smaller pile

    ''' <summary>
    ''' Calculate intersection span accounting for piles along entire span
    ''' </summary>
    ''' <param name="S">Main pile spacing (center to center)</param>
    ''' <param name="D1">Main pile diameter</param>
    ''' <param name="D2">Secant pile diameter</param>
    ''' <param name="n2">Number of SECONDARY piles between two large piles (not including the large piles themselves)</param>
    ''' <returns>Intersection span structure containing overlap information</returns>
    Public Function CalculateIntersectionSpanDistance(ByVal S As Double, ByVal D1 As Double, ByVal D2 As Double, ByVal n2 As Integer) As IntersectionSpanResult
        ' Main piles sit at x=0 and x=S, and secondary pile j sits at j*S/(n2+1). Example: S=36
        ' and n2=2 put them at 12 and 24. When n2 <= 0 both loops are skipped and no intersection
        ' is found.
        Dim result As New IntersectionSpanResult()
        result.MainPileSpacing = S
        result.NumberOfSecondaryPiles = n2

        ' Calculate secondary pile spacing (evenly distributed between main piles)
        ' n2 secondary piles divide S into (n2+1) equal segments
        Dim sec_pile_spacing As Double = S / (n2 + 1)

        ' Radii
        Dim R1 As Double = D1 / 2
        Dim R2 As Double = D2 / 2

        ' Lists to store all intersection points and their overlap depths
        Dim allIntersections As New List(Of Double)
        Dim allOverlapDepths As New List(Of Double)

        ' Check intersections with LEFT large pile (at x=0)
        Dim leftOverlapDepth As Double
        For j As Integer = 1 To n2
            Dim secondaryX As Double = j * sec_pile_spacing

            ' CRITICAL: Check if this secondary pile should even CONNECT to the main pile
            ' Piles only connect if their gap is less than the sum of both radii
            If secondaryX < R1 + R2 Then
                ' The pre-check matches the upper bound in CalculateIntersectionPoint. A return of
                ' -1 means no crossing, while x = 0 is kept.
                Dim x As Double = CalculateIntersectionPoint(0, secondaryX, R1, R2, leftOverlapDepth)
                If x >= 0 Then
                    allIntersections.Add(x)
                    allOverlapDepths.Add(leftOverlapDepth)
                End If
            End If
        Next

        ' Check intersections with RIGHT large pile (at x=S)
        Dim rightOverlapDepth As Double
        For j As Integer = 1 To n2
            Dim secondaryX As Double = j * sec_pile_spacing
            Dim distFromRight As Double = Math.Abs(S - secondaryX)

            ' Only check if secondary pile is close enough to connect to right pile
            If distFromRight < R1 + R2 Then
                ' Points from the right pile are only kept inside [0, S], the span between the two
                ' main piles.
                Dim x As Double = CalculateIntersectionPoint(S, secondaryX, R1, R2, rightOverlapDepth)
                If x >= 0 And x <= S Then
                    allIntersections.Add(x)
                    allOverlapDepths.Add(rightOverlapDepth)
                End If
            End If
        Next

        ' Create pairs and sort by X coordinate
        Dim intersectionPairs As New List(Of Tuple(Of Double, Double))
        For i As Integer = 0 To allIntersections.Count - 1
            intersectionPairs.Add(New Tuple(Of Double, Double)(allIntersections(i), allOverlapDepths(i)))
        Next
        ' List.Sort is not stable, so when two points share an X the depth kept by the pass below
        ' is not fixed.
        intersectionPairs.Sort(Function(x, y) x.Item1.CompareTo(y.Item1))

        ' Remove duplicates (with small tolerance) and separate arrays
        Dim tolerance As Double = 0.001
        ' Each point is compared with the point before it in sorted order, not with the last point
        ' kept. A run of points each within 0.001 of its neighbour therefore collapses to its
        ' first point. The tolerance is in the caller's length units.
        Dim uniqueX As New List(Of Double)
        Dim uniqueDepths As New List(Of Double)

        For i As Integer = 0 To intersectionPairs.Count - 1
            If i = 0 OrElse Math.Abs(intersectionPairs(i).Item1 - intersectionPairs(i - 1).Item1) > tolerance Then
                uniqueX.Add(intersectionPairs(i).Item1)
                uniqueDepths.Add(intersectionPairs(i).Item2)
            End If
        Next

        result.IntersectionPoints = uniqueX.ToArray()
        result.OverlapDepths = uniqueDepths.ToArray()
        result.NumberOfIntersections = uniqueX.Count

        ' A single distinct crossing is reported as no intersection. At least two are needed so
        ' that the first-to-last span is defined. With fewer, the arrays are still filled but the
        ' span and depths are 0.
        If uniqueX.Count >= 2 Then
            result.HasIntersections = True
            result.FirstIntersectionX = uniqueX(0)
            result.LastIntersectionX = uniqueX(uniqueX.Count - 1)
            result.DistanceBetweenFirstAndLast = uniqueX(uniqueX.Count - 1) - uniqueX(0)

            ' Calculate average and max overlap depths
            result.AverageOverlapDepth = Mod_Math.List_FindAverage(uniqueDepths)
            result.MaxOverlapDepth = Mod_Math.List_FindMAX(uniqueDepths)
        Else
            result.HasIntersections = False
            result.DistanceBetweenFirstAndLast = 0.0
            result.AverageOverlapDepth = 0.0
            result.MaxOverlapDepth = 0.0
        End If

        Return result
    End Function

    ''' <summary>
    ''' Helper function to calculate a single intersection point between two circles
    ''' </summary>
    ''' <param name="mainPileX">X center of main pile</param>
    ''' <param name="secPileX">X center of secondary pile</param>
    ''' <param name="R1">Main pile radius</param>
    ''' <param name="R2">Secondary pile radius</param>
    ''' <returns>X coordinate of intersection, or -1 if no valid intersection</returns>
    Private Function CalculateIntersectionPoint(ByVal mainPileX As Double, ByVal secPileX As Double,
                                                 ByVal R1 As Double, ByVal R2 As Double,
                                                 ByRef overlapDepth As Double) As Double
        ' Returns -1 and zero depth when the circles are apart or just touching (dx >= R1+R2), or
        ' when one lies inside the other (dx <= |R1-R2|); the second test also rules out dx = 0
        ' before the division below.
        Dim dx As Double = Math.Abs(secPileX - mainPileX)

        ' Check if circles actually intersect
        If dx >= (R1 + R2) OrElse dx <= Math.Abs(R1 - R2) Then
            overlapDepth = 0.0
            Return -1.0
        End If

        ' a is the distance from the main pile centre to the chord through both crossing points.
        ' Example: R1=12, R2=9, dx=15 gives a = (144-81+225)/30 = 9.6.
        Dim a As Double = (R1 * R1 - R2 * R2 + dx * dx) / (2.0 * dx)
        Dim h As Double = R2 - (dx - a)

        ' Calculate overlap depth if circles overlap (h > 0)
        If h > 0 Then
            ' h is the depth of the secondary pile's cap cut off by that chord, and overlapDepth
            ' is the chord length. Example: h = 9-(15-9.6) = 3.6, ratio 0.6, Acos ~ 53.1 deg,
            ' depth = 2*9*0.8 = 14.4, which matches 2*Sqrt(12^2-9.6^2).
            Dim Myratio As Double = Math.Abs((R2 - h) / R2)
            Dim ThetaMaincablePileZone As Double = Math.Acos(Myratio)
            overlapDepth = 2.0 * R2 * Math.Sin(ThetaMaincablePileZone)
        Else
            overlapDepth = 0.0
        End If
        Dim IntersectionX As Double
        ' The point is placed on the side of the main pile that faces the secondary pile, so the
        ' right pile at S gives S - a.
        If mainPileX < secPileX Then
            IntersectionX = mainPileX + a
        Else
            IntersectionX = mainPileX - a
        End If

        Return IntersectionX
    End Function

    ''' <summary>
    ''' Backward compatibility wrapper - returns just the span distance
    ''' Use this when you only need the distance value
    ''' </summary>
    Public Function GetIntersectionSpanDistance(ByVal S As Double, ByVal D1 As Double, ByVal D2 As Double, ByVal n2 As Integer) As Double
        ' The value is in the units of S and has no ConvDX applied. It is 0 when fewer than two
        ' crossings exist.
        Dim result As IntersectionSpanResult = CalculateIntersectionSpanDistance(S, D1, D2, n2)
        Return result.DistanceBetweenFirstAndLast
    End Function
    'DO THE REAL WORK OF THE SUPPORT DESIGN
    Public Function Redesign_Wall_WithSupports(ByRef MyW As WallInstance, ByRef ST As List(Of MOD_StageClass.Stage), ByRef SP As List(Of MOD_Supports.Support), ByRef MyR As MOD_Redesign.DEEP_Redesign, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                               ByRef UserSoilCodeIndex1 As Integer, ByRef MyWres As MOD_WallResults.WallResults, ByRef MyWsec As Wall, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional OverrideFileNumber As Integer = -1) As Boolean

        ' Finds the critical stages, redesigns the section for the wall type, then refreshes
        ' capacities for all stages. Returns False for the RT wall path and for types 6 to 9.
        Dim I As Integer, Istage As Integer, id As Integer

        'first find which stage is critical in global stability

        Dim Critical_SlideIndex As Integer
        Dim Wtop As Double
        Dim Rneeded As Double
        Dim BottomWallIndex As Integer, TopWallIndex As Integer, Stage_ID_N As Integer, Stage_ID_M As Integer
        Dim Pi As Double, Ri As Double, Wbeam As Double, Temp1 As Double
        Dim Lu1 As Double, Lu2 As Double, LuN As Double, LuM As Double
        Dim DidRedesignHappen As Boolean = False

        Redesign_Wall_DetCritical(MyWres, ST, Wtop, Pi, Temp1, Wbeam, Ri, Rneeded, BottomWallIndex, Stage_ID_N, TopWallIndex, Stage_ID_M)

        Critical_SlideIndex = Critical_SlideIndex
        'now stages N and M are critical need to figure out L for each section

        If SP Is Nothing Then
            ' Lu1 runs from the top to the bottom wall index, and Lu2 from stage N to the
            ' elevation of stage M. The support version gets the elevation after CInt, which
            ' rounds to the nearest integer.
            Lu1 = MOD_Walls.Lu_Wall_At_I_noSupports(TopWallIndex, MyWres, ST, MyWres.RES.EL(BottomWallIndex), Wbeam, True)
            Lu2 = MOD_Walls.Lu_Wall_At_I_noSupports(Stage_ID_N, MyWres, ST, MyWres.RES.EL(Stage_ID_M), Wbeam, True)
        Else
            Lu1 = CDbl(MOD_Walls.Lu_Wall_At_I_wSupports(TopWallIndex, MyWres, SP, ST, CInt(MyWres.RES.EL(BottomWallIndex)), Wbeam, Windex, True))
            Lu2 = CDbl(MOD_Walls.Lu_Wall_At_I_wSupports(Stage_ID_N, MyWres, SP, ST, CInt(MyWres.RES.EL(Stage_ID_M)), Wbeam, Windex, True))
        End If

        ' RT walls are optimized in place on DS and never set DidRedesignHappen.
        If MyW.UseRT_Wall Then
            'if this wall uses a section get the lateral loads from the section or create a local section
            'the code should look like the same code we use in mod_walls-mainsub but only looking at the control stage
            'MODifies DS, finds right force and moments for cap shear and BRD
            Call MOD_RT_WALL.OptimizeReinforcementBasedOnPoint(MyWres, DS, DS.Staging(Windex).RT_Wal, MyWsec, BottomWallIndex, TopWallIndex, Stage_ID_N, Stage_ID_M, MyR, P3, P3.RT_WallSections(DS.Staging(Windex).MyWall.MyRT_WallIndex))

        Else
            Select Case MyWsec.WallType

                Case 0 'a soldier pile wall
                    If Not MyWsec.UseReinforcement Then
                        DidRedesignHappen = Redesign_SoldierPileWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                           DS.MySteelCode, MyR, MyI.UnitSystem, MyI, DS.SizeStandard, MyWres, P3, ModOpt:=DS.ModelOptOptions, DS:=DS, UserSoilCodeIndex1:=UserSoilCodeIndex1)

                    ElseIf MyWsec.UsePlainConcrete = False Then
                        'reinforced concrete soldier pile wall
                        DidRedesignHappen = Redesign_ReinforcedPileWall(MyWsec, ST, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                           DS.MySteelCode, MyR, MyI, MyWres, P3)

                    Else

                        'plain concrete soldier pile wall
                        DidRedesignHappen = Redesign_PlainConcreteWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, ST, MyI.UnitSystem, MyI, MyWres)
                    End If
                Case 1 'sheet pile wall
                    DidRedesignHappen = Redesign_Wall_SheetPile(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                      DS.MySteelCode, MyR, MyI.UnitSystem, DS, Windex, MyWres, UserSoilCodeIndex1, OverrideFileNumber)

                Case 2 'secant pile walls
                    If MyWsec.UseReinforcement = False Then
                        DidRedesignHappen = Redesign_SecantPileWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                               DS.MySteelCode, MyR, MyI.UnitSystem, MyI, DS.SizeStandard, MyWres, P3, DS.ModelOptOptions.ReturnPrefferedWallSizeArray(2, False, MyI), DS:=DS, UserSoilCodeIndex1:=UserSoilCodeIndex1)

                    Else
                        If MyWsec.UsePlainConcrete = False Then
                            DidRedesignHappen = Redesign_ReinforcedPileWall(MyWsec, ST, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                               DS.MySteelCode, MyR, MyI, MyWres, P3)
                        Else
                            DidRedesignHappen = Redesign_PlainConcreteWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, ST, MyI.UnitSystem, MyI, MyWres)

                        End If
                    End If
                Case 3 'cofferd

                    If Not MyWsec.UseReinforcement Then
                        DidRedesignHappen = Redesign_SecantPileWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                                           DS.MySteelCode, MyR, MyI.UnitSystem, MyI, DS.SizeStandard, MyWres, P3, DS.ModelOptOptions.ReturnPrefferedWallSizeArray(2, False, MyI), DS:=DS, UserSoilCodeIndex1:=UserSoilCodeIndex1)
                    Else
                        'its a solder pile wall. we save the plain beam here

                        If MyWsec.UsePlainConcrete = False Then
                            DidRedesignHappen = Redesign_ReinforcedPileWall(MyWsec, ST, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                   DS.MySteelCode, MyR, MyI, MyWres, P3)
                        Else
                            DidRedesignHappen = Redesign_PlainConcreteWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, ST, MyI.UnitSystem, MyI, MyWres)
                        End If
                    End If

                Case 4
                    DidRedesignHappen = Redesign_DiaphragmWall(MyWsec, ST, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                             DS.MySteelCode, MyR, MyI, MyWres, P3)
                Case 5
                    DidRedesignHappen = Redesign_SecantPileWall(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                                           DS.MySteelCode, MyR, MyI.UnitSystem, MyI, DS.SizeStandard, MyWres, P3, DS.ModelOptOptions.ReturnPrefferedWallSizeArray(4, False, MyI), DS:=DS, UserSoilCodeIndex1:=UserSoilCodeIndex1)
                Case 6

                Case 7

                Case 8

                Case 9

                Case 10  'timber sheet pile wall
                    DidRedesignHappen = Redesign_Wall_TimberSheetPile(MyWsec, TopWallIndex, BottomWallIndex, Stage_ID_M, Stage_ID_N, Lu1, Lu2,
                                  DS.TimberCodeIndex, MyR, MyI.UnitSystem, DS, Windex, MyWres, 1, P3)
            End Select
        End If

        'Ok those loops recalc'd lu for the stages, which didn't exist yet now lets fix this
        'so lets fill in the wall
        Dim Fdummy(MyW.Nd) As Double
        Dim dummy As New MOD_SoilCodes.General_SoilCode
        Dim FS As Double = 1.0
        Dim dummy11 As Boolean = False
        ' A soil-code wall factor overrides the stage factor, because it is checked second.
        For J As Integer = 0 To ST.Count - 1
            dummy11 = False : FS = 1.0
            If ST(J).UseWallFS Then dummy11 = True : FS = ST(J).FS_STR_Wall
            DS.Return_TempUserCode(J, UserSoilCodeIndex1, dummy)
            If dummy.S(0).UseWallFS Then dummy11 = True : FS = dummy.S(0).F_Wall
            ' Copies stage J's column of RES.P, so RES.P needs at least Nd+1 rows.
            For I = 0 To MyW.Nd
                Fdummy(I) = MyWres.RES.P(I, J)
            Next

            Dim MyUnbraced As New WallUnbracedLengthTemporary
            MyUnbraced.SetFromWallType(MyWres.RES, DS.Supports, Windex, J, ST(J), MyWsec)

            ' Run for every stage after the redesign, because the section has changed and the
            ' stored capacities of earlier stages are out of date.
            Call MOD_Walls.Update_WallCapacity_M(MyWres.RES, Fdummy, J, MyI, DS.Staging(Windex).MyWall, ST(J), DS,
                                        P3.Concrete, P3.RebarSteel, dummy11, FS, MyWsec, False, P3, MyUnbraced, Windex)
        Next


        Return DidRedesignHappen
    End Function
End Module
End Namespace
