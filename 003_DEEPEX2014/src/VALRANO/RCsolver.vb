' Designs the reinforcement of a concrete column element that has two end sections, treating
' Sections(1) as the top and Sections(0) as the bottom. The longitudinal path first computes the
' required steel area at each end into As_required_start and As_required_End. It then gives both
' sections bars for the larger of the two areas and reports them. The shear path sends each
' section to an ACI/CSA or EC2 routine, then turns the resulting spacings and critical lengths
' into a stirrup layout. Every step appends both to class-level progress strings and to MyXML
' rows, so the order of calls fixes the report order.
Imports Elegant.Ui
Imports RenveVo

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver


#Region "Columns Reinforcement"


        ''' <summary>
        ''' Sizes bars from the element's own stored required areas, so those fields must already be
        ''' filled by the longitudinal calculation. The count, area and name written to the report
        ''' come from Sections(0) alone.
        ''' </summary>
        Public Sub Calculate_Column_Provided_As(ByRef MyCe As ConcreteElement, ByRef As_req_Start As Double, ByRef As_req_End As Double, ByRef tempS As String, ByRef myI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result)

            ' Taking the larger end means both sections get bars for the governing area; for
            ' example, 12.4 at the start and 15.1 at the end give 15.1 for both.
            Dim Asreq As Double = Math.Max(MyCe.As_required_start, MyCe.As_required_End)
            MyCe.SetBarsFromAutoDesign(True, Asreq, MyCe.Sections(0), Me, myI)
            MyCe.SetBarsFromAutoDesign(True, Asreq, MyCe.Sections(1), Me, myI)

            Dim NumberOfBars As Integer = MyCe.Sections(0).ReturnNumberOfBars
            Dim Total_Area As Double = MyCe.Sections(0).ReturnTotalLongBarArea
            ' Only the reported value is rounded to three decimals, so 12.56637 becomes 12.566.
            Total_Area = Math.Round(Total_Area, 3)
            ' The bar name is read from the first RStop entry, so the section must have at least
            ' one entry there or this index is out of range.
            Dim RebarName As String = MyCe.Sections(0).RStop(0).R.Name

            tempS = tempS & "Provided tensile reinforcement: " & NumberOfBars & RebarName & " ( " & Total_Area & " " & myI.UnitA & " )" & vbNewLine

            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6149) & CStr(NumberOfBars) & RebarName & " ( " & CStr(Total_Area) & " cm'/><e v='2'/><x v=' )'/></c></row>")

        End Sub

        ''' <summary>
        ''' Runs the column longitudinal design in a fixed order: input summary, top section, bottom
        ''' section, bar selection, then the provided-area report. Calc_As_col_req receives the
        ''' element's required-area field by reference, so the top result lands in As_required_start
        ''' and the bottom result in As_required_End.
        ''' </summary>
        Public Sub Calculate_Column_longitudinal_As_req(ByRef MyCE As ConcreteElement, ByRef Calcs_Resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation)

            Create_input_data_string_for_Single_Column(MyCE, MyI, False, MyXML, MyCode)

            'TOP COLUMN ********************************************
            Calc_progress_S_Column_top = "***************************************" & vbNewLine
            Calc_progress_S_Column_top += "Longitudinal Reinforcement Calculations" & vbNewLine
            Calc_progress_S_Column_top += "***************************************" & vbNewLine
            Calc_progress_S_Column_top += " " & vbNewLine
            Calc_progress_S_Column_top += "Top Column Calculations" & vbNewLine
            Calc_progress_S_Column_top += "-----------------------" & vbNewLine
            Calc_progress_S_Column_top += " " & vbNewLine

            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6218) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='*************************************************'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6219) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")

            ' Index 1 selects the top section's design actions; it must stay matched with
            ' Sections(1) in the call below.
            Dim NEd_Top As Double = Return_Ned(MyCE, 1)
            Dim MEd_Y_Top As Double = Return_MedY(MyCE, 1)
            Dim MEd_Z_Top As Double = Return_MedZ(MyCE, 1)

            Call Calc_As_col_req(MyCE.Sections(1), MyCE.As_required_start, Calc_progress_S_Column_top, MyI, MyCode, Calcs_Resulted, MyXML, NEd_Top, MEd_Y_Top, MEd_Z_Top, MyCE.Column_Reinf_Type, False)

            'BOTTOM COLUMN ********************************************
            Calc_progress_S_Column_bot = " " & vbNewLine
            Calc_progress_S_Column_bot += "Bottom Column Calculations" & vbNewLine
            Calc_progress_S_Column_bot += "--------------------------" & vbNewLine
            Calc_progress_S_Column_bot += " " & vbNewLine

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6220) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")

            ' Index 0 pairs the bottom actions with Sections(0).
            Dim NEd_Bot As Double = Return_Ned(MyCE, 0)
            Dim MEd_Y_Bot As Double = Return_MedY(MyCE, 0)
            Dim MEd_Z_Bot As Double = Return_MedZ(MyCE, 0)

            Call Calc_As_col_req(MyCE.Sections(0), MyCE.As_required_End, Calc_progress_S_Column_bot, MyI, MyCode, Calcs_Resulted, MyXML, NEd_Bot, MEd_Y_Bot, MEd_Z_Bot, MyCE.Column_Reinf_Type, False)

            ' Both sections are designed for the same governing area, taken after both end
            ' calculations have written their results.
            Dim Asreq As Double = Math.Max(MyCE.As_required_start, MyCE.As_required_End)

            'Set main bars for the concrete element
            MyCE.SetBarsFromAutoDesign(True, Asreq, MyCE.Sections(0), Me, MyI)
            MyCE.SetBarsFromAutoDesign(True, Asreq, MyCE.Sections(1), Me, MyI)


            ' Appends to the bottom buffer, so the provided-reinforcement line appears after the
            ' bottom calculations in the text output.
            Call Calculate_Column_Provided_As(MyCE, MyCE.As_required_start, MyCE.As_required_End, Calc_progress_S_Column_bot, MyI, MyCode, MyXML)

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

        End Sub

        ''' <summary>
        ''' Picks the larger first-layer bar diameter of the two sections into RmaxTOP. It then
        ''' looks up Rmax at that diameter and Rmin at 0.2 less through RebarFromDiameter on the
        ''' Rebars catalog.
        ''' </summary>
        Public Sub Find_maximum_minimum_Rebar_diameter_Columns(ByRef MyCE As ConcreteElement)
            Dim i As Integer
            Dim MyD As Double
            Dim MyDmin As Double

            ' Zeroing first lets any positive diameter win the comparison in the loop.
            MyCE.RmaxTOP.D = 0
            MyCE.RmaxBOT.D = 0
            ' Only RStop(0) of each section is compared. For example, diameters 1.6 in Sections(0)
            ' and 2.0 in Sections(1) give RmaxTOP.D = 2.0 and a lookup of 1.8 for Rmin.
            For i = 0 To 1
                If MyCE.Sections(i).RStop(0).R.D > MyCE.RmaxTOP.D Then MyCE.RmaxTOP = MyCE.Sections(i).RStop(0).R
            Next
            MyD = MyCE.RmaxTOP.D
            MyDmin = MyD - 0.2
            MyCE.Rmax = RebarFromDiameter(Rebars, MyD)
            MyCE.Rmin = RebarFromDiameter(Rebars, MyDmin)
        End Sub

        ''' <summary>
        ''' Raises every bar in every RStop entry of every section whose diameter is below Rmin.D to
        ''' Rmin; bars at or above Rmin.D are left unchanged. It reads MyCE.Rmin, so
        ''' Find_maximum_minimum_Rebar_diameter_Columns must have set it first.
        ''' </summary>
        Public Sub Recheck_All_Sections_And_Pass_Minimum_Diameter_if_less_than_Minimum_Columns(ByRef MyCE As ConcreteElement)
            Dim i, k As Integer

            For i = 0 To MyCE.Sections.GetUpperBound(0)
                For k = 0 To MyCE.Sections(i).RStop.GetUpperBound(0)
                    If MyCE.Sections(i).RStop(k).R.D < MyCE.Rmin.D Then MyCE.Sections(i).RStop(k).R = MyCE.Rmin
                Next
            Next

        End Sub

#End Region

#Region "Columns Shear Reinforcement"

        ''' <summary>
        ''' Routes one section to the code-specific shear design; if the code is none of ACI, CSA or
        ''' EC2, nothing is computed or reported.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Column_Section(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation, ByRef SectionIsAdequateForShearB As Boolean, ByRef VE2 As Double, ByRef VE1 As Double, ByRef Naxial As Double, ByRef ElementType As Integer, ByRef Mu As Double)

            If MyCode.IsACI Or MyCode.IsCSA Then
                ' The ACI/CSA routine takes the design shear as the larger magnitude of the two
                ' end forces, so VE2 = -80 and VE1 = 65 give 80. It also receives Mu and the
                ' adequacy flag, which the EC2 branch does not use.
                Calculate_Shear_Reinforcement_for_Beam_Section_ACI(MyCE, TempS, MyI, MyCode, SectionIsAdequateForShearB, MyXML, True, VE2, VE1, Naxial, Mu, Math.Max(Math.Abs(VE2), Math.Abs(VE1)))
            ElseIf MyCode.IsEC2 Then
                Calculate_Shear_Reinforcement_for_Column_Section_EC2(MyCE, TempS, MyI, MyCode, MyXML, VE2, VE1, Naxial, ElementType)
            End If

        End Sub

        ''' <summary>
        ''' Computes the concrete-only capacity VRDC from the VRD1/VRD2 pair and checks VE2 against
        ''' it. If that check reports no reinforcement is needed, minimum links are set. Otherwise
        ''' VE1 is checked against VRdmax and a spacing is calculated. Results reach the caller
        ''' through the section's Sh and Sh_crit and through TempS and MyXML.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Column_Section_EC2(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef VE2 As Double, ByRef VE1 As Double, ByRef Naxial As Double, ByRef ElementType As Integer)

            Dim VRD1, VRD2, VRdmax, VRd, Asw, VRDC As Double
            Dim IsProvided As Boolean, IsShearReinforcementDesired As Boolean

            Dim kt As Double = Return_kt(MyI, MyCode)
            Dim CRDC As Double = Return_CRDC(MyCode.gConc, TempS, MyI, MyXML)
            Dim k_shear_beams As Double = Return_k_shear_beams(MyCE, TempS, MyI, MyXML)
            Dim pl As Double = Return_pl(MyCE, TempS, MyI, MyXML, True)
            Dim SCP As Double = return_SCP(MyCE, TempS, MyI, MyXML, Naxial)
            Dim d As Double = Return_D(MyCE)
            Dim bw As Double
            ' Section type 4 uses half of H as the web width, as the other shear routines in this
            ' class do; other types use Tw.
            If MyCE.Type = 4 Then bw = MyCE.H / 2 Else bw = MyCE.Tw
            Dim Fc As Double = MyCE.Fc
            Dim Z As Double = Return_Z(MyCE, TempS, MyI, MyXML)
            Dim V1 As Double = Return_V1(MyCE, TempS, MyI, MyXML, MyCode)
            Dim Fcd As Double = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kt)

            VRD1 = Return_VRD1(MyCE, CRDC, k_shear_beams, pl, SCP, d, bw, Fc, 0.15, TempS, MyI, MyXML)
            VRD2 = Return_VRD2(MyCE, k_shear_beams, Fc, SCP, d, bw, 0.15, TempS, MyI, MyXML)
            VRDC = Return_VRDC(VRD1, VRD2, TempS, MyI, MyXML)
            IsShearReinforcementDesired = False
            ' The parentheses make VE2 an expression, so VB passes a copy and
            ' Is_Shear_reinf_needed cannot change the caller's VE2 through this ByRef parameter.
            Call Is_Shear_reinf_needed((VE2), VRDC, TempS, IsShearReinforcementDesired, True, MyXML)

            Dim spacing_string As String

            If Not IsShearReinforcementDesired Then
                ' Sh and Sh_crit are passed by reference here, so the minimum-reinforcement
                ' routine can set the section's spacings when no design links are needed.
                spacing_string = Return_minimum_shear_reinf_String_Columns(MyCE, Asw, bw, MyCE.Sh, MyCE.Sh_crit, Z, TempS, MyI, MyXML)
            Else
                VRd = Return_VRDmax(MyCE, bw, Z, Fcd, V1, 1.0, TempS, MyI, MyXML)

                ' This second check compares VE1 with VRdmax; its outcome is kept only in the
                ' local IsProvided.
                Call Is_Shear_reinf_needed(VE1, VRd, TempS, IsProvided, False, MyXML)

                Asw = Return_Asw(MyCE, TempS, MyI, MyXML)

                ' MyCE.Sh is passed by reference and read right after, so the calculated spacing
                ' must be written into it before the placed-reinforcement string is built from it.
                Return_Calculated_Spacing_String(MyCE, Z, MyCE.Sh, TempS, MyI, MyXML, VE1, MyCode)
                Dim Sh_calc As Double = MyCE.Sh
                Dim pw_fromSh As Double = Return_pw_min(MyCE, TempS, MyI, MyXML)
                spacing_string = Return_Placed_Shear_Reinf_String(MyCE, Asw, bw, pw_fromSh, MyCE.Sh, Z, TempS, MyI, MyXML, ElementType)
            End If

        End Sub


        ''' <summary>
        ''' Designs shear links for the top and bottom sections, stores their spacings as whole
        ''' numbers, then derives the critical and non-critical zone lengths and builds the link
        ''' position table. The section designs must run first because the spacing fields read below
        ''' are set by them.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Column(ByRef MyCE As ConcreteElement, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation)

            ' The top and bottom shear buffers are reset by assignment rather than appended to, so
            ' text from earlier runs is discarded.
            Calc_progress_S_Column_Shear_Top = " " & vbNewLine
            Calc_progress_S_Column_Shear_Top += "********************************" & vbNewLine
            Calc_progress_S_Column_Shear_Top += "Shear Reinforcement Calculations" & vbNewLine
            Calc_progress_S_Column_Shear_Top += "********************************" & vbNewLine
            Calc_progress_S_Column_Shear_Top += " " & vbNewLine
            Calc_progress_S_Column_Shear_Top += "Top Column Calculations" & vbNewLine
            Calc_progress_S_Column_Shear_Top += "-----------------------" & vbNewLine

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6221) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='******************************************'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6219) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")

            Dim VE1_Top As Double = Return_VE1(MyCE, 1)
            Dim VE2_Top As Double = Return_VE2(MyCE, 1)
            Dim NEd_Top As Double = Return_Ned(MyCE, 1)
            Dim MEd_Y_Top As Double = Return_MedY(MyCE, 1)

            ' IsProvided(0) belongs to the top call and IsProvided(1) to the bottom call, the
            ' reverse of the section indices.
            Dim IsProvided(1) As Boolean

            ' Both sections pass MEd_Y as Mu. Mu is used only on the ACI and CSA path.
            Call Calculate_Shear_Reinforcement_for_Column_Section(MyCE.Sections(1), Calc_progress_S_Column_Shear_Top, MyXML, MyCode, MyI, IsProvided(0), VE2_Top, VE1_Top, NEd_Top, 1, MEd_Y_Top)

            'BOTTOM COLUMN ********************************************
            Calc_progress_S_Column_Shear_Bot = " " & vbNewLine
            Calc_progress_S_Column_Shear_Bot += "Bottom Column Calculations" & vbNewLine
            Calc_progress_S_Column_Shear_Bot += "-----------------------" & vbNewLine

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6220) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='-----------------------------------'/></c></row>")

            Dim VE1_Bot As Double = Return_VE1(MyCE, 0)
            Dim VE2_Bot As Double = Return_VE2(MyCE, 0)
            Dim NEd_Bot As Double = Return_Ned(MyCE, 0)
            Dim MEd_Y_Bot As Double = Return_MedY(MyCE, 0)

            Call Calculate_Shear_Reinforcement_for_Column_Section(MyCE.Sections(0), Calc_progress_S_Column_Shear_Bot, MyXML, MyCode, MyI, IsProvided(1), VE2_Bot, VE1_Bot, NEd_Bot, 1, MEd_Y_Bot)

            ' Int rounds down for positive values, so a spacing of 12.7 is stored as 12.
            MyCE.Sections(1).Shear_Spacing = Int(MyCE.Sections(1).Sh)
            MyCE.Sections(1).Shear_Spacing_Critical = Int(MyCE.Sections(1).Sh_crit)

            MyCE.Sections(0).Shear_Spacing = Int(MyCE.Sections(0).Sh)
            MyCE.Sections(0).Shear_Spacing_Critical = Int(MyCE.Sections(0).Sh_crit)

            ' The non-critical spacing uses the unrounded Sh values and takes the tighter end; for
            ' example, 15.4 and 12.8 give 12.8.
            MyCE.ShearReinfSpacing_NotCritical = Math.Min(MyCE.Sections(0).Sh, MyCE.Sections(1).Sh)

            ' The first link sits 0.05 from each end and no end offset is applied; both first-bar
            ' lengths reduce the non-critical length below.
            MyCE.L_first_bar_Start = 0.05
            MyCE.L_first_bar_End = 0.05

            MyCE.L_offser_Start = 0
            MyCE.L_offset_End = 0

            Dim Lrcs As Double = MyCE.L
            Dim Lcri As Double
            Dim Lcrf As Double
            Dim L_not_crit As Double

            ' The branch follows the globally selected code in ConcreteCodes, not the MyCode
            ' argument. Only IsACI takes the depth-based branch; every other code, CSA included,
            ' uses Lcrit_Start.
            If Not MOD_Concrete.ConcreteCodes(CurrentConcreteCode).IsACI Then
                Lcri = MyCE.Lcrit_Start
                ' Lcrit_Start is used for both ends. For example, L = 3.0 and Lcri = 0.45 give 3.0
                ' - 0.9 - 0.1 = 2.0, while a short column with a negative result gets 0.
                L_not_crit = Math.Max(Lrcs - 2 * Lcri - MyCE.L_first_bar_Start - MyCE.L_first_bar_End, 0)
            Else
                ' The depth of Sections(0) is converted with ConvDX. Half of it becomes the
                ' critical length at both ends and is written back to the element for the position
                ' table.
                Dim SectionDepth As Double = Return_D(MyCE, 0) * MyI.ConvDX
                Lcri = SectionDepth / 2
                MyCE.Lcrit_End = SectionDepth / 2
                MyCE.Lcrit_Start = SectionDepth / 2
                L_not_crit = Math.Max(Lrcs - 2 * Lcri - MyCE.L_first_bar_Start - MyCE.L_first_bar_End, 0)
            End If

            Call Calculate_shear_reinf_possition_table_columns(MyCE, Lrcs, Lcri, L_not_crit, MyI)

        End Sub

        ''' <summary>
        ''' Computes the same EC2 concrete terms as the column section design, but returns a
        ''' resistance value instead of choosing links.
        ''' </summary>
        Public Function Calculate_Shear_CAP_Section_EC2(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef Naxial As Double, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef IsTopSideB As Boolean)
            Dim CRDC, k_shear_beams, pl, SCP, d, bw, Fc, Z, V1, Fcd, VRD1, VRD2, VRDC, VRdmax, Asw, pw_fromSh, VRdc2 As Double
            Dim kt As Double = Return_kt(MyI, MyCode)

            ' The concrete factor here comes from MyCode.gConc.
            CRDC = Return_CRDC(MyCode.gConc, TempS, MyI, MyXML)
            k_shear_beams = Return_k_shear_beams(MyCE, TempS, MyI, MyXML)
            pl = Return_pl(MyCE, TempS, MyI, MyXML, IsTopSideB)
            SCP = return_SCP(MyCE, TempS, MyI, MyXML, Naxial)
            d = Return_D(MyCE)
            If MyCE.Type = 4 Then bw = MyCE.H / 2 Else bw = MyCE.Tw
            Fc = MyCE.Fc
            Z = Return_Z(MyCE, TempS, MyI, MyXML)
            V1 = Return_V1(MyCE, TempS, MyI, MyXML, MyCode)
            Fcd = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kt)

            VRD1 = Return_VRD1(MyCE, CRDC, k_shear_beams, pl, SCP, d, bw, Fc, 0.15, TempS, MyI, MyXML)
            VRD2 = Return_VRD2(MyCE, k_shear_beams, Fc, SCP, d, bw, 0.15, TempS, MyI, MyXML)
            VRDC = Return_VRDC(VRD1, VRD2, TempS, MyI, MyXML)
            VRdmax = Return_VRDmax(MyCE, bw, Z, Fcd, V1, 1.0, TempS, MyI, MyXML)
            ' Example without links: VRDC = 120 and VRdmax = 300 give 120. With links, VRdc2 = 180
            ' raises it to 180, while 350 is cut to 300.
            Dim VRd As Double = Math.Min(VRDC, VRdmax)
            Asw = Return_Asw(MyCE, TempS, MyI, MyXML)

            If Asw > 0 Then
                ' Passing Nothing for Fyd gives the Double default, and VR_Steel does not read
                ' that argument. A zero Sh makes VR_Steel return 0, so the result falls back to
                ' VRDC.
                VRdc2 = VR_Steel(Asw, Nothing, MyCE.Sh, d, MyI)
                pw_fromSh = Return_pw_min(MyCE, TempS, MyI, MyXML)

                ' With stirrups the result is the larger of the steel and concrete capacities,
                ' limited by VRdmax. Without stirrups it is min(VRDC, VRdmax).
                VRd = Math.Min(Math.Max(VRdc2, VRDC), VRdmax)

            End If

            Return VRd

        End Function

        ''' <summary>
        ''' Returns Asw times ConvFY times d divided by s. When s is zero or negative the function
        ''' is never assigned and VB returns 0. Example: Asw 2, ConvFY 50, d 40 and s 20 give 200.
        ''' </summary>
        Public Function VR_Steel(ByRef Asw As Double, ByRef Fyd As Double, ByRef s As Double, ByRef d As Double, ByRef MyI As ProjectInformation) As Double
            If s > 0 Then VR_Steel = Asw * MyI.ConvFY * d / s
        End Function


        ''' <summary>
        ''' Calculates the shear capacity for a given section based always to EC2
        ''' </summary>
        Public Function EC2_Column_Shear_Capacity(ByRef MyCE As ConcreteSection, ByRef OptTreatAsSlab As Boolean, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptIncludeAxial As Boolean, ByRef Naxial1 As Double) As Double
            ' Gives the steel-link capacity when Asw is positive, and the concrete VRdC only in
            ' slab mode without links. An optional fibre contribution follows, then a VRdmax cap.
            ' Without links and outside slab mode, the return stays at the VB default 0 unless the
            ' fibre step changes it.
            Dim VRd1, VRd2, VRdmax, Asw As Double
            Dim Temps As String

            Dim NAxial As Double = 0.0
            ' Axial force enters only through SCP; with OptIncludeAxial False it is zero.
            If OptIncludeAxial Then NAxial = Naxial1

            Dim modTheta As Double = MyCE.Theta

            ' Theta is stored in degrees on the section and converted to radians here. The two
            ' clamps keep it between 21.8° and 45°, that is cot θ from 2.5 down to 1; for example,
            ' 15° becomes 21.8° and 60° becomes 45°.
            modTheta *= (Math.PI / 180.0)
            modTheta = Math.Max(modTheta, (21.8 * (Math.PI / 180.0)))
            modTheta = Math.Min(modTheta, (45.0 * (Math.PI / 180.0)))

            Dim kt As Double = Return_kt(MyI, MyCode)
            MyXML.Add_SimpleEqual("K", "t", Math.Round(kt, 3), " by code")

            Dim CRDC As Double = Return_CRDC(MyCode.gConc, Temps, MyI, MyXML)
            Dim k_shear_beams As Double = Return_k_shear_beams(MyCE, Temps, MyI, MyXML)
            Dim pl As Double = Return_pl(MyCE, Temps, MyI, MyXML, True)
            Dim SCP As Double = return_SCP(MyCE, Temps, MyI, MyXML, NAxial)
            Dim d As Double = Return_D(MyCE)
            Dim bw As Double
            If MyCE.Type = 4 Then
                bw = MyCE.H / 2
                MyXML.Add_SimpleEqual("Diameter OD", "", Math.Round(MyCE.H, MyI.RoundDX), MyI.UnitD)
                MyXML.Add_TwoParameterMultiply("b", "w", "0.5", "", "OD", "", Math.Round(bw, MyI.RoundDX), MyI.UnitD)
            Else
                bw = MyCE.Tw
                MyXML.Add_SimpleEqual("Diameter b", "", Math.Round(MyCE.Tw, MyI.RoundDX), MyI.UnitD)
            End If
            Dim Fc As Double = MyCE.Fc
            MyXML.Add_SimpleEqual("f", "ck", Math.Round(Fc, MyI.RoundF), MyI.UnitE)

            Dim Z As Double = Return_Z(MyCE, Temps, MyI, MyXML)
            Dim V1 As Double = Return_V1(MyCE, Temps, MyI, MyXML, MyCode)
            Dim Fcd As Double = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kt, MyXML, MyI)
            Dim Fyd As Double = Return_Fyd(MyCode, MyCE.Fy, MyCode.gSteel, MyXML, MyI)

            VRd1 = Return_VRD1(MyCE, CRDC, k_shear_beams, pl, SCP, d, bw, Fc, 0.15, Temps, MyI, MyXML)
            VRd2 = Return_VRD2(MyCE, k_shear_beams, Fc, SCP, d, bw, 0.15, Temps, MyI, MyXML)
            Dim VRdC As Double = Return_VRDC(VRd1, VRd2, Temps, MyI, MyXML)

            VRdmax = Return_VRDmax(MyCE, bw, Z, Fcd, V1, 1.0, Temps, MyI, MyXML)

            Dim VRd_Steel As Double

            If OptTreatAsSlab = False Then
                Asw = Return_Asw(MyCE, Temps, MyI, MyXML)
            Else
                ' In slab mode the link area comes from the Rv bar area times Bf over Sv; when Sh
                ' or Sv is not positive, Asw stays 0.
                If (MyCE.Sh > 0 AndAlso MyCE.Sv > 0) Then Asw = MyCE.Rv.Ast * MyCE.Bf / MyCE.Sv
            End If

            Dim UseShear As Boolean = True

            ' A single layer of bars in slab mode discards any Asw found above, which sends the
            ' result to VRdC below.
            If OptTreatAsSlab And MyCE.UseSingleLayer Then
                UseShear = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", 0, MyI.UnitF)
                Asw = 0
            End If

            If Asw > 0 Then
                ' With links the result is the steel capacity alone; VRdC is neither added nor
                ' compared here.
                VRd_Steel = EC2_ShearCapacity_Steel(Asw, MyCE.Sh, d, Fyd, modTheta, MyXML, MyI)
                EC2_Column_Shear_Capacity = VRd_Steel

            Else
                ' Only slab mode falls back to the concrete capacity.
                If OptTreatAsSlab Then EC2_Column_Shear_Capacity = VRdC
            End If

            If MyCE.UseFiberReinforcement Then
                Dim pw As Double = MyCE.Return_ACI_pw(MyCE.H)
                Dim Acv As Double = ACI_ReturnConcreteShearArea(MyCE, True, MyXML, True, MyI)

                ' The return variable is passed ByRef, so the fibre routine can change the running
                ' capacity. It runs before the VRdmax cap, so the cap still bounds the final
                ' value.
                Vrf_ACI_OnlyFibersIfApply(MyCE, Acv, 0.0, pw, MyI, Asw, MyXML, EC2_Column_Shear_Capacity)
            End If

            ' The cap applies on every path; for example, 420 with VRdmax 350 becomes 350, and the
            ' limit is written to the report.
            If EC2_Column_Shear_Capacity > VRdmax Then
                MyXML.Add_SimpleEqual("Shear strength limited by V", "Rd,max", Math.Round(VRdmax, MyI.RoundF), MyI.UnitF)
                EC2_Column_Shear_Capacity = VRdmax
            End If

        End Function

#End Region

    End Class


End Module
End Namespace
