' Keeps a cost form and a MOD_COST.COST record in step: the first handlers fill the city, ZIP and
' currency fields from the nested PCR country/state/city tables and the CuRRs list, and the Get_
' routines copy every cost input on the form back into the record. The state, city and ZIP
' handlers share the form-level indices nCountry, nState and nCity, so a state must be chosen
' before the city and ZIP lists hold anything. Get_Cost_Data calls the section readers one after
' another, and each runs inside its own Try. The validation routines keep focus in the three city
' factor boxes until each holds a non-negative number. Option Strict Off allows the late-bound
' sender.Text calls and the implicit string-to-number assignments below.
Option Strict Off
Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form
#Region "Getting Cost Values By 3 ways"

    ''' <summary>
    ''' Rebuilds the city and ZIP lists together from the chosen state, so item k of CBX_City and
    ''' item k of CBX_ZIP describe the same city.
    ''' </summary>
    Private Sub CBX_State_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_State.SelectedIndexChanged
        Dim i As Integer = CBX_State.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, and this guard keeps -1 from being stored
        ' in nState.
        If i < 0 Then Exit Sub
        nState = i
        Dim c As Integer
        ' GetUpperBound(0) is the last index, not the count, so the loop below runs 0 To c
        ' inclusive; a state with 3 cities gives c = 2.
        c = PCR(nCountry).States(nState).Cities.GetUpperBound(0)
        ' Clearing the lists leaves them with no selection, which the -1 guards in the city and
        ' ZIP handlers ignore.
        CBX_City.Items.Clear()
        CBX_ZIP.Items.Clear()
        Dim TEMPSTR As String
        ' i is reused as the loop counter, which is harmless because nState already holds the
        ' selected index.
        For i = 0 To c
            CBX_City.Items.Add(PCR(nCountry).States(nState).Cities(i).City)
            ' Each ZIP entry is built as ZIP1, " - ", ZIP2, so ZIP1 "100" and ZIP2 "199" give the
            ' entry "100 - 199".
            TEMPSTR = PCR(nCountry).States(nState).Cities(i).ZIP1
            TEMPSTR = TEMPSTR + " - " + PCR(nCountry).States(nState).Cities(i).ZIP2
            CBX_ZIP.Items.Add(TEMPSTR)
        Next

    End Sub

    ''' <summary>
    ''' Loads the chosen city's three multipliers into the text boxes, then shows the matching ZIP
    ''' range so both boxes name the same city.
    ''' </summary>
    Private Sub CBX_City_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_City.SelectedIndexChanged
        Dim i As Integer = CBX_City.SelectedIndex
        If i < 0 Then Exit Sub
        nCity = i
        TXT_M_mat.Text = PCR(nCountry).States(nState).Cities(nCity).M_mat
        TXT_M_Inst.Text = PCR(nCountry).States(nState).Cities(nCity).M_Inst
        TXT_M_tot.Text = PCR(nCountry).States(nState).Cities(nCity).M_Tot
        Dim TEMPSTR As String
        TEMPSTR = PCR(nCountry).States(nState).Cities(nCity).ZIP1
        TEMPSTR = TEMPSTR + " - " + PCR(nCountry).States(nState).Cities(nCity).ZIP2
        ' The text is built the same way as the ZIP list entries, so it matches the item at the
        ' same index.
        CBX_ZIP.Text = TEMPSTR
    End Sub

    ''' <summary>
    ''' The ZIP index can be used directly as nCity because the ZIP list was filled in the same loop
    ''' and order as the city list.
    ''' </summary>
    Private Sub CBX_ZIP_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_ZIP.SelectedIndexChanged
        Dim i As Integer = CBX_ZIP.SelectedIndex
        If i < 0 Then Exit Sub
        nCity = i
        TXT_M_mat.Text = PCR(nCountry).States(nState).Cities(nCity).M_mat
        TXT_M_Inst.Text = PCR(nCountry).States(nState).Cities(nCity).M_Inst
        TXT_M_tot.Text = PCR(nCountry).States(nState).Cities(nCity).M_Tot
        Dim TEMPSTR As String
        TEMPSTR = PCR(nCountry).States(nState).Cities(nCity).City
        CBX_City.Text = TEMPSTR
    End Sub


    ''' <summary>
    ''' Shows the selected currency's factor and description and, when automatic conversion is on,
    ''' converts the working record Ctemp into that currency.
    ''' </summary>
    Private Sub LST_Currencies_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LST_Currencies.SelectedIndexChanged
        Dim i As Integer

        i = LST_Currencies.SelectedIndex
        If i < 0 Then Exit Sub
        ' The counter is incremented before the nChangeCur < 1 test below, so that test exits only
        ' when the counter was below zero before this event.
        nChangeCur += 1
        ' CuRRs is indexed by the list position, so its entries must stay in the same order as
        ' LST_Currencies.
        TXT_CurF.Text = CuRRs(i).CONV
        LAB_CUR.Text = CuRRs(i).DES

        If nChangeCur < 1 Then Exit Sub
        If CHK_Currency_Auto.Checked = False Then Exit Sub
        Dim TEMPSTR As String
        TEMPSTR = CuRRs(i).DES
        ' StrComp returns 0 for equal strings, so no conversion is done when Ctemp is already in
        ' the selected currency.
        If StrComp(TEMPSTR, Ctemp.CUR.DES) = 0 Then Exit Sub
        ' Converts Ctemp from its current currency to the selected one, then refreshes the form
        ' from the converted record.
        MOD_COST.Convert_Cost_Data_Currency(Ctemp.CUR, CuRRs(i), Ctemp, True)
        UpdateCostForm_2(Ctemp)
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As System.EventArgs) Handles BTNOk.Click
        ' GetVals tells the caller whether to keep the entries, and Hide (rather than Close) keeps
        ' the form instance so its controls can still be read.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As System.EventArgs) Handles BTNCancel.Click
        GetVals = False
        Me.Hide()
    End Sub

#End Region
#Region "Routines for Getting 3-D Cost"
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_Cost_Data(ByRef C As MOD_COST.COST)
        ' Each section runs in its own Try, so a CDbl failure on bad text shows the message and
        ' skips only the rest of that section. Assignments made before the failing line stay in C,
        ' and the later sections are still read.
        Try
            Get_City_Cost_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_Wall_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_TIEBACK_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_STRUT_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_Slab_Cost_data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_Excavation_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_Dewatering_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Try
            Get_Cost_Options(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' When automatic currency is on and the factor changed, the team data is rescaled by the
        ' ratio; for example, CUR_F0 = 1.0 and a new CONV of 1.25 give CSCALE = 1.25.
        Dim CSCALE As Double
        If CHK_Currency_Auto.Checked Then
            If C.CUR.CONV <> CUR_F0 Then

                CSCALE = C.CUR.CONV / CUR_F0
                MOD_ProjectManagement.MODIFY_UNITS_TEAM(1, MOD_ProjectManagement.TEAM, False, True, CSCALE)
            End If
        End If

        ' The unit system is taken from the 3-D project, not from this form.
        C.UnitSystem = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem

    End Sub
    'mS406553 (10/14/2014-V 5.04)
    '==================================================================================================
    Private Sub Get_City_Cost_Data(ByRef C As MOD_COST.COST)
        Dim n As Integer
        ' Each text read falls back to a single space if it throws.
        Try
            C.CityCST.City = CBX_City.Text
        Catch ex As Exception
            C.CityCST.City = " "
        End Try
        Try
            C.StateDes = CBX_State.Text
        Catch ex As Exception
            C.StateDes = " "
        End Try
        Try
            C.CountryDes = CBX_Country.Text
        Catch ex As Exception
            C.CountryDes = " "
        End Try
        Try
            ' The whole "ZIP1 - ZIP2" text shown in the combo box goes into ZIP1, and ZIP2 is
            ' always set to a single space.
            C.CityCST.ZIP1 = CBX_ZIP.Text
            C.CityCST.ZIP2 = " "
        Catch ex As Exception
            C.CityCST.ZIP1 = " "
            C.CityCST.ZIP2 = " "
        End Try
        ' These three values are assigned straight from the text boxes, without the CDbl used in
        ' the other sections.
        C.CityCST.M_Inst = TXT_M_Inst.Text
        C.CityCST.M_mat = TXT_M_mat.Text
        C.CityCST.M_Tot = TXT_M_tot.Text
        C.Use_total_M = CHK_Total.Checked


        ' With no currency selected, n is -1 and Items(-1) throws, so the caller's Try shows the
        ' message and CONV is not read.
        n = LST_Currencies.SelectedIndex
        C.CUR.DES = LST_Currencies.Items(n)
        C.CUR.CONV = CDbl(TXT_CurF.Text)

    End Sub


    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_Wall_COST_Data(ByRef C As MOD_COST.COST)
        ' If neither radio button is checked, SP_Type keeps its earlier value. Index 0 and 1 of
        ' SP_INST are read from the drive and drill boxes in that order.
        If RB_DrivePiles.Checked = True Then
            C.C_WALL.SP_Type = 0
        End If
        If RB_DrillPiles.Checked = True Then
            C.C_WALL.SP_Type = 1
        End If
        C.C_WALL.SP_INST(0) = CDbl(TXT_DrivePiles.Text)
        C.C_WALL.SP_INST(1) = CDbl(TXT_DrillPiles.Text)
        C.C_WALL.SP_Lagging_I = CDbl(TXT_Lagging_INST.Text)
        C.C_WALL.SP_Lagging_M = CDbl(TXT_Lagging_MAT.Text)
        C.C_WALL.SP_ST_D = CDbl(TXT_SP_ST_D.Text)
        If RB_SheetDrive.Checked = True Then
            C.C_WALL.SHP_Type = 0
        End If
        If RB_SheetExtract.Checked = True Then
            C.C_WALL.SHP_Type = 1
        End If
        C.C_WALL.SHP_INST(0) = CDbl(TXT_Sheet_Drive.Text)
        C.C_WALL.SHP_INST(1) = CDbl(TXT_Sheet_Salvage.Text)
        C.C_WALL.SHP_MAT(0) = CDbl(TXT_SHP_Drive_MAT.Text)
        C.C_WALL.SHP_MAT(1) = CDbl(TXT_SHP_Salvage_MAT.Text)
        C.C_WALL.SHP_ST_D = CDbl(TXT_Sheet_ST_D.Text)
        C.C_WALL.SCP_INST(0) = CDbl(TXT_Tangent.Text)
        C.C_WALL.SCP_INST(1) = CDbl(TXT_Secant.Text)
        C.C_WALL.SCP_ST_D = CDbl(TXT_Secant_ST_D.Text)
        C.C_WALL.SW_Tremie_INST = CDbl(TXT_Diaphragm_Tremie_I.Text)
        C.C_WALL.SW_Tremie_MAT = CDbl(TXT_Diaphragm_Tremie_M.Text)
        C.C_WALL.SW_Trench_SOIL = CDbl(TXT_DiaphragmInst_Soil.Text)
        C.C_WALL.SW_Trench_ROCK = CDbl(TXT_DiaphragmInst_Rock.Text)
        C.C_WALL.SW_Over = CDbl(TXT_SW_Over.Text)
        C.C_WALL.SW_ST_D = CDbl(TXT_Diaphragm_ST_D.Text)
        C.C_WALL.SW_RebarMatMultiplier = CDbl(TXT_SW_ReinforcementMult.Text)
        C.C_WALL.DoNotAllowLessThan1 = CHK_Wall_Fact_GR1.Checked
        C.C_WALL.Use_SizeFactors = CHK_Use_Wall_sizeFactors.Checked
        C.C_WALL.f = CDbl(TXT_Wall_f.Text)
        C.C_WALL.m = CDbl(TXT_Wall_m.Text)
        C.C_WALL.M_Obstruct = CDbl(TXT_Wall_Mobst.Text)
        C.C_WALL.Use_M_Obstruct = CHK_Use_Wall_Mobst.Checked

    End Sub
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_TIEBACK_COST_Data(ByRef C As MOD_COST.COST)
        ' SC and RC take the soft, medium and hard values at indices 0, 1 and 2, the same numbers
        ' that S_Type and R_Type receive below.
        C.C_TB.SC(0) = CDbl(TXT_TB_soft.Text)
        C.C_TB.SC(1) = CDbl(TXT_TB_Med.Text)
        C.C_TB.SC(2) = CDbl(TXT_TB_Hard.Text)
        C.C_TB.RC(0) = CDbl(TXT_TB_Rock_Soft.Text)
        C.C_TB.RC(1) = CDbl(TXT_TB_Rock_Med.Text)
        C.C_TB.RC(2) = CDbl(TXT_TB_Rock_Hard.Text)
        C.C_TB.Header = CDbl(TXT_TB_Header.Text)
        C.C_TB.Strand_MAT(0) = CDbl(TXT_TB_STR_0.Text)
        C.C_TB.Strand_MAT(1) = CDbl(TXT_TB_STR_1.Text)
        C.C_TB.Strand_MAT(2) = CDbl(TXT_TB_STR_2.Text)
        C.C_TB.Strand_MAT(3) = CDbl(TXT_TB_STR_3.Text)
        C.C_TB.grout_INST = CDbl(TXT_Grout_INST.Text)
        C.C_TB.grout_MAT = CDbl(TXT_Grout_MAT.Text)
        C.C_TB.Use_Header = CHK_UseHeader.Checked
        C.C_TB.UseSizeFactors = CHK_TB_SizeFactors.Checked
        C.C_TB.f = CDbl(TXT_TB_fOD.Text)
        C.C_TB.m = CDbl(TXT_TB_mOD.Text)
        C.C_TB.Use_M_Obstruct = CHK_M_tb_obstruct.Checked
        C.C_TB.ST_D = CDbl(TXT_TB_ST_D.Text)
        ' If none of the soil or rock buttons is checked, S_Type or R_Type keeps its earlier
        ' value.
        If RB_TB_Soil_Soft.Checked = True Then C.C_TB.S_Type = 0
        If RB_TB_Soil_Med.Checked = True Then C.C_TB.S_Type = 1
        If RB_TB_Soil_Hard.Checked = True Then C.C_TB.S_Type = 2
        If RB_TB_Rock_Soft.Checked = True Then C.C_TB.R_Type = 0
        If RB_TB_Rock_Med.Checked = True Then C.C_TB.R_Type = 1
        If RB_TB_Rock_Hard.Checked = True Then C.C_TB.R_Type = 2
    End Sub
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_STRUT_COST_Data(ByRef C As MOD_COST.COST)
        C.C_STR.INST = CDbl(TXT_Strut_Install.Text)
        C.C_STR.Steel_C_36 = CDbl(TXT_Strut_Steel_36.Text)
        C.C_STR.Steel_C_50 = CDbl(TXT_Strut_Steel_50.Text)
        ' The wale material prices are copied from the strut steel prices, so the two always share
        ' the 36 and 50 grade costs.
        C.C_WALE.Cost_MAT_36 = C.C_STR.Steel_C_36
        C.C_WALE.Cost_MAT_50 = C.C_STR.Steel_C_50
        C.C_WALE.INST = CDbl(TXT_Wale_INST.Text)
        C.C_WALE.Include = CHK_UseWales.Checked
        C.C_WALE.W_User = CDbl(TXT_Wale_W.Text)
    End Sub
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_Slab_Cost_data(ByRef C As MOD_COST.COST)
        C.C_SLB.R_INST = CDbl(TXT_Slab_R_Install.Text)
        C.C_SLB.R_MAT = CDbl(TXT_Slab_R_Mat.Text)
        C.C_SLB.C_MAT = CDbl(TXT_Concrete_MAT.Text)
        C.C_SLB.C_INST = CDbl(TXT_Concrete_INST.Text)
        C.C_SLB.Conventional = RB_Slab_Conventional.Checked
        C.C_SLB.Mties = CDbl(TXT_Slab_R_Mties.Text)
        C.C_SLB.Mtop = CDbl(TXT_TopDownMult.Text)
        ' SW_M_R belongs to the wall record but is read in this section, so it is left unchanged
        ' if an earlier slab box fails to parse.
        C.C_WALL.SW_M_R = CDbl(TXT_Diaphragm_R_M.Text)
    End Sub
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_Excavation_Cost(ByRef C As MOD_COST.COST)
        C.C_EXC.S_L = CDbl(TXT_Exc_Soil_Equip.Text)
        C.C_EXC.R_L = CDbl(TXT_Exc_Rock_Equip.Text)
        C.C_EXC.B_L = CDbl(TXT_Back_LAB.Text)
        C.C_EXC.B_M = CDbl(TXT_Back_MAT.Text)
        C.C_EXC.H_E = CDbl(TXT_Haul_Equip.Text)
        C.C_EXC.C_L = CDbl(TXT_Compaction.Text)
        C.C_EXC.ST_D = CDbl(TXT_Exc_ST_D.Text)
        C.C_EXC.Use_Exc_Mult = CHK_UseExcMult.Checked
        C.C_EXC.Exc_Mult = CDbl(TXT_Exc_Mult.Text)

        C.C_EXC.ST_D = CDbl(TXT_Exc_ST_D.Text)
        C.C_EXC.f = CDbl(TXT_Exc_f.Text)
        C.C_EXC.m = CDbl(TXT_Exc_m.Text)
        C.C_EXC.Use_Sizefactors = CHK_Exc_UseCostFactors.Checked
        ' The RB_Cont buttons set ContaminationType here, but any checked RB_Contaminate button
        ' below replaces it.
        If RB_Cont_0.Checked = True Then C.C_EXC.ContaminationType = 0
        If RB_Cont_1.Checked = True Then C.C_EXC.ContaminationType = 1
        If RB_Cont_2.Checked = True Then C.C_EXC.ContaminationType = 2
        C.C_EXC.D1 = CDbl(TXT_Contaminate_D1.Text)
        C.C_EXC.D2 = CDbl(TXT_Contaminate_D2.Text)
        C.C_EXC.CP = CDbl(TXT_Contaminate_PerCent.Text)
        C.C_EXC.MC(0) = CDbl(TXT_ContaminateLow.Text)
        C.C_EXC.MC(1) = CDbl(TXT_ContaminateMed.Text)
        C.C_EXC.MC(2) = CDbl(TXT_ContaminateHigh.Text)

        ' ContaminationM keeps the RB_Cont level 0 to 2, the same index range as the MC values
        ' read above.
        If RB_Cont_0.Checked = True Then C.C_EXC.ContaminationM = 0
        If RB_Cont_1.Checked = True Then C.C_EXC.ContaminationM = 1
        If RB_Cont_2.Checked = True Then C.C_EXC.ContaminationM = 2


        ' These four buttons give ContaminationType its final value, 0 to 3.
        If RB_Contaminate_No.Checked = True Then C.C_EXC.ContaminationType = 0
        If RB_ContaminateALL.Checked = True Then C.C_EXC.ContaminationType = 1
        If RB_Contaminate_FromTo.Checked = True Then C.C_EXC.ContaminationType = 2
        If RB_Contaminate_PerCent.Checked = True Then C.C_EXC.ContaminationType = 3
        C.C_EXC.ST_D = CDbl(TXT_Exc_ST_D.Text)
        C.C_EXC.VOL_EXP = CDbl(TXT_EXC_Expand.Text)
        ' Exc_L and Exc_Lsup are stored on C itself, not on C_EXC.
        C.Exc_L = CDbl(TXT_Exc_Length.Text)
        C.Exc_Lsup = CDbl(TXT_EXC_SupL.Text)
        C.C_EXC.Use_Mcompact = CHK_UseCompaction.Checked

        C.C_EXC.F_TopDown = CDbl(TXT_EXC_Fslabs.Text)
        C.C_EXC.F_Struts = CDbl(TXT_EXC_Fstruts.Text)
    End Sub

    Private Sub Get_Dewatering_Cost(ByRef C As MOD_COST.COST)
        C.C_WTR.Wells_INST = CDbl(TXT_Well_INST.Text)
        C.C_WTR.Wells_MAT = CDbl(TXT_Well_MAT.Text)
        C.C_WTR.Pumps_INST = CDbl(TXT_Pump_INST.Text)
        C.C_WTR.Wells_ST_D = CDbl(TXT_Wells_ST_D.Text)
        C.C_WTR.Include_Pumps = CHK_Include_Pumps.Checked
        C.C_WTR.Include_wells = CHK_Dewater_Wells.Checked
        ' Each pair of radio buttons sets a flag, and if neither button of a pair is checked the
        ' flag keeps its earlier value.
        If RB_Dewatering_Yes.Checked = True Then C.C_WTR.Include = True
        If RB_Dewatering_No.Checked = True Then C.C_WTR.Include = False
        If RB_Pump_N_User.Checked = True Then C.C_WTR.Pumps_User = True
        If RB_Pump_Nauto.Checked = True Then C.C_WTR.Pumps_User = False
        ' CInt rounds fractional text to the nearest even integer, so "2.5" becomes 2 and "3.5"
        ' becomes 4; text that is not numeric throws.
        C.C_WTR.Pumps_Nuser = CInt(TXT_Pumps_N.Text)
        C.C_WTR.Pumps_Nwell = CInt(TXT_Pumps_Nwell.Text)
        If RB_Wells_User.Checked = True Then C.C_WTR.Wells_User = True
        If RB_Wells_Auto.Checked = True Then C.C_WTR.Wells_User = False
        C.C_WTR.Wells_SP = CDbl(TXT_Well_SP.Text)
        C.C_WTR.Wells_Nuser = CInt(TXT_Well_N.Text)


    End Sub
    'mS406553 (10/14/2014-V 5.04)
    Private Sub Get_Cost_Options(ByRef C As MOD_COST.COST)
        C.Include_MOB = CHK_Mobilization.Checked
        C.Include_Over = CHK_Overhead.Checked
        C.Include_MGlobal = CHK_GlobalCostMult.Checked
        C.Include_Cont = CHK_Contigency.Checked
        C.Use_Length = CHK_ReportForLength.Checked
        C.Exc_PER = CDbl(TXT_Exc_PER.Text)
        ' TimeType is set only by a checked RB_Time button, 0 to 2, and otherwise keeps its
        ' earlier value.
        If RB_Time_0.Checked = True Then C.TimeType = 0
        If RB_Time_1.Checked = True Then C.TimeType = 1
        If RB_Time_2.Checked = True Then C.TimeType = 2
        C.P_MOB = CDbl(TXT_Mob.Text)
        C.P_Over = CDbl(TXT_Overhead.Text)
        C.P_Cont = CDbl(TXT_Contigency.Text)
        C.M_Global = CDbl(TXT_GlobalCostMult.Text)
    End Sub

#End Region
#Region "VALIDATION ROUTINES"

    ''' <summary>
    ''' Signals failure by throwing, and the caller shows ex.Message. Empty text, text that is not
    ''' numeric, and negative values fail, while zero passes; "-3", for example, passes IsNumeric
    ''' but fails the &lt; 0 test.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim num As String
        num = sender.Text
        Dim valid As Boolean
        Dim enteredSalary As Double

        valid = IsNumeric(num)
        If valid = False Then
            Throw New Exception("Enter a numeric value")
        End If

        If valid = True Then
            ' Under Option Strict Off the late-bound Text is converted to Double here, which works
            ' because IsNumeric has already accepted it.
            enteredSalary = sender.Text
            If enteredSalary < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ValidatePositiveNumber, this writes "0" into an empty box instead of failing and
    ''' accepts negative numbers.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        End If

        Dim num As String
        num = sender.Text
        Dim valid As Boolean


        valid = IsNumeric(num)
        If valid = False Then
            Throw New Exception("Enter a numeric value")
        End If

    End Sub


    Private Sub TXT_CityFactors_Validated(sender As Object, e As System.EventArgs) Handles _
        TXT_M_Inst.Validated, _
        TXT_M_mat.Validated, _
        TXT_M_tot.Validated

        ' Validated runs only after Validating passed, so this clears any error icon left from an
        ' earlier failed entry.
        ErrorProvider1.SetError(sender, "")


        Dim strCurrency As String

        ' Obtain a valid form of the input value.
        strCurrency = sender.text

        Try
        Catch ex As Exception
            ' This point should never be reached!
        End Try
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the value passes, and ErrorProvider1 shows the
    ''' exception's message beside the box.
    ''' </summary>
    Private Sub TXT_CityFactors_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_M_Inst.Validating, _
        TXT_M_mat.Validating, _
        TXT_M_tot.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region
End Class
End Namespace
