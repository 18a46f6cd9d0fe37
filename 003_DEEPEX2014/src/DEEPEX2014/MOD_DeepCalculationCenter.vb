' Searches for the wall tip elevation that gives a design section enough toe embedment.
' Optimize_ToeEmbedment picks the stage with the lowest toe FS and runs the supported search for
' it, falling back to the cantilever search if that call throws. Both searches end in one loop
' that lowers the tip step by step. Each step rebuilds wall elevations, water pressures and soil
' springs, recalculates the stage, and then checks toe FS plus the optional pile axial and
' hydraulic checks. The found length is written to the stage's wall only when the search succeeds.
Option Explicit On
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports DeepEx2014.MOD_BoringClass
Imports DeepEx2014.MOD_DesignSectionClass
Imports DeepEx2014.MOD_StageClass
Imports DeepEx2014.MOD_StageHolders
Imports DeepEx2014.MOD_Walls
Imports DeepEx2014.MOD_WallTemplate
Imports DeepEx2014.MOD_WallResults
Imports DeepEx2014.MOD_Arrays
Imports DeepEx2014.MOD_Piles
Imports DeepEx2014.MOD_Supports
Imports DeepEx2014.MOD_DeepCalculator
Imports DeepEx2014.MOD_SoilCodes
Imports DeepEx2014.MODsoils

Imports DeepEx2014.MOD_HypGeoCalcEng
Imports DeepEx2014.MOD_WaterCalc

Imports DeepEx2014.MODprojectInfo
Imports DeepEx2014.MOD_ScratchWriter

Namespace DEEPEX2014
Module MOD_DeepCalculationCenter
    Partial Public Class DeepCalculationManager
        Public Sub New()

        End Sub
        Public Function Optimize_ToeEmbedment(ByRef MyB As Boring, ByRef MyR As DEEP_Redesign, ByVal Windex As Integer, ByRef MySoils As List(Of SOIL), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByVal ImpactIndex As Integer, ByRef DSindex As Integer, ByRef TXT_MSG As TextBox, ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef UseCustomLineMode As Boolean, ByRef MyFRM As FormMainNew, ByRef ImpactFromWindex() As Integer, ByRef tempsoils As List(Of SOIL), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Boolean
            Dim MyP As ProjectInformation = DS.ProjectInfo
            Dim FSmin As Double
            ' Index of the stage with the lowest toe FS, with ties going to the later stage; the
            ' whole search runs for that stage alone, and its impact entry is taken from
            ' ImpactFromWindex.
            Dim MyN As Integer = StageCriticalToeFS(DS, Windex)
            Dim NumSupports As Integer
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    Use a Toe FS= " & FSmin)
            Try
                NumSupports = DS.Supports.Count - 1

                ' The required FS is Toe_FS when DS.Supports has any entry. Any exception thrown
                ' here, including one from inside the search, goes to the catch, which reruns the
                ' search with the cantilever FS from the state the first attempt left in MyW.
                Return Optimize_ToeEmbedment_withSupports(MyN, DS.Staging(Windex).Wres, DS.Staging(Windex).S, DS.Staging(Windex).Water, P3.Borings(DS.BoringIndex), DS.Supports, DS.DEEP_RED, MyP, Windex, tempsoils, tempUserCode, DS, TXT_Up, ImpactFromWindex(MyN), DSindex, TXT_MSG, PBAR, PBARbase, DS.UseCustomLineMode, MyFRM, MyScratch, P3)

            Catch ex As Exception

                Return Optimize_ToeEmbedment_NoSupports(MyN, DS.Staging(Windex).Wres, DS.Staging(Windex).S, DS.Staging(Windex).Water, P3.Borings(DS.BoringIndex), DS.DEEP_RED, MyP, Windex, tempsoils, tempUserCode, DS, TXT_Up, ImpactFromWindex(MyN), DSindex, DS.UseCustomLineMode, TXT_MSG, PBAR, PBARbase, MyFRM, MyScratch, P3)
            End Try

        End Function

        Private Function Optimize_ToeEmbedment_NoSupports(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef GWT As GroundWater, ByRef MyB As Boring, ByRef MyR As DEEP_Redesign, ByVal MyI As ProjectInformation, ByVal Windex As Integer, ByRef MySoils As List(Of SOIL), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByVal ImpactFromWindex1 As Integer, ByVal DSindex As Integer, ByRef UseCustomLineMode As Boolean, ByRef TXT_MSG As TextBox, ByRef PBAR As ProgressBar, ByRef PBARBASE As Integer, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, Optional ByVal RequiredToeFS As Double = -1) As Boolean
            Dim Its, MyEL, Test As Double
            ' A negative value means no requirement was passed, so the cantilever FS applies; the
            ' supported path always passes its own value.
            If RequiredToeFS < 0 Then RequiredToeFS = MyR.Toe_FS_Cantilever
            Dim CustomMessage As String
            Dim MaxIt As Integer = 100
            Dim COMPLIES As Boolean = False
            ' The minimum clearance kept between the tip and the project bottom is 5, or 1 when
            ' UnitSystem is 2 or more.
            Dim TipHeight As Double = 5.0
            Dim PBARb As Integer = 0
            If MyI.UnitSystem >= 2 Then TipHeight = 1.0
            ' Drop applied to the tip elevation on each iteration.
            Test = MyR.Toe_DL

            ' Baseline analysis of the critical stage; its ToeFS and ReqToe choose the starting
            ' tip elevation below.
            Conventional_Method(MyN, MyW, ST(MyN), DS.Supports, ST(MyN).Water, MyB, MyI, Windex, MySoils, tempUserCode, DS, TXT_Up, ImpactFromWindex1, DSindex, PBARb, CustomMessage, UseCustomLineMode, ST(MyN).MyXML, MyFRM, DS.Staging(Windex).MyWall, DS.GetWallSection(Windex, P3), MyScratch, P3)
            ' With an FS of at least 1, the search starts ReqToe below that stage's excavation
            ' level; otherwise it starts at the excavation level.
            If ST(MyN).ToeFS >= 1.0 Then
                MyEL = MyW.RES.EL(MyW.RES.iExc(MyN)) - ST(MyN).ReqToe
            Else
                MyEL = MyW.RES.EL(MyW.RES.iExc(MyN))
            End If

            ' Wall length is floored to multiples of IncX (0.5, or 0.25 when UnitSystem > 1);
            ' FHmin is the hydraulic FS limit.
            Dim IncX As Double = 0.5
            Dim FHmin As Double = 1.5
            If DS.ProjectInfo.UnitSystem > 1 Then IncX = 0.25

            ' Forcing the FS to 1 makes the loop run at least once when RequiredToeFS is above 1.
            ' With a requirement of 1 or less, the loop is skipped and the function returns False.
            ST(MyN).ToeFS = 1.0
            Do Until ST(MyN).ToeFS >= RequiredToeFS
' The GoTo jumps below land here. A failed pile or hydraulic check skips the FS test so the tip is
' lowered again, and Its still counts toward MaxIt.
nxt:
                Its += 1
                If Its > MaxIt Then
                    Exit Do
                End If
                ' Example with Top 0, a start EL of -20.3 and a drop of 1: EL becomes -21.3, L
                ' becomes 21.3 and is floored to 21.0 with IncX 0.5, so the tip ends at -21.0.
                MyEL = Math.Round(MyEL - Test, 2)
                MyW.RES.L = Math.Round(MyW.RES.Top - MyEL, 3)
                MyW.RES.L = Math.Round(Int(MyW.RES.L / IncX) * IncX, 3)
                MyEL = MyW.RES.Top - MyW.RES.L
                ST(MyN).WallBottomActive = MyEL
                ' Only tips at least TipHeight above the project bottom are analysed; a deeper tip
                ' ends the search without compliance.
                If MyEL >= MyI.Bottom + TipHeight Then
                    Try
                        ' If the wall geometry cannot be rebuilt, the search stops and returns
                        ' False.
                        SetUpWallElevationsNew(DS.Supports, DS.Staging(Windex), MyB, DS, Windex, True, P3)
                    Catch ex As Exception
                        Exit Do
                    End Try
                    RedimensionWallParameters(MyW, ST.Count - 1, DS, False, -1, Windex, DS.Staging(Windex).MyWall, P3)
                    Try
                        ' Groundwater elevations are reset across the stages; failures here are
                        ' ignored and the iteration continues.
                        Set_GroundWaterEL(DS.Staging(0).Water, 1, DS.GetNumberOfStages, DS, 0)
                    Catch ex As Exception

                    End Try
                    '************************************************
                    ' Need to recalculate for the new dimensions
                    '************************************************
                    DeepCalculator.CalculateLEM_WaterPressuresAndVerticalStresses(MyN, MyW, DS, ST(MyN), GWT, MyB, MySoils, tempUserCode, UseCustomLineMode, Windex, MyI, DS.Staging(Windex).MyWall, MyScratch, P3)

                    '***********************************************
                    'Get New soil pressures because dimensions change
                    '************************************************
                    SetUp_SoilSpringStrengths(MyB, MyW, ST, GWT, MySoils, tempUserCode, DS, True, Windex, UseCustomLineMode, True, DS.Staging(Windex).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)
                    ' After the new strengths are set, the stage 0 springs are rebuilt as at-rest
                    ' springs and reset.
                    SetUp_SoilSprings_AtRest(0, MyW)
                    Reset_SoilSprings(0, MyW)

                    Calc_Message = "Optimizing toe embedment for Stage " & MyN & ControlChars.NewLine
                    Calc_Message &= "Previous Iteration " & Its - 1 & ", Wall bottom EL= " & Math.Round(MyW.RES.Top - MyW.RES.L, 3) & ", FS= " & Math.Round(ST(MyN).ToeFS, 3) & ControlChars.NewLine
                    Calc_Message &= "Performing iteration " & Its
                    ' Progress text goes to the main form's progress box; any error writing it is
                    ' swallowed.
                    Try
                        MyMainForm.TXT_Anal_PRG.Text &= Calc_Message
                    Catch ex As Exception

                    End Try
                    ' CalculateStage takes the progress base ByRef, so it is restored afterwards
                    ' to let each iteration start from the same base.
                    Dim PBARb0 As Integer = PBARBASE
                    DeepCalculator.CalculateStage(MyN, MyW, ST(MyN), DS.Supports, DS.Staging(Windex).S(MyN).Water, MyB, MyI, Windex, MySoils, tempUserCode, DS, TXT_Up, ImpactFromWindex1, DSindex, TXT_MSG, PBAR, PBARBASE, UseCustomLineMode, MyFRM, False, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(Windex).MyWall, DS.GetWallSection(Windex, P3), MyScratch, P3)
                    PBARBASE = PBARb0

                    ' Optional pile check: a compression ratio above 1 rejects this tip and lowers
                    ' it again.
                    If ST(MyN).Use_FS_AxialGeotech_ForOpt Then
                        MyW.SetMaxMinAxialForces(MyN)
                        PileSettings(0).WallAxialGeotechCapacityCalcs(MyN, DS, Windex, ST(MyN).DR_Side, PileSettings(0), MyB, MySoils, PileSettings(0).UseBonds, MyScratch, P3)
                        If MyW.RAT_PileComp(MyN) > 1.0 Then GoTo nxt
                    End If
                    ' The optional hydraulic check applies only once FShyd has been calculated; a
                    ' value below FHmin (1.5) lowers the tip again.
                    If ST(MyN).USE_FS_HYD_ForOpt Then
                        If ST(MyN).FShydIsCalculated Then
                            If ST(MyN).FShyd < FHmin Then GoTo nxt
                        End If
                    End If
                    ' The length is copied to DS.Staging(Windex).MyWall only on success.
                    If ST(MyN).ToeFS >= RequiredToeFS Then
                        COMPLIES = True
                        DS.Staging(Windex).MyWall.L = MyW.RES.L
                        Exit Do
                    End If

                Else
                    Exit Do
                End If
            Loop
            Return COMPLIES
        End Function
        ''' <summary>
        ''' The same search for a supported wall: the tip is lowered until the toe FS for supported
        ''' walls (Toe_FS) and the pile and hydraulic checks pass; with no supports the cantilever
        ''' FS applies.
        ''' </summary>
        Private Function Optimize_ToeEmbedment_withSupports(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef GWT As GroundWater, ByRef MyB As Boring, ByRef SP As List(Of Support), ByRef MyR As DEEP_Redesign, ByVal MyI As ProjectInformation, ByVal Windex As Integer, ByRef MySoils As List(Of SOIL), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByVal ImpactFromWindex1 As Integer, ByVal DSindex As Integer, ByRef TXT_MSG As TextBox, ByRef PBAR As ProgressBar, ByRef PBARBASE As Integer, ByRef UseCustomLineMode As Boolean, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Boolean
            ' Passing the FS explicitly bypasses the -1 default, so Toe_FS applies whenever SP has
            ' entries.
            Dim RequiredToeFS As Double = If(SP.Count > 0, MyR.Toe_FS, MyR.Toe_FS_Cantilever)
            Return Optimize_ToeEmbedment_NoSupports(MyN, MyW, ST, GWT, MyB, MyR, MyI, Windex, MySoils, tempUserCode, DS, TXT_Up, ImpactFromWindex1, DSindex, UseCustomLineMode, TXT_MSG, PBAR, PBARBASE, MyFRM, MyScratch, P3, RequiredToeFS)
        End Function
        Public Function StageCriticalToeFS(ByRef DS As DesignSection, ByRef Windex As Integer) As Integer
            Return StageCriticalToeFS(DS.Staging(Windex).S)
        End Function
        ''' <summary>
        ''' Returns the index of the smallest ToeFS; the &lt;= test makes ties pick the later stage,
        ''' so FS values 1.2, 0.9, 0.9 give 2. An empty list gives 0.
        ''' </summary>
        Public Function StageCriticalToeFS(ByRef ST As List(Of Stage)) As Integer
            Dim FS As Double = 1.0E+09
            Dim SSindex As Integer = 0
            Dim i As Integer
            For i = 0 To ST.Count - 1
                If ST(i).ToeFS <= FS Then
                    SSindex = i
                    FS = ST(i).ToeFS
                End If
            Next
            Return SSindex

        End Function
    End Class

End Module

End Namespace
