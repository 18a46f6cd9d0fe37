' Computes a bolt's tension utilisation ratio under combined tension and shear, choosing
' allowable-stress, ultimate or BS EN rules from DesignCode and writing the working to the XML
' report. In the AISC branches, the shear force first reduces the permitted tension capacity, and
' the applied tension is then divided by that capacity. Those branches also hand the capacity back
' to the caller through ForceTallow.
Imports System.Numerics
Imports DEEPEX2014.MOD_XmlResults
Imports OpenTK
Imports ZedGraph
Imports Spreadsheet
Imports System.Data.Sql
Imports System.Math
Imports Newtonsoft.Json
Imports MathNet.Numerics
Imports Point3D = GeometryLibNet.Point3D
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator

    Partial Class SteelConnectionCalculator

        Public Function ReturnCombinedBoltCheck(ByRef MyBolt As Bolt, ByRef ForceT As Double, ByRef ForceV As Double, ByRef SC As Steel_Code, ByRef MyI As ProjectInformation, ByRef ForceTallow As Double, ByRef MyXML As MyXML_Result) As Double

            Dim Bolt_Stress_Max As Double, Bolt_Stress As Double
            Dim Fvu As Double, ftu As Double, Ftu2 As Double
            Dim ratio As Double
            Dim BoltT As Bolt
            Dim Fsu As Double
            Dim dummy As String, TheirRatioString As String
            Dim uconvert As UnitConversion

            ' A DesignCode outside 0 to 5 matches no branch, so the function returns 0 and leaves
            ' ForceTallow unchanged.
            Select Case DesignCode
                Case 0, 3
                    MyXML.Add_SimpleText("Examine bolt with AISC 360-16 Allowable settings")

                    Fvu = ForceV / MyBolt.Ast
                    Fsu = MyBolt.Ast 'So we have the shear stress in the bolt -> now look at tension stress
                    ' The clone is converted instead of MyBolt, so the caller's bolt keeps its
                    ' units while the capacity routine sees values in unit system 1.
                    BoltT = MyBolt.Clone()
                    Bolt_Stress = Fvu
                    ' The shear stress is recomputed from the force rescaled by the ratio of the
                    ' two conversion factors, because the clone's area is now in different units.
                    If MyI.UnitSystem > 1 Then
                        BoltT.ModifyUnits(DetermineUnitConvertor(MyI.UnitSystem, 1), False)
                        Bolt_Stress = ForceV * UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F / BoltT.Ast
                    End If
                    ftu = BoltT.FTensionBoltASD(BoltT.ASTM_Type, Bolt_Stress) * BoltT.Ast

                    ' The inverse ratio returns the capacity to the project's units before it is
                    ' compared with ForceT.
                    If MyI.UnitSystem > 1 Then
                        ftu *= UnitConvert(0).F / UnitConvert(MyI.UnitSystem - 1).F
                    End If
                    ' A zero or negative capacity would make the division meaningless, so a ratio
                    ' of 100 marks the bolt as failed; otherwise ForceT 30 over ftu 40 gives 0.75.
                    If ftu <= 0.0 Then
                        Bolt_Stress_Max = 100
                    Else
                        Bolt_Stress_Max = ForceT / ftu
                    End If
                    ForceTallow = ftu 'We haull this back up as the allowable stress 

                Case 1, 2, 4
                    MyXML.Add_SimpleText("Examine bolt with AISC 360-16 ultimate settings")

                    Fvu = ForceV / MyBolt.Ast
                    MyXML.Add_SimpleText("Bolt is " + MyBolt.Name)
                    MyXML.Add_SimpleEqual("Bolt A", "st", Math.Round(MyBolt.Ast, MyI.RoundA + 1), MyI.UnitA)
                    ' The capacity is compared directly with ForceT here, with no unit conversion
                    ' as in the allowable branch.
                    ftu = MyBolt.FTensionBoltLRFD(MyBolt.ASTM_Type, Fvu, 0.75, MyXML, MyI)
                    MyXML.Add_SimpleEqual("F", "bolt.tension.cap", Math.Round(ftu, MyI.RoundF + 1), MyI.UnitF + " max. permitted bolt tension cap")

                    If ftu <= 0 Then
                        Bolt_Stress_Max = 100
                        MyXML.Add_SimpleEqual("rat", "bolt", "100", " bolt is overstressed allowable tension is zero, value set to 100")
                    Else
                        Bolt_Stress_Max = ForceT / ftu

                        MyXML.Add_FractionSimple("rat", "bolt", "", "Bolt", "tension.uls", "", "", "F", "bolt.tension.cap", "", "", Math.Round(Bolt_Stress_Max, 3), " stress check (should be below 1)")
                    End If

                    ForceTallow = ftu 'We haull this back up as the allowable stress 

                Case 5
                    MyXML.Add_SimpleText("Examine bolt with BS EN code settings:")
                    ' A bolt with no ultimate strength gets one from the LRFD routine with zero
                    ' shear and factor, and Fy becomes 80% of it; these values stay on the
                    ' caller's bolt because it is passed ByRef.
                    If MyBolt.Fu = 0 Then
                        MyBolt.Fu = MyBolt.FTensionBoltLRFD(MyBolt.ASTM_Type, 0, 0, MyXML, MyI)
                        MyBolt.Fy = 0.8 * MyBolt.Fu
                    End If
                    MyXML.Add_SimpleText("Bolt is " + MyBolt.Name)
                    MyXML.Add_SimpleEqual("Bolt A", "st", Math.Round(MyBolt.Ast, MyI.RoundA + 1), MyI.UnitA)

                    ' The EN check computes the ratio itself and is given ForceTallow directly.
                    Bolt_Stress_Max = MyBolt.BS_EN1993_Check(MyI, SC, ForceT, ForceV, ForceTallow, MyXML)


            End Select

            ' A ratio above 1 means the applied tension exceeds the capacity.
            Return Bolt_Stress_Max
        End Function


    End Class

End Module
End Namespace
