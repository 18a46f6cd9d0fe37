' Writes one stage-level setting, such as MSE_Bearing_METHOD, FS_PILE_SHAFT, UseCustomFSpiles or
' PileSTRcode, across a range of stages and walls of a design section, then carries the same value
' to other sections linked to it. Most settings come as a pair of overloads. The array overload
' resolves the parent section, lets AskApplyToAllStages adjust the stage range, writes to the
' parent, resets it, and then repeats for each linked section. The single-section overload does
' the actual writes into Staging(wall).S(stage). Apply_WallAnalysisLEMmethod instead chooses walls
' by a wall index and turns numeric codes into WallBeamTypes values.
Namespace DEEPEX2014

Partial Module MOD_DeepCommandCenter

    Partial Public Class DeepCommandCenters

        ''' <summary>
        ''' Array entry point. DSindex selects the section the user is on, MyVAL is the value to
        ''' store and iST is the current stage. The DS array is passed ByRef so that every write
        ''' made through DS(i) lands in the caller's array elements.
        ''' </summary>
        Public Sub ApplyMSEFSbearingMethod(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Integer, ByRef iST As Integer,
           OptAskApplyToAllStages As Boolean)

            ' STOrig and StLocal both start at iST, so the range is the single current stage
            ' unless AskApplyToAllStages changes them (for example, iST = 3 gives 3 To 3).
            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            ' All writes go to the section GetMyDSparent returns for DSindex, and its stage count
            ' decides whether the prompt is shown.
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)
            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            ' The prompt is skipped when the option is off or the parent reports zero stages. In
            ' that case the range stays at iST.
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ' The parent is written first over the inclusive range STOrig To StLocal. If STOrig is
            ' greater than StLocal, nothing is written.
            ApplyMSEbearingMethod(DS(MyDSparent), MyVAL, STOrig, StLocal)
            ' The parent is reset right after its stages are changed, before any linked section is
            ' touched.
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            ' Scans every section except the parent. A section qualifies only when
            ' LinkToDesignSection is set and its LinkIndex equals the DSindex passed in, not the
            ' resolved MyDSparent.
            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            For ii As Integer = STOrig To StLocal
                                ApplyMSEbearingMethod(DS(i), MyVAL, STOrig, StLocal)
                            Next
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub


        ''' <summary>
        ''' Writes MyChoice into MSE_Bearing_METHOD for every stage from MyN1 to MyN2, both ends
        ''' included, on every wall.
        ''' </summary>
        Public Sub ApplyMSEbearingMethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            ' MyN1 and MyN2 must be valid indices into each wall's S array, because no bounds
            ' check is made here.
            For iSt As Integer = MyN1 To MyN2
                ' GetNumberOfWalls is used as an inclusive upper index. A return of 1 writes
                ' Staging(0) and Staging(1), so Staging must have at least that many plus one
                ' entries.
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).MSE_Bearing_METHOD = MyChoice
                Next
            Next


        End Sub

        ''' <summary>
        ''' Same flow as ApplyMSEFSbearingMethod, but the stored value is a Boolean for
        ''' GRAV_BEARING_AVERAGE_MULT_SUPPORTS. Overload resolution picks the single-section version
        ''' because DS(MyDSparent) is one DesignSection.
        ''' </summary>
        Public Sub ApplyGravityBearingStressMethodMultSupports(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Boolean, ByRef iST As Integer,
           OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)
            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ApplyGravityBearingStressMethodMultSupports(DS(MyDSparent), MyVAL, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            For ii As Integer = STOrig To StLocal
                                ApplyGravityBearingStressMethodMultSupports(DS(i), MyVAL, STOrig, StLocal)
                            Next
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets GRAV_BEARING_AVERAGE_MULT_SUPPORTS on all walls, from 0 to GetNumberOfWalls, for
        ''' stages MyN1 to MyN2 inclusive.
        ''' </summary>
        Public Sub ApplyGravityBearingStressMethodMultSupports(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).GRAV_BEARING_AVERAGE_MULT_SUPPORTS = MyChoice
                Next
            Next

        End Sub

        ''' <summary>
        ''' Sets GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT on every wall for each stage in the
        ''' inclusive range. This overload has no propagation logic, so linked sections are handled
        ''' only by the array overload below.
        ''' </summary>
        Public Sub ApplyGravityWallHighFSbearingLimits(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT = MyChoice
                Next
            Next

        End Sub

        ''' <summary>
        ''' Resolves the parent, widens the stage range if the prompt allows, writes the parent and
        ''' then each section whose LinkIndex equals DSindex, resetting each one after its write.
        ''' </summary>
        Public Sub ApplyGravityWallHighFSbearingLimits(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Boolean, ByRef iST As Integer,
           OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)
            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ApplyGravityWallHighFSbearingLimits(DS(MyDSparent), MyVAL, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            For ii As Integer = STOrig To StLocal
                                ApplyGravityWallHighFSbearingLimits(DS(i), MyVAL, STOrig, StLocal)
                            Next
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Propagates UseCustomFSpiles. Unlike the bearing-method entry points, each linked section
        ''' gets exactly one call over the range STOrig To StLocal.
        ''' </summary>
        Public Sub ApplyPileFScustom(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Boolean, ByRef iST As Integer,
          OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)

            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ApplyPileFScustom(DS(MyDSparent), MyChoice, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            ApplyPileFScustom(DS(i), MyChoice, STOrig, StLocal)
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets UseCustomFSpiles to MyChoice for every wall and every stage from MyN1 to MyN2.
        ''' </summary>
        Public Sub ApplyPileFScustom(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).UseCustomFSpiles = MyChoice
                Next
            Next

        End Sub
        ''' <summary>
        ''' Propagates the Double value for FS_PILE_SHAFT to the parent and its linked sections. The
        ''' stage range comes from iST and the optional prompt.
        ''' </summary>
        Public Sub ApplyPileFSshaft(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Double, ByRef iST As Integer,
          OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)

            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If
            ApplyPileFSshaft(DS(MyDSparent), MyChoice, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            ApplyPileFSshaft(DS(i), MyChoice, STOrig, StLocal)
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Stores MyChoice unchanged in FS_PILE_SHAFT for every wall across stages MyN1 to MyN2.
        ''' </summary>
        Public Sub ApplyPileFSshaft(ByRef DS As DesignSection, ByRef MyChoice As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).FS_PILE_SHAFT = MyChoice
                Next
            Next

        End Sub

        ''' <summary>
        ''' Same propagation pattern for FS_PILE_BEARING. Each linked section is written once and
        ''' then reset.
        ''' </summary>
        Public Sub ApplyPileFSbearing(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Double, ByRef iST As Integer,
          OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)

            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ApplyPileFSbearing(DS(MyDSparent), MyChoice, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            ApplyPileFSbearing(DS(i), MyChoice, STOrig, StLocal)
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Stores MyChoice in FS_PILE_BEARING on every wall for each stage in the inclusive range.
        ''' </summary>
        Public Sub ApplyPileFSbearing(ByRef DS As DesignSection, ByRef MyChoice As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    DS.Staging(iW).S(iSt).FS_PILE_BEARING = MyChoice
                Next
            Next

        End Sub

        ''' <summary>
        ''' This overload takes a Double, while PileSTRcode receives an Integer.
        ''' </summary>
        Public Sub ApplyPileSTRcode(ByRef DS As DesignSection, ByRef MyChoice As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iSt As Integer = MyN1 To MyN2
                For iW As Integer = 0 To DS.GetNumberOfWalls
                    ' CInt rounds to the nearest integer, with halves going to the even neighbour
                    ' (2.5 becomes 2, 3.5 becomes 4). An Integer passed in from the array overload
                    ' arrives unchanged.
                    DS.Staging(iW).S(iSt).PileSTRcode = CInt(MyChoice)
                Next
            Next

        End Sub
        ''' <summary>
        ''' MyChoice is an Integer here. When it is handed to the Double ByRef parameter of the
        ''' single-section overload, Visual Basic converts it in and back out through a temporary.
        ''' </summary>
        Public Sub ApplyPileSTRcode(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Integer, ByRef iST As Integer,
          OptAskApplyToAllStages As Boolean)

            Dim STOrig As Integer = iST
            Dim StLocal As Integer = iST
            Dim MyDSparent As Integer = GetMyDSparent(DS, DSindex)

            Dim NStages As Integer = DS(MyDSparent).GetNumberOfStages()
            If OptAskApplyToAllStages And NStages > 0 Then
                Dim Continue1 As Boolean = False
                AskApplyToAllStages(OptAskApplyToAllStages, Continue1, iST, STOrig, StLocal, NStages)
            End If

            ' The parent and then each linked section receive the code for stages STOrig To
            ' StLocal.
            ApplyPileSTRcode(DS(MyDSparent), MyChoice, STOrig, StLocal)
            ResetCalculatedDesignSection(DS(MyDSparent), False)

            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> MyDSparent Then
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = DSindex Then
                            ApplyPileSTRcode(DS(i), MyChoice, STOrig, StLocal)
                            ResetCalculatedDesignSection(DS(i), False)
                        End If
                    End If
                End If
            Next

        End Sub


        ''' <summary>
        ''' Windex selects the wall: 0 means the left wall, 1 the right wall, and a negative value
        ''' all walls. Only the left wall can be set when UseRightWall is False; in that case Windex
        ''' 1 or -2 writes nothing.
        ''' </summary>
        Public Sub Apply_WallAnalysisLEMmethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)


            ' Both 0 and -1 set wall 0 here, whether or not a right wall is used.
            If Windex = 0 Or Windex = -1 Then
                For iSt As Integer = MyN1 To MyN2
                    Apply_WallAnalysisLEMmethod(DS.Staging(0).S(iSt), MyChoice)
                Next
            End If

            ' With a right wall, a negative Windex sets every wall from 0 to GetNumberOfWalls, so
            ' for -1 wall 0 is written a second time with the same value.
            If DS.UseRightWall Then
                If Windex = 1 Then
                    For iSt As Integer = MyN1 To MyN2
                        Apply_WallAnalysisLEMmethod(DS.Staging(1).S(iSt), MyChoice)
                    Next
                ElseIf Windex < 0 Then
                    For iW As Integer = 0 To DS.GetNumberOfWalls
                        For iSt As Integer = MyN1 To MyN2
                            Apply_WallAnalysisLEMmethod(DS.Staging(iW).S(iSt), MyChoice)
                        Next
                    Next

                Else
                    ' Any other Windex, including 0, uses Windex as the wall position directly.
                    ' Windex 0 therefore rewrites wall 0, and a value above GetNumberOfWalls must
                    ' still exist in Staging.
                    For iSt As Integer = MyN1 To MyN2
                        Apply_WallAnalysisLEMmethod(DS.Staging(Windex).S(iSt), MyChoice)
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Sets the analysis type of one stage from a numeric code. A code not matched by any Case
        ''' leaves WallBeamAnalysisType as it was.
        ''' </summary>
        Public Sub Apply_WallAnalysisLEMmethod(ByRef ST As Stage, ByRef MyChoice As Integer)

            '1063=EC7 BS8002 Lim Equ Meth
            '1100=SLIDING BLOCK
            '1101=SOLDIER_PILE
            '1102=SOLDIER_PILE_TIEBACK
            '1103=MULTI-PROP

            Select Case MyChoice
                Case 1100
                    ST.WallBeamAnalysisType = WallBeamTypes.SlidingBlock
                Case 1101
                    ST.WallBeamAnalysisType = WallBeamTypes.Soldier_Pile
                Case 1102
                    ST.WallBeamAnalysisType = WallBeamTypes.Soldier_Pile_Prop
                Case 1103
                    ST.WallBeamAnalysisType = WallBeamTypes.Multi_Prop
                Case 1063
                    ST.WallBeamAnalysisType = WallBeamTypes.Lim_equilibrium

            End Select

        End Sub


    End Class
End Module
End Namespace
