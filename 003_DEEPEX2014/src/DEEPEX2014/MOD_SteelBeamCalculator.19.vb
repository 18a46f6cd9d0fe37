' Classifies a steel cross-section into classes 1 to 4 from its load case and writes each step to
' an XML calculation report. EC7_Classify_Section adds live and dead bending moments, then picks a
' route by section type: a sheet-pile routine, a pipe routine, or separate web and flange checks
' whose worse class governs. The web and flange checks reuse two slenderness routines, one for
' pure compression and one for pure bending. Each compares a width-to-thickness ratio with limits
' scaled by epsilon = sqrt(235/Fy). Results come back through ByRef class arguments and return
' values, and the report object collects text and formulas in call order.
Imports Microsoft.VisualBasic.FileIO
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports Microsoft.VisualBasic.Devices
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MODprintCurves
Imports DEEPEX2014.MOD_Interactions
Imports DEEPEX2014.MODFoundations
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODsheetpiles
Imports DEEPEX2014.DXLinks
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator


        ''' <summary>
        ''' Results come back through WebClass, FlangeClass and SectionClass. For S.Type = 1 only
        ''' SectionClass is assigned, so WebClass and FlangeClass keep whatever values the caller
        ''' passed in.
        ''' </summary>
        Private Sub EC7_Classify_Section(ByRef S As SteelBeam, ByRef MyL As BeamLoad, ByRef MyI As ProjectInformation, ByRef WebClass As Integer, ByRef SectionClass As Integer, ByRef FlangeClass As Integer, ByRef MyCalc As MyXML_Result, ByVal MySheet As SheetPile)
            Dim Mx As Double
            Dim My As Double
            Dim P As Double
            Dim Fy As Double = S.Fy
            ' Each design moment adds the dead-load part to the other part about the same axis. Mx
            ' drives the web check, My drives the flange check, and P feeds both.
            Mx = MyL.Mx + MyL.MxDL
            My = MyL.Myy + MyL.MyDL
            P = MyL.P

            ' Type 9 sections skip the tables and take a single class from the sheet-pile routine,
            ' which is then copied to web, flange and section.
            If S.Type = 9 Then
                MyCalc.Add_SimpleText("Classify section, according to sheet pile standards")
                Dim myplasticFactor As Double = 0
                ' The factor passed on is 1 when the project option to use the plastic section
                ' modulus is on, otherwise 0.
                If Project3D.UsePlasticSectionModulusForSheetPiles Then
                    myplasticFactor = 1
                End If
                Dim myFy100 As Double = S.Fy * MOD_UnitConversions.DetermineUnitConvertorFy(MyI.UnitSystem, 2)
                FlangeClass = GetEurocodeClassSheetPile(MySheet, Fy, MyCalc, myplasticFactor)
                WebClass = FlangeClass
                SectionClass = FlangeClass
            Else
                ' Every type other than 1 and 9 gets a web check and a flange check; type 1 goes
                ' to the pipe routine further down.
                If S.Type <> 1 Then
                    ' Check web
                    If Mx = 0 And P <> 0 Then
                        MyCalc.Add_SimpleText("Classify section, according to Table 5.2, compression.")
                        WebClass = EC7_Classify_WebClass_Compression(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    ElseIf P = 0 And Mx <> 0 Then
                        MyCalc.Add_SimpleText("Classify section, according to Table 5.2, bending.")
                        WebClass = EC7_Classify_WebClass_Bending(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    ElseIf P = 0 And Mx = 0 Then
                        MyCalc.Add_SimpleText("Classify section, according to Table 5.2, no load, class 1 set.")
                        WebClass = 1
                    Else
                        ' A new BeamLoad carries the summed moments instead of MyL, so the mixed
                        ' routine sees the dead-load parts already included.
                        Dim MyLcomb As New BeamLoad
                        MyLcomb.Mx = Mx
                        MyLcomb.Myy = My
                        MyLcomb.P = P
                        MyCalc.Add_SimpleText("Classify section web, according to Table 5.2, bending and axial load.")
                        WebClass = EC7_Classify_WebClass_CompressionAndBending(S, Fy, MyI.UnitSystem, P, MyI, MyLcomb, MyCalc)
                    End If

                    ' Check flange
                    If S.Type <> 2 Then
                        If My = 0 And P <> 0 Then
                            FlangeClass = EC7_Classify_FlangeClass_Compression(S, Fy, MyI.UnitSystem, MyCalc)
                        ElseIf P = 0 And My <> 0 Then
                            FlangeClass = EC7_Classify_FlangeWeakAxialAndBending(S, Fy, My, Mx, P, MyI, MyCalc)
                        ElseIf P = 0 And Mx = 0 Then
                            FlangeClass = 1
                        Else
                            FlangeClass = EC7_Classify_FlangeWeakAxialAndBending(S, Fy, My, Mx, P, MyI, MyCalc)

                        End If
                    Else
                        ' Type 2 sections treat the flange as a plate and reuse the web routines,
                        ' passing S.tf so the ratio becomes (bf - 2 tf) / tf and the report text
                        ' reads "Flange".
                        If My = 0 And P <> 0 Then
                            ' Classify according to table 5.2, compression
                            MyCalc.Add_SimpleText("Classify flange HS section, according to Table 5.2, compression.")
                            FlangeClass = EC7_Classify_WebClass_Compression(S, Fy, MyI.UnitSystem, MyCalc, MyI, S.tf, "Flange")
                        ElseIf P = 0 And My <> 0 Then
                            MyCalc.Add_SimpleText("Classify flange HS section, according to Table 5.2, bending.")
                            FlangeClass = EC7_Classify_WebClass_Bending(S, Fy, MyI.UnitSystem, MyCalc, MyI, S.tf, "Flange")
                        ElseIf P = 0 And My = 0 Then
                            MyCalc.Add_SimpleText("Classify flange HS section, according to Table 5.2, no load, class 1 set.")
                            FlangeClass = 1
                        Else
                            Dim MyLcomb As New BeamLoad
                            MyLcomb.Mx = Mx
                            MyLcomb.Myy = My
                            MyLcomb.P = P
                            MyCalc.Add_SimpleText("Classify section Flange HS, according to Table 5.2, bending and axial load.")
                            FlangeClass = EC7_Classify_FlangeHSClass_CompressionAndBending(S, Fy, MyI.UnitSystem, P, MyI, MyLcomb, MyCalc)
                        End If
                    End If

                    ' The worse of the two part classes governs, so flange class 2 with web class
                    ' 3 gives section class 3.
                    SectionClass = Math.Max(FlangeClass, WebClass)
                    MyCalc.Add_SimpleText("Steel section classified as class " & CStr(SectionClass))
                Else
                    ' Pipes get one class from their own routine, and no summary line is added to
                    ' the report here.
                    SectionClass = EC7_Classify_Pipe(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                End If
            End If


        End Sub
        ''' <summary>
        ''' Classifies a part in pure compression by comparing its width-to-thickness ratio K with
        ''' 33, 38 and 42 times epsilon, logging epsilon, the limits and K to MyCalc. With MyWeBT
        ''' left at 0 the part is the web and K = T/tw. A positive MyWeBT makes it a flange plate of
        ''' that thickness, with K = (bf - 2 t)/t.
        ''' </summary>
        Private Function EC7_Classify_WebClass_Compression(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, Optional ByVal MyWeBT As Double = 0, Optional ByVal MyDES As String = "Web") As Integer
            Dim LimitClass1 As Double
            Dim LimitClass2 As Double
            Dim LimitClass3 As Double
            Dim Epsilon As Double
            Dim Fy235 As Double = 235.0
            Dim WebClass As Integer = 1
            Dim K As Double ' Slanke delen

            ' In unit systems other than 2, the 235 reference is rescaled by the ratio of two
            ' UnitConvert factors so that 235/Fy is formed in like units and epsilon stays a pure
            ' number.
            If MyU <> 2 Then
                ' Convert to metric
                Fy235 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ' Define Fyconstant
            Epsilon = Math.Sqrt((Fy235 / Fy))

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(Mod_Math.GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy235, 3), 0, 0, Math.Round(Fy, 3), 1)
            ' Max values for Class 1, 2 and 3
            'Compression
            LimitClass1 = 33 * Epsilon
            ' Worked example: Fy = 355 gives epsilon = sqrt(235/355) ≈ 0.814, so the limits are
            ' about 26.85, 30.92 and 34.17.
            LimitClass2 = 38 * Epsilon
            LimitClass3 = 42 * Epsilon
            MyCalc.Add_TwoParameterMultiply(MyDES & " in compression class 1 limit, LIM", "1", "33", "", Mod_Math.GREEK_Epsilon, "", Math.Round(LimitClass1, 3), ", Table 5.2.")
            MyCalc.Add_TwoParameterMultiply(MyDES & " in compression class 2 limit, LIM", "2", "38", "", Mod_Math.GREEK_Epsilon, "", Math.Round(LimitClass2, 3), ", Table 5.2.")
            MyCalc.Add_TwoParameterMultiply(MyDES & " in compression Class 3 limit, LIM", "3", "42", "", Mod_Math.GREEK_Epsilon, "", Math.Round(LimitClass3, 3), ", Table 5.2.")

            ' Actual web T/tw for compression

            K = S.T / S.tw
            ' The T/tw value above is overwritten when a plate thickness is given. A zero tw
            ' therefore matters only on the web path, where a positive T divided by zero gives
            ' infinity and the part lands in class 4.
            If MyWeBT > 0 Then
                K = (S.bf - 2 * MyWeBT) / MyWeBT
                MyCalc.Add_TwoParameterFractionExtended("T/tf = C/t =", "", "Bf -2 t", "", "", "t", "", "", Math.Round(K, 3), " ", Math.Round(S.bf - 2 * MyWeBT, MyI.RoundDX), 1, 1, Math.Round(MyWeBT, MyI.RoundDX))

            Else

                MyCalc.Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", Math.Round(K, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))

            End If

            ' Classification Class 1, 2 or 3
            If K > LimitClass1 And K <= LimitClass2 Then
                ' Each limit belongs to the lower class: K equal to a limit stays in the lower
                ' class. K at or below LimitClass1 falls to the Else branch and keeps the default
                ' class 1. For example, T = 200 and tw = 8 give K = 25, which is below 26.85 at Fy
                ' = 355, so the result is class 1.
                WebClass = 2
                MyCalc.Add_SimpleText("T/tw between " & MyDES & " Class 1 And 2 limits. " & MyDES & " for compression classified As Class 2")
            ElseIf K > LimitClass2 And K <= LimitClass3 Then
                WebClass = 3
                MyCalc.Add_SimpleText("T/tw between " & MyDES & " Class 2 And 3 limits. " & MyDES & " for compression classified As Class 3")
            ElseIf K > LimitClass3 Then
                WebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than " & MyDES & " Class 3 limit. " & MyDES & " for compression classified As Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than " & MyDES & " Class 1 limit. " & MyDES & " for compression classified As Class 1")
            End If
            Return WebClass

        End Function

        ''' <summary>
        ''' Follows the same steps as the compression routine but uses the bending limits of 72, 83
        ''' and 124 times epsilon. An optional plate thickness again switches K from T/tw to (bf - 2
        ''' t)/t.
        ''' </summary>
        Private Function EC7_Classify_WebClass_Bending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, Optional ByRef MyWebT As Double = 0, Optional ByVal MyDES As String = "Web ") As Integer
            Dim LimitClass1 As Double
            Dim LimitClass2 As Double
            Dim LimitClass3 As Double
            Dim Epsilon As Double
            Dim Fy235 As Double = 235.0
            Dim WebClass As Integer = 1
            Dim K As Double ' Slanke delen

            ' The 235 reference is rescaled here in the same way as in the compression routine, so
            ' epsilon means the same in both.
            If MyU <> 2 Then
                ' Convert to metric
                Fy235 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            ' Define Fyconstant
            Epsilon = Math.Sqrt((Fy235 / Fy))
            ' Max values for Class 1, 2 and 3
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy235, 3), 0, 0, Math.Round(Fy, 3), 1)

            'Bending
            LimitClass1 = 72 * Epsilon
            ' At Fy = 355, epsilon ≈ 0.814 gives limits of about 58.6, 67.5 and 100.9. A web with
            ' T = 400 and tw = 6 has K ≈ 66.7, so it is class 2.
            LimitClass2 = 83 * Epsilon
            LimitClass3 = 124 * Epsilon
            MyCalc.Add_TwoParameterMultiply(MyDES & " In bending Class 1 limit, LIM", "1", "72", "", GREEK_Epsilon, "", Math.Round(LimitClass1, 3), ", Table 5.2.")
            MyCalc.Add_TwoParameterMultiply(MyDES & " In bending Class 2 limit, LIM", "2", "83", "", GREEK_Epsilon, "", Math.Round(LimitClass2, 3), ", Table 5.2.")
            MyCalc.Add_TwoParameterMultiply(MyDES & " In bending Class 3 limit, LIM", "3", "124", "", GREEK_Epsilon, "", Math.Round(LimitClass3, 3), ", Table 5.2.")
            ' Actual web T/tw for bending

            K = S.T / S.tw
            ' Flange example: bf = 200 and a plate thickness of 10 give K = (200 - 20)/10 = 18,
            ' well under every bending limit.
            If MyWebT > 0 Then
                K = (S.bf - 2 * MyWebT) / MyWebT
                MyCalc.Add_TwoParameterFractionExtended("T/tf = C/t =", "", "Bf -2 t", "", "", "t", "", "", Math.Round(K, 3), " ", Math.Round(S.bf - 2 * MyWebT, MyI.RoundDX), 1, 1, Math.Round(MyWebT, MyI.RoundDX))

            Else

                MyCalc.Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", Math.Round(K, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))

            End If
            ' Classification Class 1, 2 or 3

            If K > LimitClass1 And K <= LimitClass2 Then
                ' A K exactly equal to a limit stays in the lower class, as in the compression
                ' routine.
                WebClass = 2
                MyCalc.Add_SimpleText("T/tw between " & MyDES & " Class 1 And 2 limits. " & MyDES & " For bending classified As Class 2")
            ElseIf K > LimitClass2 And K <= LimitClass3 Then
                WebClass = 3
                MyCalc.Add_SimpleText("T/tw between " & MyDES & " Class 2 And 3 limits. " & MyDES & " For bending classified As Class 3")
            ElseIf K > LimitClass3 Then
                WebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than " & MyDES & " Class 3 limit. " & MyDES & " For bending classified As Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than " & MyDES & " Class 1 limit. " & MyDES & " For bending classified As Class 1")
            End If
            ' EC7_Classify_Section uses this result as the web class or, for type 2 sections, as
            ' the flange class.
            Return WebClass

        End Function


    End Class
End Module
End Namespace
