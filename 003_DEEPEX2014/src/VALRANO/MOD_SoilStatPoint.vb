' Holds soil statistic points and shared helpers that work on lists of them. Each point carries a
' value VAL, a location, a depth, soil and boring indices, and a list of input values tagged by
' type. The shared Find functions reduce a list to its maximum, minimum, mean and population
' standard deviation. FindStandardDeviation needs the mean from FindAverage passed in by the
' caller. Integer Input_ and Item_ codes, declared as constants at the end of the class, select
' cases in a set of lookups: storage name, display label, rounding digits, unit label and unit
' conversion factor. ModifyUnits uses the conversion factors to rescale a point in place, and
' Clone or CloneBasic make separate copies.
Option Strict On
Namespace DEEPEX2014

''' <summary>
''' Module members are promoted to the enclosing namespace, so SoilStatPoint and SoilInputVal can be
''' named without the module prefix.
''' </summary>
Module MOD_SoilStatPoint

    ''' <summary>
    ''' One value placed in space. The shared Find functions treat VAL as the quantity to summarize,
    ''' while InputVals keeps values tagged with Input_ codes that ModifyUnits converts.
    ''' </summary>
    Public Class SoilStatPoint

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   DATA
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public VAL As Double
        ''' <summary>
        ''' Result rows held as strings. Clone copies them only when asked; otherwise a clone keeps
        ''' the fresh MyXML_Result built by its own field initializer.
        ''' </summary>
        Public MyXML As New MOD_XmlResults.MyXML_Result
        ''' <summary>
        ''' Each entry is a SoilInputVal structure, so reading an element yields a copy. Changing an
        ''' entry means writing it back by index, as ModifyUnits does.
        ''' </summary>
        Public InputVals As New List(Of SoilInputVal)


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   METADATA
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public x, y, z As Double
        ''' <summary>
        ''' Scaled by the length factor in ModifyUnits together with x, y and z, and rounded with
        ''' them when requested.
        ''' </summary>
        Public depth As Double
        ''' <summary>
        ''' Starts at -1. Both Clone and CloneBasic copy whatever value it holds.
        ''' </summary>
        Public SoilTypeIndex As Integer = -1

        ''' <summary>
        ''' Holds one of the Item_ codes; the parameterless ReturnItemType turns it into a label.
        ''' </summary>
        Public ItemType As Integer
        ''' <summary>
        ''' Starts at -1. CloneBasic does not copy it, so a basic copy keeps -1.
        ''' </summary>
        Public EquationReference As Integer = -1
        Public BoringIndex As Integer

        ''' <summary>
        ''' Returns NaN for an empty list, otherwise the largest VAL; VALs 3, 7, 5 give 7. Math.Max
        ''' returns NaN when either argument is NaN, so a single NaN VAL makes the whole result NaN.
        ''' </summary>
        Public Shared Function FindMax(ByRef v As List(Of SoilStatPoint)) As Double

            Dim i As Integer
            FindMax = Double.NaN
            If v.Count < 1 Then Exit Function

            ' Seeding with the first VAL instead of a fixed sentinel keeps the result correct when
            ' every value is negative.
            FindMax = v(0).VAL
            For i = 0 To v.Count - 1
                FindMax = Math.Max(FindMax, v(i).VAL)
            Next
        End Function

        ''' <summary>
        ''' Mirror of FindMax: NaN on an empty list, otherwise the smallest VAL, with Math.Min
        ''' likewise passing any NaN VAL through. VALs 3, 7, 5 give 3.
        ''' </summary>
        Public Shared Function FindMin(ByRef v As List(Of SoilStatPoint)) As Double

            Dim i As Integer
            FindMin = Double.NaN
            If v.Count < 1 Then Exit Function

            FindMin = v(0).VAL
            For i = 0 To v.Count - 1
                FindMin = Math.Min(FindMin, v(i).VAL)
            Next
        End Function


        ''' <summary>
        ''' Sums VAL over the list and divides by the count, giving the arithmetic mean; VALs 2, 4,
        ''' 6 give 12 / 3 = 4. The NaN preset is replaced with 0 before summing, so an empty list
        ''' reaches 0 / 0 in Double arithmetic, which also yields NaN.
        ''' </summary>
        Public Shared Function FindAverage(ByRef v As List(Of SoilStatPoint)) As Double

            Dim i As Integer
            FindAverage = Double.NaN
            If v.Count < 0 Then Exit Function

            FindAverage = 0
            For i = 0 To v.Count - 1
                FindAverage = FindAverage + v(i).VAL
            Next
            ' The sum is a Double and the count an Integer, so this is floating-point division,
            ' not integer division.
            FindAverage = FindAverage / (v.Count)
        End Function

        ''' <summary>
        ''' Population standard deviation: the squared deviations are divided by the count, not by
        ''' the count minus one. AVE must be the mean of the same list, such as FindAverage's
        ''' result, and is only read. With an empty list c is -1, the loop is skipped and 0 / 0
        ''' yields NaN.
        ''' </summary>
        Public Shared Function FindStandardDeviation(ByRef v As List(Of SoilStatPoint), ByRef AVE As Double) As Double

            Dim i As Integer
            Dim c As Integer
            Dim y As Double = 0
            ' c is the last index, so c + 1 below is the element count.
            c = v.Count - 1
            For i = 0 To c
                ' This sums squared deviations, divided by the count below. For values 2, 4, 6
                ' with AVE 4 the sum is 4 + 0 + 4 = 8, giving Sqrt(8 / 3) = 1.633.
                y = y + (v(i).VAL - AVE) ^ 2
            Next
            FindStandardDeviation = Math.Sqrt(y / (c + 1))
        End Function


        ''' <summary>
        ''' Makes a new point with every scalar field copied. InputVals gets a new list, and because
        ''' SoilInputVal is a structure each added element is a copy. Editing the clone's inputs
        ''' therefore cannot change this point's inputs. MyXML rows are copied only when
        ''' OptCopyXmlCalc is True.
        ''' </summary>
        Public Function Clone(ByVal OptCopyXmlCalc As Boolean) As SoilStatPoint
            clone = New SoilStatPoint
            clone.VAL = VAL

            clone.x = x
            clone.y = y
            clone.z = z
            clone.depth = depth
            clone.SoilTypeIndex = SoilTypeIndex
            clone.ItemType = ItemType
            clone.EquationReference = EquationReference
            clone.BoringIndex = BoringIndex

            For Each inp As SoilInputVal In InputVals
                ' This local x shadows the x field only inside the loop; the coordinate itself was
                ' already copied above.
                Dim x As SoilInputVal = inp
                clone.InputVals.Add(x)
            Next

            If OptCopyXmlCalc = True Then
                ' Strings are added one by one into the clone's own MyRow, so the two points do
                ' not share that list.
                For Each s As String In MyXML.MyRow
                    clone.MyXML.MyRow.Add(s)
                Next
            End If

            Return clone
        End Function

        ''' <summary>
        ''' Copies only x, y, z, depth, SoilTypeIndex and BoringIndex. In the copy VAL stays 0,
        ''' ItemType 0 and EquationReference -1, and InputVals and MyXML are new, unfilled
        ''' instances.
        ''' </summary>
        Public Function CloneBasic() As SoilStatPoint
            CloneBasic = New SoilStatPoint
            CloneBasic.x = x
            CloneBasic.y = y
            CloneBasic.z = z
            CloneBasic.depth = depth
            CloneBasic.SoilTypeIndex = SoilTypeIndex
            CloneBasic.BoringIndex = BoringIndex
        End Function


        ''' <summary>
        ''' Maps an Input_ code to a plain-text name with no Greek letters, unlike
        ''' GetInputDescription. The return value is never preset, so any code without a case, such
        ''' as Input_Specific_Gravity (26) or -1, returns Nothing rather than an empty string.
        ''' </summary>
        Public Shared Function ReturnInputDBname(ByRef InputType As Integer) As String

            Select Case InputType
                Case Is = Input_SPT : ReturnInputDBname = "Nspt"
                Case Is = Input_SPT_Corrected : ReturnInputDBname = "Nspt.cor"
                Case Is = Input_CPT : ReturnInputDBname = "CPT"
                Case Is = Input_DR : ReturnInputDBname = "DR"
                Case Is = Input_SVT : ReturnInputDBname = "s.vt"
                Case Is = Input_SVE : ReturnInputDBname = "s.ve"
                Case Is = Input_Depth : ReturnInputDBname = "Depth: "
                Case Is = Input_PI : ReturnInputDBname = "PI"
                Case Is = Input_LL : ReturnInputDBname = "LL"
                Case Is = Input_SPT_N60 : ReturnInputDBname = "N60"
                Case Is = Input_SPT_N1_60 : ReturnInputDBname = "(N1)60"
                Case Is = Input_FRICTION : ReturnInputDBname = "PHI"
                Case Is = Input_PRESSL : ReturnInputDBname = "Plim"
                Case Is = Input_PL : ReturnInputDBname = "PL"
                Case Is = Input_OCR : ReturnInputDBname = "OCR"
                Case Is = INPUT_CPT_Qt : ReturnInputDBname = "qt"
                Case Is = Input_SU : ReturnInputDBname = "Su"
                Case Is = Input_ConfiningPressure : ReturnInputDBname = "ConfPressure"
                Case Is = Input_CompressiveStrength : ReturnInputDBname = "Qu"
                Case Is = Input_eF_StrainAtFailure : ReturnInputDBname = "eF"
                Case Is = Input_eF_Peak : ReturnInputDBname = "eFpeak"
                Case Is = Input_SU_peak : ReturnInputDBname = "Su.peak"
                Case Is = Input_GAMMA_DRY : ReturnInputDBname = "g.Dry"
                Case Is = Input_GAMMA_BULK : ReturnInputDBname = "g.Bulk"
                Case Is = Input_GAMMA_TOTAL : ReturnInputDBname = "g.Total"
                Case Is = Input_MOISTURE_PERCENT : ReturnInputDBname = "Wc"
                Case Is = Input_Percent_Gravel : ReturnInputDBname = "Gravel.p"
                Case Is = Input_Percent_Sand : ReturnInputDBname = "Sand.p"
                Case Is = Input_Percent_Fines : ReturnInputDBname = "Fines.p"
                Case Is = Input_Percent_Gravel_Coarse : ReturnInputDBname = "Gravel.Coarse.p"
                Case Is = Input_Percent_Gravel_Fine : ReturnInputDBname = "Gravel.Fine.p"
                Case Is = Input_Percent_Sand_Coarse : ReturnInputDBname = "Sand.Coarse.p"
                Case Is = Input_Percent_Sand_Medium : ReturnInputDBname = "Sand.Medium.p"
                Case Is = Input_Percent_Sand_Fine : ReturnInputDBname = "Sand.Fine.p"
                Case Is = Input_Percent_Silt : ReturnInputDBname = "Silt.p"
                Case Is = Input_Percent_Clay : ReturnInputDBname = "Clay.p"
                Case Is = Input_Percent_Organics : ReturnInputDBname = "Organics.p"
                Case Is = Input_CASANGRANDE_CUP_BLOWS : ReturnInputDBname = "Casagrande.cup.N"
                Case Is = Input_Cone_Penetration_Initial : ReturnInputDBname = "Cone.Pen.mm.i"
                Case Is = Input_Cone_Penetration_Final : ReturnInputDBname = "Cone.Pen.mm.f"
                Case Is = Input_Pmax : ReturnInputDBname = "Pmax"
                Case Is = Input_VoidRatio : ReturnInputDBname = "VoidRatio"
                Case Is = Input_CompressionRatio : ReturnInputDBname = "Cc"
                Case Is = Input_RecompressionRatio : ReturnInputDBname = "Cr"
                Case Is = Input_Cv : ReturnInputDBname = "Cv"
            End Select

        End Function


        ''' <summary>
        ''' Gives a display label for an Input_ code. OptionShort True returns compact labels, and
        ''' False returns longer wording for most codes. Greek symbols come from the GREEK_
        ''' constants. The result starts as an empty string, so an unmatched code returns "" in
        ''' either mode. Both branches list the same codes, so a code added to one belongs in the
        ''' other too.
        ''' </summary>
        Public Shared Function GetInputDescription(ByRef InputType As Integer, ByVal OptionShort As Boolean) As String

            GetInputDescription = ""
            If OptionShort = True Then
                Select Case InputType
                    Case Is = Input_SPT : GetInputDescription = "Nspt"
                    Case Is = Input_SPT_Corrected : GetInputDescription = "Nspt.cor"
                    Case Is = Input_CPT : GetInputDescription = "CPT"
                    Case Is = Input_DR : GetInputDescription = "DR"
                    Case Is = Input_SVT : GetInputDescription = GREEK_Sigma & ".vt"
                    Case Is = Input_SVE : GetInputDescription = GREEK_Sigma & ".ve"
                    Case Is = Input_Depth : GetInputDescription = "Depth: "
                    Case Is = Input_PI : GetInputDescription = "PI"
                    Case Is = Input_LL : GetInputDescription = "LL"
                    Case Is = Input_SPT_N60 : GetInputDescription = "N60"
                    Case Is = Input_SPT_N1_60 : GetInputDescription = "(N1)60"
                    Case Is = Input_FRICTION : GetInputDescription = GREEK_PHI
                    Case Is = Input_PRESSL : GetInputDescription = "Plim"
                    Case Is = Input_PL : GetInputDescription = "PL"
                    Case Is = Input_OCR : GetInputDescription = "OCR"
                    Case Is = INPUT_CPT_Qt : GetInputDescription = "qt"
                    Case Is = Input_SU : GetInputDescription = "Su"
                    Case Is = Input_ConfiningPressure : GetInputDescription = "Conf. p"
                    Case Is = Input_CompressiveStrength : GetInputDescription = "Qu"
                    Case Is = Input_eF_StrainAtFailure : GetInputDescription = GREEK_Epsilon & ".f"
                    Case Is = Input_eF_Peak : GetInputDescription = GREEK_Epsilon & "f.peak"
                    Case Is = Input_SU_peak : GetInputDescription = "Su.peak"
                    Case Is = Input_GAMMA_DRY : GetInputDescription = GREEK_GAMMA & ".dry"
                    Case Is = Input_GAMMA_BULK : GetInputDescription = GREEK_GAMMA & ".bulk"
                    Case Is = Input_GAMMA_TOTAL : GetInputDescription = GREEK_GAMMA & ".Total"
                    Case Is = Input_MOISTURE_PERCENT : GetInputDescription = "Wc"
                    Case Is = Input_Specific_Gravity : GetInputDescription = "gs"
                    '---------------------------------------------------------------------------
                    Case Is = Input_Percent_Gravel : GetInputDescription = "Gravel %"
                    Case Is = Input_Percent_Sand : GetInputDescription = "Sand %"
                    Case Is = Input_Percent_Fines : GetInputDescription = "Fines %"
                    Case Is = Input_Percent_Gravel_Coarse : GetInputDescription = "Coarse Gravel %"
                    Case Is = Input_Percent_Gravel_Fine : GetInputDescription = "Fine Gravel %"
                    Case Is = Input_Percent_Sand_Coarse : GetInputDescription = "Coarse Sand %"
                    Case Is = Input_Percent_Sand_Medium : GetInputDescription = "Medium Sand %"
                    Case Is = Input_Percent_Sand_Fine : GetInputDescription = "Fine Sand %"
                    Case Is = Input_Percent_Silt : GetInputDescription = "Silt %"
                    Case Is = Input_Percent_Clay : GetInputDescription = "Clay %"
                    Case Is = Input_Percent_Organics : GetInputDescription = "Organics %"
                    '---------------------------------------------------------------------------
                    '----------------------------------------------------------------SOIL INPUT----------------
                    Case Is = Input_CASANGRANDE_CUP_BLOWS : GetInputDescription = "Casagrande.cup.N"
                    Case Is = Input_Cone_Penetration_Initial : GetInputDescription = "Cone.Pen.mm.i"
                    Case Is = Input_Cone_Penetration_Final : GetInputDescription = "Cone.Pen.mm.f"
                    Case Is = Input_Pmax : GetInputDescription = "Pc.max"
                    Case Is = Input_VoidRatio : GetInputDescription = "e"
                    Case Is = Input_CompressionRatio : GetInputDescription = "C." & GREEK_Epsilon & "c"
                    Case Is = Input_RecompressionRatio : GetInputDescription = "Cr"
                    Case Is = Input_Cv : GetInputDescription = "Cv"
                End Select
            Else
                ' Several codes, such as Nspt, CPT, N60 and the friction angle, give the same text
                ' here as in the short branch.
                Select Case InputType
                    Case Is = Input_SPT : GetInputDescription = "Nspt"
                    Case Is = Input_SPT_Corrected : GetInputDescription = "Nspt.cor"
                    Case Is = Input_CPT : GetInputDescription = "CPT"
                    Case Is = Input_DR : GetInputDescription = "Relative density DR"
                    Case Is = Input_SVT : GetInputDescription = GREEK_Sigma & ".vt"
                    Case Is = Input_SVE : GetInputDescription = GREEK_Sigma & ".ve"
                    Case Is = Input_Depth : GetInputDescription = "Depth: "
                    Case Is = Input_PI : GetInputDescription = "Plasticity index PI"
                    Case Is = Input_LL : GetInputDescription = "Liquid limit LL"
                    Case Is = Input_SPT_N60 : GetInputDescription = "N60"
                    Case Is = Input_SPT_N1_60 : GetInputDescription = "(N1)60"
                    Case Is = Input_FRICTION : GetInputDescription = GREEK_PHI
                    Case Is = Input_PRESSL : GetInputDescription = "Pressuremeter limit PL"
                    Case Is = Input_PL : GetInputDescription = "Plastic Limit PL"
                    Case Is = Input_OCR : GetInputDescription = "Overconsolidation ratio OCR"
                    Case Is = INPUT_CPT_Qt : GetInputDescription = "CPT qt"
                    Case Is = Input_SU : GetInputDescription = "Undrained shear strength Su"
                    Case Is = Input_ConfiningPressure : GetInputDescription = "Confining pressure"
                    Case Is = Input_CompressiveStrength : GetInputDescription = "Compressive Strength Qu"
                    Case Is = Input_eF_StrainAtFailure : GetInputDescription = "Strain at failure " & GREEK_Epsilon & ".f"
                    Case Is = Input_eF_Peak : GetInputDescription = "Strain at peak strength " & GREEK_Epsilon & "f.peak"
                    Case Is = Input_SU_peak : GetInputDescription = "Peak undrained strength Su.peak"
                    Case Is = Input_GAMMA_DRY : GetInputDescription = "Dry density " & GREEK_GAMMA & ".dry"
                    Case Is = Input_GAMMA_BULK : GetInputDescription = "Bulk density " & GREEK_GAMMA & ".bulk"
                    Case Is = Input_GAMMA_TOTAL : GetInputDescription = "Total density " & GREEK_GAMMA & ".total"
                    Case Is = Input_MOISTURE_PERCENT : GetInputDescription = "Water content Wc"
                    Case Is = Input_Specific_Gravity : GetInputDescription = "Specific gravity of solids g.s"
                    '---------------------------------------------------------------------------
                    Case Is = Input_Percent_Gravel : GetInputDescription = "Percentage of Gravel"
                    Case Is = Input_Percent_Sand : GetInputDescription = "Percentage of Sand"
                    Case Is = Input_Percent_Fines : GetInputDescription = "Percentage of Fines"
                    Case Is = Input_Percent_Gravel_Coarse : GetInputDescription = "Percentage of Coarse Gravel"
                    Case Is = Input_Percent_Gravel_Fine : GetInputDescription = "Percentage of Fine Gravel"
                    Case Is = Input_Percent_Sand_Coarse : GetInputDescription = "Percentage of Coarse Sand"
                    Case Is = Input_Percent_Sand_Medium : GetInputDescription = "Percentage of Medium Sand"
                    Case Is = Input_Percent_Sand_Fine : GetInputDescription = "Percentage of Fine Sand"
                    Case Is = Input_Percent_Silt : GetInputDescription = "Percentage of Silt"
                    Case Is = Input_Percent_Clay : GetInputDescription = "Percentage of Clay"
                    Case Is = Input_Percent_Organics : GetInputDescription = "Percentage of Organics"
                    '---------------------------------------------------------------------------
                    '----------------------------------------------------------------SOIL INPUT----------------
                    Case Is = Input_CASANGRANDE_CUP_BLOWS : GetInputDescription = "Casagrande cup liquid limit blows"
                    Case Is = Input_Cone_Penetration_Initial : GetInputDescription = "Cone penetrometer liquid limit initial"
                    Case Is = Input_Cone_Penetration_Final : GetInputDescription = "Cone penetrometer liquid limit final"
                    Case Is = Input_Pmax : GetInputDescription = "Max. preconsolidation pressure"
                    Case Is = Input_VoidRatio : GetInputDescription = "Void ratio"
                    Case Is = Input_CompressionRatio : GetInputDescription = "Compression ratio"
                    Case Is = Input_RecompressionRatio : GetInputDescription = "Recompression ratio"
                    Case Is = Input_Cv : GetInputDescription = "Coefficient of consolidation"
                End Select
            End If

        End Function


        ''' <summary>
        ''' Gives the number of decimal places for an Input_ code. The stress and strength codes
        ''' SVT, SVE, SU, SU_peak and Pmax return 2 plus Project3D.GeneralInfo.RoundF, and the three
        ''' densities return RoundF alone. These therefore follow a project-wide setting, while the
        ''' other codes are fixed. If RoundF were 1, Input_SU would return 3. Codes with no case
        ''' fall through to 10, the same as Input_Cv.
        ''' </summary>
        Public Shared Function ReturnRoundDigits(ByRef InputType As Integer) As Integer
            Select Case InputType

                Case Is = Input_SPT : Return 2
                Case Is = Input_SPT_Corrected : Return 2
                Case Is = Input_CPT : Return 2
                Case Is = Input_DR : Return 2
                Case Is = Input_FRICTION : Return 2

                Case Is = Input_SVT : Return 2 + Project3D.GeneralInfo.RoundF
                Case Is = Input_SVE : Return 2 + Project3D.GeneralInfo.RoundF

                Case Is = Input_Depth : Return 3
                Case Is = Input_PI : Return 1
                Case Is = Input_PL : Return 1
                Case Is = Input_LL : Return 1
                Case Is = Input_SPT_N60 : Return 2
                Case Is = Input_SPT_N1_60 : Return 2
                Case Is = Input_PRESSL : Return 3
                Case Is = Input_OCR : Return 3
                Case Is = INPUT_CPT_Qt : Return 2

                Case Is = Input_SU : Return 2 + Project3D.GeneralInfo.RoundF
                Case Is = Input_ConfiningPressure : Return 1
                Case Is = Input_CompressiveStrength : Return 1
                Case Is = Input_eF_StrainAtFailure : Return 4
                Case Is = Input_eF_Peak : Return 4
                Case Is = Input_SU_peak : Return 2 + Project3D.GeneralInfo.RoundF

                Case Is = Input_GAMMA_DRY : Return Project3D.GeneralInfo.RoundF
                Case Is = Input_GAMMA_BULK : Return Project3D.GeneralInfo.RoundF
                Case Is = Input_GAMMA_TOTAL : Return Project3D.GeneralInfo.RoundF
                Case Is = Input_MOISTURE_PERCENT : Return 2
                Case Is = Input_Specific_Gravity : Return 3

                Case Is = Input_CASANGRANDE_CUP_BLOWS : Return 0
                Case Is = Input_Cone_Penetration_Initial : Return 2
                Case Is = Input_Cone_Penetration_Final : Return 2
                Case Is = Input_Pmax : Return 2 + Project3D.GeneralInfo.RoundF
                Case Is = Input_VoidRatio : Return 3
                Case Is = Input_CompressionRatio : Return 4
                Case Is = Input_RecompressionRatio : Return 4
                Case Is = Input_Cv : Return 10

            End Select

            Return 10

        End Function


        ''' <summary>
        ''' Gives the unit label for an Input_ code, mixing fixed strings with labels read from the
        ''' project information MyI. Codes without a case, such as void ratio, Cc, Cr and specific
        ''' gravity, return an empty string, while CPT and OCR return a single space.
        ''' </summary>
        Public Shared Function ReturnUnits(ByRef InputType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As String
            Select Case InputType
                Case Is = Input_SPT_N60, Input_SPT, Input_SPT_N1_60, Input_SPT_Corrected
                    ' UnitSystem 1 gives blows per foot; any other value gives the per-30 cm
                    ' label.
                    If MyI.UnitSystem = 1 Then Return "bpf" Else Return "b/30cm"
                Case Is = Input_CPT : Return " "
                Case Is = Input_DR : Return "%"
                Case Is = Input_FRICTION : Return "deg"
                Case Is = Input_SVT : Return MyI.UnitS
                Case Is = Input_SVE : Return MyI.UnitS
                Case Is = Input_Depth : Return MyI.UnitL
                Case Is = Input_PI : Return "%"
                Case Is = Input_PL : Return "%"
                Case Is = Input_LL : Return "%"
                Case Is = Input_PRESSL : Return MyI.UnitFy 'press
                Case Is = Input_OCR : Return " "
                Case Is = INPUT_CPT_Qt : Return "qt"
                Case Is = Input_SU : Return MyI.UnitC
                ' The label is fixed at psi whatever the unit system, and ReturnConversionFactor
                ' likewise leaves this code at 1.
                Case Is = Input_ConfiningPressure : Return "psi"
                Case Is = Input_CompressiveStrength : Return MyI.UnitFy
                Case Is = Input_eF_StrainAtFailure : Return "%"
                Case Is = Input_eF_Peak : Return "%"
                Case Is = Input_SU_peak : Return MyI.UnitC

                Case Is = Input_GAMMA_BULK : Return MyI.UnitDS
                Case Is = Input_GAMMA_DRY : Return MyI.UnitDS
                Case Is = Input_GAMMA_TOTAL : Return MyI.UnitDS

                Case Is = Input_MOISTURE_PERCENT : Return "%"
                Case Is = Input_Percent_Gravel : Return "%"
                Case Is = Input_Percent_Sand : Return "%"
                Case Is = Input_Percent_Fines : Return "%"
                Case Is = Input_Percent_Gravel_Coarse : Return "%"
                Case Is = Input_Percent_Gravel_Fine : Return "%"
                Case Is = Input_Percent_Sand_Coarse : Return "%"
                Case Is = Input_Percent_Sand_Medium : Return "%"
                Case Is = Input_Percent_Sand_Fine : Return "%"
                Case Is = Input_Percent_Silt : Return "%"
                Case Is = Input_Percent_Clay : Return "%"
                Case Is = Input_Percent_Organics : Return "%"

                Case Is = Input_CASANGRANDE_CUP_BLOWS : Return "" 'No units value
                Case Is = Input_Cone_Penetration_Initial : Return "mm"
                Case Is = Input_Cone_Penetration_Final : Return "mm"
                Case Is = Input_Pmax : Return MyI.UnitS
                ' The length label gets "2/year" appended, so a length label of "m" gives
                ' "m2/year".
                Case Is = Input_Cv : Return MyI.UnitL & "2/year"
            End Select

            Return ""
        End Function

        ''' <summary>
        ''' Instance shortcut that passes this point's ItemType to the shared overload of the same
        ''' name.
        ''' </summary>
        Public Function ReturnItemType() As String
            Return ReturnItemType(ItemType)
        End Function

        ''' <summary>
        ''' Returns the multiplier that takes a value of the given Input_ code into the units
        ''' described by u. The result is preset to 1, so SPT counts, PI, PL and LL, and every code
        ''' without a case, leave values unchanged, as do the codes that return 1 explicitly.
        ''' Stresses and Pmax use u.S, Su uses u.c, limit and compressive strength use u.fc,
        ''' densities use u.D and depth uses u.L.
        ''' </summary>
        Public Shared Function ReturnConversionFactor(ByRef InputType As Integer, ByRef u As ModMain.UnitConversion) As Double
            ReturnConversionFactor = 1
            Select Case InputType
                ' Exit Function here keeps the preset factor of 1.
                Case Is = Input_SPT_N60, Input_SPT, Input_SPT_N1_60, Input_SPT_Corrected
                    Exit Function
                Case Is = INPUT_CPT_Qt : Return 1
                Case Is = Input_DR : Return 1
                Case Is = Input_FRICTION : Return 1
                Case Is = Input_SVT : Return u.S
                Case Is = Input_SVE : Return u.S
                Case Is = Input_Depth : Return u.L
                Case Is = Input_PI
                    Exit Function
                Case Is = Input_PL
                    Exit Function
                Case Is = Input_LL
                    Exit Function
                Case Is = Input_PRESSL : Return u.fc 'Force/L2
                Case Is = Input_OCR : Return 1
                Case Is = Input_SU : Return u.c
                Case Is = Input_ConfiningPressure : Return 1
                Case Is = Input_CompressiveStrength : Return u.fc
                Case Is = Input_eF_StrainAtFailure : Return 1
                Case Is = Input_eF_Peak : Return 1
                Case Is = Input_SU_peak : Return u.c

                Case Is = Input_GAMMA_DRY : Return u.D
                Case Is = Input_GAMMA_BULK : Return u.D
                Case Is = Input_GAMMA_TOTAL : return u.D

                Case Is = Input_MOISTURE_PERCENT : Return 1

                Case Is = Input_Pmax : Return u.S
                ' Cv carries a squared length per time, so the length factor is squared; a length
                ' factor of 3.28 gives about 10.76.
                Case Is = Input_Cv : Return u.L ^ 2
            End Select

        End Function


        ''' <summary>
        ''' Maps an Item_ code to a short label, taking Greek symbols from the GREEK_ constants; an
        ''' unknown code returns an empty string.
        ''' </summary>
        Public Shared Function ReturnItemType(ByRef MyItemType As Integer) As String
            Select Case MyItemType
                Case Is = Item_Friction : Return GREEK_PHI
                Case Is = Item_Su : Return "Su"
                Case Is = Item_Density : Return GREEK_GAMMA & ".t"
                Case Is = Item_c : Return "c'"
                Case Is = Item_E : Return "E"
                Case Is = Item_DR : Return "DR"
                Case Is = Item_e50 : Return GREEK_Epsilon & "50"
                Case Is = Item_kReese : Return "k.Reese"
                Case Is = Item_OCR : Return "OCR"
                Case Is = Item_Bond : Return "qBond"
                Case Is = Item_DensityDry : Return GREEK_GAMMA & ".dry"
                Case Is = Item_VoidRatio : Return "e"
                Case Is = Item_Cc : Return "Cc"
                Case Is = Item_Cr : Return "Cr"
                Case Is = Item_Cv : Return "Cv"
                Case Is = Item_PI : Return "PI"
                Case Is = Item_LL : Return "LL"
                Case Is = Item_PL : Return "PL"
                Case Is = Item_Wc : Return "Wc"
                Case Is = Item_rEUr : Return "rEur"
                Case Is = Item_mExp : Return "mExp"
                Case Is = Item_G0 : Return "G0"
                Case Is = Item_Permamility : Return "kz"
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Unit label for an Item_ code, read from MyI where it depends on the project.
        ''' Dimensionless items return a single space, while an unknown code returns an empty
        ''' string, so the two cases can be told apart.
        ''' </summary>
        Public Shared Function ReturnItemTypeUnits(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyItemType As Integer) As String
            Select Case MyItemType
                Case Is = Item_Friction : Return "deg"
                Case Is = Item_Su : Return MyI.UnitC
                Case Is = Item_Density : Return MyI.UnitDS
                Case Is = Item_c : Return MyI.UnitC
                Case Is = Item_E : Return MyI.UnitS
                Case Is = Item_DR : Return "%"
                Case Is = Item_e50 : Return " "
                Case Is = Item_kReese
                    ' For UnitSystem 1 this item is labeled psi; any other system uses the stress
                    ' label UnitS.
                    If MyI.UnitSystem = 1 Then Return "psi" Else Return MyI.UnitS
                Case Is = Item_OCR : Return " "
                Case Is = Item_Bond : Return MyI.UnitQ
                Case Is = Item_DensityDry : Return MyI.UnitDS
                Case Is = Item_VoidRatio : Return " "
                Case Is = Item_Cc : Return " "
                Case Is = Item_Cr : Return " "
                Case Is = Item_Cv : Return MyI.UnitL & "2/year"
                Case Is = Item_PI : Return " "
                Case Is = Item_LL : Return " "
                Case Is = Item_PL : Return " "
                Case Is = Item_Wc : Return "%"
                Case Is = Item_rEUr : Return " "
                Case Is = Item_mExp : Return " "
                Case Is = Item_G0 : Return MyI.UnitS
                ' The length label gets "/sec" appended, so "m" gives "m/sec".
                Case Is = Item_Permamility : Return MyI.UnitL & "/sec"
            End Select
            Return ""
        End Function


        ''' <summary>
        ''' Returns the first entry in InputVals whose Type matches myItmType; later duplicates are
        ''' never reached. When none matches it returns a default structure with Type -1 and val 0.
        ''' A structure result cannot be Nothing, so callers test Type. The returned value is a
        ''' copy, so changing it does not alter the list.
        ''' </summary>
        Public Function ReturnInputValByType(ByRef myItmType As Integer) As SoilInputVal
            Dim sv As SoilInputVal
            sv.Type = -1
            For Each d As SoilInputVal In InputVals
                If d.Type = myItmType Then Return d
            Next
            Return sv
        End Function

        ''' <summary>
        ''' Converts this point in place. Coordinates and depth are scaled by u.L, and each input
        ''' value by the factor ReturnConversionFactor gives for its own Type; VAL is left as it is.
        ''' Every call multiplies again, so calling it twice applies the factors twice. When DoRound
        ''' is True, rounding to u.rL digits touches only coordinates and depth, and input values
        ''' stay unrounded.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            Dim cf As Double
            Dim sv As SoilInputVal

            x *= u.L
            y *= u.L
            z *= u.L
            Me.depth *= u.L

            If DoRound = True Then
                x = Math.Round(x, u.rL)
                y = Math.Round(y, u.rL)
                z = Math.Round(z, u.rL)
                depth = Math.Round(depth, u.rL)
            End If


            For i As Integer = 0 To InputVals.Count - 1
                ' sv is a copy of the list element; for example, Input_SU with u.c of 0.5 turns a
                ' val of 40 into 20.
                sv = InputVals(i)
                cf = ReturnConversionFactor(sv.Type, u)
                sv.val *= cf
                ' Storing the modified copy back is what updates the list; without this assignment
                ' the scaling would be lost.
                InputVals(i) = sv
            Next

        End Sub


        ''' <summary>
        ''' Item_ codes name the property stored in ItemType and run from 0 upward without gaps.
        ''' </summary>
        Public Const Item_Friction As Integer = 0
        Public Const Item_Su As Integer = 1
        Public Const Item_Density As Integer = 2
        Public Const Item_c As Integer = 3
        Public Const Item_E As Integer = 4
        Public Const Item_DR As Integer = 5
        Public Const Item_e50 As Integer = 6
        Public Const Item_kReese As Integer = 7
        Public Const Item_OCR As Integer = 8
        Public Const Item_Bond As Integer = 9
        Public Const Item_DensityDry As Integer = 10
        Public Const Item_VoidRatio As Integer = 11
        Public Const Item_Cc As Integer = 12
        Public Const Item_Cr As Integer = 13
        Public Const Item_Cv As Integer = 14
        Public Const Item_PI As Integer = 15
        Public Const Item_LL As Integer = 16
        Public Const Item_PL As Integer = 17
        Public Const Item_Wc As Integer = 18
        Public Const Item_rEUr As Integer = 19
        Public Const Item_mExp As Integer = 20
        Public Const Item_G0 As Integer = 21
        Public Const Item_Permamility As Integer = 22
        ''' <summary>
        ''' Items_Max is the highest Item_ code, 22, not a count; there are 23 codes, so a loop over
        ''' all of them runs 0 To Items_Max.
        ''' </summary>
        Public Const Items_Max As Integer = Item_Permamility

        ''' <summary>
        ''' Input_ codes tag SoilInputVal.Type and select cases in the lookup functions above. A new
        ''' code needs a case in each lookup that should handle it, or it gets that lookup's
        ''' default.
        ''' </summary>
        Public Const Input_SPT As Integer = 0
        Public Const Input_SPT_Corrected As Integer = 1
        Public Const Input_CPT As Integer = 2
        Public Const Input_DR As Integer = 3
        Public Const Input_SVT As Integer = 4
        Public Const Input_SVE As Integer = 5
        Public Const Input_Depth As Integer = 6
        Public Const Input_PI As Integer = 7
        Public Const Input_LL As Integer = 8
        Public Const Input_SPT_N60 As Integer = 9
        Public Const Input_SPT_N1_60 As Integer = 10
        Public Const Input_FRICTION As Integer = 11
        Public Const Input_PRESSL As Integer = 12
        Public Const Input_PL As Integer = 13
        Public Const Input_OCR As Integer = 14
        Public Const INPUT_CPT_Qt As Integer = 15
        Public Const Input_SU As Integer = 16
        Public Const Input_ConfiningPressure As Integer = 17
        Public Const Input_CompressiveStrength As Integer = 18
        Public Const Input_eF_StrainAtFailure As Integer = 19
        Public Const Input_eF_Peak As Integer = 20
        Public Const Input_SU_peak As Integer = 21
        Public Const Input_GAMMA_DRY As Integer = 22
        Public Const Input_GAMMA_BULK As Integer = 23
        Public Const Input_GAMMA_TOTAL As Integer = 24
        Public Const Input_MOISTURE_PERCENT As Integer = 25
        Public Const Input_Specific_Gravity As Integer = 26
        '----------------------------------------------------------------
        Public Const Input_Percent_Gravel As Integer = 27
        Public Const Input_Percent_Sand As Integer = 28
        Public Const Input_Percent_Fines As Integer = 29
        Public Const Input_Percent_Gravel_Coarse As Integer = 30
        Public Const Input_Percent_Gravel_Fine As Integer = 31
        Public Const Input_Percent_Sand_Coarse As Integer = 32
        Public Const Input_Percent_Sand_Medium As Integer = 33
        Public Const Input_Percent_Sand_Fine As Integer = 34
        Public Const Input_Percent_Silt As Integer = 35
        Public Const Input_Percent_Clay As Integer = 36
        Public Const Input_Percent_Organics As Integer = 37
        '----------------------------------------------------------------
        Public Const Input_CASANGRANDE_CUP_BLOWS As Integer = 38
        Public Const Input_Cone_Penetration_Initial As Integer = 39
        Public Const Input_Cone_Penetration_Final As Integer = 40
        Public Const Input_Pmax As Integer = 41
        Public Const Input_VoidRatio As Integer = 42
        Public Const Input_CompressionRatio As Integer = 43
        Public Const Input_RecompressionRatio As Integer = 44
        Public Const Input_Cv As Integer = 45
        ''' <summary>
        ''' InputTypesNumber equals the highest code, 45, so there are 46 input types and a loop 0
        ''' To InputTypesNumber visits each one.
        ''' </summary>
        Public Const InputTypesNumber As Integer = Input_Cv


    End Class

    ''' <summary>
    ''' A typed number: val holds the value and Type an Input_ code. As a structure it is copied on
    ''' every assignment, list read or return, which is why ModifyUnits stores each changed entry
    ''' back by index.
    ''' </summary>
    Public Structure SoilInputVal
        Public val As Double
        Public Type As Integer
    End Structure


End Module
End Namespace
