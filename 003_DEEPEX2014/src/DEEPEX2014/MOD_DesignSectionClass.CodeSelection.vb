' Members of DesignSection that callers name and no file held, written from the callers: the soil and
' structural code selection of the stages (the code menu, the wizard, the quick options page A15) and HasWaves.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Class DesignSection

        ''' <summary>
        ''' Sets the code selection of the stages of every wall: all stages when ans is Yes (6, the
        ''' MsgBox answer the callers pass), else only the current stage. UseCode turns the single
        ''' code on with code CodeIndex, case CaseIndex; UseMulti turns the user (multiple) codes on.
        ''' The indexes are written only with UseCode; otherwise a stage keeps the ones it had.
        ''' </summary>
        Public Sub AnalisysCodeSelection(ByVal CodeIndex As Integer, ByVal CaseIndex As Integer, ByVal ans As Integer, ByVal UseCode As Boolean, ByVal UseMulti As Boolean)
            Dim iFrom As Integer = 0, iTo As Integer = GetNumberOfStages()
            If ans <> MsgBoxResult.Yes Then
                iFrom = Math.Max(0, Math.Min(StageCur, iTo)) : iTo = iFrom
            End If
            For w As Integer = 0 To GetNumberOfWalls()
                For i As Integer = iFrom To Math.Min(iTo, Staging(w).S.Count - 1)
                    Staging(w).S(i).UseMultipleCodes = UseMulti
                    Staging(w).S(i).SoilCode_Use = UseCode
                    If UseCode Then
                        Staging(w).S(i).SoilCode_Index = CodeIndex
                        Staging(w).S(i).SoilCode_Case = CaseIndex
                    End If
                Next
            Next
        End Sub

        ''' <summary>Turns off every user code from index iFrom on, in every stage of every wall.</summary>
        Public Sub ResetMultCodeUseAllStagesAndWalls(ByVal iFrom As Integer)
            For w As Integer = 0 To GetNumberOfWalls()
                For Each st As MOD_StageClass.Stage In Staging(w).S
                    If st.MultCode Is Nothing Then Continue For
                    For Each m As MultCodeUse In st.MultCode
                        If m.UserCodeIndex >= iFrom Then m.UseCode = False
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Gives every stage of every wall nSel + 1 user code slots (codes 0 to nSel), all off.
        ''' </summary>
        Public Sub RedimDesignSectionMultipleUserSelect(ByVal nSel As Integer)
            For w As Integer = 0 To GetNumberOfWalls()
                For Each st As MOD_StageClass.Stage In Staging(w).S
                    st.MultCode = New List(Of MultCodeUse)
                    For k As Integer = 0 To nSel
                        st.MultCode.Add(New MultCodeUse With {.UserCodeIndex = k, .UseCode = False})
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Multiple codes hold for all stages: when wall 0, stage 0 uses them, its code list and the
        ''' flag are copied to every stage of every wall (a clone each).
        ''' </summary>
        Public Sub PassUserCodeSelectionsToAllStages()
            If Staging.Count = 0 OrElse Staging(0).S.Count = 0 Then Exit Sub
            Dim S0 As MOD_StageClass.Stage = Staging(0).S(0)
            If Not S0.UseMultipleCodes Then Exit Sub
            For w As Integer = 0 To GetNumberOfWalls()
                For Each st As MOD_StageClass.Stage In Staging(w).S
                    If st Is S0 Then Continue For
                    st.UseMultipleCodes = True
                    st.MultCode = MultCodeUse.CloneList(S0.MultCode)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Fits the stage code lists to the user codes 0 to iLast: entries of codes that no longer
        ''' exist are dropped, and a code without an entry gets one, off.
        ''' </summary>
        Public Sub ExamineUserCodeLists(ByVal iLast As Integer)
            For w As Integer = 0 To GetNumberOfWalls()
                For Each st As MOD_StageClass.Stage In Staging(w).S
                    If st.MultCode Is Nothing Then st.MultCode = New List(Of MultCodeUse)
                    st.MultCode.RemoveAll(Function(m) m Is Nothing OrElse m.UserCodeIndex > iLast OrElse m.UserCodeIndex < 0)
                    For k As Integer = 0 To iLast
                        If MultCodeUse.ReturnFromCodeIndex(st.MultCode, k) Is Nothing Then
                            st.MultCode.Add(New MultCodeUse With {.UserCodeIndex = k, .UseCode = False})
                        End If
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Makes the section agree with general code mode CodeMode (GeneralCodeModes) in everything that
        ''' ExamineDSconsistentWithCodeMode checks: the steel and concrete codes of wall and supports,
        ''' the cracking check and widths, and the wall safety factor of the stages (stage iStage only
        ''' when it is 0 or more, else all). PassOtherSettings also passes the mode's preferred methods.
        ''' </summary>
        Public Sub PassStructuralCodeSettingsToDS(ByVal CodeMode As Integer, ByVal PassOtherSettings As Boolean, ByVal iStage As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            If GeneralCodeModes Is Nothing OrElse CodeMode < 0 OrElse CodeMode > GeneralCodeModes.GetUpperBound(0) Then Exit Sub
            Dim GC As GeneralCodeMode = GeneralCodeModes(CodeMode)
            SteelCodeIndex = GC.CodeIndex_Wall_STEEL
            MySteelCode = GC.CodeIndex_Wall_STEEL
            ConcCodeIndex = GC.CodeIndex_Wall_CONC
            MySupportConcCodeALL = GC.CodeIndex_SupportALL_CONC
            MySupportConcCodeULT = GC.CodeIndex_SupportULT_CONC
            MySupportSteelCodeALL = GC.CodeIndex_SupportALL_STEEL
            MySupportSteelCodeULT = GC.CodeIndex_SupportULT_STEEL
            UseServiceConcreteCodeIfApplicable = GC.ApplyConcreteServiceCodeB
            Crack_AllowWidth_LongTerm = ConcreteCodes(GC.CodeIndex_SupportALL_CONC).Crack_AllowWidth_LongTerm
            Crack_AllowWidth_ShortTerm = ConcreteCodes(GC.CodeIndex_SupportALL_CONC).Crack_AllowWidth_ShortTerm
            For w As Integer = 0 To GetNumberOfWalls()
                For i As Integer = 0 To Staging(w).S.Count - 1
                    If iStage < 0 OrElse i = iStage Then Staging(w).S(i).FS_STR_Wall = GC.FS_ULTservice
                Next
            Next
            If PassOtherSettings Then GC.SetOtherCodeSettings(GC, Me)
        End Sub

        ''' <summary>
        ''' True when a wall of stage MyN has a wave design method (WaveSettings.DesignMethod above 0,
        ''' the test under which the wave pressures are calculated); False whenever DrawWavesB is off.
        ''' </summary>
        Public Function HasWaves(ByRef MyN As Integer, Optional DrawWavesB As Boolean = True) As Boolean
            If DrawWavesB = False Then Return False
            For WI = 0 To GetNumberOfWalls()
                If Staging(WI).S(MyN).WaveSettings.DesignMethod > 0 Then Return True
            Next
            Return False
        End Function

    End Class
End Module
End Namespace
