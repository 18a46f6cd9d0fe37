' Computes the stress and strain of a concrete section reinforced with GFRP bars, and supplies the
' CSA (Canadian concrete code) block factors and axial capacity used with it.
' GenerateAllSectionStressStrainsGFRP is the entry point. It sets the block-stress parameters,
' fills the concrete slice states with or without fibre reinforcement, and then works out every
' bar. The bars pass through CalculateAllRebarStressesAndStrainsGFRP, then
' CalculateRebarsStressesAndStrainsGFRP, then Return_GFRPStressAtStrain. Embedded steel shapes
' come last. The structures below hold the bar, slice, node and polygon state that these steps
' read and write.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_DetailsSectionComputation
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_Materials

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection

    Partial Public Class ConcreteDetailedSection


        Public Sub GenerateAllSectionStressStrainsGFRP(ByRef RC As StructuralMaterial, ByRef RM As GFRP_Material, ByRef CD As ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef ang As Double, ByRef CS As ConcreteSection, ByRef PHI_MAT As Double, ByRef MyI As ProjectInformation)

            Dim Beta1 As Double
            Dim alpha1 As Double
            ' Stays 0 unless the code is ACI, where it becomes 2; the same value is handed to the
            ' slice and bar routines.
            Dim EQC_Type As Integer = 0

            Call Set_BlockStress_Parameters(Beta1, alpha1, RC.Fc, CD, MyI, CS.Type)


            If CD.IsACI Then
                EQC_Type = 2
            End If



            If CS.UseFiberReinforcement = False Then
                Call GenerateAllSliceStressStrains(RC, CD, eCmax, eTmax, sCmax, sTmax,
                                               ang, alpha1, Beta1, EQC_Type, MyI)
            Else

                ' With fibres, the ACI cracking stress sets the failure strain. For example, fCr =
                ' 3.3 and E = 27000 give eFailure ≈ 0.000122.
                Dim fCr As Double = RCsolver.sigmaCrackingACI(RC.Fc, MyI)

                Dim eFailure As Double = fCr / RC.E
                Dim Vfrp As Double = CS.Fe3

                Call GenerateAllSliceStressStrainsWithFiberReinforcement(RC, CD, eCmax, eTmax, sCmax, sTmax,
                                                ang, alpha1, Beta1, EQC_Type, MyI, fCr, eFailure, Vfrp)
            End If

            ' Bars are processed after the concrete slices, using the same extreme strains,
            ' extreme nodes and angle.
            Call CalculateAllRebarStressesAndStrainsGFRP(RM, RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, EQC_Type, PHI_MAT, MyI)


            If PolyBeams IsNot Nothing Then
                Dim S As StructuralMaterial
                S = Nothing
                ' Each steel shape i is paired with CS.SteelBMS(i), so the two lists must stay in
                ' the same order and have the same length. Each shape gets its own E and Fb but a
                ' fixed eru of 0.0675.
                For i As Integer = 0 To PolyBeams.Count - 1

                    S.E = CS.SteelBMS(i).BM.E
                    S.Fb = CS.SteelBMS(i).BM.Fy
                    S.eru = 0.0675

                    Call CalculatePolySteelStressStrain(PolyBeams(i), S, CD, eCmax, eTmax, sCmax, sTmax, ang, MyI)
                Next
            End If

        End Sub


        Public Sub CalculateAllRebarStressesAndStrainsGFRP(ByRef RM As GFRP_Material, ByRef RC As StructuralMaterial,
                                     ByRef CD As ConcreteCode,
                                     ByRef eCmax As Double, ByRef eTmax As Double,
                                     ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl,
                                     ByRef ang As Double,
                                     ByRef Beta1 As Double, ByRef alpha1 As Double,
                                     ByRef EQC_Type As Integer, ByVal PHI_DESIGN As Double, ByRef MyI As ProjectInformation)

            ' With On Error Resume Next, an error on one bar does not stop the loop over the
            ' others.
            On Error Resume Next

            ' Strains are sampled along the direction normal to the given angle, so the angle is
            ' turned by 90 degrees here.
            Dim ANGNORMAL As Double = ang + Math.PI / 2

            If MyRB IsNot Nothing Then
                For i As Integer = 0 To MyRB.GetUpperBound(0)
                    Call CalculateRebarsStressesAndStrainsGFRP(MyRB(i), RM, RC, CD, eCmax, eTmax, sCmax, sTmax, ANGNORMAL, Beta1, alpha1, EQC_Type, PHI_DESIGN, MyI)
                Next
            End If

        End Sub

        Public Sub CalculateRebarsStressesAndStrainsGFRP(ByRef R As RebarPositioned, ByRef RM As GFRP_Material, ByRef RC As StructuralMaterial,
                                                      ByRef CD As ConcreteCode,
                                                      ByRef eCmax As Double, ByRef eTmax As Double,
                                                      ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double,
                                                      ByRef Beta1 As Double, ByRef alpha1 As Double,
                                                      ByRef EQC_Type As Integer, ByRef PHI_DESIGN As Double, ByRef MyI As ProjectInformation)

            On Error Resume Next

            Dim SCALE As Double = 1

            R.e = 0
            ' A positive strain means tension. Only tensile bars carry stress; a zero or negative
            ' strain leaves the bar at zero stress and force.
            R.e = ReturnStrainAtRebar(R, sCmax, angNormal, sTmax, eCmax, eTmax)

            If R.e > 0 Then
                R.F = 0
                R.Fcalc = 0
                R.s = 0
                R.scalc = 0

                R.s = Return_GFRPStressAtStrain(R.e, PHI_DESIGN, RM, SCALE, R.RB.D)
                R.scalc = R.s
                R.IsTensile = True
            Else
                R.s = 0
                R.scalc = 0
                R.scalc = 0
                R.F = R.RB.Ast * R.s * MyI.ConvFY
                R.Fcalc = R.RB.Ast * R.scalc * MyI.ConvFY

                R.IsTensile = False

            End If

            ' Forces are recomputed after both branches as bar area × stress × ConvFY, so F and
            ' Fcalc always match the final s and scalc.
            R.F = R.RB.Ast * R.s * MyI.ConvFY
            R.Fcalc = R.RB.Ast * R.scalc * MyI.ConvFY

        End Sub

        Public Function Return_GFRPStressAtStrain(ByRef e As Double, ByRef PHI_DESIGN As Double, ByRef RM As GFRP_Material, ByRef kYield As Double, ByRef dBar As Double) As Double

            ' Compressive strain gives no stress.
            If e < 0 Then Return 0

            ' The limit strain is the design strength divided by the modulus. For example, PHI =
            ' 1, Fy = 1000 and E = 50000 give eu = 0.02. A strain of 0.01 then gives 500, and 0.03
            ' is capped at 1000.
            Dim eu As Double = PHI_DESIGN * RM.GetFy(dBar) / RM.E

            Dim fs As Double = Math.Abs(e) * RM.E
            ' Both sides are rounded to 6 decimals, so a strain that differs from eu only in the
            ' 7th decimal is treated as elastic.
            If Math.Abs(Math.Round(e, 6)) <= Math.Round(eu, 6) Then
                fs = Math.Abs(Math.Min(Math.Abs(e), eu)) * RM.E
            Else
                fs = PHI_DESIGN * RM.GetFy(dBar)
            End If

            Return fs

        End Function

        ''' <summary>
        ''' The eT &gt;= eFD test runs first, so eT at or past eFD always gives 0.55. Between
        ''' 0.8*eFD and eFD the factor is 1.3 - 0.75*eT/eFD, so eT = 0.9*eFD gives 0.625.
        ''' </summary>
        Public Function ReturnPHI_GFRP(ByRef eT As Double, ByRef eFD As Double, ByRef C As ConcreteCode) As Double

            ' The ramp gives 0.7 at 0.8*eFD and 0.55 at eFD, so the factor is continuous across
            ' both bounds.
            Dim PHI As Double = 0.7
            If eT >= eFD Then
                PHI = 0.55
            ElseIf eT <= 0.8 * eFD Then
                PHI = 0.7
            Else
                PHI = 1.3 - 0.75 * eT / eFD
            End If
            Return PHI

        End Function

        Public Function CSA_ReturnB1(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double

            Dim temp As Double
            Dim fc1 As Double = fc

            ' fc is rescaled by the ratio of the UnitConvert fc factors for the project system and
            ' for NewtonMM, so the constants below apply to that basis. UnitConvert is indexed by
            ' the enum value minus 1.
            If MyI.UnitSystem <> UNITS.NewtonMM Then
                fc1 = fc1 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(UNITS.NewtonMM - 1).fc
            End If

            ' For example, fc1 = 40 gives 0.87. From fc1 = 120 upward the result stays at the 0.67
            ' floor.
            temp = 0.97 - 0.0025 * fc1
            temp = Math.Max(0.67, temp)

            Return temp

        End Function

        Public Function CSA_ReturnA1(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double

            Dim temp As Double
            Dim fc1 As Double = fc

            If MyI.UnitSystem <> UNITS.NewtonMM Then
                fc1 = fc1 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(UNITS.NewtonMM - 1).fc
            End If

            ' For example, fc1 = 40 gives 0.79. This factor also reaches the 0.67 floor at fc1 =
            ' 120.
            temp = 0.85 - 0.0015 * fc1
            temp = Math.Max(0.67, temp)

            Return temp

        End Function


        Public Function CSA_ReturnMaxCompression(ByRef fc As Double, ByRef Fy As Double, ByRef isSpiral As Double, ByRef CS As ConcreteSection, ByRef MyI As ProjectInformation) As Double

            ' The gross concrete area is taken from the polygon at index 1.
            Dim AgCONC As Double = Me.MyPoly.polygons(1).calcArea
            Dim Ast, Apr, Pe As Double

            Dim Fst, Fpr As Double, A1 As Double = CSA_ReturnA1(fc, MyI)
            Dim Fmax, kSpiral As Double

            If Me.MyRB IsNot Nothing Then
                For i As Integer = 0 To Me.MyRB.GetUpperBound(0)
                    Ast = Ast + Me.MyRB(i).RB.Ast
                Next
            End If
            If Me.MyRBprestress IsNot Nothing Then
                For i As Integer = 0 To Me.MyRBprestress.GetUpperBound(0)
                    Apr = Apr + Me.MyRBprestress(i).RB.Ast
                    ' The effective prestress forces are summed and later subtracted from the
                    ' capacity.
                    Pe = Pe + Me.MyRBprestress(i).Pe_f
                Next
            End If
            If PolyBeams.Count > 0 Then
                For i As Integer = 0 To PolyBeams.Count - 1

                    ' An internal steel shape has fc removed from its Fy, which deducts the
                    ' concrete it displaces; an external shape counts at full Fy.
                    If CS.SteelBMS(i).IsInternal = False Then
                        Fst = Fst + (CS.SteelBMS(i).BM.Fy) * CS.SteelBMS(i).BM.A
                    Else
                        Fst = Fst + (CS.SteelBMS(i).BM.Fy - fc) * CS.SteelBMS(i).BM.A
                    End If

                Next
            End If

            kSpiral = 0.8
            ' A True flag converted to Double is -1, which selects the spiral factor. Any
            ' prestressing area overrides both values with 0.85.
            If isSpiral = -1 Then kSpiral = 0.9
            If Apr > 0 Then kSpiral = 0.85

            ' Example with no prestress, no steel shapes and ConvFY = 1: A1 = 0.79, fc = 40, Ag =
            ' 100000, Ast = 2000 and Fy = 400 give 2012920 + 680000 = 2692920. With kSpiral = 0.8
            ' the result is 2154336.
            Fmax = ((0.65 * A1 * fc * (AgCONC - Ast - Apr)) + 0.85 * Fy * Ast + 0.9 * Fst) * MyI.ConvFY - Pe
            CSA_ReturnMaxCompression = kSpiral * Fmax


        End Function
    End Class

    Structure LongBar

        Dim RB As Rebar
        Dim nBars As Integer
        Dim POS1 As Double
        Dim POS2 As Double
        Dim Indx1 As Integer
        Dim Indx2 As Integer
        Dim X As Double
        Dim Y As Double

    End Structure
    ''' <summary>
    ''' Holds one longitudinal bar: its position, its bar data, and the strain, stress and force
    ''' written by the GFRP routines.
    ''' </summary>
    Structure RebarPositioned

        Public X As Double
        Public Y As Double
        Public RB As Rebar

        ''' <summary>
        ''' Strain at the bar centre; a positive value means tension.
        ''' </summary>
        Public e As Double
        ''' <summary>
        ''' Force equal to bar area × s × ConvFY; Fcalc is the same product using scalc.
        ''' </summary>
        Public F As Double
        Public Fcalc As Double
        Public s As Double
        Public scalc As Double

        Public IsTensile As Boolean

        Dim d As Double
        Dim MyBackColor As Color
        Dim Pe As Double
        Dim Pe_f As Double
        Dim ep_f As Double
        Dim ep_adapt As Double
        Dim Euser As Double
        Dim Pu_strand As Double

        ' for graphics 2009

        Public GRP As Drawing2D.GraphicsPath
        Public IsSelected As Boolean

        Public Describe As String
        Public GROUP As String
        Public PLACEMENT As Integer
        Public ConnectLeftBar As Integer
        Public ConnectRightBar As Integer
        Public IsExaminedForLong As Boolean


    End Structure
    Structure RebarShear


        Dim POS() As sNodeCl

        ' for graphics 2009
        Public GRP As Drawing2D.GraphicsPath
        Public IsCircular As Boolean

        Dim RB As Rebar
        Dim IsSelected As Boolean

        Public Describe As String
        Public GROUP As String
        Public PLACEMENT As Integer

        Public Spacing As Double

    End Structure

    ''' <summary>
    ''' Strain, stress and force of one slice, held per polygon in ResultS.
    ''' </summary>
    Structure SliceResults

        Dim strain As Double
        Dim stress As Double
        Dim Force As Double

    End Structure
    Public Structure sNode

        '''<summary>
        '''Name of the Node
        '''</summary>
        Friend name As String

        '''<summary>
        '''x Coordinate
        '''</summary>
        Friend x As Double

        '''<summary>
        '''y coordinate
        '''</summary>
        Friend y As Double

        '''<summary>
        '''z coordinate
        '''</summary>
        Friend z As Double

        '''<summary>
        ''' Linked Path with the previous node in an array
        '''</summary>
        Friend linkPrev As Int32

        '''<summary>
        ''' Linked Path with the next node in an array
        '''</summary>
        Friend linkNext As Int32

        '''<summary>
        '''Side Link
        '''</summary>
        Friend sidelinkTo As Int32

        Friend usedTimes As Int32

        Friend isKorufh As Boolean

        Public e As Double
        Public f As Double
        Public N As Double
        Public d As Double


    End Structure
    ''' <summary>
    ''' The vertex array, its count, the area, the centroid and a display colour are kept together
    ''' with ResultS.
    ''' </summary>
    Structure sPolygon
        '''<summary>
        '''Array of the Vertexes
        '''</summary>
        Friend vertex() As sNode
        '''<summary>
        '''Number of Vertexes
        '''</summary>
        Friend vertexCount As Int32

        '''<summary>
        '''Area
        '''</summary>
        Friend area As Double
        '''<summary>
        '''Centroid
        '''</summary>
        Friend centroid As sNode
        Public MyBackColor As Color

        Public ResultS As SliceResults

    End Structure

End Module
End Namespace
