' Sorts steel sheet pile sections into Eurocode classes 1 to 4 and computes tension, compression
' and bending resistances for steel beams. Both classifiers take the flange width from
' GetSheetPileFlangeWidth, divide it by the flange thickness and by epsilon, then compare the
' result with shape-specific limits. One classifier writes every step into a MyXML_Result report;
' the other returns the class without reporting. When a positive design plastic rotation is
' passed, the Z path of both classifiers, and the U path of the silent one, may give class 1 by
' comparing that rotation with the capacity from CalculatePlasticRotationCapacity. The bending
' functions choose the plastic or elastic modulus by class and return zero for class 4.
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

#Region "SteelBeamCalculator"
    Partial Public Class SteelBeamCalculator
#Region "Sheet Piles"
        ''' <summary>
        ''' Classifies the sheet pile and records each step in myxml. For example, FyMPA 355 gives
        ''' epsilon of about 0.814, so a flange ratio of 30 becomes about 36.9, which is class 2 for
        ''' a Z shape without a rotation check. U sections here never reach class 1 and ignore
        ''' designPlasticRotation. Shapes other than Z and U return 3.
        ''' </summary>
        Function GetEurocodeClassSheetPile(ByVal sp As SheetPile, ByVal FyMPA As Double,
                                   ByRef myxml As MyXML_Result, Optional designPlasticRotation As Double = 0.0) As Integer
            ' Epsilon is 1 at 235 MPa and falls below 1 for stronger steels, which raises the
            ' scaled ratio and can push the section into a higher class.
            Dim c1 As Double = Math.Sqrt(235 / FyMPA)
            myxml.Add_SimpleEqual(Mod_Math.GREEK_Epsilon, "", "(235/FyMpa)^0.5 = " & Math.Round(c1, 2), "")
            ' The ratio uses the shape-dependent flange width from GetSheetPileFlangeWidth divided
            ' by Tf, so both must be in the same length unit.
            Dim bt As Double = GetSheetPileFlangeWidth(sp) / sp.Tf

            myxml.Add_FractionSimple("flange to thickness ratio m", "bf", "b", "fw", "t", "f", Math.Round(bt, 2), " ")
            Dim bttepsilon As Double
            bttepsilon = bt / c1

            myxml.Add_FractionSimple("b", Mod_Math.GREEK_Epsilon, "m", "bf", Mod_Math.GREEK_Epsilon, "", Math.Round(bttepsilon, 2), "")
            ' UCase makes the shape match case-insensitive. Any other shape falls to Case Else,
            ' which adds no report line.
            Select Case UCase(sp.Shape)
                Case "Z"
                    myxml.Add_SimpleText("Examine z section classification criteria:")
                    If bttepsilon <= 45 Then
                        myxml.Add_SimpleText("Ratio is smaller than 45 examine if section is class 1 or 2")
                        ' The rotation check runs only for a positive rotation. The default of
                        ' zero skips it and assumes class 2.
                        If designPlasticRotation > 0 Then
                            If PerformClass1RotationCheck(sp, bttepsilon, designPlasticRotation, "Z") Then
                                myxml.Add_SimpleEqual("Class", "sheet", "1", " based on plastic rotation check")
                                Return 1
                            Else
                                myxml.Add_SimpleEqual("Class", "sheet", "2", " based on plastic rotation check")
                                Return 2
                            End If
                        Else
                            myxml.Add_SimpleEqual("Class", "sheet", "2", " based on simplified assumptions")
                            Return 2
                        End If
                    ElseIf bttepsilon <= 66 Then
                        myxml.Add_SimpleEqual("Class", "sheet", "3", " based on ratio larger than 45 and up to 66")
                        Return 3
                    Else
                        ' The Z class 4 result returns without adding a report line, unlike the
                        ' other outcomes.
                        Return 4
                    End If
                Case "U"
                    myxml.Add_SimpleText("Examine U section classification criteria:")
                    ' The U limits of 37 and 49 are tighter than the Z limits of 45 and 66.
                    If bttepsilon <= 37 Then
                        myxml.Add_SimpleEqual("Class", "sheet", "2", " based on ratio up to 37. Class 1 not permitted for U")
                        Return 2
                    ElseIf bttepsilon <= 49 Then
                        myxml.Add_SimpleEqual("Class", "sheet", "3", " based on ratio from 37 to 49")
                        Return 3
                    Else
                        myxml.Add_SimpleEqual("Class", "sheet", "4", " based on ratio greater than 49")
                        Return 4

                    End If
                Case Else
                    Return 3
            End Select

        End Function

        ''' <summary>
        ''' Subtracts the horizontal projection of the inclined web (h times tan(90 minus Alpha),
        ''' Alpha in degrees) from b, once for Z and twice for U, then halves it. For example, b
        ''' 600, h 400 and Alpha 60 give tan 30° ≈ 0.577: about 184.5 for Z and 69.0 for U. Alpha 90
        ''' or an unknown shape gives b/2.
        ''' </summary>
        Private Function GetSheetPileFlangeWidth(ByVal sp As SheetPile) As Double
            Dim alphaRadians = (90 - sp.Alpha) * Math.PI / 180
            Select Case UCase(sp.Shape)
                Case "Z"
                    Return (sp.b - sp.h * Math.Tan(alphaRadians)) / 2
                Case "U"
                    Return (sp.b - sp.h * Math.Tan(alphaRadians) * 2) / 2
                Case Else
                    Return sp.b / 2
            End Select
        End Function

        ''' <summary>
        ''' Same ratio and limits as GetEurocodeClassSheetPile, without reporting. Here a U section
        ''' up to 37 can still reach class 1 through the rotation check, and unknown shapes return 4
        ''' instead of 3.
        ''' </summary>
        Public Function GetEurocodeClassWithRotationCheck(ByVal sheetPile As SheetPile, ByVal FyMPA As Double, Optional designPlasticRotation As Double = 0.0) As Integer

            Dim epsilon As Double = Math.Sqrt(235 / FyMPA)
            Dim flangeWidth As Double = GetSheetPileFlangeWidth(sheetPile)
            Dim tf As Double = sheetPile.Tf
            Dim bt As Double = flangeWidth / tf
            Dim bttEpsilon As Double = bt / epsilon

            Select Case UCase(sheetPile.Shape)
                Case "Z"
                    If bttEpsilon <= 45 Then
                        ' Check if section is class 1 or 2
                        If designPlasticRotation > 0 Then
                            If PerformClass1RotationCheck(sheetPile, bttEpsilon, designPlasticRotation, "Z") Then
                                Return 1 ' Class 1
                            Else
                                Return 2 ' Class 2
                            End If
                        Else
                            Return 2 ' Assume Class 2 if rotation not provided
                        End If
                    ElseIf bttEpsilon <= 66 Then
                        Return 3 ' Class 3
                    Else
                        Return 4 ' Class 4
                    End If
                Case "U"
                    If bttEpsilon <= 37 Then
                        If designPlasticRotation > 0 Then
                            If PerformClass1RotationCheck(sheetPile, bttEpsilon, designPlasticRotation, "U") Then
                                Return 1
                            Else
                                Return 2
                            End If
                        Else
                            Return 2 ' Assume Class 2 if rotation not provided
                        End If
                    ElseIf bttEpsilon <= 49 Then
                        Return 3 ' Class 3
                    Else
                        Return 4 ' Class 4
                    End If
                Case Else
                    Return 4
            End Select

        End Function

        ''' <summary>
        ''' Passes when the capacity equals or exceeds the design rotation. Because the capacity is
        ''' zero above the class 2 limit, any positive design rotation fails there.
        ''' </summary>
        Private Function PerformClass1RotationCheck(ByVal sheetPile As SheetPile, ByVal btEpsilon As Double, ByVal designRotation As Double, ByVal shape As String) As Boolean
            ' Calculate plastic rotation capacity based on the shape and bt/epsilon ratio
            Dim plasticRotationCapacity As Double = CalculatePlasticRotationCapacity(btEpsilon, shape)
            Return plasticRotationCapacity >= designRotation
        End Function

        ''' <summary>
        ''' Piecewise linear capacity: 0.15 up to a lower ratio, falling linearly to 0.05 at the
        ''' class 2 limit, then 0. For example, Z at 35 gives 0.15 − 10·0.1/20 = 0.10, and U at 28.5
        ''' gives 0.15 − 8.5·0.1/17 = 0.10. The result must share units with the design rotation it
        ''' is compared against.
        ''' </summary>
        Private Function CalculatePlasticRotationCapacity(ByVal btEpsilon As Double, ByVal shape As String) As Double
            ' Simplified calculations based on EN 1993-5
            Select Case UCase(shape)
                Case "U"
                    ' Simplified example for U-shape
                    If btEpsilon <= 20 Then
                        Return 0.15
                    ElseIf btEpsilon <= 37 Then
                        Return 0.15 - (btEpsilon - 20) * (0.15 - 0.05) / (37 - 20)
                    Else
                        Return 0.0 ' No rotation capacity
                    End If
                Case "Z"
                    ' Simplified example for Z-shape
                    If btEpsilon <= 25 Then
                        Return 0.15
                    ElseIf btEpsilon <= 45 Then
                        Return 0.15 - (btEpsilon - 25) * (0.15 - 0.05) / (45 - 25)
                    Else
                        Return 0.0
                    End If
                Case Else
                    Return 0.0
            End Select
        End Function
        ''' <summary>
        ''' Computes 2·Mpl·L/(3·k·EI) from the numeric arguments only. For example, Mpl 500, L 6, EI
        ''' 100000 and k 1 give 6000/300000 = 0.02. A k below 1 increases the rotation, and a zero k
        ''' or EI divides by zero. The result can be passed as designPlasticRotation to the
        ''' classifiers.
        ''' </summary>
        Public Function CalculateDesignPlasticRotation(ByVal sheetPile As SheetPile,
                                               ByVal plasticMoment As Double,
                                               ByVal distanceBetweenZeroMoments As Double,
                                               ByVal bendingStiffness As Double,
                                               Optional shearTransmissionFactor As Double = 1.0) As Double
            ' Bending stiffness EI:
            ' c. 100000(kN - m ^ 2) / m width for steel sheet piles
            ' c. 25000(kN - m ^ 2) / m width for AZ type aluminium sheet piles Ref1  
            Return 2 * plasticMoment * distanceBetweenZeroMoments / (3 * shearTransmissionFactor * bendingStiffness)

        End Function
#End Region

        ''' <summary>
        ''' Plastic tension resistance A·fy·ConvFY/γM0 using the code's GammaM0. It is added to the
        ''' report rounded to RoundF with UnitF, while the unrounded value is returned.
        ''' </summary>
        Private Function EC7_Tension_NplRD(ByRef S As SteelBeam, ByRef MyFy As Double,
                                   ByRef C As Steel_Code, ByRef MyI As ProjectInformation,
                                   ByRef MyCalc As MyXML_Result) As Double
            EC7_Tension_NplRD = S.A * MyFy * MyI.ConvFY / C.GammaM0
            MyCalc.Add_FractionTwoByOne("N", "plRD", "A", "", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(EC7_Tension_NplRD, MyI.RoundF), MyI.UnitF)

        End Function

        ''' <summary>
        ''' Same product as the tension resistance, with no report line and no reduction for
        ''' buckling.
        ''' </summary>
        Private Function EC7_Comp_NcRD(ByRef S As SteelBeam, ByRef MyFy As Double,
                           ByRef C As Steel_Code, ByRef MyI As ProjectInformation) As Double
            EC7_Comp_NcRD = S.A * MyFy * MyI.ConvFY / C.GammaM0
        End Function

        ''' <summary>
        ''' Major-axis bending resistance. Class 1 or 2 uses Zxx, reported as W_pl.y; class 3 uses
        ''' Sxx, reported as W_el.y; anything higher returns 0. ConvFY·ConvDX converts the modulus
        ''' times stress into moment units. GammaM0 comes from the argument rather than from C. The
        ''' label is built as subscr + ".y" + subcr2. For example, a modulus of 1000 with fy 355,
        ''' factor 1 and γM0 1.0 gives 355000.
        ''' </summary>
        Private Function EC7_Moment_Mcrd_XX(ByRef S As SteelBeam, ByRef MyFy As Double,
                           ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String, ByVal subcr2 As String) As Double
            Dim MyFactor As Double = MyI.ConvFY * MyI.ConvDX
            If MySectionClass <= 2 Then
                EC7_Moment_Mcrd_XX = S.Zxx * MyFy * MyFactor / GammaM0
                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".y" & subcr2, "W", "pl.y", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(EC7_Moment_Mcrd_XX, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Zxx, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            ElseIf MySectionClass = 3 Then
                EC7_Moment_Mcrd_XX = S.Sxx * MyFy * MyFactor / GammaM0
                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".y" & subcr2, "W", "el.y", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(EC7_Moment_Mcrd_XX, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Sxx, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            Else
                ' Zero means a class 4 section gets no moment resistance from this function, so
                ' any later check against it cannot pass.
                EC7_Moment_Mcrd_XX = 0 'See 6.2.9 (4) reduced section properties and redistribute
                MyCalc.Add_SimpleEqual("M", subscr & ".y" & subcr2, Math.Round(EC7_Moment_Mcrd_XX, MyI.RoundM), MyI.UnitM & " Class 4.")
            End If
        End Function
        ''' <summary>
        ''' Minor-axis counterpart of EC7_Moment_Mcrd_XX, using Zyy for class 1 or 2 and Syy for
        ''' class 3, with labels built around ".z"; the same scale factor applies and class 4 also
        ''' returns 0.
        ''' </summary>
        Private Function EC7_Moment_Mcrd_YY(ByRef S As SteelBeam, ByRef MyFy As Double,
                           ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String, ByRef subcr2 As String) As Double
            Dim MyFactor As Double = MyI.ConvFY * MyI.ConvDX
            If MySectionClass <= 2 Then
                EC7_Moment_Mcrd_YY = S.Zyy * MyFy * MyFactor / GammaM0
                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".z" & subcr2, "W", "pl.z", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(EC7_Moment_Mcrd_YY, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Zyy, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            ElseIf MySectionClass = 3 Then
                EC7_Moment_Mcrd_YY = S.Syy * MyFy * MyFactor / GammaM0
                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".z" & subcr2, "W", "el.z", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(EC7_Moment_Mcrd_YY, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Syy, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            Else
                EC7_Moment_Mcrd_YY = 0 'See 6.2.9 (4) reduced section properties and redistribute
                MyCalc.Add_SimpleEqual("M", subscr & ".z" & subcr2, Math.Round(EC7_Moment_Mcrd_YY, MyI.RoundM), MyI.UnitM & " Class 4.")
            End If
        End Function
    End Class
#End Region

End Module
End Namespace
