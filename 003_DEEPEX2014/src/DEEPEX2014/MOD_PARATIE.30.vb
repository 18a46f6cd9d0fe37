' Computes wall-side resultants and a safety ratio for a retaining wall at one stage, working node
' by node down the wall's results. Three routines share the same index clamping and an optional
' elevation cutoff found by Find_iAtEL, and integrate a per-node quantity over elevation with the
' trapezoid rule. CalcEquivalentK turns a force into a ratio with a floor value.
' FSparatie_TrueVsActive copies the wall and rebuilds its springs and driving pressures on the
' copy. It then compares the actual wall's side force with the copy's through SoilForceOnWallSide,
' writing both forces back through its ByRef arguments.
Imports DEEPEX2014.MODellipse
Imports DEEPEX2014.MODparatieBase
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_ELY
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Boundaries
Imports DEEPEX2014.MODneurons
Imports DEEPEX2014.MODmatrix


Namespace DEEPEX2014
    Partial Module MOD_PARATIE

        ''' <summary>
        ''' Trapezoid-rule sum of the earthquake pressure over elevation for stage MyN, using EQJ at
        ''' the upper node and EQI at the lower node of each interval. MySide &lt;= 0 keeps only
        ''' positive pressures; any other side keeps only negative ones and returns their magnitude.
        ''' For example, with EL 10 and 8 and EQJ(0)=5, EQI(1)=-3, side 0 gives 2*0.5*(5+0)=5, while
        ''' side 1 gives 2*0.5*|0-3|=3. Any exception returns 0.
        ''' </summary>
        Public Function EQForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer, Optional ByRef DoALL As Boolean = False, Optional ByRef MySide As Integer = 0, Optional ByRef UseELlimit As Boolean = False, Optional ByRef ELlimit As Double = 0) As Double
            Dim i As Integer
            Dim ibegin As Integer
            Dim imax As Integer
            Dim iL As Integer
            Try
                ' The upper bound of SpLI is the last node index, and every range end is clamped
                ' to it.
                iL = MyW.SpLI.GetUpperBound(0)
                ibegin = Math.Min(i0, iL)
                ibegin = Math.Max(i0, 0)
                ' The range end is held between ibegin and the last node; when it equals ibegin
                ' the loop runs no interval and the result is 0.
                imax = iEnd
                imax = Math.Min(imax, iL)
                imax = Math.Max(imax, ibegin)
                ' DoALL extends the sum to the last node, whatever iEnd was.
                If DoALL = True Then imax = iL
                If UseELlimit = False Then
                    If MySide <= 0 Then
                        For i = ibegin To imax - 1
                            EQForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * (Math.Max(MyW.EQJ(i, MyN), 0) + Math.Max(MyW.EQI(i + 1, MyN), 0))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            EQForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * Math.Abs((Math.Min(MyW.EQJ(i, MyN), 0) + Math.Min(MyW.EQI(i + 1, MyN), 0)))
                        Next i
                    End If
                Else
                    Dim iATlimit As Integer
                    ' With an elevation cutoff, a positive node index from Find_iAtEL replaces the
                    ' range end, overriding iEnd and DoALL. A result of 0 or less keeps the
                    ' earlier end.
                    iATlimit = Find_iAtEL(MyW, ELlimit)
                    If iATlimit > 0 Then
                        imax = Math.Max(iATlimit, 0)
                        imax = Math.Min(iATlimit, iL)
                    End If
                    If MySide <= 0 Then
                        For i = ibegin To imax - 1
                            EQForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * (Math.Max(MyW.EQJ(i, MyN), 0) + Math.Max(MyW.EQI(i + 1, MyN), 0))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            EQForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * Math.Abs((Math.Min(MyW.EQJ(i, MyN), 0) + Math.Min(MyW.EQI(i + 1, MyN), 0)))
                        Next i
                    End If
                End If
            Catch ex As Exception
                EQForceOnWallSide = 0
            End Try
        End Function

        ''' <summary>
        ''' Same range and cutoff logic as the earthquake sum, but it integrates the signed wave
        ''' values uWaveL or uWaveR with no clipping, so opposite signs cancel. For example, uWaveL
        ''' of 4 and 2 over a 3-unit interval adds 3*0.5*6=9.
        ''' </summary>
        Public Function WaveForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer, Optional ByRef DoALL As Boolean = False, Optional ByRef MySide As Integer = 0, Optional ByRef UseELlimit As Boolean = False, Optional ByRef ELlimit As Double = 0) As Double
            Dim i As Integer
            Dim ibegin As Integer
            Dim imax As Integer
            Dim iL As Integer
            Try
                iL = MyW.SpLI.GetUpperBound(0)
                ibegin = Math.Min(i0, iL)
                ibegin = Math.Max(i0, 0)
                imax = iEnd
                imax = Math.Min(imax, iL)
                imax = Math.Max(imax, ibegin)
                If DoALL = True Then imax = iL
                If UseELlimit = False Then
                    If MySide <= 0 Then
                        For i = ibegin To imax - 1
                            WaveForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * ((MyW.uWaveL(i, MyN) + MyW.uWaveL(i + 1, MyN)))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            WaveForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * ((MyW.uWaveR(i, MyN) + MyW.uWaveR(i + 1, MyN)))
                        Next i
                    End If
                Else
                    Dim iATlimit As Integer
                    iATlimit = Find_iAtEL(MyW, ELlimit)
                    If iATlimit > 0 Then
                        imax = Math.Max(iATlimit, 0)
                        imax = Math.Min(iATlimit, iL)
                    End If
                    If MySide <= 0 Then
                        For i = ibegin To imax - 1
                            WaveForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * ((MyW.uWaveL(i, MyN) + MyW.uWaveL(i + 1, MyN)))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            WaveForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * 0.5 * ((MyW.uWaveR(i, MyN) + MyW.uWaveR(i + 1, MyN)))
                        Next i
                    End If
                End If
            Catch ex As Exception
                WaveForceOnWallSide = 0
            End Try
        End Function

        ''' <summary>
        ''' Ratio DXF/(DH*AveSVE1), floored at MinVal. For example, DXF=30, DH=5, AveSVE1=20 gives
        ''' 0.3, kept with MinVal 0.25 and raised to 0.5 with MinVal 0.5.
        ''' </summary>
        Public Function CalcEquivalentK(ByRef DXF As Double, ByRef DH As Double, ByRef AveSVE1 As Double, ByRef MinVal As Double) As Double
            Try
                ' Double division by zero does not throw in .NET, so a zero denominator is checked
                ' here and takes the same fallback of 1.
                If DH * AveSVE1 = 0 Then
                    CalcEquivalentK = 1
                Else
                    CalcEquivalentK = DXF / (DH * AveSVE1)
                End If
            Catch ex As Exception
                CalcEquivalentK = 1
            End Try
            ' The floor also applies to the fallback of 1, so a MinVal above 1 is returned as is.
            CalcEquivalentK = Math.Max(CalcEquivalentK, MinVal)
        End Function

        Public Function AverageSoilVerticalForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer, ByRef DoALL As Boolean, ByRef MySide As Integer, ByRef UseELlimit As Boolean, ByRef ELlimit As Double) As Double
            Dim i As Integer
            Dim ibegin As Integer
            Dim imax As Integer
            Dim iL As Integer
            Try
                iL = MyW.SpLI.GetUpperBound(0)
                ibegin = Math.Min(i0, iL)
                ibegin = Math.Max(i0, 0)
                imax = iEnd
                imax = Math.Min(imax, iL)
                imax = Math.Max(imax, ibegin)
                If DoALL = True Then imax = iL
                If UseELlimit = False Then
                    If MySide <= 0 Then 'left
                        For i = ibegin To imax - 1
                            ' Each term is the interval height times the sum of its two end
                            ' values; the halving is applied once, at the return.
                            AverageSoilVerticalForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * (MyW.SpLJ(i).Sv(MyN) + MyW.SpLI(i + 1).Sv(MyN))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            AverageSoilVerticalForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * (MyW.SpRJ(i).Sv(MyN) + MyW.SpRI(i + 1).Sv(MyN))
                        Next i
                    End If
                Else
                    Dim iATlimit As Integer
                    iATlimit = Find_iAtEL(MyW, ELlimit)
                    If iATlimit > 0 Then
                        imax = Math.Max(iATlimit, 0)
                        imax = Math.Min(iATlimit, iL)
                    End If
                    If MySide <= 0 Then 'left
                        For i = ibegin To imax - 1
                            AverageSoilVerticalForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * (MyW.SpLJ(i).Sv(MyN) + MyW.SpLI(i + 1).Sv(MyN))
                        Next i
                    Else
                        For i = ibegin To imax - 1
                            AverageSoilVerticalForceOnWallSide += (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * (MyW.SpRJ(i).Sv(MyN) + MyW.SpRI(i + 1).Sv(MyN))
                        Next i
                    End If
                End If
            Catch ex As Exception
                AverageSoilVerticalForceOnWallSide = 0
            End Try
            ' Dividing by the full elevation span turns the sum into an average. For example, EL
            ' 10, 8, 4 with end values 100/120 and 120/160 gives (2*220+4*280)/6=260, halved to
            ' 130. An empty range skips the division and returns 0.
            If ibegin <> imax Then AverageSoilVerticalForceOnWallSide /= (MyW.RES.EL(ibegin) - MyW.RES.EL(imax))
            Return AverageSoilVerticalForceOnWallSide * 0.5
        End Function

        Public Function FSparatie_TrueVsActive(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyWactual As WallResults, ByRef Windex As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef MyGWTY As GroundWaterStageData, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode, ByRef TXT_Up As Object, ByRef FXavailable As Double, ByRef FXmobilized As Double, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MyXML_Result, ByRef MyFRM As FormMainNew, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Double

            ' -1 flags that no ratio could be formed; the final branch overwrites it on every path
            ' that reaches the end.
            FSparatie_TrueVsActive = -1
            Dim pstr As String
            Dim tmpstr1 As String
            tmpstr1 = vbTab & vbTab
            pstr = ""
            Dim stg As Integer
            stg = DS.GetNumberOfStages
            Dim MyW As WallResults
            Try
                ' All later spring and pressure changes are made on this copy MyW, so MyWactual
                ' keeps its computed results for the comparison at the end. If the copy throws,
                ' the error is shown and execution continues.
                Call MOD_Walls.CopyWall(MyWactual, MyW, stg, True, True, True, True, True, DS, False, 0, True, True, True, Windex, True, False, False)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Dim i As Integer
            'needed for slope excav wall frictions
            If MyWinst.UseRT_Wall = False Then
                ' When the RT wall option is off, BL and BR are rebuilt and every node up to Nd is
                ' set to Asin(1), which is pi/2 radians.
                ReDim MyW.BL(MyW.RES.M.GetUpperBound(0))
                ReDim MyW.BR(MyW.RES.M.GetUpperBound(0))
                For i = 0 To MyW.Nd
                    MyW.BL(i) = Math.Asin(1)
                    MyW.BR(i) = Math.Asin(1)
                Next i
            End If
            ' The order matters: springs are activated, then given strengths, then SV_Springs and
            ' SetUp_SPRpressures run on that state before the driving side is decided.
            Call Activate_Springs(MyN, MyW, ST, DS, Windex, MyWinst)
            Call SetUp_SoilSpringStrengthsOneStage(MyN, MyB, MyW, ST, MyGWTY, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyWinst, P3.Soils, P3)
            'if you dont do this you can have soil condition problems for DFR walls
            SV_Springs(MyN, MyW)
            SetUp_SPRpressures(MyN, MyW, ST, True, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
            Dim recalcStagefr As Boolean
            Dim driveside As Integer
            Dim effy As Integer
            Dim fx_resisting As Double
            Dim fx_driving As Double
            Dim FailPathFound As Boolean
            Dim WedgePathFound As Boolean
            WedgePathFound = False
            FailPathFound = False
            recalcStagefr = False
            ' The excavation and surface node indices are stored for this stage; the wedge check
            ' below receives the excavation index.
            MyW.RES.iExc(MyN) = Find_iExc(MyW, ST)
            MyW.RES.iSUR(MyN) = Find_iSur(MyW, ST)
            ' The left wall uses the stage itself as both stage arguments. The right wall, only
            ' when enabled, passes the first staging set's stage MyN as the second stage.
            If Windex = 0 Then
                driveside = DrivingSide(MyN, MyW, ST, ST, MyGWTY, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyWinst, P3)
            ElseIf Windex = 1 And DS.UseRightWall = True Then
                driveside = DrivingSide(MyN, MyW, ST, DS.Staging(0).S(MyN), MyGWTY, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyWinst, P3)
            End If
            ' A side of 0, including the case where neither wall branch ran, is treated as the
            ' left side -1. effy takes the opposite sign.
            If driveside = 0 Then driveside = -1
            If driveside = -1 Then effy = 1
            If driveside = 1 Then effy = -1
            Calc_Message = "Calculate FS True/Active Stage " & MyN & " Calculations ****************************" & vbNewLine
            Calc_Message += "Conventional: Driving Pressure Calculations Check if Wedge Solution must be used" & vbNewLine
            Call Update_TXTbox(TXT_Up, Calc_Message)
            'check if a surface slope FS solution must be attempted
            Dim spsureffy As Boolean
            Dim salpha As Double
            ' The surface angle is read for the side that drives: left when driveside <= 0, right
            ' otherwise.
            If driveside <= 0 Then
                spsureffy = SingleStageSurfaceAlpha(salpha, ST, True)
            Else
                spsureffy = SingleStageSurfaceAlpha(salpha, ST, False)
            End If
            'setup base angle bottom and wall friction
            If spsureffy = True And salpha <> 0 Then
                'do surface solve
                Calc_Message = "Wall: Driving pressures with single surface angle and Ka equation." & MyN & vbNewLine
                Call Update_TXTbox(TXT_Up, Calc_Message)
                FailPathFound = True
                pstr = "" 'no print stuff for this call
                Dim SkipWallFriction As Boolean
                SkipWallFriction = False
                ' With the analytical wedge method, wall friction is skipped inside this
                ' surface-angle routine.
                If ST.Drive_PressureMethod = DriveMeth.Analytical_Wedge Then SkipWallFriction = True
                ' This path sets FailPathFound, so the conventional Ka block below is skipped.
                Call Drive_Ka_Alpha_DFR(MyN, MyW, ST, driveside, salpha, 0, False, True, pstr, tmpstr1, MyXML, MyWinst, P3.Soils, P3.GeneralInfo, SkipWallFriction)
            ElseIf spsureffy = True And Math.Round(salpha, 3) = 0 Then
                'don't do anything effective sigma = total sigma
            Else
                'do Active wedge solve
                If Windex = 0 Then 'left wall water bottom and not close form bottom
                    Calc_Message = "Left wall: Driving pressures wedge solution under progress for stage " & MyN & vbNewLine
                    Call Update_TXTbox(TXT_Up, Calc_Message)
                    ' The wedge result is kept in WedgePathFound, but FailPathFound stays False,
                    ' so the conventional calculations below still run after the wedge check.
                    WedgePathFound = Check_Slope_Active_Solution(MyN, MyW, MyGWTY, 1, ST, ST, driveside, MyW.RES.iExc(MyN), MyI.UnitSystem, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode, MyFRM, False, True, MyWinst, MyScratch, P3, Windex)
                ElseIf Windex = 1 And DS.UseRightWall = True Then 'this calc should be considered wrong
                    Calc_Message = "Right wall: Driving pressures wedge solution under progress for stage " & MyN & vbNewLine
                    Call Update_TXTbox(TXT_Up, Calc_Message)
                    WedgePathFound = Check_Slope_Active_Solution(MyN, MyW, MyGWTY, 1, ST, DS.Staging(0).S(MyN), driveside, MyW.RES.iExc(MyN), MyI.UnitSystem, MySoils, tempUserCode, DS, TXT_Up, UseCustomLineMode, MyFRM, False, True, MyWinst, MyScratch, P3, Windex)
                End If
            End If
            'when you are all done setting driveing if the surface solution was not used then do the active calculations
            ' when they are done but they alread will have all the other settings from the above procedure
            If FailPathFound = False Then
                Calc_Message = "Stage " & MyN & " Calculations " & vbNewLine
                Calc_Message += "Conventional: Active Driving Pressure Calculations" & vbNewLine
                Call Update_TXTbox(TXT_Up, Calc_Message)
                ' Conventional driving pressures on the copy, followed by wall friction: the
                ' general recalculation when the RT wall is off and ST.UseWallFRA is set, or the
                ' RT wall angles otherwise, and then Drive_ShMIN_Clays.
                Call Drive_Ka(MyN, MyW, driveside)
                'Drive on R like just add friction on R then remove it then add it on L and remove it.
                'Calculators only use L and then use sign to denote which side 
                'do active solutions cable solve first
                If MyWinst.UseRT_Wall = False Then
                    If ST.UseWallFRA Then
                        Call Drive_ReCALC_WallFriction(MyN, driveside, MyW, ST, pstr, tmpstr1, False, MyXML, MyWinst, P3.Soils, P3.GeneralInfo)
                    End If
                Else
                    Call Set_RT_Wall_Angles(DS.Staging(0).RT_Wal, MyW, MyWinst)
                    Call Drive_ReCALC_WallFriction_With_Bwall(MyN, driveside, MyW, ST, False, True, pstr, tmpstr1, MyWinst, P3.Soils)
                End If
                Call Drive_ShMIN_Clays(MyN, MyW, driveside, ST, MyB, True, MySoils, tempUserCode, pstr, tmpstr1, MyXML, P3.GeneralInfo)

            End If
            ' Both outputs are cleared first, so any branch that does not set them reports 0.
            FXmobilized = 0
            FXavailable = 0

            Try
                ' The same call is made on the modified copy and on the actual wall: all nodes,
                ' the driving side, and a cutoff at the stage's WallBottomActive elevation. Any
                ' failure counts as a zero force.
                fx_resisting = SoilForceOnWallSide(MyW, MyN, 0, 100, True, driveside, True, ST.WallBottomActive)
            Catch ex As Exception
                fx_resisting = 0
            End Try
            Try
                fx_driving = SoilForceOnWallSide(MyWactual, MyN, 0, 100, True, driveside, True, ST.WallBottomActive)
            Catch ex As Exception
                fx_driving = 0
            End Try
            ' Both forces zero gives -1. A zero copy force with a nonzero actual force gives a
            ' capped 10. Otherwise the result is the actual force over the copy's force, rounded
            ' to 3 decimals; for example, 150 over 120 gives 1.25, and a zero actual force gives
            ' 0.
            If fx_resisting = 0 And fx_driving = 0 Then
                FSparatie_TrueVsActive = -1
            ElseIf fx_driving <> 0 And fx_resisting = 0 Then
                FSparatie_TrueVsActive = 10
                FXmobilized = fx_driving
            Else
                FSparatie_TrueVsActive = Math.Round(fx_driving / fx_resisting, 3)
                FXmobilized = fx_driving
                FXavailable = fx_resisting
            End If

            Return FSparatie_TrueVsActive
        End Function


    End Module
End Namespace
