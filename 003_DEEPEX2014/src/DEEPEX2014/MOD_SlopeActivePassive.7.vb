' Searches, for one excavation stage, for the sliding surface that gives the largest active
' horizontal force or the smallest passive one, using a particle swarm followed by a local
' refinement. The entry points AnalyzeActiveSurfacePSO and AnalyzePassiveSurfacePSO load the
' stage's user soil code and configure the shared SlopeSearch held in SL. They pin one end of the
' surface at PTbase.X, bound the other end, and then hand over to the matching Enhanced routine.
' That routine resets the swarm settings and the best-so-far state, seeds the swarm from an
' initial surface, repeats move, evaluate and update-best, refines locally and finalizes into SF.
' Each single-surface force comes from CustomSurface_HorizontalForce through two wrappers that
' differ only in the active/passive flag.
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class CriticalFailureSearch
        Inherits MOD_SlopeStabl.SlidingSurface


#Region "Variables"

        ' ===========================================
        ' VARIABILI LOCALI PER LA RICERCA CRITICA
        ' ===========================================

        ' NEW VARIABLES


#End Region

#Region "Variables for Active and Passive Support"

        ' PSO parameters for Earth Pressure analysis

#End Region

#Region "Global Functions for Active and Passive Support"

        ''' <summary>
        ''' Computes the horizontal force on one trial surface for the active case by calling
        ''' CustomSurface_HorizontalForce with Active_Date set to True. Stage, soils, ground arrays
        ''' and options pass straight through. The slope point, delta, working-force flags and
        ''' SVE/Kh values start at Nothing, zero or False. The 3D and nail settings (Is3D, Width3D,
        ''' UseSVE3DLimit, SVE3Dmax, IncludeNailsInRes) are read from the class rather than from
        ''' parameters.
        ''' </summary>
        Private Function EvaluateActiveForce(ByVal MyN As Integer,
                                           ByRef DS As MOD_DesignSectionClass.DesignSection,
                                           ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MyB As MOD_BoringClass.Boring,
                                           ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef SL As MOD_SlopeStabl.SlopeSearch,
                                           ByRef surface As ModBorings.SurfaceLine,
                                           ByVal Windex As Integer,
                                           ByVal UserSoilCase1 As Integer,
                                           ByRef Xground() As Double,
                                           ByRef Zground() As Double,
                                           ByVal UseSlopeCodeB As Boolean,
                                           ByVal y3Dmin As Double,
                                           ByVal y3Dmax As Double,
                                           ByVal OptUseEQK As Boolean,
                                           ByVal OptForceUserEL_Left As Boolean,
                                           ByVal tanD As Double,
                                           ByVal OptSetWaterSideB As Boolean,
                                           ByVal Cred As Double,
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' Any exception inside the force routine is caught here, so one bad trial surface
            ' cannot end the whole search; the caller receives NaN instead.
            Try
                Dim SP As MOD_SlopeStabl.SlopePoint = Nothing
                Dim deltaModule As Double = 0.0
                ' f carries the tanD argument unchanged; every call to this wrapper in the shown
                ' search code passes 0.0.
                Dim f As Double = tanD

                ' Normal scenario for Active Force
                Dim stage As Integer = MyN
                ' True selects the active scenario in CustomSurface_HorizontalForce;
                ' EvaluatePassiveForce is identical except that it passes False here.
                Dim Active_Date As Boolean = True
                ' The two False working flags and the zeroed SVE1, SVEQK_1 and Kh1 are new locals
                ' on each call, so nothing from one trial surface carries over to the next.
                Dim WorkingFw As Boolean = False
                Dim WorkingFwB As Boolean = False
                Dim SVE1 As Double = 0.0
                Dim SVEQK_1 As Double = 0.0
                Dim Kh1 As Double = 0.0

                ' The argument list must keep the force routine's order exactly, and the literal
                ' True before Is3D is fixed in both wrappers. The result is returned as is, so its
                ' sign and units are those of the force routine, which the callers display with
                ' DS.ProjectInfo.UnitF.
                Return CustomSurface_HorizontalForce(OptForceUserEL_Left, Active_Date, f, stage, DS, tempUserCode, MyB, MySoils,
                                     SL, SP, deltaModule, Windex, UserSoilCase1, Xground, Zground,
                                     DS.UseCustomLineMode, surface, UseSlopeCodeB, y3Dmin, y3Dmax,
                                     OptUseEQK, WorkingFw, WorkingFwB, SVE1, SVEQK_1, Kh1, OptSetWaterSideB,
                                     True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Cred, IncludeNailsInRes, P3)
            Catch ex As Exception
                ' NaN compares False against any number, so a test that keeps a surface only when
                ' its force beats the current best will not pick a surface whose evaluation threw.
                Return Double.NaN
            End Try
        End Function

        ''' <summary>
        ''' Passive counterpart of EvaluateActiveForce: it takes the same arguments and makes the
        ''' same call, with Active_Date set to False so that the force routine evaluates the passive
        ''' scenario.
        ''' </summary>
        Private Function EvaluatePassiveForce(ByVal MyN As Integer,
                                            ByRef DS As MOD_DesignSectionClass.DesignSection,
                                            ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                            ByRef MyB As MOD_BoringClass.Boring,
                                            ByRef MySoils As List(Of MODsoils.Soil),
                                            ByRef SL As MOD_SlopeStabl.SlopeSearch,
                                            ByRef surface As ModBorings.SurfaceLine,
                                            ByVal Windex As Integer,
                                            ByVal UserSoilCase1 As Integer,
                                            ByRef Xground() As Double,
                                            ByRef Zground() As Double,
                                            ByVal UseSlopeCodeB As Boolean,
                                            ByVal y3Dmin As Double,
                                            ByVal y3Dmax As Double,
                                            ByVal OptUseEQK As Boolean,
                                            ByVal OptForceUserEL_Left As Boolean,
                                            ByVal tanD As Double,
                                            ByVal OptSetWaterSideB As Boolean,
                                            ByVal Cred As Double,
                                            ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Try
                Dim SP As MOD_SlopeStabl.SlopePoint = Nothing
                Dim deltaModule As Double = 0.0
                Dim f As Double = tanD

                ' Scenario for Passive Force
                Dim stage As Integer = MyN
                Dim Active_Date As Boolean = False ' PASSIVE scenario
                Dim WorkingFw As Boolean = False
                Dim WorkingFwB As Boolean = False
                Dim SVE1 As Double = 0.0
                Dim SVEQK_1 As Double = 0.0
                Dim Kh1 As Double = 0.0

                ' Only the second argument differs from the active wrapper, so both wrappers have
                ' to be changed together whenever the force routine's signature changes.
                Return CustomSurface_HorizontalForce(OptForceUserEL_Left, Active_Date, f, stage, DS, tempUserCode, MyB, MySoils,
                                     SL, SP, deltaModule, Windex, UserSoilCase1, Xground, Zground,
                                     DS.UseCustomLineMode, surface, UseSlopeCodeB, y3Dmin, y3Dmax,
                                     OptUseEQK, WorkingFw, WorkingFwB, SVE1, SVEQK_1, Kh1, OptSetWaterSideB,
                                     True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Cred, IncludeNailsInRes, P3)
            Catch ex As Exception
                ' Same failure contract as the active wrapper: any exception becomes NaN.
                Return Double.NaN
            End Try
        End Function

        ''' <summary>
        ''' Elapsed-time check against a millisecond budget, measured with the local clock Now. The
        ''' test is strict: with 1500 ms elapsed and limitMs = 1000 it returns True, while exactly
        ''' 1000 ms returns False. A limitMs of 0 is exceeded once any time has passed, and a
        ''' negative limit is exceeded at once.
        ''' </summary>
        Private Function TimeFromStartExceedsLimit(ByVal startTime As Date, ByVal limitMs As Integer) As Boolean
            Return (Now - startTime).TotalMilliseconds > limitMs
        End Function

#End Region

#Region "PSO"

        ''' <summary>
        ''' Entry point for the active search of stage MyN. It prepares the stage's user soil code,
        ''' configures the shared SlopeSearch SL and bounds the surface ends according to DR_Side.
        ''' It then runs AnalyzeActiveSurfacePSOEnhanced, which writes the result into SF.
        ''' UseSlopeCodeB is always passed as False from here.
        ''' </summary>
        Public Sub AnalyzeActiveSurfacePSO(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef SF As MOD_SlopeStabl.SlidingSurface, ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew,
                                           ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean,
                                           ByRef OptUseEQK As Boolean, ByVal OptUseCustomSurface As Boolean,
                                           ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean,
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Windex As Integer)

            ' Sets the type of analysis
            TypeDescribe = "Particle Swarm Optimization for Active Force Search"
            ' Cleared before the search so that no thrust or force from an earlier analysis on
            ' this instance stays flagged as calculated if the search aborts.
            ThrustIsCalculated = False
            FX = 0

            ' Local Variables
            Dim tempUserCode As New MOD_SoilCodes.General_SoilCode
            Dim UserCodeTempNum As Integer
            Dim Y3Dmin As Double, Y3Dmax As Double
            ' The ground arrays are declared without size and are handed to SetGroundSurfaceArray
            ' before any other use.
            Dim Xground() As Double, Zground() As Double

            ' Initialize user soil code for evaluation
            Call MOD_SoilCodes.Reset_SoilCode(tempUserCode)
            ' The current user soil code number is fetched first because Return_TempUserCode needs
            ' it, together with the stage, to fill tempUserCode. The same number is passed on
            ' later as UserSoilCase1.
            UserCodeTempNum = DS.Return_CurrentUserSoilCode()
            ' tempUserCode, reset just above, is filled for stage MyN and then used by every force
            ' evaluation of this search.
            DS.Return_TempUserCode(MyN, UserCodeTempNum, tempUserCode)

            ' Adjust settings to speed up the search
            SL = DS.SlopeSR(0)
            ' SL is the class-level SlopeSearch taken from the design section's first slope
            ' search. The Enhanced routine and the swarm helpers receive this same object, so the
            ' settings made here apply to every surface they build. Both start increments use
            ' MyDXstart.
            SL.AUTO_DXi = MyDXstart : SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints
            ' DXslice can only narrow the slice width. With SL.DX = 0.5 and DXslice = 0.25 the
            ' width becomes 0.25, with DXslice = 1.0 it stays 0.5, and a DXslice of zero or less
            ' leaves it unchanged.
            If DXslice > 0 Then SL.DX = Math.Min(SL.DX, DXslice)
            ' This raises the iteration cap of SL's own automatic search; the swarm's iteration
            ' count is separate and comes from MyForcePSOParams.MaxIterations.
            SL.AUTO_MaxIter = 1000  ' Increase for PSO efficiency

            ' Possibility to set limits outside the plan for 3D stability
            SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)
            ' Necessary to perform the analysis phases in the desired order and
            ' choose automatically the position of the Y coordinate for the critical failure surface.
            Y3Dmin = YlimMIN : Y3Dmax = YlimMax

            ' Important to set Left groundline on left part of the surface
            SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)

            ' Limits of the search
            If DR_Side <= 0 Then
                ' With DR_Side <= 0 the left end of the surface may range over
                ' XlimitMIN..XlimitMAX while the right end is pinned at PTbase.X. For example,
                ' XlimitMIN = -20, XlimitMAX = -2 and PTbase.X = 0 allow a left end anywhere from
                ' -20 to -2 and fix the right end at 0.
                SL.AUTO_XLmin = XlimitMIN
                SL.AUTO_XLmax = XlimitMAX
                SL.AUTO_XRmax = PTbase.X
                SL.AUTO_XRmin = PTbase.X
            Else
                ' With DR_Side > 0 the case is mirrored: the left end is pinned at PTbase.X and
                ' the right end ranges over XlimitMIN..XlimitMAX.
                SL.AUTO_XLmax = PTbase.X
                SL.AUTO_XLmin = PTbase.X
                SL.AUTO_XRmin = XlimitMIN
                SL.AUTO_XRmax = XlimitMAX
            End If

            ' PSO specific: Initialize population and run optimization
            Call AnalyzeActiveSurfacePSOEnhanced(MyN, DS, tempUserCode, MyB, MySoils, SF, TXT_Up, UserCodeTempNum,
                                              Xground, Zground, False, Y3Dmin, Y3Dmax, MyFRM,
                                              OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface,
                                              MyScratch, OptRecordScratch, P3, Windex)

        End Sub

        ''' <summary>
        ''' Entry point for the passive search, with the same setup as the active entry point, but
        ''' the search side comes from the RS_Side argument. Before AnalyzePassiveSurfacePSOEnhanced
        ''' runs, it also switches SL to automatic mode with Type 1 and records the side in DR_Side
        ''' and MyRS_Side.
        ''' </summary>
        Public Sub AnalyzePassiveSurfacePSO(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                          ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                          ByRef SF As MOD_SlopeStabl.SlidingSurface, ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew,
                                          ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef RS_Side As Integer,
                                          ByRef OptUseEQK As Boolean, ByVal OptUseCustomSurface As Boolean, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                                          ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Windex As Integer)

            ' Sets the type of analysis
            TypeDescribe = "Particle Swarm Optimization for Passive Force Search"
            ' Same reset as in the active entry point, so a failed passive run does not leave an
            ' earlier result flagged as calculated.
            ThrustIsCalculated = False
            FX = 0

            ' Local Variables
            Dim tempUserCode As New MOD_SoilCodes.General_SoilCode
            Dim UserCodeTempNum As Integer
            Dim Y3Dmin As Double, Y3Dmax As Double
            Dim Xground() As Double, Zground() As Double

            ' Initialize user soil code for evaluation
            Call MOD_SoilCodes.Reset_SoilCode(tempUserCode)
            ' The soil code is prepared exactly as in the active search, with tempUserCode reset
            ' before Return_TempUserCode fills it for stage MyN.
            UserCodeTempNum = DS.Return_CurrentUserSoilCode()
            DS.Return_TempUserCode(MyN, UserCodeTempNum, tempUserCode)

            ' Adjust settings to speed up the search
            SL = DS.SlopeSR(0)
            ' Same speed settings as the active search: both start increments come from MyDXstart,
            ' DXslice can only shrink SL.DX, and SL's own cap is 1000.
            SL.AUTO_DXi = MyDXstart : SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints
            If DXslice > 0 Then SL.DX = Math.Min(SL.DX, DXslice)
            SL.AUTO_MaxIter = 1000  ' Increase for PSO efficiency

            ' Possibility to set limits outside the plan for 3D stability
            SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)
            ' Necessary to perform the analysis phases in the desired order and
            ' choose automatically the position of the Y coordinate for the critical failure surface.
            Y3Dmin = YlimMIN : Y3Dmax = YlimMax

            ' Important to set Left groundline on left part of the surface
            SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)

            ' Limits of the search
            If RS_Side <= 0 Then
                ' With RS_Side <= 0 the left end is free between XlimitMIN and XlimitMAX and the
                ' right end is pinned at PTbase.X. The test reads RS_Side because DR_Side is
                ' updated only further down.
                SL.AUTO_XLmin = XlimitMIN
                SL.AUTO_XLmax = XlimitMAX
                SL.AUTO_XRmax = PTbase.X
                SL.AUTO_XRmin = PTbase.X
            Else
                ' With RS_Side > 0 the left end is pinned at PTbase.X and the right end is free
                ' between XlimitMIN and XlimitMAX.
                SL.AUTO_XLmax = PTbase.X
                SL.AUTO_XLmin = PTbase.X
                SL.AUTO_XRmin = XlimitMIN
                SL.AUTO_XRmax = XlimitMAX
            End If

            ' Automatic search with surface type 1 is set after the bounds and before the Enhanced
            ' routine runs, so the initial surface and the swarm are built with these settings.
            SL.AUTO_Use = True
            SL.Type = 1
            ' DR_Side takes the opposite sign of RS_Side: RS_Side = 1 gives DR_Side = -1, and
            ' RS_Side = 0 gives 0.
            DR_Side = -RS_Side
            ' MyRS_Side keeps the passive side for later steps. The Enhanced routine reads it to
            ' set IsOnRightSide and passes it to FindInitialPassiveSurfaceForPSOEnhanced.
            ' InitializeEarthPressurePSOParameters also reads it to choose its starting sentinel.
            MyRS_Side = RS_Side

            ' PSO specific: Initialize population and run optimization
            Call AnalyzePassiveSurfacePSOEnhanced(MyN, DS, tempUserCode, MyB, MySoils, SF, TXT_Up, UserCodeTempNum,
                                             Xground, Zground, False, Y3Dmin, Y3Dmax, MyFRM,
                                             OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface,
                                             MyScratch, OptRecordScratch, P3, Windex)

        End Sub

        ''' <summary>
        ''' Runs the active search proper. It resets the swarm settings, finds an initial surface
        ''' with FindInitialActiveSurfaceForPSOEnhanced and initializes the swarm around it. It then
        ''' runs up to MaxIterations rounds of move, evaluate and update-best, followed by a local
        ''' refinement and finalization into SF. The force is maximized, so the best value starts at
        ''' -10000000. Progress and errors go to TXT_Up, and nothing is rethrown.
        ''' </summary>
        Public Sub AnalyzeActiveSurfacePSOEnhanced(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                         ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring,
                                         ByRef MySoils As List(Of MODsoils.Soil), ByRef SF As MOD_SlopeStabl.SlidingSurface,
                                         ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double,
                                         ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double,
                                         ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean,
                                         ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean,
                                         ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Windex As Integer)

            ' Start time for PSO runtime tracking
            Dim StartTime As Date = Now
            Dim Texted As String

            ' One handler covers every step: any exception ends the search with an error line in
            ' TXT_Up, and FinalizeActiveForcePSOResults is then not reached.
            Try

                ' Initialize PSO parameters
                InitializeEarthPressurePSOParameters()
                ' Active search maximizes, so it always starts from the lower bound
                MyForcePSOStats.GlobalBestForce = -10000000
                ' Syncs the class field with the stats value. The assignment above overrides the
                ' sentinel that InitializeEarthPressurePSOParameters picked from MyRS_Side, so a
                ' leftover passive side cannot make the active search start from +10000000.
                GlobalBestForce = MyForcePSOStats.GlobalBestForce

                ' Show initialization message
                Texted = "Stage " & CStr(MyN) & ": Initializing PSO for Active Force Search (Maximization)"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' Find an initial critical surface to kickstart PSO
                ' Use optimization to get a good starting point
                Dim InitialSurface As ModBorings.SurfaceLine = FindInitialActiveSurfaceForPSOEnhanced(MyN,
                                                                                                        DS,
                                                                                                        tempUserCode,
                                                                                                        MyB,
                                                                                                        MySoils,
                                                                                                        SL,
                                                                                                        Windex,
                                                                                                        UserSoilCase1,
                                                                                                        Xground,
                                                                                                        Zground,
                                                                                                        UseSlopeCodeB,
                                                                                                        y3Dmin,
                                                                                                        y3Dmax,
                                                                                                        OptUseCustomSurface,
                                                                                                        P3,
                                                                                                        TXT_Up)

                ' Store as initial best if found
                If InitialSurface IsNot Nothing Then
                    ' GlobalBestSurface gets its own new SurfaceLine, filled through Copy, rather
                    ' than a reference to InitialSurface.
                    GlobalBestSurface = New ModBorings.SurfaceLine
                    InitialSurface.Copy(InitialSurface, GlobalBestSurface)
                    ' The seed surface is scored with the active wrapper. OptForceUserEL_Left
                    ' follows DR_Side <= 0, the same test that pinned the right end; tanD is 0.0,
                    ' OptSetWaterSideB is True and Cred is 1.0 - RC_Side. Only the field
                    ' GlobalBestForce takes this value, while MyForcePSOStats.GlobalBestForce
                    ' keeps its sentinel here. A NaN result from a failed evaluation is stored as
                    ' is.
                    GlobalBestForce = EvaluateActiveForce(MyN,
                                                          DS,
                                                          tempUserCode,
                                                          MyB,
                                                          MySoils,
                                                          SL,
                                                          InitialSurface,
                                                          Windex,
                                                          UserSoilCase1,
                                                          Xground,
                                                          Zground,
                                                          UseSlopeCodeB,
                                                          y3Dmin,
                                                          y3Dmax,
                                                          OptUseEQK,
                                                          DR_Side <= 0,
                                                          0.0,
                                                          True,
                                                          1.0 - RC_Side,
                                                          P3)

                    ' Rounding to 4 decimals applies only to the message; the stored force keeps
                    ' full precision.
                    Texted = "Initial surface found: Force = " & Math.Round(GlobalBestForce, 4) & DS.ProjectInfo.UnitF
                    Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                End If

                ' Initialize swarm of particles with variations of the critical surface
                If Not InitializeActiveForceSwarm(MyN,
                                                  DS,
                                                  tempUserCode,
                                                  MyB,
                                                  MySoils,
                                                  SL,
                                                  Windex,
                                                  UserSoilCase1,
                                                  Xground,
                                                  Zground,
                                                  UseSlopeCodeB,
                                                  y3Dmin,
                                                  y3Dmax,
                                                  OptUseEQK,
                                                  MyScratch,
                                                  OptRecordScratch,
                                                  P3,
                                                  InitialSurface) Then
                    ' InitialSurface is passed to swarm initialization even when it is Nothing.
                    ' When initialization reports failure, the stage ends with no swarm run,
                    ' refinement or finalization.
                    Texted = "Stage " & CStr(MyN) & ": PSO initialization failed. Aborting calculations."
                    Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                    ' Exit Sub inside the Try leaves before ElapsedTime is set and before the
                    ' completion message.
                    Exit Sub
                End If

                ' SwarmSize is the value set by InitializeEarthPressurePSOParameters: 30 particles
                ' when SearchAlgorithm = 2, otherwise 20.
                Texted = "Stage " & CStr(MyN) & ": PSO started with " & MyForcePSOParams.SwarmSize &
                         " particles for maximum active force"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' Evaluate initial swarm
                EvaluateActiveForceSwarm(MyN,
                                         DS,
                                         tempUserCode,
                                         MyB,
                                         MySoils,
                                         SL,
                                         Windex,
                                         UserSoilCase1,
                                         Xground,
                                         Zground,
                                         UseSlopeCodeB,
                                         y3Dmin,
                                         y3Dmax,
                                         OptUseEQK,
                                         MyScratch,
                                         OptRecordScratch,
                                         P3)

                ' Update initial bests
                UpdateActiveForceBestSolutions()

                ' Calculate swarm statistics
                CalculateActiveForcePSOStatistics()

                ' Main PSO optimization loop with constraints
                Dim FsLocalMax As Double

                ' Iteration 1 evaluates the initialized swarm again without moving it, because
                ' positions are updated only from iteration 2. The loop runs MaxIterations times
                ' (50 with SASpeedMode = 1, else 100) unless the convergence test exits early.
                For iteration As Integer = 1 To MyForcePSOParams.MaxIterations

                    ' Update statistics
                    MyForcePSOStats.CurrentIteration = iteration

                    ' Update velocities and positions with constraints
                    If iteration > 1 Then
                        ' The update receives the same SL whose end limits were set in the entry
                        ' point, and the ground arrays filled by SetGroundSurfaceArray.
                        UpdateActiveForceSwarmVelocitiesAndPositionsConstrained(iteration,
                                                                                Xground,
                                                                                Zground,
                                                                                SL,
                                                                                DS,
                                                                                MyN,
                                                                                P3)
                    End If

                    ' Evaluate the swarm
                    EvaluateActiveForceSwarm(MyN,
                                             DS,
                                             tempUserCode,
                                             MyB,
                                             MySoils,
                                             SL,
                                             Windex,
                                             UserSoilCase1,
                                             Xground,
                                             Zground,
                                             UseSlopeCodeB,
                                             y3Dmin,
                                             y3Dmax,
                                             OptUseEQK,
                                             MyScratch,
                                             OptRecordScratch,
                                             P3)

                    ' Update best solutions
                    UpdateActiveForceBestSolutions()

                    ' Calculate statistics
                    CalculateActiveForcePSOStatistics()

                    ' Show progress
                    If iteration Mod 5 = 0 Or iteration = 1 Then
                        ' Progress is shown at iteration 1 and at every fifth iteration (5, 10, 15
                        ' ...). It reports the stats' best and average force and how many of the
                        ' SwarmSize particles are valid, rounded to four decimals for display
                        ' only.
                        Texted = "PSO Iter " & iteration & "/" & MyForcePSOParams.MaxIterations &
                                 ", Best Force: " & Math.Round(MyForcePSOStats.GlobalBestForce, 4) & DS.ProjectInfo.UnitF &
                                 ", Avg Force: " & Math.Round(MyForcePSOStats.AverageForce, 4) & DS.ProjectInfo.UnitF &
                                 ", Valid: " & MyForcePSOStats.ValidParticles & "/" & MyForcePSOParams.SwarmSize
                        Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                        ' MyFRM may be Nothing; the best surface is drawn and the form repainted
                        ' only when a form is supplied.
                        If MyFRM IsNot Nothing Then
                            DisplayBestActiveForceSolution(MyFRM)
                            MyFRM.Refresh()
                        End If
                    End If

                    ' Adaptive parameter adjustment
                    If MyForcePSOParams.AdaptiveParameters Then
                        ' InitializeEarthPressurePSOParameters sets AdaptiveParameters to True, so
                        ' this step runs by default. It comes after the progress report and before
                        ' the convergence test.
                        UpdateActiveForceAdaptiveParameters(iteration)
                    End If

                    ' Check convergence
                    If CheckActiveForceConvergence() Then
                        ' Convergence ends only the swarm phase; local refinement and finalization
                        ' still run after the loop.
                        Texted = "PSO converged at iteration " & iteration
                        Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                        Exit For
                    End If

                    ' Diversity upkeep runs at every tenth iteration after the convergence test,
                    ' so an iteration that converges skips it. With 100 iterations it runs at 10,
                    ' 20, ..., 100.
                    If iteration Mod 10 = 0 Then
                        MaintainActiveForceSwarmDiversity(DS,
                                                          MyN,
                                                          tempUserCode,
                                                          MyB,
                                                          MySoils,
                                                          P3)
                    End If

                Next

                ' Second phase: Local refinement around best solution
                Texted = "Starting local refinement for active force optimization..."
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' Refinement gets the same stage, soil, ground and 3D inputs as the swarm
                ' evaluation. Its return value is kept in FsLocalMax, while the completion message
                ' below reports the class field GlobalBestForce.
                FsLocalMax = LocalActiveForceRefinementSearch(MyN,
                                                              DS,
                                                              tempUserCode,
                                                              MyB,
                                                              MySoils,
                                                              SL,
                                                              Windex,
                                                              UserSoilCase1,
                                                              Xground,
                                                              Zground,
                                                              UseSlopeCodeB,
                                                              y3Dmin,
                                                              y3Dmax,
                                                              OptUseEQK,
                                                              MyScratch,
                                                              OptRecordScratch,
                                                              P3)

                ' Finalize and display results
                FinalizeActiveForcePSOResults(SF, MyN, DS, SL)

                ' Calculate elapsed time
                MyForcePSOStats.ElapsedTime = Now - StartTime

                ' ElapsedTime is measured after finalization, so it covers initialization, the
                ' swarm, refinement and finalization; seconds are rounded to one decimal.
                Texted = "PSO Active Force Search completed. " &
                         "Final Force: " & Math.Round(GlobalBestForce, 4) &
                         DS.ProjectInfo.UnitF &
                         ", Time: " & Math.Round(MyForcePSOStats.ElapsedTime.TotalSeconds, 1) & "s"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

            Catch ex As Exception
                ' Only the message is reported: the exception is not passed to the caller, and the
                ' stage is left without finalized results.
                Texted = "PSO Active Force Error: " & ex.Message
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
            End Try

        End Sub

        ''' <summary>
        ''' Passive version of the Enhanced search, with the same sequence. The best force is
        ''' minimized starting from +10000000, the side comes from MyRS_Side, and each step calls
        ''' the passive swarm helpers. FindInitialPassiveSurfaceForPSOEnhanced also receives
        ''' MyRS_Side, which the active search does not pass.
        ''' </summary>
        Public Sub AnalyzePassiveSurfacePSOEnhanced(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                         ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring,
                                         ByRef MySoils As List(Of MODsoils.Soil), ByRef SF As MOD_SlopeStabl.SlidingSurface,
                                         ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double,
                                         ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double,
                                         ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean,
                                         ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean,
                                         ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Windex As Integer)

            ' Start time for PSO runtime tracking
            Dim StartTime As Date = Now
            Dim Texted As String

            Try

                ' Initialize PSO parameters
                InitializeEarthPressurePSOParameters()
                ' Passive search minimizes, so it always starts from the upper bound
                MyForcePSOStats.GlobalBestForce = 10000000
                ' Syncs the field with the passive sentinel and overrides the value
                ' InitializeEarthPressurePSOParameters chose from MyRS_Side. With MyRS_Side = 0
                ' that routine picks -10000000, which this replaces.
                GlobalBestForce = MyForcePSOStats.GlobalBestForce

                ' True only for MyRS_Side > 0; zero and negative sides both count as left. The
                ' flag fills the OptForceUserEL_Left slot, which the active search fills with
                ' DR_Side <= 0.
                Dim IsOnRightSide As Boolean = False
                If MyRS_Side > 0 Then IsOnRightSide = True

                ' Show initialization message
                Texted = "Stage " & CStr(MyN) & ": Initializing PSO for Passive Force Search (Minimization)"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' Find an initial critical surface to kickstart PSO
                ' Use optimization to get a good starting point
                Dim InitialSurface As ModBorings.SurfaceLine = FindInitialPassiveSurfaceForPSOEnhanced(MyN,
                                                                                                        DS,
                                                                                                        tempUserCode,
                                                                                                        MyB,
                                                                                                        MySoils,
                                                                                                        SL,
                                                                                                        Windex,
                                                                                                        UserSoilCase1,
                                                                                                        Xground,
                                                                                                        Zground,
                                                                                                        UseSlopeCodeB,
                                                                                                        y3Dmin,
                                                                                                        y3Dmax,
                                                                                                        OptUseCustomSurface,
                                                                                                        MyRS_Side,
                                                                                                        P3,
                                                                                                        TXT_Up)

                ' Store as initial best if found
                If InitialSurface IsNot Nothing Then
                    ' Find the initial best surface
                    GlobalBestSurface = New ModBorings.SurfaceLine
                    ' As in the active search, the best surface is a separate new SurfaceLine
                    ' filled through Copy.
                    InitialSurface.Copy(InitialSurface, GlobalBestSurface)
                    ' Only the field GlobalBestForce is set from this evaluation, with tanD 0.0,
                    ' OptSetWaterSideB True and Cred 1.0 - RC_Side, the same fixed values the
                    ' active search uses.
                    GlobalBestForce = EvaluatePassiveForce(MyN,
                                                           DS,
                                                           tempUserCode,
                                                           MyB,
                                                           MySoils,
                                                           SL,
                                                           InitialSurface,
                                                           Windex,
                                                           UserSoilCase1,
                                                           Xground,
                                                           Zground,
                                                           UseSlopeCodeB,
                                                           y3Dmin,
                                                           y3Dmax,
                                                           OptUseEQK,
                                                           IsOnRightSide,
                                                           0.0,
                                                           True,
                                                           1.0 - RC_Side,
                                                           P3)

                    Texted = "Initial surface found: Force = " & Math.Round(GlobalBestForce, 4) & DS.ProjectInfo.UnitF
                    Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                End If

                ' Initialize swarm of particles with variations of the critical surface
                If Not InitializePassiveForceSwarm(MyN,
                                                   DS,
                                                   tempUserCode,
                                                   MyB,
                                                   MySoils,
                                                   SL,
                                                   Windex,
                                                   UserSoilCase1,
                                                   Xground,
                                                   Zground,
                                                   UseSlopeCodeB,
                                                   y3Dmin,
                                                   y3Dmax,
                                                   OptUseEQK,
                                                   MyScratch,
                                                   OptRecordScratch,
                                                   P3,
                                                   InitialSurface) Then
                    ' A passive initialization failure ends the stage in the same way as the
                    ' active one: no swarm run, no refinement, no finalization and no elapsed
                    ' time.
                    Texted = "Stage " & CStr(MyN) & ": PSO initialization failed. Aborting calculations."
                    Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                    Exit Sub
                End If

                Texted = "Stage " & CStr(MyN) & ": PSO started with " & MyForcePSOParams.SwarmSize &
                         " particles for minimum passive force"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' Evaluate initial swarm
                EvaluatePassiveForceSwarm(MyN,
                                          DS,
                                          tempUserCode,
                                          MyB,
                                          MySoils,
                                          SL,
                                          Windex,
                                          UserSoilCase1,
                                          Xground,
                                          Zground,
                                          UseSlopeCodeB,
                                          y3Dmin,
                                          y3Dmax,
                                          OptUseEQK,
                                          MyScratch,
                                          OptRecordScratch,
                                          P3)

                ' Update initial bests
                UpdatePassiveForceBestSolutions()

                ' Calculate swarm statistics
                CalculatePassiveForcePSOStatistics()

                ' Main PSO optimization loop with constraints
                Dim FsLocalMin As Double

                ' Same schedule as the active loop: iteration 1 only re-evaluates, and later
                ' iterations move then evaluate. Progress is shown every fifth iteration, the
                ' adaptive update and the convergence exit follow, and diversity upkeep runs every
                ' tenth.
                For iteration As Integer = 1 To MyForcePSOParams.MaxIterations

                    ' Update statistics
                    MyForcePSOStats.CurrentIteration = iteration

                    ' Update velocities and positions with constraints
                    If iteration > 1 Then
                        UpdatePassiveForceSwarmVelocitiesAndPositionsConstrained(iteration,
                                                                                 Xground,
                                                                                 Zground,
                                                                                 SL,
                                                                                 DS,
                                                                                 MyN,
                                                                                 P3)
                    End If

                    ' Evaluate the swarm
                    EvaluatePassiveForceSwarm(MyN,
                                              DS,
                                              tempUserCode,
                                              MyB,
                                              MySoils,
                                              SL,
                                              Windex,
                                              UserSoilCase1,
                                              Xground,
                                              Zground,
                                              UseSlopeCodeB,
                                              y3Dmin,
                                              y3Dmax,
                                              OptUseEQK,
                                              MyScratch,
                                              OptRecordScratch,
                                              P3)

                    ' Update best solutions
                    UpdatePassiveForceBestSolutions()

                    ' Calculate statistics
                    CalculatePassiveForcePSOStatistics()

                    ' Show progress
                    If iteration Mod 5 = 0 Or iteration = 1 Then
                        ' The best and average values come from the stats filled by
                        ' UpdatePassiveForceBestSolutions and CalculatePassiveForcePSOStatistics
                        ' in this iteration.
                        Texted = "PSO Iter " & iteration & "/" & MyForcePSOParams.MaxIterations &
                                 ", Best Force: " & Math.Round(MyForcePSOStats.GlobalBestForce, 4) & DS.ProjectInfo.UnitF &
                                 ", Avg Force: " & Math.Round(MyForcePSOStats.AverageForce, 4) & DS.ProjectInfo.UnitF &
                                 ", Valid: " & MyForcePSOStats.ValidParticles & "/" & MyForcePSOParams.SwarmSize
                        Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                        If MyFRM IsNot Nothing Then
                            DisplayBestPassiveForceSolution(MyFRM)
                            MyFRM.Refresh()
                        End If
                    End If

                    ' Adaptive parameter adjustment
                    If MyForcePSOParams.AdaptiveParameters Then
                        UpdatePassiveForceAdaptiveParameters(iteration)
                    End If

                    ' Check convergence
                    If CheckPassiveForceConvergence() Then
                        Texted = "PSO converged at iteration " & iteration
                        Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
                        Exit For
                    End If

                    ' Diversity upkeep runs at multiples of ten and is skipped on a converging
                    ' iteration, because the Exit For comes first.
                    If iteration Mod 10 = 0 Then
                        MaintainPassiveForceSwarmDiversity(DS,
                                                           MyN,
                                                           tempUserCode,
                                                           MyB,
                                                           MySoils,
                                                           P3)
                    End If

                Next

                ' Second phase: Local refinement around best solution
                Texted = "Starting local refinement for passive force optimization..."
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

                ' The refinement result goes into FsLocalMin, while the completion message reports
                ' the class field GlobalBestForce.
                FsLocalMin = LocalPassiveForceRefinementSearch(MyN,
                                                               DS,
                                                               tempUserCode,
                                                               MyB,
                                                               MySoils,
                                                               SL,
                                                               Windex,
                                                               UserSoilCase1,
                                                               Xground,
                                                               Zground,
                                                               UseSlopeCodeB,
                                                               y3Dmin,
                                                               y3Dmax,
                                                               OptUseEQK,
                                                               MyScratch,
                                                               OptRecordScratch,
                                                               P3)

                ' Finalize and display results
                FinalizePassiveForcePSOResults(SF, MyN, DS, SL)

                ' Calculate elapsed time
                MyForcePSOStats.ElapsedTime = Now - StartTime

                ' The elapsed time covers everything from StartTime through finalization and is
                ' rounded to one decimal of a second.
                Texted = "PSO Passive Force Search completed. " &
                         "Final Force: " & Math.Round(GlobalBestForce, 4) &
                         DS.ProjectInfo.UnitF &
                         ", Time: " & Math.Round(MyForcePSOStats.ElapsedTime.TotalSeconds, 1) & "s"
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)

            Catch ex As Exception
                ' Errors are shown in TXT_Up, not rethrown, and the passive results are not
                ' finalized.
                Texted = "PSO Passive Force Error: " & ex.Message
                Call MOD_DeepCalculator.Update_TXTbox(TXT_Up, Texted)
            End Try

        End Sub

        ''' <summary>
        ''' Calculates the optimal scale to use for the initial surface distortion.
        ''' It averages the ratio between the horizontal movements of the target surface and those of the reference surface.
        ''' </summary>
        ''' <param name="targetSurface">Surface compared with the reference</param>
        ''' <param name="referenceSurface">Surface used as reference</param>
        ''' <returns>Scale value to use to distort the reference surface to obtain an initial solution</returns>
        Private Function CalculateOptimalScale(ByRef targetSurface As ModBorings.SurfaceLine,
                                               ByRef referenceSurface As ModBorings.SurfaceLine) As Double

            ' Every failure path of this function returns 1.0, the neutral multiplier.
            Try
                ' A missing surface on either side gives the neutral scale 1.0.
                If targetSurface Is Nothing OrElse referenceSurface Is Nothing Then Return 1.0

                ' GetUpperBound(0) is the last point index, not the count, so points 0..5 give 5.
                ' npReference is read from targetSurface and npTarget from referenceSurface; only
                ' their equality is used.
                Dim npReference As Integer = targetSurface.PT.GetUpperBound(0)
                Dim npTarget As Integer = referenceSurface.PT.GetUpperBound(0)

                ' Surfaces with different numbers of points cannot be compared point by point, so
                ' the neutral 1.0 is returned.
                If npReference <> npTarget Then Return 1.0

                ' Calculate scale based on surface similarity
                Dim totalScale As Double = 0
                Dim validPoints As Integer = 0

                ' Point 0 is the anchor: each later point's X offset from point 0 is compared
                ' between the two surfaces, and Z is ignored. Example: reference X = 0, 2, 4 and
                ' target X = 1, 4, 7 give offsets 2, 4 and 3, 6, both ratios are 1.5, and the
                ' scale is 1.5.
                For i As Integer = 1 To npReference
                    Dim refHorizontalMovement As Double = referenceSurface.PT(i).X - referenceSurface.PT(0).X
                    Dim targetHorizontalMovement As Double = targetSurface.PT(i).X - targetSurface.PT(0).X
                    ' Reference offsets of 0.001 or less are skipped, so no division by zero
                    ' occurs. The absolute value makes a mirrored surface give a positive ratio: a
                    ' target offset of -3 over a reference offset of 2 counts as 1.5.
                    If Math.Abs(refHorizontalMovement) > 0.001 Then
                        totalScale += Math.Abs(targetHorizontalMovement / refHorizontalMovement)
                        validPoints += 1
                    End If
                Next

                ' If every reference offset was skipped, or the surfaces have only point 0, no
                ' ratio exists and 1.0 is returned.
                If validPoints > 0 Then
                    Return totalScale / validPoints
                Else
                    Return 1.0
                End If

            Catch ex As Exception
                Return 1.0
            End Try
        End Function

        ''' <summary>
        ''' Resets the swarm settings and statistics before each search and clears the stored best
        ''' surface. The settings depend only on SearchAlgorithm and SASpeedMode. The starting best
        ''' force depends on MyRS_Side, although both Enhanced routines overwrite it right after
        ''' this call.
        ''' </summary>
        Private Sub InitializeEarthPressurePSOParameters()
            With MyForcePSOParams
                ' Based on complexity and accuracy settings
                .SwarmSize = If(SearchAlgorithm = 2, 30, 20)
                ' SASpeedMode = 1 halves the cap to 50 iterations; otherwise it is 100. Counting
                ' the round before the loop, the swarm is evaluated at most 101 times.
                .MaxIterations = If(SASpeedMode = 1, 50, 100)
                ' The run starts with inertia 0.9 and cognitive and social coefficients of 2.0.
                ' Because AdaptiveParameters is True, the adaptive update in the main loop runs on
                ' these starting values every iteration.
                .InertiaWeight = 0.9
                .CognitiveCoeff = 2.0
                .SocialCoeff = 2.0
                ' VelocityClamp, ConvergenceThreshold, ElitismCount, ScaleParticleRatio and
                ' ForceToleranceRatio are fixed here for every run; no input of this routine
                ' changes them.
                .VelocityClamp = 0.5
                .ConvergenceThreshold = 0.001
                .AdaptiveParameters = True
                .ElitismCount = 3
                .ScaleParticleRatio = 0.3
                .ForceToleranceRatio = 0.002
            End With

            ' Statistics are zeroed so that values from a previous stage or search do not show up
            ' in the new run's progress messages.
            With MyForcePSOStats
                .CurrentIteration = 0
                ' For active case we maximize (minimum = -infinity)
                ' For passive case we minimize (maximum = +infinity)
                .GlobalBestForce = If(MyRS_Side <> 0, 10000000, -10000000)
                .AverageForce = 0
                .SwarmDiversity = 0
                .ConvergedParticles = 0
                .ValidParticles = 0
                .ElapsedTime = TimeSpan.Zero
                .ForceImprovement = 0
            End With

            ' The class field mirrors the stats sentinel: a nonzero MyRS_Side gives +10000000 and
            ' zero gives -10000000.
            GlobalBestForce = MyForcePSOStats.GlobalBestForce
            ' Clearing the stored surface means that, when no initial surface is found, there is
            ' no best surface until the swarm's update step sets one.
            GlobalBestSurface = Nothing

        End Sub

#End Region

    End Class

End Module
End Namespace
