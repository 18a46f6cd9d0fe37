' Defines one record type for every material kind and fills project material arrays with built-in
' defaults. It also moves materials between the project's delimited text, XML, and tab- or
' semicolon-separated library files. Most default builders write their numbers in unit system 1
' and then call Material_ModifyUnits when a higher system is requested. Library readers convert
' from the unit system named in, or assumed for, the library. Text save and load are mirrored
' pairs that walk one shared cursor through a single string, so field order and the version
' thresholds 8.08, 8.082 and 8.101 must agree on both sides. After the concrete entries exist,
' their strain parameters are derived from Fc, and MaterialChange records replace a material's
' modulus from a given stage onward.
Namespace DEEPEX2014
Public Module MOD_Materials
    ''' <summary>
    ''' One record serves steel, concrete, rebar, user and timber materials. The Type value decides
    ''' which fields the comparison and default routines use. Timber entries are built with Type 4,
    ''' which the comment below does not list.
    ''' </summary>
    Public Structure StructuralMaterial
        Dim Name As String
        Dim Type As Integer '%%0 steel, 1 cocnrete, 2 rebar; 3 USER MATERIAL OR OTHER
        Dim Index As Integer
        Dim Fc As Double
        Dim FcTP As Double  '  For concrete ----> 7 para Qubo / altrimenti equivalente a fck
        Dim Fb As Double    '% for steel it is Fy; for concrete it is fcf
        ''' <summary>
        ''' Fut, Ft, Fta and TH are parallel arrays. Every routine here sizes them together, and
        ''' index i of each array describes the same entry. Material_ModifyUnits, Material_ToString
        ''' and MaterialMatches walk all four to Ft's upper bound, so the other three must be at
        ''' least that long.
        ''' </summary>
        Dim Fut() As Double
        Dim Ft() As Double  '% for steel this is TH; for concrete it is ft function of TH.
        ''' <summary>
        ''' Defaults store either -1 here (StandardUsSteelMaterials, old-format loads, ResetMat) or
        ''' a stress value. This module only copies, compares, scales and saves it.
        ''' </summary>
        Dim Fta() As Double
        Dim TH() As Double  '% For concrete it is thickness, for steel it is the thicknesses to the Ft have been designed; 0 if it is not varing with thickness

        Dim Fv As Double    '% For a steel material is Fy; for a concrete material it is fcv: shear
        Dim E As Double     '% For concrete it is confined compressidon modulus
        Dim EG As Double    '% For concrete it is tension modulus-glass like
        Dim v As Double
        Dim g As Double     '% Material density
        Dim kTemp As Double

        ''' <summary>
        ''' The fields from fckcube down are not written by Material_ToString, so they travel only
        ''' through XML and Copy_Material. PassAllConcretePropertiesToMaterial fills ec2, ec3, eru
        ''' and nEXP. Concrete_SigmaC then reads them.
        ''' </summary>
        Dim fckcube As Double   '% CUBE STRENGTH
        Dim ec2 As Double       '% for Eurocode stress strain relations
        Dim ec3 As Double       '% ultimate strain eurocode or other codes
        Dim eru As Double       '% ultimate strain for three fold model
        Dim ey As Double        '% for steel
        Dim nEXP As Double      '% for concrete exexponent

    End Structure
    ''' <summary>
    ''' The order matters: each Default* call replaces its array outright, and the concrete strain
    ''' parameters can only be derived once P3.Concrete has been rebuilt. The concrete code is taken
    ''' from the first design section, so P3.DesignSections must hold at least one element.
    ''' </summary>
    Public Sub SetDefaultMaterials(ByRef MyU As Integer, ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep)
        DefaultSteelMaterials(P3.Steel, MyU)
        DefaultConcreteMaterials(P3.Concrete, MyU)
        DefaultRebarMaterials(P3.RebarSteel, MyU)
        DefaultUserMaterials(P3.UserMat, MyU)

        DefaultTimberMaterials(P3.Timber, MyU)
        PassAllConcreteMaterialParameters(P3.Concrete, P3.GeneralInfo, ConcreteCodes(P3.DesignSections(0).ConcCodeIndex))
    End Sub

    ''' <summary>
    ''' Converts every material in place. Any exception, for example a Nothing array, is swallowed,
    ''' and the entries after the failing one keep their old units.
    ''' </summary>
    Public Sub ModifyUnits_Materials(ByRef M() As StructuralMaterial, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        Try
            Dim i As Integer
            For i = 0 To M.GetUpperBound(0)
                Material_ModifyUnits(M(i), U, DoRound)
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds two steel grades in unit system 1. It then converts them to the project's system when
    ''' MyU is 2 or higher. MyU is 1-based because it indexes UnitConvert as MyU - 1.
    ''' </summary>
    Public Sub DefaultSteelMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)
        ' ReDim without Preserve discards whatever the caller's array held. Each element's four
        ' arrays are then sized to a single entry, so TH(0) = 0 marks a thickness-independent
        ' strength.
        ReDim MyST(1)
        Dim i As Integer
        For i = 0 To 1
            ReDim MyST(i).Ft(0)
            ReDim MyST(i).Fut(0)
            ReDim MyST(i).TH(0)
            ReDim MyST(i).Fta(0)
        Next
        MyST(0).Name = "A-36"
        MyST(0).Type = 0
        MyST(0).Index = 0
        MyST(0).Fc = 36.0#
        MyST(0).Fb = 36.0#
        MyST(0).Ft(0) = 36.0#
        MyST(0).Fta(0) = 0
        MyST(0).Fv = 21.0#
        MyST(0).Fut(0) = 58
        MyST(0).TH(0) = 0.0
        MyST(0).g = 0.49
        MyST(0).E = 29000.0#
        MyST(0).v = 0.15
        MyST(0).kTemp = 0.1


        MyST(1).Name = "A-50"
        MyST(1).Type = 0
        MyST(1).Index = 1
        MyST(1).Fc = 50.0#
        MyST(1).Fb = 50.0#
        MyST(1).Ft(0) = 50.0#
        MyST(1).Fta(0) = 0
        MyST(1).Fv = 36.0#
        MyST(1).g = 0.49
        MyST(1).E = 29000.0#
        MyST(1).v = 0.3
        MyST(1).kTemp = 0.1
        MyST(1).Fut(0) = 68
        MyST(1).TH(0) = 0.0
        Try
            If MyU >= 2 Then

                ' The converter maps UnitConvert(0), the system the literals above are written in,
                ' to the target system, with rounding on. A failure inside the Try leaves the
                ' values unconverted.
                Dim UU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
                For i = 0 To MyST.GetUpperBound(0)
                    Material_ModifyUnits(MyST(i), UU, True)
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites Poisson's ratio with fixed values: 0.28 for steel, 0.15 for concrete and 0.2 for
    ''' user materials. A Nothing array is skipped, and timber and rebar are not touched.
    ''' </summary>
    Public Sub ResetPoissonRatios(ByRef MST() As StructuralMaterial, ByRef MC() As StructuralMaterial, ByRef MU() As StructuralMaterial)
        If MST IsNot Nothing Then
            For i As Integer = 0 To MST.GetUpperBound(0)
                MST(i).v = 0.28
            Next
        End If
        If MC IsNot Nothing Then
            For i As Integer = 0 To MC.GetUpperBound(0)
                MC(i).v = 0.15
            Next
        End If
        If MU IsNot Nothing Then
            For i As Integer = 0 To MU.GetUpperBound(0)
                MU(i).v = 0.2
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds 13 steel grades. The first loop gives all of them shared defaults. The numbered
    ''' blocks then set each grade's yield (Fb, copied to Ft(0)) and ultimate strength, and a final
    ''' pass derives shear from yield before the optional unit conversion.
    ''' </summary>
    Public Sub StandardUsSteelMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)
        ReDim MyST(12)
        Dim i As Integer
        For i = 0 To 12
            ReDim MyST(i).TH(0)
            ReDim MyST(i).Fut(0)
            ReDim MyST(i).Ft(0)
            ReDim MyST(i).Fta(0)
            MyST(i).Type = 0
            MyST(i).Index = 0
            MyST(i).Fc = 0.0#
            MyST(i).Fb = 36.0#
            MyST(i).Ft(0) = 36.0#
            MyST(i).Fv = Math.Round(0.6 * MyST(i).Ft(0), 2)
            MyST(i).g = 0.49
            MyST(i).E = 29000.0#
            MyST(i).v = 0.15
            ' Unlike DefaultSteelMaterials, Fc stays 0 here, and kTemp and Fta(0) = -1 take
            ' different defaults.
            MyST(i).kTemp = 0.00000645
            MyST(i).TH(0) = 0.0
            MyST(i).Fta(0) = -1
        Next

        i = 0
        MyST(i).Name = "A36"
        MyST(i).Fb = 36
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 58

        i = 1
        MyST(i).Name = "A529"
        MyST(i).Fb = 42.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 60
        i = 2
        MyST(i).Name = "A441/42"
        MyST(i).Fb = 42.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 63
        i = 3
        MyST(i).Name = "A441/46"
        MyST(i).Fb = 46.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 67
        i = 4
        MyST(i).Name = "A441/50"
        MyST(i).Fb = 50.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 70
        i = 5
        MyST(i).Name = "A572/42"
        MyST(i).Fb = 42.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 60
        i = 6
        MyST(i).Name = "A572/50"
        MyST(i).Fb = 50.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 65
        i = 7
        MyST(i).Name = "A572/60"
        MyST(i).Fb = 60.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 75
        i = 8
        MyST(i).Name = "A572/65"
        MyST(i).Fb = 65.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 80

        i = 9
        MyST(i).Name = "A242/42"
        MyST(i).Fb = 42.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 63
        i = 10
        MyST(i).Name = "A242/46"
        MyST(i).Fb = 46.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 67

        i = 11
        MyST(i).Name = "A242/50"
        MyST(i).Fb = 50.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 70
        i = 12
        MyST(i).Name = "A588/50"
        MyST(i).Fb = 50.0
        MyST(i).Ft(0) = MyST(i).Fb
        MyST(i).Fut(0) = 70
        ' Recomputes Fv from each grade's own Ft(0), replacing the 0.6 * 36 = 21.6 set in the
        ' first loop. For example, entry 6 with Fb = 50 gets Fv = 30, before any unit conversion.
        For i = 0 To 12
            MyST(i).Fv = MyST(i).Ft(0) * 0.6
        Next

        Try
            If MyU >= 2 Then

                Dim UU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
                For i = 0 To MyST.GetUpperBound(0)
                    Material_ModifyUnits(MyST(i), UU, True)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Estimates an ultimate strength from the yield value Ft(0) using a step table picked by unit
    ''' system. It returns the table value of the first bracket whose upper bound reaches the yield.
    ''' String_ToMaterials calls it when a loaded steel has Fut(0) = 0.
    ''' </summary>
    Public Function SteelMaterial_FindFU(ByRef S As StructuralMaterial, ByRef MyU As Integer) As Double
        SteelMaterial_FindFU = 0.0#
        Dim x, Y, FTs, Fys As Double
        Dim Eps As Double
        Dim n As Integer
        Dim TTT(), FFU() As Double

        ' In system 1, a yield of 48 falls in (46, 50] and returns 64; 50 returns 64 as well; 30
        ' is below the first entry and returns 58.
        If MyU = 1 Then
            x = S.Ft(0)
            ReDim TTT(10), FFU(10)
            TTT(0) = 36 : FFU(0) = 58
            TTT(1) = 40 : FFU(1) = 58
            TTT(2) = 42 : FFU(2) = 58
            TTT(3) = 46 : FFU(3) = 58
            TTT(4) = 50 : FFU(4) = 64
            TTT(5) = 55 : FFU(5) = 64
            TTT(6) = 60 : FFU(6) = 76
            TTT(7) = 65 : FFU(7) = 76 '% For MoRd 0, 12 <t<40 mm
            TTT(8) = 70 : FFU(8) = 88 '% For MoRd 0, 12 <t<40 mm
            TTT(9) = 90 : FFU(9) = 106
            TTT(10) = 100 : FFU(10) = 118
            x = S.Ft(0)
        ElseIf MyU = 2 Then
            x = S.Ft(0)
            ReDim TTT(2), FFU(2)
            FFU(0) = 360 : TTT(0) = 240
            FFU(1) = 430 : TTT(1) = 300
            FFU(2) = 510 : TTT(2) = 360
        Else
            ' For systems above 2, the yield is rescaled by Fys = UnitConvert(1).fc /
            ' UnitConvert(MyU - 1).fc so the system-2 table can be used. The result is scaled back
            ' by 1/Fys, rounded to three decimals, at the end.
            Fys = UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            x = S.Ft(0) * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            ReDim TTT(2), FFU(2)
            FFU(0) = 360 : TTT(0) = 240
            FFU(1) = 430 : TTT(1) = 300
            FFU(2) = 510 : TTT(2) = 360
        End If

        Dim i As Integer
        n = TTT.GetUpperBound(0)
        ' Below or at the first bound, the first ultimate value is used.
        If x <= TTT(0) Then
            Y = FFU(0)
        ElseIf x >= TTT(n) Then
            Y = FFU(n)
            If Y < x Then
                Y = x * FFU(n) / TTT(n)
            End If
        Else
            ' A bracket (TTT(i), TTT(i+1)] takes the ultimate of its upper end. In system 2, a
            ' yield of 275 lies in (240, 300] and gives 430.
            For i = 0 To n - 1
                If x > TTT(i) And x <= TTT(i + 1) Then
                    Y = FFU((i + 1))
                    Exit For
                End If
            Next
        End If

        If MyU > 2 Then
            Y = Y * Math.Round(1.0# / Fys, 3)
        End If
        SteelMaterial_FindFU = Y
    End Function


    ''' <summary>
    ''' Creates a single placeholder user material with zero strengths and E = 1. No unit conversion
    ''' runs, so the values are the same for every MyU.
    ''' </summary>
    Public Sub DefaultUserMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)
        ReDim MyST(0)
        ReDim MyST(0).Ft(0)
        ReDim MyST(0).Fut(0)
        ReDim MyST(0).TH(0)
        ReDim MyST(0).Fta(0)
        MyST(0).Name = "User mat 0"
        MyST(0).Type = 3
        MyST(0).Index = 0
        MyST(0).Fc = 0.0#
        MyST(0).Fb = 0.0#
        MyST(0).Ft(0) = 0.0#
        MyST(0).Fv = 0.0#
        MyST(0).g = 0.0#
        MyST(0).E = 1.0#
        MyST(0).v = 0.15#
        MyST(0).kTemp = 0.0#
    End Sub
    ''' <summary>
    ''' Clears strengths and arrays but keeps Name. E is set to 1 and v to 0.15, while Fut, TH and
    ''' Fta are left at the zeros that ReDim provides.
    ''' </summary>
    Public Sub ResetStructuralMaterial(ByRef MyST As StructuralMaterial, ByRef MyTyp As Integer)
        ReDim MyST.Ft(0)
        ReDim MyST.Fut(0)
        ReDim MyST.TH(0)
        ReDim MyST.Fta(0)
        MyST.Type = MyTyp
        MyST.Index = 0
        MyST.Fc = 0.0#
        MyST.Fb = 0.0#
        MyST.Ft(0) = 0.0#
        MyST.Fv = 0.0#
        MyST.g = 0.0#
        MyST.E = 1.0#
        MyST.v = 0.15#
        MyST.kTemp = 0.0#
    End Sub

    ''' <summary>
    ''' Builds three concrete grades from their Fc. Bending and tension strength are set to 0.1 *
    ''' Fc, and shear strength and modulus come from ConcreteFv and ConcreteE. The values are
    ''' converted afterwards like the steel defaults.
    ''' </summary>
    Public Sub DefaultConcreteMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)

        ReDim MyST(2)
        Dim i As Integer
        For i = 0 To 2
            ReDim MyST(i).Fut(0)
            ReDim MyST(i).Ft(0)
            ReDim MyST(i).TH(0)
            ReDim MyST(i).Fta(0)
        Next
        MyST(0).Name = "3 ksi Concrete"
        MyST(0).Type = 1
        MyST(0).Index = 0
        MyST(0).Fc = 3.0#
        MyST(0).FcTP = 10.0#
        MyST(0).Fb = 0.3
        MyST(0).Ft(0) = 0.3
        ' ConcreteFv(3) = sqrt(3000) / 1000, about 0.0548, in the same scale as Fc.
        MyST(0).Fv = ConcreteFv(3.0#)
        MyST(0).g = 0.15
        ' ConcreteE(3) = 57 * sqrt(3000), about 3122.02. The outer rounding repeats the rounding
        ' already done inside ConcreteE.
        MyST(0).E = Math.Round(ConcreteE(3.0#), 2)
        MyST(0).v = 0.15
        MyST(0).kTemp = 0.1

        MyST(1).Name = "4 ksi Conrete"
        MyST(1).Type = 1
        MyST(1).Index = 1
        MyST(1).Fc = 4.0#
        MyST(1).Fb = 0.4
        MyST(1).Ft(0) = 0.4
        MyST(1).Fv = ConcreteFv(4.0#)
        MyST(1).g = 0.15
        MyST(1).E = Math.Round(ConcreteE(4.0#), 2)
        MyST(1).v = 0.15
        MyST(1).kTemp = 0.1
        MyST(1).FcTP = 10.0#

        MyST(2).Name = "5 ksi Conrete"
        MyST(2).Type = 1
        MyST(2).Index = 2
        MyST(2).Fc = 5.0#
        MyST(2).Fb = 0.5
        MyST(2).Ft(0) = 0.5
        MyST(2).Fv = ConcreteFv(5.0#)
        MyST(2).g = 0.15
        MyST(2).E = Math.Round(ConcreteE(5.0#), 2)
        MyST(2).v = 0.15
        MyST(2).FcTP = 10.0#
        Try
            If MyU >= 2 Then

                Dim UU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
                For i = 0 To MyST.GetUpperBound(0)
                    Material_ModifyUnits(MyST(i), UU, True)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes 57 * 1000 * sqrt(1000 * Fc) / 1000, rounded to two decimals. For example, Fc = 4
    ''' gives 57 * 63.2456, which is 3605.0.
    ''' </summary>
    Public Function ConcreteE(ByVal MyFc As Double) As Double
        ConcreteE = Math.Round(57.0# * 1000.0# * (MyFc * 1000.0#) ^ 0.5 / 1000.0#, 2)
    End Function

    ''' <summary>
    ''' Computes sqrt(1000 * Fc) / 1000. For example, Fc = 4 gives about 0.0632. A negative Fc gives
    ''' NaN.
    ''' </summary>
    Public Function ConcreteFv(ByVal MyFc As Double) As Double
        ConcreteFv = (MyFc * 1000.0#) ^ 0.5 / 1000.0#
    End Function
    ''' <summary>
    ''' Builds five rebar or strand grades where Fc, Fb, Ft(0) and Fv all equal the nominal
    ''' strength.
    ''' </summary>
    Public Sub DefaultRebarMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)
        ReDim MyST(4)
        Dim i As Integer
        For i = 0 To 4
            ReDim MyST(i).Ft(0)
            ReDim MyST(i).Fut(0)
            ReDim MyST(i).TH(0)
            ReDim MyST(i).Fta(0)
        Next
        MyST(0).Name = "Grade 60"
        MyST(0).Type = 2
        MyST(0).Index = 0
        MyST(0).Fc = 60.0#
        MyST(0).Fb = 60.0#
        MyST(0).Ft(0) = 60.0#
        MyST(0).Fv = 60.0#
        MyST(0).g = 0.49
        MyST(0).E = 29000.0#
        MyST(0).v = 0.15
        MyST(0).kTemp = 0.1

        MyST(1).Name = "Grade 75"
        MyST(1).Type = 2
        MyST(1).Index = 1
        MyST(1).Fc = 75.0#
        MyST(1).Fb = 75.0#
        MyST(1).Ft(0) = 75.0#
        MyST(1).Fv = 75.0#
        MyST(1).g = 0.49
        MyST(1).E = 29000.0#
        MyST(1).v = 0.15
        MyST(1).kTemp = 0.1

        MyST(2).Name = "Grade 80"
        MyST(2).Type = 2
        MyST(2).Index = 1
        MyST(2).Fc = 80.0#
        MyST(2).Fb = 80.0#
        MyST(2).Ft(0) = 80.0#
        MyST(2).Fv = 80.0#
        MyST(2).g = 0.49
        MyST(2).E = 29000.0#
        MyST(2).v = 0.15
        MyST(2).kTemp = 0.1

        MyST(3).Name = "Grade 150"
        MyST(3).Type = 2
        MyST(3).Index = 1
        MyST(3).Fc = 150.0#
        MyST(3).Fb = 150.0#
        MyST(3).Ft(0) = 150.0#
        MyST(3).Fv = 150.0#
        MyST(3).g = 0.49
        MyST(3).E = 29000.0#
        MyST(3).v = 0.15
        MyST(3).kTemp = 0.1

        MyST(4).Name = "Strands 270 ksi"
        MyST(4).Type = 2
        MyST(4).Index = 1
        MyST(4).Fc = 270.0#
        MyST(4).Fb = 270.0#
        MyST(4).Ft(0) = 270.0#
        MyST(4).Fv = 270.0#
        MyST(4).g = 0.49
        MyST(4).E = 29000.0#
        MyST(4).v = 0.15
        MyST(4).kTemp = 0.1

        ' This conversion has no Try block, so an error from the converter reaches the caller. The
        ' other default builders swallow such errors.
        If MyU >= 2 Then
            Dim UU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
            For i = 0 To MyST.GetUpperBound(0)
                Material_ModifyUnits(MyST(i), UU, True)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Serializes one material as DIVS-separated fields ending in vbNewLine, in the layout
    ''' String_ToMaterial expects for the same version. Old versions get one line with only the
    ''' first array entry. Newer versions get a header line carrying Ft's upper bound, followed by
    ''' one line per array entry.
    ''' </summary>
    Public Function Material_ToString(ByRef M As StructuralMaterial, ByRef DIVS As String, ByRef MyVer As Double) As String
        Dim E As String = M.Name
        ' A blank name is written as one space, so the first field is never empty when read back.
        If E = "" Then E = " "
        Dim ST As String = ""
        ' The old layout has a fixed field order: name, E, Fb, Fc, Ft(0), Fv, g, Index, kTemp,
        ' Type, v, FcTP, Fut(0).
        If MyVer <= 8.082 Then

            ST = ST & E & DIVS & M.E & DIVS & M.Fb & DIVS & M.Fc & DIVS & M.Ft(0) & DIVS & M.Fv & DIVS & _
                     M.g & DIVS & M.Index & DIVS & M.kTemp & DIVS & M.Type & DIVS & M.v & DIVS & M.FcTP & DIVS & M.Fut(0) & vbNewLine
        Else
            Dim j As Integer
            Dim [NoT] As Integer
            Try

                ' M is passed ByRef, so the repairs below also change the caller's material. A
                ' Nothing Ft makes all four arrays one entry long.
                [NoT] = M.Ft.GetUpperBound(0)

            Catch ex As Exception

                [NoT] = 0
                ReDim Preserve M.Ft([NoT])
                ReDim Preserve M.Fut([NoT])
                ReDim Preserve M.TH([NoT])
                ReDim Preserve M.Fta([NoT])

            End Try
            ' TH and then Fta are resized to Ft's length when they differ. ReDim Preserve keeps
            ' their leading values and pads with zeros or truncates.
            Try
                j = M.TH.GetUpperBound(0)
                If j <> [NoT] Then
                    Throw New Exception
                End If
            Catch ex As Exception

                j = [NoT]
                ReDim Preserve M.TH(j)

            End Try
            Try
                j = M.Fta.GetUpperBound(0)
                If j <> [NoT] Then
                    Throw New Exception
                End If
            Catch ex As Exception

                j = [NoT]
                ReDim Preserve M.Fta(j)

            End Try

            ' The new header field order is: name, upper bound, E, Fb, Fc, Fv, g, Index, kTemp,
            ' Type, v, FcTP. The per-entry lines below follow it.
            ST = ST & E & DIVS & [NoT] & DIVS & M.E & DIVS & M.Fb & DIVS & M.Fc & DIVS & M.Fv & DIVS & _
                                M.g & DIVS & M.Index & DIVS & M.kTemp & DIVS & M.Type & DIVS & M.v & DIVS & M.FcTP & vbNewLine

            ' Each line holds Ft, Fut, TH and Fta for one entry. An upper bound of 2 therefore
            ' writes three lines.
            For j = 0 To [NoT]
                ST = ST & M.Ft(j) & DIVS & M.Fut(j) & DIVS & M.TH(j) & DIVS & M.Fta(j) & vbNewLine
            Next
        End If
        Material_ToString = ST
    End Function

    ''' <summary>
    ''' Reads one material written by Material_ToString, starting at cursor n, and leaves n just
    ''' past the record's last newline so the next record can follow. Each step finds the next DIVS,
    ''' converts the text between, and advances by the text length plus one. That step assumes DIVS
    ''' is one character and vbNewLine two.
    ''' </summary>
    Public Sub String_ToMaterial(ByRef M As StructuralMaterial, ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
        Dim k As Integer = e.IndexOf(DIVS, n)
        Dim v As String = e.Substring(n, k - n)
        ' A blank name becomes one space, matching the writer. The cursor then advances by one
        ' extra character for the name that was written as a single space.
        If v = "" Then v = " "
        M.Name = v
        n = n + v.Length + 1
        ' The text format does not store eru, so every loaded material starts with this value.
        M.eru = 0.0675
        ' The old single-line layout. Records from before 8.08 end after v, so FcTP and Fut(0)
        ' fall back to 10 and 0; String_ToMaterials later derives a steel's Fut from its yield.
        If MyVER <= 8.082 Then
            ReDim M.Ft(0)
            ReDim M.TH(0)
            ReDim M.Fut(0)
            ReDim M.Fta(0)
            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.E = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fb = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fc = CDbl(v)
            n = n + v.Length + 1


            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Ft(0) = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fv = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.g = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Index = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.kTemp = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Type = CInt(v)

            n = n + v.Length + 1

            If MyVER >= 8.08 Then
                k = e.IndexOf(DIVS, n)
                v = e.Substring(n, k - n)
                M.v = CDbl(v)
                n = n + v.Length + 1

                k = e.IndexOf(DIVS, n)
                v = e.Substring(n, k - n)
                M.FcTP = CDbl(v)
                n = n + v.Length + 1

                ' The last field ends at vbNewLine instead of DIVS, so the cursor jumps two
                ' characters.
                k = e.IndexOf(vbNewLine, n)
                v = e.Substring(n, k - n)
                M.Fut(0) = CDbl(v)
                n = n + v.Length + 2
            Else
                k = e.IndexOf(vbNewLine, n)
                v = e.Substring(n, k - n)
                M.v = CDbl(v)
                n = n + v.Length + 2
                M.FcTP = 10.0#
                M.Fut(0) = 0.0#
            End If
            M.Fta(0) = -1

        Else
            ' The new layout begins with the array upper bound, which sizes all four parallel
            ' arrays before the entry lines are read.
            Dim i, [NoT] As Integer
            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            [NoT] = CInt(v)


            n = n + v.Length + 1
            ' A negative count still yields one-entry arrays. The else branch at the end then
            ' fills them from Fb, with TH(0) = 999.9.
            If [NoT] >= 0 Then
                ReDim M.Fut([NoT])
                ReDim M.TH([NoT])
                ReDim M.Ft([NoT])
                ReDim M.Fta([NoT])
            Else
                ReDim M.Fut(0)
                ReDim M.TH(0)
                ReDim M.Ft(0)
                ReDim M.Fta(0)
            End If
            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.E = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fb = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fc = CDbl(v)
            n = n + v.Length + 1


            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Fv = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.g = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Index = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.kTemp = CDbl(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.Type = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            M.v = CDbl(v)
            n = n + v.Length + 1

            ' FcTP closes the header line. Exactly upper-bound-plus-one entry lines follow, each
            ' with four fields and the last one ending at vbNewLine.
            k = e.IndexOf(vbNewLine, n)
            v = e.Substring(n, k - n)
            M.FcTP = CDbl(v)
            n = n + v.Length + 2
            If [NoT] >= 0 Then
                For i = 0 To [NoT]

                    k = e.IndexOf(DIVS, n)
                    v = e.Substring(n, k - n)
                    M.Ft(i) = CDbl(v)
                    n = n + v.Length + 1

                    k = e.IndexOf(DIVS, n)
                    v = e.Substring(n, k - n)
                    M.Fut(i) = CDbl(v)
                    n = n + v.Length + 1

                    k = e.IndexOf(DIVS, n)
                    v = e.Substring(n, k - n)
                    M.TH(i) = CDbl(v)
                    n = n + v.Length + 1

                    k = e.IndexOf(vbNewLine, n)
                    v = e.Substring(n, k - n)
                    M.Fta(i) = CDbl(v)
                    n = n + v.Length + 2
                Next
            Else
                M.Ft(0) = M.Fb
                M.Fut(0) = M.Fb
                M.TH(0) = 999.9
                M.Fta(0) = M.Fb
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the header line, then for each material group a line with its upper bound (-1 when
    ''' the array is Nothing), followed by that group's records. Groups come in the order concrete,
    ''' rebar, steel, then user and timber only for version 8.101 and later. String_ToMaterials
    ''' reads them back in exactly this order.
    ''' </summary>
    Public Function Materials_ToString(ByRef DIVS As String, ByRef MyVer As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim k, i As Integer

        Dim ST As String
        ST = "START STRUCTURAL MATERIALS" & vbNewLine
        Dim S As String = ""
        ' GetUpperBound on a Nothing array throws, so the catch is what turns a missing group into
        ' the count -1.
        Try
            k = P3.Concrete.GetUpperBound(0)
        Catch ex As Exception
            k = -1
        End Try
        ST = ST & k & vbNewLine
        If k >= 0 Then
            For i = 0 To k
                S = Material_ToString(P3.Concrete(i), DIVS, MyVer)
                ST = ST & S
            Next
        End If

        Try
            k = P3.RebarSteel.GetUpperBound(0)
        Catch ex As Exception
            k = -1
        End Try
        ST = ST & k & vbNewLine
        If k >= 0 Then
            For i = 0 To k
                S = Material_ToString(P3.RebarSteel(i), DIVS, MyVer)
                ST = ST & S
            Next
        End If


        Try
            k = P3.Steel.GetUpperBound(0)
        Catch ex As Exception
            k = -1
        End Try
        ST = ST & k & vbNewLine
        If k >= 0 Then

            For i = 0 To k
                S = Material_ToString(P3.Steel(i), DIVS, MyVer)
                ST = ST & S
            Next

        End If
        ' Files older than 8.101 carry no user or timber groups, and the reader rebuilds those
        ' groups from defaults.
        If MyVer >= 8.101 Then
            Try
                k = P3.UserMat.GetUpperBound(0)
            Catch ex As Exception
                k = -1
            End Try
            ST = ST & k & vbNewLine
            If k >= 0 Then
                For i = 0 To k
                    S = Material_ToString(P3.UserMat(i), DIVS, MyVer)
                    ST = ST & S
                Next
            End If

            Try
                k = P3.Timber.GetUpperBound(0)
            Catch ex As Exception
                k = -1
            End Try
            ST = ST & k & vbNewLine
            If k >= 0 Then
                For i = 0 To k
                    S = Material_ToString(P3.Timber(i), DIVS, MyVer)
                    ST = ST & S
                Next
            End If
        End If
        Materials_ToString = ST
    End Function

    ''' <summary>
    ''' Mirrors Materials_ToString and advances the shared cursor n past the whole block. The first
    ''' line, the block header, is read only to skip it. Each group count is an upper bound, and
    ''' ReDim Preserve sizes the project array to match before each record is parsed into place.
    ''' </summary>
    Public Sub String_ToMaterials(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyU As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim k As Integer = e.IndexOf(vbNewLine, n)
        Dim v As String = e.Substring(n, k - n)
        Dim Num As Integer

        n = n + v.Length + 2
        k = e.IndexOf(vbNewLine, n)
        v = e.Substring(n, k - n)
        Num = CInt(v)
        n = n + v.Length + 2
        Dim i As Integer
        ' A count of -1 leaves the project array as it was, so a group missing from the file keeps
        ' the project's current materials.
        If Num >= 0 Then
            ReDim Preserve P3.Concrete(Num)
            For i = 0 To Num
                String_ToMaterial(P3.Concrete(i), e, n, DIVS, MyVER)
            Next
        End If
        k = e.IndexOf(vbNewLine, n)
        v = e.Substring(n, k - n)
        Num = CInt(v)
        n = n + v.Length + 2
        If Num >= 0 Then
            ReDim Preserve P3.RebarSteel(Num)
            For i = 0 To Num
                String_ToMaterial(P3.RebarSteel(i), e, n, DIVS, MyVER)
            Next
        End If
        k = e.IndexOf(vbNewLine, n)
        v = e.Substring(n, k - n)
        Num = CInt(v)
        n = n + v.Length + 2
        If Num >= 0 Then
            ReDim Preserve P3.Steel(Num)
            For i = 0 To Num
                String_ToMaterial(P3.Steel(i), e, n, DIVS, MyVER)
                ' A stored Fut(0) of 0 comes from old-format records. It is replaced with the
                ' table estimate from SteelMaterial_FindFU in the project's unit system MyU.
                If P3.Steel(i).Fut(0) = 0.0# Then
                    P3.Steel(i).Fut(0) = SteelMaterial_FindFU(P3.Steel(i), MyU)
                End If
            Next
        End If
        If MyVER >= 8.101 Then

            k = e.IndexOf(vbNewLine, n)
            v = e.Substring(n, k - n)
            Num = CInt(v)
            n = n + v.Length + 2
            If Num >= 0 Then
                ReDim Preserve P3.UserMat(Num)
                For i = 0 To Num
                    String_ToMaterial(P3.UserMat(i), e, n, DIVS, MyVER)
                Next
            End If
            k = e.IndexOf(vbNewLine, n)
            v = e.Substring(n, k - n)
            Num = CInt(v)
            n = n + v.Length + 2
            If Num >= 0 Then
                ReDim Preserve P3.Timber(Num)
                For i = 0 To Num
                    String_ToMaterial(P3.Timber(i), e, n, DIVS, MyVER)
                Next
            End If
        Else
            ' Older files get default user and timber materials in the unit system of the first
            ' design section.
            Call DefaultUserMaterials(P3.UserMat, P3.DesignSections(0).ProjectInfo.UnitSystem)
            Call DefaultTimberMaterials(P3.Timber, P3.DesignSections(0).ProjectInfo.UnitSystem)
        End If
        ' Poisson's ratios are replaced by fixed values when MyVersion is below 10.013. This test
        ' reads MyVersion, not the MyVER argument.
        If MyVersion < 10.013 Then
            Call ResetPoissonRatios(P3.Steel, P3.Concrete, P3.UserMat)
        End If
    End Sub

    ''' <summary>
    ''' Scales a material in place: stresses by U.fc, thickness entries by U.Dx, modulus by U.E and
    ''' density by U.S / U.L. It optionally rounds each value to the digit count that U gives for
    ''' that quantity. Name, Type, Index, v, kTemp and FcTP are never changed.
    ''' </summary>
    Public Sub Material_ModifyUnits(ByRef S As StructuralMaterial, ByRef U As UnitConversion, ByRef DoRound As Boolean)

        S.Fc = S.Fc * U.fc
        S.Fb = S.Fb * U.fc
        ' Only a Nothing Ft triggers allocation. Fut, Fta and TH must then be at least as long as
        ' Ft, or the loop below throws.
        If S.Ft Is Nothing Then
            ReDim S.Ft(0)
            ReDim S.Fut(0)
            ReDim S.Fta(0)
            ReDim S.TH(0)
        End If
        Dim Nn As Integer = S.Ft.GetUpperBound(0)
        Dim i As Integer
        For i = 0 To Nn
            S.Fut(i) = S.Fut(i) * U.fc
            S.Ft(i) = S.Ft(i) * U.fc
            S.Fta(i) = S.Fta(i) * U.fc
            S.TH(i) = S.TH(i) * U.Dx
        Next


        S.Fv = S.Fv * U.fc
        S.E = S.E * U.E
        S.g = S.g * (U.S / U.L)
        ' Rounding happens after all the scaling, so a value is rounded only once per call.
        If DoRound Then
            S.Fc = Math.Round(S.Fc, U.rfc)
            S.Fb = Math.Round(S.Fb, U.rfc)
            For i = 0 To Nn

                S.Fut(i) = Math.Round(S.Fut(i), U.rfc)
                S.Ft(i) = Math.Round(S.Ft(i), U.rfc)
                S.Fta(i) = Math.Round(S.Fta(i), U.rfc)
                S.TH(i) = Math.Round(S.TH(i), U.rDx)
            Next
            S.Fv = Math.Round(S.Fv, U.rfc)
            S.E = Math.Round(S.E, U.rE)
            S.g = Math.Round(S.g, U.rS)
        End If
    End Sub
    ''' <summary>
    ''' Compares two materials by the properties that matter for their Type, each rounded to three
    ''' decimals, so tiny conversion differences still count as equal. Name and index are ignored,
    ''' and Fut(0) is compared only when CheckFU is set.
    ''' </summary>
    Public Function IsSameMaterial(ByRef M1 As StructuralMaterial, ByRef M2 As StructuralMaterial, ByRef CheckFU As Boolean) As Boolean
        IsSameMaterial = False


        If M1.Type <> M2.Type Then Exit Function
        Select Case M1.Type
            Case 0
                If Math.Round(M1.Ft(0), 3) <> Math.Round(M2.Ft(0), 3) Then Exit Function
                If CheckFU Then
                    If Math.Round(M1.Fut(0), 3) <> Math.Round(M2.Fut(0), 3) Then Exit Function
                End If
                If Math.Round(M1.E, 3) <> Math.Round(M2.E, 3) Then Exit Function
                If Math.Round(M1.g, 3) <> Math.Round(M2.g, 3) Then Exit Function
                IsSameMaterial = True
            Case 1
                If Math.Round(M1.Fc, 3) <> Math.Round(M2.Fc, 3) Then Exit Function
                If Math.Round(M1.E, 3) <> Math.Round(M2.E, 3) Then Exit Function
                If Math.Round(M1.g, 3) <> Math.Round(M2.g, 3) Then Exit Function
                If Math.Round(M1.FcTP, 3) <> Math.Round(M2.FcTP, 3) Then Exit Function
                IsSameMaterial = True
            Case 2
                If Math.Round(M1.Ft(0), 3) <> Math.Round(M2.Ft(0), 3) Then Exit Function
                If CheckFU Then
                    If Math.Round(M1.Fut(0), 3) <> Math.Round(M2.Fut(0), 3) Then Exit Function
                End If
                If Math.Round(M1.E, 3) <> Math.Round(M2.E, 3) Then Exit Function
                IsSameMaterial = True
            ' Type 3 has an empty case, so the result stays False. Timber (Type 4) is compared by
            ' modulus alone. Any other Type also returns False.
            Case 3
            Case 4
                If Math.Round(M1.E, 3) <> Math.Round(M2.E, 3) Then Exit Function
                IsSameMaterial = True
        End Select
    End Function
    ''' <summary>
    ''' Blanks every field. Unlike ResetStructuralMaterial, it sets the name to "NO NAME", E and v
    ''' to 0, and Fta(0) to -1.
    ''' </summary>
    Public Sub ResetMat(ByRef MyST As StructuralMaterial)
        MyST.Name = "NO NAME"
        ReDim MyST.Ft(0)
        ReDim MyST.Fut(0)
        ReDim MyST.TH(0)
        ReDim MyST.Fta(0)
        MyST.Type = 0
        MyST.Index = 0
        MyST.Fc = 0.0#
        MyST.Fb = 0.0#
        MyST.Ft(0) = 0.0#
        MyST.Fut(0) = 0.0#
        MyST.Fv = 0.0#
        MyST.g = 0.0#
        MyST.E = 0.0#
        MyST.EG = 0.0#
        MyST.v = 0.0#
        MyST.kTemp = 0.0#
        MyST.FcTP = 0.0#
        MyST.TH(0) = 0.0#
        MyST.Fta(0) = -1.0
    End Sub
    ''' <summary>
    ''' L is late-bound and only needs an Items collection with Clear and Add. Names are added in
    ''' array order, so list position i matches material index i. A Nothing array leaves the list
    ''' empty.
    ''' </summary>
    Public Sub UpdateMaterialList(ByRef L As Object, ByRef M() As StructuralMaterial)
        Dim i, n As Integer
        Try
            L.Items.Clear()
        Catch ex As Exception

        End Try

        Try
            n = M.GetUpperBound(0)
            For i = 0 To n
                L.Items.Add(M(i).Name)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MatType 0 to 3 selects M1 to M4. Any other value leaves the list unchanged.
    ''' </summary>
    Public Sub UpdateMaterialListFrom4Types(ByRef sender As Object, ByVal MatType As Integer, _
                                                   ByRef M1() As StructuralMaterial, ByRef M2() As StructuralMaterial, _
                                                    ByRef M3() As StructuralMaterial, ByRef M4() As StructuralMaterial)
        Try
            Select Case MatType
                Case 0
                    Call UpdateMaterialList(sender, M1)

                Case 1
                    Call UpdateMaterialList(sender, M2)
                Case 2
                    Call UpdateMaterialList(sender, M3)
                Case 3
                    Call UpdateMaterialList(sender, M4)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes entry n by copying each later entry one slot down, then shrinks the array by one.
    ''' Removing the only entry sets the array to Nothing, so callers must handle Nothing
    ''' afterwards.
    ''' </summary>
    Public Sub Delete_Material(ByRef M() As StructuralMaterial, ByRef n As Integer)
        Try


            Dim i, j As Integer
            j = M.GetUpperBound(0)
            If n < j And n >= 0 Then
                For i = n To j - 1
                    ' For example, with three entries and n = 0, entry 1 moves to 0 and entry 2 to
                    ' 1, and the array is then cut to two entries.
                    Copy_Material(M(i + 1), M(i))
                Next
            ElseIf n = j Then

            End If
            If j - 1 >= 0 Then
                ReDim Preserve M(j - 1)
            Else
                M = Nothing

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies every field of M1 into M2. ReDim Preserve always allocates new arrays, so M2 gets its
    ''' own four arrays holding copies of M1's values instead of sharing M1's arrays.
    ''' Delete_Material relies on this when shifting entries.
    ''' </summary>
    Public Sub Copy_Material(ByVal M1 As StructuralMaterial, ByRef M2 As StructuralMaterial)
        Dim j As Integer
        Try
            j = M1.Ft.GetUpperBound(0)
            ReDim Preserve M2.Ft(j)
            ReDim Preserve M2.Fut(j)
            ReDim Preserve M2.TH(j)
            ReDim Preserve M2.Fta(j)
        Catch ex As Exception
            ' M1 is a ByVal copy, so resizing it here does not touch the caller's source. When Ft
            ' is Nothing, j stays 0 and one zeroed entry is copied.
            ReDim Preserve M1.Ft(0)
            ReDim Preserve M1.Fut(0)
            ReDim Preserve M1.TH(0)
            ReDim Preserve M1.Fta(0)
            ReDim Preserve M2.Ft(0)
            ReDim Preserve M2.TH(0)
            ReDim Preserve M2.Fut(0)
            ReDim Preserve M2.Fta(0)
        End Try

        M2.Name = M1.Name
        M2.Type = M1.Type
        M2.Index = M1.Index
        M2.Fc = M1.Fc
        M2.FcTP = M1.FcTP
        M2.Fb = M1.Fb
        M2.Fv = M1.Fv
        M2.E = M1.E
        M2.EG = M1.EG
        M2.v = M1.v
        M2.g = M1.g
        M2.kTemp = M1.kTemp
        M2.fckcube = M1.fckcube
        M2.ec2 = M1.ec2
        M2.ec3 = M1.ec3
        M2.eru = M1.eru
        M2.ey = M1.ey
        M2.nEXP = M1.nEXP
        Dim i As Integer
        For i = 0 To j
            M2.Ft(i) = M1.Ft(i)
            M2.Fut(i) = M1.Fut(i)
            M2.TH(i) = M1.TH(i)
            M2.Fta(i) = M1.Fta(i)
        Next
    End Sub

    ''' <summary>
    ''' Looks up a steel by name in a semicolon-separated library file and fills M from the first
    ''' matching row. It returns True only if that row was parsed through to its end. Data rows
    ''' start at the fourth line. Each row holds name, E, EG, v, kTemp, density, then repeated
    ''' groups of TH, Fut, Ft and Fta, one group per thickness entry.
    ''' </summary>
    Public Function Material_fromSteelWDatabase(ByRef Name As String, ByRef DataBaseFile As String, _
                                                ByRef M As StructuralMaterial, ByRef MyU As Integer) As Boolean
        Material_fromSteelWDatabase = False
        Dim DATA As String
        Dim Ds() As String

        Dim Found As Boolean
        Dim i, n, SC, FC As Integer
        Dim s, S1 As String
        Dim found1 As Boolean = False
        Try
            ' File number 15 is shared with Material_ReadNamesfromSteelWDatabase, so any earlier
            ' handle is closed first. An open failure jumps to the end and returns False with M
            ' unchanged.
            FileClose(15)

        Catch ex As Exception

        End Try
        Try
            FileOpen(15, DataBaseFile, OpenMode.Input)
        Catch ex As Exception
            GoTo 2
        End Try

        n = -1
        Do While Not EOF(15)
            S1 = LineInput(15)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1
            DATA = DATA & S1 & vbNewLine
        Loop
        i = 0

        i = Ds.GetUpperBound(0) - 3


        For n = 3 To Ds.GetUpperBound(0)
            ' Every row is forced to end in ";" followed by a newline, so each field, including
            ' the last, is closed by a semicolon. This also marks where the row ends for the exit
            ' test below.
            s = Ds(n).Substring(Ds(n).Length - 1, 1)
            If s = ";" Then
                Ds(n) = Ds(n) & vbNewLine
            Else
                Ds(n) = Ds(n) & ";" & vbNewLine
            End If
            i = Ds(n).IndexOf(";")

            s = Ds(n).Substring(0, i)

            ' Names are compared without regard to case. M.Name takes the spelling used in the
            ' file.
            If s.ToUpper = Name.ToUpper Then
                M.Name = s
                i = i + 1

                SC = -1

                FC = Ds(n).IndexOf(";", i)
                s = Ds(n).Substring(i, FC - i)
                M.E = CDbl(s)
                i = FC + 1
                FC = Ds(n).IndexOf(";", i)
                s = Ds(n).Substring(i, FC - i)
                M.EG = CDbl(s)
                i = FC + 1
                FC = Ds(n).IndexOf(";", i)
                s = Ds(n).Substring(i, FC - i)
                M.v = CDbl(s)
                i = FC + 1
                FC = Ds(n).IndexOf(";", i)
                s = Ds(n).Substring(i, FC - i)
                M.kTemp = CDbl(s)
                i = FC + 1
                FC = Ds(n).IndexOf(";", i)
                s = Ds(n).Substring(i, FC - i)
                M.g = CDbl(s)
                ' The density read from the file is multiplied by 9.806 and rounded to one
                ' decimal.
                M.g = M.g * 9.806
                M.g = Math.Round(M.g, 1)   '% macth offset unit order
                i = FC + 1
                ' Each pass adds one thickness entry to all four parallel arrays. For a row
                ' "X;1;2;3;4;5;6;7;8;9;" this gives E = 1, EG = 2, v = 3, kTemp = 4, g = 49.0, and
                ' a single entry with TH = 0.6, Fut = 7, Ft = 8 and Fta = 9.
                Do
                    SC = SC + 1
                    ReDim Preserve M.TH(SC)
                    ReDim Preserve M.Fut(SC)
                    ReDim Preserve M.Ft(SC)
                    ReDim Preserve M.Fta(SC)
                    FC = Ds(n).IndexOf(";", i)
                    s = Ds(n).Substring(i, FC - i)
                    M.TH(SC) = CDbl(s)
                    ' File thicknesses are scaled by 0.1 on entry.
                    M.TH(SC) = M.TH(SC) * 0.1 '% macth olffset unit order
                    i = FC + 1

                    FC = Ds(n).IndexOf(";", i)
                    s = Ds(n).Substring(i, FC - i)
                    M.Fut(SC) = CDbl(s)
                    i = FC + 1

                    FC = Ds(n).IndexOf(";", i)
                    s = Ds(n).Substring(i, FC - i)
                    M.Ft(SC) = CDbl(s)
                    i = FC + 1

                    FC = Ds(n).IndexOf(";", i)
                    s = Ds(n).Substring(i, FC - i)
                    M.Fta(SC) = CDbl(s)
                    i = FC + 1


                    ' When the next read position has reached the appended newline, every group
                    ' has been read. Exit For then ends the row scan at the first match.
                    FC = Ds(n).IndexOf(vbNewLine)
                    If FC <= i Then
                        Material_fromSteelWDatabase = True
                        Exit For
                    End If

                Loop

            End If

        Next
2:
        If Material_fromSteelWDatabase Then
            ' The library values are treated as unit system 2 and are converted only when the
            ' project uses another system.
            If MyU <> 2 Then
                Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyU - 1))
                Material_ModifyUnits(M, UC, True)

            End If

        End If
        Try
            FileClose(15)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Fills Names with the first semicolon-separated field of every row from the fourth line on,
    ''' so Names(j) comes from file line j + 3. It uses the same file number 15 as the material
    ''' reader.
    ''' </summary>
    Public Function Material_ReadNamesfromSteelWDatabase(ByRef Names() As String, ByRef DataBaseFile As String) As Boolean
        Material_ReadNamesfromSteelWDatabase = False
        Dim DATA As String
        Dim Ds() As String

        Dim Found As Boolean
        Dim i, n, SC, FC As Integer
        Dim s, S1 As String
        Dim found1 As Boolean = False
        Try
            FileClose(15)

        Catch ex As Exception

        End Try
        Try
            FileOpen(15, DataBaseFile, OpenMode.Input)
        Catch ex As Exception
            GoTo 2
        End Try

        n = -1
        Do While Not EOF(15)
            S1 = LineInput(15)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1
            DATA = DATA & S1 & vbNewLine
        Loop
        i = 0

        i = Ds.GetUpperBound(0) - 3
        ReDim Names(i)
        Dim j As Integer
        For n = 3 To Ds.GetUpperBound(0)
            Ds(n) = Ds(n) & vbNewLine
            i = Ds(n).IndexOf(";")
            s = Ds(n).Substring(0, i)
            j = n - 3
            Names(j) = s
        Next
2:
        Try
            FileClose(15)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Builds five timber grades (Type 4) from base strengths. The loop below multiplies each
    ''' strength group by its own fixed factor before the usual unit conversion. E and density are
    ''' not scaled.
    ''' </summary>
    Public Sub DefaultTimberMaterials(ByRef MyST() As StructuralMaterial, ByRef MyU As Integer)
        ReDim MyST(4)
        Dim i As Integer
        For i = 0 To MyST.GetUpperBound(0)
            ReDim MyST(i).Ft(0)
            ReDim MyST(i).Fut(0)
            ReDim MyST(i).TH(0)
            ReDim MyST(i).Fta(0)
        Next
        MyST(0).Name = "Construction Timber"
        MyST(0).Type = 4 ' 4 implies TIMBER
        MyST(0).Index = 0
        MyST(0).Fc = 1.2
        MyST(0).Fb = 1.6
        MyST(0).Ft(0) = 1.4
        MyST(0).Fta(0) = 1.4
        MyST(0).Fv = 0.8
        MyST(0).Fut(0) = 1.6
        MyST(0).TH(0) = 0.0
        MyST(0).g = 0.05
        MyST(0).E = 1200.0#
        MyST(0).v = 0.15
        MyST(0).kTemp = 0.1

        MyST(1).Name = "Regular grade"
        MyST(1).Type = 4
        MyST(1).Index = 1
        MyST(1).Fc = 0.8
        MyST(1).Fb = 1.0
        MyST(1).Ft(0) = 1.0
        MyST(1).Fta(0) = 1.0
        MyST(1).Fv = 0.6
        MyST(1).g = 0.05
        MyST(1).E = 800.0#
        MyST(1).v = 0.15
        MyST(1).kTemp = 0.1
        MyST(1).Fut(0) = 1.0
        MyST(1).TH(0) = 0.0

        i = 2
        MyST(i).Name = "Pacific Coast Douglas-Fir"
        MyST(i).Type = 4
        MyST(i).Index = 1
        MyST(i).Fc = 1.25
        MyST(i).Fb = 2.45
        MyST(i).Ft(0) = 2.0#
        MyST(i).Fta(0) = 2.0#
        MyST(i).Fv = 0.115
        MyST(i).g = 0.05
        MyST(i).E = 1250.0#
        MyST(i).v = 0.15
        MyST(i).kTemp = 0.1
        MyST(i).Fut(0) = 2.0#
        MyST(i).TH(0) = 0.0

        i = 3
        MyST(i).Name = "Red Pine"
        MyST(i).Type = 4
        MyST(i).Index = 1
        MyST(i).Fc = 1.1
        MyST(i).Fb = 2.45
        MyST(i).Ft(0) = 2.0#
        MyST(i).Fta(0) = 2.0#
        MyST(i).Fv = 0.085
        MyST(i).g = 0.05
        MyST(i).E = 1280.0#
        MyST(i).v = 0.15
        MyST(i).kTemp = 0.1
        MyST(i).Fut(0) = 2.0#
        MyST(i).TH(0) = 0.0

        i = 4
        MyST(i).Name = "Southern Pine"
        MyST(i).Type = 4
        MyST(i).Index = 1
        MyST(i).Fc = 1.2
        MyST(i).Fb = 2.4
        MyST(i).Ft(0) = 2.0#
        MyST(i).Fta(0) = 2.0#
        MyST(i).Fv = 0.11
        MyST(i).g = 0.05
        MyST(i).E = 1500.0#
        MyST(i).v = 0.15
        MyST(i).kTemp = 0.1
        MyST(i).Fut(0) = 2.0#
        MyST(i).TH(0) = 0.0

        ' Compression uses 2.77, bending, tension and ultimate use 2.94, and shear uses 3.33, each
        ' result rounded to two decimals. For example, Pacific Coast Douglas-Fir gets Fb = 2.45 *
        ' 2.94 = 7.203, which becomes 7.2, and Fv = 0.115 * 3.33, which becomes 0.38.
        For i = 0 To 4
            MyST(i).Fc = Math.Round(MyST(i).Fc * (2770.0 / 1000.0), 2)
            MyST(i).Fb = Math.Round(MyST(i).Fb * (2940.0 / 1000.0), 2)
            MyST(i).Ft(0) = Math.Round(MyST(i).Ft(0) * (2940.0 / 1000.0), 2)
            MyST(i).Fta(0) = Math.Round(MyST(i).Fta(0) * (2940.0 / 1000.0), 2)
            MyST(i).Fut(0) = Math.Round(MyST(i).Fut(0) * (2940.0 / 1000.0), 2)
            MyST(i).Fv = Math.Round(MyST(i).Fv * (3330.0 / 1000.0), 2)
        Next

        Try
            If MyU >= 2 Then

                Dim UU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))

                For i = 0 To MyST.GetUpperBound(0)
                    Material_ModifyUnits(MyST(i), UU, True)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills a combo box with concrete names from the tab-separated library, skipping its first
    ''' line. Column 1 is the name and column 2 an integer standard. Standard = 0 lists every row;
    ''' any other value lists only rows with that standard.
    ''' </summary>
    Public Function ConcreteMaterials_ReadDataBaseList(ByRef L As ComboBox, ByRef Standard As Integer) As Boolean
        ConcreteMaterials_ReadDataBaseList = False
        Dim DATA As String
        Dim Ds() As String
        Dim Dataf As String = ParentDirectory & "cavr\ConcreteMaterialData.txt"

        Dim Found As Boolean
        Dim i, n, SC, FC, FC1 As Integer
        Dim s, S1 As String
        Dim found1 As Boolean = False
        Try
            FileClose(119)

        Catch ex As Exception

        End Try

        Found = False
        Try
            FileOpen(119, Dataf, OpenMode.Input)
        Catch ex As Exception
            GoTo 2
        End Try


        n = -1
        Do While Not EOF(119)
            S1 = LineInput(119)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1
            DATA = DATA & S1 & vbNewLine
        Loop

        i = 0
        SC = -1
        Try
            L.Items.Clear()
        Catch ex As Exception

        End Try

        Dim Eliminate As Boolean
        Try
            Dim d As String
            Dim TTT As Integer
            ' The inner Try skips any row whose first two columns cannot be split or whose
            ' standard is not an integer. The remaining rows are still read.
            For n = 1 To Ds.GetUpperBound(0)
                Try
                    FC = Ds(n).IndexOf(vbTab)
                    FC1 = FC + 1
                    s = Ds(n).Substring(0, FC)
                    FC = Ds(n).IndexOf(vbTab, FC1)
                    d = Ds(n).Substring(FC1, FC - FC1)
                    TTT = CInt(d)

                    If Standard = 0 Then
                        L.Items.Add(s)
                    Else
                        If Standard = TTT Then
                            L.Items.Add(s)
                        End If
                    End If

                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try
2:
        Try
            FileClose(119)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same filter as the combo-box overload, but the names are collected into a string array. The
    ''' array starts as Nothing and grows one slot per accepted row, so it stays Nothing when
    ''' nothing matches.
    ''' </summary>
    Public Function ConcreteMaterials_ReadDataBaseList(ByRef L() As String, ByRef Standard As Integer) As Boolean
        ConcreteMaterials_ReadDataBaseList = False
        Dim DATA As String
        Dim Ds() As String
        Dim Dataf As String = ParentDirectory & "cavr\ConcreteMaterialData.txt"

        Dim Found As Boolean
        Dim i, n, SC, FC, FC1 As Integer
        Dim s, S1 As String
        Dim found1 As Boolean = False
        Try
            FileClose(119)

        Catch ex As Exception

        End Try

        Found = False
        Try
            FileOpen(119, Dataf, OpenMode.Input)
        Catch ex As Exception
            GoTo 2
        End Try


        n = -1
        Do While Not EOF(119)
            S1 = LineInput(119)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1
            DATA = DATA & S1 & vbNewLine
        Loop

        i = 0
        SC = -1
        Try
            L = Nothing
        Catch ex As Exception

        End Try

        Dim Eliminate As Boolean
        Dim SCI As Integer = -1
        Try
            Dim d As String
            Dim TTT As Integer
            For n = 1 To Ds.GetUpperBound(0)
                Try
                    FC = Ds(n).IndexOf(vbTab)
                    FC1 = FC + 1
                    s = Ds(n).Substring(0, FC)
                    FC = Ds(n).IndexOf(vbTab, FC1)
                    d = Ds(n).Substring(FC1, FC - FC1)
                    TTT = CInt(d)

                    If Standard = 0 Then
                        SCI = SCI + 1
                        ReDim Preserve L(SCI)
                        L(SCI) = s
                    Else
                        If Standard = TTT Then
                            SCI = SCI + 1
                            ReDim Preserve L(SCI)
                            L(SCI) = s
                        End If
                    End If

                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try
2:
        Try
            FileClose(119)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Finds a concrete row by name, matched without regard to case and restricted to the given
    ''' standard unless Standard is 0. It fills M's name, Fc, FcTP, density and modulus, converting
    ''' from the row's own unit system to the project's. It returns True only when a row was found
    ''' and parsed.
    ''' </summary>
    Public Function ConcreteMaterials_GetFromDataBase(ByRef DES As String, ByRef Standard As Integer, ByRef MyI As ProjectInformation, ByRef M As StructuralMaterial) As Boolean
        ConcreteMaterials_GetFromDataBase = False
        Dim DATA As String
        Dim Ds() As String
        Dim Dataf As String = ParentDirectory & "cavr\ConcreteMaterialData.txt"

        Dim Found As Boolean
        Dim i, n, SC, FC, FC1 As Integer
        Dim s, S1, FDD As String
        Dim found1 As Boolean = False
        Try
            FileClose(119)

        Catch ex As Exception

        End Try

        Found = False
        Try
            FileOpen(119, Dataf, OpenMode.Input)
        Catch ex As Exception
            GoTo 3
        End Try


        n = -1
        Do While Not EOF(119)
            S1 = LineInput(119)

            n = n + 1
            ' Each stored line keeps its newline, so the last column can be cut out relative to
            ' the line's end below.
            ReDim Preserve Ds(n) : Ds(n) = S1 & vbNewLine
            DATA = DATA & S1 & vbNewLine
        Loop

        i = 0
        SC = -1
        Dim Eliminate As Boolean
        Dim m1NAME As String
        Dim MM, nU, nS As Integer
        Dim fcK, Eps, G, tp As Double
        Try
            Dim M1 As UnitConversion

            For n = 1 To Ds.GetUpperBound(0)
                Try
                    FC = Ds(n).IndexOf(vbTab)
                    FC1 = FC + 1
                    s = Ds(n).Substring(0, FC)
                    FC = Ds(n).IndexOf(vbTab, FC1)

                    FDD = Ds(n).Substring(FC1, FC - FC1)
                    MM = CInt(FDD)
                    If Standard = 0 Then
                        If s.ToUpper = DES.ToUpper Then
                            GoTo 2
                        End If
                    Else
                        If Standard = MM Then
                            If s.ToUpper = DES.ToUpper Then
                                GoTo 2
                            End If
                        End If
                    End If

                Catch ex As Exception
                End Try

            Next
            ' Reaching here means no row matched, so the function skips to closing the file and
            ' returns False.
            GoTo 3
2:
            ' Row layout: name, standard, unit system, fck, E, density, and further columns. The
            ' last column, after the final tab, is FcTP.
            FC = Ds(n).IndexOf(vbTab, 0)
            FC1 = FC + 1
            m1NAME = Ds(n).Substring(0, FC)
            FC = Ds(n).IndexOf(vbTab, FC1)
            FDD = Ds(n).Substring(FC1, FC - FC1)
            MM = CInt(FDD)
            FC1 = FC1 + (FDD.Length + 1)
            FC = Ds(n).IndexOf(vbTab, FC1)
            FDD = Ds(n).Substring(FC1, FC - FC1)
            nS = CInt(FDD)
            FC1 = FC1 + (FDD.Length + 1)

            FC = Ds(n).IndexOf(vbTab, FC1)
            FDD = Ds(n).Substring(FC1, FC - FC1)
            fcK = CDbl(FDD)
            FC1 = FC1 + (FDD.Length + 1)
            FC = Ds(n).IndexOf(vbTab, FC1)
            FDD = Ds(n).Substring(FC1, FC - FC1)
            Eps = CDbl(FDD)
            FC1 = FC1 + (FDD.Length + 1)
            FC = Ds(n).IndexOf(vbTab, FC1)
            G = CDbl(Ds(n).Substring(FC1, FC - FC1))
            FC1 = FC1 + (FDD.Length + 1)

            FC = Ds(n).Length - 1
            FC1 = Ds(n).LastIndexOf(vbTab)
            FDD = Ds(n).Substring(FC1, FC - FC1)
            tp = CDbl(FDD)
            ' The conversion runs from the row's unit system nS to the project's, both used as
            ' 1-based indexes into UnitConvert.
            M1 = DetermineUnitConvertor(UnitConvert(nS - 1), UnitConvert(MyI.UnitSystem - 1))
            M.Name = m1NAME
            M.Fc = fcK
            M.FcTP = tp
            M.g = G
            M.E = Eps
            ' Poisson's ratio is fixed at 0.2 regardless of the library row. Fields not assigned
            ' here keep whatever M already held.
            M.v = 0.2
            ModifyUnits_STRMaterial(M, M1, True)
            ConcreteMaterials_GetFromDataBase = True
        Catch ex As Exception
        End Try
3:
        Try
            FileClose(119)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Lists reinforcement names from the reinforcement library with the same header skip and
    ''' standard filter as the concrete list.
    ''' </summary>
    Public Function ReinforcementMaterials_ReadDataBaseList(ByRef L As ComboBox, ByRef Standard As Integer) As Boolean
        ReinforcementMaterials_ReadDataBaseList = False
        Dim DATA As String
        Dim Ds() As String
        Dim StandardDesign As Integer = 0
        Dim Dataf As String = ParentDirectory & "cavr\ReinforcementMaterialData.txt"

        Dim Found As Boolean
        Dim i, n, SC, FC, FC1 As Integer
        Dim s, S1 As String
        Dim fdd As String
        Dim found1 As Boolean = False
        Try
            FileClose(119)

        Catch ex As Exception

        End Try

        Found = False
        Try
            FileOpen(119, Dataf, OpenMode.Input)
        Catch ex As Exception
            GoTo 2
        End Try


        n = -1
        Do While Not EOF(119)
            S1 = LineInput(119)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1
            DATA = DATA & S1 & vbNewLine
        Loop

        i = 0
        SC = -1
        Try
            L.Items.Clear()
        Catch ex As Exception

        End Try

        Dim Eliminate As Boolean
        Dim MyS As Integer
        Try
            For n = 1 To Ds.GetUpperBound(0)
                Try
                    FC = Ds(n).IndexOf(vbTab)
                    FC1 = FC + 1
                    s = Ds(n).Substring(0, FC)
                    FC = Ds(n).IndexOf(vbTab, FC1)
                    fdd = Ds(n).Substring(FC1, FC - FC1)
                    MyS = CInt(fdd)

                    If Standard = 0 Then
                        L.Items.Add(s)
                    Else
                        If Standard = MyS Then
                            L.Items.Add(s)
                        End If
                    End If

                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try
2:
        Try
            FileClose(119)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Finds a reinforcement row the same way as the concrete lookup. Its strength goes into both
    ''' Ft(0) and Fb. Ft is reallocated to one entry, while Fut, TH and Fta keep whatever M already
    ''' held.
    ''' </summary>
    Public Function ReinforcementMaterials_GetFromDataBase(ByRef DES As String, ByRef Standard As Integer, ByRef MyI As ProjectInformation, ByRef M As StructuralMaterial) As Boolean
        ReinforcementMaterials_GetFromDataBase = False
        Dim DATA As String
        Dim Ds() As String
        Dim StandardDesign As Integer = 0
        Dim Dataf As String = ParentDirectory & "cavr\ReinforcementMaterialData.txt"

        Dim Found As Boolean
        Dim i, n, SC, FC, FC1 As Integer
        Dim s, S1, fdd As String
        Dim found1 As Boolean = False
        Try
            FileClose(119)
        Catch ex As Exception
        End Try
        Found = False
        Try
            FileOpen(119, Dataf, OpenMode.Input)
        Catch ex As Exception
            GoTo 3
        End Try
        n = -1
        Do While Not EOF(119)
            S1 = LineInput(119)
            n = n + 1
            ReDim Preserve Ds(n)
            Ds(n) = S1 & vbNewLine
            DATA = DATA & S1 & vbNewLine
        Loop

        i = 0
        SC = -1
        Dim Eliminate As Boolean
        Dim MyS As Integer
        Dim m1NAME As String
        Dim FC1I, MM, nU, nS As Integer
        Dim fckK, Eps, G As Double
        Try
            Dim MP As UnitConversion
            For n = 1 To Ds.GetUpperBound(0)
                Try
                    FC = Ds(n).IndexOf(vbTab)
                    FC1 = FC + 1
                    s = Ds(n).Substring(0, FC)
                    FC = Ds(n).IndexOf(vbTab, FC1)
                    fdd = Ds(n).Substring(FC1, FC - FC1)
                    MyS = CInt(fdd)

                    If Standard = 0 Then
                        If s.ToUpper = DES.ToUpper Then
                            GoTo 2
                        End If
                    Else
                        If Standard = MyS Then
                            If s.ToUpper = DES.ToUpper Then
                                GoTo 2
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            GoTo 3
2:
            ' Row layout: name, standard, unit system, strength, E, and the density in the last
            ' column.
            FC = Ds(n).IndexOf(vbTab, 0)
            FC1 = FC + 1
            m1NAME = Ds(n).Substring(0, FC)
            FC = Ds(n).IndexOf(vbTab, FC1)
            fdd = Ds(n).Substring(FC1, FC - FC1)
            MM = CInt(fdd)
            FC1 = FC1 + (fdd.Length + 1)
            FC = Ds(n).IndexOf(vbTab, FC1)
            fdd = Ds(n).Substring(FC1, FC - FC1)
            nS = CInt(fdd)
            FC1 = FC1 + (fdd.Length + 1)

            FC = Ds(n).IndexOf(vbTab, FC1)
            fdd = Ds(n).Substring(FC1, FC - FC1)
            fckK = CDbl(fdd)
            FC1 = FC1 + (fdd.Length + 1)
            FC = Ds(n).IndexOf(vbTab, FC1)
            fdd = Ds(n).Substring(FC1, FC - FC1)
            Eps = CDbl(fdd)
            FC1 = FC1 + (fdd.Length + 1)

            FC = Ds(n).Length - 1
            FC1 = Ds(n).LastIndexOf(vbTab)
            fdd = Ds(n).Substring(FC1, FC - FC1)
            G = CDbl(fdd)
            MP = DetermineUnitConvertor(UnitConvert(nS - 1), UnitConvert(MyI.UnitSystem - 1))
            M.Name = m1NAME
            ReDim M.Ft(0)
            M.Ft(0) = fckK
            M.Fb = fckK
            M.g = G
            M.E = Eps
            ' The ultimate strain is reset to the same value that String_ToMaterial assigns to
            ' every loaded material.
            M.eru = 0.0675
            ModifyUnits_STRMaterial(M, MP, True)
            ReinforcementMaterials_GetFromDataBase = True
        Catch ex As Exception
        End Try
3:
        Try
            FileClose(119)
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Derives the strain parameters of every concrete entry from its own Fc. A Nothing array
    ''' throws to the caller.
    ''' </summary>
    Public Sub PassAllConcreteMaterialParameters(ByRef C() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef cc As ConcreteCode)
        Dim i As Integer
        For i = 0 To C.GetUpperBound(0)
            PassAllConcretePropertiesToMaterial(C(i), C(i).Fc, MyI, cc)
        Next

    End Sub
    ''' <summary>
    ''' Wraps the general overload, passing the material's strain fields and Fc. The strain is made
    ''' positive first, so compressive strains of either sign give the same stress.
    ''' </summary>
    Public Function Concrete_SigmaC(ByRef ec As Double, ByVal EQ_TYPE As Integer, ByRef C As StructuralMaterial, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef eCmax As Double) As Double


        Return Concrete_SigmaC(Math.Abs(ec), EQ_TYPE, C.ec3, C.ec2, C.eru, C.Fc, C.nEXP, Beta1, alpha1, eCmax)

    End Function

    ''' <summary>
    ''' Returns a compressive stress for strain ec under the model chosen by EQ_TYPE. Any EQ_TYPE
    ''' other than 0 and 2, including 1, returns 0. ecu is not used by the shown cases.
    ''' </summary>
    Public Function Concrete_SigmaC(ByRef ec As Double, ByVal EQ_TYPE As Integer, ByRef ec3 As Double, ByRef ec2 As Double, ByRef ecu As Double, ByRef Fcd As Double, ByRef nEXP As Double, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ecMax As Double) As Double


        Dim y As Double
        Select Case EQ_TYPE
            Case 0  '% Eurocode how to get an interpolated function from table 

                ' Model 0 is a rising curve up to ec2, then a plateau. For example, Fcd = 20, ec2
                ' = 0.002, nEXP = 2 and ec = 0.001 give 20 * (1 - 0.5^2) = 15; any ec at or beyond
                ' 0.002 gives 20.
                If ec <= ec2 Then
                    y = Fcd * (1 - (1 - ec / ec2) ^ nEXP)
                Else
                    y = Fcd
                End If

            Case 1
            Case 2  '% Three fold model
                ' Model 2 is a block: no stress below (1 - Beta1) * |ecMax|, and a uniform stress
                ' above it. For example, Beta1 = 0.8 and ecMax = -0.003 put the cut at 0.0006.
                Dim ll As Double = (1.0# - Beta1) * Math.Abs(ecMax)
                If ec < ll Then
                    y = 0.0#
                Else
                    ' The block is scaled by -ecMax / 0.003, clamped to [0, 1]. An ecMax of
                    ' -0.0015 halves it, and any ecMax of 0 or above gives zero stress.
                    y = alpha1 * Fcd * Math.Max(Math.Min(-ecMax / 0.003#, 1.0#), 0)
                End If
        End Select
        Return y
    End Function

    ''' <summary>
    ''' A fixed 0.002 up to fck 50, then 2 + 0.085 * (fck - 50)^0.53 per mille. For example, fck =
    ''' 70 gives about 2.416 per mille, which is 0.00242.
    ''' </summary>
    Public Function EC_ConcreteYield_ec2(ByRef fck As Double) As Double

        Dim ec2 As Double

        If fck >= 50.0# Then
            ec2 = 2.0# + 0.085 * (fck - 50.0#) ^ 0.53
            ec2 = ec2 / 1000.0#
        Else
            ec2 = 0.002
        End If

        Return ec2

    End Function
    ''' <summary>
    ''' A fixed 0.00175 below fck 50, then 1.75 + 0.55 * (fck - 50) / 40 per mille. For example, fck
    ''' = 70 gives 2.025 per mille.
    ''' </summary>
    Public Function EC_ConcreteYield_ec3(ByRef fck As Double) As Double
        Dim ec3 As Double
        If fck >= 50.0# Then
            ec3 = 1.75 + 0.55 * ((fck - 50.0#) / 40.0#)
            ec3 = ec3 / 1000.0#
        Else
            ec3 = 0.00175
        End If
        Return ec3

    End Function
    ''' <summary>
    ''' A fixed 0.00375 below fck 50, then 2.6 + 35 * ((90 - fck) / 100)^4 per mille. For example,
    ''' fck = 70 gives 2.6 + 35 * 0.0016 = 2.656 per mille.
    ''' </summary>
    Public Function EC_ConcreteRupture_ec3u(ByRef fck As Double) As Double
        Dim ec3u As Double
        If fck >= 50.0# Then
            ec3u = 2.6 + 35.0 * ((90.0 - fck) / 100.0#) ^ 4
            ec3u = ec3u / 1000.0#
        Else
            ec3u = 0.00375
        End If
        Return ec3u
    End Function
    ''' <summary>
    ''' A fixed 2 below fck 50, then 1.4 + 23.4 * ((90 - fck) / 100)^4. For example, fck = 70 gives
    ''' 1.43744, and fck = 50 gives 1.999.
    ''' </summary>
    Public Function EC_ConcreteRupture_exponenet(ByRef fck As Double) As Double


        Dim exponenet As Double
        If fck >= 50.0# Then
            exponenet = 1.4 + 23.4 * ((90.0 - fck) / 100.0#) ^ 4
            exponenet = exponenet
        Else
            exponenet = 2.0
        End If
        Return exponenet

    End Function
    ''' <summary>
    ''' Fills ec2, ec3, nEXP and eru of one concrete from its strength. The strength is first
    ''' rescaled for the unit system, because the formulas above switch at fck 50.
    ''' </summary>
    Public Sub PassAllConcretePropertiesToMaterial(ByRef C As StructuralMaterial, ByRef myFck As Double, ByRef MyI As ProjectInformation, ByRef cc As ConcreteCode)

        Dim fck1 As Double = myFck

        ' In unit system 2 the strength is used as given. In any other system it is multiplied by
        ' UnitConvert(UnitSystem - 1).fc / UnitConvert(1).fc. C.Fc itself is not changed.
        If MyI.UnitSystem <> 2 Then
            fck1 = fck1 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
        End If

        C.ec2 = EC_ConcreteYield_ec2(fck1)
        C.ec3 = EC_ConcreteYield_ec3(fck1)
        C.nEXP = EC_ConcreteRupture_exponenet(fck1)
        C.eru = EC_ConcreteRupture_ec3u(fck1)
        ' For concrete code index 32, Fc and the three strain fields are passed by reference to
        ' RCsolver.NTC2018_Set_EcuEc3 after the general formulas have run. nEXP is not passed.
        If cc.Index = 32 Then
            Call RCsolver.NTC2018_Set_EcuEc3(C.Fc, MyI, C.eru, C.ec3, C.ec2)
        End If


    End Sub
    ''' <summary>
    ''' Writes one material as an element named GENNAME with an id attribute. Each scalar becomes a
    ''' child element. Each array is written as N_of_X, its upper bound or -1 when Nothing, followed
    ''' by elements X0 to XN, which is the layout ReadStructuralMaterialXML searches for.
    ''' </summary>
    Public Sub WriteStructuralMaterialToXML(ByRef MyM As StructuralMaterial, ByRef x As System.Xml.XmlWriter, ByRef id As String, Optional ByRef GENNAME As String = "Structural_Material")


        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("id", id)

        x.WriteElementString("Name", MyM.Name)
        x.WriteElementString("Type", MyM.Type)
        x.WriteElementString("Index", MyM.Index)
        x.WriteElementString("Fc", MyM.Fc)
        x.WriteElementString("FcTP", MyM.FcTP)

        x.WriteElementString("Fb", MyM.Fb)
        Dim i, N As Integer
        If MyM.Fut Is Nothing Then
            N = -1
        Else
            N = MyM.Fut.GetUpperBound(0)
        End If
        x.WriteElementString("N_of_Fut", N)
        If N >= 0 Then
            For i = 0 To N
                x.WriteElementString("Fut" & i, MyM.Fut(i))
            Next
        End If
        If MyM.Ft Is Nothing Then
            N = -1
        Else
            N = MyM.Ft.GetUpperBound(0)
        End If
        x.WriteElementString("N_of_Ft", N)
        If N >= 0 Then
            For i = 0 To N
                x.WriteElementString("Ft" & i, MyM.Ft(i))
            Next
        End If
        If MyM.Fta Is Nothing Then
            N = -1
        Else
            N = MyM.Fta.GetUpperBound(0)
        End If
        x.WriteElementString("N_of_Fta", N)
        If N >= 0 Then
            For i = 0 To N
                x.WriteElementString("Fta" & i, MyM.Fta(i))
            Next
        End If

        If MyM.TH Is Nothing Then
            N = -1
        Else
            N = MyM.TH.GetUpperBound(0)
        End If
        x.WriteElementString("N_of_TH", N)
        If N >= 0 Then
            For i = 0 To N
                x.WriteElementString("TH" & i, MyM.TH(i))
            Next
        End If
        x.WriteElementString("Fv", MyM.Fv)
        x.WriteElementString("E", MyM.E)
        x.WriteElementString("EG", MyM.EG)
        x.WriteElementString("v", MyM.v)
        x.WriteElementString("g", MyM.g)

        x.WriteElementString("kTemp", MyM.kTemp)
        x.WriteElementString("fckcube", MyM.fckcube)
        x.WriteElementString("ec2", MyM.ec2)
        x.WriteElementString("ec3", MyM.ec3)
        x.WriteElementString("eru", MyM.eru)
        x.WriteElementString("ey", MyM.ey)
        x.WriteElementString("nEXP", MyM.nEXP)

        x.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads the elements written by WriteStructuralMaterialToXML. A first pass picks up the
    ''' scalars and the four counts. Later passes size each array from its count and fill it from
    ''' the elements named X0, X1 and so on.
    ''' </summary>
    Public Sub ReadStructuralMaterialXML(ByRef MyM As StructuralMaterial, ByRef xL As System.Xml.XmlNode)
        ' With On Error Resume Next, a value that fails to convert leaves its field unchanged and
        ' reading continues. Counts default to 0, so a missing N_of element still gives a
        ' one-entry array.
        On Error Resume Next
        Dim x As Xml.XmlNode
        Dim i, N, NF, NFt, NTh, NFta As Integer

        For Each x In xL.ChildNodes
            Select Case x.LocalName
                Case "Name" : MyM.Name = x.InnerText
                Case "Type" : MyM.Type = CInt(x.InnerText)
                Case "Index" : MyM.Index = CInt(x.InnerText)
                Case "Fc" : MyM.Fc = CDbl(x.InnerText)
                Case "FcTP" : MyM.FcTP = CDbl(x.InnerText)
                Case "Fb" : MyM.Fb = CDbl(x.InnerText)
                Case "N_of_Fut" : NF = CInt(x.InnerText)
                Case "N_of_Ft" : NFt = CInt(x.InnerText)
                Case "N_of_Fta" : NFta = CInt(x.InnerText)
                Case "N_of_TH" : NTh = CInt(x.InnerText)
                Case "Fv" : MyM.Fv = CDbl(x.InnerText)
                Case "E" : MyM.E = CDbl(x.InnerText)
                Case "EG" : MyM.EG = CDbl(x.InnerText)
                Case "v" : MyM.v = CDbl(x.InnerText)
                Case "g" : MyM.g = CDbl(x.InnerText)
                Case "kTemp" : MyM.kTemp = CDbl(x.InnerText)
                Case "fckcube" : MyM.fckcube = CDbl(x.InnerText)
                Case "ec2" : MyM.ec2 = CDbl(x.InnerText)
                Case "ec3" : MyM.ec3 = CDbl(x.InnerText)
                Case "eru" : MyM.eru = CDbl(x.InnerText)
                Case "ey" : MyM.ey = CDbl(x.InnerText)
                Case "nEXP" : MyM.nEXP = CDbl(x.InnerText)

            End Select
        Next
        ' A count of -1 leaves the existing array untouched. Each index rescans all child nodes,
        ' so the cost grows with count times child count.
        If NF >= 0 Then
            ReDim MyM.Fut(NF)
            For i = 0 To NF
                For Each x In xL.ChildNodes
                    Select Case x.LocalName
                        Case "Fut" & i : MyM.Fut(i) = CDbl(x.InnerText)
                    End Select
                Next
            Next
        End If
        If NFt >= 0 Then
            ReDim MyM.Ft(NFt)
            For i = 0 To NFt
                For Each x In xL.ChildNodes
                    Select Case x.LocalName
                        Case "Ft" & i : MyM.Ft(i) = CDbl(x.InnerText)
                    End Select
                Next
            Next
        End If
        If NFta >= 0 Then
            ReDim MyM.Fta(NFta)
            For i = 0 To NFta
                For Each x In xL.ChildNodes
                    Select Case x.LocalName
                        Case "Fta" & i : MyM.Fta(i) = CDbl(x.InnerText)
                    End Select
                Next
            Next
        End If
        If NTh >= 0 Then
            ReDim MyM.TH(NTh)
            For i = 0 To NTh
                For Each x In xL.ChildNodes
                    Select Case x.LocalName
                        Case "TH" & i : MyM.TH(i) = CDbl(x.InnerText)
                    End Select
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes an array as a GENNAME element holding Number_of_Materials, the upper bound or -1.
    ''' Each material follows as a Structural_Material element whose id is its index.
    ''' </summary>
    Public Sub WriteStructuralMaterialArray(ByRef x As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef MAT() As MOD_Materials.StructuralMaterial, ByRef ID As String)

        Dim i, N As Integer
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("id", "All")
        If MAT Is Nothing Then N = -1 Else N = MAT.GetUpperBound(0)
        x.WriteElementString("Number_of_Materials", N)
        If N >= 0 Then
            For i = 0 To N
                MOD_Materials.WriteStructuralMaterialToXML(MAT(i), x, i)
            Next
        End If
        x.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Rebuilds an array from a group element. The count element must come before the material
    ''' elements, because ReDim without Preserve clears the array. Each Structural_Material fills
    ''' the next slot in document order.
    ''' </summary>
    Public Sub ReadStructuralMaterialsXML(ByRef xL As System.Xml.XmlNode, ByRef SC() As MOD_Materials.StructuralMaterial)
        On Error Resume Next
        SC = Nothing
        Dim x As Xml.XmlNode
        Dim i, N, FF As Integer
        FF = -1
        For Each x In xL.ChildNodes
            Select Case x.LocalName
                ' Any of the three count tag names is accepted. N is an upper bound, so 2 gives
                ' three slots.
                Case "Number_of_Concrete_Materials", "Number_of_RebarSteel_Materials", "Number_of_Materials"
                    N = CInt(x.InnerText)
                    ReDim SC(N)
                ' If no count came first, SC is Nothing and the assignment fails. On Error Resume
                ' Next skips it and SC stays Nothing.
                Case "Structural_Material"
                    FF = FF + 1
                    SC(FF) = New MOD_Materials.StructuralMaterial
                    MOD_Materials.ReadStructuralMaterialXML(SC(FF), x)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Sets up the US steel and concrete materials and assigns them to the sections of the project
    ''' </summary>
    Public Sub SetUSmaterials(ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MSTL() As StructuralMaterial, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer
        ' Any exception from the three steps is shown in a message box instead of being passed on.
        ' Steps already completed keep their changes.
        Try
            Call SetUS_SteelBeamMaterials(MSTL, P3.GeneralInfo)
            Call SetUS_ConcreteMaterials(MCONC, P3.GeneralInfo)
            Call SetUS_SectionDatabaseMaterialindexes(P3)
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error setting up USA materials")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the shared MOD_SteelWorld.SteelWorldDir and loads "A36" into slot 0 and "A50" into slot
    ''' 1 from the steel library. The found flags are not checked, so a missing name leaves that
    ''' slot as it was before the resize.
    ''' </summary>
    Public Sub SetUS_SteelBeamMaterials(ByRef MSTL() As StructuralMaterial, ByRef MyI As ProjectInformation)
        MOD_SteelWorld.SteelWorldDir = ParentDirectory & "stlw\"
        Dim DATABASESteels As String = MOD_SteelWorld.SteelWorldDir & "materlib.CSV"
        ReDim Preserve MSTL(1)
        Dim jB As Boolean

        jB = Material_fromSteelWDatabase("A36", DATABASESteels, MSTL(0), MyI.UnitSystem)
        jB = Material_fromSteelWDatabase("A50", DATABASESteels, MSTL(1), MyI.UnitSystem)
    End Sub
    ''' <summary>
    ''' Loads every concrete in the library list with standard 2 into MCONC, in list order,
    ''' converted to the project's unit system. If no name matches, the list is Nothing and
    ''' GetUpperBound throws to the caller.
    ''' </summary>
    Public Sub SetUS_ConcreteMaterials(ByRef MCONC() As StructuralMaterial, ByRef MyI As ProjectInformation)
        Dim Us() As String
        Dim N, j As Integer
        ConcreteMaterials_ReadDataBaseList(Us, 2)
        N = Us.GetUpperBound(0)
        ReDim Preserve MCONC(N)
        For j = 0 To N
            ConcreteMaterials_GetFromDataBase(Us(j), 2, MyI, MCONC(j))
        Next
    End Sub
    ''' <summary>
    ''' Points every wall, diaphragm, strut, slab and wale at specific material indexes. The steel
    ''' is the second steel entry, the concrete is the first whose name starts with "Fc", and the
    ''' rebar is "Grade 60". The Pass* calls then copy the chosen materials' values into those
    ''' items, so the indexes must be set first.
    ''' </summary>
    Public Sub SetUS_SectionDatabaseMaterialindexes(ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim SteelIndex As Integer = 1
        Dim ConcIndex As Integer = 0

        Dim i, N, j, jj As Integer

        ' If no concrete name starts with "Fc", index 0 is kept.
        N = P3.Concrete.GetUpperBound(0)
        For i = 0 To N
            If P3.Concrete(i).Name.StartsWith("Fc") Then
                ConcIndex = i
                Exit For
            End If
        Next
        N = P3.WallSections.GetUpperBound(0)

        For i = 0 To N
            P3.WallSections(i).SteelMatIndex = SteelIndex
            P3.WallSections(i).ConcMatIndex = ConcIndex
            ' FySteel reads P3.Steel(1), so P3.Steel needs at least two entries here.
            P3.WallSections(i).FySteel = P3.Steel(SteelIndex).Ft(0)
            For j = 0 To P3.WallSections(i).Diaphragm.GetUpperBound(0)
                P3.WallSections(i).Diaphragm(j).ConcMatIndex = ConcIndex
                P3.WallSections(i).Diaphragm(j).Fc = P3.Concrete(ConcIndex).Fc
            Next
        Next
        N = P3.Struts.GetUpperBound(0)
        For i = 0 To N
            P3.Struts(i).SteelMatIndex = SteelIndex
            P3.Struts(i).ConcMatIndex = ConcIndex
        Next
        N = P3.Slabs.GetUpperBound(0)
        For i = 0 To N
            P3.Slabs(i).RebarMatIndex = 0
            P3.Slabs(i).ConcMatIndex = ConcIndex
        Next
        ' SteelIndex is reused to hold the rebar index. It stays -1 when "Grade 60" is absent, and
        ' the rebar assignments below are then skipped.
        SteelIndex = -1
        For i = 0 To P3.RebarSteel.GetUpperBound(0)
            If P3.RebarSteel(i).Name = "Grade 60" Then
                SteelIndex = i
                Exit For
            End If
        Next

        ' Wales always get concrete index 1 and steel index 1, whatever was chosen above.
        For i = 0 To P3.WaleSections.Count - 1
            P3.WaleSections(i).ConcMatIndex = 1
            P3.WaleSections(i).SteelMatIndex = 1
        Next
        If SteelIndex >= 0 Then
            N = P3.WallSections.GetUpperBound(0)
            For i = 0 To N
                For jj = 0 To P3.WallSections(i).Diaphragm.GetUpperBound(0)
                    P3.WallSections(i).Diaphragm(jj).RebarMatIndex = SteelIndex
                    P3.WallSections(i).Diaphragm(jj).Fy = P3.RebarSteel(SteelIndex).Fb
                    P3.WallSections(i).FyRebar = P3.RebarSteel(SteelIndex).Fb
                    P3.WallSections(i).ConcSteelIndex = SteelIndex
                Next
            Next
            N = P3.Slabs.GetUpperBound(0)
            For i = 0 To N
                P3.Slabs(i).RebarMatIndex = SteelIndex
                P3.Slabs(i).Fy = P3.RebarSteel(SteelIndex).Fb
            Next
            For i = 0 To P3.WaleSections.Count - 1
                P3.WaleSections(i).RebarMatIndex = SteelIndex
            Next
        End If

        ' These four calls and the design-section call run after every index is set, so they read
        ' the new selections.
        Call MOD_Wales.WaleSectionsPassFyFc(P3.WaleSections, P3)
        Call PassMaterialsToSlabs(P3.Slabs, P3.Concrete, P3.RebarSteel)
        Call PassMaterialsToStruts(P3.Struts, P3.Concrete, P3.Steel)
        Call PassWallMaterialsToWalls(P3.WallSections, P3.Steel, P3.Concrete, P3.RebarSteel, P3.UserMat)
        For i = 0 To P3.DesignSections.GetUpperBound(0)
            Call P3.DesignSections(i).PassToDS_WallSec_Mat(P3.Steel, P3.RebarSteel, P3.Concrete, P3)
        Next
        Call SetUS_RebarReinforcements(P3.DesignSections, P3.Slabs)
    End Sub
    ''' <summary>
    ''' Diaphragms are reached through the shared MOD_3D_Project.Project3D, while slabs come from
    ''' the Slabs argument. Each item sets up approximate bars on its own.
    ''' </summary>
    Public Sub SetUS_RebarReinforcements(ByRef DS() As DesignSection, ByRef Slabs() As ConcreteSection)
        Dim i, ii, N, j As Integer

        N = MOD_3D_Project.Project3D.WallSections.GetUpperBound(0)
        For i = 0 To N
            For j = 0 To MOD_3D_Project.Project3D.WallSections(i).Diaphragm.GetUpperBound(0)
                MOD_3D_Project.Project3D.WallSections(i).Diaphragm(j).SetUpUSbarsApproximate()
            Next
        Next
        For i = 0 To Slabs.GetUpperBound(0)
            Slabs(i).SetUpUSbarsApproximate()
        Next

    End Sub
    ''' <summary>
    ''' Walks the same items as SetUS_RebarReinforcements and also the wales of
    ''' MOD_3D_Project.Project3D, asking each to adjust its metric rebar names.
    ''' </summary>
    Public Sub ReSetMetricRebarNamesToAllItems(ByRef DS() As DesignSection, ByRef Slabs() As ConcreteSection)
        Dim i, ii, N, j As Integer

        N = MOD_3D_Project.Project3D.WallSections.GetUpperBound(0)
        For i = 0 To N
            For j = 0 To MOD_3D_Project.Project3D.WallSections(i).Diaphragm.GetUpperBound(0)
                MOD_3D_Project.Project3D.WallSections(i).Diaphragm(j).AdjustMetricRebarNameFtoPHI()
            Next
        Next
        For i = 0 To Slabs.GetUpperBound(0)
            Slabs(i).AdjustMetricRebarNameFtoPHI()
        Next
        For i = 0 To MOD_3D_Project.Project3D.WaleSections.Count - 1
            MOD_3D_Project.Project3D.WaleSections(i).SL.AdjustMetricRebarNameFtoPHI()

        Next
    End Sub
    ''' <summary>
    ''' Returns the first index whose material matches exactly by MaterialMatches, or -1 for a
    ''' Nothing array or no match.
    ''' </summary>
    Public Function MaterialMatchingIndex(ByRef M1 As StructuralMaterial, ByRef M() As StructuralMaterial) As Integer
        Dim i As Integer
        If M Is Nothing Then
            Return -1
        End If
        For i = 0 To M.GetUpperBound(0)
            If MaterialMatches(M1, M(i)) Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Requires exact equality of the name and every scalar. Unlike IsSameMaterial, there is no
    ''' rounding, so a value that differs only after conversion rounding does not match.
    ''' </summary>
    Public Function MaterialMatches(ByRef M1 As StructuralMaterial, ByRef M2 As StructuralMaterial) As Boolean
        MaterialMatches = False

        If M2.Name <> M1.Name Then Return False
        If M2.Type <> M1.Type Then Return False
        If M2.Fc <> M1.Fc Then Return False
        If M2.FcTP <> M1.FcTP Then Return False
        If M2.Fb <> M1.Fb Then Return False
        If M2.Fv <> M1.Fv Then Return False
        If M2.E <> M1.E Then Return False
        If M2.EG <> M1.EG Then Return False
        If M2.v <> M1.v Then Return False
        If M2.g <> M1.g Then Return False
        If M2.kTemp <> M1.kTemp Then Return False
        If M2.fckcube <> M1.fckcube Then Return False
        If M2.ec2 <> M1.ec2 Then Return False
        If M2.ec3 <> M1.ec3 Then Return False
        If M2.eru <> M1.eru Then Return False
        If M2.ey <> M1.ey Then Return False
        If M2.nEXP <> M1.nEXP Then Return False

        ' The four arrays are compared up to Ft's length. Any exception, such as a Nothing array
        ' or a shorter Fut, counts as a mismatch.
        Try
            Dim Nn1 As Integer = M1.Ft.GetUpperBound(0)
            Dim Nn2 As Integer = M2.Ft.GetUpperBound(0)
            If Nn1 <> Nn2 Then Return False
            Dim i As Integer
            For i = 0 To Nn1
                If M2.Ft(i) <> M1.Ft(i) Then Return False
                If M2.Fut(i) <> M1.Fut(i) Then Return False
                If M2.TH(i) <> M1.TH(i) Then Return False
                If M2.Fta(i) <> M1.Fta(i) Then Return False
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Records that material MatIndex of kind MatType takes modulus Enew from stage ActStage
    ''' onward. PassMaterialChanges_ToMaterialChanges reads kinds 0 to 3 as steel, concrete, rebar
    ''' and user.
    ''' </summary>
    Public Class MaterialChange
        ' Change of Young Modulus 
        Public ID As String
        Public ActStage As Integer
        Public MatType As Integer
        Public MatIndex As Integer
        Public Enew As Double
        Sub New(ByVal MyID As String, ByVal MyN As Integer, ByVal TypeMat As Integer, ByVal IndexMat As Integer, ByVal Evalue As Double)
            ID = MyID
            ActStage = MyN
            MatType = TypeMat
            MatIndex = IndexMat
            Enew = Evalue
        End Sub
        ''' <summary>
        ''' Takes MyID as an Integer, unlike the constructor. Assigning it to the String field
        ''' stores its decimal text.
        ''' </summary>
        Public Sub SetValues(ByVal MyID As Integer, ByVal MyN As Integer, ByVal TypeMat As Integer, ByVal IndexMat As Integer, ByVal Evalue As Double)
            ID = MyID
            ActStage = MyN
            MatType = TypeMat
            MatIndex = IndexMat
            Enew = Evalue
        End Sub
        Public Sub CopyTo(ByRef M2 As MaterialChange)
            M2.ID = ID
            M2.ActStage = ActStage
            M2.MatIndex = MatIndex
            M2.MatType = MatType
            M2.Enew = Enew
        End Sub
        ''' <summary>
        ''' Adjusts this change when stage MyN is removed. A later stage moves down one; for
        ''' example, 5 becomes 4 when stage 3 is deleted. A change on the removed stage is left as
        ''' is and returns True, so the caller can drop it.
        ''' </summary>
        Public Function DeleteStage(ByVal MyN) As Boolean
            DeleteStage = False
            Try
                If MyN < ActStage Then
                    ActStage += -1
                ElseIf MyN = ActStage Then
                    DeleteStage = True
                End If
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' RemoveAt with any exception swallowed, so an index out of range silently does nothing.
        ''' </summary>
        Public Shared Sub DeleteChange(ByRef M As List(Of MaterialChange), ByVal Ndel As Integer)
            Try
                M.RemoveAt(Ndel)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Each index array holds, at every new position, the old index of the material now there.
        ''' Changes are remapped to the new position. A change whose material is gone, or whose type
        ''' has no map, is removed. The scan runs from the last change down, so a removal does not
        ''' shift the changes still to visit.
        ''' </summary>
        Public Sub PassMaterialChanges_ToMaterialChanges(ByRef M As List(Of MaterialChange), ByRef MSindex() As Integer, ByRef MCindex() As Integer, _
                                                                                        ByRef MRindex() As Integer, ByRef MUindex() As Integer)
            ' For example, MSindex = {2, 0} means new slot 0 holds old material 2 and new slot 1
            ' holds old material 0. A steel change with MatIndex 2 becomes 0, and one with
            ' MatIndex 1 is deleted. A Nothing index array throws into the outer catch, which ends
            ' the scan early.
            If M.Count = 0 Then Exit Sub
            Dim i, ii As Integer
            Dim NN As Integer = -1
            Try
NewScan:
                For i = M.Count - 1 To 0 Step -1
                    Select Case M(i).MatType
                        Case 0
                            For ii = 0 To MSindex.GetUpperBound(0)
                                If MSindex(ii) = M(i).MatIndex Then
                                    M(i).MatIndex = ii
                                    GoTo StageDone
                                End If
                            Next
                        Case 1
                            For ii = 0 To MCindex.GetUpperBound(0)
                                If MCindex(ii) = M(i).MatIndex Then
                                    M(i).MatIndex = ii
                                    GoTo StageDone
                                End If
                            Next
                        Case 2
                            For ii = 0 To MRindex.GetUpperBound(0)
                                If MRindex(ii) = M(i).MatIndex Then
                                    M(i).MatIndex = ii
                                    GoTo StageDone
                                End If
                            Next
                        Case 3
                            For ii = 0 To MUindex.GetUpperBound(0)
                                If MUindex(ii) = M(i).MatIndex Then
                                    M(i).MatIndex = ii
                                    GoTo StageDone
                                End If
                            Next
                    End Select
                    DeleteChange(M, i)
StageDone:
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Drops every change whose stage is above Nmax. The scan restarts after each removal
        ''' because RemoveAt shifts the later items. For example, with Nmax = 3, stages [1, 5, 3, 4]
        ''' become [1, 3].
        ''' </summary>
        Public Sub ExamineMaxStage(ByRef Nmax As Integer, ByRef M As List(Of MaterialChange))
            Dim i As Integer
            Try
NewScan:
                For i = 0 To M.Count - 1
                    If M(i).ActStage > Nmax Then
                        DeleteChange(M, i)
                        GoTo NewScan
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Where two changes share kind, index and stage, the earlier one in the list is removed
        ''' and the later one kept. The scan then restarts from the top until no duplicates remain,
        ''' so for the same stage the most recently added change wins.
        ''' </summary>
        Public Sub RemoveRedundant(ByRef M As List(Of MaterialChange))
            Dim i, j, N As Integer

            Try
NewScan:
                N = M.Count - 1
                If N <= 0 Then Exit Sub
                For i = 0 To N - 1
                    For j = i + 1 To N
                        If M(i).MatType = M(j).MatType Then
                            If M(i).MatIndex = M(j).MatIndex Then
                                If M(i).ActStage = M(j).ActStage Then
                                    Try
                                        DeleteChange(M, i)
                                    Catch ex As Exception
                                    End Try
                                    GoTo NewScan
                                End If
                            End If
                        End If
                    Next
                Next


            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Writes ID, stage, kind, index and modulus as one DIVS-separated line in the order
        ''' FromString reads. A blank ID is replaced by one space on the object itself, so the first
        ''' field is never empty.
        ''' </summary>
        Public Function ToString(ByVal DIVS As String) As String
            ToString = ""
            If ID = "" Then ID = " "
            ToString = ToString & ID & DIVS & ActStage & DIVS & MatType & DIVS & _
            MatIndex & DIVS & Enew & vbNewLine
        End Function
        ''' <summary>
        ''' Parses one line at cursor n and leaves n after its newline. Like String_ToMaterial, it
        ''' assumes DIVS is one character and vbNewLine two.
        ''' </summary>
        Public Sub FromString(ByVal e As String, ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String)

            Dim k As Integer = e.IndexOf(DIVS, n)
            Dim v As String = e.Substring(n, k - n)
            ID = v
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            ActStage = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            MatType = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(DIVS, n)
            v = e.Substring(n, k - n)
            MatIndex = CInt(v)
            n = n + v.Length + 1

            k = e.IndexOf(vbNewLine, n)
            v = e.Substring(n, k - n)
            Enew = CDbl(v)
            n = n + v.Length + 2
        End Sub

        ''' <summary>
        ''' Only the modulus carries units, so only Enew is scaled, optionally rounded to U.rE
        ''' digits.
        ''' </summary>
        Public Sub ModifyMyUnits(ByRef Utemp As UnitConversion, ByVal DoRound As Boolean)
            Enew *= Utemp.E
            If DoRound Then Enew = Math.Round(Enew, Utemp.rE)
        End Sub
        ''' <summary>
        ''' Returns the modulus in force at stage MyN for one material. It starts from Ebase and
        ''' takes the change with the highest ActStage not above MyN. For example, changes at stage
        ''' 2 (E = 100) and stage 4 (E = 50) give 100 at MyN = 3 and 50 at MyN = 5.
        ''' </summary>
        Public Function MaterialE(ByRef MyN As Integer, ByRef Ebase As Double, ByRef MatT As Integer, ByRef MatN As Integer, _
                                    ByVal M() As MaterialChange)
            Dim i As Integer
            Dim Nmax As Integer = -1
            Try
                MaterialE = Ebase
                For i = 0 To M.GetUpperBound(0)
                    If MatT = M(i).MatType And MatN = M(i).MatIndex Then
                        ' The >= test lets a later array entry with the same stage override an
                        ' earlier one. A Nothing array throws after Ebase is set, so Ebase is
                        ' returned.
                        If M(i).ActStage >= Nmax And M(i).ActStage <= MyN Then
                            MaterialE = M(i).Enew
                            Nmax = M(i).ActStage
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End Function
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef MyID As String)

            w.WriteStartElement("MaterialChange")
            w.WriteAttributeString("ID", MyID)

            w.WriteElementString("ID", ID)
            w.WriteElementString("ActStage", ActStage)
            w.WriteElementString("MatType", MatType)
            w.WriteElementString("MatIndex", MatIndex)
            w.WriteElementString("Enew", Enew)

            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            Dim x As Xml.XmlNode
            For Each x In wn
                Select Case x.LocalName
                    Case "ID" : ID = x.InnerText
                    Case "ActStage" : ActStage = CInt(x.InnerText)
                    Case "MatType" : MatType = CInt(x.InnerText)
                    Case "MatIndex" : MatIndex = CInt(x.InnerText)
                    Case "Enew" : Enew = CDbl(x.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes all changes inside a GENNAME element. Each change is numbered by its list
        ''' position in the ID attribute. That attribute is separate from the change's own ID
        ''' element.
        ''' </summary>
        Public Shared Sub WriteToXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of MaterialChange), ByRef GENNAME As String)
            Dim M As MaterialChange
            Dim n As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "LIST")
            For Each M In L
                n = n + 1
                M.WriteToXML(w, n)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L and adds one change per MaterialChange element, in document order. Fields
        ''' missing from an element keep the constructor's zeros, and ID becomes "0".
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of MaterialChange))
            Dim x As Xml.XmlNode
            L.Clear()

            For Each x In wn
                Select Case x.LocalName
                    Case "MaterialChange"
                        Dim M As New MaterialChange(0, 0, 0, 0, 0.0#)
                        M.ReadXML(x.ChildNodes)
                        L.Add(M)
                End Select
            Next
        End Sub
    End Class


End Module
End Namespace
