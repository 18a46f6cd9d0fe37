' Computes Eurocode 2 shear resistances for beam sections and the flexural design chain for
' reinforced-concrete slabs, and hands ACI cases to ACI_ routines. For slabs the steps chain in
' this order: effective depths from Calc_D_Slab, then a normalized moment K, then the lever-arm
' ratio from K, then required steel as moment over fyd times lever arm, then a minimum-steel
' floor. After that comes a bar spacing from bar area over required area, and finally the provided
' area from that spacing. Reporting routines append plain text to the ByRef TempS string. They add
' equation rows to MyXML only when the shared Version_Show_Equations flag is set, so call order
' fixes report order. fcm and fctm are evaluated in MPa by converting through UnitConvert and
' back.
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        ''' <summary>
        ''' Steel shear resistance is VRd,s = (Asw/s)·0.9d·cotθ·fywd, scaled by ConvFY into force
        ''' units. theta must be in radians because Math.Tan takes radians, so θ = 45° (0.785) gives
        ''' cot θ = 1 and VRd,s = 0.9·d·fywd·Asw/s. The equation row is always written, whatever
        ''' Version_Show_Equations is.
        ''' </summary>
        Public Function EC2_ShearCapacity_Steel(ByRef Asw As Double, ByRef s As Double, ByRef d As Double, ByRef fywd As Double, ByRef theta As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim VRD As Double = (Asw / s) * 0.9 * d * (1 / Math.Tan(theta)) * fywd * MyI.ConvFY
            MyXML.Add_ThreeParameterMultiply("Shear capacity V", "st", "0.9 (d/s) A", "sw", "f", "ywd", "cot(" & GREEK_THETA & ")", "", Math.Round(VRD, MyI.RoundF), MyI.UnitF)
            Return VRD
        End Function
        ''' <summary>
        ''' Concrete shear resistance is the smaller of VRd,c and the strut-crushing limit VRd,max.
        ''' VRd,c is formed by Return_VRDC from the two candidates VRD1a and VRD1b.
        ''' </summary>
        Public Function EC2_vc(ByRef MyCE As ConcreteSection, ByRef OptTreatAsSlab As Boolean, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptIncludeAxial As Boolean, ByRef Naxial1 As Double) As Double

            'VRD1c = min{VRD1a, VRD1b}
            '-----------------------------------------------
            'VRD1C code = ((1c / g) k ( 100 p l fck)^(1/3) + k1 sig cp)bw*z
            'code      = (bw·z)(C_Rdc    ·k·(100·pl·f    ck)^(1/3)+k1 ·scp)
            'v_min    = 0.035 · k^3/2* f^1/2ck
            '    k1 = 0.15
            'CRDc  =0.18/γc

            'Return Variables-------------------------------------------------
            Dim VRD1a As Double, TempS As String
            Dim VRD1b As Double

            Dim VRDC As Double, VRDmax As Double, Return_vc As Double, bw As Double
            Dim CRDC As Double
            Dim k As Double
            Dim pl As Double
            Dim Sig_Cp As Double
            Dim d As Double
            Dim z As Double
            Dim Fck As Double
            Dim Fcd As Double
            Dim Vrd2 As Double
            Dim kt As Double
            Dim Fyd As Double
            Dim Naxial As Double = 0
            ' Without OptIncludeAxial, the Naxial handed to return_SCP stays zero.
            If OptIncludeAxial Then Naxial = Naxial1

            Dim Theta As Double

            Theta = MyCE.Theta
            ' MyCE.Theta is stored in degrees; converting before the clamp keeps both bounds in
            ' radians.
            Theta *= Math.PI / 180 'radians
            'theta should be between 	21.8 degrees <=θ<=45 degrees
            Theta = Math.Max(Theta, 21.8 * Math.PI / 180)
            ' The clamp keeps theta between 21.8° and 45°. An input of 60° becomes 45° (0.785
            ' rad), and 15° becomes 21.8° (0.380 rad).
            Theta = Math.Min(Theta, 45 * Math.PI / 180)


            '***************************************************************


            'initialize values
            kt = Return_kt(MyI, MyCode)
            ' In the code shown, kt enters only the Fcd calculation below.
            MyXML.Add_SimpleEqual("K", "t", Math.Round(kt, 3), " by code")

            ' Each Return_ helper writes its own report rows into MyXML, so this call order is the
            ' order the steps appear in the report.
            CRDC = Return_CRDC(MyCode.gConc, TempS, MyI, MyXML)
            k = Return_k_shear_beams(MyCE, TempS, MyI, MyXML)
            pl = Return_pl(MyCE, TempS, MyI, MyXML, True)
            Sig_Cp = return_SCP(MyCE, TempS, MyI, MyXML, Naxial)

            d = Return_D(MyCE)
            ' bw is taken as half the outer diameter, e.g. OD 600 gives bw 300.
            If MyCE.Type = ConcreteSection.ConcreteTypes.Circular Then
                bw = MyCE.h / 2
                MyXML.Add_SimpleEqual("Diameter OD", "", Math.Round(MyCE.h, MyI.RoundDX), MyI.UnitD)
                MyXML.Add_TwoParameterMultiply("b", "w", "0.5", "", "OD", "", Math.Round(bw, MyI.RoundDX), MyI.UnitD)

            Else
                ' Other section types use the web thickness Tw as bw.
                bw = MyCE.Tw
                MyXML.Add_SimpleEqual("Diameter b", "", Math.Round(MyCE.Tw, MyI.RoundDX), MyI.UnitD)
            End If

            Fck = MyCE.Fc
            MyXML.Add_SimpleEqual("f", "ck", Math.Round(Fck, MyI.RoundF), MyI.UnitE)

            z = Return_Z(MyCE, TempS, MyI, MyXML)

            Vrd2 = Return_V1(MyCE, TempS, MyI, MyXML, MyCode)

            ' Fcd carries kt and acc from the code. Together with bw, z and the reduction factor
            ' from Return_V1, it feeds VRd,max.
            Fcd = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kt, MyXML, MyI)

            Fyd = Return_Fyd(MyCode, MyCE.Fy, MyCode.gSteel, MyXML, MyI)

            ' The argument 0.15 is k1, which multiplies σcp in VRd,c as in the header note.
            VRD1a = Return_VRD1(MyCE, CRDC, k, pl, Sig_Cp, 1.0, 1.0, Fck, 0.15, TempS, MyI, MyXML)
            VRD1b = Return_VRD2(MyCE, k, Fck, Sig_Cp, 1.0, 1.0, 0.15, TempS, MyI, MyXML)

            VRDC = Return_VRDC(VRD1a, VRD1b, TempS, MyI, MyXML)
            VRDmax = Return_VRDmax(MyCE, bw, z, Fcd, Vrd2, 1.0, TempS, MyI, MyXML)

            ' The returned value is the smaller of VRd,c and VRd,max.
            Return_vc = Math.Min(VRDmax, VRDC)


            Return Return_vc

        End Function
        ''' <summary>
        ''' Mean compressive strength is fcm = fck + 8 MPa. The first section's Fc is converted from
        ''' the current unit system to MPa (UnitConvert entry 1), 8 is added, and the sum is
        ''' converted back; e.g. fck 30 MPa gives 38 MPa. Only Sections(0) is read.
        ''' </summary>
        Public Function Return_Fcm_Slab(ByRef MyCE As Slab_RC, ByRef MyI As ProjectInformation) As Double
            Dim Fck As Double
            Fck = MyCE.Sections(0).Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc '[MPa]

            Return_Fcm_Slab = Fck + 8
            Return_Fcm_Slab *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc 'return variable is in current units

        End Function
        Public Function Return_Fctm(ByRef MyCE As Slab_RC, ByRef MyI As ProjectInformation) As Double
            Dim Fck As Double = MyCE.Sections(0).Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc '[MPa]

            Dim Fcm As Double = Return_Fcm_Slab(MyCE, MyI) * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            ' Mean tensile strength: below fck 50 MPa it is 0.3·fck^(2/3), so fck 30 gives 2.897
            ' MPa. From 50 up it is 2.12·ln(1 + fcm/10), so fck 50 with fcm 58 gives 4.064 MPa.
            If Fck < 50 Then Return_Fctm = 0.3 * Fck ^ 0.6666666666666666 Else Return_Fctm = 2.12 * Math.Log(1 + Fcm / 10)
            Return_Fctm *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc 'return variable is in current units
            ' Rounding to 3 decimals happens after the conversion back to current units.
            Return_Fctm = Math.Round(Return_Fctm, 3)
        End Function

        ''' <summary>
        ''' Design concrete strength is acc·Fc/γc rounded to 3 decimals; e.g. acc 0.85, Fc 30 and γc
        ''' 1.5 give 17.0. tempCode_kt does not enter the product here.
        ''' </summary>
        Public Function Return_Fcd_Slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef tempCode_kt As Double, ByRef tempCode_acc As Double) As Double
            Return_Fcd_Slab = tempCode_acc * MyCE.Sections(Section_index).Fc / tempCode_g
            Return_Fcd_Slab = Math.Round(Return_Fcd_Slab, 3)
        End Function
        Public Function Return_Fcd_Slab_with_string(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef tempCode_kt As Double, ByRef tempCode_acc As Double, ByRef MyXML As MyXML_Result) As Double
            ' This variant also multiplies by kt, so with kt 1.0 it matches Return_Fcd_Slab.
            Dim Return_Fcd_slab As Double = tempCode_kt * tempCode_acc * MyCE.Sections(Section_index).Fc / tempCode_g
            Return_Fcd_slab = Math.Round(Return_Fcd_slab, 3)
            ' The equation row is added only when the global Version_Show_Equations flag is set;
            ' the returned value is the same either way.
            If Version_Show_Equations = True Then

                Dim text As String = "<row><c><x v='f'/><s v='cd'/><x v=' = kt · acc · '/></c><f v='0'><n><x v='fck'/></n><d><x v='γc'/></d></f><c><x v=' = " & Math.Round(Return_Fcd_slab, 3) & " MPa'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
            Return Return_Fcd_slab
        End Function
        Public Function Return_Fyd_slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef MyXML As MyXML_Result) As Double
            ' Design yield strength is fyk/γs rounded to 3 decimals, e.g. 500/1.15 gives 434.783.
            Dim Fyd As Double = MyCE.Sections(Section_index).Fy / tempCode_g
            Fyd = Math.Round(Fyd, 3)
            Return Fyd
        End Function
        ''' <summary>
        ''' Returns the same value as Return_Fyd_slab, plus a report row when equations are shown.
        ''' </summary>
        Public Function Return_Fyd_slab_with_string(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef MyXML As MyXML_Result) As Double
            Dim Fyd As Double = MyCE.Sections(Section_index).Fy / tempCode_g
            Fyd = Math.Round(Fyd, 3)
            If Version_Show_Equations = True Then

                Dim text As String = "<row><c><x v='f'/><s v='yd'/><x v=' = '/></c><f v='0'><n><x v='fyk'/></n><d><x v='γs'/></d></f><c><x v=' = " & Math.Round(Fyd, 3) & " MPa'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
            Return Fyd
        End Function

        ''' <summary>
        ''' Computes the effective depths of the two bar layers and returns them through ByRef Dx
        ''' and Dy. Rxd and Ryd are the radii of the first bar in each direction. The direction with
        ''' the larger moment at index 1 gets the outer layer, at d = h − cover − its radius. The
        ''' inner layer sits one radius of each bar deeper.
        ''' </summary>
        Public Sub Calc_D_Slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef Dx As Double, ByRef Dy As Double, ByRef myI As ProjectInformation)
            Dim h As Double = MyCE.Sections(Section_index).h
            Dim C As Double = MyCE.Sections(Section_index).C
            Dim Rxd As Double = MyCE.Sections(Section_index).Rx(0).D / 2
            Dim Ryd As Double = MyCE.Sections(Section_index).Ry(0).D / 2
            ' Example: h 200, C 30, x bars 12 and y bars 10 with Mx(1) > Myy(1) give Dx = 164 and
            ' Dy = 164 − 6 − 5 = 153. Equal moments take the Else branch, which puts the y bars
            ' outside.
            If MyCE.Mx(1) > MyCE.Myy(1) Then
                'Rx is traveling in between load direction
                Dx = h - C - Rxd * 2 / 2
                Dy = Dx - Rxd - Ryd
            Else
                'Ry is traveling in between load direction
                Dy = h - C - Ryd * 2 / 2
                Dx = Dy - Ryd - Rxd
            End If
        End Sub
        ''' <summary>
        ''' Normalized moment is K = |Msd|/(d²·fcd·ConvFY). ConvLD multiplies numerator and
        ''' denominator alike and cancels. fcd comes from Return_Fcd_Slab with the γc passed in,
        ''' already rounded to 3 decimals.
        ''' </summary>
        Public Function Return_K_Slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef Msd As Double, ByRef d As Double, ByRef TempCode_g As Double, ByRef MyI As ProjectInformation) As Double

            Dim Fcd As Double = Return_Fcd_Slab(MyCE, Section_index, TempCode_g, ConcreteCodes(CurrentConcreteCode).kt, ConcreteCodes(CurrentConcreteCode).acc)
            Dim ConvLD As Double = MyI.ConvLD
            Dim K As Double
            K = Math.Abs(Msd * MyI.ConvLD) / (ConvLD * d ^ 2 * Fcd * MyI.ConvFY)


            Return K
        End Function
        Public Function ReturnX_d_slab(ByRef K As Double) As Double
            Dim returnX_d As Double
            ' Lever-arm ratio is z/d = 0.5·(1 + √(1 − 3.53K)). K 0.1 gives 0.5·(1 + 0.804) =
            ' 0.902, and K 0 gives 1.0. When 3.53K ≥ 1 (K ≥ 0.283) the root has no real value, so
            ' the ratio falls back to 0.5, which keeps the result within [0.5, 1].
            If 1.0 - 3.53 * K > 0 Then
                returnX_d = 0.5 * (1.0 + Math.Sqrt(1.0 - (3.53 * K)))
            Else
                returnX_d = 0.5
            End If
            Return returnX_d
        End Function
        Public Function Return_Momentarm(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef X_d As Double, ByRef D As Double) As Double

            ' The lever arm z is the ratio times the depth D.
            Return X_d * D
        End Function
        ''' <summary>
        ''' Required tension steel for moment M. Under EC2, K from Dx, the lever-arm ratio and z =
        ''' ratio·Dx are chained into EC2_As_req_slab. Under ACI, the section and |M| go to
        ''' ACI_RECT_TensileArea, which receives AST_Comp by reference. If neither code flag is set
        ''' the function returns 0, the default for Double.
        ''' </summary>
        Public Function As_req_slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef M As Double, ByRef As_min As Double, ByRef TempS As String, ByRef ShowString As Boolean, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef AST_Comp As Double, ByRef RebarSteel() As StructuralMaterial) As Double

            If MyCode.IsEC2 Then
                Dim K As Double
                ' The EC2 depth is the section's Dx.
                K = Return_K_Slab(MyCE, Section_index, M, MyCE.Sections(Section_index).Dx, MyCode.gConc, MyI)
                Dim Momentarm As Double, X_d As Double
                X_d = ReturnX_d_slab(K)
                Momentarm = Return_Momentarm(MyCE, 2, X_d, MyCE.Sections(Section_index).Dx)

                Return EC2_As_req_slab(MyCE, Section_index, Momentarm, M, As_min, TempS, ShowString, MyI, MyCode, MyXML)
            End If
            If MyCode.IsACI Then

                Return ACI_RECT_TensileArea(MyCE.Sections(Section_index), Math.Abs(M), MyI, MyCode, MyXML, AST_Comp, RebarSteel)
            End If
        End Function
        ''' <summary>
        ''' x is the lever arm z from As_req_slab, and fyd uses a fixed γs of 1.15. As,req =
        ''' |M·ConvLD|/(fyd·z·ConvFY) is rounded to RoundA.
        ''' </summary>
        Public Function EC2_As_req_slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef x As Double, ByRef M As Double, ByRef As_min As Double, ByRef TempS As String, ByRef ShowString As Boolean, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result) As Double


            Dim Fyd As Double, Astreq As Double
            Fyd = Return_Fyd_slab(MyCE, Section_index, 1.15, MyXML)
            Astreq = Math.Round(Math.Abs(M * MyI.ConvLD) / (Fyd * x * MyI.ConvFY), MyI.RoundA)
            TempS = TempS & "Required longitudinal reinforcement:" & vbCrLf
            TempS = TempS & "Asreq = M / (fyd * x)= " & Astreq & " " & MyI.UnitA & vbCrLf
            If Version_Show_Equations = True Then


                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6300) & "'/></c></row>")

                Dim text As String = "<row><c><x v='A'/><s v='s,req'/><x v=' = '/></c><f v='0'><n><x v='M'/></n><d><x v='f'/><s v='yd'/><x v=' · x'/></d></f><c><x v=' = " & Astreq & " cm'/><e v='2'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
            ' As,req is then raised to As_min, e.g. a computed 2.4 with As_min 3.1 returns 3.1.
            Astreq = Math.Max(Astreq, As_min)
            TempS = TempS & "Asreq = Max{Asreq,As_min} = " & Astreq & " " & MyI.UnitA & vbCrLf
            If Version_Show_Equations = True Then
                Dim text As String = "<row><c><x v='A'/><s v='s,req'/><x v=' = Max{A'/><s v='s,req'/><x v=',A'/><s v='s,min'/><x v='} = " & Astreq & " cm'/><e v='2'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
            Return Astreq


        End Function
        ''' <summary>
        ''' Minimum steel is 0.26·fctm·b·d/fyk, with b = ConvLD taken as the strip width. fctm and
        ''' fyk come from Sections(0) whatever Section_index is. With fctm 2.897 and fyk 500, the
        ''' factor on b·d is about 0.0015.
        ''' </summary>
        Public Function Return_As_min_calc(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef d As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

            Dim ConvLD As Double = MyI.ConvLD
            Dim Fyk As Double = MyCE.Sections(0).Fy
            Dim Fctm As Double = Return_Fctm(MyCE, MyI)
            Return_As_min_calc = 0.26 * Fctm * ConvLD * d / Fyk
            Return_As_min_calc = Math.Round(Return_As_min_calc, MyI.RoundA)

            TempS = TempS & "Minimum longitudinal reinforcement independently of the slab support:" & vbCrLf
            TempS = TempS & "As_min_calc = 0.26 * Fctm * b * d / Fyk= " & Return_As_min_calc & " " & MyI.UnitA & vbCrLf
            If Version_Show_Equations = True Then

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6301) & "'/></c></row>")

                Dim text As String = "<row><c><x v='A'/><s v='s,min,calc'/><x v=' = 0.26 · F'/><s v='ctm'/><x v=' · b · '/></c><f v='0'><n><x v='d'/></n><d><x v='f'/><s v='yd'/><x v=' · x'/></d></f><c><x v=' = " & Return_As_min_calc & " cm'/><e v='2'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
        End Function
        ''' <summary>
        ''' Minimum ratio is 0.26·fctm/fyk rounded to 4 decimals, e.g. fctm 2.897 and fyk 500 give
        ''' 0.0015.
        ''' </summary>
        Public Function Return_pmin_slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef d As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

            Dim Fyk As Double = MyCE.Sections(0).Fy
            Dim Fctm As Double = Return_Fctm(MyCE, MyI)
            Return_pmin_slab = 0.26 * Fctm / Fyk
            Return_pmin_slab = Math.Round(Return_pmin_slab, 4)

            TempS = TempS & "pmin = 0.26 * Fctm / Fyk= " & Return_pmin_slab & vbCrLf

            If Version_Show_Equations = True Then

                Dim text As String = "<row><c><x v='p'/><s v='min'/><x v=' = 0.26 '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Return_pmin_slab & "'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
        End Function
        ''' <summary>
        ''' Overload for a beam ConcreteSection: the same ratio, using the section's own Fy and the
        ''' ConcreteSection overload of Return_Fctm.
        ''' </summary>
        Public Function Return_pmin_slab(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

            Dim Fyk As Double = MyCE.Fy
            Dim Fctm As Double = Return_Fctm(MyCE, MyI)
            Return_pmin_slab = 0.26 * Fctm / Fyk
            Return_pmin_slab = Math.Round(Return_pmin_slab, 4)

            TempS = TempS & "pmin = 0.26 * Fctm / Fyk= " & Return_pmin_slab & vbCrLf

            If Version_Show_Equations = True Then

                Dim text As String = "<row><c><x v='p'/><s v='min'/><x v=' = 0.26 '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Return_pmin_slab & "'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
        End Function
        ''' <summary>
        ''' Nominal floor is 0.0013·b·d with b = ConvLD, rounded to 3 decimals.
        ''' </summary>
        Public Function Slab_Return_As_min_nom(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef d As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim b As Double = MyI.ConvLD
            Slab_Return_As_min_nom = 0.0013 * b * d
            Slab_Return_As_min_nom = Math.Round(Slab_Return_As_min_nom, 3)
            TempS = TempS & "Maximum longitudinal reinforcement:" & vbCrLf
            TempS = TempS & "As_min_nom = 0.0013 * b * d= " & Slab_Return_As_min_nom & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations = True Then

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6302) & "'/></c></row>")
                Dim text As String = "<row><c><x v='A'/><s v='s,min,nom'/><x v=' = 0.0013 · b · d = " & Slab_Return_As_min_nom & " cm'/><e v='2'/><x v='/" & MyI.UnitL & "'/></c></row>"
                MyXML.MyRow.Add(text)
            End If
        End Function
        ''' <summary>
        ''' Minimum slab steel. Under EC2 it is the larger of the calculated and nominal values,
        ''' both also written back through ByRef As_min_nom and As_min_calc. The calculated value
        ''' governs when fctm/fyk &gt; 0.005, so fctm 2.897 with fyk 500 picks As_min_calc. Under
        ''' ACI it is shrinkage steel from fy, unit width and h. Neither flag leaves 0. The result
        ''' is rounded to RoundA + 1 decimals.
        ''' </summary>
        Public Function Slab_Return_As_min(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef As_min_nom As Double, ByRef As_min_calc As Double, ByRef d As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyC As ConcreteCode, ByRef tempUserCode_g As Double) As Double

            If MyC.IsEC2 Then
                ' This call adds the ratio to the reports; its value is then replaced by the Max
                ' below.
                Slab_Return_As_min = Return_pmin_slab(MyCE, Section_index, d, TempS, MyI, MyXML)
                As_min_nom = Slab_Return_As_min_nom(MyCE, Section_index, d, TempS, MyI, MyXML)
                As_min_calc = Return_As_min_calc(MyCE, Section_index, d, TempS, MyI, MyXML)
                Slab_Return_As_min = Math.Max(As_min_calc, As_min_nom)
            ElseIf MyC.IsACI Then
                Slab_Return_As_min = ACI_Slab_ShrinkageReinforcement(MyCE.Sections(Section_index).Fy, MyI.ConvLD, MyCE.Sections(Section_index).h, MyXML, MyI)
            End If

            Slab_Return_As_min = Math.Round(Slab_Return_As_min, MyI.RoundA + 1)
            TempS = TempS & "Minimum longitudinal reinforcement:" & vbCrLf
            TempS = TempS & "So, As_min= " & Slab_Return_As_min & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations Then
                If MyC.IsEC2 Then
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6104) & "'/></c></row>")
                End If
                Dim text As String = "<row><c><x v='So, A'/><s v='s,min'/><x v='= " & Slab_Return_As_min & " cm'/><e v='2'/><x v='/" & MyI.UnitL & "'/></c></row>"
                MyXML.MyRow.Add(text)
            End If

        End Function
        ''' <summary>
        ''' Bar spacing for one slab direction. Ast_Comp is reset before As_req_slab receives it.
        ''' Asreq is written back to the caller and floored at As_min, which keeps Asreq above zero
        ''' for the spacing division whenever As_min is positive. EC2 already returns the minimum of
        ''' calculated and code spacing, so Smax_max copies it. ACI stores its code limit in
        ''' S_MaxPermitted and computes the bar-area spacing separately. The smaller of the two is
        ''' returned, and if neither code flag is set both are 0.
        ''' </summary>
        Public Function Return_Smax_slab_Place(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef R As Rebar, ByRef M As Double, ByRef As_min As Double, ByRef Asreq As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef Ast_Comp As Double, ByRef RebarSteel() As StructuralMaterial) As Double
            'Sets Asreq
            Ast_Comp = 0.0
            Asreq = As_req_slab(MyCE, Section_index, Math.Abs(M), As_min, TempS, True, MyI, MyCode, MyXML, Ast_Comp, RebarSteel)

            Asreq = Math.Max(Asreq, As_min)
            Dim Smax_calc As Double, Smax_max As Double
            If MyCode.IsEC2 Then
                Smax_calc = EC2_Return_Smax_slab(MyCE, Section_index, R, M, Asreq, TempS, MyI, MyCode, MyXML)
                Smax_max = Smax_calc
            End If
            If MyCode.IsACI Then
                Smax_max = ACI_Slab_MaxReinforcementSpacing(MyCE.Sections(Section_index), MyI, MyXML)
                MyCE.Sections(Section_index).S_MaxPermitted = Smax_max
                Smax_calc = Return_Smax_calc_slab(R, Asreq, TempS, MyI, MyXML)
            End If

            Return_Smax_slab_Place = Math.Min(Smax_calc, Smax_max)

        End Function
        Public Function Return_Smax_calc_slab(ByRef R As Rebar, ByRef Asreq As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

            ' The spacing is the distance at which one bar of area Ast supplies Asreq over width
            ' ConvLD. Int truncates it to a whole number, e.g. ConvLD·Ast/Asreq = 26.8 gives 26.
            Dim Return_Smax_calc As Double, Ast As Double = R.Ast
            Return_Smax_calc = Ast / Asreq
            Return_Smax_calc = Int(MyI.ConvLD * Ast / Asreq)
            TempS = TempS & "Maximum calculated distance between bars:" & vbCrLf
            TempS = TempS & " Smax,calc = AsF / Asreq = " & Return_Smax_calc & " " & MyI.UnitD & vbCrLf

            If Version_Show_Equations = True Then

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6303) & "'/></c></row>")

                MyXML.Add_TwoParameterFraction("S", "max,calc", "A", "sf", "A", "sReq", Math.Round(Return_Smax_calc, MyI.RoundDX), MyI.UnitD)
            End If

            Return Return_Smax_calc
        End Function
        ''' <summary>
        ''' EC2 spacing is the smaller of the bar-area spacing and the code limit; the code limit is
        ''' also stored on the section as S_MaxPermitted.
        ''' </summary>
        Public Function EC2_Return_Smax_slab(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef R As Rebar, ByRef M As Double, ByRef Asreq As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result) As Double

            Dim h As Double = MyCE.Sections(Section_index).h
            Dim Smax_calc As Double = Return_Smax_calc_slab(R, Asreq, TempS, MyI, MyXML)
            Dim Smax_max As Double = EC2_Slab_MaxReinforcementSpacing(MyCE, Section_index, MyI)
            MyCE.Sections(Section_index).S_MaxPermitted = Smax_max
            EC2_Return_Smax_slab = Math.Min(Smax_calc, Smax_max)


            TempS = TempS & "Maximum distance between bars:" & vbCrLf
            TempS = TempS & "Smax = " & EC2_Return_Smax_slab & " " & MyI.UnitD & vbCrLf

            If Version_Show_Equations = True Then
                MyXML.Add_SimpleText(Reports.lstr(6304))
                MyXML.Add_SimpleEqual("S", "max", Math.Round(EC2_Return_Smax_slab, MyI.RoundDX), MyI.UnitD)
            End If

        End Function
        ''' <summary>
        ''' The code limit is min(2h, 25), where 25 is in the length unit of unit system 2
        ''' (UnitConvert entry 1). Other systems convert it and round to RoundDX. E.g. h 10 gives
        ''' 20, so 2h governs, while h 15 gives 25.
        ''' </summary>
        Public Function EC2_Slab_MaxReinforcementSpacing(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef MyI As ProjectInformation) As Double
            Dim spacing As Double = 25.0
            Dim h As Double = MyCE.Sections(Section_index).h

            If MyI.UnitSystem <> 2 Then
                spacing = spacing * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                spacing = Math.Round(spacing, MyI.RoundDX)
            End If
            Return Math.Min(2 * h, spacing)
        End Function
        Public Sub Calc_Final_Slab_Reinf(ByRef Myce As Slab_RC, ByRef Section_Index As Integer, ByRef Smax As Double, ByRef Asreq As Double, ByRef Asprov As Double, ByRef Reb As Rebar, ByRef MyI As ProjectInformation)

            ' Provided area per unit width is ConvLD/Smax bars, each of area Ast, e.g. ConvLD/Smax
            ' = 5 gives 5·Ast.
            Asprov = MyI.ConvLD / Smax * Reb.Ast
        End Sub
        ''' <summary>
        ''' Slab driver. Under ACI the minimum thickness is checked first. The slab type then picks
        ''' the one-way or two-way routine, both working on section 0, and under ACI the shear check
        ''' runs last. Other slab types reach neither routine.
        ''' </summary>
        Public Sub Calculate_Provided_Reinf_slabs(ByRef MyCE As Slab_RC, ByRef TempS As String, ByRef TempUserCode_g As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef RebarSteel() As StructuralMaterial)


            If MyCode.IsACI Then
                'get slab thicknes limit
                ACI_Slab_MinSlabThickness(MyCE, MyI, MyXML)
            End If
            Select Case MyCE.Type
                Case Slab_RC.Slab_Type.One_Way
                    Calculate_Provided_Reinf_slabs_One_Way(MyCE, 0, TempS, TempUserCode_g, MyI, MyXML, MyCode, RebarSteel)
                Case Slab_RC.Slab_Type.Two_Way
                    Calculate_Provided_Reinf_slabs_Two_Way(MyCE, 0, TempS, TempUserCode_g, MyI, MyXML, MyCode, RebarSteel)

            End Select

            If MyCode.IsACI() Then
                Slab_Examine_Shear(MyCE, MyI, MyXML, MyCode)
            End If

        End Sub

    End Class
End Module
End Namespace
