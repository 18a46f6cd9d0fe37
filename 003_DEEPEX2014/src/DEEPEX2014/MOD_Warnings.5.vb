' Checks a design section's computed results against limits and turns each breach into an entry in
' the warning list W. Each entry is built from a template picked by fixed index from the standard
' warning list STW: 6–9 for support forces, 16 for seepage, 20 for basal stability, and 85–87 for
' shear reinforcement. Right after most additions, the routine edits the last item of W to extend
' or replace its Recommend text, so that edit must stay directly after its add call. Stage loops
' run from 0 to GetNumberOfStages inclusive, and most routines stop quietly at the first
' exception, keeping any warnings already added.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_HWalls
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.MOD_General
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_Resources
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Soils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_GuXie2015
Imports DEEPEX2014.MOD_Verification
Imports DEEPEX2014.MOD_SoilLayersClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_ConfinedGround
Imports DEEPEX2014.MOD_WALLPROPERTIES
Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.MOD_Parameters
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_AnchorClass
Imports DEEPEX2014.MOD_ExJSON
Imports DEEPEX2014.MOD_WARNINGS.Warning
Namespace DEEPEX2014
Partial Module MOD_Warnings
    ''' <summary>
    ''' Checks every support in every stage, but only where StressCheck is above 1.0; supports at or
    ''' below that ratio get no force checks. Ground anchors are tested against the geotechnical
    ''' capacities (PultGEO, PallGEO) and all strut-like supports against the structural ones
    ''' (PultSTR, PallSTR). The exceeding force is passed as an absolute value rounded to 3
    ''' decimals.
    ''' </summary>
    Sub Warnings_SupportResults(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of MOD_Warnings.Warning), ByRef STW As List(Of MOD_Warnings.Warning), ByRef P3 As Project3D_Deep)


        Dim iW, nStg As Integer
        Try
            ' The stage loop includes nStg itself, so StressCheck, Fx and the capacity arrays must
            ' be indexable up to nStg.
            nStg = DS.GetNumberOfStages
            For iW = 0 To DS.Supports.Count - 1
                For iSt As Integer = 0 To nStg
                    ' StressCheck is the gate: a value of 1.0 or less skips the support for this
                    ' stage even if Fx is above an allowable.
                    If DS.Supports(iW).StressCheck(iSt) > 1.0 Then
                        Dim ThisIsGroundAnchor As Boolean = False
                        Dim ThisIsstrut As Boolean = False
                        Dim WarningHeader As String = ""
                        Dim Location As String = ""
                        Select Case DS.Supports(iW).Type
                            Case MOD_Supports.SupportType.Tieback
                                ThisIsstrut = True
                                ' A tieback attached to walls at both ends counts only as a strut.
                                ' Its Location stays empty, so its warning carries no elevation
                                ' text.
                                If (DS.Supports(iW).WallIndex >= 0 And DS.Supports(iW).WallIndexEnd >= 0) Then
                                    ThisIsGroundAnchor = False
                                Else
                                    ThisIsGroundAnchor = True
                                    Location = " Tieback @ EL. " & Math.Round(DS.Supports(iW).Z, 3) & " " & P3.GeneralInfo.UnitL

                                End If

                            Case MOD_Supports.SupportType.Strut
                                ThisIsstrut = True
                                Location = " Strut @ EL. " & Math.Round(DS.Supports(iW).Z, 3) & " " & P3.GeneralInfo.UnitL
                            Case MOD_Supports.SupportType.Raker
                                ThisIsstrut = True
                                Location = " Raker @ EL. " & Math.Round(DS.Supports(iW).Z, 3) & " " & P3.GeneralInfo.UnitL
                            Case MOD_Supports.SupportType.Slab
                                ThisIsstrut = True
                                Location = " Slab @ EL. " & Math.Round(DS.Supports(iW).Z, 3) & " " & P3.GeneralInfo.UnitL
                            ' Dead supports, and any type not listed here, set neither flag, so
                            ' nothing further is checked for them.
                            Case MOD_Supports.SupportType.Dead
                        End Select

                        ' A ground anchor has ThisIsstrut set as well, so it can receive both a
                        ' geotechnical warning here and a structural one below.
                        If ThisIsGroundAnchor Then

                            ' Ultimate is tested before allowable. For example, with PallGEO = 100
                            ' and PultGEO = 150, |Fx| = 160 gives code 7 and |Fx| = 120 gives code
                            ' 9.
                            If (Math.Abs(DS.Supports(iW).Fx(iSt)) > DS.Supports(iW).PultGEO(iSt)) Then
                                Dim [ctype] As Integer = 7
                                Dim tmp As Double = Math.Abs(Math.Round(DS.Supports(iW).Fx(iSt), 3))
                                ' WarningHeader is always empty at this point. The support index
                                ' iW goes in the slot after the stage index.
                                STW([ctype]).AddFromStandardWarning(W, STW([ctype]), DS_Index, DS.Supports(iW).WallIndex, iSt, iW, WarningHeader, tmp, Location)
                                ' Takes the last entry of W to be the warning just added and
                                ' appends the allowable capacity with its force unit.
                                W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". PallGEO= " & Math.Round(DS.Supports(iW).PallGEO(iSt), 3) & " " & P3.GeneralInfo.UnitF

                            ElseIf (Math.Abs(DS.Supports(iW).Fx(iSt)) > DS.Supports(iW).PallGEO(iSt) And Math.Abs(DS.Supports(iW).Fx(iSt)) <= DS.Supports(iW).PultGEO(iSt)) Then
                                Dim [ctype] As Integer = 9
                                Dim tmp As Double = Math.Abs(Math.Round(DS.Supports(iW).Fx(iSt), 3))
                                STW([ctype]).AddFromStandardWarning(W, STW([ctype]), DS_Index, DS.Supports(iW).WallIndex, iSt, iW, WarningHeader, tmp, Location)
                                W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". PallGEO= " & Math.Round(DS.Supports(iW).PallGEO(iSt), 3) & " " & P3.GeneralInfo.UnitF
                            End If

                        End If
                        If ThisIsstrut Then    'not for dead loads or walls

                            ' Same two-level test on structural capacity: above PultSTR gives code
                            ' 6, and above PallSTR up to and including PultSTR gives code 8. For
                            ' example, PallSTR = 100 and PultSTR = 150 with Fx = -120 gives code
                            ' 8.
                            If (Math.Abs(DS.Supports(iW).Fx(iSt)) > DS.Supports(iW).PultSTR(iSt)) Then

                                Dim [ctype] As Integer = 6
                                Dim tmp As Double = Math.Abs(Math.Round(DS.Supports(iW).Fx(iSt), 3))
                                STW([ctype]).AddFromStandardWarning(W, STW([ctype]), DS_Index, DS.Supports(iW).WallIndex, iSt, iW, WarningHeader, tmp, Location)
                                W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". PallSTR= " & Math.Round(DS.Supports(iW).PallSTR(iSt), 3) & " " & P3.GeneralInfo.UnitF

                            ElseIf (Math.Abs(DS.Supports(iW).Fx(iSt)) > DS.Supports(iW).PallSTR(iSt) And Math.Abs(DS.Supports(iW).Fx(iSt)) <= DS.Supports(iW).PultSTR(iSt)) Then

                                Dim [ctype] As Integer = 8
                                Dim tmp As Double = Math.Abs(Math.Round(DS.Supports(iW).Fx(iSt), 3))
                                STW([ctype]).AddFromStandardWarning(W, STW([ctype]), DS_Index, DS.Supports(iW).WallIndex, iSt, iW, WarningHeader, tmp, Location)
                                W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". PallSTR= " & Math.Round(DS.Supports(iW).PallSTR(iSt), 3) & " " & P3.GeneralInfo.UnitF

                            End If


                            Dim iSupType = DS.Supports(iW).Type


                            ' A slab also receives a code 6 warning carrying its stress ratio
                            ' instead of a force, even when neither force test above fired.
                            If iSupType = MOD_Supports.SupportType.Slab Then

                                Dim [ctype] As Integer = 6
                                Dim tmp As Double = Math.Abs(Math.Round(DS.Supports(iW).StressCheck(iSt), 3))
                                STW([ctype]).AddFromStandardWarning(W, STW([ctype]), DS_Index, DS.Supports(iW).WallIndex, iSt, iW, WarningHeader, tmp, Location)
                                W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". Moment reinforcement may have to be increased"


                            End If

                        End If

                    End If
                Next

            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For each stage using a seepage line, takes the lowest positive FS over the active cells of
    ''' the Pwp grid and tests it against template 16.
    ''' </summary>
    Sub Warnings_GroundWaterFlow(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of MOD_Warnings.Warning), ByRef STW As List(Of MOD_Warnings.Warning))
        Dim i1, nStg, i2, iType As Integer
        Dim FSval As Double
        ' 1000 acts as "no value found". If no cell is active with FS above zero, 1000 is what
        ' gets compared.
        Dim FSmin As Double = 1000.0


        Try
            nStg = DS.GetNumberOfStages


            For iSt = 0 To nStg
                ' Reset for each stage so one stage's minimum does not carry into the next.
                FSmin = 1000.0
                If DS.Staging(0).S(iSt).Water.Mode = SeepageType.SeepageLine Then

                    Try


                        For i1 = 0 To DS.Staging(0).S(iSt).Pwp.GetUpperBound(0)

                            For i2 = 0 To DS.Staging(0).S(iSt).Pwp.GetUpperBound(1)


                                ' Cells that are inactive or have FS of zero or less are ignored.
                                If DS.Staging(0).S(iSt).Pwp(i1, i2).IsActive And DS.Staging(0).S(iSt).Pwp(i1, i2).FS > 0.0 Then
                                    FSmin = Math.Min(DS.Staging(0).S(iSt).Pwp(i1, i2).FS, FSmin)
                                End If
                            Next

                        Next

                    Catch ex2 As Exception

                        ' Any failure while scanning the grid makes the stage report FS = 1.0
                        ' rather than a partial minimum.
                        FSmin = 1.0
                    End Try

                    iType = 16
                    FSval = FSmin
                    ' The template's own CompareToValue decides whether FSval breaches its limit.
                    ' The wall index is -1 because seepage is not tied to one wall.
                    If STW(iType).CompareToValue(STW(iType), FSval) Then
                        STW(iType).AddFromStandardWarning(W, STW(iType), DS_Index, -1, iSt, iSt, "", FSval, "")

                    End If

                End If

            Next



        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Finds the lowest basal stability FS of the stage across the left wall and, if used, the
    ''' right wall. It tests that value against the left stage's required FS_Basal, then adds one
    ''' check for each listed basal method on each side.
    ''' </summary>
    Sub Warnings_BasalStability(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of MOD_Warnings.Warning), ByRef STW As List(Of MOD_Warnings.Warning))

        Dim nStg, iType As Integer
        Dim Bs1, BasalMin As Double
        Dim Bs2 As Double
        Dim AtLeastOneMethod As Boolean
        ' isW records which wall gave BasalMin: 0 for the left wall and 1 for the right. It is
        ' declared outside the loop, so it keeps its value between stages.
        Dim isW As Integer = -1
        Dim WarningText As String
        Try
            nStg = DS.GetNumberOfStages
            For iSt = 0 To nStg

                AtLeastOneMethod = False
                If DS.Staging(0).S(iSt).Calculate_BasalFS Then
                    If DS.Staging(0).S(iSt).FS_BasalIsCalculated Then
                        Bs1 = DS.Staging(0).S(iSt).FS_BasalStability
                        AtLeastOneMethod = True
                    Else
                        ' -2.0 marks "not calculated", so only values above -2.0 take part in the
                        ' minimum.
                        Bs1 = -2.0
                    End If
                Else
                    Bs1 = -2.0
                End If

                Bs2 = -2.0
                ' The right wall is read from Staging(1) only when UseRightWall is set; otherwise
                ' Bs2 stays at the sentinel.
                If DS.UseRightWall Then
                    If DS.Staging(1).S(iSt).Calculate_BasalFS Then
                        If DS.Staging(1).S(iSt).FS_BasalIsCalculated Then
                            AtLeastOneMethod = True
                            Bs2 = DS.Staging(1).S(iSt).FS_BasalStability

                        Else
                            Bs2 = -2.0
                        End If
                    Else
                        Bs2 = -2.0
                    End If
                End If

                If AtLeastOneMethod Then
                    If Bs1 > -2.0 Then
                        BasalMin = Bs1
                        isW = 0
                    End If
                    If Bs2 > -2.0 Then
                        If Bs1 > -2.0 Then
                            ' A tie keeps the left wall. For example, Bs1 = 1.4 and Bs2 = 1.2
                            ' gives BasalMin = 1.2 and isW = 1, while Bs1 = Bs2 = 1.3 keeps isW =
                            ' 0.
                            If Bs2 < Bs1 Then
                                isW = 1
                                BasalMin = Bs2
                            End If
                        Else
                            BasalMin = Bs2
                            isW = 1
                        End If
                    End If


                    If AtLeastOneMethod Then
                        iType = 20
                        ' This sets Comparison on the shared template itself, so the value stays
                        ' set for every later use of STW(20).
                        STW(iType).Comparison = -1
                        ' The required value always comes from the left stage (Staging(0)), even
                        ' when the minimum came from the right wall.
                        If STW(iType).CompareToValue(STW(iType), BasalMin, DS.Staging(0).S(iSt).ToeFS_required.FS_Basal) Then
                            WarningText = " 1st wall" : If isW = 1 Then WarningText = " Right wall"
                            STW(iType).AddFromStandardWarning(W, STW(iType), DS_Index, isW, iSt, iSt, "", BasalMin, WarningText, DS.Staging(0).S(iSt).ToeFS_required.FS_Basal)

                        End If
                    End If

                    ' The per-method checks run only when the stage computed at least one basal FS
                    ' on either side.
                    If Not DS.Staging(0).S(iSt).BasalFS_Methods.Count < 1 Then

                        For iFSr = 0 To DS.Staging(0).S(iSt).BasalFS_Methods.Count - 1
                            AddBasalFSWarningFromRequirements(W, STW, DS.Staging(0).S(iSt), DS.Staging(0).S(iSt).BasalFS_Methods(iFSr), 0, iSt, DS_Index)
                        Next
                    End If

                    If DS.UseRightWall Then
                        If Not DS.Staging(1).S(iSt).BasalFS_Methods.Count < 1 Then
                            For iFSr = 0 To DS.Staging(1).S(iSt).BasalFS_Methods.Count - 1
                                AddBasalFSWarningFromRequirements(W, STW, DS.Staging(1).S(iSt), DS.Staging(1).S(iSt).BasalFS_Methods(iFSr), 1, iSt, DS_Index)
                            Next
                        End If

                    End If

                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checks one basal FS method's result against the required option that matches its equation
    ''' type, using template 20. nW selects the wall label, with 1 meaning the right wall.
    ''' </summary>
    Sub AddBasalFSWarningFromRequirements(ByRef W As List(Of MOD_Warnings.Warning), ByRef STW As List(Of MOD_Warnings.Warning), ByRef MyST As MOD_StageClass.Stage, ByRef MyBasalFSmethod As MOD_StageClass.BasalFSmethod, ByRef nW As Integer, ByRef i1 As Integer, ByRef DS_Index As Integer)
        Dim FSmin As Double = -1
        Dim meth As String
        Dim Location As String = " 1st wall"
        If nW = 1 Then Location = " Right wall"
        Dim iCode As Integer = 20
        ' Comparison is set again here so this check does not depend on the caller having set it.
        STW(iCode).Comparison = -1

        Dim FSval As Double = MyBasalFSmethod.FSbasal
        Dim FSopt As MOD_SoilCodes.FS_option
        ' Each equation type has its own required FS option within ToeFS_required. The label meth
        ' goes into the warning's location text, for example ", Basal Prandtl  1st wall".
        Select Case MyBasalFSmethod.BasalFS_equation
            Case MOD_SoilCodes.BasalFSeq.Standard
                meth = "Basal standard"
                FSmin = MyST.ToeFSvalWarning(MyST.ToeFS_required.FS_Basal, FSmin)
                FSopt = MyST.ToeFS_required.FS_Basal
            Case MOD_SoilCodes.BasalFSeq.Prandtl
                meth = "Basal Prandtl"
                FSmin = MyST.ToeFSvalWarning(MyST.ToeFS_required.FS_Basal_Prandtl, FSmin)
                FSopt = MyST.ToeFS_required.FS_Basal_Prandtl
            Case MOD_SoilCodes.BasalFSeq.PrandtlCN
                meth = "Basal Prandtl CN"
                FSmin = MyST.ToeFSvalWarning(MyST.ToeFS_required.FS_Basal_PrandtlCN, FSmin)
                FSopt = MyST.ToeFS_required.FS_Basal_PrandtlCN
            Case MOD_SoilCodes.BasalFSeq.Circular
                meth = "Basal circular"
                FSmin = MyST.ToeFSvalWarning(MyST.ToeFS_required.FS_Basal_Circular, FSmin)
                FSopt = MyST.ToeFS_required.FS_Basal_Circular

        End Select

        ' The stage index i1 is passed in both index slots, matching how the stage-level basal
        ' warning is added.
        If STW(iCode).CompareToValue(STW(iCode), FSval, FSopt) Then


            STW(iCode).AddFromStandardWarning(W, STW(iCode), DS_Index, nW, i1, i1, "", FSval, ", " & meth & " " & Location, FSopt)

        End If

    End Sub
    ''' <summary>
    ''' Adds up the warning counts of the design sections that have been calculated. The return
    ''' variable starts at 0, so an empty array returns 0; an exception returns the total so far.
    ''' </summary>
    Function WarningNumbers(ByRef DS() As DesignSection) As Integer
        Dim iDS, iD As Integer
        Try
            For iDS = 0 To DS.GetUpperBound(0)
                If DS(iDS).IsCalculated Then
                    iD = DS(iDS).MyWarnings.Count
                    WarningNumbers = WarningNumbers + iD

                End If

            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Turns failed shear reinforcement checks on the first diaphragm into warnings. Code 85 is for
    ''' too little area, 86 for vertical spacing above the maximum, and 87 for spacing below the
    ''' minimum. Recommend is replaced, not extended, with the code value rounded to 5 decimals.
    ''' </summary>
    Sub Warnings_WallReinforcement(ByRef WL As WallResults, ByRef W As List(Of MOD_Warnings.Warning), ByRef STW As List(Of MOD_Warnings.Warning), ByRef DS_Index As Integer, ByRef iW As Integer, ByRef WLsec As MOD_Walls.Wall)
        Dim [cType] As Integer
        Dim yes As Boolean
        Dim tmp As Double
        If WL.RES.Shear_ReinforcementIsChecked Then
            [cType] = 85 'no mimimum reinf 
            yes = WL.RES.Shear_MeetsMinArea
            ' A negative Shear_MinShearAreaCode suppresses the area warning. At this point tmp has
            ' not been assigned, so the value passed is 0.
            If Not yes And WL.RES.Shear_MinShearAreaCode >= 0 Then
                ' The label shows the wall index counted from 1, so iW = 0 appears as " (1 Wall)".
                ' Wall slot 0 and stage -1 are passed.
                STW([cType]).AddFromStandardWarning(W, STW([cType]), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", tmp, " (" & iW + 1 & " Wall)")
                W(W.Count - 1).Recommend = Math.Round(WL.RES.Shear_MinShearAreaCode, 5)
            End If
            yes = WL.RES.Shear_MeetsSpacing
            If Not yes Then
                [cType] = 86
                ' A limit of zero or less turns off that bound. For example, with Sv = 0.3 and
                ' Shear_MaxSpaceV = 0.25, code 86 is added with a recommendation of 0.25.
                If WLsec.Diaphragm(0).Sv > WL.RES.Shear_MaxSpaceV And WL.RES.Shear_MaxSpaceV > 0 Then
                    tmp = Math.Round(WLsec.Diaphragm(0).Sv, 5)
                    STW([cType]).AddFromStandardWarning(W, STW([cType]), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", tmp, " (" & iW + 1 & " Wall)")
                    W(W.Count - 1).Recommend = Math.Round(WL.RES.Shear_MaxSpaceV, 5)
                End If
                [cType] = 87
                ' Only the first diaphragm's Sv is compared. With Shear_MinSpaceV = 0.1 and Sv =
                ' 0.08, code 87 is added.
                If WLsec.Diaphragm(0).Sv < WL.RES.Shear_MinSpaceV And WL.RES.Shear_MinSpaceV > 0 Then
                    tmp = Math.Round(WLsec.Diaphragm(0).Sv, 5)
                    STW([cType]).AddFromStandardWarning(W, STW([cType]), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", tmp, " (" & iW + 1 & " Wall)")
                    W(W.Count - 1).Recommend = Math.Round(WL.RES.Shear_MinSpaceV, 5)
                End If
            End If
        End If

    End Sub

End Module
End Namespace
