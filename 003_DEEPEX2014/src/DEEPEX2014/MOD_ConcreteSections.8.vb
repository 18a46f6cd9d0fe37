' Builds the two default column sections, one rectangular and one circular. It moves a section's
' bars onto the nearest bar of a chosen standard and rounds its dimensions. It reads allowable
' moments and axial loads off the section's interaction envelope (Menv against Nenv). It also
' writes the section to delimited text, with helpers that write and parse reinforcement layers and
' positioned steel beams. The writers and the parsers must use the same DIVS and the same field
' order, and several blocks are written only when MyVER reaches a given threshold, so a reader has
' to apply the same thresholds.
Imports DEEPEX2014.ModMain.Input_Classes
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Concrete
Namespace DEEPEX2014
Partial Public Module MOD_ConcreteSections

    Partial Public Class ConcreteSection


        ''' <summary>
        ''' Replaces CS with a two-entry array (indices 0 and 1). Entry 0 is a rectangular column
        ''' (Type 0) and entry 1 is a circular column (Type 4, H taken as 40). Concrete and
        ''' RebarSteel must hold at least one entry each, because E, Fc and Fy are copied from index
        ''' 0. RebarSteel(0) also needs a populated Ft array.
        ''' </summary>
        Public Sub SetDefaultConcreteSections_for_Columns(ByRef CS() As ConcreteSection, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial)
            Dim i As Integer
            ReDim CS(1)
            For i = 0 To 1
                CS(i) = New MOD_ConcreteSections.ConcreteSection(1)
            Next i

            'rectangular section
            i = 0
            CS(i).Name = "Rectangular Section"
            CS(i).Type = 0
            CS(i).IsBeam = False
            CS(i).IsColumn = True
            CS(i).ConcMatIndex = 0
            CS(i).RebarMatIndex = 0
            CS(i).E = Concrete(CS(i).ConcMatIndex).E
            CS(i).Ixx = 0
            CS(i).Iyy = 0
            CS(i).Tf = 0
            CS(i).Tw = 0
            CS(i).Bf = 60
            CS(i).Tw = 0
            CS(i).H = 60
            CS(i).A = 1625
            CS(i).Position = 0
            CS(i).reinf_pos = 0
            ' Each of the four sides gets exactly one layer at index 0, with cover 5 and no bars.
            ' The final loop sets the top and bottom bar counts, while the left and right sides
            ' stay at zero bars.
            ReDim CS(i).RStop(0)
            CS(i).RStop(0).C = 5
            ReDim CS(i).RSbot(0)
            CS(i).RSbot(0).C = 5
            ReDim CS(i).RSleft(0)
            CS(i).RSleft(0).C = 5
            ReDim CS(i).RSright(0)
            CS(i).RSright(0).C = 5
            CS(i).RStop(0).N = 0
            CS(i).RSbot(0).N = 0
            CS(i).RSleft(0).N = 0
            CS(i).RSright(0).N = 0
            ' These bar picks by index only fill the fields for now. The loop at the end of the
            ' method replaces the top, bottom and shear bars with bars looked up by name.
            CS(i).RStop(0).R = Rebars(14)
            CS(i).RSbot(0).R = Rebars(14)
            CS(i).RSleft(0).R = Rebars(14)
            CS(i).RSright(0).R = Rebars(14)
            ' Rv is the shear bar. Whatever it is given here is overwritten by the name lookup in
            ' the final loop.
            CS(i).Rv = New Rebar
            CS(i).Rv = Rebars(12)
            CS(i).Position = 0
            CS(i).reinf_pos = 0
            CS(i).ReinforcementIsDefined = False
            CS(i).UseMultipleLayers = False
            CS(i).nLtop = 0
            CS(i).nLbot = 0
            CS(i).W = 0
            CS(i).Fc = Concrete(CS(i).ConcMatIndex).Fc
            CS(i).Fcd = 0
            CS(i).Fy = RebarSteel(CS(i).RebarMatIndex).Ft(0)
            CS(i).Fyd = 0
            CS(i).Fall = 0
            CS(i).Fmax = 0
            CS(i).Mmax = 0
            CS(i).Sv = 0
            CS(i).Sh = 0
            CS(i).Sv_crit = 0
            CS(i).Sh_crit = 0
            CS(i).IsSpiral = False
            CS(i).N_stirrup_legs = 4
            CS(i).TreatAsSlab = False
            CS(i).Shear_Spacing = 10
            CS(i).Shear_Spacing_Critical = 10

            i = 1
            CS(i).Name = "Circular Section"
            CS(i).Type = 4
            CS(i).IsBeam = False
            CS(i).IsColumn = True
            CS(i).ConcMatIndex = 0
            CS(i).RebarMatIndex = 0
            CS(i).E = Concrete(CS(i).ConcMatIndex).E
            CS(i).Ixx = 0
            CS(i).Iyy = 0
            CS(i).Tf = 0
            CS(i).Tw = 0
            CS(i).Bf = 0
            CS(i).Tw = 0
            CS(i).H = 40
            CS(i).A = 0
            CS(i).Position = 0
            CS(i).reinf_pos = 0
            ReDim CS(i).RStop(0)
            CS(i).RStop(0).C = 5
            ReDim CS(i).RSbot(0)
            CS(i).RSbot(0).C = 5
            ReDim CS(i).RSleft(0)
            CS(i).RSleft(0).C = 5
            ReDim CS(i).RSright(0)
            CS(i).RSright(0).C = 5
            CS(i).RStop(0).N = 0
            CS(i).RSbot(0).N = 0
            CS(i).RSleft(0).N = 0
            CS(i).RSright(0).N = 0
            CS(i).RStop(0).R = Rebars(14)
            CS(i).RSbot(0).R = Rebars(14)
            CS(i).RSleft(0).R = Rebars(14)
            CS(i).RSright(0).R = Rebars(14)
            CS(i).Rv = Rebars(12)
            CS(i).Position = 0
            CS(i).reinf_pos = 0
            CS(i).ReinforcementIsDefined = False
            CS(i).UseMultipleLayers = False
            CS(i).nLtop = 0
            CS(i).nLbot = 0
            CS(i).W = 0
            CS(i).Fc = Concrete(CS(i).ConcMatIndex).Fc
            CS(i).Fcd = 0
            CS(i).Fy = RebarSteel(CS(i).RebarMatIndex).Ft(0)
            CS(i).Fyd = 0
            CS(i).Fall = 0
            CS(i).Fmax = 0
            CS(i).Mmax = 0
            CS(i).Sv = 0
            CS(i).Sh = 0
            CS(i).Sv_crit = 0
            CS(i).Sh_crit = 0
            CS(i).IsSpiral = False
            CS(i).TreatAsSlab = False
            CS(i).Shear_Spacing = 10
            CS(i).Shear_Spacing_Critical = 10

            Dim mybar As String
            Dim myshearbar As String
            mybar = Chr(216) & "12"
            myshearbar = Chr(216) & "8"

            ' Gives every section top and bottom bars named by character 216 followed by "12", and
            ' a shear bar named by character 216 followed by "8". Each section then gets two top
            ' and two bottom bars.
            For i = 0 To CS.GetUpperBound(0)
                CS(i).RStop(0).R = RebarFrom(Rebars, mybar)
                CS(i).RSbot(0).R = RebarFrom(Rebars, mybar)
                CS(i).Rv = RebarFrom(Rebars, myshearbar)

                CS(i).RStop(0).N = 2
                ' Circular sections need more bars around the perimeter, so the top count becomes
                ' Max(2, 6) = 6 for Type 4, while the rectangular section keeps 2.
                If CS(i).Type = 4 Then CS(i).RStop(0).N = Math.Max(CS(i).RStop(0).N, 6)
                CS(i).RSbot(0).N = 2

                ' This picks steel entry 2, or the last entry if there are fewer than three. Fy
                ' is re-read from the chosen entry.
                CS(i).RebarMatIndex = Math.Min(2, RebarSteel.GetUpperBound(0))
                CS(i).Fy = RebarSteel(CS(i).RebarMatIndex).Ft(0)
            Next i

        End Sub

        ''' <summary>
        ''' Maps every bar on the section onto the bar list of the given standard: each layer on all
        ''' four sides, each user-placed bar and the shear bar. Because of On Error Resume Next, a
        ''' bar whose lookup raises an error keeps its old value and the loop carries on.
        ''' </summary>
        Public Sub PassClosestUSbars(ByRef RBARS() As Rebar, ByRef mySTANDARD As Integer)
            Dim i As Integer
            On Error Resume Next
            If RStop IsNot Nothing Then
                For i = 0 To RStop.GetUpperBound(0)
                    RStop(i).R = ReturnClosestBar(RStop(i).R, RBARS, mySTANDARD)
                Next i
            End If

            If RSbot IsNot Nothing Then
                For i = 0 To RSbot.GetUpperBound(0)
                    RSbot(i).R = ReturnClosestBar(RSbot(i).R, RBARS, mySTANDARD)
                Next i
            End If

            If RSleft IsNot Nothing Then
                For i = 0 To RSleft.GetUpperBound(0)
                    RSleft(i).R = ReturnClosestBar(RSleft(i).R, RBARS, mySTANDARD)
                Next i
            End If

            If RSright IsNot Nothing Then
                For i = 0 To RSright.GetUpperBound(0)
                    RSright(i).R = ReturnClosestBar(RSright(i).R, RBARS, mySTANDARD)
                Next i
            End If


            ' UserRebars is indexed by Count, so it is a collection rather than an array. A
            ' Nothing collection is skipped.
            If UserRebars IsNot Nothing Then
                For i = 0 To UserRebars.Count - 1
                    UserRebars(i).R = ReturnClosestBar(UserRebars(i).R, RBARS, mySTANDARD)
                Next i
            End If
            Rv = ReturnClosestBar(Rv, RBARS, mySTANDARD)
        End Sub

        ''' <summary>
        ''' Scans RBARS in array order and returns the first bar of the matching standard whose
        ''' diameter is at least r.D. That bar is the closest larger bar only when RBARS is sorted
        ''' by ascending diameter within each standard. For example, with r.D = 13 and standard
        ''' diameters 10, 12, 14 and 16, the result is the bar of 14. If no bar qualifies, r is
        ''' returned unchanged.
        ''' </summary>
        Public Function ReturnClosestBar(ByRef r As Rebar, ByRef RBARS() As Rebar, ByRef mySTANDARD As Integer) As Rebar
            Dim Rb As Rebar = r
            Dim i As Integer

            For i = 0 To RBARS.GetUpperBound(0)
                If RBARS(i).Standard = mySTANDARD Then
                    If RBARS(i).D >= r.D Then
                        Rb = RBARS(i)
                        Exit For
                    End If
                End If
            Next
            ReturnClosestBar = Rb
        End Function

        ''' <summary>
        ''' Math.Round on a Double rounds halves to the nearest even number, so 2.5 becomes 2 and
        ''' 3.5 becomes 4. Only the cover of the first top layer is rounded, so RStop must hold at
        ''' least one element.
        ''' </summary>
        Public Sub RoundSectionToZeroDecimals()
            Tf = Math.Round(Tf, 0)
            Tw = Math.Round(Tw, 0)
            Bf = Math.Round(Bf, 0)
            H = Math.Round(H, 0)
            RStop(0).C = Math.Round(RStop(0).C, 0)
        End Sub

        ''' <summary>
        ''' Finds the two moments where the closed envelope path crosses the axial level Paxial, and
        ''' hands them back as the bottom and top allowable moments. If there is no crossing, or the
        ''' intersection throws, both results are zero. In that case found is still False, so the
        ''' absolute-value step is skipped.
        ''' </summary>
        Public Sub DetermineAllowableMomentsFromEnvelope(ByRef SL As ConcreteSection, ByRef MallowBot As Double,
                                                         ByRef MallowTop As Double, ByRef Paxial As Double, ByRef TurnToABS As Boolean)
            Dim MTT As Double
            Dim MBB As Double
            Dim found As Boolean
            Try
                found = Mod_Math.Inter_ClosedPath_Y(SL.Menv, SL.Nenv, MTT, MBB, Paxial)
                If found = True Then
                    MallowBot = MBB
                    MallowTop = MTT
                Else
                    MallowBot = 0
                    MallowTop = 0
                End If
            Catch ex As Exception
                MallowBot = 0
                MallowTop = 0
            End Try

            If TurnToABS = True And found = True Then
                MallowBot = Math.Abs(MallowBot)
                MallowTop = Math.Abs(MallowTop)
            End If

        End Sub

        ''' <summary>
        ''' Mirrors the moment lookup with the axes swapped. The envelope is cut at moment M to get
        ''' the compressive and tensile allowable axial loads, and both are zero when there is no
        ''' intersection or an error occurs.
        ''' </summary>
        Public Sub DetermineAllowableAxialLoadFromEnvelope(ByRef SL As ConcreteSection, ByRef PallowComp As Double,
                                                         ByRef PallowTen As Double, ByRef M As Double, ByRef TurnToABS As Boolean)

            Dim PallC As Double
            Dim Pallt As Double
            Dim found As Boolean


            Try
                found = Mod_Math.Inter_ClosedPath_X(SL.Menv, SL.Nenv, PallC, Pallt, M)
                If found = True Then
                    PallowTen = Pallt
                    PallowComp = PallC
                Else
                    PallowComp = 0
                    PallowTen = 0
                End If

            Catch ex As Exception
                PallowComp = 0
                PallowTen = 0
            End Try

            If TurnToABS = True And found = True Then
                PallowComp = Math.Abs(PallowComp)
                PallowTen = Math.Abs(PallowTen)
            End If

        End Sub
        ''' <summary>
        ''' Treats (M, P) as a load vector from the origin. Its angle STT is measured from the
        ''' moment axis, and the allowable pair is where a ray at that angle meets the envelope.
        ''' </summary>
        Public Sub DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(ByRef SL As ConcreteSection, ByRef PallowP As Double,
                                                         ByRef MallowP As Double, ByRef PallowN As Double,
                                                         ByRef MallowN As Double, ByRef M As Double, ByRef P As Double,
                                                         ByRef GetNegativeValuesAlso As Boolean)

            Dim MallP As Double
            Dim Pallp As Double
            Dim found As Boolean
            Dim n As Integer
            Dim STT As Double

            Try
                n = SL.Menv.GetUpperBound(0)
                STT = FindAnglefromX(M, P, 0, 0)
                ' The angles are compared after rounding to 4 decimals. A vector lying along the
                ' axial axis therefore takes the first envelope point's axial value with zero
                ' moment, instead of going through the ray intersection.
                If System.Math.Round(STT, 4) = System.Math.Round(System.Math.PI / 2, 4) Then
                    MallowP = 0
                    PallowP = SL.Nenv(0)
                Else
                    found = Path_Vector_Intesect(SL.Menv, SL.Nenv, MallP, Pallp, STT, 0, 0)
                    If found = True Then
                        MallowP = MallP
                        PallowP = Pallp
                    Else
                        PallowP = 0
                        MallowP = 0
                    End If
                End If

            Catch ex As Exception
                PallowP = 0
                MallowP = 0
            End Try

            ' Adding pi turns the ray to the opposite direction, which gives the allowable pair
            ' for the reversed load, for example a tensile load instead of a compressive one. This
            ' runs only after a successful first intersection.
            If GetNegativeValuesAlso = True And found = True Then
                STT = STT + System.Math.PI
                Try
                    found = Path_Vector_Intesect(SL.Menv, SL.Nenv, MallP, Pallp, STT, 0, 0)
                    If found = True Then
                        MallowN = MallP
                        PallowN = Pallp
                    Else
                        PallowN = 0
                        MallowN = 0
                    End If

                Catch ex As Exception
                    PallowN = 0
                    MallowN = 0
                End Try
            End If


        End Sub

        ''' <summary>
        ''' Appends the section to e as delimited text. The reader has to consume the fields in
        ''' exactly this order. The method also changes S: empty names become a single space, and
        ''' nLtop, nLbot and UseMultipleLayers are recomputed from the layer arrays.
        ''' </summary>
        Public Sub SlabToString(ByRef e As String, ByRef S As ConcreteSection, ByRef DIVS As String, ByRef MyVER As Double)

            ' An empty name or section string is replaced by a single space before it is written.
            If S.Name = "" Then S.Name = " "
            If S.Section = "" Then S.Section = " "
            e = e & S.Name & vbNewLine
            e = e & S.Section & vbNewLine
            e = e & S.A & DIVS & S.RSbot(0).Ast & DIVS & S.RStop(0).Ast & DIVS & S.Bf & DIVS &
                     S.Tw & DIVS & S.RSbot(0).C & DIVS & S.RStop(0).C & DIVS &
                     S.H & DIVS & S.E & DIVS & S.Fc & DIVS & S.Fy & DIVS

            e = e & S.Fall & DIVS & S.Fmax & DIVS

            Dim temp As Boolean
            temp = False
            ' Three False values are written at fixed positions, so these slots always appear in
            ' the record.
            e = e & temp & DIVS & temp & DIVS & temp & DIVS

            e = e & S.Ixx & DIVS & S.Iyy & DIVS & S.Mmax & DIVS & S.MyColor.ToArgb & DIVS & S.RSbot(0).N & DIVS & S.RStop(0).N & DIVS

            If S.RSbot(0).R.Name = "" Then S.RSbot(0).R.Name = " "
            If S.RStop(0).R.Name = "" Then S.RStop(0).R.Name = " "
            If S.Rv.Name = "" Then S.Rv.Name = " "

            e = e & S.RSbot(0).R.Ast & DIVS & S.RSbot(0).R.D & DIVS & S.RSbot(0).R.Name & DIVS
            e = e & S.RStop(0).R.Ast & DIVS & S.RStop(0).R.D & DIVS & S.RStop(0).R.Name & DIVS

            e = e & S.Tf & DIVS & S.Tw & DIVS & S.W & vbNewLine
            e = e & S.ConcMatIndex & DIVS & S.RebarMatIndex & vbNewLine
            e = e & S.TreatAsSlab & vbNewLine

            Dim i As Integer
            ' Layer counts are stored as upper bounds, not lengths. For example, two top layers
            ' give Sn = 1, which switches UseMultipleLayers to True, while a single layer on each
            ' side gives 0 and 0.
            Dim Sn As Double = S.RStop.GetUpperBound(0)
            Dim Sn1 As Double = S.RSbot.GetUpperBound(0)
            S.nLtop = CInt(Sn)
            S.nLbot = CInt(Sn1)

            If Sn > 0 Or Sn1 > 0 Then
                S.UseMultipleLayers = True
            Else
                S.UseMultipleLayers = False
            End If

            e = e & Sn & DIVS & Sn1 & DIVS & S.UseMultipleLayers & vbNewLine

            ' Each layer line holds the cover, the bar name, the bar area, the bar diameter, the
            ' bar count and the layer area. All top layers are written before all bottom layers.
            For i = 0 To Sn
                e = e & S.RStop(i).C & DIVS & S.RStop(i).R.Name & DIVS & S.RStop(i).R.Ast & DIVS & S.RStop(i).R.D &
                           DIVS & S.RStop(i).N & DIVS & S.RStop(i).Ast & vbNewLine
            Next i
            For i = 0 To Sn1
                e = e & S.RSbot(i).C & DIVS & S.RSbot(i).R.Name & DIVS & S.RSbot(i).R.Ast & DIVS & S.RSbot(i).R.D &
                           DIVS & S.RSbot(i).N & DIVS & S.RSbot(i).Ast & vbNewLine
            Next i

            ' Spacing data is written only for MyVER 12.09 or later, as separate lines after all
            ' the layer lines, top layers first, then bottom.
            If MyVER >= 12.09 Then
                For i = 0 To Sn
                    e = e & S.RStop(i).UseSpacing & DIVS & S.RStop(i).Space & vbNewLine
                Next i
                For i = 0 To Sn1
                    e = e & S.RSbot(i).UseSpacing & DIVS & S.RSbot(i).Space & vbNewLine
                Next i
            End If

            e = e & S.Rv.Ast & DIVS & S.Rv.D & DIVS & S.Rv.Name & vbNewLine

            e = e & S.Sh & DIVS & S.Sv & vbNewLine

            ' T-section data is written for MyVER 12.01 or later: the flags, the side-bar spacing,
            ' the side bar, and then the second web layer and the inner-flange layer.
            If MyVER >= 12.01 Then
                e = e & S.Tsection_DefineSideBars & DIVS & S.Tsection_HasInnerFlangeReinf & DIVS & S.Tsection_UseWeb2ndLayer & vbNewLine
                e = e & S.Tsection_RBspace & vbNewLine
                e = e & RebarToString(S.Tsection_RBside, DIVS)
                e = e & ReinforcementLayerToString(S.Tsection_Web2ndLayer, DIVS)
                e = e & ReinforcementLayerToString(S.Tsection_InnerFlange, DIVS)
            End If
            If MyVER >= 12.41 Then
                e = e & S.UserRebarsToString(S, MyVER, DIVS)
            End If
            If MyVER >= 12.76 Then
                e = e & S.Dinside & vbNewLine
                e = e & S.HasSteelBeams & DIVS & S.SteelSecHasConc & vbNewLine
                ' The steel-beam count is written as an upper bound, so an empty list writes -1
                ' and no beam records follow.
                Dim t = S.SteelBMS.Count - 1
                e = e & t & vbNewLine
                If t >= 0 Then
                    For i = 0 To t
                        e = e & S.PositionedSteelBeamToString(DIVS, S.SteelBMS(i), MyVER)
                    Next
                End If
            End If


        End Sub

        ''' <summary>
        ''' A Nothing layer is replaced by a new default layer. Because R is passed ByRef, the
        ''' caller's variable receives that new object too. The bar's own fields come first, then
        ''' one line with the layer's shape, count, placement and coordinates.
        ''' </summary>
        Public Function ReinforcementLayerToString(ByRef R As ReinforcementLayer, ByRef DIVS As String) As String
            If R Is Nothing Then R = New ReinforcementLayer

            Dim s As String = RebarToString(R.R, DIVS)

            s += R.IsCircular & DIVS & R.nBars & DIVS & R.Placement & DIVS & R.RA & DIVS & R.X1 & DIVS & R.X2 & DIVS & R.Y1 & DIVS & R.Y2 & vbNewLine
            Return s
        End Function
        ''' <summary>
        ''' Reads the fields in the same order that ReinforcementLayerToString writes them, with nST
        ''' carrying the read position forward. The last field ends at vbNewLine rather than DIVS,
        ''' matching the line ending the writer adds.
        ''' </summary>
        Public Sub ReinforcementLayerFromString(ByRef e As String, ByRef nST As Integer, ByRef R As ReinforcementLayer, ByRef DIVS As String)
            If (R Is Nothing) Then R = New ReinforcementLayer
            RebarFromString(e, R.R, DIVS, nST)
            ' The text fields are assigned straight to Boolean and numeric members, so the
            ' implicit conversion fails if the text does not parse.
            R.IsCircular = GetTextToCharNew(e, nST, DIVS)
            R.nBars = GetTextToCharNew(e, nST, DIVS)
            R.Placement = GetTextToCharNew(e, nST, DIVS)
            R.RA = GetTextToCharNew(e, nST, DIVS)
            R.X1 = GetTextToCharNew(e, nST, DIVS)
            R.X2 = GetTextToCharNew(e, nST, DIVS)
            R.Y1 = GetTextToCharNew(e, nST, DIVS)
            R.Y2 = GetTextToCharNew(e, nST, vbNewLine)
        End Sub
        ''' <summary>
        ''' Writes one line with x, y and IsInternal. SteelBeamToString then appends the beam itself
        ''' to e.
        ''' </summary>
        Public Function PositionedSteelBeamToString(ByRef DIVS As String, ByRef BM As PositionedSteelBeam, ByRef MyVER As Double) As String
            Dim e As String
            e = BM.x & DIVS & BM.y & DIVS & BM.IsInternal & vbNewLine
            SteelBeamToString(e, BM.BM, DIVS, MyVER)
            Return e
        End Function
        ''' <summary>
        ''' Parses the line written by PositionedSteelBeamToString. StringToSteelBeam returns the
        ''' position after the beam record, and that position is stored back into nST so the caller
        ''' can keep reading.
        ''' </summary>
        Public Sub PositionedSteelBeamFromString(ByRef e As String, ByRef DIVS As String, ByRef nST As Integer, ByRef BM As PositionedSteelBeam, ByRef MyVER As Double)
            BM.x = GetTextToCharNew(e, nST, DIVS)
            BM.y = GetTextToCharNew(e, nST, DIVS)
            BM.IsInternal = GetTextToCharNew(e, nST, vbNewLine)
            nST = StringToSteelBeam(e, nST, BM.BM, DIVS, MyVER)
        End Sub
    End Class
End Module
End Namespace
