' Computes slab contributions to vertical stress, stores and applies thrust options, propagates
' linked design sections, and prepares wall and country settings for a project's design sections.
' Slab_VerticalStressAtXZ sums a term for each qualifying slab support above a point and appends
' an explanation to an echo string that the caller keeps. StringToThrustOptions and
' ThrustOptionsToString read and write the module-level thrust flags, and
' ThrustMode_ApplySettingsToDS turns those flags into per-stage settings on each wall of a
' section. FindAllChildrenIndexes feeds the ExamineAllLinks overloads, which reset sections and
' copy a parent section into its linked children. The remaining routines copy diaphragm
' properties, round-trip a wall through a text record, and apply country presets to every section.
Option Strict Off
Option Explicit On
Imports System.Math
Imports ClipperLib
Imports DEEPEX2014.MOD_SheetPile
Imports DEEPEX2014.MOD_Errors
Imports DEEPEX2014.MOD_Strutlist
Imports DEEPEX2014.MOD_Spiral
Imports g3
Imports DEEPEX2014.MOD_Rebar

Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Returns the sum of wEQ over supports that are active at stage MyN, have Type 3, are flagged
    ''' TreatSlabAsPlug at MyN, have a slab bottom at or above Z, and whose span brackets X; the
    ''' result is 0 when nothing qualifies. tempECHO is ByRef, so the caller receives the start
    ''' marker, two lines per contributing slab, and the end marker.
    ''' </summary>
    Public Function Slab_VerticalStressAtXZ(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef tempECHO As String, tempSpace As String, ByRef Slabs As ConcreteSection()) As Double

        'used in soils.check_pws_at_ ... goes from grade to desired elevation, checks against BOTTOM OF SLAB

        Dim J As Integer
        Dim SlabBot As Double
        Dim x1 As Double
        Dim x2 As Double
        Dim cosangle As Double
        Dim wEQ As Double
        Dim Vstress As Double
        ' Detail lines are indented twice as deep as the start and end markers.
        Dim MYspace As String = tempSpace + tempSpace

        If DS.Supports.Count <> 0 Then
            ' The start marker is written only when supports exist, but the end marker is written
            ' regardless, so an empty support list still leaves one closing line in tempECHO.
            tempECHO &= tempSpace & "* ADD SLABS TO VERTICAL TOTAL STRESS OR VERTICAL EFFECTIVE IF SLABS ARE TREATED AS BASE SLABS" & vbCrLf


            'oversimp, loop through all strut-supports
            For J = 0 To DS.Supports.Count - 1
                If Not DS.Supports(J).IsActive(MyN) Then Continue For
                If Not DS.Supports(J).Type = 3 Then Continue For
                If Not DS.Supports(J).TreatSlabAsPlug(MyN) Then Continue For
                ' The slab bottom is the support's Z minus half of the linked Slabs entry's H
                ' scaled by ConvDX; Slabs is indexed by the support's Index, so it must have an
                ' entry for every qualifying support.
                SlabBot = DS.Supports(J).Z - Slabs(DS.Supports(J).Index).H * DS.ProjectInfo.ConvDX / 2.0#

                'only do the slab if we are BELOW the bottom of the slab
                If Z > SlabBot Then Continue For

                ' Angle is taken in degrees; a cosine of zero or less chooses the branch that
                ' takes the span start from a staging surface point instead of the wall.
                cosangle = Cos(DS.Supports(J).Angle * Pi / 180.0#)

                'initialize x1 and x2 to the center and the CENTER + dl? is this something coming off of the center???
                'I THINK THIS SHOULD BE THE LOCATION OF THE WALL
                x1 = DS.Supports(J).X
                ' Default span end is the support's X plus Lfree projected on the horizontal.
                ' Example: X=2, Lfree=10, Angle=60 gives cos=0.5 and x2=2+10*0.5=7.
                x2 = x1 + DS.Supports(J).Lfree * cosangle

                'hopefully, the slab spans to the first wall touched...
                'get the center of the wall
                If cosangle > 0 Then
                    ' With a positive cosine the span starts at the X of the wall selected by
                    ' WallIndex.
                    x1 = DS.MyWall(DS.Supports(J).WallIndex).X
                Else
                    ' Otherwise the start moves to the first SurfaceR point of stage MyN for wall
                    ' 0 or 1; any other WallIndex keeps the support's own X.
                    If DS.Supports(J).WallIndex = 0 Then x1 = DS.Staging(0).S(MyN).SurfaceR(0).X
                    If DS.Supports(J).WallIndex = 1 Then x1 = DS.Staging(1).S(MyN).SurfaceR(0).X
                End If

                'is there a right wall
                'get the center of the right wall
                If DS.UseRightWall Then
                    ' The end is replaced only when WallIndexEnd is set (not negative) and differs
                    ' from WallIndex; end index 0 takes the surface point of stage MyN, end index
                    ' 1 the X of the second staging wall, and other values keep the projected end.
                    If DS.Supports(J).WallIndexEnd >= 0 And DS.Supports(J).WallIndex <> DS.Supports(J).WallIndexEnd Then
                        If DS.Supports(J).WallIndexEnd = 0 Then x2 = DS.Staging(0).S(MyN).SurfaceR(0).X
                        If DS.Supports(J).WallIndexEnd = 1 Then x2 = DS.Staging(1).MyWall.X
                    End If
                End If
                'make sure x2 is ahead of x1
                If x2 < x1 Then SwapValues(x2, x1)
                ' The ends are put in order first so that both offsets widen the span outward by
                ' 0.02, letting an X that sits exactly on a wall face still count. Example: x1=0,
                ' x2=7 becomes -0.02 to 7.02, so X=7.01 is included.
                x1 = x1 - 0.02
                x2 = x2 + 0.02

                If X >= x1 And X <= x2 Then
                    'GetTheValue
                    'add gsTAB*Wdead/spacing +  Flvfavor*WLive
                    wEQ = tempUserCode.S(0).F_gSTAB * Slabs(DS.Supports(J).Index).W / DS.Supports(J).S + tempUserCode.S(0).F_LVfavor * DS.Supports(J).wL(MyN)
                    tempECHO &= MYspace & "* Slab " & J & " EL= " & DS.Supports(J).Z & "(center), use vertical stress at x= " & X & ", bottom of slab at: " & SlabBot & vbCrLf
                    tempECHO &= MYspace & "*      w= F_Gstab x Wdead/ Spacing + F_LVfavor x Wlive= " & tempUserCode.S(0).F_gSTAB & " x" & Math.Round(Slabs(DS.Supports(J).Index).W, 4) & "/" & Math.Round(DS.Supports(J).S, 3) & " + " & tempUserCode.S(0).F_LVfavor & "x" & DS.Supports(J).wL(MyN) & "= " & Math.Round(wEQ, 5) & vbCrLf & vbCrLf
                    ' Overlapping slabs add together; Vstress starts from the Double default of 0.
                    Vstress += wEQ
                End If
            Next J
        End If


        tempECHO &= tempSpace & "*END ADD SLABS TO VERTICAL TOTAL STRESS OR VERTICAL EFFECTIVE IF SLABS ARE TREATED AS BASE SLABS" & vbCrLf & vbCrLf
        Return Vstress
    End Function


    ''' <summary>
    ''' Reads the thrust flags from e at position n in the same order ThrustOptionsToString writes
    ''' them: the calls that pass DIVS read fields the writer follows with DIVS, the others read
    ''' fields the writer ends with vbCrLf.
    ''' </summary>
    Public Sub StringToThrustOptions(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
        ' This threshold pairs with the writer's MyVER >= 9.045 test, so records from versions
        ' that wrote nothing are given these defaults and n is not moved.
        If MyVER <= 9.044 Then
            Show_SoilTestData = False
            ThrustUserMode = 0
            ThrustModeAuto = False
            Use_GlobalKaKpMethod = False
            Global_KaMethod = 0
            Global_KpMethod = 0
        Else
            Show_SoilTestData = GetTextToCharNew(e, n)
            ThrustUserMode = GetTextToCharNew(e, n, DIVS)
            ThrustModeAuto = GetTextToCharNew(e, n)
            Use_GlobalKaKpMethod = GetTextToCharNew(e, n, DIVS)
            Global_KaMethod = GetTextToCharNew(e, n, DIVS)
            Global_KpMethod = GetTextToCharNew(e, n)
        End If

        ' Auto mode switches the three adjustment flags on, but a False value leaves whatever
        ' values they already had.
        If ThrustModeAuto Then
            EnableWallFrictionAdjust = True
            EnableSlopeAngleAdjust = True
            EnableEqKpChanges = True
        End If


    End Sub
    ''' <summary>
    ''' Returns an empty string below version 9.045, the same versions the reader fills with
    ''' defaults; otherwise three vbCrLf-terminated lines, with Booleans written by CStr as True or
    ''' False.
    ''' </summary>
    Public Function ThrustOptionsToString(ByRef DIVS As String, ByRef MyVER As Double) As String
        ThrustOptionsToString = ""
        If MyVER >= 9.045 Then
            ThrustOptionsToString = CStr(Show_SoilTestData) & vbCrLf
            ThrustOptionsToString = ThrustOptionsToString & CStr(ThrustUserMode) & DIVS & CStr(ThrustModeAuto) & vbCrLf
            ThrustOptionsToString = ThrustOptionsToString & CStr(Use_GlobalKaKpMethod) & DIVS & CStr(Global_KaMethod) & DIVS & CStr(Global_KpMethod) & vbCrLf
        End If

    End Function

    ''' <summary>
    ''' Applies the current module-level thrust settings to each section in the array over all of
    ''' its stages; a section whose call throws is skipped and the loop continues with the next one.
    ''' </summary>
    Public Sub ThrustMode_ApplySettingsToDS(ByRef DS() As DesignSection)
        Dim D As Integer
        For D = 0 To DS.GetUpperBound(0)


            Try
                ThrustMode_ApplySettingsToDS(DS(D), ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)
            Catch ex As Exception

            End Try

        Next D
    End Sub
    ''' <summary>
    ''' Sets UseWallFRA, UseWallFRP and RESIST_KP_EQUATION_DFR on stages StartN to EndN of
    ''' Staging(0) and of Staging(1) through Staging(GetNumberOfWalls()), and sets
    ''' UseActualKpEquationsInParatie on the section. KaMETHOD is not read.
    ''' </summary>
    Public Sub ThrustMode_ApplySettingsToDS(ByRef DS As DesignSection, ByRef THauto As Boolean, ByRef THmodeUser As Integer, ByRef KaMETHOD As Integer, ByRef KpMETHOD As Integer, OptApplyToStageB As Boolean, MyN As Integer)

        ' With Resume Next, a statement that fails, for example an index past the end of Staging
        ' or S, is skipped and execution carries on, so a section can be left partly updated.
        On Error Resume Next
        Dim TH_ExcludeWallFrictionFromKa As Boolean
        Dim TH_ExcludeWallFrictionFromKp As Boolean
        Dim TH_ModifyEquationKpForDFR As Boolean
        Dim TH_ModifyEquationKpForEQ As Boolean
        Dim TESTCODE As Boolean

        Dim W As Integer, WW As Integer

        'Used to loop through all stages, now I want to use it just to modify the rest stage  StartN to End N

        Dim StartN As Integer = 0
        ' Every loop below runs to EndN inclusive, so stages 0 through GetNumberOfStages() are
        ' written; with OptApplyToStageB only stage MyN is.
        Dim EndN As Integer = DS.GetNumberOfStages()
        If OptApplyToStageB Then
            StartN = MyN
            EndN = MyN
        End If

        If THauto Then
            '************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'*********     THRUST MODE = AUTO-ADJUST: USES ALL ACTIVE WALLS AND FLAGS IN DS *****************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
            'if thrust mode is automatic, ini the coordinates if need be, for each stage
            'Backup any layer data that may be present for each reading..., only in stage A, because
            'thrust mode will apply to all stage A readings, not the silly stage B ugliness

            Dim tempUserCode As New General_SoilCode
            ' The layer from Return_CurrentUserSoilCode selects which code Return_TempUserCode
            ' loads into tempUserCode for each stage.
            Dim MyLayer As Integer = DS.Return_CurrentUserSoilCode()
            Reset_SoilCode(tempUserCode)
            DS.UseActualKpEquationsInParatie = True 'do not use er- units in paratie

            For W = StartN To EndN
                TH_ExcludeWallFrictionFromKa = False
                TH_ExcludeWallFrictionFromKp = False
                TH_ModifyEquationKpForEQ = False


                ' Reloads tempUserCode for stage W; only its first entry's F_EQ is read, to decide
                ' the earthquake case.
                DS.Return_TempUserCode(W, MyLayer, tempUserCode)

                ' DFrictionType 1 tests DFRP and type 2 tests DFR; either a positive value or
                ' OptUseDifferentActiveDelta sets both exclude flags together, so in auto mode
                ' UseWallFRA and UseWallFRP always receive the same value. Type 0 or below leaves
                ' both False.
                If DS.Staging(0).MyWall.DFrictionType > 0 Then
                    Select Case DS.Staging(0).MyWall.DFrictionType
                    Case 1
                        If DS.Staging(0).MyWall.DFRP > 0 Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                        If DS.Staging(0).MyWall.OptUseDifferentActiveDelta Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                    Case 2
                        If DS.Staging(0).MyWall.DFR > 0 Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                        If DS.Staging(0).MyWall.OptUseDifferentActiveDelta Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                    End Select
                End If
                DS.Staging(0).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                DS.Staging(0).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                If DS.Staging(0).S(W).EQ_Use Then
                    If tempUserCode.S(0).F_EQ > 0 Then TH_ModifyEquationKpForEQ = True
                End If

                ' The code is reset to 0 first; it becomes 3 when the Kp exclude flag and the
                ' earthquake flag are both set, 1 when only the exclude flag is set, and stays 0
                ' when only the earthquake flag is set. Example: type 2, DFR=20, EQ_Use with
                ' F_EQ=0.1 gives 3.
                DS.Staging(0).S(W).RESIST_KP_EQUATION_DFR = 0
                If TH_ModifyEquationKpForEQ Then
                    If TH_ExcludeWallFrictionFromKp Then DS.Staging(0).S(W).RESIST_KP_EQUATION_DFR = 3
                Else
                    If TH_ExcludeWallFrictionFromKp Then DS.Staging(0).S(W).RESIST_KP_EQUATION_DFR = 1
                End If


            Next W


            ' Walls 1 and up repeat the same rules using each wall's own friction data, but the
            ' earthquake test reads EQ_Use from Staging(0) for every wall.
            If DS.GetNumberOfWalls() > 0 Then
                For WW = 1 To DS.GetNumberOfWalls()
                    For W = StartN To EndN
                        TH_ExcludeWallFrictionFromKa = False
                        TH_ExcludeWallFrictionFromKp = False
                        TH_ModifyEquationKpForEQ = False
                        DS.Return_TempUserCode(W, MyLayer, tempUserCode)
                        If DS.Staging(WW).MyWall.DFrictionType > 0 Then
                            Select Case DS.Staging(WW).MyWall.DFrictionType
                            Case 1
                                If DS.Staging(WW).MyWall.DFRP > 0 Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                                If DS.Staging(WW).MyWall.OptUseDifferentActiveDelta Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                            Case 2
                                If DS.Staging(WW).MyWall.DFR > 0 Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                                If DS.Staging(WW).MyWall.OptUseDifferentActiveDelta Then TH_ExcludeWallFrictionFromKa = True : TH_ExcludeWallFrictionFromKp = True
                            End Select
                        End If
                        DS.Staging(WW).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                        DS.Staging(WW).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                        If DS.Staging(0).S(W).EQ_Use Then
                            If tempUserCode.S(0).F_EQ > 0 Then TH_ModifyEquationKpForEQ = True
                        End If
                        DS.Staging(WW).S(W).RESIST_KP_EQUATION_DFR = 0
                        If TH_ModifyEquationKpForEQ Then
                            If TH_ExcludeWallFrictionFromKp Then DS.Staging(WW).S(W).RESIST_KP_EQUATION_DFR = 3
                        Else
                            If TH_ExcludeWallFrictionFromKp Then DS.Staging(WW).S(W).RESIST_KP_EQUATION_DFR = 1
                        End If
                    Next W
                Next WW
            End If
        Else
            ' Outside auto mode the section stops using actual Kp equations before the user mode
            ' is examined; a THmodeUser other than 0 or 1 changes nothing further.
            DS.UseActualKpEquationsInParatie = False
            '************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'*********     THRUST MODE IS NOT AUTO-ADJUST: USES ENABLE_DFR THRUST MODES FROM DS *****************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
'************************************************************************************************
            Select Case THmodeUser
            Case 0 'always modify friction.... only used for paratie users I think
                ' Mode 0 changes nothing more unless the global Ka/Kp method is on. KpMETHOD 1
                ' leads to code 3, 2 to code 1, and 0, 3 or any other value to code 0.
                If Use_GlobalKaKpMethod = False Then Exit Sub
                Select Case KpMETHOD
                Case 0
                Case 1
                    TESTCODE = True
                    TH_ModifyEquationKpForEQ = True
                Case 2
                    TESTCODE = True
                    TH_ModifyEquationKpForDFR = True

                Case 3
                    TESTCODE = True
                End Select
                Dim RESIST_KP_EQUATION_DFR As Integer = 0

                ' The exclude flags are never set in this branch, so UseWallFRA and UseWallFRP are
                ' cleared on every stage in range while the code is written to all walls.
                If TH_ModifyEquationKpForDFR Then RESIST_KP_EQUATION_DFR = 1
                If TH_ModifyEquationKpForEQ Then RESIST_KP_EQUATION_DFR = 3
                For W = StartN To EndN
                    DS.Staging(0).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                    DS.Staging(0).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                    DS.Staging(0).S(W).RESIST_KP_EQUATION_DFR = RESIST_KP_EQUATION_DFR
                Next W
                If DS.GetNumberOfWalls() > 0 Then
                    For WW = 1 To DS.GetNumberOfWalls()
                        For W = StartN To EndN
                            DS.Staging(WW).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                            DS.Staging(WW).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                            DS.Staging(WW).S(W).RESIST_KP_EQUATION_DFR = RESIST_KP_EQUATION_DFR
                        Next W
                    Next WW

                End If
            ' Mode 1 clears both friction flags and the code on all walls' stages, and also clears
            ' the module-level EnableEqKpChanges and EnableSlopeAngleAdjust, which then stay off
            ' for later sections and later calls.
            Case 1 'with a constant multiplier
                DS.UseActualKpEquationsInParatie = False 'do not use er- units in paratie
                TH_ExcludeWallFrictionFromKa = False
                TH_ExcludeWallFrictionFromKp = False
                EnableEqKpChanges = False
                EnableSlopeAngleAdjust = False
                Dim RESIST_KP_EQUATION_DFR As Integer = 0
                For W = StartN To EndN
                    DS.Staging(0).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                    DS.Staging(0).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                    DS.Staging(0).S(W).RESIST_KP_EQUATION_DFR = RESIST_KP_EQUATION_DFR
                Next W
                If DS.GetNumberOfWalls() > 0 Then
                    For WW = 1 To DS.GetNumberOfWalls()
                        For W = StartN To EndN
                            DS.Staging(WW).S(W).UseWallFRA = TH_ExcludeWallFrictionFromKa
                            DS.Staging(WW).S(W).UseWallFRP = TH_ExcludeWallFrictionFromKp
                            DS.Staging(WW).S(W).RESIST_KP_EQUATION_DFR = RESIST_KP_EQUATION_DFR
                        Next W
                    Next WW
                End If
            End Select


        End If


    End Sub
    ''' <summary>
    ''' Fills ChildrenIndexTable with the indexes, in ascending order, of each design section that
    ''' has LinkToDesignSection set and whose LinkIndex equals the parent of nDES found by
    ''' GetMyDSparent. The table is erased first, so it is Nothing when no section links to that
    ''' parent, which the callers test. Example: sections 2 and 5 link to parent 0, giving {2, 5}.
    ''' </summary>
    Public Sub FindAllChildrenIndexes(ByRef ChildrenIndexTable() As Integer, ByVal nDES As Integer, ByRef P3 As Project3D_Deep)

        Erase ChildrenIndexTable
        Dim D As Integer

        Dim MD As Integer = P3.DesignSections.GetUpperBound(0)
        Dim ChildrenCount As Integer = -1
        Dim MyParent As Integer = GetMyDSparent(P3.DesignSections, nDES)
        For D = 0 To MD
            If P3.DesignSections(D).LinkToDesignSection And P3.DesignSections(D).LinkIndex = MyParent Then
                ChildrenCount += 1
                ReDim Preserve ChildrenIndexTable(ChildrenCount)
                ChildrenIndexTable(ChildrenCount) = D
            End If
        Next D 'cycle throuh every design section to seee if it is kissing cousin, i.e. if link = 1, and Link index = me
    End Sub
    ''' <summary>
    ''' Resets the calculated results of nSection, then resets each child of its parent and copies
    ''' the parent into it. The children are found in the global Project3D but looked up in DS, so
    ''' both must hold the same section list in the same order.
    ''' </summary>
    Public Sub ExamineAllLinks(ByRef nSection As Integer, ByRef DS() As DesignSection)

        'start at the parent, get all the kids, initialize the kids, instructing them to NOT initialize their kids
        Dim ParentIndex As Integer
        Dim CopyTable() As Integer
        Dim J As Integer, KID As Integer
        Dim Link As Boolean
        Call FindAllChildrenIndexes(CopyTable, nSection, Project3D)

        ParentIndex = GetMyDSparent(DS, nSection)


        ResetCalculatedDesignSection(DS(nSection), False)
        ' A section with no linked children stops here after only its own reset.
        If CopyTable Is Nothing Then Exit Sub
        For J = 0 To CopyTable.GetUpperBound(0)
            ' A failure on one child is caught so the remaining children are still reset and
            ' copied.
            Try
                KID = CopyTable(J)
                ResetCalculatedDesignSection(DS(KID), False)
                Link = True
                ' The copy receives DoNotLinkAnalysisType directly and its inverse as Link, so the
                ' two flags passed are always opposite.
                If DS(KID).DoNotLinkAnalysisType Then Link = False
                DS(ParentIndex).Copy_DesignSection(DS(KID), True, True, True, True, True, True, False, False, False, False, DS(KID).DoNotLinkAnalysisType, Link, True, Project3D)
            Catch ex As Exception

            End Try
        Next J
    End Sub
    ''' <summary>
    ''' Behaves like the overload above, but both the child lookup and the copy use the given P3
    ''' instead of the global Project3D.
    ''' </summary>
    Public Sub ExamineAllLinks(ByRef nSection As Integer, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)

        'start at the parent, get all the kids, initialize the kids, instructing them to NOT initialize their kids
        Dim ParentIndex As Integer
        Dim CopyTable() As Integer
        Dim J As Integer, KID As Integer
        Dim Link As Boolean
        Call FindAllChildrenIndexes(CopyTable, nSection, P3)

        ParentIndex = GetMyDSparent(DS, nSection)


        ResetCalculatedDesignSection(DS(nSection), False)
        If CopyTable Is Nothing Then Exit Sub
        For J = 0 To CopyTable.GetUpperBound(0)
            Try
                KID = CopyTable(J)
                ResetCalculatedDesignSection(DS(KID), False)
                Link = True
                If DS(KID).DoNotLinkAnalysisType Then Link = False
                DS(ParentIndex).Copy_DesignSection(DS(KID), True, True, True, True, True, True, False, False, False, False, DS(KID).DoNotLinkAnalysisType, Link, True, P3)
            Catch ex As Exception

            End Try
        Next J
    End Sub
    ''' <summary>
    ''' Behaves like the first overload, except that calculated results of nSection and of each
    ''' child are reset only when OptResetCalculated is True; copying happens either way.
    ''' </summary>
    Public Sub ExamineAllLinks(ByRef nSection As Integer, ByRef DS() As DesignSection, OptResetCalculated As Boolean)

        'start at the parent, get all the kids, initialize the kids, instructing them to NOT initialize their kids
        Dim ParentIndex As Integer
        Dim CopyTable() As Integer
        Dim J As Integer, KID As Integer
        Dim Link As Boolean
        Call FindAllChildrenIndexes(CopyTable, nSection, Project3D)

        ParentIndex = GetMyDSparent(DS, nSection)
        If OptResetCalculated Then
            ResetCalculatedDesignSection(DS(nSection), False)
        End If
        If CopyTable Is Nothing Then Exit Sub
        For J = 0 To CopyTable.GetUpperBound(0)
            Try
                KID = CopyTable(J)
                If OptResetCalculated Then
                    ResetCalculatedDesignSection(DS(KID), False)
                End If
                Link = True
                If DS(KID).DoNotLinkAnalysisType Then Link = False
                DS(ParentIndex).Copy_DesignSection(DS(KID), True, True, True, True, True, True, False, False, False, False, DS(KID).DoNotLinkAnalysisType, Link, True, Project3D)
            Catch ex As Exception

            End Try
        Next J
    End Sub
    ''' <summary>
    ''' Applies the single-wall overload to each wall in the array.
    ''' </summary>
    Public Sub PassMultipleDiaphragmProperties(ByRef W() As Wall)
        Dim I As Integer
        For I = 0 To W.GetUpperBound(0)
            PassMultipleDiaphragmProperties(W(I))
        Next I
    End Sub
    Public Sub PassMultipleDiaphragmProperties(ByRef W1 As Wall)
        'PASSES INFO FROM DIAPHHRAGM 0 TO OTHERS, ALL OF THE OTHERS
        'PASSES INFO TO ALL OF THE SPIRALS, PROPS MUST BE SAME, SO WE COULD USE ANY OF THEM...

        'The ONLY reason this was created is b/c it is nice to have two diaphragm instances for each wall instance so
        'two different diaphrams can be made for coment jet technique.  But the original units are wanted on instance 0, so
        'this sub passes the original properties to the others.

        If W1.Diaphragm.GetUpperBound(0) > 0 Then
            Dim iDiaphragm As Integer
            ' Entries 1 and up take entry 0's dimensions, section values, type and GFRP choice;
            ' fields not copied here, such as RebarMatIndex and ConcMatIndex, keep their own
            ' values. With only entry 0 nothing happens.
            For iDiaphragm = 1 To W1.Diaphragm.GetUpperBound(0)
                'only give the grouted blocks the spiral twin to start with...
                W1.Diaphragm(iDiaphragm).Bf = W1.Diaphragm(0).Bf
                W1.Diaphragm(iDiaphragm).H = W1.Diaphragm(0).H
                W1.Diaphragm(iDiaphragm).A = W1.Diaphragm(0).A
                W1.Diaphragm(iDiaphragm).Tw = W1.Diaphragm(0).Tw
                W1.Diaphragm(iDiaphragm).Ixx = W1.Diaphragm(0).Ixx
                W1.Diaphragm(iDiaphragm).Iyy = W1.Diaphragm(0).Iyy
                W1.Diaphragm(iDiaphragm).Type = W1.Diaphragm(0).Type
                W1.Diaphragm(iDiaphragm).TreatAsSlab = W1.Diaphragm(0).TreatAsSlab
                W1.Diaphragm(iDiaphragm).IsSpiral = W1.Diaphragm(0).IsSpiral
                W1.Diaphragm(iDiaphragm).Type = W1.Diaphragm(0).Type
                W1.Diaphragm(iDiaphragm).GFRPmatIndex = W1.Diaphragm(0).GFRPmatIndex
                W1.Diaphragm(iDiaphragm).UseGFRP = W1.Diaphragm(0).UseGFRP
            Next iDiaphragm
        End If

    End Sub
    ''' <summary>
    ''' Writes a header line holding the version and unit system, then has WallToString append the
    ''' wall record to the same string using a fresh WallInstance; WallFromDatabase reads the header
    ''' back in this order.
    ''' </summary>
    Public Function WallToDatabase(ByRef S As Wall, ByRef MyVER As Double, ByRef MyI As ProjectInformation, ByRef DIVS As String) As String
        WallToDatabase = ""
        WallToDatabase = WallToDatabase & CStr(MyVER) & DIVS & CStr(MyI.UnitSystem) & vbCrLf
        Dim TempW As New WallInstance  'pretents we are the Current wall
        WallToString(WallToDatabase, S, DIVS, MyVER, TempW, Nothing)


    End Function
    ''' <summary>
    ''' Reads the header and then the wall into S, clamps the concrete, steel and rebar material
    ''' indexes to the last entry of the project's lists, and copies the wall's concrete index to
    ''' diaphragm 0. Unit systems are 1-based, so UnitConvert is indexed with minus one; conversion
    ''' runs only when the stored system differs from the project's.
    ''' </summary>
    Public Function WallFromDatabase(ByRef e As String, ByRef S As Wall, ByRef MyI As ProjectInformation, ByRef DIVS As String, ByRef P3 As Project3D_Deep) As Boolean
10:     On Error GoTo ErrorHandler

        Dim n As Integer
        Dim tempVER As Double
        Dim tempUNIT As Integer
20:     tempVER = GetTextToCharNew(e, n, DIVS)
24:     tempUNIT = GetTextToCharNew(e, n, vbCrLf)
30:     Dim CurrentWall As New WallInstance
40:     StringToWall(e, n, S, tempVER, DIVS, 0, True, CurrentWall, Nothing, P3)
45:     S.ConcMatIndex = Math.Min(P3.Concrete.GetUpperBound(0), S.ConcMatIndex)
46:     S.SteelMatIndex = Math.Min(P3.Steel.GetUpperBound(0), S.SteelMatIndex)
48:     S.Diaphragm(0).RebarMatIndex = Math.Min(P3.RebarSteel.GetUpperBound(0), S.Diaphragm(0).RebarMatIndex)
50:     S.Diaphragm(0).ConcMatIndex = S.ConcMatIndex
60:     If tempUNIT <> MyI.UnitSystem Then
70:         Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(tempUNIT - 1), UnitConvert(MyI.UnitSystem - 1))
80:         ModifyUnits_OneWall(S, UC, True)
        End If

100:    WallFromDatabase = True
' Reached both by falling through after success and on any error; only the success path sets the
' result to True, so an error returns False with S possibly filled in part.
ErrorHandler:

    End Function

    ''' <summary>
    ''' Maps CountryCase to a units index, a code-mode index and a size standard, then applies them
    ''' to every design section of P3. Case -1 turns off units and code mode; case 0 is the only one
    ''' that selects units index 1; a case not listed keeps units 2, code mode 0 and no size change.
    ''' </summary>
    Public Sub GetFirstCountrySettings(CountryCase As Integer, ByRef OptModifyUnits As Boolean, UseNetFSrotUK As Boolean, ByRef P3 As Project3D_Deep)

        'this modifies member variables to reflect country selection

        Dim I As Integer


        Dim CountryUnitsIndex As Integer = 2
        Dim CodeModesIndex As Integer = 0
        Dim SizeIndex As Integer = -1
        Dim UseNetMethod As Boolean
        ' Starts True and no case sets it False, so every applied code mode receives True.
        Dim OptPripBoulder As Boolean = True

        Select Case CountryCase
        Case -1
            CodeModesIndex = -1
            CountryUnitsIndex = -1

        Case 0 'USA
            CountryUnitsIndex = 1
            CodeModesIndex = 10
            SizeIndex = 1

        Case 1      'uMETRIC
            CodeModesIndex = 10
            SizeIndex = 1

        Case 2       'CANADA
            CodeModesIndex = 0
            SizeIndex = 2
            OptPripBoulder = True

        Case 3      'ITALY
            CodeModesIndex = 6
            SizeIndex = 2
            OptPripBoulder = True

        Case 4      'SPAIN
            CodeModesIndex = 7
            SizeIndex = 2
            OptPripBoulder = True

        Case 5      'EGYPT
            CodeModesIndex = 3
            SizeIndex = 2
            OptPripBoulder = True

        Case 6      'VIETNAM
            CodeModesIndex = 9
            SizeIndex = 2
            OptPripBoulder = True

        Case 7      'CHINA  main frame
            CodeModesIndex = 5
            SizeIndex = 2

        Case 8      'HK, HEAVY
            CodeModesIndex = 8
            SizeIndex = 2

        Case 9       'UKCE
            CodeModesIndex = 22
            SizeIndex = 2
            UseNetMethod = UseNetFSrotUK
        Case 10      'NYC
            CodeModesIndex = 5
            SizeIndex = 4 'NYC
        Case 11      'PR LIGHT SPIRAL
            CodeModesIndex = 11
            SizeIndex = 5
        Case 12     'UKNA
            CodeModesIndex = 12
            SizeIndex = 2
            UseNetMethod = UseNetFSrotUK
        Case 13      'SPANISH SHEET PROD LIGHT
            CodeModesIndex = 13
            SizeIndex = 6
        Case 14    'hEAVY  pr spiral 
            CodeModesIndex = 14
            SizeIndex = 5
        Case 15    'MEDIUM PR SPIRAL
            CodeModesIndex = 15
            SizeIndex = 5
        End Select


        ' Units change only when asked and only when the target differs from the project's current
        ' system. Example: project in system 2 and case 0 (index 1) converts from UnitConvert
        ' entry 1 to entry 0.
        If OptModifyUnits Then
            If CountryUnitsIndex > 0 Then
                If P3.GeneralInfo.UnitSystem <> CountryUnitsIndex Then
                    ModifyUnitsNew(P3.GeneralInfo.UnitSystem - 1, CountryUnitsIndex - 1, UnitConvert, True, P3.DesignSections, False, P3)
                End If
            End If

        End If
        ' The chosen GeneralCodeModes entry pushes its settings into all sections of P3 and
        ' receives itself as the source.
        If CodeModesIndex >= 0 Then GeneralCodeModes(CodeModesIndex).PassCodeSettings(P3.DesignSections, OptPripBoulder, GeneralCodeModes(CodeModesIndex), P3)

        ' A non-negative size index is written to every section; cases that leave it at -1 keep
        ' each section's SizeStandard.
        If SizeIndex >= 0 Then
            For I = 0 To P3.DesignSections.GetUpperBound(0)
                P3.DesignSections(I).SizeStandard = SizeIndex
            Next I
        End If

        ' Every stage of every wall of every section takes UseNetFSrotUK directly, not only in the
        ' UK cases, so a False argument clears the flag everywhere; both inner loops run to their
        ' counts inclusively.
        For W As Integer = 0 To P3.DesignSections.GetUpperBound(0)
            For S As Integer = 0 To P3.DesignSections(W).GetNumberOfWalls
                For N As Integer = 0 To P3.DesignSections(W).GetNumberOfStages
                    P3.DesignSections(W).Staging(S).S(N).Use_FS_ROT_NETMETHOD = UseNetFSrotUK
                Next N
            Next S
        Next W
        ' Default rebars are rebuilt from the project's general info after any unit change above.
        SetUpAllDefaultRebars(Rebars, P3.GeneralInfo)


    End Sub
    Public Sub WallSection_AdjustPropertiesForUSmaterials(ByRef W As Wall, ByRef MSTL() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MCONC() As StructuralMaterial)


        Dim M As Integer
        Dim oldcovMAIN As Double = -1
        Dim oldcovtemp As Double = -1
        Dim oldRB As Double = -1

        If MSTL Is Nothing = False Then
            For M = 0 To MSTL.GetUpperBound(0)

            Next M
        End If


    End Sub


End Module
End Namespace
