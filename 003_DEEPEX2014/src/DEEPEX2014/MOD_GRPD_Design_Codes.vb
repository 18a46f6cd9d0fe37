' Computes GFRP reinforcement checks for concrete sections in the AASHTO style and writes each
' calculation step to a MyXML_Result report. Return_Vf_LRFD collects the shear area and dv from
' the section and passes them to Return_Vf_LRFD_DET. That method derives the bend radius, the
' bent-bar strength and the design stress cap. It then uses either the plain stirrup formula or
' Vs_COL for column-like section types 4, 7 and 8. Material factors come from Return_PHI_MAT as Cc
' × Ce. The minimum moment, reinforcement ratio, bar size, spacing and area helpers convert
' project units to the units of the formulas and convert the results back.
Namespace DEEPEX2014
Module MOD_GRPD_Design_Codes
    ''' <summary>
    ''' Module-wide list of design codes, filled by SetStandardCodes.
    ''' </summary>
    Public GFRPcodes As New List(Of GFRP_DesignCode)

    Public Class GFRP_DesignCode
        Public CodeName As String
        ''' <summary>
        ''' These defaults equal the literals in Return_Cc and Return_Ce, but those methods do not
        ''' read these fields, so editing a field does not change the factors used in the
        ''' calculations.
        ''' </summary>
        Public Cc As Double = 0.3
        Public Ce_Earth As Double = 0.7
        Public Ce_Str As Double = 0.8
        Public FS_LRFD As Double = 1.33

        Sub New()

        End Sub
        ''' <summary>
        ''' Empties the passed list and then adds one entry named AASHTO GFRP-2 that keeps the
        ''' default factors, so the list holds exactly one code afterwards.
        ''' </summary>
        Shared Sub SetStandardCodes(ByRef g As List(Of GFRP_DesignCode))
            g.Clear()
            Dim T1 As GFRP_DesignCode
            'AASHTO GFRP -2 
            T1 = New GFRP_DesignCode
            T1.CodeName = "AASHTO GFRP-2"
            g.Add(T1)
        End Sub


        ''' <summary>
        ''' Asw_Calc is an output: the caller receives the same shear area that is used in the
        ''' calculation.
        ''' </summary>
        Shared Function Return_Vf_LRFD(ByRef M As GFRP_Material, ByRef PHI_MAT As Double, ByRef SEC As ConcreteSection, ByRef MyI As ProjectInformation, _
                                       ByVal OptLookAtBot As Boolean, ByRef myxml As MyXML_Result, ByVal TreatAsSlab As Boolean, ByRef Asw_Calc As Double) As Double
            Dim avTemp As Double = SEC.Return_Asw(TreatAsSlab)
            Asw_Calc = avTemp
            Dim DVtemp As Double = SEC.Return_Dv(OptLookAtBot)
            Return Return_Vf_LRFD_DET(M, PHI_MAT, SEC, MyI, OptLookAtBot, myxml, DVtemp, avTemp, SEC.Rv, SEC.Sv)
        End Function


        Shared Function Return_Vf_LRFD_DET(ByRef M As GFRP_Material, ByRef PHI_MAT As Double, ByRef SEC As ConcreteSection, ByRef MyI As ProjectInformation, _
                                       ByVal OptLookAtBot As Boolean, ByRef myxml As MyXML_Result, _
                                       ByRef dv As Double, ByRef Av As Double, ByRef Rv As Rebar, ByRef sv As Double) As Double
            ' The default bend radius is three bar diameters; column-like types replace it with
            ' half the clear core width.
            Dim r As Double = 3 * Rv.D
            Dim IsCol As Boolean

            Select Case SEC.Type
                Case 4, 7, 8
                    r = 0.5 * (SEC.H - 2 * SEC.RStop(0).C - Rv.D)
                    myxml.Add_SimpleEqual("r", "bent", "0.5(D - 2 c - Dbar) =" & Math.Round(r, MyI.RoundDX), MyI.UnitD)
                    IsCol = True
                Case Else
                    myxml.Add_TwoParameterMultiply("r", "bent", "3", "", "D", "bar", Math.Round(r, MyI.RoundDX), MyI.UnitD)
            End Select

            Dim MMax As Double = 1.0
            If (Not MyI.UseEnglish) Then
                ' For non-English projects, the one-inch bar-size limit is scaled into project
                ' length units through the ratio of the UnitConvert entries.
                MMax *= UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If
            ' This test runs for every section type, so it also replaces the column radius with 4
            ' × Dbar when the bar is larger than one inch.
            If (Rv.D > MMax) Then
                myxml.Add_SimpleText("Shear bar greater than one inch, bent set to:")
                r = 4 * Rv.D
                myxml.Add_TwoParameterMultiply("r", "bent", "4", "", "D", "bar", Math.Round(r, MyI.RoundDX), MyI.UnitD)
            End If

            Dim Effk As Double = M.GetFy(Rv.D)
            myxml.Add_SimpleEqual("f", "y,bar", Math.Round(Effk, MyI.RoundF + 1), MyI.UnitFy & ", depends on bar size for GFRP")
            myxml.Add_SimpleEqual(GREEK_PHI, "mat", Math.Round(PHI_MAT, 3), " material strength reduction factor")

            Dim fb As Double = Effk * PHI_MAT

            myxml.Add_TwoParameterMultiply("f", "fd", "f", "y,bar", GREEK_PHI, "mat", Math.Round(fb, MyI.RoundF + 1), MyI.UnitFy & ", Eq. 2.4.2.1.-1 ")


            ' Bent-bar strength ratio: with r = 3D, 0.05×3 + 0.3 = 0.45, so ffu = 0.45 fb; with r
            ' = 4D, ffu = 0.5 fb. The Min on the next line only takes effect once r reaches 14 bar
            ' diameters.
            Dim ffu As Double = (0.05 * r / Rv.D + 0.3) * fb
            myxml.Add_TwoParameterMultiply("f", "fb", "f", "fd", "(0.05 r,bent/Db + 0.3)", "", Math.Round(ffu, MyI.RoundF + 1), MyI.UnitFy & ", Eq. 2.7.3.5.-3 ")
            ffu = Math.Min(ffu, fb)

            myxml.Add_TwoParameterMinComma("f", "fb", "f", "fb", "f", "fd", Math.Round(ffu, MyI.RoundF + 1), MyI.UnitFy)
            Dim ffv As Double = 0.004 * M.E

            myxml.Add_SimpleEqual("f", "fv", "0.004 E = " & Math.Round(ffv, MyI.RoundF + 1), MyI.UnitFy & ", Eq. 2.7.3.5-2")
            ' The design stress is the smaller of the strain-limited value 0.004 E and the
            ' bent-bar strength.
            ffv = Math.Min(ffv, ffu)

            If (IsCol) Then
                Return_Vf_LRFD_DET = Vs_COL(sv, Av, ffv, dv, SEC.IsSpiral, myxml, MyI) 'for design code facs of safety or if sec override is of, then this changes.
            Else
                ' Stirrup shear is Av·ffv·dv/sv, and MyI.ConvFY scales the product into the
                ' reported force unit.
                Return_Vf_LRFD_DET = Av * ffv * dv * MyI.ConvFY / sv
                myxml.Add_FractionTwoByOne("V", "f", "d A", "fv", "", "f", "fv", "", "S", "", "", Math.Round(Return_Vf_LRFD_DET, 3), MyI.UnitF)
            End If
        End Function

        ''' <summary>
        ''' Repeats the stress chain of Return_Vf_LRFD_DET without any report output, using Ce as
        ''' the material factor. Here the one-inch rule is applied only to non-column types, and the
        ''' unit test is UnitSystem &gt; 1 rather than UseEnglish.
        ''' </summary>
        Shared Function Return_ffv(ByRef M As GFRP_Material, ByRef Av As Double, ByRef Rv As Rebar, ByRef dv As Double, ByRef sv As Double, _
                                   ByRef myxml As MyXML_Result, ByRef Ce As Double, ByRef SEC As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            Dim r As Double = 3 * Rv.D
            Select Case SEC.Type
                Case 4, 7, 8
                    r = 0.5 * (SEC.H - 2 * SEC.RStop(0).C - Rv.D)
                Case Else
                    Dim MMax As Double = 1.0
                    If (MyI.UnitSystem > 1) Then
                        MMax *= UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    End If
                    If (Rv.D > MMax) Then
                        r = 4 * Rv.D
                    End If
            End Select

            Dim fb As Double = M.GetFy(Rv.D) * Ce
            Dim ffu As Double = (0.05 * r / Rv.D + 0.3) * fb
            ffu = Math.Min(ffu, fb)
            Dim ffv As Double = 0.004 * M.E
            ffv = Math.Min(ffv, ffu)
            Return ffv
        End Function


        ''' <summary>
        ''' IsSpiral is compared with zero: zero gives the plain stirrup formula and any other value
        ''' gives the inclined spiral formula.
        ''' </summary>
        Shared Function Vs_COL(ByRef S As Double, ByRef Av As Double, ByRef Fy As Double, ByRef d As Double, ByRef IsSpiral As Double, _
                               ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim theta As Double
            If IsSpiral = 0 Then
                Vs_COL = Av * Fy * d / S

                Vs_COL = (Vs_COL) * MyI.ConvFY
                MyXML.Add_FractionTwoByOne("V", "f", "d A", "fv", "", "f", "fv", "", "S", "", "", Math.Round(Vs_COL, 3), " " & MyI.UnitF & "(non spiral reinforcement)")
            Else
                ' The spiral angle comes from half the pitch over d. For example, S = 0.2 d gives
                ' v = 0.1, θ ≈ 5.71°, and sin θ + cos θ ≈ 1.0945, which is about 9% more than the
                ' stirrup formula.
                theta = Math.Atan(0.5 * S / d)
                MyXML.Add_TwoParameterFraction("Spiral reinfocement step v", "", "0.5 S", "v", "d", "", Math.Round(0.5 * S / d, 3), " ")
                MyXML.Add_SimpleEqual(GREEK_THETA, "", "atan(v)", Math.Round(theta * 180 / Math.PI, 3) & " degrees")
                Vs_COL = Av * Fy * (Math.Sin(theta) + Math.Cos(theta)) * d / S
                Vs_COL = (Vs_COL) * MyI.ConvFY
                MyXML.Add_FractionTwoByOne("V", "f", "d A", "fv", "", "f", "fv", "", "S", "v", "", Math.Round(Vs_COL, 3), MyI.UnitF)
            End If
        End Function


        ''' <summary>
        ''' Returns the concrete area that resists shear for the section type, with LookAtX choosing
        ''' the direction for the default shapes.
        ''' </summary>
        Shared Function ReturnConcreteShearArea(ByRef C As ConcreteSection, ByRef LookAtX As Boolean, ByRef OptLookAtBot As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim dv As Double = C.Return_Dv(OptLookAtBot)
            Select Case C.Type
                Case 4
                    ReturnConcreteShearArea = C.H * dv
                    MyXML.Add_TwoParameterMultiply("Area for shear A", "vc", "d", "v", "Diam", "", Math.Round(ReturnConcreteShearArea, MyI.RoundA), MyI.UnitA, Math.Round(dv, 3), Math.Round(C.H, 3))
                Case 7
                    ' Ring area from the outer diameter H and the diameter H − Dinside.
                    ReturnConcreteShearArea = Math.PI * (C.H ^ 2 - (C.H - C.Dinside) ^ 2) / 4
                    MyXML.Add_TwoParameterLastParenthesesPower("Area for shear A", "vc", "0.25 " & GREEK_PI, "", "(Diam-Di)", "", "2", Math.Round(ReturnConcreteShearArea, MyI.RoundA), MyI.UnitA)
                Case 8
                    ' Equals about 2.546 H² (8 × H² × sin22.5° × cos22.5° × 0.9). This case writes
                    ' no report line.
                    ReturnConcreteShearArea = 8 * (C.H * Math.Cos(22.5 / 180 * Math.PI) * C.H * Math.Sin(22.5 / 180 * Math.PI)) * 0.9
                Case Else
                    If (Not LookAtX) Then
                        ' Web width times depth to the top cover; the X direction below subtracts
                        ' cover from both sides of the width instead.
                        ReturnConcreteShearArea = C.Tw * (C.H - C.RStop(0).C)
                        MyXML.Add_ThreeParameterMerge("Area for shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", "c", "", "", ")", Math.Round(ReturnConcreteShearArea, MyI.RoundA), MyI.UnitA)
                    Else
                        ReturnConcreteShearArea = C.H * (C.Tw - 2 * C.RStop(0).C)
                        MyXML.Add_ThreeParameterMerge("Area for shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "c", "", "", ")", Math.Round(ReturnConcreteShearArea, MyI.RoundA), MyI.UnitA)
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Only the first soil-code entry, S(0), decides whether service factors apply.
        ''' </summary>
        Shared Function Return_PHI_MAT(ByRef tempUserCode As General_SoilCode, ByRef IsInGround As Boolean) As Double
            Dim IsSLS As Boolean = False
            If (tempUserCode.S(0).IsService) Then
                IsSLS = True
            End If
            Return Return_PHI_MAT(IsSLS, IsInGround)
        End Function
        Shared Function Return_PHI_MAT(ByRef IsSLS As Boolean, ByRef IsInGround As Boolean) As Double
            Dim Ce As Double = Return_Ce(IsInGround)
            Dim Cc As Double = Return_Cc(IsSLS)
            ' Worked values: service and in ground gives 0.3 × 0.7 = 0.21; strength and above
            ' ground gives 1.0 × 0.8 = 0.8.
            Return Cc * Ce
        End Function

        Shared Function Return_Ce(ByRef IsInGround As Boolean) As Double
            If (IsInGround) Then
                Return 0.7
            End If
            Return 0.8

        End Function
        Shared Function Return_Cc(ByRef IsSLS As Boolean) As Double
            If (IsSLS) Then
                Return 0.3
            End If
            Return 1.0
        End Function


        ''' <summary>
        ''' Cracking modulus fr = 0.24 λ √f'c, computed in the units of UnitConvert(0) and converted
        ''' back to project units at the end.
        ''' </summary>
        Shared Function AASHTO_concrete_fr(ByRef fc As Double, ByRef gammac As Double, ByRef MyI As ProjectInformation) As Double

            Dim gam As Double = gammac
            Dim f As Double = fc
            Dim lambda As Double = 1.0
            If (MyI.UnitSystem > 1) Then
                'convert to ksi and nondimensional for LRFD load factors 
                f *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                ' Unit weight is rescaled through the S/L ratio of each unit system so that λ uses
                ' the same density scale in every system.
                gam *= (UnitConvert(MyI.UnitSystem - 1).S / UnitConvert(MyI.UnitSystem - 1).L) / (UnitConvert(0).S / UnitConvert(0).L)
            End If
            'determine lighweigth factor
            lambda = Math.Max(Math.Min(7.5 * gam, 1.0), 0.75)
            '5.4.2.6 of AASHTO
            Dim fr As Double = 0.24 * lambda * Math.Sqrt(f)
            If (MyI.UnitSystem > 1) Then
                'convert to english output
                fr *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            ' Example: f'c = 4 with λ = 1.0 gives fr = 0.24 × 2 = 0.48.
            Return fr
        End Function

        Shared Function AASHTO_MinFactoredMoment_FromConcCracking(ByRef Concrete() As Mod_Materials.StructuralMaterial, ByRef c As ConcreteSection, ByRef MyI As ProjectInformation, Optional ByVal Mdnc As Double = 0)

            Dim g As Double = Concrete(c.ConcMatIndex).g
            Dim Fc As Double = Concrete(c.ConcMatIndex).Fc
            Dim S As Double = c.Return_Sxx(False, MyI)
            ' The same section modulus is passed as both Sxc and Sxnc, so the Mdnc correction term
            ' becomes zero on this path.
            Return AASHTO_MinFactoredMoment_FromConcCracking(Fc, g, MyI, S, S, Mdnc)

        End Function

        Shared Function AASHTO_MinFactoredMoment_FromConcCracking(ByRef fc As Double, ByRef gammac As Double, ByRef MyI As ProjectInformation, ByRef Sxc As Double, ByRef Sxnc As Double, ByRef Mdnc As Double) As Double
            Dim frac As Double = AASHTO_concrete_fr(fc, gammac, MyI) 'ksi


            ' 1.6 times the cracking moment, minus Mdnc scaled by (Sxc/Sxnc − 1); the Conv factors
            ' turn stress times modulus into the project moment unit.
            AASHTO_MinFactoredMoment_FromConcCracking = 1.6 * (frac * Sxc * MyI.ConvEA * MyI.ConvDX) - Mdnc * (Sxc / Sxnc - 1)


        End Function

        ''' <summary>
        ''' Returns False at the first used result point where the absolute left or right ultimate
        ''' moment is below the minimum. The loop includes index GetNd, and points flagged
        ''' DoNotUseBaseWall are skipped.
        ''' </summary>
        Shared Function MeetsMinFactoredMoment(ByRef c As ConcreteSection, ByRef wres As WallResults, ByRef MyN As Integer, ByRef MyI As ProjectInformation, ByRef Concrete() As Mod_Materials.StructuralMaterial) As Boolean

            Dim Minphimn As Double = AASHTO_MinFactoredMoment_FromConcCracking(Concrete, c, MyI) 'kip-ft
            For i As Integer = 0 To wres.GetNd
                If wres.RES.DoNotUseBaseWall(i, MyN) = False Then

                    If Math.Abs(wres.RES.MultL(i, MyN)) < Minphimn Then
                        Return False
                    End If
                    If Math.Abs(wres.RES.MultR(i, MyN)) < Minphimn Then
                        Return False
                    End If
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Ratio limit from service-level design strength and modulus in metric units, clamped to
        ''' the range 0.0014 to 0.0036.
        ''' </summary>
        Shared Function MinShringageReinf(ByRef M As GFRP_Material, ByRef Rs As Rebar, ByRef IsInGround As Boolean, ByRef MyI As ProjectInformation) As Double
            Dim Fy As Double = M.GetFy(Rs.D)
            Dim IsSLS As Boolean = True
            ' IsSLS is always True here, so the factor is 0.3 × Ce.
            Fy = Return_PHI_MAT(IsSLS, IsInGround) * Fy

            Dim E As Double = M.E
            If (MyI.UnitSystem <> 1) Then
                Dim tempp As Integer = 1
                Dim ToMetric As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, tempp)
                Fy *= ToMetric.fc
                E *= ToMetric.fc
            End If
            MinShringageReinf = Math.Max(3132 / (E * Fy), 0.0014)
            MinShringageReinf = Math.Min(MinShringageReinf, 0.0036)

        End Function

        ''' <summary>
        ''' dmin is an output. The result is True when the shear bar diameter is at or below the
        ''' size returned by MinShearReinfSize.
        ''' </summary>
        Shared Function MeetsMinShearReinfSize(ByRef C As ConcreteSection, ByRef MyI As ProjectInformation, ByRef dmin As Double) As Boolean
            dmin = MinShearReinfSize(C, MyI)
            If C.Rv.D <= dmin Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Sections shallower than 24 inches get the 0.25 value and others get 0.375, both
        ''' converted to project units and rounded to six decimals.
        ''' </summary>
        Shared Function MinShearReinfSize(ByRef C As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            MinShearReinfSize = 24.0 '16b
            Dim dsmall As Double = 0.25 '3b gives 10 
            Dim dlarge As Double = 0.375 '4b gives 13
            If (MyI.UnitSystem > 1) Then
                Dim tempp As Integer = 1
                Dim ToINCH As UnitConversion = DetermineUnitConvertor(tempp, MyI.UnitSystem)
                MinShearReinfSize *= ToINCH.Dx
                dsmall *= ToINCH.Dx
                dsmall = Math.Round(dsmall, 6)
                dlarge *= ToINCH.Dx
                dlarge = Math.Round(dlarge, 6)
            End If
            If C.H < MinShearReinfSize Then
                Return dsmall
            End If
            Return dlarge

        End Function

        ''' <summary>
        ''' One inch, converted to project units, plus the shear bar diameter.
        ''' </summary>
        Shared Function MinShearReinSpacing(ByRef C As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            MinShearReinSpacing = 1.0 'inch
            If (MyI.UnitSystem > 1) Then
                Dim tempp As Integer = 1
                Dim ToINCH As UnitConversion = DetermineUnitConvertor(tempp, MyI.UnitSystem)
                MinShearReinSpacing *= ToINCH.Dx

            End If
            MinShearReinSpacing += C.Rv.D

        End Function

        ''' <summary>
        ''' Minimum shear reinforcement area is max(0.24 √f'c, 0.05) · bw · S / fyf, computed in
        ''' metric units and converted back with the area factor.
        ''' </summary>
        Shared Function MinShearReinfArea(ByRef c As ConcreteSection, ByRef M As GFRP_Material, ByRef MyI As ProjectInformation) As Double

            'get convert constants and disconnecte from project 
            Dim bwAV As Double = c.Bf
            Select Case c.Type
                Case 4, 7, 8 'auger, column,rect
                    ' Column-like types use the full diameter H as width, types 1 and 2 use the
                    ' web thickness, and all other types keep Bf.
                    bwAV = c.H
                Case 1, 2 'channel and i-section 
                    bwAV = c.Tw
            End Select

            Dim fc As Double = c.Fc
            Dim S As Double = c.Sv

            Dim Fy As Double = M.GetFy(c.Rv.D)
            Dim fyf As Double
            Dim LRFD As Boolean = True
            Dim IsINground As Boolean = True
            ' Not LRFD is False, so IsSLS is False; the factor is 1.0 × 0.7, and fyf = 0.7 Fy.
            fyf = Fy * Return_PHI_MAT(Not LRFD, IsINground)


            If (MyI.UnitSystem > 1) Then
                Dim tempp As Integer = 1
                Dim ToMetric As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, tempp)
                fc *= ToMetric.fc
                fyf *= ToMetric.fc
                S *= ToMetric.Dx
                bwAV *= ToMetric.Dx
            End If

            'check min area 
            Dim V1 As Double = 0.24 * Math.Sqrt(fc) * bwAV * S / fyf
            Dim V2 As Double = 0.05 * bwAV * S / fyf
            ' The √f'c term controls whenever 0.24 √f'c > 0.05, that is, f'c above about 0.0434 in
            ' the formula units.
            Dim V As Double = Math.Max(V1, V2)


            If (MyI.UnitSystem <> 1) Then
                'convert to english output
                Dim tempp As Integer = 1
                Dim ToENGLISH As UnitConversion = DetermineUnitConvertor(tempp, MyI.UnitSystem)
                V *= ToENGLISH.A

            End If

            Return V

        End Function

        ''' <summary>
        ''' Maximum spacing is the smallest of the governing thickness h, the 12-inch limit and
        ''' dv/4, where dv is taken with OptLookAtBot = True.
        ''' </summary>
        Shared Function MaxShearReinfSpacing(ByRef c As ConcreteSection, ByRef MyI As ProjectInformation) As Double

            '5.7.2.6 
            Dim h As Double = c.H
            Dim Vmini As Double = 12.0 'inch
            Dim dv4 As Double = c.Return_Dv(True) / 4
            Select Case c.Type 'controls dv
                Case 1, 3, 6
                    ' Types 1, 3 and 6 limit h further by both the web and flange thicknesses.
                    h = Math.Min(h, c.Tw)
                    h = Math.Min(h, c.Tf)
                Case 4, 7, 8

                    If (c.IsSpiral = True) Then
                        Vmini = 6.0
                        ' Spiral columns use a 6-inch limit and six times the first top bar
                        ' diameter in place of dv/4.
                        dv4 = 6.0 * c.RStop(0).R.D
                    End If
            End Select

            If (MyI.UnitSystem > 1) Then
                Dim tempp As Integer = 1
                Dim ToMetric As UnitConversion = DetermineUnitConvertor(tempp, MyI.UnitSystem)
                ' Only the inch limit is converted; h and dv4 are already in section units.
                Vmini *= ToMetric.Dx
            End If

            Dim V As Double = Math.Min(h, Vmini)
            V = Math.Min(V, dv4)
            Return V


        End Function

    End Class

End Module
End Namespace
