' Applies parsed voice commands to a 3D deep-excavation project by editing its design sections,
' wall sections and supports in place. Each handler reads intent codes (MyIntends or
' MyReasonActs), words (MyDescribe) and numbers (MyNumber) from the command result. Most handlers
' first resolve the parent design section with GetMyDSparent, so edits land on the main section. A
' wall index of -1 selects all walls, and GetNumberOfWalls is used as the last wall index, so 0
' means a single wall. Setting the no-wall flag rebuilds stages and loads for every linked
' section.
Imports System.Runtime.CompilerServices
Imports DeepEx
Imports DEEPEX2014.MOD_DesignSectionClass.DesignSection
Imports DEEPEX2014.MOD_SupportsEnums


Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Public Class DeepCommandCenters

        ''' <summary>
        ''' Changes bar size or bar count on the wall sections reached through the given design
        ''' section's staging entries. A negative Windex covers walls 0 through nWalls inclusive;
        ''' otherwise only that wall is changed.
        ''' </summary>
        Public Sub ChangeWallReinforcement(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult)
            '########################################################################################################################
            'CHANGES WALL REINFORCEMENT
            Dim iW_start As Integer
            Dim iW_stop As Integer

            Dim nWalls As Integer = P3.DesignSections(DSindex).GetNumberOfWalls()
            If Windex < 0 Then
                iW_start = 0
                iW_stop = nWalls
            Else
                iW_start = Windex
                iW_stop = Windex
                ' A wall index beyond the last wall index leaves the project unchanged.
                If Not Windex <= nWalls Then Exit Sub
            End If

            Dim iW As Integer
            Dim [iS] As Integer
            Dim myWT As MOD_WallTypeClass.WallTypeClass
            For iW = iW_start To iW_stop
                ' The staging entry maps the wall position to an index into P3.WallSections, and
                ' that wall's WallTypeClassIndex selects its type class.
                [iS] = P3.DesignSections(DSindex).Staging(Math.Max(iW, 0)).MyWall.MyWallIndex
                myWT = MOD_WallTypeClass.WallTypeClasses(P3.WallSections([iS]).WallTypeClassIndex)
                ' A wall without a rebar mat is skipped, and the loop goes on to the next wall.
                If Not myWT.UsesRebarMAT Then Continue For
                Dim tmpWall As MOD_Walls.Wall = P3.WallSections([iS])
                ' Picks which bar layers to edit: CMPRSS means the RStop layers and TNSN means the
                ' RSbot layers. Secant and tangent RC walls edit only RStop. Other types default
                ' to RSbot, and a left-side intent switches them to RStop. If both side intents
                ' are present, left wins because it is checked last.
                Dim CMPRSS As Boolean = True
                Dim TNSN As Boolean
                Select Case tmpWall.Diaphragm(0).Type
                    Case WallTypeEnum.Secant_RC, WallTypeEnum.Tangent_RC
                        TNSN = False
                    Case Else
                        'diaphragm walls
                        CMPRSS = False
                        TNSN = True
                        If MyVC.MyIntends.Contains(Reasons.Item_WallReinforcementRightSide) Then CMPRSS = False : TNSN = True
                        If MyVC.MyIntends.Contains(Reasons.Item_WallReinforcementLeftSide) Then CMPRSS = True : TNSN = False
                End Select
                ' Each size or count intent advances iDescr by one, so the first size intent reads
                ' the entry just after the last "reinforcement to" marker. With no marker,
                ' LastIndexOf gives -1 and the first read is at 0.
                Dim iDescr As Integer = MyVC.MyDescribe.LastIndexOf("reinforcement to")
                For Each V In MyVC.MyIntends
                    ' A failure while handling one intent, such as an index past the end of
                    ' MyDescribe or MyNumber, abandons only that intent; the other intents and
                    ' walls are still processed.
                    Try
                        Select Case V
                            Case Reasons.Item_WallRebarSize
                                iDescr += 1
                                ' The described size is looked up in the Rebars table; a result
                                ' with D of 0 or less leaves the bars untouched.
                                Dim RR As MOD_Concrete.Rebar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, MyVC.MyDescribe(iDescr))
                                If RR.D > 0 Then
                                    If CMPRSS Then
                                        For Each DS As MOD_ConcreteSections.ConcreteSection In tmpWall.Diaphragm
                                            For ii = 0 To DS.RStop.GetUpperBound(0)
                                                ' The same rebar goes to every RStop entry of every
                                                ' diaphragm concrete section of the wall, so all
                                                ' segments along the wall stay consistent.
                                                DS.RStop(ii).R = RR
                                            Next
                                        Next
                                    End If
                                    If TNSN Then
                                        For Each DS As MOD_ConcreteSections.ConcreteSection In tmpWall.Diaphragm
                                            For ii = 0 To DS.RSbot.GetUpperBound(0)
                                                DS.RSbot(ii).R = RR
                                            Next
                                        Next
                                    End If
                                End If
                            Case Reasons.Item_WallRebarNumbers
                                iDescr += 1
                                ' The count always comes from the first spoken number, not from
                                ' iDescr. iDescr is still advanced so that a later size intent
                                ' reads the next word. Example: numbers [6] give 6 bars in every
                                ' selected layer.
                                Dim Rnumb As Integer = CInt(MyVC.MyNumber(0))
                                ' A count of zero or less is ignored.
                                If Rnumb > 0 Then
                                    If CMPRSS Then
                                        For Each DS As MOD_ConcreteSections.ConcreteSection In tmpWall.Diaphragm
                                            For ii = 0 To DS.RStop.GetUpperBound(0)
                                                DS.RStop(ii).N = Rnumb
                                            Next
                                        Next
                                    End If
                                    If TNSN Then
                                        For Each DS As MOD_ConcreteSections.ConcreteSection In tmpWall.Diaphragm
                                            For ii = 0 To DS.RSbot.GetUpperBound(0)
                                                DS.RSbot(ii).N = Rnumb
                                            Next
                                        Next
                                    End If
                                End If
                        End Select
                    Catch ex As Exception

                    End Try
                Next V
            Next iW

        End Sub

        '############################################################################################################
        'section initial model elevation
        Public Sub ChangeInitialModelElevation(ByRef DSindex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult)
            '#########################################################################
            ' CHANGE INITIAL EL
            Dim DSparentIndex As Integer = GetMyDSparent(P3.DesignSections, DSindex)
            ' Elevation moves act on the parent section, so a linked child section's index still
            ' shifts the whole model.
            Dim mainDS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(DSparentIndex)
            ' The first spoken number is the requested absolute elevation of the wall top.
            Dim El As Double = MyVC.MyNumber(0)

            ' get CURRENT WALL TOP in main design section at stage 0:
            Dim cuT As Double = mainDS.Staging(0).MyWall.Top

            ' Example: a current top of 100 and a requested 95 give d_El = -5, which Move_All
            ' applies to the main section with the listed flags.
            Dim d_El As Double = El - cuT

            Call Move_All(0.0#, d_El, mainDS, True, True, False, True, True, True, True, False, P3)

        End Sub


        ''' <summary>
        ''' Sets horizontal spacing S on supports. MyOverrideSupType defaults to -2, meaning no
        ''' override; a caller can pass -1 to match every type.
        ''' </summary>
        Public Sub ChangeSupportSpacingHorizontal(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, Optional MyOverrideSupType As Integer = -2)
            '########################################################################################################################

            If MyVC.MyNumber Is Nothing Then Exit Sub
            If MyVC.MyNumber.Count = 0 Then Exit Sub

            'get what support type is asked to change
            Dim SupT As Integer = -1
            ' Later checks replace earlier ones, so if both a tieback and a raker are named, raker
            ' wins; an override replaces all of them.
            If MyVC.MyReasonActs.Contains(DeepEx2014.DeepCommandCenters.Reasons.Item_Tieback) Then SupT = SupportType.Tiebacks_Grout_Body_MultipleDrilledHoles
            If MyVC.MyReasonActs.Contains(DeepEx2014.DeepCommandCenters.Reasons.Item_Strut) Then SupT = SupportType.Strut_2D_Simple
            If MyVC.MyReasonActs.Contains(DeepEx2014.DeepCommandCenters.Reasons.Item_Raker) Then SupT = SupportType.Raker_Typical
            If MyOverrideSupType > -2 Then SupT = MyOverrideSupType  'in case the function is called from ChangeSupportSpacing

            ' The last number is the spacing and is made positive. With two or more numbers, the
            ' first is a 1-based support number. Example: [2, 8] gives iSP = 1 and spacing 8,
            ' while [8] alone gives iSP = -1 (all supports).
            Dim iNumberIndex As Integer = MyVC.MyNumber.Count - 1
            Dim MyS As Double = Math.Abs(MyVC.MyNumber(iNumberIndex))

            Dim iSP As Integer = -1
            If iNumberIndex > 0 Then iSP = CInt(MyVC.MyNumber(0) - 1)

            ' A select-all intent discards any support number.
            If MyVC.MyReasonActs.Contains(Reasons.Item_SelectAllItems) = True Then iSP = -1


            ' Zero spacing is rejected.
            If MyS <= 0 Then Exit Sub


            Dim DSparentIndex As Integer = GetMyDSparent(P3.DesignSections, DSindex)
            Dim MainDS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(DSparentIndex)
            Dim nWalls As Integer = MainDS.GetNumberOfWalls()

            ' A wall index past the last wall leaves everything unchanged.
            If Windex > nWalls Then Exit Sub

            Dim nStages As Integer = MainDS.GetNumberOfStages()


            ' This bound uses the total support count, but iSP is later used as a position within
            ' one wall's support list.
            If iSP > MainDS.Supports.Count - 1 Then Exit Sub

            'all supports
            If iSP < 0 Then

                ' With one wall, a support attached to wall 0 at either end is changed.
                If nWalls = 0 Then  'only one wall

                    For Each SP In MainDS.Supports
                        If SP.WallIndex = 0 Or SP.WallIndexEnd = 0 Then
                            ' A negative SupT matches every support type.
                            If SupT < 0 Then
                                SP.S = MyS
                            Else
                                If SP.Type = SupT Then SP.S = MyS
                            End If

                        End If
                    Next

                Else

                    ' With several walls and no wall given, every support matching the type gets
                    ' the spacing.
                    If Windex < 0 Then

                        For Each SP In MainDS.Supports
                            If SupT < 0 Then
                                SP.S = MyS
                            Else
                                If SP.Type = SupT Then SP.S = MyS
                            End If
                        Next

                    Else

                        For Each SP In MainDS.Supports
                            ' A support is matched when either its start or its end wall is
                            ' Windex.
                            If SP.WallIndex = Windex Or SP.WallIndexEnd = Windex Then
                                If SupT < 0 Then
                                    SP.S = MyS
                                Else
                                    If SP.Type = SupT Then SP.S = MyS
                                End If

                            End If
                        Next

                    End If

                End If

            Else    ' specific support is given

                If nWalls = 0 Then  'only one wall

                    Dim TmpIndexSP As New List(Of Integer)
                    ' The list holds main-section support indices for the wall, and iSP counts
                    ' within it. Example: list [3, 7, 9] with iSP = 1 edits Supports(7).
                    TmpIndexSP = MainDS.ListOfSupportsAtWallDoNotCheckActive(0, True, False)
                    If TmpIndexSP.Count > 0 And iSP <= TmpIndexSP.Count - 1 Then
                        MainDS.Supports(TmpIndexSP(iSP)).S = MyS
                    End If

                Else

                    If Windex < 0 Then
                        ' The iSP-th support of each wall is changed; walls with fewer supports
                        ' are skipped.
                        For iiw = 0 To MainDS.GetNumberOfWalls
                            Dim TmpIndexSP As New List(Of Integer)
                            TmpIndexSP = MainDS.ListOfSupportsAtWallDoNotCheckActive(iiw, True, False)
                            If TmpIndexSP.Count > 0 And iSP <= TmpIndexSP.Count - 1 Then
                                MainDS.Supports(TmpIndexSP(iSP)).S = MyS
                            End If

                        Next
                    Else

                        Dim TmpIndexSP As New List(Of Integer)
                        TmpIndexSP = MainDS.ListOfSupportsAtWallDoNotCheckActive(Windex, True, False)
                        If TmpIndexSP.Count > 0 And iSP <= TmpIndexSP.Count - 1 Then
                            MainDS.Supports(TmpIndexSP(iSP)).S = MyS
                        End If

                    End If


                End If

            End If

        End Sub

        Public Sub ChangeWaterDensityAllDS(ByRef TYP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' WaterSetDensity returns the density for the chosen water type; a value of zero or
            ' less changes nothing.
            Dim s As Double = MODwater.WaterSetDensity(TYP, P3.GeneralInfo)
            If s <= 0 Then Exit Sub
            For Each DS As DesignSection In P3.DesignSections
                Dim nW As Integer = DS.GetNumberOfWalls()
                ' Writes the unit weight g into staging entries 0 through the wall count of every
                ' design section.
                For iw = 0 To nW
                    DS.Staging(iw).Water.g = s
                Next
            Next
        End Sub

        ''' <summary>
        ''' Applies the flag to the parent section and every section linked to it, and marks each
        ''' one as not calculated so its results are recomputed.
        ''' </summary>
        Public Shared Sub SetNoWallToDesignSection(ByRef dsIndex As Integer, ByRef val As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim i As Integer = GetMyDSparent(P3.DesignSections, dsIndex)
            Dim list_LinkedDS As List(Of Integer) = MOD_DesignSectionClass.DesignSection.ListOfLinkedDS(P3.DesignSections, i)

            For Each iDS As Integer In list_LinkedDS
                P3.DesignSections(iDS).IsCalculated = False
                SetNoWallModel(P3.DesignSections(iDS), val, P3)
            Next
        End Sub

        ''' <summary>
        ''' Enabling the flag rebuilds stages and loads, including water, for the section; disabling
        ''' it only clears the flag.
        ''' </summary>
        Public Shared Sub SetNoWallModel(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef val As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            DS.DontUseWalls = val
            If val Then
                Recheck_Stages(DS.ProjectInfo, DS, P3)
                Recheck_LoadsWaterAndOthers(DS, 0, P3)
            End If
        End Sub


        ''' <summary>
        ''' Pairs a support elevation with that support's index in the main design section's
        ''' Supports list.
        ''' </summary>
        Structure Support_EL_Index

            ''' <summary>
            ''' Elevation of the supports
            ''' </summary>
            ''' <remarks></remarks>
            Dim EL As Double

            ''' <summary>
            ''' iS is index of supports in mainDS 
            ''' </summary>
            ''' <remarks></remarks>
            Dim iSP As Integer

        End Structure

    End Class


End Module
End Namespace
