' Builds a two-column label/value table of the load factors and pile resistance factors that a
' soil code case applies to vertical deep-foundation checks, and copies or removes soil code
' definitions. The table routine first estimates a row count in Jmax from the load types in play,
' sizes the string array, then fills rows in a fixed order while IR tracks the last row written.
' Load rows come either from every load type (ShowAllFactors) or from the loads active at stage
' MyN in the given load group. CopySoilCode is the shared copier: CopySoilCodes applies it to
' whole arrays and EraseSoilCode uses it to shift entries down over a deleted one.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes



    ''' <summary>
    ''' Fills s as s(0, row) = label and s(1, row) = value text; s is reallocated here, so whatever
    ''' the caller passed in is discarded.
    ''' </summary>
    Public Sub GenerateSoilCodeCaseTableVerticalAASHTO_DeepFND(ByRef s As String(,), ByRef SC As SoilCodeCase, ByVal IncludeHeaderB As Boolean, ByVal CodeNameS As String, ByRef ShowAllFactors As Boolean, ByRef MyL As LoadGroup, ByRef MyN As Integer, ByRef PR As Pile_ResistaceFactorsAASHTO, ByRef MyAASHTOpileType As Integer, ByRef MySideFrictionMethod As Integer, ByRef IsNonRedundantPile As Boolean)
        ' IR starts at -1 so the first IR += 1 writes row 0; every row below increments IR first
        ' and then fills both columns.
        Dim IR As Integer = -1
        Dim i, j As Integer

        ' ChecklistLoad, SumFZ and SUMTrapFZ are indexed by load type, 0 through the upper bound
        ' of the load type descriptions.
        Dim N As Integer = LoadType.LoadType_Describe.GetUpperBound(0)
        Dim ChecklistLoad(N) As Boolean
        Dim SumFZ(N) As Double
        Dim SUMTrapFZ(N) As Double

        Dim Jmax As Integer
        Jmax = AASHTO_2010_FatigueII

        ' Reserves the "FS tiebacks" row, which is appended under the same condition near the end.
        If SC.AllowFSgeoUSER = False Then Jmax += 1
        ' Reserves the "Nonredundant Pile" row written under the same condition before the load
        ' rows.
        If SC.HasAdditionalPHIforNonRedundantPiles And IsNonRedundantPile = True Then Jmax += 1


        ' Showing all factors flags every load type and reserves one row per type, N + 1 in all.
        If ShowAllFactors = True Then
            Jmax += (N + 1)
            For i = 0 To N
                ChecklistLoad(i) = True
            Next

        Else
            ' With no load list, no type is flagged and the table gets no load-factor rows.
            If Not (MyL.MyLoads Is Nothing) Then
                For j = 0 To MyL.MyLoads.Count - 1
                    ' Jmax grows per active load, not per type: two active loads of type 0 add 2
                    ' to Jmax but produce a single type-0 row, because the flag is just set twice.
                    ' SumFZ sums each load's FZ at stage MyN by type, and SUMTrapFZ sums
                    ' CalculateStageLoad of that FZ with 1 as its third argument.
                    If MyL.MyLoads(j).IsActive(MyN) Then
                        ChecklistLoad(MyL.MyLoads(j).Type) = True
                        SumFZ(MyL.MyLoads(j).Type) += MyL.MyLoads(j).FZ(MyN)
                        SUMTrapFZ(MyL.MyLoads(j).Type) += MyL.MyLoads(j).CalculateStageLoad(MyL.MyLoads(j).FZ(MyN), SC, 1, MyN)
                        Jmax += 1
                    End If
                Next
            End If
        End If

        If SC.RiskBasedMethodForPileCapacity > 0 Then Jmax += (2 - 10) 'phi piles

        ' The header adds three rows (code name, case name, parameter caption), hence Jmax + 3;
        ' the labels are Italian when LangNumber is 1 and English otherwise.
        If IncludeHeaderB = False Then
            ReDim s(1, Jmax)
        Else
            ReDim s(1, Jmax + 3)

            If LangNumber = 1 Then
                IR += 1
                s(0, IR) = "Codice"
                s(1, IR) = CodeNameS
                IR += 1
                s(0, IR) = "Caso"
                s(1, IR) = SC.Name

                IR += 1
                s(0, IR) = "Parametro"
                s(1, IR) = ("FS.max   FS.min")
            Else
                IR += 1
                s(0, IR) = "Code"
                s(1, IR) = CodeNameS
                IR += 1
                s(0, IR) = "Case"
                s(1, IR) = SC.Name

                IR += 1
                s(0, IR) = "Parameter"
                s(1, IR) = ("FS.max   FS.min")
            End If


        End If

        ' Printed before the load rows, as an extra phi rounded to 3 decimals with the word
        ' "additional" after it.
        If SC.HasAdditionalPHIforNonRedundantPiles And IsNonRedundantPile = True Then
            IR += 1
            s(0, IR) = "Nonredundant Pile " & GREEK_PHI
            s(1, IR) = Math.Round(SC.PHI_NON_REDUNDANT_PILES, 3) & " additional"
        End If
        ' Load rows follow a fixed order: type 2 first, then 0 and 1, then 3 through 9, then the
        ' named type constants. Each row appears only if its type is flagged, and its value is the
        ' matching SC factor formatted by ReturnAASHTOfactorString.
        If ChecklistLoad(2) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(2)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_EQ)
        End If
        If ChecklistLoad(0) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(0)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_DeadLoad)
        End If
        If ChecklistLoad(1) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(1)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_LiveLoad)
        End If
        If ChecklistLoad(3) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(3)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CR)
        End If
        If ChecklistLoad(4) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(4)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_DW)
        End If
        If ChecklistLoad(5) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(5)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_DDRAG)
        End If
        If ChecklistLoad(6) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(6)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_EH)
        End If
        If ChecklistLoad(7) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(7)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_EL)
        End If
        If ChecklistLoad(8) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(8)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_ES)
        End If
        If ChecklistLoad(9) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(9)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_EV)
        End If
        If ChecklistLoad(AASHTO_2010_ServiceIII) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AASHTO_2010_ServiceIII)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_PS)
        End If
        If ChecklistLoad(AASHTO_2010_ServiceIV) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AASHTO_2010_ServiceIV)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_SH)
        End If
        If ChecklistLoad(AASHTO_2010_FatigueI) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AASHTO_2010_FatigueI)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_BR)
        End If
        If ChecklistLoad(AASHTO_2010_FatigueII) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AASHTO_2010_FatigueII)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CE)
        End If
        If ChecklistLoad(CANADIAN_CASE_1) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_1)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CT)
        End If
        If ChecklistLoad(CANADIAN_CASE_2) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_2)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CV)
        End If
        If ChecklistLoad(CANADIAN_CASE_3) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_3)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_FR)
        End If
        If ChecklistLoad(CANADIAN_CASE_4) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_4)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_IC)
        End If
        If ChecklistLoad(CANADIAN_CASE_5) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_5)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_IM)
        End If
        If ChecklistLoad(CANADIAN_CASE_1_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_1_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_LS)
        End If
        If ChecklistLoad(CANADIAN_CASE_2_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_2_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_PL)
        End If
        If ChecklistLoad(CANADIAN_CASE_3_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_3_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_SE)
        End If
        If ChecklistLoad(CANADIAN_CASE_4_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_4_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_TG)
        End If
        If ChecklistLoad(CANADIAN_CASE_5_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_5_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_TU)
        End If
        If ChecklistLoad(CANADIAN_CASE_6_CRANE) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(CANADIAN_CASE_6_CRANE)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_WA)
        End If

        If ChecklistLoad(AREMA_GROUP_I) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AREMA_GROUP_I)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_WL)
        End If

        If ChecklistLoad(AREMA_GROUP_IA) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(AREMA_GROUP_IA)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_WS)
        End If


        If ChecklistLoad(ASCE7_22_4A) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(ASCE7_22_4A)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_SNOW)
        End If

        If ChecklistLoad(ASCE7_22_4A_FLOOD) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(ASCE7_22_4A_FLOOD)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CRANE_DL)
        End If

        If ChecklistLoad(ASCE7_22_5A) Then
            IR += 1
            s(0, IR) = LoadType.LoadType_Describe(ASCE7_22_5A)
            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_CRANE_LL)
        End If


        ' With AS1170 factors, each flagged type in the two index ranges gets its own SC factor.
        ' Otherwise every flagged type in those ranges shows SC.F_LV rounded to 3 decimals.
        If SC.HasAS1170Factors Then

            For i = ASCE7_22_7_EQ To ASCE7_22_5A_SLS
                If ChecklistLoad(i) Then
                    IR += 1
                    s(0, IR) = LoadType.LoadType_Describe(i)
                    ' An index in the range that matches no Case still gets its label row, but its
                    ' value cell stays Nothing from the ReDim.
                    Select Case i
                        Case ASCE7_22_7_EQ
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FLOORS_DISTRIBUTED)
                        Case 43
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER)
                        Case 44
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT)
                        Case 45
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_ROOFS_DISTRIBUTED_OTHER)
                        Case 46
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FLOORS_CONCENTRATED)
                        Case 47
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC)
                        Case 48
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT)
                        Case 49
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_ROOFS_CONCENTRATED_OTHER)
                        Case 50
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES)
                        Case 51
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT)
                    End Select
                End If
            Next

            ' The second range maps indexes 54 to 58 to the AS1170 factors for well defined and
            ' not well defined Flp, FPND, FeU and Fe.
            For i = ASCE7_22_6B_SLS To ASCE7_22_8_EQ_SLS
                If ChecklistLoad(i) Then
                    IR += 1
                    s(0, IR) = LoadType.LoadType_Describe(i)
                    Select Case i
                        Case 54
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_Flp_WellDefined)
                        Case 55
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_Flp_NotWellDefined)
                        Case 56
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FPND)
                        Case 57
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_FeU)
                        Case 58
                            s(1, IR) = AASHTO_LoadFactor.ReturnAASHTOfactorString(SC.FS_AS1170_Fe)

                    End Select
                End If
            Next

        Else
            ' No AS1170 factors: a single factor, F_LV, stands in for every load type in both
            ' ranges.
            For i = ASCE7_22_7_EQ To ASCE7_22_5A_SLS
                If ChecklistLoad(i) Then
                    IR += 1
                    s(0, IR) = LoadType.LoadType_Describe(i)
                    s(1, IR) = Math.Round(SC.F_LV, 3)
                End If
            Next

            For i = ASCE7_22_6B_SLS To ASCE7_22_8_EQ_SLS
                If ChecklistLoad(i) Then
                    IR += 1
                    s(0, IR) = LoadType.LoadType_Describe(i)
                    s(1, IR) = Math.Round(SC.F_LV, 3)
                End If
            Next

        End If

        ' These five rows (temporary and permanent anchors, tan of friction angle, c', Su) are
        ' written for every case whatever the loads or flags.
        IR += 1
        s(0, IR) = "Temporary anchors"
        s(1, IR) = SC.F_ANCH_T

        IR += 1
        s(0, IR) = "Permanent anchors"
        s(1, IR) = SC.F_ANCH_P

        IR += 1
        s(0, IR) = "tan(friction angle)"
        s(1, IR) = SC.F_Fr

        IR += 1
        s(0, IR) = "Eff. cohesion c'"
        s(1, IR) = SC.F_C

        IR += 1
        s(0, IR) = "Shear strength Su"
        s(1, IR) = SC.F_Su

        If SC.AllowFSgeoUSER = False Then
            IR += 1
            s(0, IR) = "FS tiebacks"
            ' The value is F_Qskin followed by the text "x R_anchor", naming the anchor resistance
            ' it multiplies.
            s(1, IR) = SC.F_Qskin & "x R_anchor"
        End If

        ' A value of 0 produces the header row plus eight phi rows taken from PR. Any other value,
        ' negative ones included, produces only the single "Risk based" row, even though Jmax was
        ' adjusted only for values above 0.
        If SC.RiskBasedMethodForPileCapacity = 0 Then

            ' The first argument picks the soil class: 0 feeds the Sand rows, 1 the Clay rows, 4
            ' the IGM rows and 5 the Rock rows. The side-resistance calls also take the side
            ' friction method; the tip calls take only the pile type.
            Dim QS_SAND_COMP As Double = PR.Return_SideResist(0, MyAASHTOpileType, MySideFrictionMethod)
            Dim QS_CLAY_COMP As Double = PR.Return_SideResist(1, MyAASHTOpileType, MySideFrictionMethod)

            Dim QSP_SAND_COMP As Double = PR.Return_SideResist(5, MyAASHTOpileType, MySideFrictionMethod)
            Dim QSP_CLAY_COMP As Double = PR.Return_SideResist(4, MyAASHTOpileType, MySideFrictionMethod)


            Dim QS_SAND_UPLIFT As Double = PR.Return_SideResistUplift(0, MyAASHTOpileType, MySideFrictionMethod)
            Dim QS_CLAY_UPLIFT As Double = PR.Return_SideResistUplift(1, MyAASHTOpileType, MySideFrictionMethod)

            Dim QSP_SAND_UPLIFT As Double = PR.Return_SideResistUplift(5, MyAASHTOpileType, MySideFrictionMethod)
            Dim QSP_CLAY_UPLIFT As Double = PR.Return_SideResistUplift(4, MyAASHTOpileType, MySideFrictionMethod)

            Dim QT_SAND As Double = PR.Return_TipResist(0, MyAASHTOpileType)
            Dim QT_CLAY As Double = PR.Return_TipResist(1, MyAASHTOpileType)

            Dim QTP_SAND As Double = PR.Return_TipResist(5, MyAASHTOpileType)
            Dim QTP_CLAY As Double = PR.Return_TipResist(4, MyAASHTOpileType)

            ' Column caption for the side rows below, whose value holds the compression phi and
            ' then the uplift phi.
            IR += 1
            s(0, IR) = "Resistance factors"
            s(1, IR) = "Comp.     Uplift"


            ' Each side row joins the compression and uplift values, each rounded to 3 decimals,
            ' with three spaces, so they line up under "Comp.     Uplift".
            IR += 1
            s(0, IR) = "phi side Sand"
            s(1, IR) = Math.Round(QS_SAND_COMP, 3) & "   " & Math.Round(QS_SAND_UPLIFT, 3)

            IR += 1
            s(0, IR) = "phi side Clay"
            s(1, IR) = Math.Round(QS_CLAY_COMP, 3) & "   " & Math.Round(QS_CLAY_UPLIFT, 3)

            IR += 1
            s(0, IR) = "phi side IGM"
            s(1, IR) = Math.Round(QSP_CLAY_COMP, 3) & "   " & Math.Round(QSP_CLAY_UPLIFT, 3)

            IR += 1
            s(0, IR) = "phi side Rock"
            s(1, IR) = Math.Round(QSP_SAND_COMP, 3) & "   " & Math.Round(QSP_SAND_UPLIFT, 3)

            ' Bearing rows carry one tip value each, since tip resistance has no separate uplift
            ' factor here.
            IR += 1
            s(0, IR) = "phi bearing Sand"
            s(1, IR) = Math.Round(QT_SAND, 3)

            IR += 1
            s(0, IR) = "phi bearing Clay"
            s(1, IR) = Math.Round(QT_CLAY, 3)

            IR += 1
            s(0, IR) = "phi bearing IGM"
            s(1, IR) = Math.Round(QTP_CLAY, 3)

            IR += 1
            s(0, IR) = "phi bearing Rock"
            s(1, IR) = Math.Round(QTP_SAND, 3)

        Else
            IR += 1
            s(0, IR) = GREEK_PHI & " piles"
            s(1, IR) = "Risk based"
        End If
    End Sub

    ''' <summary>
    ''' Copies UC1 into UC2: name, the S list, the PileR list and the ConsequenceFactors list, each
    ''' list element added as its Clone. Any exception is swallowed, so a failure partway leaves UC2
    ''' partly copied; if UC1 is Nothing nothing is copied at all.
    ''' </summary>
    Public Sub CopySoilCode(ByRef UC1 As General_SoilCode, ByRef UC2 As General_SoilCode)
        Dim i, j, N As Integer
        Try

            j = UC1.S.Count - 1
            ' UC2 is passed ByRef, so the instance created here reaches the caller or the array
            ' slot that was passed.
            If UC2 Is Nothing Then UC2 = New General_SoilCode

            UC2.Name = UC1.Name

            ' UC2 keeps its own list object; it is emptied and then receives the Clone of each
            ' UC1.S element in order.
            UC2.S.Clear()
            For i = 0 To j
                UC2.S.Add(UC1.S(i).Clone)
            Next

            Dim s As PileResistanceFactors

            N = UC1.PileR.Count - 1
            ' Same pattern for pile resistance factors: emptied first so earlier entries in UC2 do
            ' not remain.
            UC2.PileR.Clear()
            For Each s In UC1.PileR
                UC2.PileR.Add(s.Clone)

            Next

            ' UC2 always gets a new list, so a UC1 with no consequence factors leaves UC2 with an
            ' empty list rather than Nothing.
            UC2.ConsequenceFactors = New List(Of ConsequenceFactor)
            If Not (UC1.ConsequenceFactors Is Nothing) Then
                For Each cs As ConsequenceFactor In UC1.ConsequenceFactors
                    UC2.ConsequenceFactors.Add(cs.Clone)
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Replaces UC2 with an element-by-element copy of UC1 of the same length.
    ''' </summary>
    Public Sub CopySoilCodes(ByRef UC1() As General_SoilCode, ByRef UC2() As General_SoilCode)
        Dim i, N As Integer
        Try

            N = UC1.GetUpperBound(0)
            ' ReDim without Preserve leaves every slot Nothing, so CopySoilCode creates a fresh
            ' General_SoilCode for each. If UC1 is Nothing, GetUpperBound throws and UC2 is left
            ' as it was.
            ReDim UC2(N)
            For i = 0 To N
                CopySoilCode(UC1(i), UC2(i))

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes entry nDEL by copying each later entry onto the one before it and then dropping the
    ''' last slot. The objects already in the array are overwritten in place, not replaced.
    ''' </summary>
    Public Sub EraseSoilCode(ByRef UC() As General_SoilCode, ByRef nDEL As Integer)

        Dim i, N As Integer
        Try
            N = UC.GetUpperBound(0)
            ' Deleting the last of several entries needs no copying, only the shorter array.
            If nDEL = N And N > 0 Then
                ReDim Preserve UC(N - 1)
            ElseIf N = 0 Then
                UC = Nothing
                Exit Sub
            Else
                ' Example: with 4 entries (N = 3) and nDEL = 1, entry 2 is copied onto 1 and entry
                ' 3 onto 2. The ReDim then keeps indexes 0 to 2, dropping the old last entry.
                For i = nDEL To N - 1
                    CopySoilCode(UC(i + 1), UC(i))
                Next
                ReDim Preserve UC(N - 1)
            End If

        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
