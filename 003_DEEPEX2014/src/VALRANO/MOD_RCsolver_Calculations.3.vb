Imports System.Math
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Reports
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MODpublicFunctions
Imports DEEPEX2014.MOD_settings
Imports Newtonsoft.Json
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver


#Region "ACI 318-14 edition 2019"

        ''' <summary>
        ''' Returns the area of required reinforcement for the RC section (In top or bottom of section) against selected ACI code. 
        ''' Values to return are in Unit system not in SI/
        ''' This function is used in Design check or design scenarios.
        ''' This function considers that compression reinforcement can be provided in order to reduce required reinforcement.
        ''' </summary>
        ''' <param name="mu">ultimate moment</param>
        ''' <param name="fc">Concrete's characteristic compressive strength</param>
        ''' <param name="fy"></param>
        ''' <param name="b"></param>
        ''' <param name="d"></param>
        ''' <param name="Ctop">Compression reinforcement height</param>
        ''' <param name="Esteel">Steel modulus of elasticity in [F/L^2]</param>
        ''' <param name="MyXML">Matrix to receive reporting information</param>
        ''' <returns></returns>
        Public Function ACI_RECT_TensileArea(ByRef b As Double, ByRef d As Double,
                                             ByRef Ctop As Double, ByRef Fc As Double, ByRef Fy As Double,
                                             ByRef Mu As Double, ByRef MyC As ConcreteCode, ByRef MyI As ProjectInformation,
                                             ByRef MyXML As MyXML_Result, ByRef Ast_comp As Double, ByRef Esteel As Double) As Double

            'Mu is always POSITIVE! (converted in design_Check)
            Ast_comp = 0
            Dim Ast1, Ast2, a, c, Beta1, Cc, Cs, CapSlopeX, CapSlopeY As Double
            ' Ast1 is still zero here and Ast_comp has already been reset, so a zero moment
            ' returns no steel in either face.
            If Mu = 0.0 Then
                MyXML.Add_SimpleEqual("Required steel area A", "st", "0", MyI.UnitA & " since Moment M= 0 " & MyI.UnitM)
                Return Ast1
            End If
            'If compression reinforcement is not applied Ctop will be always zero

            MyXML.Add_SimpleEqual("Design moment M", "u", CStr(Round(Mu, MyI.RoundM)), MyI.UnitM)

            ' The depth a solves the quadratic Mu = phi 0.85 fc b a (d - a/2) for the stress block
            ' depth. The Max clamp keeps the root real when the moment exceeds what a singly
            ' reinforced section can carry; a then becomes d and the next test sends it to the
            ' doubly reinforced branch. For example, d = 20 with 2Mu/(0.85 fc phi b) = 144 gives a
            ' = 20 - 16 = 4.
            a = d - Sqrt(Max((d ^ 2 - 2 * Abs(Mu * MyI.ConvLD) / (0.85 * Fc * MyC.Fb * b * MyI.ConvFY)), 0.0)) '3.8

            MyXML.Add_ParameterParenthesesParamMergeParameterFractionExponent("Stress block size " & GREEK_ALPHA, "", "d", "", "-", "d",
                                                                              "", "2", "-", "2|Mu|", "", "", GREEK_PHI & " b 0.85 f", "c", "0.5",
                                                                              CStr(Round(a, MyI.RoundDX + 1)), MyI.UnitD & " ACI 10.2")

            ' The concrete crushing strain is 0.003. A tension steel strain of at least 0.005
            ' keeps the section tension controlled.
            CapSlopeX = 0.003 '3.10 
            CapSlopeY = 0.005

            MyXML.Add_SimpleEqual(GREEK_Epsilon, "c,max", CapSlopeX, " ACI 10.2.3")
            MyXML.Add_SimpleEqual(GREEK_Epsilon, "s,min", CapSlopeY, " ACI 10.3.4")
            'Ductility factor applied in ACI from 0.004 to 0.005
            Beta1 = ACI_ReturnB1(Fc, MyI, MyXML)
            ' This is the neutral axis depth at which concrete reaches 0.003 just as the tension
            ' steel reaches 0.005, which is 0.375 d. With d = 20 this gives 7.5.
            Cc = CapSlopeX * d / (CapSlopeX + CapSlopeY) '3.7)
            MyXML.Add_FractionTwoByTwo("c", "max", GREEK_Epsilon, "c,max", "", "d", "", "", GREEK_Epsilon, "c,max", "", GREEK_Epsilon, "s,min", "",
                                       CStr(Round(Cc, MyI.RoundDX + 1)), MyI.UnitD & " ACI 10.2.2", " ", "+")

            ' This is the stress block depth limit, Beta1 times c max. With Beta1 = 0.85 and Cc =
            ' 7.5 it is 6.375, and it is compared with a below.
            Cs = Beta1 * Cc
            MyXML.Add_TwoParameterMultiply(GREEK_ALPHA, "max", GREEK_BETA, "1", "c", "max", CStr(Round(Cs, MyI.RoundDX + 1)), MyI.UnitD & " ACI 19.2.7.1")


            'A.Compare c to c max : Case 1-----------------------------------------------------------------------------------------------------------------------------------------------------------------------
            If a <= Cs Then ''a should be smaller than s the value of Cc should be (reinf ratio)in case it is wrong  
                ' When a is within the limit, the section needs only tension steel and Ast_comp
                ' stays zero.
                MyXML.Add_SimpleText(GREEK_ALPHA & " is smaller than " & GREEK_ALPHA & "max, thus tensile reinforcement is only required.")

                ''1.Return required steel area for each case-------------------------------------------------------------------------------------------------------------------------------------------------------------
                Ast1 = Abs(Mu) * MyI.ConvLD / (MyI.ConvFY * MyC.Fb * Fy * (d - a / 2)) '3.1
                MyXML.Add_FractionOneByTwo("Required steel area A", "s.req", "M", "u", "", GREEK_PHI & "f", "y", "", "(D - 0.5" & GREEK_ALPHA & ")", "", "", CStr(Round(Ast1, MyI.RoundA)), MyI.UnitA)

                Return Ast1

            Else 'Cases 2 : c greater cmax and compression reinforcement is required
                MyXML.Add_SimpleText(GREEK_ALPHA & " is greater than " & GREEK_ALPHA & "max. Tensile and compressive reinforcement are both required.")

                '4. Concrete's compression-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                'Compressive force by concrete
                Dim Cf As Double = 0.85 * Fc * b * Cs * MyI.ConvFY 'Concrete comp. force
                MyXML.Add_TwoParameterMultiply("Concrete comp. force C", "f", "0.85 f", "c", "b " & GREEK_ALPHA, "max", CStr(Round(Cf, MyI.RoundF)), MyI.UnitF & " ACI 10.2.7.1")
                'Moment resisted by Concrete
                Dim MuC As Double = Cf * (d - Cs / 2) * MyC.Fb
                ' This is the factored moment carried by the concrete block at its maximum depth,
                ' with lever arm d - Cs/2.
                MyXML.Add_ThreeParameterMerge("Moment due to concrete comp. M", "uc", GREEK_PHI & " C", "f", "", "", "(", "d", "", "", "-", "0.5" & GREEK_ALPHA, "", "", ")",
                                              CStr(Round(MuC, MyI.RoundDX)), MyI.UnitF & "-" & MyI.UnitD)
                'Moment resisted by steel
                Dim MuS As Double = Abs(Mu) * MyI.ConvLD - MuC
                ' The remainder of the moment is left for the steel couple. It is positive here,
                ' because a exceeded Cs.
                MyXML.Add_TwoParameterSubtract("Moment resisted by steel M", "us", "M", "u", "M", "uc", CStr(Round(MuS, MyI.RoundDX)), MyI.UnitF & "-" & MyI.UnitD)
                ' Ctop is the depth of the compression steel below the top face. It is zero when
                ' no compression steel is applied.
                Dim dtop As Double = Ctop

                'B,C Compressive reinforcement
                Dim Fs As Double                           'steel's tensile stress in ksi                  
                ' Strain compatibility for the compression steel uses the neutral axis at Cc and
                ' concrete strain 0.003 at the top face. The clamp limits the stress to Fy, and
                ' gives zero when dtop is at or below Cc, where the steel is not in compression.
                Fs = Esteel * CapSlopeX * (Cc - dtop) / Cc
                Fs = Max(Min(Fs, Fy), 0.0)

                ' Ast_comp is ByRef and is the way the compression steel area reaches the caller.
                ' The 0.85 fc term subtracts the concrete displaced by the bars.
                Ast_comp = MuS / (MyI.ConvFY * (Fs - 0.85 * Fc) * (d - dtop) * MyC.Fb)

                'D.Required steel area----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                Dim As1 As Double = MuC / (Fy * MyI.ConvFY * (d - Cs / 2) * MyC.Fb)
                Dim As2 As Double = MuS / (Fy * MyI.ConvFY * (d - dtop) * MyC.Fb)
                'Return required steel area for each case-------------------------------------------------------------------------------------------------------------------------------------------------------------

                Ast1 = As1 + As2
                Return Ast1

            End If


        End Function


        Public Sub ACI_Calculate_Reinf_For_edges(ByRef MyCE As Slab_RC, ByRef Direction As Integer, ByRef As_min As Double,
                                                     ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode,
                                                     ByRef MyXML As MyXML_Result, ByRef AS_MinX As Double, ByRef DIVx As Double, ByRef RebarSteel() As StructuralMaterial)
            'AS_MinX = minimum reinforcement along x dims
            'Calculation is based on BS8110 
            'Added top/bot rebars if at edge they are required by yield line theory calc 'only if directions are 000 or 1111

            Dim As_req(1) As Double 'in direction 2, 3
            Dim Z2 As Integer
            Dim Reqreinf(1) As Double
            Dim nr_req(1) As Double
            Dim S1 As String

            ' Direction 1 handles the bottom and top edges with the Myy moments and sections 2 and
            ' 1. Direction 0 handles the left and right edges with the Mx moments and sections 3
            ' and 4. Any other value leaves the slab and the report untouched.
            Select Case Direction

                Case 1
                    '(a) bending over the supported edge leading to cracks running parallel to the edge along the bottom of the slab
                    TempS &= "Bottom Edge Calculations" & vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6323) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    ' The bottom edge pairs section 2 with Myy(2), and the top edge pairs section
                    ' 1 with Myy(0). The section index and the moment index must stay matched.
                    As_req(0) = As_req_slab(MyCE, 2, MyCE.Myy(2), As_min, TempS, True, MyI, MyCode, MyXML, Reqreinf(0), RebarSteel)

                    ' A spacing is only worked out when reinforcement is required. Otherwise S_add
                    ' for that section keeps whatever value it already had.
                    If As_req(0) > 0.0 Then
                        Dim Sd As Double = Return_Smax_slab_Place(MyCE, 2, MyCE.Sections(2).Rx(0), MyCE.Myy(2), As_min, As_req(0), TempS, MyI, MyCode, MyXML, Reqreinf(0), RebarSteel)
                        ' The spacing is rounded down to a whole multiple of DIVx, so it never
                        ' exceeds the spacing from Return_Smax_slab_Place. For example, 237 with
                        ' DIVx = 25 becomes 225. DIVx must be positive.
                        MyCE.Sections(2).S_add(0) = Int(Sd / DIVx) * DIVx
                        XML_report_AddSpacedReinforcement("Bottom edge rebars (top) : ", MyCE.Sections(2).Rx(0), MyCE.Sections(2).S_add(0), MyXML, MyI)
                    Else
                        MyXML.Add_SimpleText("No reinforcement is required on the bottom edge.")
                    End If
                    '(b)bending over the opposite unsupported edge leading to cracks running parallel to that edge along the top of the slab
                    TempS &= "Top Edge Calculations" & vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6325) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    As_req(1) = As_req_slab(MyCE, 1, MyCE.Myy(0), As_min, TempS, True, MyI, MyCode, MyXML, Reqreinf(1), RebarSteel)

                    If As_req(1) > 0.0 Then
                        Dim Sd As Double = Return_Smax_slab_Place(MyCE, 1, MyCE.Sections(1).Rx(0), MyCE.Myy(0), As_min, As_req(1), TempS, MyI, MyCode, MyXML, Reqreinf(1), RebarSteel)
                        MyCE.Sections(1).S_add(0) = Int(Sd / DIVx) * DIVx
                        XML_report_AddSpacedReinforcement("Top edge rebars (top) : ", MyCE.Sections(1).Rx(0), MyCE.Sections(1).S_add(0), MyXML, MyI)
                    Else
                        MyXML.Add_SimpleText("No reinforcement is required on the top edge.")
                    End If

                Case 0
                    '(a)Bending lengthways over the supported edge leading to cracks running parallel to the edge along the bottom of the slab
                    TempS &= "Left Edge Calculations" & vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6327) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    ' The left edge pairs section 3 with Mx(0), and the right edge pairs section 4
                    ' with Mx(2).
                    As_req(0) = As_req_slab(MyCE, 3, MyCE.Mx(0), As_min, TempS, True, MyI, MyCode, MyXML, Reqreinf(0), RebarSteel)
                    If As_req(0) > 0.0 Then
                        Dim Sd As Double = Return_Smax_slab_Place(MyCE, 3, MyCE.Sections(3).Rx(0), MyCE.Mx(0), As_min, As_req(0), TempS, MyI, MyCode, MyXML, Reqreinf(0), RebarSteel)
                        MyCE.Sections(3).S_add(0) = Int(Sd / DIVx) * DIVx
                        XML_report_AddSpacedReinforcement("Left edge rebars (top) : ", MyCE.Sections(3).Rx(0), MyCE.Sections(3).S_add(0), MyXML, MyI)
                    Else
                        MyXML.Add_SimpleText("No reinforcement is required on the left edge.")
                    End If

                    '(b)Bending lengthways over opposite the unsupported edge leading to cracks running parallel to that edge along the top of the slab
                    TempS &= "Right Edge Calculations" & vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6329) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    As_req(1) = As_req_slab(MyCE, 4, MyCE.Mx(2), As_min, TempS, True, MyI, MyCode, MyXML, Reqreinf(1), RebarSteel)
                    If As_req(1) > 0.0 Then
                        Dim Sd As Double = Return_Smax_slab_Place(MyCE, 4, MyCE.Sections(4).Rx(0), MyCE.Mx(2), As_min, As_req(1), TempS, MyI, MyCode, MyXML, Reqreinf(1), RebarSteel)
                        MyCE.Sections(4).S_add(0) = Int(Sd / DIVx) * DIVx
                        XML_report_AddSpacedReinforcement("Right edge rebars (top) : ", MyCE.Sections(4).Rx(0), MyCE.Sections(4).S_add(0), MyXML, MyI)
                    Else
                        MyXML.Add_SimpleText("No reinforcement is required on the right edge.")
                    End If


            End Select
        End Sub


        ''' <summary>
        ''' Returns the minimum slab thickness based on safety factor and the design code to replace with code sections
        ''' </summary>
        ''' <param name="S"></param>
        ''' <param name="MyI"></param>
        ''' <param name="MyXML"></param>
        ''' <returns></returns>
        Public Function ACI_Slab_MinSlabThickness(ByRef S As Slab_RC, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim MinThick As Double
            ' The longer span governs the thickness check.
            Dim Lxy As Double = Max(S.Lx, S.Ly)
            MyXML.Add_SimpleText("Examine slab thickness against min. required:")
            MyXML.Add_SimpleEqual("Max. slab span L", "max", CStr(Round(Lxy, 3)), MyI.UnitL)
            Dim denominator As Double

            Dim comment As String = ""
            ' The divisor 30 is used only for X_Edges = 0 with Y_Edges = 4, and every other
            ' combination uses 20. For example, a 6 span gives 0.2 or 0.3 before ConvLD.
            If S.X_Edges = 0 And S.Y_Edges = 4 Then 'Flat plate
                denominator = 30
                comment = "Slab is fixed on all sides, "
            Else
                denominator = 20
                comment = "Slab is not fixed on all sides, "

            End If
            MinThick = Lxy / denominator * MyI.ConvLD
            MyXML.Add_TwoParameterFractionExtended(comment & " min. slab thickness h", "min", "L", "max", "", denominator, "", "", CStr(Round(MinThick, MyI.RoundDX)), MyI.UnitD & " ACI Chapter 9.5")

            ' This only writes to the report, and MinThick is returned either way. The check uses
            ' only Sections(0).h.
            If S.Sections(0).h < MinThick Then
                MyXML.Add_SimpleEqual("Slab thickness h", "slab", CStr(Round(S.Sections(0).h, MyI.RoundDX)), MyI.UnitD & " is smaller than min. permitted.")
            Else
                MyXML.Add_SimpleEqual("Slab thickness h", "slab", CStr(Round(S.Sections(0).h, MyI.RoundDX)), MyI.UnitD & " exceeds min. permitted.")
            End If
            MyXML.Add_SimpleText("Other more stringent requirements may apply for min. slab thickness. Please check code.")


            Return MinThick
        End Function


#End Region

#Region "RC beams shear checks"

        ''' <summary>
        ''' design check on slab shear capacity
        ''' </summary>
        ''' <param name="S"></param>
        ''' <param name="MyC"></param>
        ''' <param name="OptIncludeAxial"></param>
        ''' <param name="MyI"></param>
        ''' <param name="MyXML"></param>
        ''' <returns></returns>
        Function ACI_Slab_ShearCap(ByRef S As Slab_Section, ByRef MyC As ConcreteCode, ByRef OptIncludeAxial As Boolean, ByRef MyI As ProjectInformation,
                                   ByRef MyXML As MyXML_Result) As Double
            MyXML.Add_SimpleText("Examine slab shear capacity:")
            ' The smaller effective depth of the two directions is used. The resulting capacity is
            ' per unit width of slab.
            Dim d As Double = MyI.ConvLD * Min(S.Dx, S.Dy)
            'Check maximum shear capacity
            Dim vc As Double = ACI_318_2011_Shear_stress_vc(S.Fc, MyXML, MyI)
            Dim Vc_Cap As Double = ACI_Return_PHI_Vc(d, MyC.Fv, vc, MyXML, MyI)
            MyXML.Add_SimpleEqual("Slab shear capacity V", "cap.slab", CStr(Round(Vc_Cap, MyI.RoundF)), MyI.UnitF & "/" & MyI.UnitL)
            Return Vc_Cap

        End Function

#End Region


#Region "Size Factor for Shear capacity"
        Public Function ACI_318_2019_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Av As Double _
                                                 , ByRef Avmin As Double, ByRef Nu As Double _
                                                 , ByRef Ag As Double, ByRef pw As Double, ByRef d As Double, ByRef MyI As ProjectInformation) As Double
            'to compare with the value reported by this paper : A comparison between major international standard codes for the shear design of concrete beams
            ''Factors affecting values of concrete shear stress, vc 
            ''This value of shear stress vc is permitted for certain typical conditions. Those conditions can be examined within this program 
            ''for non-prestressed concrete (ACI318) the factors affacting are: concrete compressive strength, f’c, axial load, Nu ,  
            ''and reinforcement ratio of longitudinal reinforcement in membres subjected to axial compression or to axial tension 
            ''in membres subjected to axial compression

            Dim fcc As Double = fc
            Dim Nus As Double = Nu
            Dim Ags As Double = Ag
            Dim ds As Double = d 'slab's effective depth

            ' Inputs in any other unit system are first brought to the base system at index 0,
            ' which the psi conversion below assumes.
            If MyI.UnitSystem > 1 Then
                fcc = fcc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                Nus = Nus * UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F

                Ags = Ags * UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
                ds = ds * UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If

            ' The sqrt(fc) formulas below expect psi and pounds, so base-system values are
            ' multiplied by 1000 after conversion. For example, fc = 4 becomes 4000 psi, which
            ' gives a 5 sqrt(fc) cap of about 316 psi.
            Nus = Nus * 1000
            fcc = fcc * 1000
            MyXML.Add_SimpleEqual("converted f", "c", CStr(Round(fcc, 2)), " psi")

            Dim vcs_max As Double                  'upper limit of shear stress attributed to concrete
            vcs_max = 5 * Sqrt(fcc)
            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.max", "5", "", "f", "c", "0.5", CStr(Round(vcs_max, 2)), " psi")

            'Second term
            'N.B. The term Nu/(6 Ag) shall not be taken greater than 0.05 fc.
            Dim vcs2 As Double = Min(Nus / (6 * Ags), 0.05 * fcc)
            MyXML.Add_TwoParameterFraction("f", "vc.2", "N", "u", "6 A", "g", CStr(Round(Nus / (6 * Ags), 2)), "psi, smaller equal to 0.05 fc")

            Dim Lamda As Double                    '19.2.4.1    'size effect factor
            Dim vcs As Double                      'shear stress attributed to concrete
            Dim vcs1 As Double                     'alternativle shear strength of concrete 

            ' With at least minimum shear reinforcement, the size effect and the longitudinal
            ' ratio pw are ignored.
            If Av >= Avmin Then
                'Note that Av is the total area of transverse reinforcement (legs) for the web of an I or T section 
                MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.1", "2", "", "f", "c", "0.5", CStr(Round(2 * Sqrt(fcc), 2)), " psi")
                vcs = 2 * Sqrt(fcc) + vcs2
            Else
                '19.2.4.1 The size effect factor lamda shall be calculated as
                'The size effect factor need not be taken smaller than 0.6 for slabs and footings 
                'determined in accordance with 8.3.1.1 if the effective depth d of the shear-resisting section is greater than 10 in.
                Lamda = Min(Sqrt(2.0 / (1 + ds / 10)), 1.0)
                MyXML.Return_FractionSimple(GREEK_Lamda, "s", "", "2", "", "", "", "1 +d/10", "", "", "0.5")
                ' For example, pw = 0.01, d = 10 in and fc = 4000 psi give lambda = 1 and 8 x
                ' 0.215 x 63.2, about 109 psi. A pw of zero makes this term zero.
                vcs1 = 8 * Lamda * (pw) ^ (1 / 3) * Sqrt(fcc)
                Dim PreTxt(2), ParTxt(2), SubTxt(2), MidTxt(2), PowTxt(2) As String
                ParTxt(0) = "8 " & GREEK_Lamda
                SubTxt(0) = "s"
                ParTxt(1) = "p"
                SubTxt(1) = "w"
                PowTxt(1) = "1/3"
                ParTxt(2) = "f"
                SubTxt(2) = "c"
                PowTxt(2) = "0.5"
                MyXML.Add_MergeGeneric("f", "vc1", PreTxt, ParTxt, SubTxt, PowTxt, CStr(Round(vcs1, 2)), " ")
                vcs = vcs1 + vcs2
            End If
            MyXML.Add_TwoParameterAdd("f", "vc", "f", "vc1", "f", "vs2", CStr(Round(vcs, 2)), " psi")
            ' The sum, including the axial term, is capped at 5 sqrt(fc).
            vcs = Min(vcs, vcs_max)
            MyXML.Add_TwoParameterMinComma("f", "vc", "f", "vc", "f", "vc.max", CStr(Round(vcs, 2)), " psi")

            'Unit conversion 
            vcs = vcs * 0.001 'converted in ksi
            ' A tensile Nu makes vcs2 negative, so the total is kept from dropping below zero.
            vcs = Max(vcs, 0.0)
            ' The result is converted from ksi back to the project's unit system before it is
            ' returned.
            vcs = vcs * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vc", CStr(Round(vcs, MyI.RoundF)), MyI.UnitFy)
            Return vcs

        End Function


#End Region

#Region "Size effect factor"
        Public Function ACI_318_19_SizeFactorShear(ByRef d As Double _
                                                 , ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            'ACI318(2019) Chapter 7.12.2, 22.5.5.1  and 9.2.4.1
            Dim dd As Double = d
            If MyI.UnitSystem > 1 Then
                ' The formula is written for d in inches, so d is first brought to the base
                ' system.
                dd = dd * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(0).Dx
            End If
            Dim Lamda As Double
            ' For example, d = 10 in gives 1.0 and d = 30 in gives sqrt(0.5), about 0.707. Depths
            ' under 10 in give values above 1, which the next step removes.
            Lamda = Sqrt(2.0 / (1.0 + dd / 10.0))
            MyXML.Add_TwoParameterFractionExtendedWithRoot(GREEK_Lamda, "s", "2", "", "", "1+ 0.1 d (inches)", "", "", CStr(Round(Lamda, 3)), " size effect factor", 2, 1, 1, 1.0 + 0.1 * dd, 1)
            Lamda = Min(Lamda, 1.0)
            MyXML.Add_SimpleEqual(GREEK_Lamda, "s", CStr(Round(Lamda, 3)), " but smaller or equal to 1")

            Return Lamda
        End Function

#End Region


    End Class
End Module
End Namespace
