' Checks a design section against the settings this code mode requires, copies the mode's
' preferred analysis options onto a section and its stages, and provides presets for pile
' resistance partial factors. ExamineDSconsistentWithCodeMode only reads the section: it reports
' each mismatch as a text line appended to a caller's buffer and returns whether any was found.
' SetOtherCodeSettings calls the Set and Pass methods that write settings into the section, so the
' mode has to be filled first, for example by SetCNCodeModeProp. Stage-level passes walk
' Staging(0) and, when UseRightWall is set, Staging(1), over stage indices 0 through
' GetNumberOfStages inclusive. PileResistanceFactors holds a named list of rows of four factors,
' and two presets rebuild a list of three such sets: one with fixed factors per pile type and one
' with every factor 1.0.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Partial Public Class GeneralCodeMode

        ' parameter to select preferred methods for analysis

        Function ExamineDSconsistentWithCodeMode(ByRef DS As DesignSection, ByRef tempECHO As String) As Boolean
            ' Compares DS with this mode's required code indices, service-check option, crack
            ' widths and wall safety factor. Each mismatch sets the returned flag and appends a
            ' line to tempECHO. tempECHO is only ever appended to, never cleared, so a caller can
            ' gather messages from several checks in one buffer.
            Dim temp As String = ""
            Dim flagError As Boolean

            ' SteelCodeIndex and MySteelCode are both checked against the wall steel index and
            ' both write temp. When both differ, the second message replaces the first and only
            ' one line is appended.
            If DS.SteelCodeIndex <> CodeIndex_Wall_STEEL Then
                temp = "General structural steel code for wall must be changed to " & SteelCodes(CodeIndex_Wall_STEEL).Name & vbCrLf
                ' The Italian text replaces the English one only when LangNumber is 1; any other
                ' value keeps the English message.
                If LangNumber = 1 Then temp = "La normativa per la verifica delle sezioni in acciaio deve essere modificata in " & SteelCodes(CodeIndex_Wall_STEEL).Name & vbCrLf
                flagError = True
            End If
            If DS.MySteelCode <> CodeIndex_Wall_STEEL Then
                temp = "General structural steel code for wall must be changed to " & SteelCodes(CodeIndex_Wall_STEEL).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  delle sezioni in acciao deve essere modificata in " & SteelCodes(CodeIndex_Wall_STEEL).Name & vbCrLf
                flagError = True
            End If
            If temp <> "" Then tempECHO = tempECHO & temp

            temp = ""
            If DS.ConcCodeIndex <> CodeIndex_Wall_CONC Then
                temp = "Concrete structural code for wall must be changed to " & ConcreteCodes(CodeIndex_Wall_CONC).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  delle sezioni in cls deve essere modificata in  " & ConcreteCodes(CodeIndex_Wall_CONC).Name & vbCrLf
                flagError = True
            End If
            If temp <> "" Then tempECHO = tempECHO & temp

            temp = ""
            ' The two support concrete checks also share one temp. If both the ALL and ULT indices
            ' differ, only the ULT message, naming the ULT code, reaches tempECHO.
            If DS.MySupportConcCodeALL <> CodeIndex_SupportALL_CONC Then
                temp = "Concrete structural code for supports must be changed to " & ConcreteCodes(CodeIndex_SupportALL_CONC).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  dei supporti in cls deve essere modificata in " & ConcreteCodes(CodeIndex_SupportALL_CONC).Name & vbCrLf
                flagError = True
            End If
            If DS.MySupportConcCodeULT <> CodeIndex_SupportULT_CONC Then
                temp = "Concrete structural code for supports must be changed to " & ConcreteCodes(CodeIndex_SupportULT_CONC).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  dei supporti in cls deve essere modificata in " & ConcreteCodes(CodeIndex_SupportULT_CONC).Name & vbCrLf
                flagError = True
            End If
            If temp <> "" Then tempECHO = tempECHO & temp

            temp = ""
            ' The ALL and ULT steel messages are worded differently, but as above only the last
            ' mismatch found in this block is kept.
            If DS.MySupportSteelCodeALL <> CodeIndex_SupportALL_STEEL Then
                temp = "Design capacity structural steel code for supports must be changed to " & SteelCodes(CodeIndex_SupportALL_STEEL).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  dei supporti in acciaio deve essere modificata in " & SteelCodes(CodeIndex_SupportALL_STEEL).Name & vbCrLf
                flagError = True
            End If
            If DS.MySupportSteelCodeULT <> CodeIndex_SupportULT_STEEL Then
                temp = "Ultimate capacity structural steel code for supports must be changed to " & SteelCodes(CodeIndex_SupportULT_STEEL).Name & vbCrLf
                If LangNumber = 1 Then temp = "La normativa per le verifiche  dei supporti in acciaio deve essere modificata in " & SteelCodes(CodeIndex_SupportULT_STEEL).Name & vbCrLf
                flagError = True
            End If
            If temp <> "" Then tempECHO = tempECHO & temp

            temp = ""
            ' Any difference from ApplyConcreteServiceCodeB is flagged, in either direction.
            If DS.UseServiceConcreteCodeIfApplicable <> ApplyConcreteServiceCodeB Then
                temp = "Design code for concrete requires that serviceability limits (cracking) are evaluated." & vbCrLf
                If LangNumber = 1 Then temp = "La normativa prevede la verifica a fessurazione degli elementi in cls." & vbCrLf
                flagError = True
            End If
            If temp <> "" Then tempECHO = tempECHO & temp
            Dim Nstgs As Integer
            Dim flagError2 As Boolean

            ' Everything from here runs inside a Try with an empty Catch. An exception in any
            ' later check stops the remaining checks without a message, and the function returns
            ' whatever flags were already set.
            Try
                Nstgs = DS.GetNumberOfStages()

                temp = ""
                ' Both allowable crack widths are compared with the entry at the support ALL
                ' concrete index, not the wall concrete index, using exact equality of values.
                If DS.Crack_AllowWidth_LongTerm <> ConcreteCodes(CodeIndex_SupportALL_CONC).Crack_AllowWidth_LongTerm Then
                    temp = "Design code for concrete has different allowable long term crack width." & vbCrLf
                    If LangNumber = 1 Then temp = "La normativa per le verifiche a fessurazione prevede parametri a lungo termine non congruenti con la normativa corrente." & vbCrLf
                    flagError = True
                End If
                If temp <> "" Then tempECHO = tempECHO & temp


                temp = ""
                If DS.Crack_AllowWidth_ShortTerm <> ConcreteCodes(CodeIndex_SupportALL_CONC).Crack_AllowWidth_ShortTerm Then
                    temp = "Design code for concrete has different allowable short term crack width." & vbCrLf
                    If LangNumber = 1 Then temp = "La normativa per le verifiche a fessurazione prevede parametri a breve termine non congruenti con la normativa corrente." & vbCrLf
                    flagError = True
                End If
                If temp <> "" Then tempECHO = tempECHO & temp

                ' Stages 0 to GetNumberOfStages inclusive are checked on the left wall only.
                ' flagError2 limits the safety-factor message to one line: for example, three
                ' stages with a wrong FS_STR_Wall still add a single line.
                For i As Integer = 0 To DS.GetNumberOfStages()

                    temp = ""
                    ' VB And does not short-circuit, so S(i) is read on every pass even after the
                    ' message has been written. An index error there jumps to the Catch.
                    If DS.Staging(0).S(i).FS_STR_Wall <> FS_ULTservice And flagError2 = False Then
                        temp = "This design standard requires a different wall safety factor for ultimate capacities = " & CStr(FS_ULTservice) & vbCrLf
                        If LangNumber = 1 Then temp = "La normativa per le verifiche richiede un diverso fattore di sicurezza relativo alla paratia = " & CStr(FS_ULTservice) & vbCrLf
                        flagError2 = True
                        flagError = True
                    End If
                    If temp <> "" Then tempECHO = tempECHO & temp
                Next
            Catch ex As Exception

            End Try

            ' Returns False only when no check above found a mismatch before any exception
            ' occurred.
            Return flagError
        End Function

        ''' <summary>
        ''' Loads the preset preferences that the Pass methods later copy into a section. Setting a
        ''' Has... flag to True is what makes the matching Pass method act.
        ''' </summary>
        Private Sub SetCNCodeModeProp(ByRef C As GeneralCodeMode)
            'preferred method
            C.HasPreferredNetWaterMethod = True
            C.UseNetWaterMethod = False

            C.HasPreferredSlopeMethod = True
            C.PreferredSlopeMethod = 4

            C.PrefferdBasalCircularMethod = 4

            C.PreferredSlope_IncudeTiebackShear = True
            C.PreferredSlope_IncludeTiebackForceInWallSlice = True
            C.PreferredSlope_AdjustTiebackShear = True
            ' A non-zero factor is what makes PassSlopeMethods switch on UseFactorForTiebackShear
            ' and pass 0.5 as FactorTiebackShear.
            C.PreferredSlope_TiebackAdjustFactor = 0.5
            C.PreferredSlope_IgnoreTBatWall = True

            Dim FSstab As New BasalFSmethod(0)
            FSstab.BasalFS_equation = 1
            ' The list is cleared first, so repeated calls leave exactly two basal methods, using
            ' equations 1 and 2, instead of adding more entries each time.
            C.PreferredBasalStabMethods.Clear()
            C.PreferredBasalStabMethods.Add(FSstab)

            Dim FSstab2 As New BasalFSmethod(0)
            FSstab2.BasalFS_equation = 2
            C.PreferredBasalStabMethods.Add(FSstab2)

            C.HasPreferredSurchargeMethod = True
            C.PreferredSurchargeMethod = 1
            ' PreferredSurchargeDist is stored here, but SetSurchargeMethod passes only
            ' PreferredSurchargeMethod.
            C.PreferredSurchargeDist = 45

            C.HasPreferredMethodWedge = True
            C.PreferredWedgeMethod = 0
            C.PreferredWedgeUseDistributionAngle = True
            C.PreferredWedgeDistributionAngle = 45

            C.HasPreferredUndrainedState = True
            C.PreferredUndrainedState = 3

            ' Only the flag is set here. PassTBstiffnessMethod reads it and turns on
            ' UseCNmethodForSupportStiffness.
            C.HasPreferredCNMethodTBstiffness = True


        End Sub

        ''' <summary>
        ''' Applies every preferred setting of GC to DS. Each call writes its own separate fields,
        ''' so the order of the calls does not change the result. Slope options go only to the first
        ''' slope search, DS.SlopeSR(0).
        ''' </summary>
        Sub SetOtherCodeSettings(ByRef GC As GeneralCodeMode, ByRef DS As DesignSection)
            GC.SetSurchargeMethod(DS)
            GC.PassTBstiffnessMethod(DS)
            GC.PassPreferredWaterMethod(DS)
            GC.PassSlopeMethods(DS.SlopeSR(0))
            GC.PassBasalMethods(DS)
            GC.PassUndrainedState(DS)
            GC.PassWedgeAnalysis(DS)

        End Sub

        Sub SetSurchargeMethod(ByRef DS As DesignSection)
            ' Without a surcharge preference, the section keeps its own
            ' OptUseDistributionSurchargeApproachLEM.
            If HasPreferredSurchargeMethod = True Then
                DS.OptUseDistributionSurchargeApproachLEM = PreferredSurchargeMethod
            End If
        End Sub

        Sub PassTBstiffnessMethod(ByRef DS As DesignSection)
            ' Unlike the other Pass methods, this one always writes. A mode without the flag sets
            ' the section to False instead of leaving the section's previous choice in place.
            If Me.HasPreferredCNMethodTBstiffness = True Then
                DS.UseCNmethodForSupportStiffness = True
            Else
                DS.UseCNmethodForSupportStiffness = False
            End If
        End Sub

        Sub PassPreferredWaterMethod(ByRef DS As DesignSection)

            ' The loop bound is inclusive: if GetNumberOfStages returns 2, stages 0, 1 and 2 are
            ' visited. The right wall's stages are handled only for sections where UseRightWall is
            ' set.
            For i As Integer = 0 To DS.GetNumberOfStages()
                PassPreferredWaterMethod(DS.Staging(0).S(i))
            Next

            If DS.UseRightWall Then
                For i As Integer = 0 To DS.GetNumberOfStages()
                    PassPreferredWaterMethod(DS.Staging(1).S(i))
                Next

            End If
        End Sub

        Sub PassPreferredWaterMethod(ByRef ST As Stage)

            ' UseNetWaterForceMethod is left unchanged unless the flag is True. With the CN
            ' preset, it is set to False.
            If HasPreferredNetWaterMethod = True Then
                ST.UseNetWaterForceMethod = UseNetWaterMethod
            End If

        End Sub


        Sub PassSlopeMethods(ByRef SL As SlopeSearch)

            ' Option_IncreaseBaseShearDueToTiebacks and UseFactorForTiebackShear are only ever set
            ' to True here. A search that already has them on keeps them on when the preference is
            ' off.
            If HasPreferredSlopeMethod = True Then
                SL.Type = PreferredSlopeMethod
            End If

            If PreferredSlope_IncudeTiebackShear = True Then
                SL.Option_IncreaseBaseShearDueToTiebacks = True
                ' IgnoreTiebackNormalAtWall is copied only together with the base-shear option. It
                ' keeps its old value when PreferredSlope_IncudeTiebackShear is False.
                SL.IgnoreTiebackNormalAtWall = PreferredSlope_IgnoreTBatWall
            End If

            ' A factor of 0 means no preference: the existing factor and switch on SL stay as they
            ' are.
            If PreferredSlope_TiebackAdjustFactor <> 0 Then
                SL.UseFactorForTiebackShear = True
                SL.FactorTiebackShear = PreferredSlope_TiebackAdjustFactor
            End If

        End Sub

        Sub PassBasalMethods(ByRef DS As DesignSection)

            ' Uses the same left-then-right walk over all stages as PassPreferredWaterMethod.
            For i As Integer = 0 To DS.GetNumberOfStages()
                PassBasalMethods(DS.Staging(0).S(i))
            Next

            If DS.UseRightWall Then
                For i As Integer = 0 To DS.GetNumberOfStages()
                    PassBasalMethods(DS.Staging(1).S(i))
                Next
            End If

        End Sub

        Sub PassBasalMethods(ByRef ST As Stage)
            ' An empty preference list leaves the stage's basal methods and circular slope method
            ' as they were. Otherwise the stage's list is replaced entirely by the mode's entries,
            ' and CircularFS_SlopeMethod gets PrefferdBasalCircularMethod, which is 4 in the CN
            ' preset.
            If Me.PreferredBasalStabMethods.Count > 0 Then
                ST.BasalFS_Methods.Clear()
                ST.BasalFS_Methods.AddRange(Me.PreferredBasalStabMethods)
                ST.CircularFS_SlopeMethod = PrefferdBasalCircularMethod
            End If
        End Sub

        Sub PassUndrainedState(ByRef DS As DesignSection)
            ' The flag is tested here and again in the stage overload, so the stage overload also
            ' respects it when called on its own.
            If HasPreferredUndrainedState = True Then

                For i As Integer = 0 To DS.GetNumberOfStages()
                    PassUndrainedState(DS.Staging(0).S(i))
                Next

                If DS.UseRightWall Then
                    For i As Integer = 0 To DS.GetNumberOfStages()
                        PassUndrainedState(DS.Staging(1).S(i))
                    Next
                End If
            End If
        End Sub
        Sub PassUndrainedState(ByRef ST As Stage)
            If HasPreferredUndrainedState = True Then
                ST.UndrainedAnalysis = PreferredUndrainedState
            End If
        End Sub

        Sub PassWedgeAnalysis(ByRef DS As DesignSection)
            ' Copies the wedge type, the distribution-angle switch and the angle to each stage.
            ' THETA receives the angle unchanged, which is 45 in the CN preset.
            If HasPreferredMethodWedge = True Then

                For i As Integer = 0 To DS.GetNumberOfStages()
                    PassWedgeAnalysis(DS.Staging(0).S(i))
                Next
                If DS.UseRightWall Then
                    For i As Integer = 0 To DS.GetNumberOfStages()
                        PassWedgeAnalysis(DS.Staging(1).S(i))
                    Next

                End If
            End If

        End Sub
        Sub PassWedgeAnalysis(ByRef ST As Stage)
            If HasPreferredMethodWedge = True Then
                ST.WedgeSettings.WedgeAnalysisType = PreferredWedgeMethod
                ST.WedgeSettings.UseDistributionAngleActive = PreferredWedgeUseDistributionAngle
                ST.WedgeSettings.THETA = PreferredWedgeDistributionAngle
            End If
        End Sub

    End Class

    '-------------------------------------------------------------------------------------------

    Partial Public Class PileResistanceFactors
        ''' <summary>
        ''' Display name of the set. The presets give each set a pile-type description.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Rows of four partial factors, one row per resistance combination, named R1, R2 and so on
        ''' by position.
        ''' </summary>
        Public PileRcombs As List(Of PileRComb)
        ''' <summary>
        ''' Copied by Clone. Neither preset assigns it.
        ''' </summary>
        Public OptionUseSoilTypeSet As Boolean

        ''' <summary>
        ''' The presets use 0 for the driven and CFA sets and 1 for the bored set.
        ''' </summary>
        Public PileType As Integer

        ''' <summary>
        ''' Builds n + 1 rows named R1 to R(n+1). New(3) gives the four rows R1 to R4 that both
        ''' presets index as 0 to 3. A negative n gives an empty list.
        ''' </summary>
        Sub New(n As Integer)
            PileRcombs = New List(Of PileRComb)
            PileRcombs.Clear()
            Name = "Pile resistance comb"
            For i As Integer = 0 To n
                PileRcombs.Add(New PileRComb With {.NameR = "R" & CStr(i + 1)})
            Next
            Me.PileType = 0

        End Sub
        ''' <summary>
        ''' Leaves Name as Nothing, PileType as 0 and the row list empty. Clone relies on the empty
        ''' list and appends copies to it.
        ''' </summary>
        Sub New()
            PileRcombs = New List(Of PileRComb)
        End Sub
        ''' <summary>
        ''' Copies the scalar fields, then fills the new list with the results of PRcomb.Clone
        ''' rather than with this set's own row objects.
        ''' </summary>
        Function Clone() As PileResistanceFactors
            Dim P As New PileResistanceFactors
            With P
                .Name = Me.Name
                .OptionUseSoilTypeSet = Me.OptionUseSoilTypeSet
                .PileType = Me.PileType
                For Each PRcomb As PileRComb In Me.PileRcombs
                    .PileRcombs.Add(PRcomb.Clone)
                Next
            End With
            Return P
        End Function

        ''' <summary>
        ''' Works only on the list passed in, not on Me. It forces the list to exactly three sets,
        ''' gives each set four fresh rows, then writes names, pile types and factors for driven,
        ''' bored and CFA piles.
        ''' </summary>
        Sub SetDefaultEC7(ByRef P As List(Of PileResistanceFactors))
            If P.Count < 3 Then
                ' The loop adds 4 - Count sets. With Count = 1 it runs i = 1 to 3 and adds three
                ' sets, giving a Count of 4, which the next block trims back to 3. With Count = 0
                ' it adds four. The names given here are overwritten below.
                For i = P.Count To 3
                    Dim E = New PileResistanceFactors(3)
                    E.Name = "R" & CStr(i + 1)
                    P.Add(E)
                Next
            End If
            If P.Count > 3 Then
                ' Removes from the end down to index 3, so the first three sets are kept, along
                ' with any OptionUseSoilTypeSet values they hold.
                For i = P.Count - 1 To 3 Step -1
                    P.RemoveAt(i)
                Next
            End If

            For Each PF In P
                ' Existing rows are discarded. The assignments below set NameR and all four
                ' factors on every row, so no earlier row values survive.
                PF.PileRcombs.Clear()
                For j = 0 To 3
                    PF.PileRcombs.Add(New PileRComb)
                Next
            Next

            Dim ires, irow As Integer

            ires = 0
            ' Set 0 is driven piles. R4 has the largest factors here: 1.3, 1.3, 1.3 and 1.6.
            P(ires).Name = "Partial factors for driven piles"
            P(ires).PileType = 0

            irow = 0
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.25
            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.1
            P(ires).PileRcombs(irow).GammaS = 1.1
            P(ires).PileRcombs(irow).GammaT = 1.1
            P(ires).PileRcombs(irow).GammaST = 1.15

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.1


            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.3
            P(ires).PileRcombs(irow).GammaS = 1.3
            P(ires).PileRcombs(irow).GammaT = 1.3
            P(ires).PileRcombs(irow).GammaST = 1.6

            ires = 1
            ' Set 1 is bored piles, the only set with PileType 1. Its R4 factors differ by column:
            ' 1.6, 1.3, 1.5 and 1.6.
            P(ires).Name = "Partial factors for bored piles"
            P(ires).PileType = 1

            irow = 0
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.25
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.15
            P(ires).PileRcombs(irow).GammaST = 1.25
            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.1
            P(ires).PileRcombs(irow).GammaS = 1.1
            P(ires).PileRcombs(irow).GammaT = 1.1
            P(ires).PileRcombs(irow).GammaST = 1.15

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.1
            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.6
            P(ires).PileRcombs(irow).GammaS = 1.3
            P(ires).PileRcombs(irow).GammaT = 1.5
            P(ires).PileRcombs(irow).GammaST = 1.6

            ires = 2
            ' Set 2 is CFA piles, which share PileType 0 with driven piles, so PileType alone does
            ' not distinguish set 0 from set 2.
            P(ires).Name = "Partial factors for CFA piles"
            P(ires).PileType = 0

            irow = 0
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.1
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.1
            P(ires).PileRcombs(irow).GammaST = 1.25
            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.1
            P(ires).PileRcombs(irow).GammaS = 1.1
            P(ires).PileRcombs(irow).GammaT = 1.1
            P(ires).PileRcombs(irow).GammaST = 1.15
            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.1

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.45
            P(ires).PileRcombs(irow).GammaS = 1.3
            P(ires).PileRcombs(irow).GammaT = 1.4
            P(ires).PileRcombs(irow).GammaST = 1.6

        End Sub
        ''' <summary>
        ''' Rebuilds the passed list from scratch as three sets of four rows, with every factor 1.0
        ''' and the same names and pile types as SetDefaultEC7. Because the list is cleared first,
        ''' existing sets and their OptionUseSoilTypeSet values are dropped, unlike in
        ''' SetDefaultEC7.
        ''' </summary>
        Sub SetDefaultUnityValues(ByRef P As List(Of PileResistanceFactors))

            P.Clear()
            Dim ires, irow As Integer

            For ires = 0 To 2
                ' New(3) already names the rows R1 to R4. The NameR assignments below give the
                ' same names again.
                P.Add(New PileResistanceFactors(3))
            Next


            ires = 0
            P(ires).Name = "Partial factors for driven piles"
            P(ires).PileType = 0


            irow = 0
            ' Every row of all three sets takes 1.0 for GammaB, GammaS, GammaT and GammaST, so
            ' using this preset leaves the resistances unchanged by any of the four factors.
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            ires = 1
            P(ires).Name = "Partial factors for bored piles"
            P(ires).PileType = 1

            irow = 0
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0



            ires = 2
            P(ires).Name = "Partial factors for CFA piles"
            P(ires).PileType = 0


            irow = 0
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0

            irow = irow + 1
            P(ires).PileRcombs(irow).NameR = "R" & CStr(irow + 1)
            P(ires).PileRcombs(irow).GammaB = 1.0
            P(ires).PileRcombs(irow).GammaS = 1.0
            P(ires).PileRcombs(irow).GammaT = 1.0
            P(ires).PileRcombs(irow).GammaST = 1.0


        End Sub

    End Class

End Module
End Namespace
