' Computes the total vertical and horizontal stress at a 3D point of a design section for one
' stage. Each result is a sum of contributions from buildings, footings, line loads, strip
' surcharges, train loads and extruded structures. The Quick wrappers choose the stage and wall
' from the wall index at x and then call the full functions. Each source runs inside its own Try
' block, so a source that throws adds 0 instead of stopping the sum. The horizontal footing sum
' gives each active footing its own load factor and can drop footings on one side of the point.
Imports DEEPEX2014.Mod_Math
Imports System.Speech
Imports Elegant.Ui
Imports ClipperLib
Imports LimitStateFunctions
Imports CS_BindingListDerived
Imports DeepEx2014.DEEPEX_FORM_NEW
Imports DeepEx2014.DEEPEX_FORM
Imports DeepEx2014.DeepEx
Imports Microsoft.VisualBasic.FileIO
Imports DeepEx2014.Deep_EX_Triangulation
Imports KellermanSoftware.NeatUpload
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_DesignSections

    Public WhatCalledMe As String
    ''' <summary>
    ''' Starts at -1, which is outside every list index.
    ''' </summary>
    Public CopyDesignSectionIndex As Int32 = -1
    Public UserIsDeletingStagesNow As Boolean

    Public UpdateFormMainNewTabsNow As Boolean
    Public UseCodeMode As Boolean = False
    Public CodeModeIndex As Integer = 0
    Public Default_UseCodeMode As Boolean = False
    Public Default_CodeModeIndex As Integer = 0
    Public Default_ConcCode As Integer
    Public Default_SteelCode As Integer
    Public Default_SteelCodeULT As Integer
    Public BackUp_Directory As String
    Public AutoSave As Boolean = False
    Public AutoSaveTime As Integer = 10


#Region "New Upgraded 3D Functions"

    Public Function Calculate_SZ3D_AtPointQuick(ByRef MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef qPERMcalculated As Boolean, ByRef IncludeFieldSurchargesB As Boolean, ByRef P3 As Project3D_Deep) As Double
        ' GetWallIndexAtX can return a negative value, and the next line clamps it to 0. For
        ' example, a result of -1 makes the function use Staging(0).
        Dim i As Integer = DS.GetWallIndexAtX(x)
        i = Math.Max(i, 0)

        ' AngleFromY is converted to radians before it is passed on. Only the extruded-structure
        ' intersection test inside Calculate_SZ3D_AtPoint uses it.
        Dim THETArad As Double = RAD(DS.AngleFromY)


        ' Passes False and 1.0, so this quick path never applies a standard factor to the train or
        ' extruded-structure loads.
        Dim SZ3D_TOTAL As Double = Calculate_SZ3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, x, y, z, v, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, DS, tempUserCode, qPERMcalculated, IncludeFieldSurchargesB, P3, THETArad, False, 1.0)


        Return SZ3D_TOTAL
    End Function

    Public Function Calculate_SZ3D_AtPoint(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef FT As List(Of Footing), ByRef LL As List(Of LineLoad), ByRef SUR As List(Of Surcharge), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef qPERMcalculated As Boolean, ByRef IncludeFieldSurchargesB As Boolean, ByRef P3 As Project3D_Deep, ByRef THETArad As Double, Optional UseStandardFactorB As Boolean = False, Optional StandardFactor As Double = 1.0) As Double


        Dim SZ, SZ_BF, SZ_FT, SZ_LL, SZ_SUR, gammaF_1, gammaF_2 As Double

        ' Both load factors are read from the first soil code entry. Indexing S(0) throws if the
        ' code has no entries.
        gammaF_1 = tempUserCode.S(0).F_LV
        gammaF_2 = tempUserCode.S(0).F_LP

        ' Fixed at 0 and handed to each extruded structure as its soil case index.
        Dim BI As Integer = 0

        Dim SZ_Train As Double
        ' Accumulates over every active extruded structure. It starts at 0, so it stays 0 when no
        ' structure applies.
        Dim SZ_ETS As Double = 0


        ' Building footings come first because their result decides the qPERMcalculated flag that
        ' is handed to the line and strip loads.
        Try
            SZ_BF = Calculate_SZ_BuildingFootings_AtPoint(MyN, BL, x, y, z, v, ST, MyW, DS, tempUserCode, P3)
        Catch ex As Exception
            SZ_BF = 0
        End Try

        ' qPERMcalculated is ByRef and is only ever ORed here. Once a nonzero building or footing
        ' stress has set it, it stays True for the caller. The line- and strip-load calls also
        ' receive it ByRef.
        qPERMcalculated = qPERMcalculated Or (SZ_BF <> 0.0)

        Try
            SZ_FT = Calculate_SZ_Footings_AtPoint(MyN, FT, x, y, z, v, ST, MyW, DS, P3)
        Catch ex As Exception
            SZ_FT = 0
        End Try


        qPERMcalculated = qPERMcalculated Or (SZ_FT <> 0.0)

        Try
            ' Line and strip loads are given the first soil code entry, not the whole code.
            SZ_LL = Calculate_SZ_LineLoads_AtPoint(MyN, LL, x, y, z, v, ST, DS, qPERMcalculated, tempUserCode.S(0))
        Catch ex As Exception
            SZ_LL = 0
        End Try

        Try
            SZ_SUR = Calculate_SZ_StripLoads_AtPoint(MyN, SUR, x, y, z, v, ST, MyW, DS, qPERMcalculated, False, tempUserCode.S(0), P3) 'GAMMAf ISN'T USED IN THE HUBELER FUNCTION!!!
        Catch ex As Exception
            SZ_SUR = 0
        End Try
        If SZ_SUR > 0 Then
            SZ_SUR = SZ_SUR
        End If



        Try

            Dim tempText As String = ""
            ' SZ_Train is not assigned when there are no trains or when the call throws. It then
            ' keeps its VB default of 0 in the sum below.
            If DS.Trains.Count > 0 Then

                SZ_Train = TrainLoadCalculator.CalculateTrainTrackLoadsAtPoint_Qz(DS.Trains, MyN, Nothing, ST, MOD_DrawDeepEX2D.nWINDEX, DS, tempUserCode, 0, tempText, ST.DR_Side, UseStandardFactorB, StandardFactor, False, Nothing, P3.Borings(DS.BoringIndex), P3.Soils, MyW, DS.GetWallSection(MOD_DrawDeepEX2D.nWINDEX, P3), Nothing, P3, x, y, z, v)


            End If

        Catch ex As Exception

        End Try


        ' Extruded structures are added after this sum, because each of them is given SZ_SUR as an
        ' input.
        SZ = SZ_BF + SZ_FT + SZ_LL + SZ_SUR + SZ_Train

        Try

            ' The wall position always comes from Staging(0), not from the stage passed in. The
            ' intersection test therefore uses the same origin for every wall index.
            Dim WallX As Double = DS.Staging(0).MyWall.X
            Dim WallY As Double = DS.Staging(0).MyWall.Y


            ' The section extends from the first left-surface point to the stage's right limit.
            ' Only structures that cross this span contribute.
            Dim LeftBound As Double = ST.SurfaceL(0).X
            Dim RightBound As Double = ST.GetRightXLimit()


            ' Each structure has its own Try block, so one failing structure adds nothing and the
            ' loop moves on. The outer Try catches errors while the bounds are being read.
            If P3.ExtrudedStructures.Count > 0 Then
                For Each [Structure] As ExtrudedStructure In P3.ExtrudedStructures
                    Try
                    If [Structure].IntersectsWithCrossSection(WallX, WallY, THETArad, LeftBound, RightBound) Then
                        If [Structure].IsActive(MyN) Then
                            Dim tempSZ As Double = SZ_ETS
                            ' The call returns only this structure's share. The prior total is
                            ' saved before the call and added back after it, so the shares
                            ' accumulate.
                            SZ_ETS = [Structure].CalculateSurchargeOnPointVertical(MyN, ST, MOD_DrawDeepEX2D.nWINDEX, DS.ProjectInfo.UnitSystem, tempUserCode, BI, DS, ST.DR_Side, SZ_SUR, UseStandardFactorB, StandardFactor, P3.Soils, Nothing, P3, x, y, z, True, v)
                            SZ_ETS += tempSZ
                        End If
                    End If
                    Catch exStructure As Exception

                    End Try
                Next
            End If
        Catch ex As Exception

        End Try

        ' The extruded-structure total is added last, after all other sources.
        SZ += SZ_ETS

        Return SZ

    End Function
    Public Function Calculate_SX3D_AtPointQuick(ByRef MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef DS As DesignSection, ByVal IgnoreSide As Integer, ByRef THETArad As Double, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquations As Boolean, ByRef tempWarningMindlin As Boolean, ByRef P3 As Project3D_Deep) As Double
        ' The same clamp as in the vertical quick path applies: a negative wall index falls back
        ' to stage entry 0.
        Dim i As Integer = DS.GetWallIndexAtX(x)
        i = Math.Max(i, 0)

        ' IgnoreSide is passed twice. It sets the side filter for footings and line loads, and
        ' also IgnoreSideStripSurcharges, so strip surcharges use the same side rule.
        Dim SX3D_TOTAL As Double = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, x, y, z, v, DS.Staging(i).S(MyN), DS.Staging(i).MyWall, DS, IgnoreSide, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, UseRigidityEquations, tempWarningMindlin, P3, IgnoreSide)


        Return SX3D_TOTAL
    End Function
    Public Function Calculate_SX3D_AtPoint(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef FT As List(Of Footing), ByRef LL As List(Of LineLoad), ByRef SUR As List(Of Surcharge), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByVal IgnoreSide As Integer, ByRef THETArad As Double, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquations As Boolean, ByRef tempWarningMindlin As Boolean, ByRef P3 As Project3D_Deep, Optional IgnoreSideStripSurcharges As Int32 = 0) As Double

        Dim SX, SX_BF, SX_FT, SX_LL, SX_SUR, gammaF_1, gammaF_2 As Double

        gammaF_1 = tempUserCode.S(0).F_LV
        gammaF_2 = tempUserCode.S(0).F_LP
        ' The stage's elastic-load setting is read once and used only by the line-load
        ' calculation.
        Dim ElasticLoads As Double = ST.mElasticLoads


        Dim EchoString As String = ""

        Dim SX_Train As Double

        ' The building result is computed with gammaF_2 and a fixed False flag. It is not passed
        ' through the per-footing load factors.
        Try
            SX_BF = Calculate_SX_BuildingFootings_AtPoint(MyN, BL, x, y, z, v, ST, MyW, DS, IgnoreSide, THETArad, gammaF_2, False, P3)
        Catch ex As Exception
            SX_BF = 0
        End Try

        Try
            ' Footings are summed with per-footing load factors, which depend on DR_Side,
            ' SoilCase1 and the standard-factor settings. EchoString is passed on to the
            ' load-factor routine.
            SX_FT = Calc_SX3D_Footings_AtPoint(MyN, FT, ST, x, y, z, IgnoreSide, THETArad, MyW, v, DR_Side, DS, tempUserCode, SoilCase1, EchoString, UseStandardFactorB, StandardFactor, tempWarningMindlin, P3)

        Catch ex As Exception
            SX_FT = 0
        End Try


        Try
            SX_LL = Calculate_SH_LineLoads_AtPoint(MyN, LL, x, y, z, v, ST, MyW, DS, IgnoreSide, tempUserCode.S(0), ElasticLoads, P3)

        Catch ex As Exception
            SX_LL = 0
        End Try


        Try
            ' Strip surcharges apply their own side filter through IgnoreSideStripSurcharges,
            ' which is 0 unless the caller sets it.
            SX_SUR = Calculate_SH_StripLoads_AtPoint(MyN, SUR, x, y, z, v, ST, MyW, DS, UseRigidityEquations, tempUserCode.S(0), P3, IgnoreSideStripSurcharges)
        Catch ex As Exception
            SX_SUR = 0
        End Try
        If SX_SUR > 0 Then
            SX_SUR = SX_SUR
        End If


        Try
            Dim tempText As String = ""
            If DS.Trains.Count > 0 Then

                ' Unlike the vertical path, the train calculation here gets DR_Side and IgnoreSide
                ' from the caller instead of from the stage.
                SX_Train = TrainLoadCalculator.CalculateTrainTrackLoadsAtPoint(DS.Trains, MyN, Nothing, ST, MOD_DrawDeepEX2D.nWINDEX, DS, tempUserCode, 0, tempText, DR_Side, UseStandardFactorB, StandardFactor, False, Nothing, P3.Borings(DS.BoringIndex), P3.Soils, MyW, DS.GetWallSection(MOD_DrawDeepEX2D.nWINDEX, P3), Nothing, P3, x, y, z, v, IgnoreSide)


            End If

        Catch ex As Exception

        End Try
        ' Works the same as SZ_ETS in the vertical path, but calls the horizontal surcharge
        ' routine and uses SoilCase1 as the soil case index.
        Dim SX_ETS As Double = 0
        Try

            Dim WallX As Double = DS.Staging(0).MyWall.X
            Dim WallY As Double = DS.Staging(0).MyWall.Y


            Dim LeftBound As Double = ST.SurfaceL(0).X
            Dim RightBound As Double = ST.GetRightXLimit()


            If P3.ExtrudedStructures.Count > 0 Then
                For Each [Structure] As ExtrudedStructure In P3.ExtrudedStructures
                    Try
                    If [Structure].IntersectsWithCrossSection(WallX, WallY, THETArad, LeftBound, RightBound) Then
                        If [Structure].IsActive(MyN) Then
                            Dim tempSXETS As Double = SX_ETS
                            ' The prior total is saved and added back after the call, so every
                            ' intersecting active structure adds its share.
                            SX_ETS = [Structure].CalculateSurchargeOnPoint(MyN, ST, MOD_DrawDeepEX2D.nWINDEX, DS.ProjectInfo.UnitSystem, tempUserCode, SoilCase1, DS, DR_Side, SX_SUR, UseStandardFactorB, StandardFactor, P3.Soils, Nothing, P3, x, y, z, True, v)
                            SX_ETS += tempSXETS
                        End If
                    End If
                    Catch exStructure As Exception

                    End Try
                Next
            End If
        Catch ex As Exception

        End Try

        ' All six contributions are summed. Any source that failed or did not apply adds 0.
        SX = SX_BF + SX_FT + SX_LL + SX_SUR + SX_Train + SX_ETS

        Return SX

    End Function

    Public Function Calc_SX3D_Footing_AtPoint(ByRef MyN As Integer, ByRef FT As Footing, ByRef ST As Stage, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByVal IgnoreSide As Integer, ByRef THETArad As Double, ByRef MyW As WallInstance, ByRef v As Double, ByVal MyLF As Double, ByRef tempWarningMindlin As Boolean, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

        Dim SX_FT As Double
        ' Passed to Footing_Sx as a fixed 1.
        Dim InPreConsistentStart As Double = 1

        ' An inactive footing returns the default 0.
        If Not FT.IsActive(MyN) Then Return SX_FT
        ' IgnoreSide -1 keeps only points left of the footing (x < FT.x), and 1 keeps only points
        ' right of it. Any other value skips the filter. For example, with IgnoreSide = 1, FT.x =
        ' 5 and x = 3, the function returns 0.
        Select Case IgnoreSide
            Case Is = -1
                If x < FT.x Then
                Else
                    Return SX_FT
                End If
            Case Is = 1
                If x > FT.x Then
                Else
                    Return SX_FT
                End If
        End Select

        ' SX_FT is handed to Footing_Sx together with the load factor MyLF and is returned
        ' afterwards. It starts at 0.
        Footing_Sx(FT, MyN, ST, x, y, z, SX_FT, InPreConsistentStart, MyW, v, THETArad, MyLF, tempWarningMindlin, DS, P3, Nothing)

        Return SX_FT

    End Function

    ''' <summary>
    ''' Sums the factored horizontal stress of all footings active in stage MyN. A footing that
    ''' throws adds 0, and the loop goes on with the next footing.
    ''' </summary>
    Public Function Calc_SX3D_Footings_AtPoint(ByRef MyN As Integer, ByRef FT As List(Of Footing), ByRef ST As Stage, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByVal IgnoreSide As Integer, ByRef THETArad As Double, ByRef MyW As WallInstance, ByRef v As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef tempWarningMindlin As Boolean, ByRef P3 As Project3D_Deep)

        Dim i As Integer
        Dim LoadFactor_Footing As Double
        Dim SX As Double
        Dim SX_FT As Double

        For i = 0 To FT.Count - 1 Step 1
            Try

                ' Both values are reset on every pass. Without the reset, an inactive footing
                ' would add the previous footing's stress again.
                SX_FT = 0
                LoadFactor_Footing = 1
                If FT.Item(i).IsActive(MyN) Then

                    ' The footing centre is transformed into the section frame, using the first
                    ' wall's position and the section angle. Only its X is used, to pick the load
                    ' factor.
                    Dim nodX As Node3D = FT.Item(i).ReturnTransformedCenterCoord(DS.MyWall(0).X, DS.MyWall(0).Y, DS.AngleFromY, MyN)

                    ' Each footing gets its own factor from the load-combination rules, which
                    ' depend on stage, side, soil case and the standard-factor settings.
                    LoadFactor_Footing = MOD_LoadCombinations.LoadFactor_Footing(MyN, FT.Item(i), i, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, nodX.X)

                    SX_FT = Calc_SX3D_Footing_AtPoint(MyN, FT.Item(i), ST, x, y, z, IgnoreSide, THETArad, MyW, v, LoadFactor_Footing, tempWarningMindlin, DS, P3)

                End If
                ' Runs for active and inactive footings alike. An inactive footing adds the 0 set
                ' above.
                SX += SX_FT

            Catch e As Exception

            End Try
        Next

        Return SX


    End Function

#End Region


End Module
End Namespace
