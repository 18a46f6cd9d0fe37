' Computes wave runup impact pressures on a crown wall with the Pedersen equations and writes
' pressure diagrams onto wall result arrays. WavePressures_Pedersen picks the still water level,
' ground surface and slope angle for the wave side, takes a berm width from the surface polyline,
' and returns the impact pressure, the top elevation of the full-pressure band, the heel base
' pressure and the surface elevation through ByRef arguments. Each step is also logged to the XML
' report when one is given. The four pressure writers walk every wall node for load index MyN. The
' Apply methods overwrite values inside an elevation band, while the Add methods accumulate, so
' the final arrays depend on the order in which they are called.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_Table
Imports DEEPEX2014.Mod_Math
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_WavePressures


    Partial Public Class WaveAnalysisSettings


        ''' <summary>
        ''' Examines wave runup impact pressures on a crown wall with the Pedersen method.
        ''' </summary>
        Public Sub WavePressures_Pedersen(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef gw As Double, ByRef WaveSide As Integer, ByRef Ru As Double,
                                          ByRef bermDIM As BermResult,
                                          ByRef pi_final As Double, ByRef Zeff_final As Double, ByRef pu_base_final As Double, ByRef ElsurFINAL As Double,
                                          ByRef MyXML As MOD_XmlResults.MyXML_Result)

            ' Wall height wh = TopL - BotL is split further down into an exposed part above the
            ' ground surface and an embedded part below it.
            Dim TopL As Double = DS.Staging(Windex).S(MyN).WallTopActive
            Dim BotL As Double = DS.Staging(Windex).S(MyN).WallBottomActive
            Dim wh As Double = TopL - BotL
            Dim h1 As Double

            Dim aa As Double = 0

            Dim LeftStill As Double
            Dim ElSur As Double
            Dim RightStill As Double
            Dim B As Double = 0.0
            Dim ws As Double

            ' LeftStill and RightStill are filled by reference at the wall's X position; only the
            ' one on the wave side is used.
            DS.Staging(Windex).S(MyN).GetLeftRightWaterElev(LeftStill, RightStill, DS.Staging(Windex).MyWall.X)


            ' Zero or any negative WaveSide takes the left branch; any positive value takes the
            ' right branch.
            If WaveSide <= 0 Then 'left side of wall
                ws = LeftStill
                ElSur = DS.Staging(Windex).S(MyN).GetSurfaceELleft
                ' ij stays -1 unless a rising segment is found. Example: X = 0, 4, 10 and Y = 0,
                ' 3, 3 gives no rise at k=1 and a rise at k=0, so ij = 0 and B = 10 - 4 = 6.
                Dim ij As Integer = -1 'alpha berm index
                If bermDIM.HasBerm Then
                    Dim iu As Integer = DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)
                    If iu > 1 Then
                        ' The scan runs from the end next to the last point back to index 0 and
                        ' takes the first segment that rises from k to k+1. Rounding Y to 4
                        ' decimals keeps near-flat segments from counting as a rise. The scan
                        ' needs at least three points.
                        For k As Integer = iu - 1 To 0 Step -1
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(k).Y, 4) < Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(k + 1).Y, 4) Then
                                ij = k
                                Exit For
                            End If
                        Next
                    End If
                    If ij >= 0 Then

                        ' The slope angle comes from the rising segment, and B is the horizontal
                        ' reach from that segment's upper point to the last surface point.
                        aa = FindAnglefromX(DS.Staging(Windex).S(MyN).SurfaceL(ij), DS.Staging(Windex).S(MyN).SurfaceL(ij + 1))


                        B = DS.Staging(Windex).S(MyN).SurfaceL(iu).X - DS.Staging(Windex).S(MyN).SurfaceL(ij + 1).X
                    Else
                        ' With a berm flag but no rising segment, the main slope angle is used and
                        ' B stays 0.
                        aa = bermDIM.AlphaMain  'slope until proper toe berm
                    End If
                Else
                    aa = bermDIM.AlphaMain 'slope 

                End If

            Else
                ws = RightStill
                ElSur = DS.Staging(Windex).S(MyN).GetSurfaceELright
                Dim ij As Integer = -1 'beta berm index
                If bermDIM.HasBerm Then


                    Dim iu As Integer = DS.Staging(Windex).S(MyN).SurfaceR.GetUpperBound(0)
                    If iu > 1 Then
                        ' The right side scans forward from index 1 and takes the first segment
                        ' whose rounded Y drops from k-1 to k. Example: X = 0, 6, 10 and Y = 3, 3,
                        ' 0 gives ij = 2 and B = X(1) - X(0) = 6.
                        For k As Integer = 1 To iu Step 1
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(k).Y, 4) < Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(k - 1).Y, 4) Then
                                ij = k
                                Exit For
                            End If
                        Next
                    End If
                    If ij >= 0 Then
                        ' Unlike the left branch, the angle here is PI/2 minus the FindAnglefromX
                        ' result, and the two points are passed in reverse index order.
                        aa = PI / 2 - FindAnglefromX(DS.Staging(Windex).S(MyN).SurfaceR(ij), DS.Staging(Windex).S(MyN).SurfaceR(ij - 1))
                        B = DS.Staging(Windex).S(MyN).SurfaceR(ij - 1).X - DS.Staging(Windex).S(MyN).SurfaceR(0).X
                    Else
                        aa = bermDIM.AlphaMain

                    End If
                Else
                    aa = bermDIM.AlphaMain
                End If
            End If

            ' h1 is how far the ground surface stands above still water. Both early exits below
            ' leave every ByRef output as it was passed in.
            h1 = ElSur - ws 'water level below Bottom Level   

            If h1 < 0 Then
                If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Water below surface, no impact forces")
                Exit Sub
            End If

            ' ell is the runup elevation. Impact is examined only when it rises above the lower of
            ' the surface and the wall top.
            Dim ell As Double = ws + Ru

            If ell <= Min(ElSur, TopL) Then

                If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Run up elevation lower than minimum of surface and top of wall. No impact forces")
                Exit Sub

            End If

            ' Clamping B to zero also switches off the berm force equation further down, because
            ' it needs B > 0.
            B = Max(B, 0.0)

            Dim Lwave As Double
            ' he = wh - h, which equals ElSur - BotL, the wall height below the ground surface.
            Dim h As Double = TopL - ElSur  'vertical distance from surface to top of wall
            Dim he As Double = wh - h

            If Not MyXML Is Nothing Then

                MyXML.Add_SimpleText("Examine wave runup impact with Pedersen method:")
                MyXML.Add_SimpleEqual("EL", "top", Math.Round(TopL, 3), DS.ProjectInfo.UnitL & " top of crown wall elevation")
                MyXML.Add_SimpleEqual("EL", "bot", Math.Round(BotL, 3), DS.ProjectInfo.UnitL & " bottom of crown wall elevation")
                MyXML.Add_SimpleEqual("EL", "w", Math.Round(ws, 3), DS.ProjectInfo.UnitL & " general water elevation (should include storm rise)")
                MyXML.Add_TwoParameterSubtract("d", "c", "EL", "top", "EL", "bot", Math.Round(wh, 3), DS.ProjectInfo.UnitL & " wall height")

                MyXML.Add_SimpleEqual(GREEK_ALPHA, "rp", Math.Round(DEG(aa), 3), " rock slope protection angle")

                MyXML.Add_SimpleEqual("B", "a", Math.Round(B, 3), DS.ProjectInfo.UnitL & " effective berm width")

                MyXML.Add_TwoParameterSubtract("d", "ca", "EL", "top", "EL", "sur", Math.Round(h, 3), DS.ProjectInfo.UnitL & " exposed wall height")

                MyXML.Add_TwoParameterSubtract("d", "prot", "d", "c", "d", "ca", Math.Round(he, 3), DS.ProjectInfo.UnitL & " embedded wall height")

                MyXML.Add_TwoParameterSubtract("R", "ca", "EL", "sur", "EL", "w", Math.Round(h1, 3), DS.ProjectInfo.UnitL)

            End If

            ' Rp is the runup height measured above the ground surface.
            Dim Rp As Double = Ru - h1

            Dim Lp As Double

            ' Example: Rp = 2 and aa = 30 deg give Leff = 0.2588*2 / (0.5*0.9659) ≈ 1.072, so Lp =
            ' min(0.536, h).
            Dim Leff As Double = (Sin(RAD(15)) * Rp) / (Sin(aa) * Cos(aa - RAD(15)))


            If Not MyXML Is Nothing Then

                MyXML.Add_FractionTwoByTwo("y", "1", "(Ru - Rca)", "", "", "sin(15deg)", "", "", "sin(" & GREEK_ALPHA & "rp)", "", "", "cos(" & GREEK_ALPHA & ".rp - 15 deg)", "", "", Math.Round(Leff, 3), " Eq. 5.204 Rock manual")


            End If

            ' The full-pressure band is half the effective runup length, but it can never extend
            ' past the exposed wall height.
            Lp = Min(Leff / 2, h)

            Lwave = ReturnWaveLength(3, DS.ProjectInfo, MyXML)


            ' The impact pressure equals the unit weight times the runup above the surface, the
            ' same value as gw * Rp.
            Dim pIntensity As Double = gw * (Ru - h1)

            ' Fi is the area of the preliminary diagram: full pressure over Lp plus half pressure
            ' over the embedded height he.
            Dim Fi As Double = Lp * pIntensity + (he * 0.5) * pIntensity

            ' hb1 has the same value as h1 and is kept under its own name for the berm equations.
            Dim hb1 As Double = ElSur - ws

            Dim b1 As Double = B + hb1 / Tan(aa)
            Dim ALPHA2 As Double = aa - RAD(15)
            Dim b2 As Double = Abs(Ru / Tan(ALPHA2) - Ru / Tan(aa))

            ' A1 is a trapezoid area built on the berm and A2 a triangle area under the runup.
            ' Their ratio v1 is capped at 1.
            Dim A1 As Double = hb1 * (B + b1) / 2
            Dim A2 As Double = Ru * b2 / 2

            Dim v1 As Double = Min(A2 / A1, 1.0)


            Dim pu_base As Double

            ' pu_base is set only when a berm width exists; otherwise it stays 0 and the scaling
            ' step below never fires.
            If B > 0 Then

                pu_base = 0.21 * (Sqrt(Lwave / B)) * (1.6 * pIntensity * Lp + v1 * pIntensity / 2 * he)

            End If


            If Not MyXML Is Nothing Then
                MyXML.Add_TwoParameterMinComma("y", "eff", "0.5 y", "1", "d", "ca", Math.Round(Lp, 3), DS.ProjectInfo.UnitL & " Eq. 5.205")
                MyXML.Add_SimpleEqual("L", "om", Math.Round(Lwave, 3), " wave length from previous Lwave calculation.")

                MyXML.Add_ThreeParameterMerge("p", "i", GREEK_GAMMA, "w", "", "", "(", "R", "u", "", "-", "R", "ca", "", ")", Math.Round(pIntensity, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " Eq. 5.203")

                MyXML.Add_FourParameterAdd("F", "h1.01%",
                                           "y", "eff", "", "",
                                           "p", "i", "", "+",
                                           "d", "cprot", "", "",
                                           "0.5 p", "i", "",
                                           Math.Round(Fi, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitWL & " prelim total horizontal force from diagram")

                If B > 0 Then

                    MyXML.Add_TwoParameterSubtract("h", "b1", "EL", "sur", "EL", "w", Math.Round(hb1, 3), DS.ProjectInfo.UnitL)

                    MyXML.Add_OneParameterMergeTwoParameterFraction("b", "2", "B", "a", "+", "h", "b1", "tan(" & GREEK_ALPHA & ".rp)", "", Math.Round(b1, 3), DS.ProjectInfo.UnitL & " distance")

                    MyXML.Add_TwoParameterSubtract(GREEK_ALPHA, "1", GREEK_ALPHA, "rp", "15 deg", "", Math.Round(DEG(ALPHA2), 3), " deg angle for finding stagnation point")

                    MyXML.Add_FractionOneByTwo("b", "3", "R", "u", "", "tan " & GREEK_ALPHA, "1", "", "-tan " & GREEK_ALPHA, "rp", "", Math.Round(b2, 3), DS.ProjectInfo.UnitL & " base length for v2 Fig 5.83")

                    MyXML.Add_SimpleEqual("v", "1", "0.5 hB1 (Ba + b2)=" & Math.Round(A1, 3), DS.ProjectInfo.UnitL & "2")
                    MyXML.Add_SimpleEqual("v", "2", "0.5 Ru b3=" & Math.Round(A2, 3), DS.ProjectInfo.UnitL & "2")

                    MyXML.Add_TwoParameterFraction("v", "", "v", "2", "v", "1", Math.Round(v1, 3), " max 1.0")

                    MyXML.Add_SimpleEqual("F", "h.01%", "0.21 Sqrt(Lom/Ba) (1.6 p.i yEFF + v p_i / 2 * dcPROT)= " & Math.Round(pu_base, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitWL & " Eq. 5.206")


                End If
            End If

            ' When the berm force equation gives more than the rectangular diagram, the pressure
            ' is scaled up so the diagram's total matches it. Example: Fi = 10 and pu_base = 12
            ' multiply pIntensity by 1.2.
            If pu_base > Fi Then
                pIntensity *= pu_base / Fi
                If Not MyXML Is Nothing Then

                    MyXML.Add_SimpleText("Adjust pressure p.i by ratio of equation of force because it provides for a larger value vs. initial rectangular diagram:")
                    MyXML.Add_OneParameterMergeTwoParameterFraction("p", "i", "p", "i", "", "F", "h.01%", "F", "h1.01%", Math.Round(pIntensity, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " adjust pressure")

                End If
            End If

            ' The base pressure uses the pressure after any scaling, so it grows with the same
            ' ratio.
            Dim pu_base2 As Double = v1 * pIntensity

            pu_base_final = pu_base2

            pi_final = pIntensity

            ' This is the top of the full-pressure band, measured as Lp above the ground surface.
            Zeff_final = ElSur + Lp

            ElsurFINAL = ElSur
            If Not MyXML Is Nothing Then
                MyXML.Add_TwoParameterMultiply("p", "u.base", "v", "", "p", "i", Math.Round(pu_base2, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " Eq. 5.208 for base pressure at heel")
                MyXML.Add_TwoParameterAdd("EL", "eff", "EL", "sur", "y", "eff", Math.Round(Zeff_final, 3), DS.ProjectInfo.UnitL & " effective top elev. for p.i")

            End If


        End Sub

        ''' <summary>
        ''' For each node whose elevation lies in the inclusive band from ELBOT to EL_TOP, sets
        ''' uWaveL to p1 at or above EL_GROUND and to p2 below it. Values already there are
        ''' overwritten, and nodes outside the band are left untouched.
        ''' </summary>
        Public Sub ApplyTwoStepWavePressuresLeft(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef EL_TOP As Double, ByRef EL_GROUND As Double, ByRef ELBOT As Double, ByRef p1 As Double, ByRef p2 As Double)

            'adjusts the wave pressures to a two step order

            Dim i As Integer = 0

            ' GetNd serves as an inclusive upper index, so node GetNd is processed too.
            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) <= EL_TOP And MyW.RES.EL(i) >= ELBOT Then
                    If MyW.RES.EL(i) >= EL_GROUND Then
                        MyW.uWaveL(i, MyN) = p1
                    Else
                        MyW.uWaveL(i, MyN) = p2
                    End If
                End If
            Next

        End Sub


        ''' <summary>
        ''' Mirror of the left two-step writer, but it overwrites uWaveR inside the same inclusive
        ''' band.
        ''' </summary>
        Public Sub ApplyTwoStepWavePressuresRight(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef EL_TOP As Double, ByRef EL_GROUND As Double, ByRef ELBOT As Double, ByRef p1 As Double, ByRef p2 As Double)

            'adjusts the wave pressures to a two step order

            Dim i As Integer = 0

            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) <= EL_TOP And MyW.RES.EL(i) >= ELBOT Then
                    If MyW.RES.EL(i) >= EL_GROUND Then
                        MyW.uWaveR(i, MyN) = p1
                    Else
                        MyW.uWaveR(i, MyN) = p2
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Adds to uWaveL, inside the inclusive band, the value Find_VALinBetweenX returns for the
        ''' node elevation, with ELBOT paired to p2 and EL_TOP to p1. Existing pressures are kept
        ''' and summed.
        ''' </summary>
        Public Sub AddWavePressuresLeftBetweenTwoPTS(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef EL_TOP As Double, ByRef ELBOT As Double, ByRef p1 As Double, ByRef p2 As Double)

            'adds a pressure between two points to the wave variable on the left

            Dim i As Integer = 0

            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) <= EL_TOP And MyW.RES.EL(i) >= ELBOT Then

                    MyW.uWaveL(i, MyN) += Find_VALinBetweenX(MyW.RES.EL(i), ELBOT, p2, EL_TOP, p1)

                End If
            Next


        End Sub

        ''' <summary>
        ''' Same accumulation as the left version, but into uWaveR, so calling it after a two-step
        ''' writer stacks the two diagrams.
        ''' </summary>
        Public Sub AddWavePressuresRightBetweenTwoPTS(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef EL_TOP As Double, ByRef ELBOT As Double, ByRef p1 As Double, ByRef p2 As Double)

            'adds a pressure between two points to the wave variable on the Right

            Dim i As Integer = 0

            For i = 0 To MyW.GetNd
                If MyW.RES.EL(i) <= EL_TOP And MyW.RES.EL(i) >= ELBOT Then

                    MyW.uWaveR(i, MyN) += Find_VALinBetweenX(MyW.RES.EL(i), ELBOT, p2, EL_TOP, p1)

                End If
            Next

        End Sub


    End Class


End Module
End Namespace
