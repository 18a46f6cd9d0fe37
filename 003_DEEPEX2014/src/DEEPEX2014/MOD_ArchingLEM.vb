' Computes the horizontal soil-arching pressure adjustments for a supported excavation wall at one
' stage, and stores, copies and serialises the settings they depend on. GenerateArchingPressures
' is the entry point: it finds the surface and bench levels and the supports, orders the supports,
' builds a reduction profile around the lowest support, fills the spans between supports and the
' zone above the top support, and then lets CheckStiffClayArching overwrite nodes in cohesive
' soil. The profile shapes come from the private curve functions (lower, centre and upper parts,
' and a cosine between supports). The clay paths use normalised depth ratios measured from the
' surface down to the bench. Results go into the Sh_ArchI/Sh_ArchJ arrays, and
' PassArchingStressesToSoilSprings separately adds the stored ArchPressI/ArchPressJ values to the
' spring results.
Namespace DEEPEX2014
Public Module MOD_ArchingLEM
    ''' <summary>
    ''' Holds the tunable arching coefficients as public fields; every calculation method reads them
    ''' directly, so a change to a field affects all later calls on the same instance.
    ''' </summary>
    Public Class ArchingEquationsLEM
        Public ConsiderArching As Boolean = False
        ''' <summary>
        ''' Amplitude of the lower-part curve in FactorLowerPart; ResetAlpha overwrites it from
        ''' yMaxReduce.
        ''' </summary>
        Public AFactor As Double = 0.055
        ''' <summary>
        ''' Read only by ResetAlpha, which derives AFactor from it.
        ''' </summary>
        Public yMaxReduce As Double = 0.25
        ''' <summary>
        ''' Depth ratio (measured from the bench, with 1 at the lowest support) where the lower-part
        ''' curve hands over to the centre curve; must lie strictly between 0 and 1 because
        ''' CenterPart divides by 1 - x2 and FactorLowerPart divides by x2.
        ''' </summary>
        Public x2 As Double = 0.7
        ''' <summary>
        ''' Amplitude of the centre and upper curves; GenerateArchingPressures may replace it with a
        ''' table value when there is a single support, and the between-support and top-support
        ''' routines use its negation as the peak factor.
        ''' </summary>
        Public y3 As Double = -1.0
        ''' <summary>
        ''' Used as the root exponent in FactorLowerPart and also sets how far above the lowest
        ''' support the profile reaches: 1.3 extends it 30% of the support height above the support.
        ''' </summary>
        Public Dfactor As Double = 1.3
        Public ArchingRatioBetweenSupports As Double = 0.3
        Public OptionUseStressesAtLowestSupport As Boolean = False
        ''' <summary>
        ''' When True, each span's method is picked from the support type and prestress through
        ''' SupportArchingMethodKaLowest instead of from OptionUseStressesAtLowestSupport.
        ''' </summary>
        Public OptionSetAutomaticMode As Boolean = True
        ''' <summary>
        ''' Only consulted when exactly one support remains; it then makes y3 depend on the
        ''' support's depth ratio. FromString sets it True for data older than version 18.16.
        ''' </summary>
        Public OptionUseEABforOneSupport As Boolean

        ''' <summary>
        ''' Writes one GENNAME element carrying an ID attribute, with one child element per setting,
        ''' named exactly as the field; ReadXML depends on these names, so renaming a field here
        ''' without renaming it there loses that value on reload.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("ConsiderArching", ConsiderArching)
            w.WriteElementString("AFactor", AFactor)
            w.WriteElementString("yMaxReduce", yMaxReduce)
            w.WriteElementString("x2", x2)
            w.WriteElementString("y3", y3)
            w.WriteElementString("Dfactor", Dfactor)
            w.WriteElementString("ArchingRatioBetweenSupports", ArchingRatioBetweenSupports)
            w.WriteElementString("OptionUseStressesAtLowestSupport", OptionUseStressesAtLowestSupport)
            w.WriteElementString("OptionSetAutomaticMode", OptionSetAutomaticMode)
            w.WriteElementString("OptionUseEABforOneSupport", OptionUseEABforOneSupport)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches child elements by local name and converts their text through implicit
        ''' conversion; unknown names are ignored, and settings with no element keep their current
        ''' values, so element order does not matter.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each wN0 As System.Xml.XmlNode In wn
                Select Case wN0.LocalName
                    Case "ConsiderArching" : ConsiderArching = wN0.InnerText
                    Case "AFactor" : AFactor = wN0.InnerText
                    Case "yMaxReduce" : yMaxReduce = wN0.InnerText
                    Case "x2" : x2 = wN0.InnerText
                    Case "y3" : y3 = wN0.InnerText
                    Case "Dfactor" : Dfactor = wN0.InnerText
                    Case "ArchingRatioBetweenSupports" : ArchingRatioBetweenSupports = wN0.InnerText
                    Case "OptionUseStressesAtLowestSupport" : OptionUseStressesAtLowestSupport = wN0.InnerText
                    Case "OptionSetAutomaticMode" : OptionSetAutomaticMode = wN0.InnerText
                    Case "OptionUseEABforOneSupport" : OptionUseEABforOneSupport = wN0.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' A is passed ByRef, so a Nothing target is replaced by a new instance that the caller
        ''' receives; all ten fields are copied by value.
        ''' </summary>
        Public Sub CopyTo(ByRef A2 As ArchingEquationsLEM)
            If A2 Is Nothing Then A2 = New ArchingEquationsLEM

            A2.ConsiderArching = ConsiderArching
            A2.AFactor = AFactor
            A2.yMaxReduce = yMaxReduce
            A2.x2 = x2
            A2.y3 = y3
            A2.Dfactor = Dfactor
            A2.ArchingRatioBetweenSupports = ArchingRatioBetweenSupports
            A2.OptionUseStressesAtLowestSupport = OptionUseStressesAtLowestSupport
            A2.OptionSetAutomaticMode = OptionSetAutomaticMode
            A2.OptionUseEABforOneSupport = OptionUseEABforOneSupport
        End Sub
        ''' <summary>
        ''' Builds the text-file form: nine values joined by DIV on one line in a fixed order that
        ''' differs from the field declaration order (Dfactor comes last), followed by a newline;
        ''' FromString must read the same order.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIV As String) As String
            Dim s As String = ""

            s = ConsiderArching & DIV & AFactor & DIV & yMaxReduce & DIV & x2 & DIV & y3 & DIV & ArchingRatioBetweenSupports & DIV & OptionUseStressesAtLowestSupport & DIV & OptionSetAutomaticMode & DIV & Dfactor & vbNewLine

            ' OptionUseEABforOneSupport gets its own line only from file version 18.16 on, so
            ' older readers see the same single line as before.
            If MyVER >= 18.16 Then s = s & OptionUseEABforOneSupport & vbNewLine
            Return s
        End Function
        ''' <summary>
        ''' Reads back in the order ToString writes, with n advancing through e on each
        ''' GetTextToCharNew call; Dfactor ends at the newline instead of DIV, matching the line end
        ''' ToString puts after it.
        ''' </summary>
        Public Sub FromString(ByRef n As Integer, ByRef e As String, ByRef DIV As String, ByRef MyVER As Double)
            ConsiderArching = GetTextToCharNew(e, n, DIV)
            AFactor = GetTextToCharNew(e, n, DIV)
            yMaxReduce = GetTextToCharNew(e, n, DIV)
            x2 = GetTextToCharNew(e, n, DIV)
            y3 = GetTextToCharNew(e, n, DIV)
            ArchingRatioBetweenSupports = GetTextToCharNew(e, n, DIV)
            OptionUseStressesAtLowestSupport = GetTextToCharNew(e, n, DIV)
            OptionSetAutomaticMode = GetTextToCharNew(e, n, DIV)
            Dfactor = GetTextToCharNew(e, n, vbNewLine)
            If MyVER >= 18.16 Then
                OptionUseEABforOneSupport = GetTextToCharNew(e, n, vbNewLine)
            Else
                ' Files older than 18.16 carry no value for this option; those files load with it
                ' turned on, unlike the field's own default of False.
                OptionUseEABforOneSupport = True
            End If

        End Sub
        Public Sub ResetAlpha()
            ' With the default yMaxReduce of 0.25 this gives 0.055, the declared default of
            ' AFactor.
            AFactor = yMaxReduce * 0.22
        End Sub

        ''' <summary>
        ''' Picks the curve by the ratio xR of height above the bench to lowest-support height: 0 to
        ''' x2 uses the lower curve, x2 to 1 the centre curve, above 1 the upper curve; a negative
        ''' xR matches no branch and returns 0.
        ''' </summary>
        Public Function ReturnArchingReduction(ByRef xR As Double, ByRef MyY3 As Double) As Double
            If xR >= 0 And xR <= x2 Then
                ReturnArchingReduction = FactorLowerPart(xR)
            ElseIf xR > x2 And xR <= 1 Then
                ReturnArchingReduction = CenterPart(xR, MyY3)
            ElseIf xR > 1 Then
                ReturnArchingReduction = UpperPart(xR, MyY3)
            End If
        End Function
        ''' <summary>
        ''' Zero at both ends, because vA runs from 0 at X = 0 to pi at X = x2, and negative in
        ''' between, so it lowers the pressure near the bench. Example with the defaults: X = 0.35
        ''' gives vA = pi/2 and about -0.055 * 2.467 * 1.415 = -0.19.
        ''' </summary>
        Private Function FactorLowerPart(ByRef X As Double) As Double
            Dim vA As Double
            vA = X * Math.PI / x2
            ' The base pi - vA stays non-negative only while X <= x2, which ReturnArchingReduction
            ' guarantees before calling.
            FactorLowerPart = -AFactor * vA ^ 2 * ((Math.PI - vA) ^ (1 / Dfactor))

        End Function

        ''' <summary>
        ''' Runs a quarter sine from 0 at x = x2 (angle pi) to -MyY3 at x = 1 (angle 1.5 pi); with
        ''' y3 = -1 the factor rises from 0 to +1 at the lowest support.
        ''' </summary>
        Private Function CenterPart(ByRef x As Double, ByRef MyY3 As Double) As Double
            Dim vV As Double
            vV = (x - x2) * (Math.PI / 2) / (1 - x2) + Math.PI
            CenterPart = MyY3 * Math.Sin(vV)
        End Function

        ''' <summary>
        ''' Continues the sine from -MyY3 at x = 1 back to 0 at x = 1.3; past 1.3 the sign flips, so
        ''' callers keep x no higher than about Dfactor, which is 1.3 by default.
        ''' </summary>
        Private Function UpperPart(ByRef x As Double, ByRef MyY3 As Double) As Double
            Dim vV As Double
            ' The span 1 + 2 * 0.15 - 1 is fixed at 0.3, which is independent of Dfactor.
            vV = (x - 1) * (Math.PI / 2) / ((1 + 2 * 0.15) - 1) + Math.PI * 1.5
            UpperPart = MyY3 * Math.Sin(vV)
        End Function
        ''' <summary>
        ''' Gives a cosine profile over a span ratio xR from 0 to 1: the values at the ends are
        ''' vLower and Vupper, and the dip in the middle goes below Voffset. Example (1, 1, 0.3): 1
        ''' at both supports and 0.7 * cos(pi) + 0.3 = -0.4 at mid span.
        ''' </summary>
        Public Function ReturnArchingFactorBetweenSupports(ByRef xR As Double, ByRef vLower As Double, ByRef Vupper As Double, ByRef Voffset As Double) As Double
            Dim vA As Double, vB As Double, vC As Double, vD As Double
            vC = vLower - Voffset
            vD = Vupper - Voffset

            ' Amplitude is interpolated linearly between the two end values less the offset, so
            ' unequal ends still give the right values at xR = 0 and xR = 1.
            vB = (vD - vC) * xR + vC
            vA = vB * Math.Cos(xR * 2 * Math.PI) + Voffset   'zero for pressures reduces to zero at supports and twice that for maximum pressure at mid span

            ReturnArchingFactorBetweenSupports = vA
        End Function


        ''' <summary>
        ''' Returns the pressure that scales the reduction curve. For soil type 1 with zero Fr it
        ''' derives a basal ratio 4c/gammaH (or uses a positive FSbasal passed in); for any other
        ''' soil it returns the spring's Sa; with gammaH &lt;= 0 on the clay path it returns 0.
        ''' </summary>
        Public Function ReturnArchPressure(ByRef MyS As SoilSpring, ByRef MyN As Integer, ByVal gammaH As Double, Optional ByVal FSbasal As Double = -1) As Double
            If MyS.SoilType(MyN) = 1 Then
                If MyS.Fr(MyN) = 0 Then
                    If gammaH > 0 Then
                        Dim ThisFSbasal As Double = 4 * MyS.c(MyN) / gammaH
                        If FSbasal > 0 Then ThisFSbasal = FSbasal
                        ' Example: gammaH 100 and c 20 give a ratio of 0.8, so (1 - 0.8) * 0.5 *
                        ' 100 = 10; at a ratio of 0.8 both branches give 0.1 * gammaH.
                        If ThisFSbasal >= 1 Then
                            ReturnArchPressure = 0.1 * gammaH
                        Else
                            ReturnArchPressure = ((1 - ThisFSbasal) * 0.5) * gammaH
                        End If
                    End If
                Else
                    ReturnArchPressure = MyS.Sa(MyN)
                End If
            Else
                ReturnArchPressure = MyS.Sa(MyN)
            End If
        End Function

        ''' <summary>
        ''' Recomputes arching at the nodes down to the excavation level, using the vertical stress
        ''' at that level as gammaH. Through the ByRef VALpress argument each call overwrites
        ''' Sh_ArchI(I) or Sh_ArchJ(I) only when ClayArchingPressure reaches its calculation, so
        ''' other nodes keep their earlier values.
        ''' </summary>
        Public Sub CheckStiffClayArching(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ELsur As Double, ByRef ELexc As Double, ByRef ELsp() As Double, ByRef Sh_ArchI() As Double, ByRef Sh_ArchJ() As Double, ByRef DR_Side As Integer, ByRef MyI As ProjectInformation)
            Dim GammaH As Double
            Dim i2 As Integer
            Dim I As Integer

            i2 = Find_iAtEL(MyW, ELexc)
            If Not DR_Side > 0 Then
                GammaH = MyW.SvL(i2, MyN)
            Else
                GammaH = MyW.SvR(i2, MyN)
            End If

            ' The left side includes a node exactly at the surface (<=), while the right side
            ' below excludes it (<).
            If Not DR_Side > 0 Then
                For I = 0 To i2 - 1
                    If MyW.RES.EL(I) <= ELsur Then

                        'only check springs to the necessary depth
                        If MyW.SpLI(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpLI(I), MyN, GammaH, Sh_ArchI(I), DR_Side, MyI)
                        If MyW.SpLJ(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpLJ(I), MyN, GammaH, Sh_ArchJ(I), DR_Side, MyI)
                    End If
                Next
                I = i2
                'only check springs to the necessary depth
                If MyW.SpLI(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpLI(I), MyN, GammaH, Sh_ArchI(I), DR_Side, MyI)
            Else
                For I = 0 To i2 - 1
                    If MyW.RES.EL(I) < ELsur Then

                        'only check springs to the necessary depth
                        If MyW.SpRI(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpRI(I), MyN, GammaH, Sh_ArchI(I), DR_Side, MyI)
                        If MyW.SpRJ(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpRJ(I), MyN, GammaH, Sh_ArchJ(I), DR_Side, MyI)
                    End If
                Next
                I = i2
                'only check springs to the necessary depth
                If MyW.SpRI(I).IsActive(MyN) Then ClayArchingPressure(ELsur, ELexc, ELsp, MyW.RES.EL(I), MyW.SpRI(I), MyN, GammaH, Sh_ArchI(I), DR_Side, MyI)
            End If
        End Sub
        ''' <summary>
        ''' True only for soil type 1 with zero Fr, positive gammaH and a basal ratio 4c/gammaH of
        ''' at least 1; every other case falls through to the default False.
        ''' </summary>
        Private Function UseStiffClay(ByRef MyS As SoilSpring, ByRef MyN As Integer, ByRef GammaH As Double) As Boolean
            If MyS.Fr(MyN) = 0 And MyS.SoilType(MyN) = 1 Then
                If GammaH > 0 Then
                    Dim ThisFSbasal As Double = 4 * MyS.c(MyN) / GammaH
                    If ThisFSbasal >= 1 Then
                        UseStiffClay = True
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns False without touching VALpress for soil other than type 1. Soil with zero Fr
        ''' and positive c uses either the stiff-clay formula (ratio &gt;= 1) or the soft-clay
        ''' formula with Ka1 = 1 - 4c/gammaH; other type-1 soil exits and leaves VALpress unchanged.
        ''' </summary>
        Public Function ClayArchingPressure(ByRef ELsur As Double, ByRef ELexc As Double, ByRef ELsp() As Double, ByRef MyEL As Double, ByRef MyS As SoilSpring, ByRef MyN As Integer, ByRef gammaH As Double, ByRef VALpress As Double, ByRef DR_Side As Integer, ByRef MyI As ProjectInformation) As Boolean
            Dim formulaClay As Boolean
            Dim aAdjust As Double

            Dim Ka1 As Double '1-(4c/gammaH) soft clay

            If Not MyS.SoilType(MyN) = 1 Then Return False
            ClayArchingPressure = True

            Dim MaxR As Double = 0.175
            Dim AdjustMaxRed As Double = 1


            If MyN = 5 Then MyN = MyN
            If Not UseStiffClay(MyS, MyN, gammaH) Then
                'check for soft clay first and if soft clay - use 1.25 times max pressure within plastic region
                If MyS.Fr(MyN) = 0 And MyS.c(MyN) > 0 Then
                    ' On this path the ratio is below 1 whenever gammaH is positive, so Ka1 lies
                    ' between 0 and 1.
                    Dim FsoftClay As Double = MyS.c(MyN) * 4 / gammaH
                    Ka1 = 1 - FsoftClay

                    ' KaAdjustSoftClay never returns less than 0.2, so this test always passes and
                    ' MaxR is always replaced for soft clay. Example: ratio 0.5 gives about 0.547,
                    ' which AdjustAdditionalSoftClayPress caps at 0.5 and maps to 0.3, so MaxR is
                    ' about 0.164.
                    aAdjust = KaAdjustSoftClay(FsoftClay)
                    If aAdjust > 0 Then
                        Dim PressAdjust As Double = AdjustAdditionalSoftClayPress(aAdjust)

                        MaxR = aAdjust * PressAdjust
                        AdjustMaxRed = 1
                    End If
                    formulaClay = False
                Else
                    Exit Function
                End If
            Else
                If MyS.Fr(MyN) = 0 And MyS.c(MyN) > 0 Then
                    formulaClay = True
                Else
                    Exit Function
                End If
            End If

            'parameters of generic stiff clay
            Dim MaxSP As Integer = ELsp.GetUpperBound(0)
            ' Normalised depth of each support: 0 at the surface and 1 at the excavation level.
            ' The extra last entry is set to 1 so that the span below the lowest support ends at
            ' the bench; ELsur must differ from ELexc, or every ratio divides by zero.
            Dim yRatSP(MaxSP + 1) As Double
            For I As Integer = 0 To MaxSP
                ' Example: surface at 10, excavation at 0 and a support at 7 give 0.3.
                yRatSP(I) = (ELsur - ELsp(I)) / (ELsur - ELexc)
            Next
            Dim yRAT As Double = (ELsur - MyEL) / (ELsur - ELexc)
            Dim yRat0 As Double = (ELsur - ELsp(0)) / (ELsur - ELexc)
            Dim yRatLast As Double = (ELsur - ELsp(MaxSP)) / (ELsur - ELexc)
            yRatSP(MaxSP + 1) = 1

            ' Nodes at or above the surface get no pressure.
            If yRAT <= 0 Then
                VALpress = 0 'in the area of no pressures
            Else
                'stiff clay
                VALpress = 0
                If formulaClay Then
                    VALpress = ClayArchingPressureStiffClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP, MaxSP, MyEL, gammaH, DR_Side, ELsp, MyI)
                Else
                    'if soft clay
                    VALpress = ClayArchingPressureSoftClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP, MaxSP, MyEL, gammaH, DR_Side, ELsp, Ka1)
                End If
            End If
        End Function
        ''' <summary>
        ''' Chooses the bracketing interval for the node: surface side of the first support (uses
        ''' yRatSP(0) to yRatLast), below the last support (that support to 1), or between the two
        ''' supports found by elevation. The sign is then set by -DR_Side so the side convention
        ''' matches GenerateArchingPressures.
        ''' </summary>
        Public Function ClayArchingPressureStiffClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef AdjustMaxRed As Double, ByRef yRat0 As Double, ByRef yRatLast As Double, ByRef yRatSP() As Double, ByRef nSP As Double, ByRef MyEL As Double, ByRef GammaH As Double, ByRef DR_Side As Integer, ByRef ELsp() As Double, ByRef MyI As ProjectInformation) As Double
            Dim MySP As Integer
            If yRAT < yRat0 Then
                ClayArchingPressureStiffClay = ArchPressureStiffClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(0), yRatLast, GammaH, MyI)
                ClayArchingPressureStiffClay *= -DR_Side
            ElseIf yRAT >= yRatLast Then
                ClayArchingPressureStiffClay = ArchPressureStiffClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(nSP), 1, GammaH, MyI)
                ClayArchingPressureStiffClay *= -DR_Side
            Else
                'find the two points between which yRAT lies
                For I As Integer = 0 To nSP
                    If MyEL <= ELsp(I) And MyEL > ELsp(I + 1) Then
                        MySP = I
                        Exit For
                    End If
                Next
                'use the yield point above and the yield point below
                ClayArchingPressureStiffClay = ArchPressureStiffClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(MySP), yRatSP(MySP + 1), GammaH, MyI)
                ClayArchingPressureStiffClay *= -DR_Side
            End If
            If Double.IsNaN(ClayArchingPressureStiffClay) Then
                ClayArchingPressureStiffClay = ClayArchingPressureStiffClay
            End If
        End Function
        ''' <summary>
        ''' Adds a base curve to a negative dip within the node's span, then scales by gammaH. Above
        ''' the lowest support the dip depth is the base value times a factor that depends on the
        ''' span's mid ratio; below it the depth is a unit-dependent constant fraction of gammaH.
        ''' </summary>
        Public Function ArchPressureStiffClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef MaxRed As Double, ByRef yRat0 As Double, ByRef yRatLast As Double, ByRef yRatN1 As Double, ByRef yRatN2 As Double, ByRef gammaH As Double, ByRef MyI As ProjectInformation) As Double
            Dim VALMaxBasic As Double = MaxArchFactorClay(yRAT, MaxR, yRat0, yRatLast)
            Dim VALMaxBasic1 As Double = MaxArchFactorClay(yRatN1, MaxR, yRat0, yRatLast)

            Dim ReducerClay As Double
            'summation of pressures between the two, each can be different
            Dim yratAVE As Double = 0.5 * (yRatN1 + yRatN2)
            ' The depth factor uses the mid ratio of the whole span, so every node in one span
            ' shares it.
            Dim ReduceArchPerStiff As Double = ReduceArchPerStiffClay(yratAVE)

            If yRAT <= yRatLast Then
                ReducerClay = ReduceArchFactorClay(yRatN1, yRatN2, yRAT, ReduceArchPerStiff * MaxRed * VALMaxBasic)
            Else
                ' With the default Cem of 2.12, 0.0212 * gammaH / Cem is 0.01 * gammaH; other unit
                ' systems rescale Cem by the ratio of the UnitConvert S entries.
                Dim Cem As Double = 2.12
                If MyI.UnitSystem > 1 Then Cem = 101.4 * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S

                ReducerClay = ReduceArchFactorClay(yRatN1, yRatN2, yRAT, 0.0212 * gammaH / Cem)
            End If

            ArchPressureStiffClay = VALMaxBasic + ReducerClay
            ArchPressureStiffClay *= gammaH


        End Function
        ''' <summary>
        ''' Soft-clay counterpart: the base curve plus the span dip times MaxRed, with the sum
        ''' scaled by both gammaH and MaxR.
        ''' </summary>
        Public Function ArchPressureSoftClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef MaxRed As Double, ByRef yRat0 As Double, ByRef yRatLast As Double, ByRef yRatN1 As Double, ByRef yRatN2 As Double, ByRef gammaH As Double, ByRef Ka1 As Double) As Double
            Dim VALMaxBasic As Double
            Dim ReducerClay As Double
            If yRAT >= 0.4 And yRAT <= 0.45 Then yRAT = yRAT
            VALMaxBasic = MaxArchFactorSoftClay(yRAT, MaxR, yRat0, yRatLast)
            ReducerClay = ReduceArchFactorSoftClay(yRAT, yRat0, yRatLast, yRatN1, yRatN2, Ka1)

            ArchPressureSoftClay = VALMaxBasic + ReducerClay * MaxRed

            ArchPressureSoftClay = ArchPressureSoftClay * gammaH * MaxR

        End Function

        Public Function ClayArchingPressureSoftClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef AdjustMaxRed As Double, ByRef yRat0 As Double, ByRef yRatLast As Double, ByRef yRatSP() As Double, ByRef nSP As Double, ByRef MyEL As Double, ByRef GammaH As Double, ByRef DR_Side As Integer, ByRef ELsp() As Double, ByRef Ka1 As Double) As Double
            Dim MySP As Integer
            If yRAT < yRat0 Then
                ClayArchingPressureSoftClay = ArchPressureSoftClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(0), yRatLast, GammaH, Ka1)
                ClayArchingPressureSoftClay *= -DR_Side
            ElseIf yRAT >= yRatLast Then
                ClayArchingPressureSoftClay = ArchPressureSoftClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(nSP), 1, GammaH, Ka1)
                ClayArchingPressureSoftClay *= -DR_Side
            Else
                'find the two points between which yRAT lies
                For I As Integer = 0 To nSP
                    If MyEL <= ELsp(I) And MyEL > ELsp(I + 1) Then
                        MySP = I
                        Exit For
                    End If
                Next
                'use the yield point above and the yield point below
                ClayArchingPressureSoftClay = ArchPressureSoftClay(yRAT, MaxR, AdjustMaxRed, yRat0, yRatLast, yRatSP(MySP), yRatSP(MySP + 1), GammaH, Ka1)
                ClayArchingPressureSoftClay *= -DR_Side
            End If
            If Double.IsNaN(ClayArchingPressureSoftClay) Then
                ClayArchingPressureSoftClay = ClayArchingPressureSoftClay
            End If
        End Function
        ''' <summary>
        ''' Piecewise quadratic in depth ratio, scaled by MaxR: 0 at the surface, about 1.0 at 0.44
        ''' from both the middle and lower pieces, and about 0 at ratio 1.
        ''' </summary>
        Private Function MaxArchFactorClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef yRat0 As Double, ByRef yRatLast As Double) As Double
            If yRAT < yRat0 Then
                MaxArchFactorClay = -7.13 * yRAT ^ 2 + 5.4099 * yRAT
            ElseIf yRAT >= yRat0 And yRAT <= 0.44 Then
                MaxArchFactorClay = -3.2968 * yRAT ^ 2 + 3.11 * yRAT + 0.2669
            ElseIf yRAT > 0.44 Then
                ' At 1.0 this gives 5.102 - 9.1327 + 4.0306, about -0.0001, so the base pressure
                ' vanishes at the excavation level.
                MaxArchFactorClay = 5.102 * yRAT ^ 2 - 9.1327 * yRAT + 4.0306
            End If
            MaxArchFactorClay *= MaxR
        End Function

        ''' <summary>
        ''' Gives a parabolic dip across a span: 0 at both ends and -1 at 45% of the way from yRATo
        ''' to yRat1, times MaxRed; any positive result is clipped to 0, so it can only reduce
        ''' pressure.
        ''' </summary>
        Private Function ReduceArchFactorClay(ByRef yRATo As Double, ByRef yRat1 As Double, ByRef yRat As Double, ByRef MaxRed As Double) As Double
            Dim yRATstar As Double = (yRat - yRATo) / (yRat1 - yRATo)
            Dim xyPeak As Double = 0.45

            If yRATstar <= xyPeak Then
                ' At the peak (yRATstar = 0.45), yRATa is 0.5 and 4a^2 - 4a = -1.
                Dim yRATa As Double = yRATstar / (2 * xyPeak)  'a is always between 0 and 0.5
                ReduceArchFactorClay = 4 * yRATa ^ 2 - 4 * yRATa
            Else
                Dim yB As Double = yRATo + xyPeak * (yRat1 - yRATo)
                ' Maps the part after the peak to 0.5 to 1, so the same parabola climbs back from
                ' -1 to 0 at yRat1.
                Dim yB1 As Double = 0.5 + 0.5 * (yRat - yB) / (yRat1 - yB)
                ReduceArchFactorClay = 4 * yB1 ^ 2 - 4 * yB1
            End If

            ReduceArchFactorClay *= MaxRed
            ReduceArchFactorClay = Math.Min(ReduceArchFactorClay, 0)
        End Function

        ''' <summary>
        ''' Span depth factor from the mid ratio: both quadratics give about 1.03 and 1.00 at 0.58,
        ''' so the switch is nearly continuous; near the surface it falls toward 0.0087.
        ''' </summary>
        Private Function ReduceArchPerStiffClay(ByRef yRatAVE As Double) As Double
            If yRatAVE <= 0.58 Then
                ReduceArchPerStiffClay = 1.9497 * (yRatAVE) ^ 2 + 0.6276 * (yRatAVE) + 0.0087
            Else
                ReduceArchPerStiffClay = 21.684 * (yRatAVE) ^ 2 - 16.939 * (yRatAVE) + 3.5301
            End If
        End Function
        ''' <summary>
        ''' Piecewise quadratic: about 0.985 at 0.44 from the lower piece and 1.0 from the upper,
        ''' and 0 at ratio 1. Above the first support it is multiplied by 1 + 4 * XF1, which is
        ''' about 1.45 halfway to that support and about 1 at it.
        ''' </summary>
        Private Function MaxArchFactorSoftClay(ByRef yRAT As Double, ByRef MaxR As Double, ByRef yRat0 As Double, ByRef yRatLast As Double) As Double

            'see the MathCad document 
            If yRAT <= 0.44 Then
                MaxArchFactorSoftClay = -5.8555 * yRAT ^ 2 + 4.815 * yRAT
                If yRAT <= yRat0 And yRat0 > 0 Then
                    'there is an exceptin
                    Dim Xfac As Double = yRAT / yRat0
                    Dim XF1 As Double = -0.439 * Xfac ^ 3 + 0.1958 * Xfac ^ 2 + 0.2425 * Xfac - 0.0036
                    MaxArchFactorSoftClay *= (1 + XF1 * 4)
                End If
            ElseIf yRAT > 0.44 Then
                MaxArchFactorSoftClay = -0.6378 * yRAT ^ 2 - 0.8673 * yRAT + 1.5051
            End If

        End Function
        ''' <summary>
        ''' Chooses the dip for soft clay by region: none above the first support, a Ka1-dependent
        ''' last-span curve below the lowest support, the tabulated first-span curve when the span
        ''' starts at the first support and ends above the bench, and otherwise the last-span curve
        ''' with Ka1 raised by 20% and scaled by 1.4.
        ''' </summary>
        Private Function ReduceArchFactorSoftClay(ByRef yRAT As Double, ByRef yRat0 As Double, ByRef yRatLast As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double, ByRef Ka1 As Double) As Double
            'adjust linection within plastic zone when Kafinal => yRat0 not always equal to 60%


            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"
            If yRAT <= yRat0 Then
            ElseIf yRAT >= yRatLast Then
                ' The multiplier comes from a table over Ka1, ranging from 2.05 at 0 down to 1.31
                ' at 0.5.
                Dim MaxRarch As Double = ArchMultReduceLastSpan(Ka1)
                ReduceArchFactorSoftClay = ReduceArchFactorSoftClay_LastSpan(yRAT, yRatLast, 1, Ka1) * MaxRarch
            ElseIf yRATn1 = yRat0 And yRAT <= yRATn2 And Math.Round(yRATn2, 5) < 1 Then
                ReduceArchFactorSoftClay = ReduceArchFactorSoftClay_1stSpan(yRAT, yRATn1, yRATn2) * 1.25
            Else
                ReduceArchFactorSoftClay = ReduceArchFactorSoftClay_LastSpan(yRAT, yRATn1, yRATn2, Ka1 * 1.2) * 1.4
            End If

        End Function
        ''' <summary>
        ''' Quartic envelope of the dip size by depth ratio, about 0.62 at 0.5 and about 0.64 just
        ''' below 0.73; from 0.73 down it is held at 0.65.
        ''' </summary>
        Private Function ReduceArchFactorSoftClayMax(ByRef yRAT As Double) As Double

            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"

            'this is the first P3 line wich is the envelope to the number
            Dim MyY As Double
            MyY = yRAT

            ReduceArchFactorSoftClayMax = 13.068 * MyY ^ 4 - 22.827 * MyY ^ 3 + 11.508 * MyY ^ 2 - 0.4383 * MyY
            'the envelope must be higher than zero
            If MyY >= 0.73 Then ReduceArchFactorSoftClayMax = 0.65
        End Function

        ''' <summary>
        ''' Multiplies the dip shape by an envelope value that Find_VALinBetweenX places between the
        ''' envelopes at the two ends of the span.
        ''' </summary>
        Private Function ReduceArchFactorSoftClay_1stSpan(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double) As Double
            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"
            'from the transition between the envelopes of yRatn1 and yRatn2 to y2p (line equal to zero)
            Dim MaxRa1 As Double = ReduceArchFactorSoftClayMax(yRATn1)
            Dim MaxRA2 As Double = ReduceArchFactorSoftClayMax(yRATn2)
            Dim FactorEnvelope As Double = Find_VALinBetweenX(yRAT, yRATn1, MaxRa1, yRATn2, MaxRA2)
            Dim ReduceArchFactorSoftClay_1st As Double = ReduceArchPressSoftClay_1stSpanEquation(yRAT, yRATn1, yRATn2)
            ReduceArchFactorSoftClay_1stSpan = FactorEnvelope * ReduceArchFactorSoftClay_1st

        End Function
        ''' <summary>
        ''' Shape of the first-span dip, taken from the breakpoint table by position within the
        ''' span: 0 at both ends and -1 at 30% of the way, kept within -1 and 0.
        ''' </summary>
        Private Function ReduceArchPressSoftClay_1stSpanEquation(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double) As Double
            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"
            Dim yRATstar As Double = (yRAT - yRATn1) / (yRATn2 - yRATn1)

            ' Breakpoints for the shape: positions along the span and the matching factors; both
            ' arrays must keep the same length and ascending positions.
            Dim xyPeakMod() As Double = {0, 0.05, 0.075, 0.1, 0.125, 0.175, 0.2, 0.225, 0.3, 0.5, 0.6, 0.7, 0.8, 0.9, 1}
            Dim yyPeakMod() As Double = {0, -0.05, -0.1, -0.2, -0.4, -0.8, -0.9, -0.95, -1, -0.9, -0.7, -0.45, -0.25, -0.1, 0}
            Dim MyX As Integer = 0
            ' The shape value comes back through the fourth argument, which is the function's own
            ' result variable.
            Find_VALatX(xyPeakMod, yyPeakMod, yRATstar, ReduceArchPressSoftClay_1stSpanEquation, MyX)

            ReduceArchPressSoftClay_1stSpanEquation = Math.Max(ReduceArchPressSoftClay_1stSpanEquation, -1) 'max reduction factor
            ReduceArchPressSoftClay_1stSpanEquation = Math.Min(0, ReduceArchPressSoftClay_1stSpanEquation)
        End Function
        ''' <summary>
        ''' Same envelope scaling as the first span, but with the polynomial shape used by the
        ''' last-span routine.
        ''' </summary>
        Private Function ReduceArchFactorSoftClay_MidSpan(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double) As Double
            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"
            Dim MaxRa1 As Double = ReduceArchFactorSoftClayMax(yRATn1)
            Dim MaxRA2 As Double = ReduceArchFactorSoftClayMax(yRATn2)
            Dim FactorEnvelope As Double = Find_VALinBetweenX(yRAT, yRATn1, MaxRa1, yRATn2, MaxRA2)
            Dim ReduceArchFactorSoftClay_Mid As Double = ReduceArchPressSoftClay_MidSpanEquation(yRAT, yRATn1, yRATn2)
            ReduceArchFactorSoftClay_MidSpan = FactorEnvelope * ReduceArchFactorSoftClay_Mid
        End Function

        Private Function ReduceArchPressSoftClay_MidSpanEquation(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double) As Double
            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor 2"
            Dim yRATstar As Double = (yRAT - yRATn1) / (yRATn2 - yRATn1)

            ' Quintic shape: about 0.01 at both ends (clipped to 0) and about -1.03 at mid span.
            ' Example: position 0.5 gives 0.729 - 2.916 + 4.689 - 3.545 + 0.010, about -1.03.
            ReduceArchPressSoftClay_MidSpanEquation = 2 * 10 ^ -10 * yRATstar ^ 5 + 11.664 * yRATstar ^ 4 - 23.329 * yRATstar ^ 3 + 18.755 * yRATstar ^ 2 - 7.0901 * yRATstar + 0.0102
            ReduceArchPressSoftClay_MidSpanEquation = Math.Min(0, ReduceArchPressSoftClay_MidSpanEquation)
        End Function
        ''' <summary>
        ''' Sets the length of the flat -1 plateau at the lower end of the span from Ka1, then
        ''' scales the shape by the envelope between the span ends.
        ''' </summary>
        Private Function ReduceArchFactorSoftClay_LastSpan(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double, ByRef Ka1 As Double) As Double
            'see the MathCad document "Sigma 3p and 2p and Plastic zone factor III of Feb 12-2016"
            Dim xPlast As Double = 0.3
            ' Example: Ka1 0.3 gives about 0.23, and Ka1 0.5 gives about 0.79, which the clamp
            ' below cuts to 0.45.
            xPlast = 4.2768 * Ka1 ^ 2.4314
            If Ka1 > 0.28 Then Ka1 = Ka1
            xPlast = Math.Max(xPlast, 0.05)
            xPlast = Math.Min(xPlast, 0.45)

            Dim MaxRa1 As Double = ReduceArchFactorSoftClayMax(yRATn1)

            Dim MaxRA2 As Double = ReduceArchFactorSoftClayMax(yRATn2)
            Dim FactorEnvelope As Double = Find_VALinBetweenX(yRAT, yRATn1, MaxRa1, yRATn2, MaxRA2)

            Dim ReduceArchFactorSoftClay_Last As Double = ReduceArchPressSoftClay_LastSpanEquation(yRAT, yRATn1, yRATn2, xPlast)
            ReduceArchFactorSoftClay_LastSpan = FactorEnvelope * ReduceArchFactorSoftClay_Last
        End Function

        ''' <summary>
        ''' Uses the quintic over the first half of the span. Past the middle it holds -1 until the
        ''' last xPlast of the span, then squeezes the quintic's 0.7 to 1 part into that last
        ''' xPlast, so the curve climbs from about -0.96 back to 0 at the lower support.
        ''' </summary>
        Private Function ReduceArchPressSoftClay_LastSpanEquation(ByRef yRAT As Double, ByRef yRATn1 As Double, ByRef yRATn2 As Double, ByRef xPlast As Double) As Double
            Dim yRATstar As Double = (yRAT - yRATn1) / (yRATn2 - yRATn1)

            ' An exact xPlast of 0.3 keeps the plain quintic over the whole span.
            If yRATstar <= 0.5 Or xPlast = 0.3 Then
                ReduceArchPressSoftClay_LastSpanEquation = 2 * 10 ^ -10 * yRATstar ^ 5 + 11.664 * yRATstar ^ 4 - 23.329 * yRATstar ^ 3 + 18.755 * yRATstar ^ 2 - 7.0901 * yRATstar + 0.0102
            Else
                If yRATstar <= 1 - xPlast Then
                    ReduceArchPressSoftClay_LastSpanEquation = -1
                Else
                    If xPlast > 0.29 Then xPlast = xPlast
                    ' Example: xPlast 0.2 and position 0.9 give yRAT1 = 0.5, which is then
                    ' evaluated at 0.85.
                    Dim yRAT1 As Double = (yRATstar - (1 - xPlast)) / xPlast
                    yRATstar = 0.7 + yRAT1 * 0.3

                    ReduceArchPressSoftClay_LastSpanEquation = 2 * 10 ^ -10 * yRATstar ^ 5 + 11.664 * yRATstar ^ 4 - 23.329 * yRATstar ^ 3 + 18.755 * yRATstar ^ 2 - 7.0901 * yRATstar + 0.0102
                End If
            End If
            ReduceArchPressSoftClay_LastSpanEquation = Math.Min(0, ReduceArchPressSoftClay_LastSpanEquation)

        End Function
        ''' <summary>
        ''' Earlier piecewise-quadratic form of the soft-clay base curve, split at the first support
        ''' and at 0.44 and scaled by MaxR.
        ''' </summary>
        Private Function MaxArchFactorSoftClay_OLD(ByRef yRAT As Double, ByRef MaxR As Double, ByRef yRat0 As Double, ByRef yRatLast As Double) As Double

            If yRAT < yRat0 Then
                MaxArchFactorSoftClay_OLD = -23.133 * yRAT ^ 2 + 12.351 * yRAT
            ElseIf yRAT >= yRat0 And yRAT <= 0.44 Then
                MaxArchFactorSoftClay_OLD = 1.2755 * yRAT ^ 2 - 2.1939 * yRAT + 1.718
            ElseIf yRAT > 0.44 Then
                MaxArchFactorSoftClay_OLD = 3.6677 * yRAT ^ 2 - 6.0402 * yRAT + 2.9476
            End If
            MaxArchFactorSoftClay_OLD *= MaxR
        End Function

        ''' <summary>
        ''' Quadratic in the basal ratio 4c/gammaH with a floor of 0.2: 1.4127 at 0 and about 0.246
        ''' at 1.
        ''' </summary>
        Private Function KaAdjustSoftClay(ByRef FourCbyGammaH As Double) As Double
            Dim x As Double = FourCbyGammaH
            KaAdjustSoftClay = 1.129 * x ^ 2 - 2.2956 * x + 1.4127
            KaAdjustSoftClay = Math.Max(KaAdjustSoftClay, 0.2)
        End Function
        ''' <summary>
        ''' Table lookup whose input is clamped to 0.2 to 0.5, so the result stays between 0.8 and
        ''' 0.3.
        ''' </summary>
        Private Function AdjustAdditionalSoftClayPress(ByRef Ka1 As Double) As Double
            'based on revision about the effect of Ka1
            Dim xKa1() As Double = {0.2, 0.22, 0.28, 0.3333, 0.4, 0.5}
            Dim yKa1() As Double = {0.8, 0.79, 0.73, 0.66, 0.55, 0.3}
            Dim xKa2 As Double = Math.Min(Ka1, 0.5)
            xKa2 = Math.Max(xKa2, 0.2)

            Dim MyX As Integer = 0
            Call Find_VALatX(xKa1, yKa1, xKa2, AdjustAdditionalSoftClayPress, MyX)

        End Function
        Private Function ArchMultReduceLastSpan(ByRef Ka1 As Double) As Double
            'based on revision about the effect of Ka1
            Dim xKa1() As Double = {0, 0.08677, 0.25, 0.3333, 0.4, 0.5}
            Dim yKa1() As Double = {2.05, 1.8, 1.5, 1.4, 1.35, 1.31}
            Dim xKa2 As Double = Ka1
            xKa2 = Math.Max(Ka1, 0)
            ' This last assignment decides the input, which is Ka1 capped at 0.5; if the lookup
            ' does not write the result, the 1.5 default remains.
            xKa2 = Math.Min(Ka1, 0.5)

            Dim ArchMultReduceLastSpanY As Double = 1.5
            Dim MyX As Integer = 0
            Call Find_VALatX(xKa1, yKa1, xKa2, ArchMultReduceLastSpanY, MyX)
            ArchMultReduceLastSpan = ArchMultReduceLastSpanY
        End Function


        ''' <summary>
        ''' Fills Sh_ArchI and Sh_ArchJ for one wall side and stage. The arrays are re-dimensioned
        ''' here, so any earlier contents are discarded. The order matters: the lowest-support
        ''' profile is written first, then the spans between supports and the zone above the top
        ''' support overwrite their nodes, and CheckStiffClayArching runs last so clay values win.
        ''' </summary>
        Public Sub GenerateArchingPressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef Sh_ArchI() As Double, ByRef Sh_ArchJ() As Double, ByRef DR_SIDE As Integer)
            Dim nsup As Integer
            Dim iSup() As Integer
            Dim ELsup() As Double

            Dim ELCutBench As Double
            Dim ELsur As Double

            ' Windex -1 and 0 both read stage 0; the bench is the lower and the surface the higher
            ' of the left surface's last point and the right surface's first point.
            Select Case Windex
                Case -1, 0
                    ELCutBench = Math.Min(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                    ELsur = Math.Max(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                Case Else
                    ELCutBench = Math.Min(DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(Windex).S(MyN).SurfaceR(0).Y)
                    ELsur = Math.Max(DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(Windex).S(MyN).SurfaceR(0).Y)

            End Select

            ' Equal levels to 3 decimals means no excavation, so the arrays are left as passed.
            If Math.Round(ELCutBench, 3) = Math.Round(ELsur, 3) Then Exit Sub

            'find all the support below the cut bench
            nsup = GetActiveSupportsOnWall(Windex, MyN, DS.Supports, iSup, True, ELCutBench, ELsup)
            'if no supports then exit
            If iSup Is Nothing Then Exit Sub


            ' Sorts the supports by elevation, highest first, keeping iSup aligned; afterwards
            ' index 0 is the top support and nsup is the lowest.
            If nsup > 0 Then
                'tie the lowest support back to the cut bench
                For i As Integer = 0 To nsup - 1
                    For j As Integer = i + 1 To nsup
                        If ELsup(j) > ELsup(i) Then
                            'value is lower the node number is higher
                            Call SwapValues(ELsup(j), ELsup(i))
                            Call SwapValues(iSup(j), iSup(i))
                        End If
                    Next
                Next
            End If
            'if the support is above the top
            If ELsup(nsup) > ELsur Then Exit Sub

            'find index of the lowest plus one support
            'must be active in the previous stage

            If MyN > 0 Then
                ' From the second stage on, the lowest support is dropped when it was not active
                ' in the previous stage, and the next one up becomes the reference; with none left
                ' there is no arching.
                If Not DS.Supports(iSup(nsup)).IsActive(MyN - 1) Then
                    nsup += -1
                    If nsup >= 0 Then
                        ReDim Preserve ELsup(nsup)
                        ReDim Preserve iSup(nsup)
                    Else
                        Exit Sub
                    End If
                End If
            End If


            Dim myY3 As Double = y3
            ' With one support, y3 comes from its depth below the surface divided by the
            ' excavation depth. Example: surface 10, support at 8 and bench at 0 give 0.2, so myY3
            ' = -5.
            If nsup = 0 Then
                If OptionUseEABforOneSupport Then
                    Dim HSup As Double = ELsur - DS.Supports(iSup(0)).Z
                    Dim Hcut As Double = ELsur - ELCutBench

                    Dim Hratio As Double = 0
                    'if is 0 it will be zero anyway
                    'if is above the top => zHo set at 0 => H of support greater than the retaining wall => Ho = zero or below zH
                    If Hcut > 0 Then Hratio = HSup / Hcut
                    myY3 = AdjustArchingRatioY3forSingleSup(Hratio)
                End If
            End If


            ' iC is the bench node and iB the node at the lowest support; when both are the same
            ' node the support height is zero, so the routine stops.
            Dim iC As Integer = Find_iAtEL(MyW, ELCutBench)
            Dim iB As Integer = Find_iAtEL(MyW, ELsup(nsup))
            If iC = iB Then Exit Sub

            ' nH normalises node heights so that yRat is 0 at the bench and 1 at the lowest
            ' support.
            Dim nH As Double = ELsup(nsup) - ELCutBench 'this is the distance only for one support
            ReDim Sh_ArchI(MyW.RES.EL.GetUpperBound(0)), Sh_ArchJ(MyW.RES.EL.GetUpperBound(0)) 'not used to the side of the excavation - dimensioned at zero


            Dim iTop As Integer = iB
            'pressure at the last support is 1.3 from bench top
            Dim TopEl As Double = (ELsup(nsup) - ELCutBench) * (Dfactor - 1) + ELsup(nsup)
            If TopEl < ELsur Then
                If Not nsup < 0 Then
                    iTop = Find_iAtEL(MyW, TopEl)
                End If
            End If

            Dim yRat As Double
            Dim FINALRED As Double
            Dim SA_AtSupp As Double

            Dim ArchingResult(Sh_ArchI.GetUpperBound(0)) As Double
            Dim SigmaH As Double
            Dim FSbasal As Double = -1 'calculated only at that node during soil spring activation 'else is calculated for each node and slows down the software
            ' A basal-stability value already computed for this stage is reused; otherwise
            ' ReturnArchPressure derives a ratio at each node.
            If DS.Staging(Math.Max(Windex, 0)).S(MyN).FS_BasalIsCalculated Then
                FSbasal = DS.Staging(Math.Max(Windex, 0)).S(MyN).FS_BasalStability
            End If


            If Not DR_SIDE > 0 Then 'active pressures
                SigmaH = MyW.SvL(iC, MyN)
                ' SA_AtSupp is the active pressure at the lowest support; the between-support and
                ' top-support routines reuse it as a fixed pressure.
                SA_AtSupp = MyW.SpLI(iB).Sa(MyN)



                For I As Integer = iTop To iC
                    ' Node numbers rise with depth, so the loop runs from iTop down to the bench.
                    yRat = (MyW.RES.EL(I) - ELCutBench) / nH
                    FINALRED = ReturnArchingReduction(yRat, myY3)
                    ArchingResult(I) = FINALRED
                    Dim SA_Int As Double = ReturnArchPressure(MyW.SpLI(I), MyN, SigmaH, FSbasal)
                    Dim SA_Ext As Double = ReturnArchPressure(MyW.SpLJ(I), MyN, SigmaH, FSbasal)

                    ' Negated by DR_SIDE so left and right results carry opposite signs.
                    Sh_ArchI(I) = -DR_SIDE * SA_Int * FINALRED
                    Sh_ArchJ(I) = -DR_SIDE * SA_Ext * FINALRED
                Next
            Else

                SigmaH = MyW.SvR(iC, MyN)
                SA_AtSupp = MyW.SpRI(iB).Sa(MyN)
                For I As Integer = iTop To iC
                    yRat = (MyW.RES.EL(I) - ELCutBench) / nH
                    FINALRED = ReturnArchingReduction(yRat, myY3)

                    Dim SA_Int As Double = ReturnArchPressure(MyW.SpRI(I), MyN, SigmaH, FSbasal)
                    Dim SA_Ext As Double = ReturnArchPressure(MyW.SpRJ(I), MyN, SigmaH, FSbasal)
                    Sh_ArchI(I) = -DR_SIDE * SA_Int * FINALRED
                    Sh_ArchJ(I) = -DR_SIDE * SA_Ext * FINALRED
                Next
            End If
            'more than one support
            'zero pressures past last support
            Sh_ArchI(iTop) = 0
            ' With the line above, the top node of the band and the bench node each get zero on
            ' one spring, so the profile starts and ends at zero.
            Sh_ArchJ(iC) = 0


            'pressures at between support only active parameter
            If nsup > 0 Then
                If Not OptionSetAutomaticMode Then
                    If Not OptionUseStressesAtLowestSupport Then
                        'set to zero reduction factor
                        For I As Integer = nsup To 1 Step -1
                            Arching_SetBetweenSupports_FromActive(MyW, MyN, ELsup(I - 1), ELsup(I), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ)
                        Next
                    Else
                        For I As Integer = nsup To 1 Step -1
                            Arching_SetBetweenSupports_FromValuePress(MyW, MyN, ELsup(I - 1), ELsup(I), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ, SA_AtSupp, myY3, FSbasal)
                        Next
                    End If
                Else
                    'each span type depends on the distance
                    'start by the active supports below and find out if in the bottom we use the stress level or the Kafactor through 2
                    ' or if we use the same method as we used at the top
                    For I As Integer = nsup To 1 Step -1
                        ' In automatic mode the lower support of each span decides: True uses the
                        ' lowest-support pressure and False uses each spring's active pressure.
                        If SupportArchingMethodKaLowest(MyW, MyN, DS, iSup(I)) = True Then
                            Arching_SetBetweenSupports_FromValuePress(MyW, MyN, ELsup(I - 1), ELsup(I), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ, SA_AtSupp, myY3, FSbasal)
                        Else
                            Arching_SetBetweenSupports_FromActive(MyW, MyN, ELsup(I - 1), ELsup(I), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ)
                        End If
                    Next
                End If
            End If

            'first active support from the surface
            If ELsup(0) < ELsur Then
                ' Only reached when the top support is below the surface. In automatic mode the
                ' top zone is written only when there is more than one support.
                If Not OptionSetAutomaticMode Then
                    Arching_SetTopSupport(MyW, MyN, ELsup(0), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ, SA_AtSupp, OptionUseStressesAtLowestSupport)
                Else
                    If ELsup.GetUpperBound(0) > 0 Then
                        Arching_SetTopSupport(MyW, MyN, ELsup(0), ELsur, DR_SIDE, Sh_ArchI, Sh_ArchJ, SA_AtSupp, SupportArchingMethodKaLowest(MyW, MyN, DS, iSup(0)))
                    End If
                End If
            End If
            'deal with stiff clay
            CheckStiffClayArching(MyW, MyN, ELsur, ELCutBench, ELsup, Sh_ArchI, Sh_ArchJ, DR_SIDE, DS.ProjectInfo)
        End Sub
        ''' <summary>
        ''' Overwrites each node in a span with Sa times the cosine profile of
        ''' ReturnArchingFactorBetweenSupports(1, 1, 0.3): full pressure at both supports and 0.4
        ''' times Sa in the opposite direction at mid span.
        ''' </summary>
        Private Sub Arching_SetBetweenSupports_FromActive(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ELtop As Double, ByRef ELbot As Double, ByRef ELsur As Double, ByRef DR_Side As Integer, ByRef Sh_ArchI() As Double, ByRef Sh_ArchJ() As Double)
            'this is the method that we used to make use of to adjust the method based on the section type
            'if we were to adjust the global method, then we would not want to start with a high Ratio for the central pressure reduction
            'the best way to adjust it is to increase y3 (which by default = -1 should be higher in compacted backfill and gravel and bedrock and stiff clayers))
            'also should be lower below dred lines

            Dim yRat As Double
            Dim FINALRED As Double

            ' A span with no height, or with its ends reversed, is skipped.
            If ELtop > ELbot Then
                Dim iT As Integer = Find_iAtEL(MyW, ELtop)
                Dim iB As Integer = Find_iAtEL(MyW, ELbot)

                Dim nH As Double = ELtop - ELbot

                If Not DR_Side > 0 Then
                    For I As Integer = iT To iB
                        ' yRat is 0 at the lower support and 1 at the upper one.
                        yRat = (MyW.RES.EL(I) - ELbot) / nH
                        If MyW.RES.EL(I) < ELsur Then
                            FINALRED = ReturnArchingFactorBetweenSupports(yRat, 1, 1, 0.3)

                            If Math.Round(yRat, 4) < 1 Then
                                Sh_ArchI(I) = -DR_Side * MyW.SpLI(I).Sa(MyN) * FINALRED
                            End If
                            If Math.Round(yRat, 4) > 0 Then
                                Sh_ArchJ(I) = -DR_Side * MyW.SpLJ(I).Sa(MyN) * FINALRED
                            End If
                        End If
                    Next
                Else
                    For I As Integer = iT To iB
                        yRat = (MyW.RES.EL(I) - ELbot) / nH
                        If MyW.RES.EL(I) < ELsur Then
                            FINALRED = ReturnArchingFactorBetweenSupports(yRat, 1, 1, 0.3)
                            If Math.Round(yRat, 4) < 1 Then
                                Sh_ArchI(I) = -DR_Side * MyW.SpRI(I).Sa(MyN) * FINALRED
                            End If
                            If Math.Round(yRat, 4) > 0 Then
                                Sh_ArchJ(I) = -DR_Side * MyW.SpRJ(I).Sa(MyN) * FINALRED
                            End If
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Like the FromActive routine, but the pressure is VALpress (the lowest-support pressure)
        ''' times a cosine with peak -MyY3, with a floor of 0.4 times each spring's Sa.
        ''' </summary>
        Private Sub Arching_SetBetweenSupports_FromValuePress(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ELtop As Double, ByRef ELbot As Double, ByRef ELsur As Double, ByRef DR_Side As Integer, ByRef Sh_ArchI() As Double, ByRef Sh_ArchJ() As Double, ByRef VALpress As Double, ByRef MyY3 As Double, Optional ByVal FSbasal As Double = -1)
            Dim yRat As Double
            Dim FINALRED As Double
            Dim SA_AtSupp As Double

            Dim maxFactorStiffClay As Double = 0.4 ' 1 can be 'a complicating factor => applied to clay
            Dim MaxSA As Double
            Dim ReturnArch As Double
            ' With the default y3 of -1 this is 1, which gives the same cosine as the FromActive
            ' routine.
            Dim Hstar As Double = -MyY3

            If ELtop > ELbot Then
                Dim iT As Integer = Find_iAtEL(MyW, ELtop)
                Dim iB As Integer = Find_iAtEL(MyW, ELbot)

                Dim nH As Double = ELtop - ELbot
                If Not DR_Side > 0 Then
                    SA_AtSupp = MyW.SvL(iB, MyN)
                Else
                    SA_AtSupp = MyW.SvR(iB, MyN)
                End If
                For I As Integer = iT To iB
                    yRat = (MyW.RES.EL(I) - ELbot) / nH
                    If MyW.RES.EL(I) < ELsur Then
                        MaxSA = VALpress
                        FINALRED = ReturnArchingFactorBetweenSupports(yRat, Hstar, Hstar, 0.3)

                        If Math.Round(yRat, 4) < 1 Then
                            Dim Am0 As Double
                            If Not DR_Side > 0 Then
                                Am0 = maxFactorStiffClay * MyW.SpLI(I).Sa(MyN)
                                ReturnArch = ReturnArchPressure(MyW.SpLI(I), MyN, SA_AtSupp, FSbasal)
                            Else
                                Am0 = maxFactorStiffClay * MyW.SpRI(I).Sa(MyN)
                                ReturnArch = ReturnArchPressure(MyW.SpRI(I), MyN, SA_AtSupp, FSbasal)
                            End If
                            ' Example: with Hstar 1 at mid span the factor is -0.4, so the floor
                            ' 0.4 * Sa takes over whenever it is larger.
                            Sh_ArchI(I) = -DR_Side * Math.Max(MaxSA * FINALRED, Am0)
                        End If
                        If Math.Round(yRat, 4) > 0 Then
                            Dim Am0 As Double
                            If Not DR_Side > 0 Then
                                Am0 = maxFactorStiffClay * MyW.SpLJ(I).Sa(MyN)
                                ReturnArch = ReturnArchPressure(MyW.SpLJ(I), MyN, SA_AtSupp, FSbasal)
                            Else
                                Am0 = maxFactorStiffClay * MyW.SpRJ(I).Sa(MyN)
                                ReturnArch = ReturnArchPressure(MyW.SpRJ(I), MyN, SA_AtSupp, FSbasal)
                            End If
                            Sh_ArchJ(I) = -DR_Side * Math.Max(MaxSA * FINALRED, Am0)
                        End If

                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Writes a band that starts at the top support and extends a third of the way to the
        ''' surface. The cosine runs from Hstar at the support to about 0.12 at the band top (for
        ''' Hstar 1). It uses either each spring's Sa or the fixed lowest-support pressure,
        ''' depending on the flag.
        ''' </summary>
        Private Sub Arching_SetTopSupport(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ELtop As Double, ByRef ELsur As Double, ByRef DR_Side As Integer, ByRef Sh_ArchI() As Double, ByRef Sh_ArchJ() As Double, ByRef sa_at_supp As Double, ByRef OptionUseStressesAtLowestSupportB As Boolean)
            Dim iT As Integer = Find_iAtEL(MyW, ELtop)
            Dim nH As Double = ELsur - ELtop
            ' Example: top support at 6 and surface at 9 give a band up to 7, where yRat is 1/3.
            Dim TopEl As Double = ELtop + (nH / 3)
            Dim iBtop As Integer = Find_iAtEL(MyW, TopEl)

            Dim yRat As Double
            Dim FINALRED As Double
            Dim maxFactorStiffClay As Double = 0
            Dim Hstar As Double = -y3

            ' A band too thin to reach a node above the support writes nothing.
            If iBtop < iT Then
                'now we use y3 = -1.0 of acting reaction or we use Ka'0 = 1-(4c/gammah) or Ka (max factor = 0.4)
                If Not OptionUseStressesAtLowestSupportB Then
                    If Not DR_Side > 0 Then
                        For I As Integer = iBtop To iT
                            If I >= iBtop Then
                                yRat = (MyW.RES.EL(I) - ELtop) / nH
                                If MyW.RES.EL(I) < ELsur Then
                                    ' End values Hstar and 0 with offset 0.3 give 1 at yRat 0 and
                                    ' 0.7 - 1/3 = 0.367 times cos(120 degrees), plus 0.3, about
                                    ' 0.12 at yRat 1/3.
                                    FINALRED = ReturnArchingFactorBetweenSupports(yRat, Hstar, 0, 0.3)

                                    If Math.Round(yRat, 4) < 1 Then
                                        Sh_ArchI(I) = -DR_Side * MyW.SpLI(I).Sa(MyN) * FINALRED
                                    End If
                                    If Math.Round(yRat, 4) > 0 Then
                                        Sh_ArchJ(I) = -DR_Side * MyW.SpLJ(I).Sa(MyN) * FINALRED
                                    End If
                                End If
                            End If
                        Next
                    Else
                        For I As Integer = iBtop To iT
                            If I >= iBtop Then
                                yRat = (MyW.RES.EL(I) - ELtop) / nH
                                If MyW.RES.EL(I) < ELsur Then
                                    FINALRED = ReturnArchingFactorBetweenSupports(yRat, Hstar, 0, 0.3)

                                    If Math.Round(yRat, 4) < 1 Then
                                        Sh_ArchI(I) = -DR_Side * MyW.SpRI(I).Sa(MyN) * FINALRED
                                    End If
                                    If Math.Round(yRat, 4) > 0 Then
                                        Sh_ArchJ(I) = -DR_Side * MyW.SpRJ(I).Sa(MyN) * FINALRED
                                    End If
                                End If
                            End If
                        Next
                    End If
                Else
                    For I As Integer = iBtop To iT
                        If I >= iBtop Then
                            yRat = (MyW.RES.EL(I) - ELtop) / nH
                            If MyW.RES.EL(I) < ELsur Then
                                FINALRED = ReturnArchingFactorBetweenSupports(yRat, Hstar, 0, 0.3)

                                If Math.Round(yRat, 4) < 1 Then
                                    ' This branch uses the same fixed pressure at every node, so
                                    ' only the cosine factor varies.
                                    Sh_ArchI(I) = -DR_Side * sa_at_supp * FINALRED
                                End If
                                If Math.Round(yRat, 4) > 0 Then
                                    Sh_ArchJ(I) = -DR_Side * sa_at_supp * FINALRED
                                End If
                            End If
                        End If
                    Next
                End If

            End If
        End Sub

        ''' <summary>
        ''' True means the span above this support uses the lowest-support pressure. The prestress
        ''' state comes from the support's first active stage.
        ''' </summary>
        Private Function SupportArchingMethodKaLowest(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef iSP As Integer) As Boolean
            SupportArchingMethodKaLowest = False

            Dim MyS As Integer = SupportFirstActiveStage(DS.Supports(iSP))

            ' Soldier and dowel supports with positive prestress, and rakers and tiebacks with
            ' negative prestress, return False; the other listed types return True; a type not
            ' listed keeps False.
            Select Case DS.Supports(iSP).Type
                Case SupportTypes.Soldier
                    If DS.Supports(iSP).IsPrestressed(MyS) And DS.Supports(iSP).Prestress(MyS) > 0 Then
                        SupportArchingMethodKaLowest = False
                    Else
                        SupportArchingMethodKaLowest = True
                    End If
                Case SupportTypes.Raker, SupportTypes.Tieback
                    If DS.Supports(iSP).IsPrestressed(MyS) And DS.Supports(iSP).Prestress(MyS) < 0 Then
                        SupportArchingMethodKaLowest = False
                    Else
                        SupportArchingMethodKaLowest = True
                    End If
                Case SupportTypes.BlackTip
                    SupportArchingMethodKaLowest = True
                Case SupportTypes.Strip
                    SupportArchingMethodKaLowest = True
                Case SupportTypes.Dowel
                    If DS.Supports(iSP).IsPrestressed(MyS) And DS.Supports(iSP).Prestress(MyS) > 0 Then
                        SupportArchingMethodKaLowest = False
                    Else
                        SupportArchingMethodKaLowest = True
                    End If
                Case SupportTypes.MassConcrete
                    SupportArchingMethodKaLowest = True
            End Select
        End Function
        ''' <summary>
        ''' Returns the first stage index where the support is active, or -1 when the array is
        ''' Nothing or has no active stage.
        ''' </summary>
        Private Function SupportFirstActiveStage(ByRef SP As Support) As Integer
            SupportFirstActiveStage = -1
            If SP.IsActive IsNot Nothing Then
                For i As Integer = 0 To SP.IsActive.GetUpperBound(0)
                    If SP.IsActive(i) Then
                        SupportFirstActiveStage = i
                        Exit For
                    End If
                Next
            End If
        End Function

        Public Sub PassArchingStressesToSoilSprings(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer)
            Dim MaxEl As Integer = MyW.RES.EL.GetUpperBound(0)
            Dim I As Integer

            If Not DR_SIDE > 0 Then
                For I = 0 To MaxEl
                    MyW.SpLI(I).R(MyN) += MyW.ArchPressI(I, MyN)
                    MyW.SpLJ(I).R(MyN) += MyW.ArchPressJ(I, MyN)
                Next
            Else
                ' The right side subtracts the same stored values, giving the opposite sign to the
                ' left side.
                For I = 0 To MaxEl
                    MyW.SpRI(I).R(MyN) += -MyW.ArchPressI(I, MyN)
                    MyW.SpRJ(I).R(MyN) += -MyW.ArchPressJ(I, MyN)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Maps the single-support depth ratio to y3 through a table: -7 up to 0.125, rising
        ''' through -5 at 0.2 and -3 at 0.333 to -1 from 0.4 on.
        ''' </summary>
        Public Function AdjustArchingRatioY3forSingleSup(ByRef Hratio As Double) As Double
            'see Value given when cutting the bottom support to go through BD1
            'the lowest value in all cases is obtained within the following
            'table
            'Also used to give as suggestion in VD pre-processing module


            AdjustArchingRatioY3forSingleSup = -1
            ' The outer breakpoints at -100 and 100 extend the end values flat, so ratios outside
            ' 0 to 0.4 stay at -7 or -1.
            Dim xA() As Double = {-100, 0, 0.111, 0.125, 0.143, 0.167, 0.2, 0.25, 0.333, 0.4, 100}
            Dim yA() As Double = {-7, -7, -7, -7, -6.5, -6, -5, -4, -3, -1, -1}
            Dim i As Integer = 0
            ' The result comes back through the fourth argument; -1 remains if the lookup does not
            ' set it.
            Call Find_VALatX(xA, yA, Hratio, AdjustArchingRatioY3forSingleSup, i)


        End Function

    End Class

End Module
End Namespace
