' Fills the cost-input form's controls from a MOD_COST.COST record and keeps the country and state
' combo boxes linked. UpdateCostForm reloads the city-cost and currency lists from text files
' under ParentDirectory into PCR and CuRRs, fills the country and currency lists, and then calls
' the section routines in a fixed order. UpdateCostForm_2 calls only the section routines, so the
' lists must already be filled. Each section runs in its own Try, so a failure shows a message box
' and the later sections still fill. Update_UnitLabels sets unit suffixes for English or metric
' units, and picking a country rebuilds the state list from PCR.
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraPrinting.Native

Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full refresh. C is only read, and the file-backed lists are rebuilt before any control is
    ''' set from C.
    ''' </summary>
    Private Sub UpdateCostForm(ByRef C As MOD_COST.COST)
        Dim tmpi As Integer
        Dim i As Integer
        Dim STR_D As String = ParentDirectory
        ' The folder name is appended directly to ParentDirectory, so ParentDirectory has to end
        ' with a path separator for the path to resolve.
        STR_D = STR_D + "TXTdata\" + "DEEP_CityCosts.txt"
        Dim str_c As String = ParentDirectory + "TXTdata\" & "Currencies.txt"
        '-------------- Read cost data base
        MOD_COST.UpdateCostListFromDB(PCR, STR_D)
        ' GetUpperBound(0) is the last index, so the loop is inclusive; a five-entry PCR gives
        ' tmpi = 4 and indices 0 to 4.
        tmpi = PCR.GetUpperBound(0)

        ' The list is cleared first so a repeated call does not duplicate countries. Item
        ' positions match PCR indices, which the country selection handler relies on.
        CBX_Country.Items.Clear()

        For i = 0 To tmpi
            CBX_Country.Items.Add(PCR(i).Name.ToString)
        Next

        MOD_COST.UpdateCurrencyListFromDB(CuRRs, str_c)
        tmpi = CuRRs.GetUpperBound(0)
        For i = 0 To tmpi

            ' Only the DES text is listed. Update_City_Cost_Data later selects the entry whose
            ' text equals C.CUR.DES.
            LST_Currencies.Items.Add(CuRRs(i).DES)
        Next

        ' Any exception while reading C.CUR is swallowed, and the label keeps its previous text.
        Try
            LAB_CUR.Text = C.CUR.DES
        Catch ex As Exception
        End Try


        ' City data goes first, and each later section gets its own Try so one bad field does not
        ' stop the rest.
        Try
            Update_City_Cost_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_Wall_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_TIEBACK_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_STRUT_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Slab_Cost_data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_Excavation_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Dewatering_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Cost_Options(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same section refresh as UpdateCostForm, but with no file reads and no list rebuilding. It
    ''' suits a new C once the lists are loaded.
    ''' </summary>
    Private Sub UpdateCostForm_2(ByRef C As MOD_COST.COST)

        Try
            Update_City_Cost_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_Wall_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_TIEBACK_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_STRUT_COST_Data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Slab_Cost_data(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Try
            Update_Excavation_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Dewatering_Cost(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Update_Cost_Options(C)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Shows location, unit multipliers and currency. The layout of the three combo boxes is
    ''' suspended while their text changes.
    ''' </summary>
    Private Sub Update_City_Cost_Data(ByRef C As MOD_COST.COST)

        CBX_City.SuspendLayout()
        CBX_Country.SuspendLayout()
        CBX_State.SuspendLayout()

        ' Country is set before state and city. A matching country text can select that item and
        ' fire CBX_Country_SelectedIndexChanged, which rebuilds the states and resets selections;
        ' setting state and city afterwards keeps the stored values.
        CBX_Country.Text = C.CountryDes

        CBX_State.Text = C.StateDes

        CBX_City.Text = C.CityCST.City


        CBX_Country.ResumeLayout()
        CBX_State.ResumeLayout()
        CBX_City.ResumeLayout()


        Try

            ' A ZIP2 of exactly one space marks a single code. Any other value is shown as the
            ' range ZIP1 - ZIP2. Any exception in this step is ignored.
            If StrComp(C.CityCST.ZIP2, " ") <> 0 Then
                CBX_ZIP.Text = C.CityCST.ZIP1 + " - " + C.CityCST.ZIP2 'Range
            Else
                CBX_ZIP.Text = C.CityCST.ZIP1
            End If
        Catch ex As Exception

        End Try


        TXT_M_Inst.Text = C.CityCST.M_Inst
        TXT_M_mat.Text = C.CityCST.M_mat
        TXT_M_tot.Text = C.CityCST.M_Tot

        CHK_Total.Checked = C.Use_total_M

        Dim t As Integer
        Dim I As Integer
        Dim tmps As String
        ' StrComp uses binary comparison here, so the match is exact and case-sensitive. With no
        ' match the selection stays unchanged; with duplicate entries the last match wins.
        t = LST_Currencies.Items.Count

        For I = 0 To t - 1
            tmps = LST_Currencies.Items.Item(I)
            If StrComp(tmps, C.CUR.DES) = 0 Then
                LST_Currencies.SelectedIndex = I
            End If

        Next

        TXT_CurF.Text = C.CUR.CONV
    End Sub
    Private Sub Update_Wall_COST_Data(ByRef C As MOD_COST.COST)
        ' Code 0 selects driven piles and 1 selects drilled piles. Any other value leaves both
        ' buttons as they were.
        Select Case C.C_WALL.SP_Type

            Case 0 'SP_Drive_S   
                RB_DrivePiles.Checked = True
            Case 1 'SP_Drill_S
                RB_DrillPiles.Checked = True
        End Select

        ' Index 0 holds the driven cost and 1 the drilled cost, matching the SP_Type codes.
        TXT_DrivePiles.Text = C.C_WALL.SP_INST(0)
        TXT_DrillPiles.Text = C.C_WALL.SP_INST(1)
        TXT_Lagging_INST.Text = C.C_WALL.SP_Lagging_I
        TXT_Lagging_MAT.Text = C.C_WALL.SP_Lagging_M
        TXT_SP_ST_D.Text = C.C_WALL.SP_ST_D

        ' Code 0 selects driving and 1 selects extraction. Other values change nothing.
        Select Case C.C_WALL.SHP_Type

            Case 0 'shp_drive
                RB_SheetDrive.Checked = True
            Case 1 'shp_extr
                RB_SheetExtract.Checked = True

        End Select

        ' Index 0 holds the drive figures and 1 the salvage figures, matching the SHP_Type codes
        ' above.
        TXT_Sheet_Drive.Text = C.C_WALL.SHP_INST(0)
        TXT_Sheet_Salvage.Text = C.C_WALL.SHP_INST(1)
        TXT_SHP_Drive_MAT.Text = C.C_WALL.SHP_MAT(0)
        TXT_SHP_Salvage_MAT.Text = C.C_WALL.SHP_MAT(1)
        TXT_Sheet_ST_D.Text = C.C_WALL.SHP_ST_D
        TXT_Tangent.Text = C.C_WALL.SCP_INST(0)
        TXT_Secant.Text = C.C_WALL.SCP_INST(1)
        TXT_Secant_ST_D.Text = C.C_WALL.SCP_ST_D
        TXT_Diaphragm_Tremie_I.Text = C.C_WALL.SW_Tremie_INST
        TXT_Diaphragm_Tremie_M.Text = C.C_WALL.SW_Tremie_MAT
        TXT_DiaphragmInst_Soil.Text = C.C_WALL.SW_Trench_SOIL
        TXT_DiaphragmInst_Rock.Text = C.C_WALL.SW_Trench_ROCK
        TXT_Diaphragm_ST_D.Text = C.C_WALL.SW_ST_D
        TXT_SW_Over.Text = C.C_WALL.SW_Over
        TXT_SW_ReinforcementMult.Text = C.C_WALL.SW_RebarMatMultiplier

        CHK_Wall_Fact_GR1.Checked = C.C_WALL.DoNotAllowLessThan1
        CHK_Use_Wall_sizeFactors.Checked = C.C_WALL.Use_SizeFactors
        TXT_Wall_f.Text = C.C_WALL.f
        TXT_Wall_m.Text = C.C_WALL.m
        TXT_Wall_Mobst.Text = C.C_WALL.M_Obstruct
        CHK_Use_Wall_Mobst.Checked = C.C_WALL.Use_M_Obstruct
    End Sub
    ''' <summary>
    ''' Shows tieback drilling, strand, grout and factor values, then selects the soil and rock
    ''' hardness buttons.
    ''' </summary>
    Private Sub Update_TIEBACK_COST_Data(ByRef C As MOD_COST.COST)
        CHK_UseHeader.Checked = C.C_TB.Use_Header
        ' SC (soil) and RC (rock) each hold three entries ordered soft, medium, hard, the same
        ' order as the S_Type and R_Type codes below.
        TXT_TB_soft.Text = C.C_TB.SC(0)
        TXT_TB_Med.Text = C.C_TB.SC(1)
        TXT_TB_Hard.Text = C.C_TB.SC(2)
        TXT_TB_Rock_Soft.Text = C.C_TB.RC(0)
        TXT_TB_Rock_Med.Text = C.C_TB.RC(1)
        TXT_TB_Rock_Hard.Text = C.C_TB.RC(2)
        TXT_TB_Header.Text = C.C_TB.Header
        ' Strand_MAT is read at indices 0 to 3, so it must have at least four entries or this
        ' section fails and reports a message.
        TXT_TB_STR_0.Text = C.C_TB.Strand_MAT(0)
        TXT_TB_STR_1.Text = C.C_TB.Strand_MAT(1)
        TXT_TB_STR_2.Text = C.C_TB.Strand_MAT(2)
        TXT_TB_STR_3.Text = C.C_TB.Strand_MAT(3)
        TXT_Grout_INST.Text = C.C_TB.grout_INST

        TXT_Grout_MAT.Text = C.C_TB.grout_MAT
        CHK_TB_SizeFactors.Checked = C.C_TB.UseSizeFactors
        TXT_TB_fOD.Text = C.C_TB.f
        TXT_TB_mOD.Text = C.C_TB.m
        CHK_M_tb_obstruct.Checked = C.C_TB.Use_M_Obstruct
        TXT_TB_ST_D.Text = C.C_TB.ST_D

        ' Codes outside 0 to 2 leave the hardness buttons unchanged.
        Select Case C.C_TB.S_Type

            Case 0 'Soft
                RB_TB_Soil_Soft.Checked = True
            Case 1 'Med
                RB_TB_Soil_Med.Checked = True
            Case 2 'Hard
                RB_TB_Soil_Hard.Checked = True

        End Select
        Select Case C.C_TB.R_Type

            Case 0 'Soft
                RB_TB_Rock_Soft.Checked = True
            Case 1 'Med
                RB_TB_Rock_Med.Checked = True
            Case 2 'Hard
                RB_TB_Rock_Hard.Checked = True

        End Select

    End Sub
    ''' <summary>
    ''' Shows strut and wale costs.
    ''' </summary>
    Private Sub Update_STRUT_COST_Data(ByRef C As MOD_COST.COST)
        TXT_Strut_Install.Text = C.C_STR.INST
        TXT_Strut_Steel_36.Text = C.C_STR.Steel_C_36
        TXT_Strut_Steel_50.Text = C.C_STR.Steel_C_50
        ' TXT_Well_INST receives the wale install cost here. UpdateCostForm runs
        ' Update_Dewatering_Cost later, which writes C_WTR.Wells_INST into the same box, so that
        ' value is what remains.
        TXT_Well_INST.Text = C.C_WALE.INST
        CHK_UseWales.Checked = C.C_WALE.Include
        TXT_Wale_W.Text = C.C_WALE.W_User
        TXT_Wale_INST.Text = C.C_WALE.INST
    End Sub
    Private Sub Update_Slab_Cost_data(ByRef C As MOD_COST.COST)
        ' check is True. Case check therefore matches a True Conventional, and the two cases cover
        ' both Boolean values.
        Dim check As Boolean = True
        TXT_Slab_R_Install.Text = C.C_SLB.R_INST
        TXT_Slab_R_Mat.Text = C.C_SLB.R_MAT
        TXT_Concrete_MAT.Text = C.C_SLB.C_MAT
        TXT_Concrete_INST.Text = C.C_SLB.C_INST

        Select Case C.C_SLB.Conventional

            Case False
                RB_Slab_TopDown.Checked = True
            Case check
                RB_Slab_Conventional.Checked = True

        End Select

        TXT_Slab_R_Mties.Text = C.C_SLB.Mties
        TXT_TopDownMult.Text = C.C_SLB.Mtop
        ' The diaphragm rebar multiplier is read from the wall record but shown with the slab
        ' inputs.
        TXT_Diaphragm_R_M.Text = C.C_WALL.SW_M_R

    End Sub
    ''' <summary>
    ''' Shows excavation, backfill, hauling, contamination and length values.
    ''' </summary>
    Private Sub Update_Excavation_Cost(ByRef C As MOD_COST.COST)
        TXT_Exc_Soil_Equip.Text = C.C_EXC.S_L
        TXT_Exc_Rock_Equip.Text = C.C_EXC.R_L
        TXT_Back_LAB.Text = C.C_EXC.B_L
        TXT_Back_MAT.Text = C.C_EXC.B_M
        TXT_Haul_Equip.Text = C.C_EXC.H_E
        TXT_Compaction.Text = C.C_EXC.C_L
        TXT_Exc_ST_D.Text = C.C_EXC.ST_D
        CHK_UseExcMult.Checked = C.C_EXC.Use_Exc_Mult
        TXT_Exc_Mult.Text = C.C_EXC.Exc_Mult
        TXT_Exc_ST_D.Text = C.C_EXC.ST_D
        TXT_Exc_f.Text = C.C_EXC.f
        TXT_Exc_m.Text = C.C_EXC.m
        CHK_Exc_UseCostFactors.Checked = C.C_EXC.Use_Sizefactors
        TXT_Contaminate_D1.Text = C.C_EXC.D1
        TXT_Contaminate_D2.Text = C.C_EXC.D2
        TXT_Contaminate_PerCent.Text = C.C_EXC.CP
        TXT_ContaminateLow.Text = C.C_EXC.MC(0)
        TXT_ContaminateMed.Text = C.C_EXC.MC(1)
        TXT_ContaminateHigh.Text = C.C_EXC.MC(2)

        Select Case C.C_EXC.ContaminationM

            Case 0 '>50
                RB_Cont_0.Checked = True
            Case 1 '30-50
                RB_Cont_1.Checked = True
            Case 2 '<30
                RB_Cont_2.Checked = True

        End Select
        ' 0 selects no contamination and 1 selects all of it. 2 selects the band between depths D1
        ' and D2, and 3 selects the percentage CP. Other values leave the buttons unchanged.
        Select Case C.C_EXC.ContaminationType

            Case 0
                RB_Contaminate_No.Checked = True
            Case 1
                RB_ContaminateALL.Checked = True
            Case 2
                RB_Contaminate_FromTo.Checked = True
            Case 3
                RB_Contaminate_PerCent.Checked = True

        End Select

        TXT_Exc_ST_D.Text = C.C_EXC.ST_D
        TXT_EXC_Expand.Text = C.C_EXC.VOL_EXP
        CHK_UseCompaction.Checked = C.C_EXC.Use_Mcompact
        ' The two lengths come from the top-level record, not from C_EXC.
        TXT_Exc_Length.Text = C.Exc_L
        TXT_EXC_SupL.Text = C.Exc_Lsup
        TXT_EXC_Fslabs.Text = C.C_EXC.F_TopDown
        TXT_EXC_Fstruts.Text = C.C_EXC.F_Struts
    End Sub
    ''' <summary>
    ''' Shows well and pump costs and sets the include, auto and user choices.
    ''' </summary>
    Private Sub Update_Dewatering_Cost(ByRef C As MOD_COST.COST)
        Dim check As Boolean = True
        TXT_Well_INST.Text = C.C_WTR.Wells_INST
        TXT_Well_MAT.Text = C.C_WTR.Wells_MAT
        TXT_Pump_INST.Text = C.C_WTR.Pumps_INST
        TXT_Wells_ST_D.Text = C.C_WTR.Wells_ST_D
        CHK_Include_Pumps.Checked = C.C_WTR.Include_Pumps
        CHK_Dewater_Wells.Checked = C.C_WTR.Include_wells

        ' As in the slab routine, Case check stands for True.
        Select Case C.C_WTR.Include

            Case False
                RB_Dewatering_No.Checked = True
            Case check
                RB_Dewatering_Yes.Checked = True

        End Select
        ' True selects the user pump count shown in TXT_Pumps_N; False selects the automatic
        ' count.
        Select Case C.C_WTR.Pumps_User

            Case False
                RB_Pump_Nauto.Checked = True
            Case check
                RB_Pump_N_User.Checked = True

        End Select

        TXT_Pumps_N.Text = C.C_WTR.Pumps_Nuser
        TXT_Pumps_Nwell.Text = C.C_WTR.Pumps_Nwell

        ' True selects the user well count (TXT_Well_N); False selects automatic spacing.
        Select Case C.C_WTR.Wells_User

            Case False
                RB_Wells_Auto.Checked = True
            Case check
                RB_Wells_User.Checked = True

        End Select

        TXT_Well_SP.Text = C.C_WTR.Wells_SP
        TXT_Well_N.Text = C.C_WTR.Wells_Nuser
    End Sub
    ''' <summary>
    ''' Shows the markup switches and percentages and selects the time option.
    ''' </summary>
    Private Sub Update_Cost_Options(ByRef C As MOD_COST.COST)
        CHK_Mobilization.Checked = C.Include_MOB
        CHK_Overhead.Checked = C.Include_Over
        CHK_GlobalCostMult.Checked = C.Include_MGlobal
        CHK_Contigency.Checked = C.Include_Cont
        CHK_ReportForLength.Checked = C.Use_Length
        CHK_UseHeader.CausesValidation = C.C_TB.Use_Header

        ' Code 2 has an empty branch, so neither time button is set by this routine for it.
        Select Case C.TimeType

            Case 0
                RB_Time_0.Checked = True
            Case 1
                RB_Time_1.Checked = True
            Case 2


        End Select
        TXT_Mob.Text = C.P_MOB
        TXT_Overhead.Text = C.P_Over
        TXT_Contigency.Text = C.P_Cont
        TXT_GlobalCostMult.Text = C.M_Global
        TXT_Exc_PER.Text = C.Exc_PER
    End Sub

    'This function updates the labels with the correct units
    Private Sub Update_UnitLabels(ByVal MyU As Integer)
        ' MyU 1 selects English units and 2 selects metric. For any other value the strings stay
        ' Nothing, and each label below gets that.
        Dim Lunits As String
        Dim Yunits As String
        Dim TA As String
        Dim Wunits As String
        Dim Tunits As String
        Dim WL As String
        Dim D As String
        Dim AA As String
        Select Case MyU
            Case 1 'English units
                Lunits = "ft"
                Yunits = "/ft"
                TA = "/CY"
                Wunits = "/lb"
                WL = "lb/ft"
                Tunits = "/Ton"
                D = "in"
                AA = "/s.f."
                GRB_DRILL_ROCK.Text = "Drilling Cost in Rock (/ft)"
                GRB_DRILL_SOIL.Text = "Drilling Cost in Soil (/ft)"
                LAB_Vcf1.Text = "(/c.f)"

            Case 2 'Metric units
                Lunits = "m"
                Yunits = "/m"
                TA = "/m3"
                Wunits = "/kg"
                WL = "kg/m"
                Tunits = "/Ton"
                D = "cm"
                AA = "/m2"
                GRB_DRILL_ROCK.Text = "Drilling Cost in Rock (/m)"
                GRB_DRILL_SOIL.Text = "Drilling Cost in Soil (/m)"
                LAB_Vcf1.Text = "(/m3)"
                ' LAB_LL7 and LAB_LL8 are set only in the metric branch, so with English units
                ' they keep their previous text.
                LAB_LL7.Text = "m of excavation perimeter"
                LAB_LL8.Text = "m for bracing"

        End Select
        LAB_A1.Text = AA
        LAB_A2.Text = AA
        LAB_DX1.Text = D
        LAB_DX2.Text = D
        LAB_DX3.Text = D
        LAB_L1.Text = Yunits
        LAB_L2.Text = Yunits
        LAB_L3.Text = Yunits
        LAB_L4.Text = Yunits
        LAB_L9.Text = Yunits
        LAB_L10.Text = Yunits
        LAB_LL1.Text = Lunits
        LAB_LL2.Text = Lunits
        LAB_LL3.Text = Lunits
        LAB_LL4.Text = Lunits
        LAB_LL5.Text = Lunits
        LAB_LL6.Text = Lunits
        LAB_T1.Text = Tunits
        LAB_T2.Text = Tunits
        LAB_T3.Text = Tunits
        LAB_T4.Text = Tunits
        LAB_T5.Text = Tunits
        LAB_T6.Text = Tunits
        LAB_T7.Text = Tunits
        LAB_T8.Text = Tunits
        LAB_T9.Text = Tunits
        LAB_T10.Text = Tunits
        LAB_V1.Text = TA
        LAB_V2.Text = TA
        LAB_V3.Text = TA
        LAB_V4.Text = TA
        LAB_V5.Text = TA
        LAB_V6.Text = TA
        LAB_V7.Text = TA
        LAB_V8.Text = TA
        LAB_V9.Text = TA
        LAB_V10.Text = TA
        LAB_V11.Text = TA

        LAB_W1.Text = Wunits
        LAB_W2.Text = Wunits
        LAB_W3.Text = Wunits
        LAB_W4.Text = Wunits
        LAB_WLF.Text = WL
    End Sub


    ''' <summary>
    ''' SelectedIndex doubles as the PCR index because the countries were added in PCR order. The
    ''' index is -1 when nothing is selected, for example after the list is cleared, and that case
    ''' is skipped.
    ''' </summary>
    Private Sub CBX_Country_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Country.SelectedIndexChanged
        Dim tmp As Integer = CBX_Country.SelectedIndex
        Try
            If (tmp >= 0) Then
                ' The chosen country index is kept on the form.
                Me.nCountry = tmp
                Dim nUB As Integer

                Dim J As Integer

                nUB = PCR(tmp).States.GetUpperBound(0)
                CBX_State.Items.Clear()
                For J = 0 To nUB

                    CBX_State.Items.Add(PCR(tmp).States(J).Name)

                Next

                ' The first state and first city are selected by default. If either list is empty,
                ' setting index 0 throws, and the empty Catch swallows it.
                CBX_State.SelectedIndex = 0
                CBX_City.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try


        Return
    End Sub
End Class


End Namespace
