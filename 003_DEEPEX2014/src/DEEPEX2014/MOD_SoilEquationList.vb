' Maps integer codes for soil-property correlations to display labels, full citations, equation
' image file names and the kinds of test data each correlation needs. The correlations cover
' friction angle, unit weight, undrained shear strength, elastic modulus, relative density, strain
' and subgrade modulus, OCR and anchor bond. Codes sit in numeric bands per category, and some
' checks depend on those bands. Each ReturnListOf...Equations function gives the codes of one
' category in display order. Its ...Describe partner maps each code through
' ReturnReferenceDescription, so the two lists line up index by index. Image names come from
' zero-padding a code and are looked up under ImgDirectory.
Namespace DEEPEX2014
Module MOD_SoilEquationList

    ''' <summary>
    ''' Holds only Shared members and keeps no per-instance state, so callers use it without
    ''' creating an instance. Every list function builds and returns a new list on each call, so a
    ''' caller may change the result without affecting later calls.
    ''' </summary>
    Public Class SoilEquationReferenceList


        'friction
        Public Const SoilFrictionSPT_Parry_1977 As Integer = 1
        ''' <summary>
        ''' Friction codes from SPT use the low band 1 to 8. ReturnFullReferenceDescription matches
        ''' these as literal numbers rather than through the constants, so renumbering a constant
        ''' must be repeated there.
        ''' </summary>
        Public Const SoilFrictionSPT_Ftc As Integer = 2
        Public Const SoilFrictionSPT_Kullhawy_Chen2007 As Integer = 3
        Public Const SoilFrictionSPT_Peck As Integer = 4
        Public Const SoilFrictionSPT_PILOT As Integer = 5
        Public Const SoilFrictionSPT_CLAYS_Parry_1977 As Integer = 6
        Public Const SoilFrictionSPT_Kullhawy_Mayne1990 As Integer = 7
        Public Const SoilFrictionSPT_Sabatini_2002 As Integer = 8
        ''' <summary>
        ''' The plasticity-index friction codes must stay between 500 and 999. EquationUsesTestType
        ''' treats that whole range as needing Atterberg data, so any code added to that band
        ''' inherits that requirement.
        ''' </summary>
        Public Const SoilFrictionPI_LowerBound As Integer = 500
        Public Const SoilFrictionPI_Average As Integer = 501
        Public Const SoilFrictionPI_UpperBound As Integer = 502


        'density
        Public Const Density_ManualOfEstimatingSoilParameters_Table2_9 As Integer = 2000

        'Shear Strength
        Public Const Su_Simplified As Integer = 1000
        'Undrained Shear Strength from Terzaghi and Peck
        Public Const Su_Terzaghi_Peck_1967 As Integer = 1001
        'Undrained Shear Strength from Ladd 1977, Jamiolkowski 1985
        Public Const Su_Ladd_1977_Jamiolkowski_1985 As Integer = 1002
        'Undrained Shear Strength from Koutsoftas & Ladd 1985
        Public Const Su_Koutsoftas_Ladd_1985 As Integer = 1003

        'Anchor Bond
        Public Const BOND_FHWA_2003_GRAVITY_ANCHORS As Integer = 3000
        ''' <summary>
        ''' Bond codes run from 3000 to 3006. ReturnFullReferenceDescription gives the gravity and
        ''' pressure-grouted variants of the same source identical citation text.
        ''' </summary>
        Public Const BOND_BUSTAMANTE_GRAVITY_ANCHORS As Integer = 3001
        Public Const BOND_BUSTAMANTE_PRESSURE_GROUTED As Integer = 3002
        Public Const BOND_XP_94_240_GRAVITY_ANCHORS As Integer = 3003
        Public Const BOND_XP_94_240_PRESSURE_ANCHORS As Integer = 3004
        Public Const BOND_France62_GRAVITY_ANCHORS As Integer = 3005
        Public Const BOND_France62_PRESSURE_ANCHORS As Integer = 3006

        'Elastic Modulus (E)
        'Standard DeepEX recommendations
        Public Const E_DeepEX_Standard_Approach As Integer = 4000
        '1 MPa = 20.9 ksf
        'Randolph, 1981 (Bowles Foundation Manual 1991)
        Public Const E_Randolph_1981 As Integer = 4001
        'D'Appolonia, 1970 (Bowles Foundation Manual 1991)
        Public Const E_Dappolonia_1970 As Integer = 4002
        'Bowles, 1981, Foundation Manual
        Public Const E_BowlesSandAndGravel1_1981 As Integer = 4003
        'Bowles, 1981, Foundation Manual
        Public Const E_BowlesSandAndGravel2_1981 As Integer = 4004
        'Bowles, 1981, Foundation Manual
        Public Const E_BowlesSiltySand_1981 As Integer = 4005

        'E AASHTO
        Public Const E_AASHTO_LRFD8th As Integer = 4006

        'Bowles Relative Density
        Public Const DR_DeepEX As Integer = 5000
        ''' <summary>
        ''' ReturnFullReferenceDescription shares one citation string between this code and the
        ''' density code 2000, adding the table and page reference to both.
        ''' </summary>
        Public Const DR_ManualOfEstimatingSoilParameters As Integer = 5001

        'Clay strain
        Public Const e50_Clays_Reese As Integer = 6000
        ''' <summary>
        ''' This code sits in the 6000 band with the strain code, but it is listed by
        ''' ReturnListOfeKreeseEquations together with kReese_Sands_DR, not by
        ''' ReturnListOfe50equations.
        ''' </summary>
        Public Const kReese_Sands As Integer = 6001

        'Reese sands modulus of subgrade reaction (pci)
        Public Const kReese_Sands_DR As Integer = 6002

        'OCR FHWA GEC10 LRFD
        Public Const OCR_FHWA_GEC10_LRFD As Integer = 7000

        ''' <summary>
        ''' These test-type values are Shared fields, not constants, so they can be reassigned at
        ''' run time. EquationUsesTestType reads their current values when it builds its result. Of
        ''' the four, TEST_TYPE_CPT is the only one that EquationUsesTestType never returns.
        ''' </summary>
        Public Shared TEST_TYPE_SPT As Integer = 0
        Public Shared TEST_TYPE_CPT As Integer = 1
        Public Shared TEST_TYPE_ATTERBERG As Integer = 2
        Public Shared TEST_TYPE_OCR As Integer = 3

        ''' <summary>
        ''' This path is relative and ends in a backslash because GetImgFileName and ImgFileExists
        ''' join it straight onto the file name without adding a separator. A relative path is
        ''' resolved against the process's current directory, not the executable's folder.
        ''' </summary>
        Public Shared ImgDirectory As String = "TXTdata\Equations\"

        ''' <summary>
        ''' Returns the one-line label shown in selection lists, built from a Greek-letter prefix or
        ''' a short formula plus the source. Every ...Describe function uses it. A code with no
        ''' matching Case falls out of the Select, so the function returns Nothing for that code.
        ''' </summary>
        Public Shared Function ReturnReferenceDescription(ByVal EQ As Integer) As String
            Select Case EQ
                Case SoilFrictionSPT_Parry_1977
                    Return GREEK_PHI & " Parry, 1977 (Perko, Helical Pile Design Manual)"
                Case SoilFrictionSPT_Ftc
                    Return GREEK_PHI & " triaxial compression calibration, FHWA NHI 132031"
                Case SoilFrictionSPT_Kullhawy_Chen2007
                    Return GREEK_PHI & " Kullhawy, Chen, 2007"
                Case SoilFrictionSPT_Kullhawy_Mayne1990
                    Return GREEK_PHI & " Kullhawy, Mayne, 1990"
                Case SoilFrictionSPT_Peck
                    Return GREEK_PHI & " Terzaghi & Peck, 1967"
                Case SoilFrictionSPT_PILOT
                    Return GREEK_PHI & " FHWA pilot database calibrations"
                Case SoilFrictionSPT_CLAYS_Parry_1977
                    Return GREEK_PHI & "cv, Parry 1977 for clays"
                Case SoilFrictionSPT_Sabatini_2002
                    Return GREEK_PHI & " Sabatini et. al, 2002, FHWA NHI-10-106"

                ' The three plasticity-index codes share one source and differ only in the bound
                ' named at the end. ReturnFullReferenceDescription gives all three the same
                ' citation.
                Case SoilFrictionPI_LowerBound
                    Return GREEK_PHI & "cv, Holtz-Kovac 1991, 1985 for clays vs. PI, lower bound"
                Case SoilFrictionPI_Average
                    Return GREEK_PHI & "cv, Holtz-Kovac 1991, 1985 for clays vs. PI, average"
                Case SoilFrictionPI_UpperBound
                    Return GREEK_PHI & "cv, Holtz-Kovac 1991, 1985 for clays vs. PI, upper bound"

                Case Density_ManualOfEstimatingSoilParameters_Table2_9
                    Return GREEK_GAMMA & " Kullhawy, Mayne, 1990, Table 2-9, pg. 1-54"

                'Undrained Shear strength
                Case Su_Simplified
                    ' The formulas in these labels are display text only. No value is computed in
                    ' this class, so changing a label does not change any result.
                    Return "Su = 0.06 N Pa = 0.125 N (ksf), Kullhawy, Mayne, 1990, Eq 4-59, pg. 4-53"
                Case Su_Terzaghi_Peck_1967
                    Return "Su (ksf) = 0.13 N, Terzaghi-Peck 1967"
                Case Su_Ladd_1977_Jamiolkowski_1985
                    Return "Su vs OCR, Ladd 1977, Jamiolkowski 1985"
                Case Su_Koutsoftas_Ladd_1985
                    Return "Su clays, Koutsoftas & Ladd, 1985, vs. OCR and PI"

                'E
                Case E_DeepEX_Standard_Approach
                    Return "E with standard DeepEX recommendations based on soil type."
                Case E_Randolph_1981
                    Return "E Randolph, 1981 (Bowles Foundation Manual 1991)"
                Case E_Dappolonia_1970
                    Return "E (MPa) = 18 + 0.75 N, Sands, D'Appolonia, 1970 (Bowles Foundation Manual 1991)"
                Case E_BowlesSandAndGravel1_1981
                    Return "E (MPa) = 1.2 (N + 6), Sand & Gravel, Bowles, 1981, Foundation Manual"
                Case E_BowlesSandAndGravel2_1981
                    Return "E (MPa) = 0.6 (N + 6) for N<15, else 0.6 (N + 6) + 2, Sand & Gravel, Bowles, 1981, Foundation Manual"
                Case E_BowlesSiltySand_1981
                    Return "E (MPa) = 0.3 (N + 6), Silt, Silty Sand, Bowles, 1981, Foundation Manual"
                Case E_AASHTO_LRFD8th
                    Return "E AASHTO LRFD 'Bridge Design Manual', 8th Edition, 2017, Table C10.4.6.3.-1"

                Case e50_Clays_Reese
                    Return GREEK_Epsilon & "50 FHWA/TX-79/38+244-1, Table 4.1"

                Case kReese_Sands
                    Return "k frictional soils, Reese et. al., 1974"

                Case kReese_Sands_DR
                    Return "k ,50 FHWA/TX-79/38+244-1, Figure 5.3"

                Case DR_DeepEX
                    Return "DR, Bowles et. al., DeepEX approach"
                Case DR_ManualOfEstimatingSoilParameters
                    Return "DR, Manual of Estimating Soil Parameters, Table 2-9, pg. 2-19"

                'OCR
                Case OCR_FHWA_GEC10_LRFD
                    Return "OCR, FHWA GEC10 2010, LRFD, Equations 13-8 through 13-12"

                Case BOND_FHWA_2003_GRAVITY_ANCHORS
                    Return "Bond strength, FHWA GEC7-2003, FHWA0-IF-03-017, 2003"
                Case BOND_BUSTAMANTE_GRAVITY_ANCHORS
                    Return "Bond strength, gravity anchors, French T.A. 95 recommendations, 1993"
                Case BOND_BUSTAMANTE_PRESSURE_GROUTED
                    Return "Bond strength, pressure grouted anchors>PL, French T.A. 95 committee, 1993"
                Case BOND_XP_94_240_GRAVITY_ANCHORS
                    Return "Bond strength, gravity anchors, French XP P 94-240, 1998"
                Case BOND_XP_94_240_PRESSURE_ANCHORS
                    Return "Bond strength, pressure grouted anchors>PL, French XP P 94-240, 1998"
                Case BOND_France62_GRAVITY_ANCHORS
                    Return "Bond strength, gravity anchors, French Fascicule No 62 - Titre V, 1993"
                Case BOND_France62_PRESSURE_ANCHORS
                    Return "Bond strength, pressure grouted anchors>PL, French Fascicule No 62 - Titre V, 1993"

            End Select
        End Function

        ''' <summary>
        ''' The density category has a single entry, so its list and its described list each hold
        ''' one item.
        ''' </summary>
        Public Shared Function ReturnListOfDensityEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(Density_ManualOfEstimatingSoilParameters_Table2_9)
            Return lst_EQ
        End Function

        ''' <summary>
        ''' Builds the labels in the same order as ReturnListOfDensityEquations, so the label at
        ''' index i describes the code at index i. A caller can turn a selected label index back
        ''' into a code this way, and every other ...Describe function below follows the same
        ''' pattern.
        ''' </summary>
        Public Shared Function ReturnListOfDensityEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfDensityEquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function

        ''' <summary>
        ''' Calls ReturnListOfElasticityEquations, which is declared further down. Visual Basic
        ''' resolves it regardless of order. The labels follow that function's order, which is not
        ''' numeric order.
        ''' </summary>
        Public Shared Function ReturnListOfElasticityEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfElasticityEquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function

        ''' <summary>
        ''' Returns the friction codes in numeric order: the eight SPT codes 1 to 8, then the three
        ''' plasticity-index bounds 500, 501 and 502, giving eleven entries in all.
        ''' </summary>
        Public Shared Function ReturnListOfFrictionEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(SoilFrictionSPT_Parry_1977)
            lst_EQ.Add(SoilFrictionSPT_Ftc)
            lst_EQ.Add(SoilFrictionSPT_Kullhawy_Chen2007)
            lst_EQ.Add(SoilFrictionSPT_Peck)
            lst_EQ.Add(SoilFrictionSPT_PILOT)
            lst_EQ.Add(SoilFrictionSPT_CLAYS_Parry_1977)
            lst_EQ.Add(SoilFrictionSPT_Kullhawy_Mayne1990)
            lst_EQ.Add(SoilFrictionSPT_Sabatini_2002)
            lst_EQ.Add(SoilFrictionPI_LowerBound)
            lst_EQ.Add(SoilFrictionPI_Average)
            lst_EQ.Add(SoilFrictionPI_UpperBound)
            Return lst_EQ
        End Function

        ''' <summary>
        ''' The strain category returns only e50_Clays_Reese.
        ''' </summary>
        Public Shared Function ReturnListOfe50equations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(e50_Clays_Reese)
            Return lst_EQ
        End Function
        ''' <summary>
        ''' Returns the two subgrade-reaction codes, 6001 and then 6002.
        ''' </summary>
        Public Shared Function ReturnListOfeKreeseEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(kReese_Sands)
            lst_EQ.Add(kReese_Sands_DR)
            Return lst_EQ
        End Function
        ''' <summary>
        ''' The OCR category returns only OCR_FHWA_GEC10_LRFD.
        ''' </summary>
        Public Shared Function ReturnListOfOCREquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(OCR_FHWA_GEC10_LRFD)
            Return lst_EQ
        End Function
        ''' <summary>
        ''' The order here is display order, not numeric order. E_Dappolonia_1970 (4002) comes last,
        ''' so index 0 is 4000, index 1 is 4001, index 2 is 4003, and index 6 is 4002. Reordering
        ''' these lines shifts the index-to-code mapping that callers rely on when they go through
        ''' the described list.
        ''' </summary>
        Public Shared Function ReturnListOfElasticityEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(E_DeepEX_Standard_Approach)
            lst_EQ.Add(E_Randolph_1981)
            lst_EQ.Add(E_BowlesSandAndGravel1_1981)
            lst_EQ.Add(E_BowlesSandAndGravel2_1981)
            lst_EQ.Add(E_BowlesSiltySand_1981)
            lst_EQ.Add(E_AASHTO_LRFD8th)
            lst_EQ.Add(E_Dappolonia_1970)
            Return lst_EQ
        End Function
        ''' <summary>
        ''' Returns all seven bond codes, 3000 to 3006, in numeric order.
        ''' </summary>
        Public Shared Function ReturnListOfBondEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(BOND_FHWA_2003_GRAVITY_ANCHORS)
            lst_EQ.Add(BOND_BUSTAMANTE_GRAVITY_ANCHORS)
            lst_EQ.Add(BOND_BUSTAMANTE_PRESSURE_GROUTED)
            lst_EQ.Add(BOND_XP_94_240_GRAVITY_ANCHORS)
            lst_EQ.Add(BOND_XP_94_240_PRESSURE_ANCHORS)
            lst_EQ.Add(BOND_France62_GRAVITY_ANCHORS)
            lst_EQ.Add(BOND_France62_PRESSURE_ANCHORS)
            Return lst_EQ
        End Function


        ''' <summary>
        ''' Yields eleven labels that line up with ReturnListOfFrictionEquations.
        ''' </summary>
        Public Shared Function ReturnListOfFrictionEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfFrictionEquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function

        Public Shared Function ReturnListOfe50EquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfe50equations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function


        ''' <summary>
        ''' Returns the four shear-strength codes, 1000 to 1003, in numeric order.
        ''' </summary>
        Public Shared Function ReturnListOfSuEquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(Su_Simplified)
            lst_EQ.Add(Su_Terzaghi_Peck_1967)
            lst_EQ.Add(Su_Ladd_1977_Jamiolkowski_1985)
            lst_EQ.Add(Su_Koutsoftas_Ladd_1985)
            Return lst_EQ
        End Function

        ''' <summary>
        ''' Yields four labels that line up with ReturnListOfSuEquations.
        ''' </summary>
        Public Shared Function ReturnListOfSuEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfSuEquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function
        Public Shared Function ReturnListOfKreeseEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfeKreeseEquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function
        ''' <summary>
        ''' Returns the two relative-density codes: 5000, then 5001.
        ''' </summary>
        Public Shared Function ReturnListOfDREquations() As List(Of Integer)
            Dim lst_EQ As New List(Of Integer)
            lst_EQ.Add(DR_DeepEX)
            lst_EQ.Add(DR_ManualOfEstimatingSoilParameters)
            Return lst_EQ

        End Function
        Public Shared Function ReturnListOfDREquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfDREquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function


        Public Shared Function ReturnListOfOCREquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfOCREquations()

                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function

        Public Shared Function ReturnListOfBondEquationsDescribe() As List(Of String)
            Dim lst_Eq As New List(Of String)
            For Each Eq As Integer In ReturnListOfBondEquations()
                lst_Eq.Add(ReturnReferenceDescription(Eq))
            Next
            Return lst_Eq
        End Function

        ''' <summary>
        ''' Returns the citation text for a code, using vbCrLf to split long citations into display
        ''' lines. Cases use literal numbers that equal the constants above, so a renumbered
        ''' constant must be changed here too. A code with no Case returns Nothing. For several
        ''' codes, such as 2, 5, 8, 1001 and 4000 to 4005, the text repeats or paraphrases the short
        ''' label instead of giving a bibliographic entry.
        ''' </summary>
        Public Shared Function ReturnFullReferenceDescription(ByVal EQ As Integer) As String
            Select Case EQ
                Case 1
                    Dim strEquation As String = "Parry, R.H.G. 1977. 'Estimating Bearing Capacity Of Sand from SPT Values.' Journal" & vbCrLf
                    strEquation += "of Geotechnical Engineering Division, Vol. 103, No. GT 9, pp. 1014–1019."
                    Return strEquation
                Case 2
                    Dim strEquation As String = GREEK_PHI & " triaxial compression calibration, FHWA NHI 132031"
                    Return strEquation
                Case 3
                    Dim strEquation As String = "Kulhawy, F.H.And Chen, J.- R. (2007). 'Discussion Of 'Drilled Shaft Side Resistance in Gravelly Soils’" & vbCrLf
                    strEquation += "by Kyle M. Rollins, Robert J. Clayton, Rodney C. Mikesell, and Bradford C. Blaise,' Journal Of " & vbCrLf
                    strEquation += "Geotechnical And Geoenvironmental Engineering, ASCE, Vol. 133, No. 10, pp. 1325-1328."
                    Return strEquation
                ' Case 7 comes before Case 4 here. Order does not matter because each Case holds
                ' distinct values.
                Case 7
                    Dim strEquation As String = "Kulhawy, F.H., And Mayne, P.W. (1990). 'Manual On Estimating Soil Properties For Foundation Design," & vbCrLf
                    strEquation += "Report No.EPRI EL-6800, Electric Power Research Institute, Palo Alto, CA."
                    Return strEquation
                Case 4
                    Dim strEquation As String = "Terzaghi, K.and R.B. Peck. 1967. 'Soil Mechanics in Engineering Practice'. New York" & vbCrLf
                    strEquation += "John Wiley And Sons."
                    Return strEquation
                Case 5
                    Dim strEquation As String = GREEK_PHI & " FHWA pilot database calibrations"
                    Return strEquation
                Case 6
                    Dim strEquation As String = "Parry, R.H.G. 1977. 'Estimating Bearing Capacity Of Sand from SPT Values.' Journal" & vbCrLf
                    strEquation += "of Geotechnical Engineering Division, Vol. 103, No. GT 9, pp. 1014–1019."
                    Return strEquation
                ' A single Case covers all three plasticity-index bounds, so they return identical
                ' text.
                Case 500, 501, 502
                    Dim strEquation As String = "Holtz, R., Kovacs, W. 1991. 'An introduction to geotechnical engineering'"
                    Return strEquation
                Case 8
                    Dim strEquation As String = GREEK_PHI & " Sabatini et. al, 2002, FHWA NHI-10-106"
                    Return strEquation
                ' The density code 2000 and the relative-density code 5001 deliberately share this
                ' citation.
                Case 2000, 5001
                    Dim strEquation As String = "Kulhawy, F.H., And Mayne, P.W. (1990). 'Manual On Estimating Soil Properties For Foundation Design," & vbCrLf
                    strEquation += "Report No.EPRI EL-6800, Electric Power Research Institute, Palo Alto, CA., Table 2-9, pg. 1-54"
                    Return strEquation

                Case 1000
                    Dim strEquation As String = "Kulhawy, F.H., And Mayne, P.W. (1990). 'Manual On Estimating Soil Properties For Foundation Design," & vbCrLf
                    strEquation += "Report No.EPRI EL-6800, Electric Power Research Institute, Palo Alto, CA., Eq. 4-59, pg. 4-53"
                    Return strEquation
                Case 1001
                    Dim strEquation As String = "Su (ksf) = 0.13 N, Terzaghi-Peck 1967"
                    Return strEquation
                Case 1002
                    Dim strEquation As String = "Ladd, C. C., Foote, R., Ishihara, K., Schlosser, F., and Poulos, H. G., 'Stress-Deformation and Strength" & vbCrLf
                    strEquation += "Characteristics', Proceedings, 9th International Conference on Soil Mechanics and Foundation Engineering, " & vbCrLf
                    strEquation += "Vol. 2, Tokyo, 1977, pp. 421-494" & vbCrLf
                    strEquation += "Jamiolkowski, M., Ladd, C. C., Germaine, J. T., Lancellotta, R., 'New Developments in Field and Laboratory" & vbCrLf
                    strEquation += "Testing of Soils', Proceedings of the 11th International Conference on Soil Mechanics and Foundation" & vbCrLf
                    strEquation += "Engineering, San Francisco, 12-16 Aug. 1985"
                    Return strEquation
                Case 1003
                    Dim strEquation As String = "Koutsoftas, D.C., and Ladd, C.C. (1985). 'Design strengths for an offshore clay.' J. Geotech. Eng.," & vbCrLf
                    strEquation += "111(3), 337-355"
                    Return strEquation

                 'E
                Case 4000
                    Dim strEquation As String = "E With standard DeepEX recommendations based On soil type."
                    Return strEquation
                Case 4001
                    Dim strEquation As String = "E Randolph, 1981 (Bowles Foundation Manual 1991)"
                    Return strEquation
                Case 4002
                    Dim strEquation As String = "E (MPa) = 18 + 0.75 N, Sands, D'Appolonia, 1970 (Bowles Foundation Manual 1991)"
                    Return strEquation
                Case 4003
                    Dim strEquation As String = "E (MPa) = 1.2 (N + 6), Sand & Gravel, Bowles, 1981, Foundation Manual"
                    Return strEquation
                Case 4004
                    Dim strEquation As String = "E (MPa) = 0.6 (N + 6) for N<15, else 0.6 (N + 6) + 2, Sand & Gravel, Bowles, 1981, Foundation Manual"
                    Return strEquation
                Case 4005
                    Dim strEquation As String = "E (MPa) = 0.3 (N + 6), Silt, Silty Sand, Bowles, 1981, Foundation Manual"
                    Return strEquation
                Case 4006
                    ' This text states the range of the AASHTO modulus relation, which the short
                    ' label for 4006 leaves out.
                    Dim strEquation As String = "E (ksi), AASHTO LRFD 'Bridge Design Manual', 8th Edition, from 0.056 to 0.167 N1(60), Table C10.4.6.3.-1"
                    Return strEquation

                Case 6000
                    Dim strEquation As String = GREEK_Epsilon & "50 FHWA/TX-79/38+244-1, Table 4.1"
                    Return strEquation

                Case 6001
                    Dim strEquation As String = "Reese, L.C., W.R. Coz & F.D. Koop 1974. 'Field testing and analysis of laterally loaded piles in sand.'" & vbCrLf
                    strEquation += "Proceedings of the VI Annual Offshore Technology Conference, Houston, Texas, 2 (OTC 2080): 473-485"
                    Return strEquation

                Case 6002
                    Dim strEquation As String = "k vs DR, 50 FHWA/TX-79/38+244-1, Figure 5.3"
                    Return strEquation


                Case 5000
                    Dim strEquation As String = "DR, Bowles, Manual of Estimating Soil Parameters, DeepEX approach"
                    Return strEquation

                Case 7000
                    Dim strEquation As String = "OCR, FHWA GEC 010. 2010, 'Drilled Shafts: Construction Procedures and LRFD Design Methods, Eq. 13-11, 13-12"
                    Return strEquation

                Case 3000
                    Dim strEquation As String = "Federal Highway Administration, FHWA GEC7-2003, FHWA0-IF-03-017, 2003, Eq. 3-4"
                    Return strEquation

                Case 3001
                    ' Codes 3001 and 3002 build the same two-line string. Codes 3003 and 3004 also
                    ' match each other.
                    Dim strEquation As String = "T.A. 95 recommendations, 1993, 'Tirants d'ancrage', Recommandations cocernant la conception, le calcul,"
                    strEquation += vbCrLf & "l'execution et le controle, Bustamante curves"
                    Return strEquation

                Case 3002
                    Dim strEquation As String = "T.A. 95 recommendations, 1993, 'Tirants d'ancrage', Recommandations cocernant la conception, le calcul,"
                    strEquation += vbCrLf & "l'execution et le controle, Bustamante curves"
                    Return strEquation

                Case 3003
                    Dim strEquation As String = "Normalisation Francaise, XP P 94-240, 1998"
                    Return strEquation

                Case 3004
                    Dim strEquation As String = "Normalisation Francaise, XP P 94-240, 1998"
                    Return strEquation

                Case 3005
                    Dim strEquation As String = "Fascicule No 62 - Titre V, No-93-3 T.O., 1993, 'Regles Techniques de conception et de calcul des fondations"
                    strEquation += vbCrLf & "des ouvrages de genie civil.'"
                    Return strEquation

                Case 3006
                    Dim strEquation As String = "Fascicule No 62 - Titre V, No-93-3 T.O., 1993, 'Regles Techniques de conception et de calcul des fondations"
                    strEquation += vbCrLf & "des ouvrages de genie civil.'93"
                    Return strEquation
            End Select
        End Function

        ''' <summary>
        ''' Builds the path from ImgDirectory and the padded file name and checks it on disk. The
        ''' result depends on the current directory because the path is relative. EQ is passed ByRef
        ''' but is not changed.
        ''' </summary>
        Public Shared Function ImgFileExists(ByRef EQ As Integer) As Boolean
            Dim strFilename As String = GetRelativeImgFileName(EQ)
            Return My.Computer.FileSystem.FileExists(ImgDirectory & strFilename)
        End Function

        Public Shared Function GetRelativeImgFileName(ByRef EQ As Integer) As String
            ' Prepends six zeros and keeps the last six characters to make a fixed-width name. For
            ' example, 1 gives "0000001", which is cut to "000001", and then "000001.jpg". Code
            ' 4006 gives "0000004006", which is cut to "004006", and then "004006.jpg".
            Dim strOut As String = "000000" & CStr(EQ)
            ' A code of more than six digits loses its leading digits. For example, 1234567
            ' becomes "234567.jpg", so two such codes could map to the same file. All codes
            ' declared above have four digits or fewer.
            strOut = strOut.Substring(strOut.Length - 6, 6)
            strOut = strOut & ".jpg"
            Return strOut
        End Function

        ''' <summary>
        ''' Returns the relative path even when no file exists. Callers that need the image should
        ''' check ImgFileExists first.
        ''' </summary>
        Public Shared Function GetImgFileName(ByRef EQ As Integer) As String
            Dim strOut As String = GetRelativeImgFileName(EQ)
            strOut = ImgDirectory & strOut
            Return strOut
        End Function

        'equation reference information
        Public Shared Function ReturnRefernceFullImageDescription() As String
            ' Returns fixed two-line heading text that does not depend on any code.
            Dim strOut As String
            strOut = "This section presents detailed equation format and tables for each method used " & vbCrLf
            strOut += "in the current statistical soil property evaluation."
            Return strOut
        End Function

        ''' <summary>
        ''' Returns the test-type values whose data a correlation needs. The result is never empty.
        ''' For example, 501 gives [ATTERBERG], 1003 gives [ATTERBERG, OCR], and 4006 gives [SPT].
        ''' </summary>
        Public Shared Function EquationUsesTestType(ByRef EQ As Integer) As List(Of Integer)
            Dim lstTT As New List(Of Integer)
            ' The range test covers every code from 500 through 999, not just the three declared
            ' ones. The upper bound stops before the shear-strength band at 1000. Because VB's
            ' "And" does not short-circuit, both comparisons are evaluated, which has no side
            ' effect here.
            If EQ >= SoilEquationReferenceList.SoilFrictionPI_LowerBound _
                And EQ <= 999 Then
                lstTT.Add(SoilEquationReferenceList.TEST_TYPE_ATTERBERG)
                Return lstTT
            End If

            ' Of the shear-strength codes, only these two need data beyond SPT. Su_Simplified and
            ' Su_Terzaghi_Peck_1967 fall through to the SPT default.
            Select Case EQ
                Case SoilEquationReferenceList.Su_Ladd_1977_Jamiolkowski_1985
                    lstTT.Add(SoilEquationReferenceList.TEST_TYPE_OCR)
                    Return lstTT
                Case SoilEquationReferenceList.Su_Koutsoftas_Ladd_1985
                    lstTT.Add(SoilEquationReferenceList.TEST_TYPE_ATTERBERG)
                    lstTT.Add(SoilEquationReferenceList.TEST_TYPE_OCR)
                    Return lstTT

            End Select

            ' Every earlier branch returns, so the list is always empty when this line is reached.
            ' As a result, every code not matched above gets SPT, including bond, modulus and OCR
            ' codes and any unknown number such as 0.
            If lstTT.Count = 0 Then lstTT.Add(SoilEquationReferenceList.TEST_TYPE_SPT)
            Return lstTT
        End Function
    End Class


End Module
End Namespace
