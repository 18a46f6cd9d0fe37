Imports Clipper2Lib
Imports Vb = Microsoft.VisualBasic

Namespace DEEPEX2014
Partial Module MOD_PARATIE
#Region "Paratie Variable Calculations"


    'Purpose: Function to Calculate Formula Variable Ewall
    Function PAR_GEN_WALL_I(ByRef MyW As Wall, ByRef MyU As Integer, ByRef Ewall As Double, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef CombinedUseKingPiles As Boolean, ByRef P3 As Project3D_Deep) As Double

        'there could be different types of walls
        Dim ConvI As Double = 1 / 144 'for ksf
        Dim Convl As Double = 12
        Dim ewallMenbers As Double = 0

        Dim ewallFiller As Double = 0

        ' Angle is reused three ways: first the beam depth in diameter units, then the
        ' intersection angle in radians, then the inertia returned by Ieff_SecantWall.
        ' EffectiveDepth holds the concrete width passed to that call.
        Dim Angle As Double, EffectiveDepth As Double
        ' These strings only build the report text in CalcString1; they never feed the numeric
        ' result.
        Dim UnitStringWallE As String, UnitStringWallI As String


        Dim UnitStressE As String
        Dim UnitI As String

        ' Multiplier (1 or 2) applied to the flange width and Ixx passed to Ieff_SecantWall when a
        ' double channel or double beam is used.
        Dim CorrectionFactor As Double = 1


        If (MyU = 2) Then
            ConvI = 0.00001
            Convl = 100
            'don't have to change CorrectionFactor since 10^4= (10)^4 

        End If

        ' For any MyU of 2 or more, ConvI is ConvEL times ConvDX to the fourth power, because
        ' inertia scales with length⁴. It is rounded to 15 decimals, and Convl is the inverse of
        ' ConvDX. Example: ConvEL = 1 and ConvDX = 0.01 give ConvI = 1E-08 and Convl = 100.
        If (MyU >= 2) Then
            ConvI = Math.Round(MyI.ConvEL * (MyI.ConvDX ^ 4), 15)
            Convl = (1 / MyI.ConvDX)


        End If

        ' Unit suffixes with a leading space are read from MyI once, so every branch appends the
        ' same labels.
        UnitStressE = " " & MyI.UnitE
        UnitI = " " & MyI.UnitI


        ' Each Case sets ewallMenbers to E × I × ConvI for one wall type. Walls whose Ixx is given
        ' per unit length multiply by the spacing S here, and the division by S after the Select
        ' cancels that.
        Select Case MyW.WallType
            Case 0 'soldier pile Ewall Ixx H- section
                If Not OptionIgnoreParatieCommentsB Then
                    ' CalcString1 is assigned, not appended, at the start of each reporting Case,
                    ' so text passed in is replaced when report comments are on.
                    CalcString1 = "*Calculate equivalent Soldier Pile Ixx, "
                End If
                'TIMBER PILE
                If (MyW.WallTypeClassIndex = 33) Then
                    If Not OptionIgnoreParatieCommentsB Then
                        CalcString1 = CalcString1 & ("* with timber pile " & MyW.W & P3.GeneralInfo.UnitL & " diameter." & vbCrLf)
                    End If

                    ' Circular timber pile: I = π·d⁴/64, with the diameter W converted by ConvLD,
                    ' times the timber modulus at TimberMatIndex in P3.Timber.
                    UnitStringWallE = CStr(Math.Round(P3.Timber(MyW.TimberMatIndex).E, 3)) & UnitStressE
                    UnitStringWallI = CStr(Math.Round(Math.PI * ((MyW.W * P3.GeneralInfo.ConvLD) ^ 4) / 64, P3.GeneralInfo.RoundIX)) & UnitI
                    ewallMenbers = Math.PI * ((MyW.W * P3.GeneralInfo.ConvLD) ^ 4) / 64 * P3.Timber(MyW.TimberMatIndex).E * ConvI

                    ' Gross circular area π·W²/4 in converted units, used only for the offset term
                    ' below.
                    Dim Area As Double = 0.25 * (Math.PI * MyW.W ^ 2) * P3.GeneralInfo.ConvLD ^ 2
                    If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                        ' Same parallel-axis form as the steel case, using the timber modulus.
                        ' Example: factor 100, Area 1, E 1600, ConvI 1, offset 1 with Convl 12
                        ' gives 1 × 1 × 1600 × 6² = 57600.
                        ewallFiller = ((MyW.PileOffsetStiffnessFactor / 100) * Area * P3.Timber(MyW.TimberMatIndex).E * ConvI * Math.Pow((MyW.PileOffset * Convl) / 2, 2))
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Etimber = " & Math.Round(ewallFiller, 4) & vbCrLf)
                            CalcString1 = CalcString1 & ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                                         & "% * " & Math.Round(Area, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                                         & " * " & Convl & ")^2 *" & P3.Timber(MyW.TimberMatIndex).E & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                        End If
                        ewallMenbers += ewallFiller
                        ' The reported Ixx is back-calculated from the combined E·I, so it
                        ' includes the offset term. It is rounded to 8 digits and carries no unit
                        ' suffix.
                        UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Esteel * ConvI), 8))

                    End If
                    'SQUARE TIMBER PILE
                ElseIf (MyW.WallTypeClassIndex = 42) Then
                    'square timber pile
                    If Not OptionIgnoreParatieCommentsB Then
                        CalcString1 = CalcString1 & ("* with square timber pile " & MyW.W & P3.GeneralInfo.UnitL & " size." & vbCrLf)
                    End If
                    UnitStringWallE = CStr(Math.Round(P3.Timber(MyW.TimberMatIndex).E, 3)) & UnitStressE
                    UnitStringWallI = CStr(Math.Round((MyW.W * P3.GeneralInfo.ConvLD) ^ 4 / 12, P3.GeneralInfo.RoundIX)) & UnitI
                    ' Square timber pile: I = b⁴/12 for side W converted by ConvLD.
                    ewallMenbers = (MyW.W * P3.GeneralInfo.ConvLD) ^ 4 / 12 * P3.Timber(MyW.TimberMatIndex).E * ConvI
                    ' Square area W², used only for the offset term.
                    Dim Area As Double = MyW.W ^ 2 * P3.GeneralInfo.ConvLD ^ 2
                    If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                        ewallFiller = ((MyW.PileOffsetStiffnessFactor / 100) * Area * P3.Timber(MyW.TimberMatIndex).E * ConvI * Math.Pow((MyW.PileOffset * Convl) / 2, 2))
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Etimber = " & Math.Round(ewallFiller, 4) & vbCrLf)
                            CalcString1 = CalcString1 & ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                                         & "% * " & Math.Round(Area, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                                         & " * " & Convl & ")^2 *" & P3.Timber(MyW.TimberMatIndex).E & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                        End If
                        ewallMenbers += ewallFiller
                        UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Esteel * ConvI), 8))
                    End If

                Else
                    'steel pipe or steel channel or steel H-beam
                    If Not MyW.UseReinforcement Then 'then the structural element is a steel pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Beam." & vbCrLf)
                        End If

                        UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx, 3)) & UnitI
                        ewallMenbers = (MyW.Beam.Ixx) * MyW.Esteel * ConvI

                        'changed 20/4/2010 correction for double steel section
                        If (MyW.Beam.Type = 3 And MyW.UseDoubleChannel = True) Then
                            'channel
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall uses two channels Ixx = 2 x Beam Ixx " & UnitStringWallI & vbCrLf)
                            End If
                            ' Doubling applies to a channel (Type 3) or an H beam (Type 0) with
                            ' UseDoubleChannel. Type cannot match both checks, so ewallMenbers is
                            ' doubled at most once.
                            UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI
                            ewallMenbers *= 2
                        End If
                        If (MyW.Beam.Type = 0 And MyW.UseDoubleChannel = True) Then
                            'H
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall uses two H beams Ixx = 2 x Beam Ixx " & UnitStringWallI & vbCrLf)
                            End If
                            UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI
                            ewallMenbers *= 2
                        End If
                        If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                            ' Example: factor 50, Beam.A 10, Esteel 29000, ConvI 1/144, PileOffset
                            ' 2 with Convl 12. The offset term is (24/2)² = 144, so 0.5 × 10 ×
                            ' 29000 / 144 × 144 = 145000 is added to the E·I.
                            ewallFiller = ((MyW.PileOffsetStiffnessFactor / 100) * (MyW.Beam.A) * MyW.Esteel * ConvI * Math.Pow((MyW.PileOffset * Convl) / 2, 2))
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Esteel = " & Math.Round(ewallFiller, 4) & vbCrLf)
                                CalcString1 = CalcString1 & ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                                & "% * " & Math.Round(MyW.Beam.A, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                                & " * " & Convl & ")^2 *" & MyW.Esteel & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                            End If
                            ewallMenbers += ewallFiller
                            ' Dividing back by Esteel·ConvI reports the effective inertia
                            ' including the offset term.
                            UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Esteel * ConvI), 8))
                        End If

                    Else
                        'concrete section
                        If MyW.UsePlainConcrete = False Then
                            'reinforced pile
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* with Concrete & Reinforcement." & vbCrLf)
                            End If
                            ' Reinforced concrete pile: Econc times the Ixx of the first Diaphragm
                            ' section. Diaphragm must therefore hold at least one element.
                            UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                            UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                            ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                        Else
                            'plain concrete pile
                            CalcString1 = CalcString1 & ("* with Plain Concrete." & vbCrLf)
                            UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                            ' Plain concrete uses the same Econc and Diaphragm(0).Ixx as the
                            ' reinforced case.
                            ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                        End If

                        'add stiffness of central pile in case of offset
                        If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                            ' The concrete offset term uses the Diaphragm(0) area and Econc. It
                            ' applies whether the pile is reinforced or plain.
                            ewallFiller = ((MyW.PileOffsetStiffnessFactor / 100) * (MyW.Diaphragm(0).A) * MyW.Econc * ConvI * Math.Pow((MyW.PileOffset * Convl) / 2, 2))
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Econc = " & Math.Round(ewallFiller, 4) & vbCrLf)
                                CalcString1 = CalcString1 & ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                             & "% * " & Math.Round(MyW.Diaphragm(0).A, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                             & " * " & Convl & ")^2 *" & MyW.Econc & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                            End If

                            ewallMenbers += ewallFiller
                            UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Econc * ConvI), 8))

                        End If
                    End If
                End If

            Case 1 'steel sheet pile  Ewall Ixx(x spacing)
                If Not OptionIgnoreParatieCommentsB Then
                    ' Sheet piles: Sheet.Ixx is per unit wall length, so it is multiplied by S
                    ' here. The final division by S brings it back to per-length.
                    CalcString1 = "*Calculate equivalent Steel Sheet Pile Ixx. x Wall Spacing " & vbCrLf
                End If
                UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.Sheet.Ixx, 5)) & " " & MyI.UnitI & "/" & MyI.UnitL & " x " & MyW.S & " " & MyI.UnitL & " = " & Math.Round(MyW.Sheet.Ixx * MyW.S, 3) & UnitI
                ewallMenbers = (MyW.Sheet.Ixx * MyW.Esteel * MyW.S * ConvI)
            Case 2 'Secant pile  Ewall Ixx Secant Pile H-section
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent Secant Pile Ixx, "
                End If
                ' Without reinforcement the steel section carries the stiffness. Non-pipe beams
                ' (Type other than 1) also count a share of the concrete through Ieff_SecantWall,
                ' while pipes use the pipe Ixx alone.
                If Not MyW.UseReinforcement Then
                    If (MyW.Beam.Type <> 1) Then
                        'for reinforced secant pile beam in not pipe
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Beam. Calculate Effective Ixx." & vbCrLf)
                            CalcString1 = CalcString1 & ("* Concrete assumed effective at: " & Math.Round(MyW.ConcreteEffectI, 3) & "%" & vbCrLf)
                        End If
                        EffectiveDepth = 0
                        ' The beam depth, converted by ConvDX into the same units as the pile
                        ' diameter W, is compared with W to see whether the flanges cut the
                        ' circle.
                        Angle = MyW.Beam.D * MyI.ConvDX
                        If Angle < MyW.W Then
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Considers effective Depth of steel beam= " & Math.Round(MyW.Beam.D, 3) & " " & MyI.UnitD & vbCrLf)
                            End If
                            'flange is intersecting pile diameter
                            Angle = Math.Acos(Angle / MyW.W)
                            ' acos(D/W) followed by sin gives √(W² − D²), the circle's width at
                            ' flanges D apart. Example: W = 3 and D = 1.8 give an angle of 53.13°
                            ' and a width of 2.4 before ConvLD.
                            EffectiveDepth = Math.Sin(Angle) * MyW.W * MyI.ConvLD
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Flange intesects pile diam. at angle of " & Math.Round((Angle * 180) / Math.PI, 3) & " deg" & vbCrLf)
                                CalcString1 = CalcString1 & ("* Effective width for concrete  " & Math.Round(EffectiveDepth, 3) & " " & MyI.UnitD & vbCrLf)
                            End If
                        Else
                            ''flange is completely outside cross-section
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Concrete Ignored in stiffness calculations, steel flange lies outside concrete." & vbCrLf)
                            End If
                            ' A beam at least as deep as the pile leaves no concrete width, so
                            ' Ieff_SecantWall receives 0.
                            EffectiveDepth = 0
                        End If

                        UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE

                        ' Reset to 1 before the double-section checks, so a single section passes
                        ' unscaled values.
                        CorrectionFactor = 1

                        If (MyW.Beam.Type = 3 And MyW.UseDoubleChannel = True) Then
                            UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall uses two channels wall Ixx = 2 x Beam Ixx " & UnitStringWallI & vbCrLf)
                            End If
                            CorrectionFactor = 2
                        End If

                        If (MyW.Beam.Type = 0 And MyW.UseDoubleChannel = True) Then
                            UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall uses two beams wall Ixx = 2 x Beam Ixx " & UnitStringWallI & vbCrLf)
                            End If
                            CorrectionFactor = 2
                        End If

                        ' The value returned by Ieff_SecantWall is kept in Angle and used as the
                        ' inertia multiplied by Esteel. Only bf and Ixx are scaled by
                        ' CorrectionFactor; A and tw are passed as single-section values.
                        Angle = Ieff_SecantWall(EffectiveDepth, MyW.Beam.D, MyW.Beam.tf, MyW.Beam.bf * CorrectionFactor,
                                                MyW.Beam.Ixx * CorrectionFactor, MyW.Beam.A, MyW.Beam.tw, MyW.Beam.E,
                                                MyW.Econc, MyW.Fc, 0, MyU, MyW.ConcreteEffectI, MyW.UseCover, MyW.W * MyI.ConvLD)
                        UnitStringWallI = CStr(Math.Round(Angle, 3)) & UnitI
                        ewallMenbers = (MyW.Esteel) * (Angle) * ConvI

                    Else
                        'rev 17.5b
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Pipe, use only pipe Ixx." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx, 3)) & UnitI
                        ' The pipe's own Ixx with Esteel; no concrete share is added in this
                        ' branch.
                        ewallMenbers = (MyW.Beam.Ixx) * MyW.Esteel * ConvI
                    End If
                End If

                ' UseReinforcement is the complement of the earlier test, so exactly one of the
                ' two blocks sets ewallMenbers.
                If MyW.UseReinforcement Then
                    If MyW.UsePlainConcrete = False Then
                        'reinforced pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Concrete & Reinforcement." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                        ' The concrete branch replaces any steel value, using Econc with
                        ' Diaphragm(0).Ixx.
                        ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                    Else
                        'plain concrete pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Plain Concrete." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                        ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                    End If
                End If
                'B REV14 add 02/02/17 reinforced secondary piles in case of reinforced secant pile near tunnel shaft
                If MyW.HasReinforcedSecondaryPile Then
                    If Not OptionIgnoreParatieCommentsB Then
                        CalcString1 = CalcString1 & ("*Consider stiffness of reinforced secondary piles at 70% of circular stiffness" & vbCrLf)
                    End If
                    ' Secondary piles use UnreinforcedConcMatIndex when it is 0 or more, otherwise
                    ' the wall's ConcMatIndex.
                    Dim MatConcIndi = MyW.ConcMatIndex
                    If MyW.UnreinforcedConcMatIndex >= 0 Then
                        MatConcIndi = MyW.UnreinforcedConcMatIndex 'if specified, I assume the oriinal concrete settings are for reinforced and need to be overriden
                    End If
                    Dim concE As Double = P3.Concrete(MatConcIndi).E
                    Dim ewallSec As Double = (0.7 * concE * Math.PI * ((MyW.SecondaryPile.H ^ 4) / 64) * ConvI)
                    If MyW.Secant_MultipleEmptyPiles = True Then
                        'in case of a circle of reinforced secondary piles at SH= 04-10 etc, account for more than one secondary pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("*With " & MyW.Secant_NemptyPiles & " secondary piles." & vbCrLf)
                        End If
                        ' Multiplies by Secant_NemptyPiles; a count of 0 removes the secondary
                        ' contribution.
                        ewallSec *= MyW.Secant_NemptyPiles
                    End If
                    ' The secondary term is added to whichever primary stiffness was computed
                    ' above, steel or concrete.
                    ewallMenbers += ewallSec
                End If
                'E rev14 add 02/02/17
            Case 3 'diaphragm wall Ewall Ixx circular pile
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent Secant Pile Ixx, "
                End If

                'correction for height or sectional depth
                EffectiveDepth = MyW.S
                Angle = MyW.Beam.bf + 2 * MyW.Beam.D
                'also consieder angle for correct position
                EffectiveDepth = Math.Min(EffectiveDepth, Angle)

                ' This mirrors Case 2's steel branch, with two differences: the concrete width is
                ' also capped at the flange width bf, and the double-section check covers channels
                ' only.
                If Not MyW.UseReinforcement Then
                    If (MyW.Beam.Type <> 1) Then
                        'for pile beam in not pipe
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Beam. Calculate Effective Ixx." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Beam. Calculate Effective Ixx." & vbCrLf)
                        End If
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* Concrete assumed effective at: " & Math.Round(MyW.ConcreteEffectI, 3) & "%" & vbCrLf)
                        End If
                        EffectiveDepth = 0
                        Angle = MyW.Beam.D * MyI.ConvDX
                        If Angle < MyW.W Then
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Considers effective Depth of steel beam= " & Math.Round(MyW.Beam.D, 3) & " " & MyI.UnitD & vbCrLf)
                            End If
                            'flange is intersecting pile diameter
                            Angle = Math.Acos(Angle / MyW.W)
                            EffectiveDepth = Math.Sin(Angle) * MyW.W * MyI.ConvLD
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Flange intesects pile diam. at angle of " & Math.Round((Angle * 180) / Math.PI, 3) & " deg" & vbCrLf)
                                CalcString1 = CalcString1 & ("* Effective width for concrete = min(" & Math.Round(EffectiveDepth, 3) & ",bf= " & Math.Round(MyW.Beam.bf, 3) & ") " & MyI.UnitD & vbCrLf)
                            End If

                            ' Caps the concrete width at bf. Example: a chord of 2.4 with bf 1.5
                            ' passes 1.5.
                            EffectiveDepth = Math.Min(MyW.Beam.bf, EffectiveDepth)
                        Else
                            'flange is completely outside cross-section
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Concrete Ignored in stiffness calculations, steel flange lies outside concrete." & vbCrLf)
                            End If
                            EffectiveDepth = 0
                        End If


                        CorrectionFactor = 1
                        'changed 27/2/2024
                        If (MyW.Beam.Type = 3 And MyW.UseDoubleChannel = True) Then
                            UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI
                            If Not OptionIgnoreParatieCommentsB Then
                                CalcString1 = CalcString1 & ("* Wall uses two channels wall Ixx = 2 x Beam Ixx " & UnitStringWallI & vbCrLf)
                            End If
                            CorrectionFactor = 2
                        End If

                        ' Same call as in Case 2; the returned inertia is multiplied by Esteel
                        ' below.
                        Angle = Ieff_SecantWall(EffectiveDepth, MyW.Beam.D, MyW.Beam.tf, MyW.Beam.bf * CorrectionFactor,
                            MyW.Beam.Ixx * CorrectionFactor, MyW.Beam.A, MyW.Beam.tw, MyW.Beam.E,
                            MyW.Econc, MyW.Fc, 0, MyU, MyW.ConcreteEffectI, MyW.UseCover, MyW.W * MyI.ConvLD)

                        UnitStringWallI = CStr(Math.Round(Angle, 3)) & UnitI
                        ewallMenbers = (MyW.Esteel) * (Angle) * ConvI
                    Else

                        'rev 17.5b
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Steel Pipe, use pipe Ixx and concrete effective at: " & Math.Round(MyW.ConcreteEffectI, 3) & "%" & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx, 3)) & UnitI
                        ewallMenbers = MyW.Beam.Ixx * MyW.Esteel * ConvI
                    End If
                    ' In Case 3 the offset term is added to the steel section for both beams and
                    ' pipes, using Beam.A and Esteel.
                    If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                        ewallFiller = (MyW.PileOffsetStiffnessFactor / 100) * (MyW.Beam.A) * MyW.Esteel * ConvI * Math.Pow((MyW.PileOffset * Convl) / 2, 2)
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 + ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Esteel = " & Math.Round(ewallFiller, 4) & vbCrLf)
                            CalcString1 = CalcString1 + ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                        & "% * " & Math.Round(MyW.Beam.A, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                        & " * " & Convl & ")^2 *" & MyW.Esteel & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                        End If
                        ewallMenbers += ewallFiller
                        UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Esteel * ConvI), 8))
                    End If
                End If

                If MyW.UseReinforcement Then
                    If MyW.UsePlainConcrete = False Then
                        'reinforced pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Concrete & Reinforcement." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                        ' Concrete stiffness uses Econc with Diaphragm(0).Ixx, whether reinforced
                        ' or plain.
                        ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                    Else
                        'plain concrete pile
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* with Plain Concrete." & vbCrLf)
                        End If
                        UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                        UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                        ewallMenbers = (MyW.Econc) * MyW.Diaphragm(0).Ixx * ConvI
                    End If

                    If (MyW.UsePileOffset = True And MyW.PileOffsetRigidBehavior = True) Then
                        ' Same parallel-axis term as elsewhere, using the Diaphragm(0) area and
                        ' Econc.
                        ewallFiller = (MyW.PileOffsetStiffnessFactor / 100) * (MyW.Diaphragm(0).A) * MyW.Econc * ConvI * ((MyW.PileOffset * Convl) / 2) ^ 2
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = CalcString1 & ("* Wall stiffness increased due to one pile offset according + (% effectiveness) * [Area * (Offset/2)^2] x Econc = " & Math.Round(ewallFiller, 4) & vbCrLf)
                            CalcString1 = CalcString1 & ("* Wall stiffness increase= " & MyW.PileOffsetStiffnessFactor _
                                        & "% * " & Math.Round(MyW.Diaphragm(0).A, 5) & " " & MyI.UnitA & " *(0.5 " & Math.Round(MyW.PileOffset, 5) & " " & MyI.UnitL _
                                        & " * " & Convl & ")^2 *" & MyW.Econc & " * " & ConvI & "=" & Math.Round(ewallFiller, 4) & vbCrLf)
                        End If
                        ewallMenbers += ewallFiller
                        ' Back-calculates the reported Ixx from the combined E·I, so it includes
                        ' the offset term.
                        UnitStringWallI = CStr(Math.Round(ewallMenbers / (MyW.Econc * ConvI), 8))
                    End If
                End If

            Case 4 'diaphragm wall Ewall Ixx Caisson //SLAB
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent Diaphragm Wall Ixx, " & vbCrLf
                End If
                UnitStringWallE = CStr(Math.Round(MyW.Econc, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.Diaphragm(0).Ixx, 3)) & UnitI
                ' Diaphragm wall: Econc × Diaphragm(0).Ixx with no spacing factor before the
                ' general division by S.
                ewallMenbers = MyW.Diaphragm(0).Ixx * MyW.Econc * ConvI

            Case 5 ' Sheet pile trench cut wall  Ewall Ixx Box H Caisson //SLAB
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent SPTC Wall Ixx, " & vbCrLf
                    CalcString1 = CalcString1 & ("* Concrete assumed effective at: " & Math.Round(MyW.ConcreteEffectI, 3) & "%" & vbCrLf)
                End If
                UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx, 3)) & UnitI


                'correction for double
                If MyW.UseDoubleChannel = True Then UnitStringWallI = CStr(Math.Round(MyW.Beam.Ixx * 2, 3)) & UnitI

                ' Writes into MyW.Diaphragm(0) through the ByRef wall: H from W and Bf from S,
                ' both converted by ConvLD, and A = H·Bf. Any later reader of Diaphragm(0) sees
                ' these values.
                MyW.Diaphragm(0).H = MyW.W * MyI.ConvLD
                MyW.Diaphragm(0).Bf = MyW.S * MyI.ConvLD
                MyW.Diaphragm(0).A = MyW.Diaphragm(0).H * MyW.Diaphragm(0).Bf

                ewallMenbers = ConvI * ((MyW.Beam.Ixx * MyW.Esteel) + (MyW.ConcreteEffectI / 100) * (MyW.Diaphragm(0).Bf * ((MyW.Diaphragm(0).H) ^ 3) / 12) * MyW.Econc)

            ' Cases 6 and 7 leave ewallMenbers at 0, so the function returns 0 for these wall
            ' types.
            Case 6 'CAP-BLOCKS
                'Cap-blocks are not taken into account in structural calculations
            Case 7 'MSE or reinforced block abutmentWALLS
                'MSE or reinforced block abutmentWALLS  Ewall Ixx Diaphragm (x spacing)
            Case 8 'Combined sheet pile // SLAB
                'Combined Steel Sheet Pile Ixx. x Wall Spacing
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent for Combined Steel Sheet Pile Ixx. x Wall Spacing " & vbCrLf
                End If

                UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE

                ' Without king piles, the combined sheet's per-length Ixx times S is used. With
                ' CombinedUseKingPiles, only the king pile beam Ixx is used, doubled for double H
                ' beams.
                If Not CombinedUseKingPiles Then
                    If Not OptionIgnoreParatieCommentsB Then
                        CalcString1 = "*Combined Steel Sheet Pile Ixx. x Wall Spacing " & vbCrLf
                    End If
                    UnitStringWallI = CStr(Math.Round(MyW.CombinedSheet.Ixx, 5)) & " " & MyI.UnitI & "/" & MyI.UnitL & " x " & MyW.S & " " & MyI.UnitL &
                        " = " & Math.Round(MyW.CombinedSheet.Ixx * MyW.S, 3) & UnitI
                    ewallMenbers = (MyW.CombinedSheet.Ixx * MyW.Esteel * MyW.S * ConvI)
                    'filled pipes in combined pile walls that consume concrete are treated like secant piles
                    If MyW.WallTypeClassIndex = 46 Then
                        'check if there is concrete for the filling pipes, if so then add inertia
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = "*Pipe is filled with concrete, add percentage " & MyW.ConcreteEffectI &
                                 " of gross EI as defined by user" & vbCrLf
                        End If
                        ' For WallTypeClassIndex 46 a filled-pipe term is added: π·H⁴/64 of
                        ' Diaphragm(0), scaled by Econc/Esteel and by ConcreteEffectI percent,
                        ' then by ConvI.
                        ewallMenbers += (MyW.Diaphragm(0).H ^ 4) * Math.PI / 64 * MyW.Econc / MyW.Esteel * MyW.ConcreteEffectI / 100 * ConvI
                    End If
                Else
                    'use only king piles
                    'Combined sheet pile, section with only king piles  Ewall Ixx x Wall Spacing
                    If Not OptionIgnoreParatieCommentsB Then
                        CalcString1 = "*Combined sheet pile, section with only king piles Ixx x Wall Spacing " & vbCrLf
                    End If
                    ' Nking is 2 only for an H beam (Type 0) with UseDoubleChannel; every other
                    ' section keeps 1.
                    Dim Nking As Double = 1     'for king piles with double channels
                    If (MyW.Beam.Type = 0) And (MyW.UseDoubleChannel = True) Then
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = "*Double H king pilse Ixx multiplied by 2." & vbCrLf
                        End If
                        Nking = 2
                    End If
                    UnitStringWallI = CStr(Nking) & " x " & CStr(Math.Round(MyW.Beam.Ixx, 5)) & " " & MyI.UnitI & " = " & CStr(Math.Round(MyW.Beam.Ixx * Nking, 3)) & UnitI
                    ' King pile E·I = Beam.Ixx × Nking × Esteel × ConvI, with no multiplication by
                    ' S.
                    ewallMenbers = (MyW.Beam.Ixx * Nking * MyW.Esteel * ConvI)
                    'filled pipes in combined pile walls that consume concrete are treated like secant piles
                    If MyW.WallTypeClassIndex = 46 Then
                        'check if there is concrete for the filling pipes, if so then add inertia
                        If Not OptionIgnoreParatieCommentsB Then
                            CalcString1 = "*Pipe is filled with concrete, add percentage " & MyW.ConcreteEffectI &
                                    " of gross EI as defined by user" & vbCrLf
                        End If
                        ewallMenbers += (MyW.Diaphragm(0).H ^ 4) * Math.PI / 64 * MyW.Econc / MyW.Esteel * MyW.ConcreteEffectI / 100 * ConvI
                    End If
                End If

            Case 9 'steel sheet pile Box Ewall Ixx(x spacing)
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent Steel Box sheet Pile Ixx. x Wall Spacing " & vbCrLf
                End If
                UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.MyBoxSheet.SheetEquivalent.Ixx, 5)) & " " & MyI.UnitI & "/" & MyI.UnitL & " x " & MyW.S & " " & MyI.UnitL & " = " & Math.Round((MyW.MyBoxSheet.SheetEquivalent.Ixx) * MyW.S, 3) & UnitI
                ' Box sheet: the equivalent per-length Ixx of MyBoxSheet times S, with Esteel.
                ewallMenbers = (MyW.MyBoxSheet.SheetEquivalent.Ixx * MyW.Esteel * MyW.S * ConvI)
            Case 10 'Timber walls //SLAB
                ' Class 48 is a steel plate; the other Case 10 walls are timber. Both use a
                ' rectangle I = S·W³/12 with S and W converted by ConvLD. Example: S 1 and W 0.5
                ' give 0.125/12 ≈ 0.0104.
                If (MyW.WallTypeClassIndex = 48) Then
                    'steel plate
                    UnitStringWallE = CStr(Math.Round(P3.Steel(MyW.SteelMatIndex).E, 3)) & UnitStressE
                    UnitStringWallI = CStr(Math.Round(MyW.S * P3.GeneralInfo.ConvLD * (MyW.W * P3.GeneralInfo.ConvLD) ^ 3 / 12, P3.GeneralInfo.RoundIX)) & UnitI
                    ewallMenbers = (MyW.S * P3.GeneralInfo.ConvLD * (MyW.W * P3.GeneralInfo.ConvLD) ^ 3 / 12 * P3.Steel(MyW.SteelMatIndex).E * ConvI)

                Else
                    'Timber walls Ewall Ixx Diaphragm
                    UnitStringWallE = CStr(Math.Round(P3.Timber(MyW.TimberMatIndex).E, 3)) & UnitStressE
                    UnitStringWallI = CStr(Math.Round(MyW.S * P3.GeneralInfo.ConvLD * (MyW.W * P3.GeneralInfo.ConvLD) ^ 3 / 12, P3.GeneralInfo.RoundIX)) & UnitI
                    ' The timber modulus comes from P3.Timber at TimberMatIndex.
                    ewallMenbers = (MyW.S * P3.GeneralInfo.ConvLD * (MyW.W * P3.GeneralInfo.ConvLD) ^ 3 / 12 * P3.Timber(MyW.TimberMatIndex).E * ConvI)

                End If
            Case 11 'Vinyl Sheet Pile
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent vinyl Sheet Pile Ixx. x Wall Spacing " & vbCrLf
                End If
                UnitStringWallE = CStr(Math.Round(MyW.Esteel, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.Sheet.Ixx, 5)) & " " & MyI.UnitI & "/" & MyI.UnitL & " x " & MyW.S & " " & MyI.UnitL & " = " & Math.Round(MyW.Sheet.Ixx * MyW.S, 3) & UnitI
                ' Vinyl sheet: Sheet.Ixx per length × S, with the modulus taken from MyVinylSheet.
                ewallMenbers = (MyW.Sheet.Ixx * MyW.MyVinylSheet.E * MyW.S * ConvI)

            Case 12 'Corrugated steel Sheet Pile
                If Not OptionIgnoreParatieCommentsB Then
                    CalcString1 = "*Calculate equivalent Steel Sheet Pile Ixx. x Wall Spacing " & vbCrLf
                End If
                UnitStringWallE = CStr(Math.Round(MyW.CorrugatedSheet.E, 3)) & UnitStressE
                UnitStringWallI = CStr(Math.Round(MyW.CorrugatedSheet.Ixx, 5)) & " " & MyI.UnitI & "/" & MyI.UnitL & " x " & MyW.S & " " & MyI.UnitL & " = " & Math.Round(MyW.CorrugatedSheet.Ixx * MyW.S, 3) & UnitI
                ' Corrugated sheet: both the per-length Ixx and the modulus come from
                ' CorrugatedSheet, multiplied by S.
                ewallMenbers = (MyW.CorrugatedSheet.Ixx * MyW.CorrugatedSheet.E * MyW.S * ConvI)
        End Select

        ' Normalizes to the reference modulus and to one unit of wall length: result = E·I·ConvI /
        ' (Ewall·ConvEL·S). A zero Ewall, ConvEL or S gives Infinity or NaN, not an exception.
        ' Example: sheet Ixx 100 per length, S 2, Esteel = Ewall and ConvI = ConvEL = 1 give 100 ×
        ' 2 / 2 = 100.
        ewallMenbers = ewallMenbers / (Ewall * MyI.ConvEL)
        ewallMenbers = ewallMenbers / MyW.S

        If Not OptionIgnoreParatieCommentsB Then
            ' tempSpace1 indents the header and each summary line. The summary echoes the same
            ' quantities used in the divisions above.
            CalcString1 = tempSpace1 & CalcString1
            CalcString1 = CalcString1 & tempSpace1 & "* Ewall= " & UnitStringWallE & ", Stiffness Ixx= " & UnitStringWallI & vbCrLf
            CalcString1 = CalcString1 & tempSpace1 & "* Iequivalent= Ewall x Ixx x ConvEI / (Estandard x ConvEL x Wall Spacing) => " & vbCrLf
            CalcString1 = CalcString1 & tempSpace1 & "* Iequivalent= " & UnitStringWallE & " x " & UnitStringWallI & " x " & ConvI & "/ (" & Math.Round(Ewall, 3) & " x " & MyI.ConvEL & " x " & MyW.S & ")= " & Math.Round(ewallMenbers, 5)
            CalcString1 = CalcString1 & tempSpace1 & " (" & "" & MyI.UnitL & "^4/" & "" & MyI.UnitL & ")" & vbCrLf
        End If

        ' Returns the equivalent inertia per unit length. Apart from CalcString1 and Case 5's
        ' Diaphragm(0) fields, none of the ByRef arguments is changed.
        Return ewallMenbers

    End Function

#End Region
End Module
End Namespace
