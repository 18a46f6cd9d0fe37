' Builds the tables, user soil codes and factor sets used to report and apply soil code cases.
' GenerateUserSoilCodeCaseTableVertical lays out the first case of each selected user code as one
' column of labelled factors. GenerateUserCodesFromFactorArray turns per-section flags and factors
' into user codes, and uses UserSoilCodeApplyIndexToDesignSection to enable them on every wall and
' stage of a design section. The remaining routines export a case table to XML, divide action
' factors by the effect-of-actions factor, return minimum FS requirements by level, and fill
' Canadian pile resistance factors.
Option Explicit On

Imports System.Collections.Generic
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Fills s with the first case of each user code whose UseCode is set. s(0, row) holds the
    ''' labels and s(n, row) holds the values of the n-th selected code, with n starting at 1. Rows
    ''' are filled in a fixed order and an optional block is skipped when its flag is off, so the
    ''' same row index always carries the same label in every column.
    ''' </summary>
    Public Sub GenerateUserSoilCodeCaseTableVertical(ByRef s(,) As String, ByRef SCODE As List(Of General_SoilCode), ByRef IncludeB As List(Of MultCodeUse), ByVal IncludeHeaderB As Boolean, ByVal IncludeNailsB As Boolean, ByVal IncludeGravB As Boolean, ByVal IncludeMSE As Boolean, ByVal IncludeOverstress As Boolean)
        Dim tempNStage As Integer
        Dim ii As Integer = -1
        Dim i As Integer
        Dim TotCode As Integer
        ' Counts the selected codes to size the first dimension. An exception during counting is
        ' swallowed and leaves TotCode at the count reached so far.
        Try


            For i = 0 To IncludeB.Count - 1
            If IncludeB(i).UseCode Then TotCode = TotCode + 1
        Next
        Catch ex As Exception
        End Try
        ' The row count grows with each option by exactly the number of rows that option writes
        ' below: nails add 5, gravity adds 2, overstress and MSE add 1 each.
        tempNStage = CANADIAN_CASE_4
        If IncludeNailsB = True Then tempNStage = tempNStage + 5
        If IncludeGravB = True Then tempNStage = tempNStage + 2
        If IncludeOverstress = True Then tempNStage = tempNStage + 1
        If IncludeMSE = True Then tempNStage = tempNStage + 1

        If IncludeHeaderB = False Then
            ReDim s(TotCode, tempNStage)
        Else
            ' The header adds three rows: approach name, case name and ULS/SLS mode.
            ReDim s(TotCode, tempNStage + 3)
        End If
        Dim iii As Integer
        iii = 0
        ' LangNumber = 1 takes the Italian-label branch below, and any other value uses English
        ' labels. Both branches write the same rows in the same order.
        If LangNumber <> 1 Then
            For i = 0 To IncludeB.Count - 1
                If IncludeB(i).UseCode = False Then GoTo NextI_Code
                ' The row counter restarts for each code, while iii moves on by one column, so
                ' every selected code gets its own column.
                ii = -1
                iii = iii + 1
                Dim iU As Integer
                iU = IncludeB(i).UserCodeIndex
                Dim CaseTemp As New SoilCodeCase
                ' Only case 0 of the user code is shown. The loop only reads from this clone.
                CaseTemp = SCODE(iU).S(0).Clone
                If IncludeHeaderB = True Then
                    'User Code: 
                    ii = ii + 1
                    s(0, ii) = "User Approach"
                    s(iii, ii) = SCODE(iU).Name
                    'Case 
                    ii = ii + 1
                    s(0, ii) = "Case"
                    s(iii, ii) = SCODE(iU).S(0).Name
                    ii = ii + 1
                    s(0, ii) = "Mode"
                    s(iii, ii) = "ULS"
                    ' The mode cell defaults to ULS and is replaced by SLS when the case is a
                    ' service case.
                    If SCODE(iU).S(0).IsService = True Then s(iii, ii) = "SLS"
                End If
                If IncludeOverstress = True Then
                        ii = ii + 1
                        s(0, ii) = "Overstress " & "%"
                        s(iii, ii) = " "
                        ' The cell stays blank when the case has no overstress. Otherwise the
                        ' fraction becomes a percentage rounded to one decimal, for example 0.125
                        ' gives 12.5.
                        If CaseTemp.HasOverstress Then s(iii, ii) = Math.Round(CaseTemp.Overstress * 100, 1)
                    End If
                    ii = ii + 1
                s(0, ii) = "Seismic Multiplier"
                s(iii, ii) = CaseTemp.F_EQ

                'Preload factors
                ii = ii + 1
                s(0, ii) = "Variable Loads"
                    s(iii, ii) = CaseTemp.f_LV
                ii = ii + 1
                    s(0, ii) = "Permanent Loads"
                    s(iii, ii) = CaseTemp.F_LP
                ii = ii + 1
                s(0, ii) = "Temporary Anchors"
                s(iii, ii) = CaseTemp.F_ANCH_T
                ii = ii + 1
                s(0, ii) = "Permanent Anchors"
                s(iii, ii) = CaseTemp.F_ANCH_P

                'tan(friction angle)

                ii = ii + 1
                s(0, ii) = "tan(Friction Angle)"
                s(iii, ii) = CaseTemp.F_Fr
                ii = ii + 1
                s(0, ii) = "Eff. Cohesion c'"
                s(iii, ii) = CaseTemp.F_C
                'SHEAR STRENGTHS
                ii = ii + 1
                s(0, ii) = "Shear Strength Su"
                s(iii, ii) = CaseTemp.F_Su

                'EARTH FORCES
                ii = ii + 1
                s(0, ii) = "Earth Unfavorable"
                s(iii, ii) = CaseTemp.F_DriveEarth
                ii = ii + 1
                s(0, ii) = "Earth Favorable"
                s(iii, ii) = CaseTemp.F_RES

                'WATER FORCES
                ii = ii + 1
                s(0, ii) = "Water Unfavorable"
                s(iii, ii) = CaseTemp.F_WaterDR
                ii = ii + 1
                s(0, ii) = "Water Favorable"
                s(iii, ii) = CaseTemp.F_WaterRES

                'HYD STABILITY
                ii = ii + 1
                s(0, ii) = "HYDraulic Unfavorable"
                s(iii, ii) = CaseTemp.F_HYDgDST
                ii = ii + 1
                s(0, ii) = "HYDraulic Favorable"
                s(iii, ii) = CaseTemp.F_HYDgSTAB

                'UPLIFT STABILITY
                ii = ii + 1
                s(0, ii) = "UPLift Unfavorable"
                s(iii, ii) = CaseTemp.F_gDSTAB
                ii = ii + 1
                s(0, ii) = "UPLift Favorable"
                s(iii, ii) = CaseTemp.F_gSTAB

                If IncludeGravB = True Then
                    'GRAVITY CHECK

                    ii = ii + 1
                    s(0, ii) = "Bearing FS"
                    s(iii, ii) = CaseTemp.F_Bearing
                    ii = ii + 1
                    s(0, ii) = "Sliding FS"
                    s(iii, ii) = CaseTemp.F_Sliding
                End If
                'STRUCTURAL FACTOR OF SAFETY
                ii = ii + 1
                s(0, ii) = "Use FS Wall STR"
                ' The wall structural factor shows "Service" when the wall FS is not used. A
                ' service case then overrides either value with "1 (SLS)".
                If CaseTemp.UseWallFS = True Then
                        s(iii, ii) = CaseTemp.F_Wall
                    Else
                        s(iii, ii) = "Service"
                    End If
                    If CaseTemp.IsService = True Then s(iii, ii) = "1 (SLS)"

                    'ANCHOR FS
                    ii = ii + 1
                    s(0, ii) = "FS Anchor Qskin"
                ' Shows the skin factor as a multiplier text, for example F_Qskin 1.5 gives "1.5x
                ' R_anchor", unless a user-defined geotechnical FS is allowed.
                If CaseTemp.AllowFSgeoUSER = False Then
                        s(iii, ii) = CStr(CaseTemp.F_Qskin) + "x R_anchor"
                    Else
                        s(iii, ii) = "User"
                    End If

                    'NAILS 
                    If IncludeNailsB = True Then
                        ii = ii + 1
                        s(0, ii) = "Skin qSnails"
                        s(iii, ii) = CaseTemp.F_QskinNails
                        ii = ii + 1
                        s(0, ii) = "Pressuremeter PL"
                        s(iii, ii) = CaseTemp.F_PL
                        'NAILS 
                        ii = ii + 1
                        s(0, ii) = "tan(friction angle) nail mass"
                        s(iii, ii) = CaseTemp.F_FrNailM
                        ii = ii + 1
                        s(0, ii) = "Cohesion c' (nail mass)"
                    s(iii, ii) = CaseTemp.F_CnailM
                        ii = ii + 1
                        s(0, ii) = "Undrained Su (nail mass)"
                    s(iii, ii) = CaseTemp.F_SuNailM
                End If


                If IncludeMSE = True Then
                        ii = ii + 1
                        s(0, ii) = "MSE Bearing FS"
                        s(iii, ii) = CaseTemp.F_BearingMSE
                    End If
' Label target for skipping unselected codes without consuming a column.
NextI_Code:
            Next
        Else
            For i = 0 To IncludeB.Count - 1
                If IncludeB(i).UseCode = False Then GoTo NextI_CodeBis
                ii = -1
                iii = iii + 1
                Dim iU As Integer
                iU = IncludeB(i).UserCodeIndex
                Dim CaseTemp As New SoilCodeCase
                ' Takes case 0 directly, without cloning. It is only read here.
                CaseTemp = SCODE(iU).S(0)
                If IncludeHeaderB = True Then
                    'User Code: 
                    ii = ii + 1
                    s(0, ii) = "Approccio personaliz."
                    s(iii, ii) = SCODE(iU).Name
                    'Case 
                    ii = ii + 1
                    s(0, ii) = "Caso"
                    s(iii, ii) = SCODE(iU).S(0).Name
                    ii = ii + 1
                    s(0, ii) = "Tipo"
                    s(iii, ii) = "ULS"
                    If SCODE(iU).S(0).IsService = True Then s(iii, ii) = "SLS"
                End If
                If IncludeOverstress = True Then
                        ii = ii + 1
                        s(0, ii) = "Overstress " & "%"
                        s(iii, ii) = " "
                        If CaseTemp.HasOverstress Then s(iii, ii) = Math.Round(CaseTemp.Overstress * 100, 1)
                    End If
                    ii = ii + 1
                s(0, ii) = "Moltiplicatore sismico"
                s(iii, ii) = CaseTemp.F_EQ

                'Preload factors
                ii = ii + 1
                s(0, ii) = "Carichi variabili"
                    s(iii, ii) = CaseTemp.f_LV
                ii = ii + 1
                    s(0, ii) = "Carichi permanenti"
                    s(iii, ii) = CaseTemp.F_LP
                ii = ii + 1
                s(0, ii) = "Tiranti temporanei"
                s(iii, ii) = CaseTemp.F_ANCH_T
                ii = ii + 1
                s(0, ii) = "Tiranti permanenti"
                s(iii, ii) = CaseTemp.F_ANCH_P

                'tan(friction angle)

                ii = ii + 1
                s(0, ii) = "tan(angolo d'attrito)"
                s(iii, ii) = CaseTemp.F_Fr
                ii = ii + 1
                s(0, ii) = "Coesione c'"
                s(iii, ii) = CaseTemp.F_C
                'SHEAR STRENGTHS
                ii = ii + 1
                s(0, ii) = "Non drenata Su"
                s(iii, ii) = CaseTemp.F_Su

                'EARTH FORCES
                ii = ii + 1
                s(0, ii) = "Terreno sfavorevole"
                s(iii, ii) = CaseTemp.F_DriveEarth
                ii = ii + 1
                s(0, ii) = "Terreno favorevole"
                s(iii, ii) = CaseTemp.F_RES

                'WATER FORCES
                ii = ii + 1
                s(0, ii) = "Acqua sfavorevole"
                s(iii, ii) = CaseTemp.F_WaterDR
                ii = ii + 1
                s(0, ii) = "Acqua favorevole"
                s(iii, ii) = CaseTemp.F_WaterRES

                'HYD STABILITY
                ii = ii + 1
                s(0, ii) = "HYD sfavorevole"
                s(iii, ii) = CaseTemp.F_HYDgDST
                ii = ii + 1
                s(0, ii) = "HYD favorevole"
                s(iii, ii) = CaseTemp.F_HYDgSTAB

                'UPLIFT STABILITY
                ii = ii + 1
                s(0, ii) = "UPL sfavorevole"
                s(iii, ii) = CaseTemp.F_gDSTAB
                ii = ii + 1
                s(0, ii) = "UPL favorevole"
                s(iii, ii) = CaseTemp.F_gSTAB

                If IncludeGravB = True Then
                    'GRAVITY CHECK

                    ii = ii + 1
                    s(0, ii) = "Qbearing FS"
                    s(iii, ii) = CaseTemp.F_Bearing
                    ii = ii + 1
                    s(0, ii) = "Qsliding FS"
                    s(iii, ii) = CaseTemp.F_Sliding
                End If
                'STRUCTURAL FACTOR OF SAFETY
                ii = ii + 1
                s(0, ii) = "FS paratia STR"
                If CaseTemp.UseWallFS = True Then
                        s(iii, ii) = CaseTemp.F_Wall
                    Else
                        s(iii, ii) = "Servizio"
                    End If
                    If CaseTemp.IsService = True Then s(iii, ii) = "1 (SLS)"
                    'ANCHOR FS
                    ii = ii + 1
                    s(0, ii) = "FS Qskin tiranti"
                If CaseTemp.AllowFSgeoUSER = False Then
                        s(iii, ii) = CStr(CaseTemp.F_Qskin) + "x R_tirante"
                    Else
                        s(iii, ii) = "Utente"
                    End If
                    'NAILS 
                    If IncludeNailsB = True Then
                        ii = ii + 1
                        s(0, ii) = "Nails qS"
                        s(iii, ii) = CaseTemp.F_QskinNails
                        ii = ii + 1
                        s(0, ii) = "Pressiometro PL"
                        s(iii, ii) = CaseTemp.F_PL
                        'NAILS 
                        ii = ii + 1
                        s(0, ii) = "tan(ang.attrito) ter. rinforzato"
                        s(iii, ii) = CaseTemp.F_FrNailM
                        ii = ii + 1
                        s(0, ii) = "Coesione c' (ter. rinforzato)"
                        s(iii, ii) = CaseTemp.F_CnailM
                        ii = ii + 1
                        s(0, ii) = "Non drenata Su (ter. rinforzato)"
                        s(iii, ii) = CaseTemp.F_SuNailM
                    End If

                    If IncludeMSE = True Then
                        ii = ii + 1
                        s(0, ii) = "MSE Bearing FS"
                        s(iii, ii) = CaseTemp.F_BearingMSE
                    End If

NextI_CodeBis:
                Next
        End If

    End Sub
    ''' <summary>
    ''' Turns per-section flags and factors into user codes. UseCombB and UseFactorF are indexed
    ''' like DS, because the collected indices address DS entries directly. Any exception inside the
    ''' Try is swallowed, so a failure leaves U and the sections partly updated.
    ''' </summary>
    Public Sub GenerateUserCodesFromFactorArray(ByRef DS() As DesignSection, ByRef U() As General_SoilCode, ByRef UseCombB() As Boolean, ByRef UseFactorF() As Double, ByRef P3 As Project3D_Deep)
        Dim ii As Integer = 0
        Dim ij As Integer = 0
        Dim iCode As Integer = 0
        Dim V As Boolean = False
        Dim H As Boolean = False
        ' U is reset before anything else, so earlier user codes are cleared even when no flag is
        ' set.
        Reset_SoilCode(U)
        Try


            Dim i As Integer
            Dim ik As Integer
            Dim ICount As Integer = -1
            Dim iComb() As Integer
            ' Collects the indices of the set flags. For example, flags {False, True, True} give
            ' iComb = {1, 2} and ICount = 1.
            For ii = 0 To UseCombB.GetUpperBound(0)
                If UseCombB(ii) = True Then
                    ICount = ICount + 1
                    ReDim Preserve iComb(ICount)
                    iComb(ICount) = ii
                End If
            Next
            ' No flag set: every section gets its code use reset, a code selection on the project
            ' section, and user index 0 enabled. The method then returns without building any user
            ' codes.
            If ICount < 0 Then
                V = False
                H = False
                iCode = 0
                ij = 0
                For i = 0 To DS.GetUpperBound(0)
                    For ii = 0 To DS.GetUpperBound(0)
                        DS(i).ResetMultCodeUseAllStagesAndWalls(0)
                        P3.DesignSections(nDesignSection).AnalisysCodeSelection(ij, iCode, 6, V, H)
                        UserSoilCodeApplyIndexToDesignSection(DS(i), 0, True)
                    Next
                Next
                Exit Sub
            End If
            'Design Section Code
            'MULTIPLE USER SELECTION
            For i = 0 To DS.GetUpperBound(0)
                ' Each section is resized for ICount + 1 user selections, and the indices
                ' 0..ICount are registered as disabled before selected ones are enabled further
                ' down.
                DS(i).RedimDesignSectionMultipleUserSelect(ICount)
                For ii = 0 To ICount
                    UserSoilCodeApplyIndexToDesignSection(DS(i), ii, False)
                    If UseCombB(i) = False Then
                        UserSoilCodeApplyIndexToDesignSection(DS(i), 0, True)
                    End If
                Next
            Next
            'Soil Code    
            ReDim Preserve U(ICount)
            ' Builds one user code per selected section, with a single case whose factors come
            ' from that section's factor.
            For i = 0 To ICount
                Reset_SoilCode(U(i))
                U(i).Name = "From Paratie"
                U(i).S(0).Name = "User FS= " + CStr(UseFactorF(iComb(i)))
                Set_SoilCodeCase(U(i).S(0), UseFactorF(iComb(i)), True)
                ' The name is assigned again after Set_SoilCodeCase, so the final case name is
                ' this factor label whatever that call writes.
                U(i).S(0).Name = "User FS= " + CStr(UseFactorF(iComb(i)))
                ' Enables user code i only on the section it was built from, then selects the code
                ' on that section.
                UserSoilCodeApplyIndexToDesignSection(DS(iComb(i)), i, True)
                DS(iComb(i)).AnalisysCodeSelection(0, 0, 6, False, True)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enables or disables user code index iU on every wall and stage of DS. The list at wall 0,
    ''' stage 0 is the template: it is cloned, updated and copied everywhere, so lists that differ
    ''' at other walls or stages are replaced by it.
    ''' </summary>
    Public Sub UserSoilCodeApplyIndexToDesignSection(ByRef DS As DesignSection, ByRef iU As Integer, ByRef ValB As Boolean)
        Dim tempListMulti As New List(Of MultCodeUse)
        tempListMulti = MultCodeUse.CloneList(DS.Staging(0).S(0).MultCode)
        Dim tempM As MultCodeUse
        ' When no entry exists for iU, a new one is appended with the requested flag. Otherwise
        ' only the flag of the existing entry is changed, so no duplicate entries are created.
        tempM = MultCodeUse.ReturnFromCodeIndex(tempListMulti, iU)
        If tempM Is Nothing Then
            tempM = New MultCodeUse
            tempM.UserCodeIndex = iU
            tempM.UseCode = ValB
            tempListMulti.Add(tempM)
        Else
            tempM.UseCode = ValB
        End If
        ' The loop bounds include the counts returned by the section. Each stage receives its own
        ' clone of the list, so later edits to one stage's list do not affect another.
        For i = 0 To DS.GetNumberOfWalls
            For ii = 0 To DS.GetNumberOfStages
                DS.Staging(i).S(ii).MultCode = MultCodeUse.CloneList(tempListMulti)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the vertical factor table for case codeIndex of tempCode, with the code name as
    ''' header and most optional sections on, and appends it to the XML result under a fixed title.
    ''' </summary>
    Public Sub GenerateSoilCode_toXML(ByRef tempCode As General_SoilCode, ByVal codeIndex As Integer, ByRef myXML As MyXML_Result, ByVal IncludeSoilR As Boolean, ByVal IncludeMSE As Boolean)
        ' Errors are ignored statement by statement, so a failure in building the table does not
        ' stop the Add_Table call.
        On Error Resume Next


        Dim s(,) As String
        GenerateSoilCodeCaseTableVertical(s, tempCode.S(codeIndex), True, tempCode.Name, True, True, True, True, False, IncludeSoilR, IncludeMSE, Nothing)
        myXML.Add_Table(s, "Table: Load and resistance factors")

    End Sub
    ''' <summary>
    ''' Returns a clone of S with the action-side factors divided by FS_EffectActionsLEM, and leaves
    ''' S itself unchanged. For example, F_LP 1.3 with FS_EffectActionsLEM 1.3 becomes 1.0.
    ''' Resistance factors are copied unchanged.
    ''' </summary>
    Public Function AdjustSoilCaseForEffectOfActions(ByRef S As SoilCodeCase) As SoilCodeCase
        AdjustSoilCaseForEffectOfActions = S.Clone
        With AdjustSoilCaseForEffectOfActions
            .FS_DriveActive = S.FS_DriveActive / S.FS_EffectActionsLEM
            .FS_DriveAtRest = S.FS_DriveAtRest / S.FS_EffectActionsLEM
            .F_DriveEarth = S.F_DriveEarth / S.FS_EffectActionsLEM
            .F_EQ = S.F_EQ / S.FS_EffectActionsLEM
            .F_LPfavor = S.F_LPfavor / S.FS_EffectActionsLEM
            .F_LVfavor = S.F_LVfavor / S.FS_EffectActionsLEM
            .F_LP = S.F_LP / S.FS_EffectActionsLEM
            .f_LV = S.f_LV / S.FS_EffectActionsLEM
            ' Driving water is divided only when its factor differs from 1, so a unit water factor
            ' stays exactly 1.
            If .F_WaterDR <> 1 Then .F_WaterDR = S.F_WaterDR / S.FS_EffectActionsLEM
        End With
    End Function
    ''' <summary>
    ''' Returns minimum factor-of-safety requirements for levels 1 to 3, with values decreasing from
    ''' level 1 to level 3. For example, FS_toe is 1.25, 1.2 and 1.15. Any other level returns a new
    ''' FS_Requirements with no values set here.
    ''' </summary>
    Public Function SetCN_minFSrequirements(ByVal Lev As Integer) As FS_Requirements
        SetCN_minFSrequirements = New FS_Requirements
        With SetCN_minFSrequirements

            Select Case Lev
                Case 1
                    .FS_toe.IsAvailable = True
                    .FS_toe.FSval = 1.25
                    .FS_toe_Cantilever.IsAvailable = True
                    .FS_toe_Cantilever.FSval = 1.5
                    .FS_toe_Cantilever_L.IsAvailable = True
                    .FS_toe_Cantilever_L.FSval = 1.4
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.25
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.25
                    .FS_toe_Circular.IsAvailable = True
                    .FS_toe_Circular.FSval = 2.2
                    .FS_HYD.IsAvailable = True
                    .FS_HYD.FSval = 1.6
                    .FS_Basal.IsAvailable = True
                    .FS_Basal.FSval = 1.8
                    .FS_Basal_PrandtlCN.IsAvailable = True
                    .FS_Basal_PrandtlCN.FSval = 1.8
                    .FS_Basal_Circular.IsAvailable = True
                    .FS_Basal_Circular.FSval = 2.2
                    .FS_toe_Rotation.IsAvailable = True
                    .FS_toe_Rotation.FSval = 1.25
                    .FS_toe_Length.IsAvailable = True
                    .FS_toe_Length.FSval = 1.25
                Case 2
                    .FS_toe.IsAvailable = True
                    .FS_toe.FSval = 1.2
                    .FS_toe_Cantilever.IsAvailable = True
                    .FS_toe_Cantilever.FSval = 1.4
                    .FS_toe_Cantilever_L.IsAvailable = True
                    .FS_toe_Cantilever_L.FSval = 1.35
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.2
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.2
                    .FS_toe_Circular.IsAvailable = True
                    .FS_toe_Circular.FSval = 1.9
                    .FS_HYD.IsAvailable = True
                    .FS_HYD.FSval = 1.5
                    .FS_Basal.IsAvailable = True
                    .FS_Basal.FSval = 1.6
                    .FS_Basal_PrandtlCN.IsAvailable = True
                    .FS_Basal_PrandtlCN.FSval = 1.6
                    .FS_Basal_Circular.IsAvailable = True
                    .FS_Basal_Circular.FSval = 1.9
                    .FS_toe_Rotation.IsAvailable = True
                    .FS_toe_Rotation.FSval = 1.2
                    .FS_toe_Length.IsAvailable = True
                    .FS_toe_Length.FSval = 1.2
                Case 3
                    .FS_toe.IsAvailable = True
                    .FS_toe.FSval = 1.15
                    .FS_toe_Cantilever.IsAvailable = True
                    .FS_toe_Cantilever.FSval = 1.3
                    .FS_toe_Cantilever_L.IsAvailable = True
                    .FS_toe_Cantilever_L.FSval = 1.25
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.15
                    .FS_toe_Passive.IsAvailable = True
                    .FS_toe_Passive.FSval = 1.15
                    .FS_toe_Circular.IsAvailable = True
                    .FS_toe_Circular.FSval = 1.7
                    .FS_HYD.IsAvailable = True
                    .FS_HYD.FSval = 1.4
                    .FS_Basal.IsAvailable = True
                    .FS_Basal.FSval = 1.4
                    .FS_Basal_PrandtlCN.IsAvailable = True
                    .FS_Basal_PrandtlCN.FSval = 1.4
                    .FS_Basal_Circular.IsAvailable = True
                    .FS_Basal_Circular.FSval = 1.7
                    .FS_toe_Rotation.IsAvailable = True
                    .FS_toe_Rotation.FSval = 1.15
                    .FS_toe_Length.IsAvailable = True
                    .FS_toe_Length.FSval = 1.15
            End Select
        End With
    End Function
    ''' <summary>
    ''' Replaces the contents of PR with three Canadian NBCC 2005 factor sets: driven pile, drilled
    ''' pile and micropile.
    ''' </summary>
    Public Sub SetUpCanadian_NBCC_PileResistanceFactors_2005(ByRef PR As List(Of Pile_ResistaceFactorsAASHTO))
        PR.Clear()
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR.Add(New Pile_ResistaceFactorsAASHTO)
        PR(0).SetCanadian_Driven_NBCC2005()
        PR(1).SetCanadian_DrilledPile_NBCC2005()
        PR(2).SetCANADIAN_Micropile_NBCC2005()
        ' Sets each entry's PileType to its list position, so the type codes are 0, 1 and 2 in the
        ' order added.
        For i = 0 To PR.Count - 1
            PR(i).PileType = i
        Next
    End Sub

End Module
End Namespace
