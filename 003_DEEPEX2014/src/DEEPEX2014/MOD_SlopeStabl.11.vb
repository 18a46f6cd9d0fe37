' The SlidingSurface class holds one trial surface's slices, out-of-plane limits, rotational FS
' and per-nail and per-reinforcement result arrays, and drives a slope stability run.
' AnalyzeSlopeStability clears the start-surface flag when that surface is unusable and settles
' the driving side. It then fixes the 3D limits and ground arrays and calls
' InitializeDesignSectionAndSlidingMass to size the result arrays. Next it hands control to
' exactly one search routine chosen from SlopeSearch flags. AnalyzeSlopeAutoMethodFromSelection
' picks the automatic algorithm by index, and a calculated result is followed by nail, slice and
' facing post-processing.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_MainDeclarations

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface
        Public Slices() As SlopeSlice
        ''' <summary>
        ''' Read right after SetOutOfPlane3Dlimits and passed on to the search routines as y3Dmin
        ''' and y3Dmax.
        ''' </summary>
        Public YlimMIN As Double 'side limits
        Public YlimMax As Double
        Public FSrot As Double
        ''' <summary>
        ''' These nail arrays hold one entry per soil nail, sized in
        ''' InitializeDesignSectionAndSlidingMass, and are Nothing when the section has no nails.
        ''' </summary>
        Public NailForces() As Double
        Public NailForcesMOB() As Double
        Public NailXint() As Double
        Public NailZint() As Double
        Public NailIint() As Double
        Public NailT() As Double
        ''' <summary>
        ''' The first index is the component (0 to 4, as listed below) and the second is the nail.
        ''' </summary>
        Public NailTC(,) As Double 'Replaced nail tension with an array with 5 values applicable for 2D FEM applications
        'Reminder of TC array values
        '0=tension is global resolution
        '1=Axial tension component
        '2=Shear component resolved normal to the nails length
        '3=Bending moment
        '4=Maximum upper limit of tensile yielding moment
        Public SoilNailMassLine As ModBorings.SurfaceLine 'this is the line that represents the top of the sliding surface... only applies to focused bedrock and block searches
        'Soil nails in the slope stability calculation
        Public SoilRForces() As Double
        ''' <summary>
        ''' One entry per soil reinforcement, sized or set to Nothing in the same way as the nail
        ''' arrays.
        ''' </summary>
        Public SoilRXint() As Double
        Public SoilRZint() As Double
        Public SoilRIint() As Double

        Public Sub AnalyzeSlopeStability(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim waterIndex As Integer
            Dim Xground() As Double, Zground() As Double
            Dim codeName As String
            Dim sep As String = vbTab & vbTab
            If MyFRM IsNot Nothing Then MyFRM.ClearTemporarySurfaceList()
            Dim y3Dmin As Double, y3Dmax As Double
            MOD_DeepCalculator.Update_TXTbox(TXT_Up, "Slope stability analysis, reset calculation message" & vbCrLf)
            ' The start surface counts as usable only if the object exists and its PT array is
            ' non-null and non-empty; otherwise the flag is cleared. This block only clears the
            ' flag and never sets it.
            If DS.Staging(0).S(MyN).SlopeAutoSearchStart Is Nothing Then
                DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface = False
            Else
                If DS.Staging(0).S(MyN).SlopeAutoSearchStart.PT Is Nothing Then
                    DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface = False
                Else
                    If DS.Staging(0).S(MyN).SlopeAutoSearchStart.PT.GetUpperBound(0) < 0 Then DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface = False
                End If
            End If

            ' A DR_Side of 0 means detect the side here, starting from -1. Without a right wall, a
            ' left ground start lower than the stage 0 right ground end gives side 1; otherwise
            ' DrivingSide decides. waterIndex is never assigned, so water case 0 is used.
            If DR_Side = 0 Then
                DR_Side = -1
                If Not DS.UseRightWall Then
                    If DS.Staging(0).S(MyN).SurfaceL(0).Y < DS.Staging(0).S(MyN).SurfaceR(DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)).Y Then
                        DR_Side = 1
                    Else
                        DR_Side = MOD_DeepCalculator.DrivingSide(MyN, DS.Staging(0).Wres, DS.Staging(0).S(MyN), DS.Staging(0).S(MyN), DS.Water(0, waterIndex), MyB, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, 0, False, DS.Staging(Windex).MyWall, P3)
                    End If
                Else
                    ' With a right wall, stage 0's left surface is compared with stage 1's right
                    ' surface, and DR_Side stays -1 unless the left point is lower.
                    If DS.Staging(0).S(MyN).SurfaceL(0).Y < DS.Staging(1).S(MyN).SurfaceR(DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)).Y Then DR_Side = 1
                End If
            End If

            ' DrivingSideMode -1 or 1 overrides whatever was passed or detected; 2 and any other
            ' value keep it. For example, DR_Side passed as 1 with mode -1 ends as -1.
            Select Case SL.DrivingSideMode
                Case -1
                    DR_Side = -1
                Case 1
                    DR_Side = 1
                Case 2
            End Select

            ' The limits must be set before they are copied into y3Dmin and y3Dmax on the next
            ' lines.
            SetOutOfPlane3Dlimits(MyN, DS.Staging(Windex).MyWall, DS, SL, P3)
            y3Dmin = YlimMIN
            y3Dmax = YlimMax
            ' Xground and Zground are declared without size above and passed ByRef, so this call
            ' supplies the ground profile later given to the search routine.
            SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            ' Runs before any search so the nail and reinforcement arrays and the nail mass line
            ' exist when surfaces are evaluated.
            InitializeDesignSectionAndSlidingMass(MyN, DS, MySoils, MyB, tempUserCode, UseCustomLineMode, UseSlopeCodeB, SL, P3, MyScratch, True)

            ' Exactly one branch runs: automatic multi-surface (threaded or not), automatic single
            ' search by algorithm, user surface, block wedge, or circular by default.
            If SL.AUTO_Use Then
                If SL.AUTO_MultiSurface Then
                    If SL.AUTO_MultiThread Then
                        AnalyzeSlopeStabilityAutomaticIterationMultipleSearchWithTreading(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                    Else
                        AnalyzeSlopeStabilityAutomaticIterationMultipleSearch(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                    End If
                Else
                    AnalyzeSlopeAutoMethodFromSelection(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3, SL.AutoSearchAlgorithm)
                End If
            Else
                If SL.UseUserSurface Then
                    AnalyzeSlopeStabilityUserSurfaceIteration(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)
                Else
                    If SL.UseBlockAnalysis Then
                        ' Block analysis forces both passive and active sides on, and this change
                        ' stays in SL after the call.
                        SL.IncludePas = True
                        SL.IncludeAct = True
                        AnalyzeSlopeStabilityWedgeIteration(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)
                    Else
                        AnalyzeSlopeStabilityCircularIteration(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)
                    End If
                End If
            End If

            ' Post-processing runs only when the search marked stage 0 of this section as
            ' calculated, so a failed or empty search leaves the earlier results alone.
            If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                DS.Staging(0).S(MyN).FSslopeMinSuggested = Return_MinSuggestedFS(DS, SL, tempUserCode, UserSoilCase1, MyN, codeName, " ")
                GenerateNailStressChecks(DS.SoilNails, MyN, DS, tempUserCode, UseSlopeCodeB, UserSoilCase1, SL, MyScratch)
                GenerateSliceBaseStresses(SF.Slices, SF.FSrot)
                ' Interslice locations are generated only for search types 1 and 3.
                If SL.Type = 1 Or SL.Type = 3 Then GenerateIntersliceLocations(SF.Slices, DR_Side)
                ' Errors in the facing checks are swallowed so the nail force distribution below
                ' still runs.
                Try
                    If DS.SoilNailFacings IsNot Nothing Then
                        DS.SoilNailFacings(0).CalculateStressChecksEtcAllFacigns(DS, MyN, tempUserCode, UseSlopeCodeB, SF, SL, UserSoilCase1, False, MyScratch, P3)
                    End If
                Catch ex As Exception
                End Try
                ' The second facing pass runs after nail forces have been spread along the nails
                ' and passes True, so facing checks see the distributed forces.
                Try
                    If DS.SoilNails.Count > 0 Then
                        DS.SoilNails(0).DistributeNailForcesAlongAllNails(MyN, DS)
                        DS.SoilNailFacings(0).CalculateStressChecksEtcAllFacigns(DS, MyN, tempUserCode, UseSlopeCodeB, SF, SL, UserSoilCase1, True, MyScratch, P3)
                    End If
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' The index selects the algorithm: 0 iterative, 1 genetic evolution, 2 cuckoo search, 3
        ''' simulated annealing, 4 enhanced PSO. Any other value runs nothing and returns silently.
        ''' </summary>
        Public Sub AnalyzeSlopeAutoMethodFromSelection(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyAutoAlgorithm As Integer)
            Select Case MyAutoAlgorithm
                Case 0
                    AnalyzeSlopeStabilityAutomaticIteration(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                Case 1
                    AnalyzeSlopeStabilityGeneticEvolution(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                Case 2
                    AnalyzeSlopeStabilityCuckooSearch(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                Case 3
                    AnalyzeSlopeStabilitySimulatedAnnealing(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
                Case 4
                    AnalyzeSlopeStabilityPSO_Enhanced(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3)
            End Select
        End Sub

        ''' <summary>
        ''' Prepares the section before a search by adjusting the search center, setting ultimate
        ''' skin values for nails and reinforcements, and rebuilding the nail mass line. It can also
        ''' build support shear profiles, and it sizes the per-element result arrays.
        ''' </summary>
        Public Sub InitializeDesignSectionAndSlidingMass(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef SL As SlopeSearch, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, OptPerformPileShearProfs As Boolean)
            ' SL.Xc and SL.Yc are passed ByRef, so the search center may move before any surface
            ' is generated.
            DS.AdjustSlopeSearchCenterForLowestSupport(SL, MyN, SL.Xc, SL.Yc)
            SoilNails_SetUltSkin(DS, MyN, tempUserCode, MySoils, MyB, UseCustomLineMode, UseSlopeCodeB, P3)
            Dim maxIndex As Integer
            ' The mass line is rebuilt on every call; if generation fails the error is swallowed
            ' and the new, possibly incomplete line is kept.
            Try
                SoilNailMassLine = New ModBorings.SurfaceLine()
                GenerateSoilNailMassLine(SoilNailMassLine, DS.SoilNails, MyN)
            Catch ex As Exception
            End Try
            MOD_SoilReinforcement.SoilReinf_SetUltSkin(DS, MyN, tempUserCode, MySoils, MyB, UseCustomLineMode, UseSlopeCodeB, P3)
            ' Pile shear profiles are built only when requested by the caller's flag.
            If OptPerformPileShearProfs Then SetSupportElementShearProfiles(DS, MyN, DR_Side, MySoils, MyB, P3)

            ' maxIndex stays -1 with no nails, which sends control to the Nothing branch. With 3
            ' nails it is 2, giving arrays of length 3 and NailTC of 5 by 3.
            maxIndex = -1
            If DS.SoilNails.Count > 0 Then maxIndex = DS.SoilNails.Count - 1
            If Not (maxIndex < 0) Then
                NailForces = New Double(maxIndex) {}
                NailForcesMOB = New Double(maxIndex) {}
                NailT = New Double(maxIndex) {}
                NailTC = New Double(4, maxIndex) {}
                NailXint = New Double(maxIndex) {}
                NailZint = New Double(maxIndex) {}
                NailIint = New Double(maxIndex) {}
                For i As Integer = 0 To maxIndex
                    ' Plate bearing strengths are recomputed for each nail on every
                    ' initialization, so they follow the current soils and code.
                    DS.SoilNails(i).CalculatePlateBearingStrengths(MyN, DS, MySoils, tempUserCode, MyB, UseSlopeCodeB, MyScratch, P3)
                Next
            Else
                Try
                    NailForcesMOB = Nothing
                    NailForces = Nothing
                    NailIint = Nothing
                    NailXint = Nothing
                    NailZint = Nothing
                    NailT = Nothing
                    NailTC = Nothing
                Catch ex As Exception
                End Try
            End If

            ' Count - 1 gives -1 for an empty list, so the reinforcement arrays are set to Nothing
            ' the same way as the nail arrays.
            maxIndex = DS.SoilReinforcements.Count - 1
            If Not (maxIndex < 0) Then
                SoilRForces = New Double(maxIndex) {}
                SoilRXint = New Double(maxIndex) {}
                SoilRZint = New Double(maxIndex) {}
                SoilRIint = New Double(maxIndex) {}
            Else
                Try
                    SoilRForces = Nothing
                    SoilRXint = Nothing
                    SoilRZint = Nothing
                    SoilRIint = Nothing
                Catch ex As Exception
                End Try
            End If
        End Sub
    End Class
End Module
End Namespace
