' Lets the user pick a standard soil code and case for selected rows of DGV1, keep a list of
' user-defined combinations (UserSoilCodes1, shown in DGR), and mark for each design section
' whether multiple user codes apply (DSuseMulti, edited in DGV_DSuserNew). DGV1 rows are described
' by the parallel arrays RowDSindex, RowStageIndex, RowSoilCodeIndex and RowSoilCaseIndex, where a
' code index of -1 means Service and -2 means User Defined Multiple. GetValuesForm later writes
' these row choices into the design sections' staging and copies the combinations into
' UserSoilCodes. Importing a standard case into a combination is a two-step flow:
' BTN_Import_Combination locks the form and shows GRB_Codes2, then BTN_Okstandard or
' BTN_CancelStand unlocks it. Most steps swallow exceptions, so a failure stops that block without
' any message.
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageClass

Namespace DEEPEX2014
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    'USER DEFINED MULTIPLE SOIL CODES

    Private Sub BTN_Apply_Click(sender As Object, e As EventArgs) Handles BTN_Apply.Click
        ' Any exception in this block silently ends the apply step, but the design-section grid
        ' refresh after it still runs.
        Try
            Dim SR() As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SCM As Integer
            Dim SCMC As Integer
            Dim sc1 As Integer = -1

            ' Collects the indexes of the selected DGV1 rows into SR, with sc1 ending as SR's last
            ' index. For example, if rows 1 and 4 are selected, SR = {1, 4} and sc1 = 1, while sc1
            ' = -1 means no row was selected.
            For i = 0 To DGV1.Rows.Count - 1
                If DGV1.Rows(i).Selected = True Then
                    sc1 = sc1 + 1
                    ReDim Preserve SR(sc1)
                    SR(sc1) = i
                End If
            Next
            If sc1 < 0 Then
                MsgBox("Please select atleast one row", vbOKOnly, "Note: Change cannot be applied")
                Exit Sub
            End If

            ' The combo box positions are used directly as indexes into SoilCodes and into that
            ' code's S list of cases.
            SCM = CBX_SoilCode.SelectedIndex
            SCMC = CBX_SoilCodeCase.SelectedIndex

            For i = 0 To sc1
                RowSoilCodeIndex(SR(i)) = SCM
                RowSoilCaseIndex(SR(i)) = SCMC
                ' Choosing a standard code turns off multiple user codes for the row's design
                ' section. An out-of-range DSuseMulti index is ignored here so that the remaining
                ' rows are still updated.
                Try
                    DSuseMulti(RowDSindex(SR(i))) = False
                Catch ex As Exception

                End Try
                ' Columns 2 and 3 of DGV1 show the code name and the case name.
                DGV1.Item(2, SR(i)).Value = SoilCodes(SCM).Name
                DGV1.Item(3, SR(i)).Value = SoilCodes(SCM).S(SCMC).Name
            Next

            Try
                UpdateCaseGrid(SoilCodes(SCM).S(SCMC))
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        Try
            ' Rebuilds the design-section usage grid from Project3D.DesignSections and
            ' UserSoilCodes1. It runs even when the apply block above failed.
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hide, rather than Close, keeps the form and its grids alive, so the caller can read the
    ''' values after checking GetValsB.
    ''' </summary>
    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click
        GetValsB = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Writes each DGV1 row's code and case into DS. Rows whose RowSoilCodeIndex is negative
    ''' (Service or User Defined Multiple) are skipped, so their stages keep whatever they already
    ''' held. Math.Max has no effect on the code index, because only indexes of 0 or more get there.
    ''' A negative case index becomes case 0.
    ''' </summary>
    Private Sub GetValuesForm(ByRef DS() As DesignSection)
        Dim i As Integer 'design sections
        Dim LL As Integer
        Dim RSI As Integer 'current array index
        Dim S1 As Integer
        Dim N1 As Integer
        Dim J As Integer
        Dim ST As Integer
        Dim W As Integer

        Try
            LL = DGV1.Rows.Count - 1
            For i = 0 To LL
                RSI = RowDSindex(i)
                ' A negative stage index means the row stands for every stage of the design
                ' section.
                If RowStageIndex(i) < 0 Then
                    'NO STAGE DEFINED
                    N1 = Project3D.DesignSections(RSI).GetNumberOfStages
                    If RowSoilCodeIndex(i) >= 0 Then
                        For S1 = 0 To N1
                            DS(RSI).Staging(0).S(S1).SoilCode_Use = True
                            ' The multiple-codes flag comes from DSuseMulti only when RSI is
                            ' inside its bounds. Otherwise it is False.
                            DS(RSI).Staging(0).S(S1).UseMultipleCodes = If(RSI <= DSuseMulti.GetUpperBound(0), DSuseMulti(RSI), False)
                            DS(RSI).Staging(0).S(S1).SoilCode_Index = Math.Max(RowSoilCodeIndex(i), 0)
                            DS(RSI).Staging(0).S(S1).SoilCode_Case = Math.Max(RowSoilCaseIndex(i), 0)
                            ' With a right wall, Staging entries 1 through GetNumberOfWalls get
                            ' the same code and case, but UseMultipleCodes on those entries is
                            ' always False.
                            If DS(RSI).UseRightWall = True Then
                                ST = DS(RSI).GetNumberOfWalls
                                For W = 1 To ST
                                    DS(RSI).Staging(W).S(S1).SoilCode_Use = True
                                    DS(RSI).Staging(W).S(S1).UseMultipleCodes = False
                                    DS(RSI).Staging(W).S(S1).SoilCode_Index = Math.Max(RowSoilCodeIndex(i), 0)
                                    DS(RSI).Staging(W).S(S1).SoilCode_Case = Math.Max(RowSoilCaseIndex(i), 0)
                                Next

                            End If
                        Next
                    End If
                Else
                    If RowSoilCodeIndex(i) >= 0 Then
                        ' Here the row applies to the single stage RowStageIndex(i) only.
                        S1 = RowStageIndex(i)
                        DS(RSI).Staging(0).S(S1).SoilCode_Use = True
                        DS(RSI).Staging(0).S(S1).UseMultipleCodes = If(RSI <= DSuseMulti.GetUpperBound(0), DSuseMulti(RSI), False)

                        DS(RSI).Staging(0).S(S1).SoilCode_Index = Math.Max(RowSoilCodeIndex(i), 0)
                        DS(RSI).Staging(0).S(S1).SoilCode_Case = Math.Max(RowSoilCaseIndex(i), 0)
                        If DS(RSI).UseRightWall = True Then
                            ST = DS(RSI).GetNumberOfWalls
                            For W = 1 To ST
                                DS(RSI).Staging(W).S(S1).SoilCode_Use = True
                                DS(RSI).Staging(W).S(S1).UseMultipleCodes = False

                                DS(RSI).Staging(W).S(S1).SoilCode_Index = Math.Max(RowSoilCodeIndex(i), 0)
                                DS(RSI).Staging(W).S(S1).SoilCode_Case = Math.Max(RowSoilCaseIndex(i), 0)
                            Next
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            LL = UserSoilCodes1.Count - 1

            ' UserSoilCodes is emptied and refilled with the Clone of each UserSoilCodes1 entry,
            ' not with the entries themselves.
            UserSoilCodes.Clear()
            For Each CD As General_SoilCode In UserSoilCodes1
                UserSoilCodes.Add(CD.Clone)
            Next
            ' GetUserMultipleCodes is called only after UserSoilCodes has been refilled.
            GetUserMultipleCodes(DS, Nothing)


        Catch ex As Exception

        End Try

    End Sub

    Private Sub InitFormLocale()
        ' Localizes the form's captions through the shared module.
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

#Region "GRID USER COMBINATIONS"

    ''' <summary>
    ''' Fills row i of DT, columns 0 to 50, from case CaseIndex1 of CB. Most Boolean settings become
    ''' 1 or 0, but columns 29, 32 and 35 receive the raw values. This column order must stay the
    ''' same as in UpdateDGRuserCodes.
    ''' </summary>
    Private Sub UpdateROWfromCB(i As Integer, DT As DataGridView, CB As General_SoilCode, CaseIndex1 As Integer)

        DT.Item(0, i).Value = CB.Name
        DT.Item(1, i).Value = CB.S(CaseIndex1).Name

        DT.Item(2, i).Value = If(CB.S(CaseIndex1).IsService, 1, 0)                                'True --> service
        DT.Item(3, i).Value = CB.S(CaseIndex1).F_Fr                                     'FrAdd
        DT.Item(4, i).Value = CB.S(CaseIndex1).F_C                                      'CAdd
        DT.Item(5, i).Value = CB.S(CaseIndex1).F_Su                                     'Su Clay Fact
        DT.Item(6, i).Value = CB.S(CaseIndex1).F_Wall                                   '1.5, 'Wall weight factor
        DT.Item(7, i).Value = CB.S(CaseIndex1).F_LV                                     '1.3, 'Vertical load factor
        DT.Item(8, i).Value = CB.S(CaseIndex1).F_LP                                     '1.5, 'Piezometric level factor
        DT.Item(9, i).Value = CB.S(CaseIndex1).F_ANCH_T                                 '1.65, 'Tension anchor factor
        DT.Item(10, i).Value = CB.S(CaseIndex1).F_ANCH_P                                 '1 'Pressure anchor factor
        DT.Item(11, i).Value = CB.S(CaseIndex1).F_EQ                                    '1, 'Earthquake factor
        DT.Item(12, i).Value = CB.S(CaseIndex1).F_gDSTAB                                '1, 'Multiplying coefficient for stability analysis in limit state
        DT.Item(13, i).Value = CB.S(CaseIndex1).F_gSTAB                                 'Multiplying coefficient applied to weight of earth
        DT.Item(14, i).Value = CB.S(CaseIndex1).F_RES                                   'Mult coeff to resistance

        DT.Item(15, i).Value = CB.S(CaseIndex1).F_DriveEarth                              'Multiply coefficient Earth Driving
        DT.Item(16, i).Value = CB.S(CaseIndex1).F_WaterDR                               'mult water factor DRIVE
        DT.Item(17, i).Value = CB.S(CaseIndex1).F_WaterRES                              'mult waterfactor RESIST

        DT.Item(18, i).Value = CB.S(CaseIndex1).F_HYDgSTAB                               'F() 'Mult coefficient to weigth of the weight in achieveing HYDRAULIC stability
        DT.Item(19, i).Value = CB.S(CaseIndex1).F_HYDgDST                                'Mult coefficient to weigth of seepage in achieveing HYDRAULIC stability

        DT.Item(20, i).Value = If(CB.S(CaseIndex1).UseGlobalMultiplierInParatie, 1, 0)         'Boolean
        DT.Item(21, i).Value = If(CB.S(CaseIndex1).UseWallFS, 1, 0)                            'Load ' Boolean

        ' Column 22 is stored inverted: AllowFSgeoUSER False is written as 1, and True as 0.
        If CB.S(CaseIndex1).AllowFSgeoUSER = False Then
            DT.Item(22, i).Value = 1                                                        'True ' boolean allowfsgeouser
        ElseIf CB.S(CaseIndex1).AllowFSgeoUSER = True Then
            DT.Item(22, i).Value = 0
        End If

        DT.Item(23, i).Value = CB.S(CaseIndex1).F_Qskin                                 'multiplyier for soilSkin
        DT.Item(24, i).Value = CB.S(CaseIndex1).F_QskinNails                             'F() 'LENA ALPHA mult multiplicator for skin in soil nail    

        DT.Item(25, i).Value = CB.S(CaseIndex1).F_PL                                    'F() 'MaxPressure factor

        DT.Item(26, i).Value = CB.S(CaseIndex1).F_FrNailM                                ' fr mult nail multicator for fr in soil/verti elm
        DT.Item(27, i).Value = CB.S(CaseIndex1).F_CnailM 'cnail mult
        DT.Item(28, i).Value = CB.S(CaseIndex1).F_SuNailM 'su mult

        DT.Item(29, i).Value = CB.S(CaseIndex1).UseFS_STR_Nails                          'Structural Check Nail
        DT.Item(30, i).Value = CB.S(CaseIndex1).FS_STR_NAILS                            'FS use structural nail
        DT.Item(31, i).Value = CB.S(CaseIndex1).DivideRatEnd                           ' divide ratio end

        DT.Item(32, i).Value = CB.S(CaseIndex1).UseFS_STR_SoinNailFacing                               'bool usefs structure nail facing
        DT.Item(33, i).Value = CB.S(CaseIndex1).FS_STR_SoilNailFacing                     'FS0 STR NAIL FACIN static
        DT.Item(34, i).Value = CB.S(CaseIndex1).FS_STR_SoilNailFacingPermanent                    'FS0 STR NAIL FACIN permanent

        DT.Item(35, i).Value = CB.S(CaseIndex1).UseSoilReinf_FS                      'bool usesoil reinf strip
        DT.Item(36, i).Value = CB.S(CaseIndex1).FS_SteelStrip_Static                      'fs0 soil reinf strip
        DT.Item(37, i).Value = CB.S(CaseIndex1).FS_SteelStrip_Eq
        DT.Item(38, i).Value = CB.S(CaseIndex1).FS_SteelGrid_Static                        'fs0 soil reinf grid
        DT.Item(39, i).Value = CB.S(CaseIndex1).FS_SteelGrid_Eq
        DT.Item(40, i).Value = CB.S(CaseIndex1).FS_Geosynthetics_Static                       'fs0 soil reinf geo
        DT.Item(41, i).Value = CB.S(CaseIndex1).FS_Geosynthetics_Eq

        ' Column 42 is 1 when DoNotUseNetWaterMethod is True.
        If CB.S(CaseIndex1).DoNotUseNetWaterMethod = True Then
            DT.Item(42, i).Value = 1
        Else
            DT.Item(42, i).Value = 0     'boolean useNetWafterMEthod //only for EC!!!!!!!
        End If

        DT.Item(43, i).Value = CB.S(CaseIndex1).F_Bearing
        DT.Item(44, i).Value = CB.S(CaseIndex1).F_Sliding

        DT.Item(45, i).Value = CB.S(CaseIndex1).F_LVfavor
        DT.Item(46, i).Value = CB.S(CaseIndex1).F_LPfavor

        ' Column 47 is 1 when UseSoilReinf_FS_GEO is True, otherwise 0.
        If CB.S(CaseIndex1).UseSoilReinf_FS_GEO = True Then
            DT.Item(47, i).Value = 1
        Else
            DT.Item(47, i).Value = 0
        End If

        DT.Item(48, i).Value = CB.S(CaseIndex1).FS_SoilReinforcementGeo
        DT.Item(49, i).Value = CB.S(CaseIndex1).FS_SoilReinforcementGeo_EQ

        DT.Item(50, i).Value = CB.S(CaseIndex1).F_BearingMSE                         'BearingMSE
    End Sub

    ''' <summary>
    ''' Rebuilds DT with one row per combination in CB, always showing case S(0). An empty list
    ''' leaves a cleared grid. An exception leaves the rows filled so far.
    ''' </summary>
    Private Sub UpdateDGRuserCodes(ByRef CB As Generic.List(Of General_SoilCode), ByRef DT As DataGridView)
        Try
            DT.Rows.Clear()
            Dim UP As Integer = CB.Count - 1
            If UP >= 0 Then
                Dim i As Integer
                For i = 0 To UP
                    'Add rows 
                    DT.Rows.Add()

                    'Add Name
                    DT.Item(0, i).Value = CB(i).Name
                    DT.Item(1, i).Value = CB(i).S(0).Name

                    ' These If blocks write the same 1/0 values that UpdateROWfromCB produces with
                    ' If().
                    If CB(i).S(0).IsService = True Then                                'True --> service
                        DT.Item(2, i).Value = 1
                    Else
                        DT.Item(2, i).Value = 0
                    End If

                    DT.Item(3, i).Value = CB(i).S(0).F_Fr                                     'FrAdd
                    DT.Item(4, i).Value = CB(i).S(0).F_C                                      'CAdd
                    DT.Item(5, i).Value = CB(i).S(0).F_Su                                     'Su Clay Fact
                    DT.Item(6, i).Value = CB(i).S(0).F_Wall                                   '1.5, 'Wall weight factor
                    DT.Item(7, i).Value = CB(i).S(0).F_LV                                     '1.3, 'Vertical load factor
                    DT.Item(8, i).Value = CB(i).S(0).F_LP                                     '1.5, 'Piezometric level factor
                    DT.Item(9, i).Value = CB(i).S(0).F_ANCH_T                                 '1.65, 'Tension anchor factor
                    DT.Item(10, i).Value = CB(i).S(0).F_ANCH_P                                 '1 'Pressure anchor factor
                    DT.Item(11, i).Value = CB(i).S(0).F_EQ                                    '1, 'Earthquake factor
                    DT.Item(12, i).Value = CB(i).S(0).F_gDSTAB                                '1, 'Multiplying coefficient for stability analysis in limit state
                    DT.Item(13, i).Value = CB(i).S(0).F_gSTAB                                 'Multiplying coefficient applied to weight of earth
                    DT.Item(14, i).Value = CB(i).S(0).F_RES                                   'Mult coeff to resistance

                    DT.Item(15, i).Value = CB(i).S(0).F_DriveEarth                              'Multiply coefficient Earth Driving
                    DT.Item(16, i).Value = CB(i).S(0).F_WaterDR                               'mult water factor DRIVE
                    DT.Item(17, i).Value = CB(i).S(0).F_WaterRES                              'mult waterfactor RESIST

                    DT.Item(18, i).Value = CB(i).S(0).F_HYDgSTAB                               'F() 'Mult coefficient to weigth of the weight in achieveing HYDRAULIC stability
                    DT.Item(19, i).Value = CB(i).S(0).F_HYDgDST                                'Mult coefficient to weigth of seepage in achieveing HYDRAULIC stability


                    If CB(i).S(0).UseGlobalMultiplierInParatie = True Then         'Boolean
                        DT.Item(20, i).Value = 1
                    Else
                        DT.Item(20, i).Value = 0
                    End If

                    If CB(i).S(0).UseWallFS = True Then                            'Load ' Boolean
                        DT.Item(21, i).Value = 1
                    Else
                        DT.Item(21, i).Value = 0
                    End If

                    ' Inverted in the same way as in UpdateROWfromCB: an allowed user FS is
                    ' written as 0.
                    If CB(i).S(0).AllowFSgeoUSER = True Then                        'True ' boolean allowfsgeouser
                        DT.Item(22, i).Value = 0
                    Else
                        DT.Item(22, i).Value = 1
                    End If

                    DT.Item(23, i).Value = CB(i).S(0).F_Qskin                                 'multiplyier for soilSkin
                    DT.Item(24, i).Value = CB(i).S(0).F_QskinNails                             'F() 'LENA ALPHA mult multiplicator for skin in soil nail    

                    DT.Item(25, i).Value = CB(i).S(0).F_PL                                    'F() 'MaxPressure factor

                    DT.Item(26, i).Value = CB(i).S(0).F_FrNailM                                ' fr mult nail multicator for fr in soil/verti elm
                    DT.Item(27, i).Value = CB(i).S(0).F_CnailM                             'cnail mult
                    DT.Item(28, i).Value = CB(i).S(0).F_SuNailM                                'su mult

                    DT.Item(29, i).Value = CB(i).S(0).UseFS_STR_Nails                          'Structural Check Nail
                    DT.Item(30, i).Value = CB(i).S(0).FS_STR_NAILS                            'FS use structural nail
                    DT.Item(31, i).Value = CB(i).S(0).DivideRatEnd                           ' divide ratio end

                    DT.Item(32, i).Value = CB(i).S(0).UseFS_STR_SoinNailFacing                               'bool usefs structure nail facing
                    DT.Item(33, i).Value = CB(i).S(0).FS_STR_SoilNailFacing                     'FS0 STR NAIL FACIN static
                    DT.Item(34, i).Value = CB(i).S(0).FS_STR_SoilNailFacingPermanent                    'FS0 STR NAIL FACIN permanent

                    DT.Item(35, i).Value = CB(i).S(0).UseSoilReinf_FS                      'bool usesoil reinf strip
                    DT.Item(36, i).Value = CB(i).S(0).FS_SteelStrip_Static                      'fs0 soil reinf strip
                    DT.Item(37, i).Value = CB(i).S(0).FS_SteelStrip_Eq
                    DT.Item(38, i).Value = CB(i).S(0).FS_SteelGrid_Static                        'fs0 soil reinf grid
                    DT.Item(39, i).Value = CB(i).S(0).FS_SteelGrid_Eq
                    DT.Item(40, i).Value = CB(i).S(0).FS_Geosynthetics_Static                       'fs0 soil reinf geo
                    DT.Item(41, i).Value = CB(i).S(0).FS_Geosynthetics_Eq

                    If CB(i).S(0).DoNotUseNetWaterMethod = True Then
                        DT.Item(42, i).Value = 1
                    Else
                        DT.Item(42, i).Value = 0                                               'boolean useNetWafterMEthod //only for EC!!!!!!!
                    End If

                    DT.Item(43, i).Value = CB(i).S(0).F_Bearing
                    DT.Item(44, i).Value = CB(i).S(0).F_Sliding

                    DT.Item(45, i).Value = CB(i).S(0).F_LVfavor
                    DT.Item(46, i).Value = CB(i).S(0).F_LPfavor

                    If CB(i).S(0).UseSoilReinf_FS_GEO = True Then
                        DT.Item(47, i).Value = 1
                    Else
                        DT.Item(47, i).Value = 0
                    End If

                    DT.Item(48, i).Value = CB(i).S(0).FS_SoilReinforcementGeo
                    DT.Item(49, i).Value = CB(i).S(0).FS_SoilReinforcementGeo_EQ


                    DT.Item(50, i).Value = CB(i).S(0).F_BearingMSE                         'BearingMSE

                Next


            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resizes Suse to one entry per design section. For each section, it takes a Clone of the
    ''' first MultCode of staging 0, stage 0, or a new MultCodeUse when that list is empty. Suse(i)
    ''' gets that entry's CodesIsIncluded flag.
    ''' </summary>
    Private Sub UpdateUserCodeUsageFromDS(ByRef Suse() As Boolean, ByRef DS() As DesignSection, ByRef UC As Generic.List(Of General_SoilCode))
        Try
            Dim UB As Integer
            Dim i As Integer


            UB = DS.GetUpperBound(0)
            ReDim Suse(UB)

            For i = 0 To UB
                Dim usemult As New MultCodeUse
                If DS(i).Staging(0).S(0).MultCode.Count > 0 Then usemult = (DS(i).Staging(0).S(0).MultCode(0)).Clone
                Suse(i) = usemult.CodesIsIncluded
                ' MyComb is appended to and never cleared here, so each call adds one more entry
                ' per design section.
                MyComb.Add(usemult)

            Next


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Reads DGV_DSuserNew back into the form state, assuming that grid row i belongs to design
    ''' section i.
    ''' </summary>
    Private Sub GetUserCodeUsageGrid()
        Dim UB As Integer
        Dim i As Integer
        Dim CI As Integer
        Dim SL As String
        UB = Project3D.DesignSections.GetUpperBound(0)
        CI = UserSoilCodes1.Count - 1

        Try
            For i = 0 To UB
                ' Only the texts "0" and "1" change DSuseMulti(i); any other value leaves it as it
                ' was. An empty cell makes ToString throw, which ends the loop.
                Select Case DGV_DSuserNew.Item(0, i).Value.ToString

                    Case "0"
                        DSuseMulti(i) = False
                    Case "1"
                        DSuseMulti(i) = True
                End Select

                ' Column 1 holds the chosen combination text, which GetUserCombListVal receives
                ' together with the section index.
                SL = DGV_DSuserNew.Item(1, i).Value
                GetUserCombListVal(SL, i)
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the usage grid, then relabels every DGV1 row of each design section to match
    ''' DSuseMulti, storing the -2 or -1 marker in the row index arrays.
    ''' </summary>
    Private Sub DGR_DSuserValidated(sender As Object, e As EventArgs)
        Dim SoilCodeName As String
        Dim SoilCaseName As String
        Dim i As Integer
        Dim j As Integer

        Try
            GetUserCodeUsageGrid()

        Catch ex As Exception

        End Try
        Try
            ' For each design section i, the inner loop finds every DGV1 row j whose RowDSindex
            ' equals i.
            For i = 0 To DSuseMulti.GetUpperBound(0)
                For j = 0 To RowDSindex.GetUpperBound(0)
                    If RowDSindex(j) = i Then
                        If DSuseMulti(i) = True Then
                            SoilCodeName = "User Defined Multiple"
                            SoilCaseName = "None"

                            RowSoilCaseIndex(j) = -2
                            RowSoilCodeIndex(j) = -2
                        Else
                            ' A row with index -1 shows the first code's name and first case name.
                            ' A row with 0 or more shows its own code and case.
                            If RowSoilCodeIndex(j) >= -1 Then
                                SoilCodeName = SoilCodes(0).Name
                                SoilCaseName = SoilCodes(0).S(0).Name

                                If RowSoilCodeIndex(j) >= 0 Then
                                    SoilCodeName = SoilCodes(RowSoilCodeIndex(j)).Name
                                    SoilCaseName = SoilCodes(RowSoilCodeIndex(j)).S(RowSoilCaseIndex(j)).Name
                                End If
                            Else
                                ' Only a row that was -2 (multiple codes, now turned off) gets
                                ' here. It is relabeled Service and reset to -1, so a later pass
                                ' treats it like any other Service row.
                                SoilCodeName = "Service"
                                SoilCaseName = SoilCodes(0).S(0).Name
                                RowSoilCodeIndex(j) = -1
                                RowSoilCaseIndex(j) = -1
                            End If

                        End If
                        DGV1.Item(2, j).Value = SoilCodeName
                        DGV1.Item(3, j).Value = SoilCaseName
                    End If
                Next
            Next
        Catch ex As Exception

        End Try


    End Sub

    Private Sub UpdateDGRuserRowHeaders()
        Dim i As Integer
        Try

            ' Headers are numbered from 0, so each DGR row header matches its index in
            ' UserSoilCodes1.
            For i = 0 To DGR.Rows.Count - 1
                DGR.Rows.Item(i).HeaderCell.Value = i.ToString
            Next
        Catch
        End Try
    End Sub

    Private Sub BTN_Import_Combination_Click(sender As Object, e As EventArgs) Handles BTN_Import_Combination.Click
        ' Setting the index raises CBX_SoilCode2_SelectedIndexChanged, which fills the case combo
        ' box.
        CBX_SoilCode2.SelectedIndex = 0 'populates boxes too

        ' Disables DGR and the other buttons so that only GRB_Codes2 can be used until OK or
        ' Cancel re-enables them.
        DGR.Enabled = False

        BTN_Add_Combination.Enabled = False
        BTN_Import_Combination.Enabled = False
        BTN_Exit.Enabled = False
        BTNok.Enabled = False
        BTN_ImportDatabase.Enabled = False
        BTN_ImportFromTXT.Enabled = False
        BTN_SaveDatabase.Enabled = False

        GRB_Codes2.Visible = True
        GRB_Codes2.Focus()

    End Sub

    ''' <summary>
    ''' Closes the import panel and re-enables the controls first. It then replaces the combination
    ''' on DGR's current row with the chosen standard code and case, and keeps each design section's
    ''' selection in DGV_DSuserNew across the rebuild of the combination list.
    ''' </summary>
    Private Sub BTN_Okstandard_Click(sender As Object, e As EventArgs) Handles BTN_Okstandard.Click
        Dim i As Integer
        Dim j As Integer
        Dim C1 As Integer
        Dim C2 As Integer
        Dim SLN As Integer
        Dim TMPcdL As General_SoilCode
        Dim user As Boolean
        GRB_Codes2.Visible = False
        DGR.Enabled = True
        BTN_Add_Combination.Enabled = True

        BTN_Import_Combination.Enabled = True
        BTN_Exit.Enabled = True
        BTNok.Enabled = True
        BTN_ImportDatabase.Enabled = True
        BTN_ImportFromTXT.Enabled = True
        BTN_SaveDatabase.Enabled = True


        C1 = CBX_SoilCode2.SelectedIndex
        C2 = CBX_SoilCodeCase2.SelectedIndex
        ' Without a current cell in DGR there is no row to replace, so nothing more is done.
        If DGR.CurrentCell Is Nothing Then Exit Sub
        SLN = DGR.CurrentCell.RowIndex

        Try


        Catch ex As Exception

        End Try
        Try


            TMPcdL = New General_SoilCode
            ' The copy is a Clone of the whole code whose S list is then cut down to the chosen
            ' case. That case sits at index 0, which is why the row is refreshed with case 0.
            TMPcdL = SoilCodes(C1).Clone
            TMPcdL.S.Clear()
            TMPcdL.S.Add(SoilCodes(C1).S(C2).Clone)
            ' Stores a further Clone into the list slot that matches the DGR row.
            UserSoilCodes1(SLN) = TMPcdL.Clone

            UpdateROWfromCB(SLN, DGR, UserSoilCodes1(SLN), 0)

        Catch ex As Exception

        End Try

        user = True

        If user = True Then
            Dim UB As Integer = Project3D.DesignSections.GetUpperBound(0)
            Dim s As String
            Dim str1() As Integer
            ReDim str1(UB)
            ' Saves the number before the first ":" of each section's selected text. For example,
            ' "2:..." gives 2.
            For i = 0 To UB
                s = DGV_DSuserNew.Item(1, i).Value.ToString
                s = s.Substring(0, s.IndexOf(":"))
                str1(i) = CInt(s)


            Next


            Try
                ' Rebuilds the list items of the COL_UseList column from the updated combinations.
                ' This may replace the item texts the cells held before.
                UpdateUserCombList(UserSoilCodes1)
            Catch ex As Exception

            End Try

            For i = 0 To UB
                ' Each cell is restored to the item whose position equals its saved number, so the
                ' section keeps the same combination slot under its new text.
                DGV_DSuserNew.Item(1, i).Value = COL_UseList.Items.Item(str1(i)).ToString
            Next

        End If


    End Sub

    Private Sub BTN_CancelStand_Click(sender As Object, e As EventArgs) Handles BTN_CancelStand.Click
        ' Closes the import panel and restores the controls without changing any combination.
        GRB_Codes2.Visible = False
        DGR.Enabled = True
        BTN_Add_Combination.Enabled = True

        BTN_Import_Combination.Enabled = True
        BTN_Exit.Enabled = True
        BTNok.Enabled = True
        BTN_ImportDatabase.Enabled = True
        BTN_ImportFromTXT.Enabled = True
        BTN_SaveDatabase.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the case combo box with the selected code's case names and selects the first. With no
    ''' code selected or no cases, the exception is swallowed and the case list stays empty.
    ''' </summary>
    Private Sub CBX_SoilCode2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SoilCode2.SelectedIndexChanged
        Dim IDX As Integer = CBX_SoilCode2.SelectedIndex
        Dim i As Integer
        Try

            CBX_SoilCodeCase2.Items.Clear()
            For i = 0 To SoilCodes(IDX).S.Count - 1
                CBX_SoilCodeCase2.Items.Add(SoilCodes(IDX).S(i).Name)
            Next

            CBX_SoilCodeCase2.SelectedIndex = 0

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Add_Combination_Click(sender As Object, e As EventArgs) Handles BTN_Add_Combination.Click
        Dim i As Integer
        Dim CI As Integer
        Dim UserCode As General_SoilCode
        ' The grid row and the list entry are both added last. Row i and UserSoilCodes1(CI) line
        ' up only while DGR and the list have the same count.
        DGR.Rows.Add()
        i = DGR.Rows.Count - 1


        Try
            ' The new combination starts as a copy of the first standard code made by
            ' CopySoilCode, and its case 0 fills the row.
            UserCode = New General_SoilCode(0)

            UserSoilCodes1.Add(UserCode)
            CI = UserSoilCodes1.Count - 1
            CopySoilCode(SoilCodes(0), UserSoilCodes1(CI))
        Catch

        End Try

        Try
            UpdateROWfromCB(i, DGR, UserSoilCodes1(CI), 0)
        Catch

        End Try

        Try
            ' Refreshes the design-section grid so that the new combination can be chosen there.
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
        Catch

        End Try

        Try
            ' Renumbers the headers so the new row shows its list index.
            UpdateDGRuserRowHeaders()
        Catch
        End Try


    End Sub


#End Region

End Class
End Namespace
