' Adds section-level calculations to ConcreteSection: reading user rebar layers from text,
' strength ratios for many load points, gross and net areas, inertia and section modulus, and
' axial stiffness and weight. It also converts bars to "#" catalogue sizes, renames "F" bars,
' resizes or rescales a section around an outer steel pipe, and builds short shape descriptions
' and shear or bearing depths. Most results come from the stored Type code, H, Bf, Tw, Tf, the
' rebar sets and the SteelBMS list, so those fields must be filled before any of these members is
' called. The net concrete area feeds both GetEA and GetWeight.
Option Strict Off
Option Explicit On
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections
    Partial Public Class ConcreteSection

        'Square Sections
        'Concrete

        'Reinforcement
        'For Circular Sections

        'Reinforcement layers: to allow to enter a generic reinforcement pattern

        'Structural steel sections

        Public Sub UserRebarsFromString(ByRef E As String, ByRef N As Integer, ByRef S As ConcreteSection, ByRef MyVER As Double, ByRef DIVS As String)
            ' The flag and the layer index are read in turn from E at position N, with carriage
            ' return as the delimiter, so this read order must match the order the text was
            ' written in.
            S.UseUserRebars = GetTextToCharNew(E, N, ControlChars.Cr)
            ' NR is the highest layer index, not the count: NR = 2 builds three layers, and NR =
            ' -1 leaves the list empty.
            Dim NR As Integer = GetTextToCharNew(E, N, ControlChars.Cr)
            ' The list is cleared before the count check, so a negative NR still removes any
            ' earlier layers.
            S.UserRebars.Clear()
            If NR < 0 Then Exit Sub
            For i As Integer = 0 To NR
                Dim RL As New ReinforcementLayer
                S.UserRebars.Add(RL)
                ' Each new layer is added first and then filled in place from the same text
                ' stream, which moves N on for the next layer.
                ReinforcementLayerFullFromString(E, N, S.UserRebars(i), DIVS)
            Next
        End Sub

        ''' <summary>
        ''' For each load point i, pairs axial load FX(i) with moment MX(i) and writes the governing
        ''' moment capacity, axial capacity and utilisation ratio into MxULT, Pult and STRrat at the
        ''' same index. MX and the three output arrays must be at least as long as FX. An exception
        ''' in the outer block stops the loop, so later entries keep their previous values.
        ''' </summary>
        Public Sub UltimateMoments_STRChecksStageMultiplePoints(ByRef MySLB As ConcreteSection,
                                      ByRef UseCombinedMethodB As Boolean,
                                      ByRef FX() As Double, ByRef MX() As Double,
                                      ByRef MxULT() As Double, ByRef Pult() As Double, ByRef STRrat() As Double)

            'Allowable combined moments and axial loads
            Dim PultUPRef As Double, PultDownRef As Double
            Dim MyultRef As Double, MyULTZERORef As Double
            'Reference values without load
            Try
                ' Reference capacities at zero moment and zero axial load are computed once. A
                ' failure is ignored and leaves the reference at 0.
                DetermineAllowableAxialLoadFromEnvelope(MySLB, PultUPRef, PultDownRef, 0.0#, False)
            Catch ex As Exception
            End Try
            Try
                DetermineAllowableMomentsFromEnvelope(MySLB, MyULTZERORef, MyultRef, 0.0#, True)
            Catch ex As Exception
            End Try
            Try
                Dim Myult As Double, MyULTZERO As Double
                Dim PultUP As Double, PultDown As Double
                Dim PultMyuMxu As Double, MyuMxu As Double, STRrat0 As Double
                Dim STRratMy As Double, STRratMz As Double
                ' Each point starts again from the reference values, so a point with FX and MX
                ' both zero reports the zero-load capacities with ratio 0.
                For i As Integer = 0 To FX.GetUpperBound(0)
                    Myult = MyultRef
                    MyULTZERO = MyULTZERORef
                    PultDown = PultDownRef
                    PultUP = PultUPRef
                    PultMyuMxu = PultDown
                    MyuMxu = MyULTZERO
                    STRrat0 = 0
                    STRratMy = 0
                    STRratMz = 0
                    If Not (FX(i) = 0.0#) Or Not (MX(i) = 0.0#) Then
                        If Not UseCombinedMethodB Then
                            'Analyse for Resultant Axial Loads
                            Try
                                ' Method A: moment capacity at the point's axial load and axial
                                ' capacity at the point's moment, each read separately from the
                                ' envelope; a failed lookup sets that pair to 0.
                                DetermineAllowableMomentsFromEnvelope(MySLB, MyULTZERO, Myult, FX(i), True)
                            Catch ex As Exception
                                Myult = 0.0#
                                MyULTZERO = 0.0#
                            End Try
                            Try
                                DetermineAllowableAxialLoadFromEnvelope(MySLB, PultUP, PultDown, MX(i), True)
                            Catch ex As Exception
                                PultUP = 0.0#
                                PultDown = 0.0#
                            End Try
                            ' The sign of the moment chooses between the two moment limits, and
                            ' the sign of the axial load chooses between the down and up axial
                            ' limits, taken as absolute values.
                            If MX(i) >= 0.0# Then MyuMxu = MyULTZERO Else MyuMxu = Myult
                            If FX(i) >= 0.0# Then PultMyuMxu = Abs(PultDown) Else PultMyuMxu = Abs(PultUP)
                            Try
                                ' The ratio is the larger of the two single-action ratios, e.g. FX
                                ' = 50 against 200 gives 0.25, MX = 30 against 60 gives 0.5, so
                                ' STRrat = 0.5. A value of 100 marks a point whose ratio could not
                                ' be computed.
                                STRratMy = Abs(FX(i) / PultMyuMxu)
                                STRratMz = Abs(MX(i) / MyuMxu)
                                STRrat0 = Max(STRratMy, STRratMz)
                            Catch ex As Exception
                                STRrat0 = 100
                            End Try
                        Else
                            ' Method B: the capacities are taken where the load vector (MX, FX)
                            ' meets the envelope.
                            DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MySLB, PultMyuMxu, MyuMxu, PultUP, Myult,
                                                                                     MX(i), FX(i), True)
                            Try
                                ' The ratio is the length of the load vector over the length of
                                ' the capacity vector, e.g. loads (30, 40) give 50, capacities
                                ' (60, 80) give 100, so the ratio is 0.5.
                                STRrat0 = Sqrt(MX(i) ^ 2 + FX(i) ^ 2) / Sqrt(PultMyuMxu ^ 2 + MyuMxu ^ 2)
                            Catch ex As Exception
                                STRrat0 = 100
                            End Try
                        End If
                    End If
                    MxULT(i) = MyuMxu
                    Pult(i) = PultMyuMxu
                    STRrat(i) = STRrat0
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Swaps every top and bottom bar, and the stirrup bar when it has area, for a "#"
        ''' catalogue size and recomputes each set's area as bar area times bar count.
        ''' </summary>
        Public Sub SetUpUSbarsApproximate()
            If Not RStop Is Nothing Then
                For i As Integer = 0 To RStop.GetUpperBound(0)
                    RStop(i).R = ReturnEquivalentUSbar(RStop(i).R)
                    RStop(i).Ast = RStop(i).R.Ast * RStop(i).N
                Next
            End If
            If Not RSbot Is Nothing Then
                For i As Integer = 0 To RSbot.GetUpperBound(0)
                    RSbot(i).R = ReturnEquivalentUSbar(RSbot(i).R)
                    RSbot(i).Ast = RSbot(i).R.Ast * RSbot(i).N
                Next
            End If
            ' Stirrups are converted only when Rv has a positive area.
            If Rv.Ast > 0 Then
                Rv = ReturnEquivalentUSbar(Rv) 'Rv gets reinit with false as default
            End If

        End Sub

        ''' <summary>
        ''' Returns the first entry in Rebars, in array order, whose name starts with "#" and whose
        ''' area is at least R's area. E.g. a bar of area 2.0 against "#" areas 1.3, 2.0 and 3.1 in
        ''' that order picks the 2.0 bar. R comes back unchanged when it has no name, already starts
        ''' with "#", or no "#" bar is large enough.
        ''' </summary>
        Public Function ReturnEquivalentUSbar(ByRef R As Rebar) As Rebar
            ReturnEquivalentUSbar = R
            If Not R.Name Is Nothing Then
                If Not R.Name.StartsWith("#") Then
                    Dim Ast As Double = R.Ast
                    For i As Integer = 0 To Rebars.GetUpperBound(0)
                        If Rebars(i).Name.StartsWith("#") Then
                            If Rebars(i).Ast >= Ast Then
                                Return Rebars(i)
                            End If
                        End If

                    Next
                End If
            End If
        End Function

        ''' <summary>
        ''' Renames the top bars, the bottom bars and, when it has area, the stirrup bar from the
        ''' "F" prefix to the phi symbol.
        ''' </summary>
        Public Sub AdjustMetricRebarNameFtoPHI()
            If Not RStop Is Nothing Then
                For i As Integer = 0 To RStop.GetUpperBound(0)
                    AdjustMetricRebarNameFtoPHI(RStop(i).R)
                Next
            End If
            If Not RSbot Is Nothing Then
                For i As Integer = 0 To RSbot.GetUpperBound(0)
                    AdjustMetricRebarNameFtoPHI(RSbot(i).R)
                Next
            End If
            If Rv.Ast > 0 Then
                AdjustMetricRebarNameFtoPHI(Rv) 'Rv gets reinit with false as default
            End If
        End Sub

        Public Sub AdjustMetricRebarNameFtoPHI(ByRef R As Rebar)
            If Not R.Name Is Nothing Then
                If R.Name.StartsWith("F") Then
                    ' Only names that start with "F" are changed, but Replace swaps every "F" in
                    ' the name, so "F12" becomes phi followed by 12.
                    R.Name = R.Name.Replace("F", GREEK_PHI)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sets depth H from Wwall and, by type, width Bf from Swall, both scaled by ConvLD, then
        ''' recomputes A and Ixx. Circular sections take Bf = H, and rectangles also set the web Tw
        ''' equal to Bf. Other types keep their current widths.
        ''' </summary>
        Public Sub Update_Section_PropertiesWall(ByRef Wwall As Double, ByRef Swall As Double, ByRef DoRound As Boolean, ByRef MyI As ProjectInformation)
            H = Wwall * MyI.ConvLD
            Select Case Type
                Case 4 'Circular
                    Bf = H
                Case 1, 2, 3, 6 'T Beams
                    Bf = Swall * MyI.ConvLD
                Case 0 'Rectangular
                    Bf = Swall * MyI.ConvLD
                    Tw = Bf
            End Select
            ' Area and inertia are recomputed from the new sizes. Types not listed in Return_Area
            ' and Return_Ixx get 0.
            A = Return_Area(DoRound, MyI)
            Ixx = Return_Ixx(DoRound, MyI)
        End Sub

        ''' <summary>
        ''' Gross area by section type, rounded to RoundA digits when DoRound is set. Types without
        ''' a case return 0.
        ''' </summary>
        Public Function Return_Area(ByVal DoRound As Boolean, ByRef MyI As ProjectInformation) As Double
            Select Case Type
                Case 4 'Circular
                    Return_Area = PI * (H) ^ 2.0# / 4.0#
                Case 7 'Tube
                    Return_Area = (PI / 4.0#) * (H ^ 2 - Dinside ^ 2)
                Case 8 'Octagonal
                    ' Corners on the circle of diameter H (as SetFromOctagon builds it): equals
                    ' 0.5·√2·H², about 0.707·H², so H = 1.0 gives 0.707. The octagonal
                    ' net concrete area uses the same expression.
                    Return_Area = 0.5# * Sqrt(2.0#) * H ^ 2
                Case 1, 2, 3, 6 'T Beams
                    ' The flange is Bf by Tf and the web fills the remaining depth H - Tf, e.g. Bf
                    ' = 1.0, Tf = 0.2, H = 0.6, Tw = 0.3 gives 0.2 + 0.12 = 0.32.
                    Return_Area = Bf * Tf + (H - Tf) * Tw
                Case 0 'Rectangular
                    Return_Area = Bf * H
            End Select
            If DoRound Then Return_Area = Round(Return_Area, MyI.RoundA)
        End Function

        ''' <summary>
        ''' Second moment of area about the bending axis by type, rounded to RoundIX digits when
        ''' DoRound is set. Types with no assignment return 0.
        ''' </summary>
        Public Function Return_Ixx(ByVal DoRound As Boolean, ByRef MyI As ProjectInformation) As Double
            Select Case Type
                Case 4 'Circular
                    ' The circle goes through PipeI with wall thickness 0.5·H, which makes the
                    ' pipe solid.
                    Return_Ixx = PipeI(H, 0.5 * H, MyI.RoundIX)
                Case 7 'Tube

                Case 8 'Octagonal

                Case 1, 2, 3, 6 'T Beams
                    Return_Ixx = Tbeam_Ixx()
                Case 0 'Rectangular
                    Return_Ixx = RectBeam_Ixx()
            End Select
            If DoRound Then Return_Ixx = Round(Return_Ixx, MyI.RoundIX)
        End Function

        ''' <summary>
        ''' Rectangle about its centroid, Bf·H³/12, e.g. 0.3 by 0.6 gives 0.0054.
        ''' </summary>
        Public Function RectBeam_Ixx() As Double
            RectBeam_Ixx = (Bf * H ^ 3 / 12)
        End Function

        Public Function Tbeam_Ixx() As Double
            Tbeam_Ixx = Return_I_for_T_Beam(H, Tf, Tw, Bf)
        End Function

        ''' <summary>
        ''' Returns the height of the T-beam centroid above the bottom of the web, and sets IsVALID
        ''' only when the total area A0 = Beff·Tf + (D - Tf)·Tw is positive; otherwise it returns 0.
        ''' </summary>
        Private Function Return_y_for_T_Beam(ByRef D As Double, ByRef Tf As Double, ByRef Tw As Double, ByRef Beff As Double, ByRef IsVALID As Boolean) As Double
            IsVALID = False
            Dim Bhat As Double = D - Tf
            Dim A0 As Double = Beff * Tf + Bhat * Tw
            If A0 > 0 Then
                ' The fraction is the centroid depth below the flange top, from first moments of
                ' the full-depth web and the flange overhang. E.g. D = 0.6, Tf = 0.2, Tw = 0.3,
                ' Beff = 1.0 gives A0 = 0.32, depth 0.136 / 0.64 = 0.2125, so y = 0.3875.
                Return_y_for_T_Beam = D - (D ^ 2 * Tw + Tf ^ 2 * (Beff - Tw)) / (2 * A0)
                IsVALID = True
            End If
        End Function

        ''' <summary>
        ''' Adds up the rectangles above and below the centroid by their cubes about that axis, and
        ''' returns 0 when the centroid is invalid.
        ''' </summary>
        Private Function Return_I_for_T_Beam(ByRef D As Double, ByRef Tf As Double, ByRef Tw As Double, ByRef Beff As Double) As Double
            Dim y As Double
            Dim IsVALID As Boolean
            y = Return_y_for_T_Beam(D, Tf, Tw, Beff, IsVALID)
            ' With the example sizes above, 1/3·(0.017456 + 0.009596 - 0.0000014) is about
            ' 0.00902. The overhang term removes the part of the Beff-wide block that lies below
            ' the flange.
            If IsVALID Then Return_I_for_T_Beam = 1 / 3 * (Tw * y ^ 3 + Beff * (D - y) ^ 3 - (Beff - Tw) * _
                    (D - y - Tf) ^ 3) ' NOT SURE WITH THIS EQUATION BUT I THINK IS OK
        End Function

        ''' <summary>
        ''' Elastic section modulus by type, rounded to RoundIX digits when DoRound is set. Types
        ''' with no assignment return 0.
        ''' </summary>
        Public Function Return_Sxx(ByVal DoRound As Boolean, ByRef MyI As ProjectInformation) As Double
            Select Case Type
                Case 4 'Circular
                    Return_Sxx = PipeSxx(H, 0.5 * H, MyI.RoundIX)
                Case 7 'Tube

                Case 8 'Octagonal

                Case 1, 2, 3, 6 'T Beams
                    Return_Sxx = Return_Sxx_for_T_Beam(H, Tf, Tw, Bf)
                Case 0 'Rectangular
                    ' The rectangle's inertia is divided by the distance to its extreme fibre,
                    ' H/2.
                    Return_Sxx = RectBeam_Ixx() / (0.5 * H)
            End Select

            If DoRound Then Return_Sxx = Round(Return_Sxx, MyI.RoundIX)

        End Function

        ''' <summary>
        ''' Divides the T-beam inertia by y, the distance from the centroid to the bottom of the
        ''' web, giving the modulus for that fibre. E.g. 0.00902 / 0.3875 is about 0.0233. It
        ''' returns 0 when the centroid is invalid.
        ''' </summary>
        Private Function Return_Sxx_for_T_Beam(ByRef D As Double, ByRef Tf As Double, ByRef Tw As Double, ByRef Beff As Double) As Double
            Dim y As Double, R As Double
            Dim IsVALID As Boolean
            y = Return_y_for_T_Beam(D, Tf, Tw, Beff, IsVALID)
            If IsVALID Then
                R = 1 / 3 * (Tw * y ^ 3 + Beff * (D - y) ^ 3 - (Beff - Tw) * _
                        (D - y - Tf) ^ 3) ' NOT SURE WITH THIS EQUATION BUT I THINK IS OK
                R = R * (1 / y)
                Return_Sxx_for_T_Beam = R
            End If
        End Function

        ''' <summary>
        ''' Sizes the concrete to fit inside the first external steel pipe in SteelBMS: H becomes
        ''' the pipe's inner diameter and A the area of a circle with that diameter, whatever the
        ''' section Type. When OptAsk is set, a mismatch is confirmed with a Yes/No message box;
        ''' otherwise the resize is applied directly.
        ''' </summary>
        Public Sub ResetBasedOnExternalCasing(ByVal OptAsk As Boolean)
            If Type = Section_Type_Timber Then Exit Sub
            If Type = 9 Then Exit Sub 'For Steel sections we should not reset!
            Dim i As Integer
            Dim ONCE As Boolean = True
            Dim AUTortreatAsbeam As Boolean
            ' Only the first non-internal beam of pipe type 1 is handled, because the loop exits
            ' after it whether or not a resize happened.
            If HasSteelBeams Then
                If SteelBMS.Count > 0 Then
                    For i = 0 To SteelBMS.Count - 1
                        If Not SteelBMS(i).IsInternal Then
                            If SteelBMS(i).BM.Type = 1 Then

                                ' The inner diameter is the outer diameter less two wall
                                ' thicknesses, e.g. D = 0.6, tP = 0.01 gives 0.58.
                                Dim diam As Double = SteelBMS(i).BM.D - 2.0# * SteelBMS(i).BM.tP
                                If OptAsk Then
                                    If diam <> H Then
                                        Dim txt As String
                                        txt = "The concrete diameter is different from the external casing internal diameter."
                                        txt += "Would you like to resize the concrete diameter to match the internal pipe size?"
                                        If MsgBox(txt, MsgBoxStyle.YesNo, "Concrete section " & Name & ": Warning") = MsgBoxResult.Yes Then AUTortreatAsbeam = True
                                    End If
                                Else
                                    AUTortreatAsbeam = True
                                End If
                                If AUTortreatAsbeam Then
                                    H = diam
                                    A = (PI / 4) * H ^ 2
                                End If
                                Exit Sub
                            End If

                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Decides whether a steel pipe encloses the concrete. Timber always gives False. For type
        ''' 9 the first steel beam must be a pipe and, when it carries concrete, H must not exceed
        ''' the pipe diameter. Other types need at least one external pipe whose outer diameter is
        ''' at least H.
        ''' </summary>
        Public Function HasExternalCasing() As Boolean
            HasExternalCasing = False
            If Type = Section_Type_Timber Then

            ElseIf Type = 9 Then
                ' Type 9 reads SteelBMS(0) without a count check, so it needs at least one beam in
                ' the list.
                If SteelBMS(0).BM.Type = 1 Then
                    HasExternalCasing = True
                    If SteelSecHasConc Then
                        'check the concrete diameter
                        If H > SteelBMS(0).BM.D Then HasExternalCasing = False 'it is not a casing
                    End If
                End If
            Else
                If HasSteelBeams Then
                    If SteelBMS.Count > 0 Then
                        For i As Integer = 0 To SteelBMS.Count - 1
                            If SteelBMS(i).BM.Type = 1 Then
                                If Not SteelBMS(i).IsInternal Then
                                    If SteelBMS(i).BM.D >= H Then HasExternalCasing = True
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns the outer diameter of the whole section, or -1 when there is no steel beam list
        ''' to look at, when a type 9 section does not start with a pipe, or for timber.
        ''' </summary>
        Public Function ExternalCasingAndSectionDiameter() As Double
            ' If there is a steel pipe on the most outside
            ExternalCasingAndSectionDiameter = -1.0#
            If Type = Section_Type_Timber Then

            ElseIf Type = 9 Then
                If SteelBMS(0).BM.Type = 1 Then
                    ExternalCasingAndSectionDiameter = SteelBMS(0).BM.D
                    If SteelSecHasConc Then
                        'check the concrete diameter
                        If H > SteelBMS(0).BM.D Then ExternalCasingAndSectionDiameter = Max(H, ExternalCasingAndSectionDiameter)
                    End If
                End If
            Else
                If HasSteelBeams Then
                    ' With steel beams present the result starts from the concrete H, so it stays
                    ' H when no external pipe is found.
                    ExternalCasingAndSectionDiameter = H
                    If SteelBMS.Count > 0 Then
                        For i As Integer = 0 To SteelBMS.Count - 1
                            If SteelBMS(i).BM.Type = 1 Then
                                If Not SteelBMS(i).IsInternal Then
                                    ' Each external pipe can only widen the result, e.g. H = 0.5
                                    ' with a 0.6 pipe gives 0.6.
                                    ExternalCasingAndSectionDiameter = Max(ExternalCasingAndSectionDiameter, SteelBMS(i).BM.D)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Gross concrete area by type minus the longitudinal bar area and any internal steel
        ''' areas, floored at 0. The bar area that was deducted is also returned through ArebarsTot,
        ''' which GetEA and GetWeight then use. Type 9 skips every deduction and returns 0 when the
        ''' steel section has no concrete.
        ''' </summary>
        Public Function ReturnNetConcreteArea(ByRef ArebarsTot As Double, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation) As Double
            ' This function returns the net concrete area
            ' Two level of detail are supported
            ' Not Detailed Method, that is based only on global red% caused by the longitudinal rebars
            ' Detailed Method based on Concrete Detailed Section:

            ' Note that this function should never be used for section classified as structural steel
            ' In this case the Concrete content should be ignored in all level of detail and methods.
            Dim doNormal As Boolean = True
            ArebarsTot = 0.0#
            Select Case Type
                Case 0
                    ' A zero web width is replaced by Bf, and this change is kept on the section.
                    If Tw = 0.0# Then Tw = Bf
                    ReturnNetConcreteArea = H * Tw
                Case 1, 2
                    ' Web over the full depth plus the flange overhang; the same expression serves
                    ' types 1, 2, 3 and 6.
                    ReturnNetConcreteArea = H * Tw + Tf * (Bf - Tw)
                Case 3, 6
                    ReturnNetConcreteArea = H * Tw + Tf * (Bf - Tw)
                Case 4
                    ReturnNetConcreteArea = (PI / 4) * H ^ 2
                Case 5
                    ' Type 5 uses the stored area A as it stands.
                    ReturnNetConcreteArea = A
                Case 7
                    ReturnNetConcreteArea = (PI / 4) * Max((H ^ 2 - Dinside ^ 2), 0)
                Case 8
                    ReturnNetConcreteArea = 0.5# * Sqrt(2.0#) * H ^ 2
                Case 9
                    If SteelSecHasConc Then
                        ReturnNetConcreteArea = SteelSection_ExternalConcreteArea() + SteelSection_InternalConcreteArea()
                    End If
                    doNormal = False
            End Select
            If doNormal Then
                If HasSteelBeams Then
                    If SteelBMS.Count > 0 Then
                        ' Internal steel beams take up concrete space, so their areas are
                        ' subtracted; external ones are not.
                        For i = 0 To SteelBMS.Count - 1
                            If SteelBMS(i).IsInternal Then
                                ReturnNetConcreteArea -= SteelBMS(i).BM.A
                            End If
                        Next
                    End If
                    ' With steel beams present, the bar area comes from a detailed section built
                    ' from this one instead of from the rebar sets directly.
                    Dim myDetailConcret As New ConcreteDetailedSection
                    myDetailConcret.SetFromConcreteSection(Me, 0.0#, True, False, False, 0, IsBeam, 1, MCONC, MREB, MyI)
                    Dim ARTOT As Double = myDetailConcret.ReturnReinforcementBarTotalArea()
                    ArebarsTot = ARTOT
                    ReturnNetConcreteArea -= ARTOT
                    ' Clamping keeps the area from going negative, e.g. 0.18 gross less 0.003 of
                    ' bars gives 0.177, while larger deductions give 0.
                    ReturnNetConcreteArea = Max(ReturnNetConcreteArea, 0.0#)
                Else
                    ArebarsTot = ReturnTotalLongBarArea()
                    ReturnNetConcreteArea -= ArebarsTot
                    ReturnNetConcreteArea = Max(ReturnNetConcreteArea, 0.0#)
                End If
            End If
        End Function

        ''' <summary>
        ''' Concrete inside a type 1 pipe, taken as a circle whose diameter is the smaller of the
        ''' pipe's inner diameter and H. E.g. D = 0.5, tP = 0.01, H = 0.6 uses 0.48 and gives about
        ''' 0.181. For other shapes it returns 0.
        ''' </summary>
        Public Function SteelSection_InternalConcreteArea() As Double
            ' This Function ALWAYS considers the section 
            ' if it has a steel pipe external not internal!
            If SteelBMS(0).BM.Type = 1 Then
                SteelSection_InternalConcreteArea = (Min(SteelBMS(0).BM.D - 2.0# * SteelBMS(0).BM.tP, H) ^ 2) * PI * 0.25
            End If
        End Function
        ''' <summary>
        ''' Concrete outside the first steel beam. For a pipe this is the ring between diameters H
        ''' and D, and 0 when H does not exceed D. For other shapes it is the circle of diameter H
        ''' minus the steel area, floored at 0.
        ''' </summary>
        Public Function SteelSection_ExternalConcreteArea() As Double
            ' This Function ALWAYS considers the section 
            ' if it has a steel pipe external not internal!
            SteelSection_ExternalConcreteArea = (H ^ 2) * PI * 0.25
            If SteelBMS(0).BM.Type = 1 Then
                If H > SteelBMS(0).BM.D Then
                    SteelSection_ExternalConcreteArea -= (PI * 0.25) * SteelBMS(0).BM.D ^ 2
                Else
                    SteelSection_ExternalConcreteArea = 0.0#
                End If
            Else
                SteelSection_ExternalConcreteArea -= SteelBMS(0).BM.A
                SteelSection_ExternalConcreteArea = Max(SteelSection_ExternalConcreteArea, 0.0#)
            End If
        End Function
        ''' <summary>
        ''' Axial stiffness E·A, scaled by ConvFY, returned as Object. Timber uses a solid circle of
        ''' diameter H. Other sections add concrete E times net concrete area, rebar E times bar
        ''' area, and E·A of every steel beam, both internal and external.
        ''' </summary>
        Public Function GetEA(ByRef MyI As ProjectInformation, ByRef LoadType As Integer, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef Timber() As StructuralMaterial) As Object
            If Type = Section_Type_Timber Then
                GetEA = Timber(TimberMatIndex).E * (H ^ 2) * PI * 0.25
            Else

                Dim ArebarsTot As Double
                Dim Aconcnet As Double
                Dim Asteel As Double
                Dim fEbars As Double
                Dim STEELSECTOT As Double = 0.0#
                Aconcnet = ReturnNetConcreteArea(ArebarsTot, Concrete, RebarSteel, MyI)
                If HasSteelBeams Then
                    If SteelBMS.Count > 0 Then
                        For i = 0 To SteelBMS.Count - 1

                            STEELSECTOT += SteelBMS(i).BM.A * SteelBMS(i).BM.E
                        Next
                    End If
                End If
                ' Asteel holds the concrete term, the concrete modulus times the net area from
                ' ReturnNetConcreteArea.
                Asteel = Concrete(ConcMatIndex).E * Aconcnet
                fEbars = RebarSteel(RebarMatIndex).E * ArebarsTot
                ' A negative LoadType leaves out the concrete term, so only bars and steel beams
                ' contribute.
                If LoadType >= 0 Then GetEA = (Asteel + fEbars + STEELSECTOT) Else GetEA = (fEbars + STEELSECTOT)
            End If
            ' The unit factor is applied after both branches, so timber is scaled too.
            GetEA *= MyI.ConvFY
        End Function

        ''' <summary>
        ''' Weight per unit length as the sum of unit weight times area. Concrete uses its own
        ''' material, while bars and steel beams both use the first steel material's g.
        ''' </summary>
        Public Function GetWeight(ByRef MyI As ProjectInformation, ByRef MCONC() As StructuralMaterial, ByRef MTIMB() As StructuralMaterial, ByRef MSTL() As StructuralMaterial, ByRef MREB() As StructuralMaterial) As Double
            Dim ArebarsTot As Double = 0.0#
            Dim AreaConc As Double = 0.0#
            Dim WTS As Double = 0.0#
            Dim gsteel As Double = MSTL(0).g
            ' Type 9 counts only the first steel beam plus any concrete outside and inside it, and
            ' has no separate bar term.
            If Type = 9 Then
                WTS += SteelBMS(0).BM.A
                If SteelSecHasConc Then
                    AreaConc = SteelSection_ExternalConcreteArea() + SteelSection_InternalConcreteArea()
                End If
            Else
                ArebarsTot = Me.ReturnTotalLongBarArea * MyI.ConvDX ^ 2
                ' ReturnNetConcreteArea replaces ArebarsTot with the bar area it deducted, and
                ' both areas are then scaled by ConvDX squared.
                AreaConc = ReturnNetConcreteArea(ArebarsTot, MCONC, MREB, MyI)
                ArebarsTot *= MyI.ConvDX ^ 2
                AreaConc *= MyI.ConvDX ^ 2
                If HasSteelBeams Then
                    For i As Integer = 0 To SteelBMS.Count - 1
                        WTS += SteelBMS(i).BM.A
                    Next
                    ' Steel beam areas, internal and external, are summed first and then converted
                    ' once.
                    WTS *= MyI.ConvDX ^ 2
                End If
            End If
            GetWeight = MCONC(Me.ConcMatIndex).g * AreaConc + ArebarsTot * gsteel + WTS * gsteel
        End Function
        ''' <summary>
        ''' Overall depth as the larger of H and every steel beam's D, internal beams included.
        ''' </summary>
        Public Function ReturnSectionDepth() As Double
            'WE NEED TO CHECK ALSO IF ANY STEEL SECTION IS LARGER
            ReturnSectionDepth = Me.H
            If Me.HasSteelBeams Then
                If SteelBMS IsNot Nothing Then
                    For i = 0 To SteelBMS.Count - 1
                        ReturnSectionDepth = Max(ReturnSectionDepth, SteelBMS(i).BM.D)
                    Next
                End If
            End If
        End Function
        Public Sub SetFcFy(ByRef MATC() As StructuralMaterial, ByRef MATREB() As StructuralMaterial)
            ' With Resume Next, a bad material index skips that assignment and leaves the current
            ' value, and the next line still runs.
            On Error Resume Next
            Me.Fc = MATC(Me.ConcMatIndex).Fc
            Me.Fy = MATREB(Me.RebarMatIndex).Fb
        End Sub

        ''' <summary>
        ''' Design strengths Fcd and Fyd from the stored Fc and Fy and the code's partial factors,
        ''' so Fc and Fy must already hold the intended values, as SetFcFy sets them. ACI codes
        ''' force Kt to 1.
        ''' </summary>
        Public Sub Pass_Fcd_Fyd(ByRef CC As ConcreteCode)
            Dim GYC As Double = CC.gConc, GYS As Double, ACC As Double = CC.acc, Kt As Double = CC.kt
            If CC.IsACI Then Kt = 1.0#
            GYS = CC.gSteel
            With New MOD_RCsolver_Calculations.RCsolver
                Fcd = .Return_Fcd(Fc, GYC, ACC, Kt)
                Fyd = .Return_Fyd(Fy, GYS)
            End With
        End Sub

        ''' <summary>
        ''' Returns a scaled copy, or Me itself when a type 9 section does not start with a pipe or
        ''' when optRescaleOnlyCIRC is set and the section is not circular. The copy gets circular
        ''' A, Ixx and Iyy from the scaled H whatever its Type. Its widths, user rebar end points
        ''' and external pipes are scaled too, while internal steel beams are left unchanged.
        ''' </summary>
        Public Function RescaleSection(ByVal RatSCL As Double, ByVal optRescaleOnlyCIRC As Boolean) As ConcreteSection
            If Type = Section_Type_Timber Then
            ElseIf Type = 9 Then
                If Not (SteelBMS(0).BM.Type = 1) Then
                    Return Me
                End If
            Else
                If optRescaleOnlyCIRC Then
                    If Not Me.Type = 4 Then Return Me
                End If
            End If
            RescaleSection = New ConcreteSection(1)
            Me.Copy(RescaleSection)
            RescaleSection.H *= RatSCL
            ' E.g. H = 0.5 and RatSCL = 1.2 give H = 0.6, A = 0.2827 and Ixx = Iyy = 0.006362.
            RescaleSection.A = PI * 0.25 * RescaleSection.H ^ 2
            RescaleSection.Ixx = PI * (RescaleSection.H ^ 4) / 64.0#
            RescaleSection.Iyy = RescaleSection.Ixx
            RescaleSection.Bf *= RatSCL
            RescaleSection.Tw *= RatSCL
            RescaleSection.Tf *= RatSCL
            If Not RescaleSection.UserRebars Is Nothing Then
                If RescaleSection.UserRebars.Count > 0 Then
                    For i = 0 To RescaleSection.UserRebars.Count - 1
                        RescaleSection.UserRebars(i).X1 *= RatSCL
                        RescaleSection.UserRebars(i).Y1 *= RatSCL
                        RescaleSection.UserRebars(i).X2 *= RatSCL
                        RescaleSection.UserRebars(i).Y2 *= RatSCL
                    Next
                End If
            End If
            ' The count is read on Me while the loop runs over the copy, so both lists are
            ' expected to have the same length after Copy.
            If SteelBMS.Count > 0 Then
                For i = 0 To RescaleSection.SteelBMS.Count - 1
                    If Not RescaleSection.SteelBMS(i).IsInternal Then
                        If RescaleSection.SteelBMS(i).BM.Type = 1 Then
                            RescaleSteelPipe(RescaleSection.SteelBMS(i).BM, RatSCL)
                        End If
                    End If
                Next
            End If

        End Function

        ''' <summary>
        ''' Scales only the outer diameter. The wall thickness tP stays the same, and area, inertia,
        ''' torsion and both moduli are recomputed from the new D, with equal values about both
        ''' axes.
        ''' </summary>
        Public Sub RescaleSteelPipe(ByRef BM As SteelBeam, ByRef RATscl As Double)
            Dim PipeType As Integer = Section_Type_Timber
            BM.D *= RATscl
            BM.A = PipeA(BM.D, BM.tP, PipeType)
            BM.Ixx = PipeI(BM.D, BM.tP, PipeType)
            BM.Iyy = BM.Ixx
            BM.J = PipeJ(BM.D, BM.tP, PipeType)
            BM.Sxx = PipeSxx(BM.D, BM.tP, PipeType)
            BM.Syy = BM.Sxx
            BM.Zxx = PipeZ(BM.D, BM.tP, PipeType)
            BM.Zyy = BM.Zxx

        End Sub

        ''' <summary>
        ''' Recomputes the area of every set on all four sides from bar count and single bar area.
        ''' </summary>
        Public Sub SetReinforcementLayerAreas()
            SetReinforcementSetAreas(RStop)
            SetReinforcementSetAreas(RSbot)
            SetReinforcementSetAreas(RSleft)
            SetReinforcementSetAreas(RSright)
        End Sub
        ''' <summary>
        ''' Each set's Ast becomes N times its bar area, e.g. 4 bars of 0.000314 give 0.001256; an
        ''' array of Nothing is skipped.
        ''' </summary>
        Public Sub SetReinforcementSetAreas(ByRef RR() As ReinforcementSet)
            If RR IsNot Nothing Then
                For i = 0 To RR.GetUpperBound(0)
                    RR(i).Ast = RR(i).N * RR(i).R.Ast
                Next
            End If
        End Sub
        ''' <summary>
        ''' Short shape label with dimensions rounded to RoundDX digits: rectangle as width x depth,
        ''' circle, tube with outer and inner diameters, octagon, type 1 T-beam, and a fixed label
        ''' for type 9. Other types give an empty string.
        ''' </summary>
        Public Function ReturnQuickDescribeShape(ByRef MyI As ProjectInformation) As String
            ReturnQuickDescribeShape = ""
            Select Case Type
                Case 0
                    ReturnQuickDescribeShape = "RE-" & Round(Me.Bf, MyI.RoundDX) & "x" &
                      Round(Me.H, MyI.RoundDX)
                Case 4
                    ReturnQuickDescribeShape = GREEK_PHI & Round(Me.H, MyI.RoundDX) & MyI.UnitD
                Case 7
                    ReturnQuickDescribeShape = GREEK_PHI & ".o" & Round(Me.H, MyI.RoundDX) & MyI.UnitD &
                        ", " & GREEK_PHI & ".in" & Round(Me.Dinside, MyI.RoundDX) & MyI.UnitD
                Case 8
                    ReturnQuickDescribeShape = "Oct. " & Round(Me.H, MyI.RoundDX) & MyI.UnitD
                Case 1
                    ReturnQuickDescribeShape = "T- H=" & Round(Me.H, MyI.RoundDX) & "Bf=" & Round(Me.Bf, MyI.RoundDX) &
                        "Tf=" & Round(Me.Tf, MyI.RoundDX) & ", Tw=" & Round(Me.Tw, MyI.RoundDX)
                Case 9
                    ReturnQuickDescribeShape = "Steel section"
            End Select
        End Function

        ''' <summary>
        ''' One line for each external steel beam, with its section name and Fy rounded to RoundF
        ''' digits plus the unit.
        ''' </summary>
        Public Function ReturnExtShapeDescribe(ByRef MyI As ProjectInformation) As List(Of String)
            Dim txt As String
            ReturnExtShapeDescribe = New List(Of String)
            If HasSteelBeams Then
                If SteelBMS IsNot Nothing Then
                    If SteelBMS.Count > 0 Then
                        For i As Integer = 0 To SteelBMS.Count - 1
                            If Not SteelBMS(i).IsInternal Then
                                txt = SteelBMS(i).BM.Section & ", " &
                                   "Fy= " & Round(SteelBMS(i).BM.Fy, MyI.RoundF) & MyI.UnitFy
                                ReturnExtShapeDescribe.Add(txt)
                            End If
                        Next
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Same format as the external list, but for internal steel beams only.
        ''' </summary>
        Public Function ReturnIntShapeDescribe(ByRef MyI As ProjectInformation) As List(Of String)
            Dim txt As String
            ReturnIntShapeDescribe = New List(Of String)
            If HasSteelBeams Then
                If SteelBMS IsNot Nothing Then
                    If SteelBMS.Count > 0 Then
                        For i As Integer = 0 To SteelBMS.Count - 1
                            If SteelBMS(i).IsInternal Then
                                txt = SteelBMS(i).BM.Section & ", " &
                                   "Fy= " & Round(SteelBMS(i).BM.Fy, MyI.RoundF) & MyI.UnitFy
                                ReturnIntShapeDescribe.Add(txt)
                            End If
                        Next
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Longitudinal reinforcement ratio: total bar area over width times d. Rectangles use Bf
        ''' and T types use the web Tw, e.g. 0.003 / (0.3 · 0.55) = 0.0182.
        ''' </summary>
        Public Function Return_ACI_pw(ByRef d As Double) As Double
            Dim ATOT As Double = ReturnTotalLongBarArea() ' we could be better using dv of  0.9 * d
            Select Case Type
                Case 0
                    Return_ACI_pw = ATOT / (Bf * d)
                Case 6
                    Return_ACI_pw = ATOT / (Tw * d)
                Case 2
                    Return_ACI_pw = ATOT / (Tw * d)
                Case 1
                    Return_ACI_pw = ATOT / (Tw * d)
                Case 3
                    Return_ACI_pw = ATOT / (Tw * d)
                Case 4
                    ' Circular sections divide by a circle of diameter d instead of a width; any
                    ' other type divides by the gross area A.
                    Return_ACI_pw = ATOT / (PI * (d) ^ 2.0# / 4.0#)
                Case Else
                    Return_ACI_pw = ATOT / A
            End Select
        End Function


        ''' <summary>
        ''' Shear steel area as leg count times stirrup bar area, e.g. two legs of 0.000113 give
        ''' 0.000226.
        ''' </summary>
        Public Function Return_Asw(ByVal TreatAsSlab As Boolean) As Double
            Dim NL As Double
            Select Case Type
                Case 0 'Rectangular 
                    NL = 2
                    If TreatAsSlab Then
                        ' A rectangle treated as a slab gets one leg per spacing Sh across the
                        ' width, e.g. Bf = 1.0 and Sh = 0.2 give 5 legs.
                        NL = Bf / Sh
                    End If
                Case 1 'T Beams
                    NL = 2
                Case 4, 7, 8 'Circular
                    NL = 2
                    ' A spiral counts as a single leg.
                    If IsSpiral = True Then
                        NL = 1
                    End If
                Case Else
                    NL = 2 ' stirrups always occur as doublets
            End Select
            Return_Asw = NL * Rv.Ast
        End Function

        ''' <summary>
        ''' Shear depth dv: H minus the cover C of the first top set, or of the first bottom set
        ''' when LookAtBot is set. RStop(0), and RSbot(0) when looking at the bottom, must exist.
        ''' </summary>
        Public Function Return_Dv(ByRef LookAtBot As Boolean) As Double
            ' this gets dv for shear verification
            Dim COVER As Double = Me.H - RStop(0).C
            If LookAtBot Then
                COVER = Me.H - Me.RSbot(0).C
            End If
            Select Case Type

                Case 4, 8
                    ' Circular and octagonal sections always use the top cover here. E.g. H = 0.6
                    ' and C = 0.05 give r = 0.3 + 0.55/π = 0.475 and dv = 0.428. The tube type
                    ' keeps the plain depth.
                    Dim r As Double = H / 2 + (H - RStop(0).C) / PI
                    COVER = 0.9 * r
                Case 7

            End Select
            Return_Dv = COVER

        End Function
        ''' <summary>
        ''' Same depth as the first step of Return_Dv, H minus the top or bottom cover, with no
        ''' shape adjustment.
        ''' </summary>
        Public Function Return_D(ByRef LookAtBot As Boolean) As Double
            ' this gets D for bearing resistance check of concrete
            Dim COVER As Double = Me.H - RStop(0).C
            If LookAtBot Then
                COVER = Me.H - Me.RSbot(0).C
            End If
            Return_D = COVER

        End Function

    End Class

End Module
End Namespace
