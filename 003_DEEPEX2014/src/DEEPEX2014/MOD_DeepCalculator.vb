' Runs the structural checks of a design section after its analysis. It covers wall moment and
' shear capacities for each stage, lagging, wall elements, and then support and tunnel checks,
' writing progress to a text box and an optional ScratchWriter.
' Calculate_DesignSectionWallCapacities drives the work: it resets the wall result arrays,
' refreshes excavation indices and base-wall activity, and only then loops over the stages, so
' those steps must run in that order. For each stage a factor of safety is taken from the stage
' settings and may then be replaced by the user code that Return_TempUserCode fills in. Support
' and tunnel checks share one loop shape: for each stage they load that stage's code into a shared
' General_SoilCode and call the matching design routine.
Imports System.Windows.Forms

Imports ExtensionMethods
Imports MathNet.Numerics
Imports Microsoft.VisualBasic.CompilerServices



Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Public Sub Update_TXTbox(ByRef TXTB As TextBox, ByRef TXT As String)

        ' Callers may pass Nothing when there is no text box to update; the message is then
        ' dropped, as it is for a box that is not shown (each set lays the whole text out again).
        If TXTB Is Nothing OrElse Not TXTB.Visible Then
            Exit Sub
        End If

        ' The new message is placed before the existing text, so the latest progress line appears
        ' at the top; only the latest 500 characters are kept.
        TXTB.Text = Microsoft.VisualBasic.Left(TXT + TXTB.Text, 500)
        ' Refresh repaints the box at once, so the message shows while the calculation continues
        ' on the same thread rather than only once the message loop runs again.
        TXTB.Refresh()
    End Sub



    ''' <summary>
    ''' Works on one wall, Windex, of the design section, except that lagging is designed for every
    ''' wall and the support and tunnel checks cover the whole section. Stage-wide flags such as
    ''' UseWallFS, FS_STR_Wall, UseWallAxial and UseMultipleCodes are always read from Staging(0),
    ''' while results are read from and written to Staging(Windex).Wres. When
    ''' DoNotPerformWallDesignB is True, the whole wall, lagging and wall-element part is skipped,
    ''' but the support and tunnel checks at the end still run.
    ''' </summary>
    Public Sub Calculate_DesignSectionWallCapacities(
                                        ByRef DS As DesignSection,
                                        ByRef tempUserCode As General_SoilCode,
                                        ByRef nStages As Integer,
                                        ByVal Windex As Integer,
                                        ByRef TXT_UP As Object,
                                        ByVal DSindex As Integer,
                                        ByRef UserSoilCodeIndex1 As Integer,
                                        ByRef UseCustomLineMode As Boolean,
                                        ByRef DoNotPerformWallDesignB As Boolean,
                                        ByRef WSEC() As Wall,
                                        ByVal ResetAxialLoads As Boolean,
                                        ByRef MyScratch As ScratchWriter,
                                        ByRef P3 As Project3D_Deep)

        'this routine will update wall capacities,supports,tunnels and check lagging
        '0- the logic here assumes that the wall capacities remains consistent between stages!! this is important to remember!!
        'if lagging downdrag on wall 1 in stage 0 is tagged for multi code combination of 1.25 (factor) it means that ultimate capacity of drag is tagged with 1.25 (factor) in stage 0
        'and stays that way for rest of stages
        '1 - the wall external capacities usually falls away (lateral earth pressures), the wall internal etc (drag stays the same)
        '2 - I will therefore perform lagging design ONLY in stage 0 (I will not update lagging in every stage)
        '   the factor on external from the highest stage however will be considered and the factor cant be 1.25 for external forces + 1.25 for downdrag forces
        '3 - see updates done in WALL class,stage class,ds class etc...
        'this routine should be updated if any changes has been done to the walls!! this step is fundamental in the solution order and should not be omitted!

        Dim nw As Integer
        ' Never assigned here; it is handed by reference to the support and tunnel checks as their
        ' echo text.
        Dim tempECHO As String
        Dim index As Integer
        ' isFS and tempFS are reset at the start of each stage loop, so one stage's factor never
        ' carries into the next.
        Dim isFS As Boolean = False
        Dim tempFS As Double = 1.0
        ' A one-entry code that Return_TempUserCode overwrites with each stage's code; it starts
        ' from a Clone of SoilCodes(0).S(0).
        Dim tempCode As New General_SoilCode(0)
        Dim FS_Drive_Earth As Double = 1.0
        tempCode.S(0) = SoilCodes(0).S(0).Clone()
        Dim tempFlag As Boolean = False
        Dim MySpaceS As String = vbTab
        ' Kept apart from tempCode: it starts from the caller's tempUserCode and is used only by
        ' the support and tunnel checks at the end.
        Dim tempCode1 As New General_SoilCode(0)
        tempCode1.S(0) = tempUserCode.S(0).Clone()

        If DoNotPerformWallDesignB = False Then

            'preparing walls in design section
            Try
                ' If reading Nd throws, the exception is ignored and nw stays 0, so the result
                ' arrays below are sized for zero nodes.
                nw = DS.Staging(Windex).MyWall.Nd
                'in case of rectangle walls ,this is adjustment of arrays to current number of nodal points
            Catch ex As Exception

            End Try

            'this resets values with regard to capacities and wall reinforcement only
            DS.Staging(Windex).Wres.RedimCapacityAndStressCheckResults(nw, nStages, ResetAxialLoads)
            ' The stored results are sized with the same nw and nStages as the capacity arrays
            ' above, so both are indexed alike by node and stage.
            DS.Staging(Windex).Wres.Reset_Wall_XMLresults(nw, nStages)

            ' Slab indices are attached to the wall before any capacity is computed, so the
            ' capacity routines below see them.
            AssignSlabIndexToWall(DS.Staging(Windex), DS.GetWallSection(Windex, P3))


            'updating excavation index for multi-stage excavations
            Dim iConc As Integer = DS.ConcCodeIndex 'assigning defult concrete code 
            ' Only for finite element sections is each wall's excavation index per stage
            ' recomputed by Find_iExc. Both loops include their upper bound, so the counts act as
            ' last indices, and a failure for one wall and stage leaves that entry unchanged.
            If DS.UseFE Then

                'updating excavation index for each stage
                Dim NumberOfWalls As Integer = DS.GetNumberOfWalls()

                For index1 = 0 To NumberOfWalls
                    Dim NumberOfStages As Integer = DS.GetNumberOfStages()

                    For index2 = 0 To NumberOfStages

                        Try
                            DS.Staging(index1).Wres.RES.iExc(index2) = Find_iExc(DS.Staging(index1).Wres, DS.Staging(index1).S(index2))
                        Catch

                        End Try

                    Next
                Next
            End If
            'this code will deactivate a base wall design once its top is decided
            If DS.WallElements.Count <> 0 Then
                ' Called through element 0 but given the whole WallElements list and this wall's
                ' results, once per stage. Exceptions are swallowed, so a failing stage leaves
                ' base-wall activity as it was. This must run before the stage loop below, which
                ' tests BaseWallIsActive.
                For index = 0 To DS.GetNumberOfStages()
                    Try
                        DS.WallElements(0).DeactivateBaseWallSTRaboveCurrentWallTop(index, DS.Staging(Windex).Wres, DS.WallElements, Windex)
                    Catch ex As Exception
                        'pass
                    End Try
                Next
            End If

            ' Holds the axial load at nodes 0 to Nd. It is filled for each stage from RES.P before
            ' the capacity calls.
            Dim tempAxial(DS.Staging(Windex).MyWall.Nd) As Double

            ' Only when ResetAxialLoads is set are wall axial loads recomputed for every stage.
            ' When it is not set, the P values already stored in RES are used.
            If ResetAxialLoads = True Then
                For index = 0 To DS.GetNumberOfStages()
                    Calc_AxialWallLoad(index, DS, Windex, tempAxial, DS.Staging(0).S(index).UseWallAxial, WSEC, P3.Steel, P3.Concrete, P3.RebarSteel, P3)
                Next
            End If

            ' The main stage loop. Stages where the base wall has been replaced, as decided by the
            ' deactivation step above, get no moment or shear capacity.
            For index = 0 To DS.GetNumberOfStages()

                'this will skip wall design for this stage if base wall has been replaced
                If DS.BaseWallIsActive(Windex, index) = False Then Continue For

                Calc_Message = ("Calculating  structural capacity Wall: " & Windex & ": " & DS.Staging(Windex).MyWall.Name & vbNewLine)
                Update_TXTbox(TXT_UP, Calc_Message)
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                tempFS = 1.0
                isFS = False

                ' Precedence of the factor: it starts at 1.0 with no factor, the stage setting
                ' FS_STR_Wall applies next, and then the stage's user code overrides both.
                ' Example: a stage FS of 1.5 with a code F_Wall of 1.25 gives tempFS = 1.25, and
                ' the override is logged.
                If DS.Staging(0).S(index).UseWallFS = True Then
                    isFS = True
                    tempFS = DS.Staging(0).S(index).FS_STR_Wall
                End If

                ' Return_TempUserCode fills tempCode with the code that applies to this stage and
                ' to UserSoilCodeIndex1; only S(0) is read afterwards.
                DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode)
                If tempCode.S(0).UseWallFS = True Then
                    isFS = True
                    tempFS = tempCode.S(0).F_Wall
                    Calc_Message = ("Stage: " & index & " Design approach setting takes precedent: Ultimate Wall Cap divided by FS = " & tempFS & "(if applicable)" & vbNewLine)
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                End If


                'updating internal forces etc when resetting supports! when states has changed!
                'redimming arrays for this stage/excavation 

                For i = 0 To DS.Staging(Windex).Wres.Nd
                    ' Copies this stage's column of the stored axial loads, so moment and shear
                    ' capacity use the same axial values for this stage.
                    tempAxial(i) = DS.Staging(Windex).Wres.RES.P(i, index)
                Next

                ' Unbraced lengths are rebuilt for each stage from the supports and stage data,
                ' because support positions differ between stages; they feed only the moment
                ' capacity.
                Dim Wunbraced As New WallUnbracedLengthTemporary
                Wunbraced.SetFromWallType(DS.Staging(Windex).Wres.RES, DS.Supports, Windex, index, DS.Staging(Windex).S(index), DS.GetWallSection(Windex, P3))

                ' Moment capacity is computed first and shear capacity next. Both get the same
                ' tempAxial, isFS and tempFS, and both write into the wall's RES.
                Update_WallCapacity_M(
                    DS.Staging(Windex).Wres.RES,
                    tempAxial,
                    index,
                    DS.ProjectInfo,
                    DS.Staging(Windex).MyWall,
                    DS.Staging(Windex).S(index),
                    DS,
                    P3.Concrete,
                    P3.RebarSteel, isFS, tempFS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), P3, Wunbraced, Windex)


                Update_WallCapacity_V(
                    DS.GetWallSection(Windex, P3),
                    tempAxial,
                    index,
                    DS:=DS,
                    Windex:=Windex,
                    isFS,
                    tempFS,
                    DS.ConcCodeIndex,
                    DS.Staging(Windex).Wres.RES,
                    UseRT_Wall:=DS.UseRT_Wall(Windex),
                    P3:=P3,
                    walLRes:=DS.Staging(Windex).Wres)

            Next

            'this function will update lagging etc!
            Dim bSkipLagging As Boolean = False
            ' "WallType = 0 = False" parses as (WallType = 0) = False, so it is true when the wall
            ' is not of type 0. With a right wall, lagging is skipped only when neither wall 0 nor
            ' wall 1 is type 0; for example, types 1 and 0 still run it. Without a right wall,
            ' only wall 0 decides.
            If DS.UseRightWall = True Then
                If DS.Staging(0).MyWall.WallType = 0 = False And DS.Staging(1).MyWall.WallType = 0 = False Then bSkipLagging = True
            Else
                If DS.Staging(0).MyWall.WallType = 0 = False Then bSkipLagging = True
            End If

            If bSkipLagging = False Then

                Calc_Message = ("Walls have lagging - examine loads and capacity" & vbNewLine)
                Update_TXTbox(TXT_UP, Calc_Message)
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                ' The lagging loop covers every stage and, inside it, every wall of the section,
                ' whatever Windex is. Each call for any wall therefore redoes the lagging of all
                ' walls.
                For index = 0 To DS.GetNumberOfStages()

                    tempFS = 1.0

                    isFS = False

                    If DS.Staging(0).S(index).UseWallFS = True Then
                        isFS = True
                        tempFS = DS.Staging(0).S(index).FS_STR_Wall
                    End If

                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode)
                    If tempCode.S(0).UseWallFS = True Then
                        isFS = True
                        tempFS = tempCode.S(0).F_Wall
                        Calc_Message = ("Stage: " & index & " Design approach setting takes precedent: Ultimate Wall Cap divided by FS = " & tempFS & "(if applicable)" & vbNewLine)
                        Update_TXTbox(TXT_UP, Calc_Message)
                        If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                    End If

                    ' The driving-earth factor is the larger of the wall factor and the code's
                    ' F_DriveEarth, and only when F_DriveEarth exceeds 1.0. Example: tempFS 1.0
                    ' and F_DriveEarth 1.35 give 1.35; tempFS 1.5 and 1.35 give 1.5; F_DriveEarth
                    ' 1.0 leaves tempFS.
                    FS_Drive_Earth = tempFS

                    If tempCode.S(0).F_DriveEarth > 1.0 Then
                        FS_Drive_Earth = Math.Max(FS_Drive_Earth, tempCode.S(0).F_DriveEarth)
                    End If

                    For i = 0 To DS.GetNumberOfWalls()

                        ' The concrete lagging min/max checks are reset for every wall in every
                        ' stage before design. Walls that are not type 0 are reset but never
                        ' designed.
                        ResetConcLaggingMinMaxRchecks(DS.Staging(i).Wres.ConcreteLaggingMinMaxR)

                        If DS.Staging(i).MyWall.WallType = 0 Then
                            Lagging_Design(DS.Staging(i).Wres, index, DS.Staging(i).S(index), P3.TimberLaggingSections, P3.ConcreteLaggingSections, DS.ProjectInfo, isFS, FS_Drive_Earth, DS.GetWallSection(i, P3), P3)
                        End If
                    Next
                Next
            End If

            '--end of performing lagging design
            If DS.Staging(Windex).MyWall.WallType = 2 = True And tempFlag = True Then 'performing Piling shear design! if stage has been updated
                For index = 0 To DS.GetNumberOfStages()


                    tempFS = 1.0

                    isFS = False

                    If DS.Staging(0).S(index).UseWallFS = True Then
                        isFS = True
                        tempFS = DS.Staging(0).S(index).FS_STR_Wall
                    End If

                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode)
                    If tempCode.S(0).UseWallFS = True Then
                        isFS = True
                        tempFS = tempCode.S(0).F_Wall
                        Calc_Message = ("Stage: " & index & " Design approach setting takes precedent: Ultimate Wall Cap divided by FS = " & tempFS & "(if applicable)" & vbNewLine)
                        Update_TXTbox(TXT_UP, Calc_Message)
                        If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)
                    End If

                    FS_Drive_Earth = tempFS

                    If tempCode.S(0).F_DriveEarth > 1.0 Then
                        FS_Drive_Earth = Math.Max(FS_Drive_Earth, tempCode.S(0).F_DriveEarth)
                    End If

                    Vcapacity_PlainPileWall(index, DS.GetWallSection(Windex, P3), DS.ProjectInfo.UnitSystem, DS.ProjectInfo, True, tempFS, DS.Staging(Windex).Wres.RES, False)
                Next
            End If

            'updating cut-off wall elements here!
            Try
                ' The concrete code defaults to the section's code and is swapped for a service
                ' code when ExamineIfServiceConcreteCodeCanBeApplied allows it. If that call
                ' throws, the outer Catch skips every wall element.
                iConc = DS.ConcCodeIndex
                If DS.UseServiceConcreteCodeIfApplicable = True Then
                    iConc = DS.ExamineIfServiceConcreteCodeCanBeApplied(iConc, UserSoilCodeIndex1)
                End If

                If DS.WallElements Is Nothing = False Then
                    ' Only elements whose WallIndex matches this wall are computed. The inner Try
                    ' lets the remaining elements go on when one of them throws.
                    For option1 = 0 To DS.WallElements.Count - 1
                        Try
                            If DS.WallElements(option1).WallIndex = Windex Then
                                DS.WallElements(option1).CalculateCapacity(option1, UserSoilCodeIndex1, DS, DSindex, ConcreteCodes(iConc), P3.WallSections, P3)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If

            Catch ex As Exception
            End Try

        End If

        'now for spring supports ,if any are present
        If (DS.UseSprings = True Or DS.UseFE = True) Then
            ' Runs after the wall steps, and also when wall design was skipped, for spring and
            ' finite element sections. It uses tempCode1 rather than tempCode.
            UpdateSupportChecks(DS, TXT_UP, Windex, UserSoilCodeIndex1, tempCode1, DSindex, UseCustomLineMode, tempECHO, MySpaceS, MyScratch, P3)
        End If

        If Enable_FEM Then
            ' Tunnel checks depend only on the module-level Enable_FEM flag, not on the section's
            ' analysis type.
            UpdatetunnelChecks(DS, TXT_UP, Windex, UserSoilCodeIndex1, tempCode1, DSindex, UseCustomLineMode, tempECHO, MySpaceS, MyScratch, P3)
        End If

    End Sub

    ''' <summary>
    ''' For each stage, including the last index, loads that stage's code into tempCode1 and runs
    ''' Update_TunnelDesign for the section's tunnels, using this wall and the section's boring.
    ''' Both UseMultipleCodes branches make the same call. Any exception in a stage is swallowed and
    ''' the loop moves on to the next stage, so a failure shows only as missing results.
    ''' </summary>
    Public Sub UpdatetunnelChecks(ByRef DS As DesignSection, ByRef TXT_UP As TextBox, ByRef Windex As Integer, ByRef UserSoilCodeIndex1 As Integer, ByRef tempCode1 As General_SoilCode, ByRef DSindex As Integer, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        For index = 0 To DS.GetNumberOfStages()

            If DS.Staging(0).S(index).UseMultipleCodes = False Then

                Try
                    Calc_Message = "Update tunnel capacity checks,stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                    ' Must come before Update_TunnelDesign: tempCode1 is shared across stages and
                    ' holds the previous stage's code until this call replaces it.
                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    Update_TunnelDesign(index, DS.TunnelInstances, DS.Staging(Windex).MyWall, P3.Borings(DS.BoringIndex), P3.GeneralInfo.UnitSystem, P3.Soils, tempCode1, DS, DSindex, UseCustomLineMode, False, tempECHO, MySpaceS, P3)
                Catch ex As Exception
                End Try
            ElseIf DS.Staging(0).S(index).UseMultipleCodes = True Then
                Try
                    Calc_Message = "Update tunnel capacity checks ,stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    Update_TunnelDesign(index, DS.TunnelInstances, DS.Staging(Windex).MyWall, P3.Borings(DS.BoringIndex), P3.GeneralInfo.UnitSystem, P3.Soils, tempCode1, DS, DSindex, UseCustomLineMode, False, tempECHO, MySpaceS, P3)

                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each stage, loads that stage's code into tempCode1 and runs Update_SupportDesign over
    ''' all the section's supports, using this wall, the section's boring and the project soils.
    ''' Both UseMultipleCodes branches pass the same values; one names tempEcho and MySpaceS and the
    ''' other passes them by position. A stage whose check throws is skipped without any message.
    ''' </summary>
    Public Sub UpdateSupportChecks(ByRef DS As DesignSection, ByRef TXT_UP As TextBox, ByRef Windex As Integer, ByRef UserSoilCodeIndex1 As Integer, ByRef tempCode1 As General_SoilCode, ByRef DSindex As Integer, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        For index = 0 To DS.GetNumberOfStages()

            If DS.Staging(0).S(index).UseMultipleCodes = False Then

                Try
                    Calc_Message = "Update support capacity checks for soil spring solution for wall & " & Windex & ",stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)


                    ' tempCode1 is reused from stage to stage, so it is refilled here before each
                    ' design call.
                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    Update_SupportDesign(
                        index,
                        DS.Supports,
                        DS.Staging(Windex).MyWall,
                        P3.Borings(DS.BoringIndex),
                        P3.GeneralInfo.UnitSystem,
                        P3.Soils,
                        tempCode1,
                        DS:=DS,
                        DSindex,
                        UseCustomLineMode,
                        False,
                        tempEcho:=tempECHO,
                        MySpaceS:=MySpaceS,
                        P3)

                Catch ex As Exception

                End Try
                'single support design versus spring solution!
            ElseIf DS.Staging(0).S(index).UseMultipleCodes = True Then
                Try
                    Calc_Message = "Update support capacity checks for soil spring solution for wall & " & Windex & ",stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)

                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    Update_SupportDesign(
                        index,
                        DS.Supports,
                        DS.Staging(Windex).MyWall,
                        P3.Borings(DS.BoringIndex),
                        P3.GeneralInfo.UnitSystem,
                        P3.Soils,
                        tempCode1,
                        DS:=DS,
                        DSindex,
                        UseCustomLineMode,
                        False, tempECHO, MySpaceS, P3)
                Catch ex As Exception

                End Try
            End If


            'End of -FEM MODULE SUPPORT ROUTINE HANDLING
        Next

    End Sub

    'SINGLE SPRING SUPPORT ROUTINE USED FOR BACK-CALCULATION ROUTINES
    Public Sub UpdateSingleSupportChecks(ByRef DS As DesignSection, ByRef TXT_UP As TextBox, ByRef Windex As Integer, ByRef UserSoilCodeIndex1 As Integer, ByRef tempCode1 As General_SoilCode, ByRef DSindex As Integer, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef SP As Support)

        ' The same stage loop as UpdateSupportChecks, but UpdateSingleSupportDesign checks only
        ' the support SP rather than the section's whole list. As there, both UseMultipleCodes
        ' branches make the same call, and a failing stage is silently skipped.
        For index = 0 To DS.GetNumberOfStages()

            If DS.Staging(0).S(index).UseMultipleCodes = False Then

                Try
                    Calc_Message = "Update support capacity checks for soil spring solution for wall & " & Windex & ",stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)


                    ' Loads this stage's code into the shared tempCode1 before the single support
                    ' is checked against it.
                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    UpdateSingleSupportDesign(
                        SP,
                        index,
                        DS.Staging(Windex).MyWall,
                        P3.Borings(DS.BoringIndex),
                        P3.GeneralInfo.UnitSystem,
                        P3.Soils,
                        tempCode1,
                        DS:=DS,
                        DSindex,
                        UseCustomLineMode,
                        False,
                        tempEcho:=tempECHO, MySpaceS:=MySpaceS, P3)

                Catch ex As Exception

                End Try
                'single support design versus spring solution!
            ElseIf DS.Staging(0).S(index).UseMultipleCodes = True Then
                Try
                    Calc_Message = "Update support capacity checks for soil spring solution for wall & " & Windex & ",stage: " & index & vbNewLine
                    Update_TXTbox(TXT_UP, Calc_Message)
                    If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("        " & Calc_Message)


                    DS.Return_TempUserCode(index, UserSoilCodeIndex1, tempCode1)

                    UpdateSingleSupportDesign(
                        SP,
                        index,
                        DS.Staging(Windex).MyWall,
                        P3.Borings(DS.BoringIndex),
                        P3.GeneralInfo.UnitSystem,
                        P3.Soils,
                        tempCode1,
                        DS:=DS,
                        DSindex,
                        UseCustomLineMode,
                        False, tempECHO, MySpaceS, P3)
                Catch ex As Exception

                End Try
            End If


            'End of -FEM MODULE SUPPORT ROUTINE HANDLING
        Next

    End Sub


    ''' <summary>
    ''' Gives every wall and stage, upper bounds included, a fresh MyXML_Result, dropping any
    ''' earlier per-stage XML output before a new calculation fills it again.
    ''' </summary>
    Public Sub ResetXMLcalcsForDS(ByRef DS As DesignSection)
        For index1 = 0 To DS.GetNumberOfWalls()
            For index2 = 0 To DS.GetNumberOfStages()
                ' A new object is assigned rather than the old one being cleared, so anything
                ' still holding the previous result keeps its contents.
                DS.Staging(index1).S(index2).MyXML = New MyXML_Result
            Next
        Next
    End Sub

End Module
End Namespace
