' Checks whether a design section uses features that are switched off, and drives the per-wall,
' per-footing and abutment pile analyses. The Check functions return True only when a feature is
' in use and its enable flag is off; otherwise they fall through and return VB's default False.
' AnalyzeLEMspecificWall runs one wall through a fixed order: water and stresses, spring
' strengths, retaining-wall soil pressures, soil-change commands, spring reset, then every stage,
' then abutment piles. Footing routines create a result slot per footing, then fill it through
' FootingCalculator; a second pass adds excavation effects in spring mode. The last routines
' convert pile axial-force drops into small surface footings and shear changes into horizontal
' point loads on a wall.
Option Explicit On
Imports System.Runtime.InteropServices
Imports MathNet.Numerics.RootFinding


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator


        ''' <summary>
        ''' Runs the section envelope calculation at most once, on the first support of type
        ''' NonHelicalPileWithCap, then exits. TopMOM and BotMOM are local, declared without size,
        ''' and nothing this routine does uses them after the call.
        ''' </summary>
        Public Shared Sub CalculateNonHelicalPileEnvelopes(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            Dim TopMOM() As Double
            Dim BotMOM() As Double
            If DS.Supports.Count > 0 Then
                For Each Rp As Support In DS.Supports
                    If Rp.Type = eSupportType.NonHelicalPileWithCap Then
                        Call PileAnalysisCalculator.CalculateNHsectionMNenvelopes(DS, TopMOM, BotMOM, P3, False)
                        Exit Sub
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' If FEM is disabled and the section asks for FE, switches the section to conventional
        ''' analysis and returns True. This changes DS, so a caller sees the new mode. In every
        ''' other case it returns False.
        ''' </summary>
        Public Shared Function CheckFM(ByRef DS As DesignSection) As Boolean
            If Not Enable_FEM Then
                If DS.UseFE Then
                    DS.UseConventional = True
                    DS.UseFE = False
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' Walls are scanned from 0 through GetNumberOfWalls inclusive, so that value acts as the
        ''' last index. Returns True only when some retaining wall in use has at least one pile and
        ''' pile abutments are disabled.
        ''' </summary>
        Public Shared Function CheckABT(ByRef DS As DesignSection) As Boolean
            Dim Nw As Integer, i As Integer
            Dim UsesPiles As Boolean
            Nw = DS.GetNumberOfWalls
            For i = 0 To Nw
                If DS.UseRT_Wall(i) Then
                    If DS.Staging(i).RT_Wal.Piles.Count > 0 Then UsesPiles = True : Exit For
                End If
            Next
            If UsesPiles Then
                If Not Enable_PILE_ABUTMENTS Then
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' The mirror of CheckABT: returns True when some retaining wall in use has no piles and
        ''' retaining walls are disabled.
        ''' </summary>
        Public Shared Function CheckGRV(ByRef DS As DesignSection) As Boolean
            Dim Nw As Integer, i As Integer
            Dim IgnoresPiles As Boolean
            Nw = DS.GetNumberOfWalls
            For i = 0 To Nw
                If DS.UseRT_Wall(i) Then
                    If DS.Staging(i).RT_Wal.Piles.Count = 0 Then IgnoresPiles = True : Exit For
                End If
            Next
            If IgnoresPiles Then
                If Not Enable_RT_Wall Then
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' Flags quay use in two ways: a retaining wall in use that is a gravity or sheet-pile quay
        ''' wall, or any stage of any wall, retaining wall or not, with a wave design method above
        ''' zero. The GoTo leaves both nested loops at the first wave hit. Returns True only if quay
        ''' use is found and the quay module is disabled.
        ''' </summary>
        Public Shared Function CheckQuayModule(ByRef DS As DesignSection) As Boolean
            Dim Nw As Integer, i As Integer
            Dim Quayside As Boolean
            Nw = DS.GetNumberOfWalls
            For i = 0 To Nw
                If DS.UseRT_Wall(i) Then
                    If (DS.Staging(i).RT_Wal.GeneralType = eRTWallType.Gravity_QuayWall) Or (DS.Staging(i).RT_Wal.GeneralType = eRTWallType.Sheet_Pile_QuayWall) Then Quayside = True : Exit For
                End If
            Next


            ' Recomputes the same wall bound for the second scan, over every wall.
            Nw = DS.GetNumberOfWalls
            Dim Ns As Integer
            For i = 0 To Nw
                ' The stage count is the same for every wall; it is read again on each pass. The
                ' inner loop runs 0 through Ns inclusive.
                Ns = DS.GetNumberOfStages
                For j = 0 To Ns
                    If DS.Staging(i).S(j).WaveSettings.DesignMethod > 0 Then Quayside = True : GoTo GDSF
                Next
            Next
GDSF:
            If Quayside Then
                If Not EnableQuayModule Then
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' Only P3 is consulted; DS is not read. Returns True when any extruded structure exists
        ''' and HOLO is disabled.
        ''' </summary>
        Public Shared Function CheckEXTR(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
            Dim Quayside As Boolean
            If P3.ExtrudedStructures.Count > 0 Then Quayside = True
            If Quayside Then
                If Not Enable_HOLO Then
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' Only sections with at least one support are examined. With zero supports the result is
        ''' False even if SoilReinforcements has entries. Otherwise a soil-reinforcement support, a
        ''' helical or non-helical tieback, or any entry in SoilReinforcements counts. Returns True
        ''' only if the MSE module is disabled.
        ''' </summary>
        Public Shared Function CheckMSER(ByRef DS As DesignSection) As Boolean
            Dim Nw As Integer, i As Integer
            Dim Reinforced_SLOPES As Boolean
            If DS.Supports.Count > 0 Then

                Nw = DS.Supports.Count - 1
                For i = 0 To Nw
                    If DS.Supports(i).Type = eSupportType.SoilReinf Or DS.Supports(i).Type = eSupportType.TieBack_Helical Or DS.Supports(i).Type = eSupportType.TieBack_NONhelical Then Reinforced_SLOPES = True : Exit For
                Next
                If DS.SoilReinforcements.Count > 0 Then Reinforced_SLOPES = True


                If Reinforced_SLOPES Then
                    If Not EnableMSE Then
                        Return True
                    End If
                End If
            End If

        End Function


        ''' <summary>
        ''' The order matters. Water pressures and vertical stresses (conventional mode only) feed
        ''' the spring strengths, and the retaining-wall pressures are placed on stage 0.
        ''' Soil-change commands then modify the springs before the stage-0 spring state is set up
        ''' and reset. Each stage is then calculated, and abutment piles come last, in either mode.
        ''' </summary>
        Public Shared Sub AnalyzeLEMspecificWall(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef tempSoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef nCurrentCode As Integer, ByRef DSindex As Integer, ByRef tempInfo As ProjectInformation, ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox, ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

            If DS.UseConventional Then
                'calculate water, verticle stress and coefficients K
                Call CalculateLEM_WaterPressuresAndVerticalStressesAllStages(DS.Staging(Windex).Wres, DS, DS.Staging(Windex).S, DS.Staging(Windex).Water, P3.Borings(DS.BoringIndex), tempSoils, tempUserCode, DS.UseCustomLineMode, Windex, tempInfo, DS.Staging(Windex).MyWall, MyScratch, P3)

            End If

            'we need this water info to compute the spring strengths for...
            Call SetUp_SoilSpringStrengths(P3.Borings(DS.BoringIndex), DS.Staging(Windex).Wres, DS.Staging(Windex).S, DS.Staging(Windex).Water, tempSoils, tempUserCode, DS, True, Windex, DS.UseCustomLineMode, True, DS.Staging(Windex).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)

            'Here we can inject distributed pressures
            If DS.Staging(Windex).MyWall.UseRT_Wall Then Call Place_RT_Wal_SoilP(0, P3.Borings(DS.BoringIndex), DS.Staging(Windex).S(0), DS.Staging(Windex).MyWall, DS.Staging(Windex).RT_Wal, tempSoils, tempUserCode, DS.ProjectInfo.UnitSystem, DS, DS.UseCustomLineMode, P3)


            ' Any exception from the soil change commands is passed on to the caller.
            Try
                ' Soil-change commands are applied only when the list has entries; the wall's
                ' springs and stages are modified in place.
                If (DS.Soil_Changes.Count - 1 >= 0) Then
                    Calc_Message = "Updating wall " & Windex & " change soil property commands"


                    If Not MyScratch Is Nothing Then Call MyScratch.WriteMSG("    Updating right wall change soil property commands")

                    Call Update_TXTbox(TXT_Up, Calc_Message)

                    Call MODIFY_WALLsprings_Change(Windex, DS.Staging(Windex).Wres, DS.Soil_Changes, DS.Staging(Windex).S, DS.ProjectInfo.UnitSystem, tempSoils, DS.ProjectInfo, P3.Soils)
                End If
            Catch ex As Exception
                ' A bare Throw rethrows the same exception with its stack trace intact, so the
                ' catch adds nothing but passes the failure upward.
                Throw
            End Try

            ' Runs after the soil-change step, so the stage-0 at-rest springs and reset start from
            ' the modified springs.
            Call SetUp_SoilSprings_AtRest(0, DS.Staging(Windex).Wres)
            Call Reset_SoilSprings(0, DS.Staging(Windex).Wres)

            Dim Ns As Integer
            Ns = DS.GetNumberOfStages
            ' Stages run 0 through GetNumberOfStages inclusive and in order. CalculateStage
            ' receives the wall results object shared by all stages.
            For j = 0 To Ns
                'analyze all the walls in conventional equilibrium mode
                If DS.UseConventional Then
                    If Not MyScratch Is Nothing Then Call MyScratch.WriteMSG("    2.1.B." & j & " CONVENTIONAL ANALYSIS FOR WALL " & Windex & " (stage " & j & ") .", j, P3)
                    'Calculates the specifc wall in the conventional manner, the Dsindex is only the specific boring in the DS. This is pre masterwall introduction
                    DS.Staging(Windex).S(j).SpringIsCalculated = False
                    ' The stage's SpringIsCalculated flag is cleared just before this call in
                    ' conventional mode.
                    Call CalculateStage(j, DS.Staging(Windex).Wres, DS.Staging(Windex).S(j), DS.Supports, DS.Staging(Windex).S(j).Water, P3.Borings(DS.BoringIndex), tempInfo, Windex, tempSoils, tempUserCode, DS, TXT_Up, -1, DSindex, TXT_Msg, PBAR, PBARbase, DS.UseCustomLineMode, MyFRM, False, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(Windex).MyWall, DS.GetWallSection(Windex, P3), MyScratch, P3)
                End If
                ' If both modes are set, springs take precedence: the current code is marked with
                ' 0, and with -1 only when conventional mode alone applies.
                If DS.Staging(Windex).S(j).UseMultipleCodes Then
                    If DS.UseSprings Then
                        Call DS.Staging(Windex).S(j).Mult_CodesIsIncludedSet(nCurrentCode, 0)
                    ElseIf DS.UseConventional Then
                        Call DS.Staging(Windex).S(j).Mult_CodesIsIncludedSet(nCurrentCode, -1)
                    End If
                End If
            Next

            ' Runs whether or not conventional mode is on. It exits inside unless the wall is a
            ' retaining wall with piles.
            Call AnalysisAbutmentPiles(DS, DSindex, tempSoils, Windex, P3)

        End Sub

        ''' <summary>
        ''' Footings without piles are skipped. The loop index is passed as FTindex, which
        ''' identifies the footing in DS.Results.
        ''' </summary>
        Public Shared Sub AnalyzeAllFootingsWithPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef F As List(Of Footing), ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

            If F.Count = 0 Then Exit Sub
            Dim EndIndex As Integer = F.Count - 1
            For i = 0 To EndIndex
                If F(i).Piles.Count > 0 Then
                    Call AnalyzeFootingsWithPiles(DS, DSindex, F(i), i, MySoils, P3)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Skips footings that do not apply to this section. Otherwise it makes sure a result slot
        ''' exists and runs the pile analysis without excavation effects.
        ''' </summary>
        Public Shared Sub AnalyzeFootingsWithPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef F As Footing, ByRef FTindex As Integer, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

            If Not DS.FootingIsApplicableToDS(F) Then Exit Sub


            Dim MyFootEngine As New FootingCalculator
            Dim E As Integer

            'try to add the footing to the list of results, if already present don't add it just yet..
            E = F.Piles.Count - 1
            ' E is the upper index of the footing's piles; with no piles it is -1. Per the comment
            ' above, a footing already listed is not added again.
            Call DS.Results.AddFooting(E, FTindex)

            ' The pile results are written into the last entry of FootPileRes. If the list is
            ' empty, nothing is analyzed.
            E = DS.Results.FootPileRes.Count - 1
            If E < 0 Then Exit Sub

            ' The final False excludes support-of-excavation effects from this pass;
            ' AnalyzeSOEimpactOnPiles may include them later.
            Call MyFootEngine.AnalyzeAllPiles(P3, F, DS.GetNumberOfStages, DS.Results.FootPileRes(E).PileRes, DS, DSindex, MySoils, False)


        End Sub

        ''' <summary>
        ''' A second pass over the footings, only in spring mode. Footings without piles are
        ''' skipped.
        ''' </summary>
        Public Shared Sub AnalyzeAllFootingsWithPilesForSOEimpact(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef F As List(Of Footing), ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
            If Not DS.UseSprings Then Exit Sub
            If F.Count = 0 Then Exit Sub
            Dim EndIndex As Integer = F.Count - 1
            For i = 0 To EndIndex
                If F(i).Piles.Count > 0 Then
                    Call AnalyzeSOEimpactOnPiles(DS, DSindex, F(i), i, MySoils, P3)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Unlike AnalyzeFootingsWithPiles, this looks up the existing result entry by footing
        ''' index and never adds one. It exits quietly if that footing has no entry yet.
        ''' </summary>
        Public Shared Sub AnalyzeSOEimpactOnPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef F As Footing, ByRef FTindex As Integer, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

            If Not DS.FootingIsApplicableToDS(F) Then Exit Sub


            Dim MyFootEngine As New FootingCalculator
            Dim E As Integer

            E = F.Piles.Count - 1

            If DS.Results.FootPileRes.Count = 0 Then Exit Sub
            Dim resI As Integer = DS.Results.GetFootingResultIndex(FTindex)
            If resI < 0 Then Exit Sub

            ' Re-runs the pile analysis into the same PileRes. Whether excavation effects are
            ' included is set by ConsiderSOEeffectOnFootingPiles.
            Call MyFootEngine.AnalyzeAllPiles(P3, F, DS.GetNumberOfStages, DS.Results.FootPileRes(resI).PileRes, DS, DSindex, MySoils, DS.ConsiderSOEeffectOnFootingPiles)


        End Sub
        ''' <summary>
        ''' Calculates the PY response of the piles only, strucutal integrity and structural integrety of the cap and connectiosn are checked later
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="DSindex"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="P3"></param>
        ''' <remarks></remarks>
        Public Shared Sub PreanalyzeAbutmentPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
            ' PileRES and PYresp are cleared for every wall, 0 through GetNumberOfWalls inclusive,
            ' before the retaining-wall test. Walls that no longer use a retaining wall therefore
            ' keep no stale pile results.
            Dim WindexUBound As Integer = DS.GetNumberOfWalls
            For Windex = 0 To WindexUBound
                'reset the stored py loction data
                DS.Staging(Windex).RT_Wal.MyResults.PileRES = Nothing
                DS.Staging(Windex).RT_Wal.MyResults.PYresp = Nothing

                If Not DS.Staging(Windex).MyWall.UseRT_Wall Then Continue For


                If DS.Staging(Windex).RT_Wal.Piles.Count > 0 Then
                    ' Only retaining walls with piles get a new PY push-over response across all
                    ' stages. PileRES is passed in right after being cleared, and PYresp is
                    ' assigned the returned value.
                    Dim MyPileCalc As New AbutmentPileCalculator
                    'calculates an displays the PY plots or reactions on the wall
                    DS.Staging(Windex).RT_Wal.MyResults.PYresp = MyPileCalc.ReturnPYresponseAbutmentPushOverAllStages(P3, DS.Staging(Windex).RT_Wal, DS.GetNumberOfStages, DS.Staging(Windex).RT_Wal.MyResults.PileRES, DS, DSindex, MySoils, DS.Staging(Windex), False)

                End If
            Next

        End Sub
        ''' <summary>
        ''' Uses the PileRES and PYresp kept on the wall, so PreanalyzeAbutmentPiles must have run
        ''' first for meaningful input. Bearing pressures and safety factors are then reset for that
        ''' wall and stage data.
        ''' </summary>
        Public Shared Sub FinalAnalysisAbutmentPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of Soil), ByRef Windex As Integer, ByRef P3 As Project3D_Deep)
            If DS.Staging(Windex).MyWall.UseRT_Wall Then
                If Not DS.Staging(Windex).RT_Wal.Piles.Count > 0 Then Exit Sub

                Dim MyPileCalc As New AbutmentPileCalculator
                MyPileCalc.AnalyzeAbutmentPilesRT(DS.Staging(Windex).RT_Wal, DS.Staging(Windex).RT_Wal.MyResults.PileRES, DS.Staging(Windex).RT_Wal.MyResults.PYresp, DS, DSindex, MySoils, DS.Staging(Windex), P3)
                Call MyPileCalc.ResetRTWallBearingPressuresAndSafetyFactors(DS.Staging(Windex).RT_Wal, DS.Staging(Windex))
            End If

        End Sub
        ''' <summary>
        ''' upgraded to do both conventional and fine element
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="DSindex"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="P3"></param>
        ''' <remarks></remarks>
        Public Shared Sub AnalysisAbutmentPiles(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of Soil), ByRef Windex As Integer, ByRef P3 As Project3D_Deep)
            ' Same guards and reset as FinalAnalysisAbutmentPiles, but it calls the complete
            ' analysis. AnalyzeLEMspecificWall calls it after all stages.
            If DS.Staging(Windex).MyWall.UseRT_Wall Then

                If DS.Staging(Windex).RT_Wal.Piles.Count > 0 Then
                    Dim MyPileCalc As New AbutmentPileCalculator
                    MyPileCalc.AnalyzeAbutmentPilesComplete(DS.Staging(Windex).RT_Wal, DS.Staging(Windex).RT_Wal.MyResults.PileRES, DS.Staging(Windex).RT_Wal.MyResults.PYresp, DS, DSindex, MySoils, DS.Staging(Windex), P3)
                    Call MyPileCalc.ResetRTWallBearingPressuresAndSafetyFactors(DS.Staging(Windex).RT_Wal, DS.Staging(Windex))
                End If
            End If
        End Sub
        ''' <summary>
        ''' Each pile i is paired with PileRES(i), so the result list must stay parallel to Piles.
        ''' Axial effects (as footing loads) and lateral effects (as horizontal point loads) are
        ''' added for each pile in turn.
        ''' </summary>
        Public Shared Sub CalculateAbutmentPileEffectsOnWall(ByRef R As RT_Wall, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MyFTindex As Integer, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWres As WallResults, ByRef MyWi As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            If R.Piles.Count = 0 Then Exit Sub
            Dim EndIndex As Integer = R.Piles.Count - 1
            For i = 0 To EndIndex
                Call CalculatePileEffectOnWall(MyWres, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, Windex, MySoils, MyWi, R.MyResults.PileRES(i), MyN, R.Piles(i).MyPile.MyPile, MyScratch, P3)
                Call CalculateLateralPileEffectOnWall(MyWres, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, Windex, MySoils, MyWi, R.MyResults.PileRES(i), MyN, R.Piles(i).MyPile.MyPile, P3)
            Next

        End Sub
        ''' <summary>
        ''' Walks the pile's stress points downward. Wherever the axial force does not increase from
        ''' one point to the next, the drop is applied to the wall as a small square surface
        ''' footing. At the last point, the whole axial force above the tip goes on the tip plate
        ''' area.
        ''' </summary>
        Public Shared Sub CalculatePileEffectOnWall(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef RES As HelicalPileResults, ByRef MyNpile As Integer, ByRef MyPile As Helical_Pile, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

            If RES.IsActive(MyNpile) = False Then Exit Sub

            'search for the discretization dividing the top and bottom of the wall, enter each
            Dim Ubound As Double = RES.StressPoints(MyNpile).Z.GetUpperBound(0)
            ' The upper bound is read as Double and narrowed to Integer for the loop. With a
            ' single stress point, Uu is 0 and no load is applied.
            Dim Uu As Integer = Ubound

            For m = 1 To Uu
                Dim dP As Double = RES.StressPoints(MyNpile).PYpileRES(m - 1).Paxial - RES.StressPoints(MyNpile).PYpileRES(m).Paxial
                ' dP is the axial force at the point above minus the force here. For example, 50
                ' above and 42 here gives dP = 8, a positive drop, so a load of 8 is placed at
                ' this point.
                If dP >= 0 Or m = Ubound Then
                    'calculate the point load on the wall
                    Dim FT As New Footing(False)
                    ' The footing's stage arrays are sized up to MyN, and it is made active only
                    ' in stage MyN.
                    Call FT.RedimStages(MyN, False)
                    FT.IsActive(MyN) = True
                    FT.x = RES.StressPoints(MyNpile).X(m)
                    FT.z(MyN) = RES.StressPoints(MyNpile).Z(m)
                    FT.IsSurface = True
                    FT.Dx = 0.5
                    FT.Dy = 0.5
                    FT.ElasticityEquation = 0
                    Dim Per As Double = RES.StressPoints(MyNpile).PER(m)
                    ' Perimeter divided by pi gives the shaft diameter, held in Rp. Ap is then
                    ' that circle's area. For a perimeter of 1.0: Rp = 0.3183, Ap = 0.0796, and
                    ' the square side Bx = sqrt(Ap) = 0.282, so the square has the same area.
                    Dim Rp As Double = Per / Math.PI
                    Dim Ap As Double = Math.PI / 4 * Rp ^ 2
                    ' At the tip, the tip plate area replaces the shaft area. dP becomes the full
                    ' axial force at the point above, so the remaining load ends at the tip.
                    If m = Ubound Then Ap = RES.MyTipPlate.Ah : dP = RES.StressPoints(MyNpile).PYpileRES(m - 1).Paxial
                    Dim Bx As Double = Math.Sqrt(Ap)
                    FT.Bx = Bx
                    FT.By = Bx
                    FT.y = MyPile.Y
                    FT.P(MyN) = dP
                    ' The name records elevation, load, width and pile number for the output.
                    FT.Name = "At EL." & Math.Round(FT.z(MyN), 4) & " with load " & Math.Round(dP, 5) & " and Bx=" & Math.Round(Bx, 4) & ", pile " & MyNpile

                    ' The stress point index m is passed in as an index argument.
                    Call Calculate_FootingStressesOnWallNoPiles(FT, MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, m, Windex, MySoils, MyWi, False, MyScratch, P3, False)


                End If
            Next

        End Sub
        ''' <summary>
        ''' Turns changes in the pile's bottom shear, VBOT_XX, between successive stress points into
        ''' horizontal point loads on the wall. Vini is the reference surface elevation: the stress
        ''' point at the index FindIsurPile returns, or the general ground surface when that index
        ''' is negative.
        ''' </summary>
        Public Shared Sub CalculateLateralPileEffectOnWall(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef RES As HelicalPileResults, ByRef MyNpile As Integer, ByRef MyPile As Helical_Pile, ByRef P3 As Project3D_Deep)

            If RES.IsActive(MyNpile) = False Then Exit Sub

            'search for the discretization dividing the top and bottom of the wall, enter each
            Dim Ubound As Double = RES.StressPoints(MyNpile).Z.GetUpperBound(0)
            Dim Isur As Integer = FootingCalculator.FindIsurPile(RES, MyNpile)
            Dim Vini As Double
            If Isur >= 0 Then
                Vini = RES.StressPoints(MyNpile).Z(Isur)
            Else
                Vini = Y_SurfaceGeneral(MyN, MyPile.X, DS, P3)
            End If

            ' The running previous shear starts at the first stress point, so the first load comes
            ' from the change between points 0 and 1.
            Dim PileVn_1 As Double = RES.StressPoints(MyNpile).PYpileRES(0).VBOT_XX

            Dim dVx As Double, dV As Double
            Dim dVn As Double
            Dim Sign_Iterator As Double = 1

            For m As Integer = 1 To Ubound
                'the below part includes both the piles excavating and thus loading the wall instance in the y direction, 
                'the real shear is NOT the Pile shear, since if the pile is at a gentle angle. The component of the shear on a wall instance is only Cos(Theta)V
                'since this part of the load is taken by the piles ability to excavate away from the wall, however the normal load and passive shear on the wall can still transmitted as load
                If RES.StressPoints(MyN).SVeff(m) > 0 Then
                    Dim Vn As Double = RES.StressPoints(MyNpile).PYpileRES(m).VBOT_XX
                    ' dV is the current shear minus the previous one. For example, 10 then 7 gives
                    ' dV = -3.
                    dV = -(PileVn_1 - Vn)
                    If dV = 0 Then GoTo iSkip 'This is to prevent wasting time writing empty pressures to the pressure set.
                    ' The load is applied at the shaft face: X plus half the shaft diameter,
                    ' scaled by ConvDX.
                    Dim SFX As Double = RES.StressPoints(MyNpile).X(m) + RES.StressPoints(MyNpile).D_Shaft(m) * DS.ProjectInfo.ConvDX / 2
                    Dim SFy As Double = MyPile.Y

                    Dim SFZ As Double = RES.StressPoints(MyNpile).Z(m)
                    ' Sign_Iterator is never changed, so the effective x sign passed on is always
                    ' 1.
                    Dim SFxeffective As Double = Sign_Iterator

                    ' With a zero angle, cosine is 1 and sine is 0, so dVx equals dV and dVn is 0:
                    ' the whole shear change acts in x.
                    dVx = dV * Math.Cos(0)
                    dVn = dV * Math.Sin(0)

                    'to caculate the lateral portion of the shear, since the piles will perofrm the footing work.
                    Call Calculate_HorPointLoad_Sx_Wall(dVx, dVn, Vini, SFX, SFy, SFZ, MyN, ST, MyW, False, DS, SFxeffective)

' Zero-change points jump here and still update PileVn_1, which already equals Vn in that case.
iSkip:
                    PileVn_1 = Vn
                End If
            Next
        End Sub

    End Class


End Module
End Namespace
