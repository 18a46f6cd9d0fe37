' Works out how supports, walls and soil-nail facings resist one trial slip surface in a
' slope-stability check, mostly as moments about the slip centre SLP. MSE_ReinfLEapproachMobLE
' turns one support's mobilized force per unit width into a moment. In one tieback option it
' instead adds the force components straight onto the crossed slice and returns zero. MresistWalls
' sums M_FX_resist_Wall over active walls; each wall's shear is limited by its factored capacity
' and by the soil reaction below the slip. FZ_resist_Wall and PlaceWallFZcomponentsOnSlices spread
' wall axial tension onto the slices next to the wall slice, and the Draw_SlipSlices overload
' supplies pens to the full drawing routine.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Dynamic
Imports DEEPEX2014.MOD_SoilCodes
Imports System.Diagnostics.Eventing.Reader
Imports System.ComponentModel
Imports Clipper2Lib
Imports Microsoft.Extensions.Logging
Imports Newtonsoft.Json
Imports System.Reflection.Emit
Imports DeepExLink
Imports DEEPEX2014.MOD_ArmorConnections
Imports DEEPEX2014.MOD_GM_Bearing
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Returns the resisting moment of support SP at stage MyN about slip centre SLP, per unit
        ''' width (forces are divided by spacing SP.S). SUP_Type picks the force: 0 uses the
        ''' computed Fx, 1 the allowable PallSTR, 2 the ultimate PultSTR, and 3 switches supports
        ''' off. The result is zero when the support is inactive, misses the slip, or has already
        ''' been written onto a slice.
        ''' </summary>
        Function MSE_ReinfLEapproachMobLE(ByRef SP As Support, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyB As Boring, ByRef SLP As SlopePoint, ByRef DR_Side As Integer, ByRef R As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep, Optional IncludeSoilReinf As Boolean = True) As Double

            ' shear is only set in the tieback branch, but it is added to the result at the very
            ' end, after the moment.
            Dim shear As Double, Moment As Double

            '**************
            Dim tF As Double
            Dim tFp As Double
            Dim x As Double
            Dim y As Double
            Dim an As Double
            Dim i As Integer
            Dim FR As Double
            '****************


            '********************************************************
            'Reinforced Slope Stability (Leshchinsky 2004)
            '********************************************************
            Dim bWallCalculated As Boolean
            ' Mobilized support force per unit width; every lever-arm and slice-force formula
            ' below uses it.
            Dim FxMobMSE As Double

            Dim bFoundReinforcedSoil As Integer

            ' Zero is the result for every early Exit Function below, since tF and Moment are only
            ' locals.
            MSE_ReinfLEapproachMobLE = 0

            If SP.IsActive(MyN) = False Then Exit Function

            ' SUP_Type 3 means supports are not counted, so nothing is computed.
            If SL.SUP_Type = 3 Then
                Exit Function
            End If


            ' xll and xul give the slip's horizontal span, from the left edge of the first slice
            ' to the right edge of the last. The wall-anchor cases test anchor heads and free
            ' lengths against this span.
            Dim xll As Double = S.Slices(LBound(S.Slices)).Xs1 'X location of the sliding surface at slices
            Dim xul As Double = S.Slices(UBound(S.Slices)).Xs2 'X location of the sliding surface at slices
            Dim temp_sLIce_Reinf_Obj As Double
            Dim temp_sLIce_Reinf_Actual As Double
            Dim Total_reinf_Dist_CAP As Double = 0
            Dim dblF As Double = 0
            ' Set when tieback forces have been added to slice fields; the moment step at the end
            ' is then skipped so the force is not counted twice.
            Dim bAppliedOnSlice As Boolean = False

            Select Case SP.Type
                Case 0  'Tieback

                    ' EFF_Tieback sets tF and tFp (pull-out limits), the crossing point x, y, the
                    ' crossed slice index i, and bWallCalculated through its ByRef arguments; the
                    ' code below reads all of them.
                    Dim ResistF As Double = EFF_Tieback(MyN, SP, S, MyB, P3.Tiebacks, tF, tFp, DR_Side, MyU, MySoils, tempUserCode, DS, x, y, i, bWallCalculated, UseCustomLineMode, UseSlopeCodeB, P3)

                    dblF = 1

                    Select Case SL.SUP_Type
                        Case 0
                            ' The structural force is capped by the pull-out limit, then divided
                            ' by spacing, e.g. Fx = -120, tF = 80, S = 2 gives min(120, 80) / 2 =
                            ' 40.
                            FxMobMSE = Math.Min(Math.Abs(SP.Fx(MyN)), tF) / SP.S
                        Case 1
                            FxMobMSE = Math.Min(SP.PallSTR(MyN), tF) / SP.S
                        Case 2
                            ' Ultimate mode is capped by the ultimate pull-out value tFp rather
                            ' than tF.
                            FxMobMSE = Math.Min(SP.PultSTR(MyN), tFp) / SP.S
                    End Select

                    ' A zero or negative mobilized force adds no shear or slice force.
                    If FxMobMSE > 0 Then
                        If bWallCalculated = False Then
                            '*************************************************************
                            'Determine The Moment Component
                            '***************************************
                            an = Math.PI - S.Slices(i).an
                            '*******************************************************
                            'calculate Moment
                            '****************
                            If SL.Option_IncreaseBaseShearDueToTiebacks = False Then
                                FR = SP.Angle * Math.PI / 180

                                ' Without increased base shear, the tieback effect becomes a
                                ' shear-derived moment from the slice base angle (an = π minus the
                                ' slice angle) and the slice friction angle.
                                shear = Moment_ForceShearAtSlice(FxMobMSE, FR, x, y, SLP.X, SLP.Y, an, S.Slices(i).FR)

                                ' The factor is capped at 1, so it can only reduce the shear.
                                If SL.UseFactorForTiebackShear = True Then shear *= Math.Min(SL.FactorTiebackShear, 1)
                            Else
                                Dim tempFactor As Double = 1
                                ' Unlike the moment path, this factor is used uncapped.
                                If SL.UseFactorForTiebackShear = True Then tempFactor = SL.FactorTiebackShear

                                ' Here the force is resolved along the slice base and stored on
                                ' the slice itself, so the slice equations carry it instead of a
                                ' separate moment.
                                S.Slices(i).tBtiebacks += ForceShearAtSlice_DueToF(tempFactor * FxMobMSE, SP.Angle * Math.PI / 180, x, y, SLP.X, SLP.Y, an, S.Slices(i).FR)

                                '************************************************************************************
                                'Shear Component = (1) YES for Method-Error-Analysis
                                'Leshchinsky, D. (2016). "Searching for the Truth: Limit Equilibrium of Reinforced Soil."
                                'GeoAmericas 2016, 3-Rd Pan-American Conference of Geosynthetics,
                                'Iguazu Falls, Brazil, 3-6 April 2016. (invited paper)
                                S.Slices(i).nTiebacks += FxMobMSE * Math.Sin(SP.Angle * Math.PI / 180 + S.Slices(i).anDIR)

                                'ActiveF
                                S.Slices(i).TpTiebacks += FxMobMSE * Math.Abs(Math.Cos(SP.Angle * Math.PI / 180 + S.Slices(i).anDIR))


                                ' Global X and Y parts of the support force, e.g. 40 at 30° gives
                                ' FsupX = 34.6 and FsupY = 20.
                                S.Slices(i).FsupX += FxMobMSE * Math.Cos(SP.Angle * Math.PI / 180)
                                S.Slices(i).FsupY += FxMobMSE * Math.Sin(SP.Angle * Math.PI / 180)
                                ' Makes the function exit before the moment step, so this path
                                ' returns 0.
                                bAppliedOnSlice = True


                                ' The normal component at the wall is only computed when this
                                ' option is off.
                                If SL.IgnoreTiebackNormalAtWall = False Then
                                    '*************************************************************
                                    'Determine The Normal Component
                                    '***************************************
                                    Dim FYnormalXX As Integer = (PverticalTiebackSupportAtPointOfApplication(MyN, SP, S, FYnormalXX, DS, i))
                                End If
                            End If
                        Else


                            ' When the tieback meets the wall, the soil at the crossing point
                            ' supplies the friction angle. The base angle is π/2 for i = 0 and
                            ' 3π/2 for i > 0, and no shear is added when that soil has no friction
                            ' angle.
                            If i = 0 Then 'UsedTributaryLength
                                Dim limit As Boolean = UseSoilMassParameters(x, y)
                                Dim tempsoil As MODsoils.Soil = SoilAt_XYZ(MyN, x, y, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, limit, P3.Slabs, P3)
                                If tempsoil.FR > 0 Then
                                    FR = SP.Angle * Math.PI / 180
                                    shear = Moment_ForceShearAtSlice(FxMobMSE, FR, x, y, SLP.X, SLP.Y, Math.PI / 2, tempsoil.FR)
                                End If
                            ElseIf i > 0 Then
                                Dim limit As Boolean = UseSoilMassParameters(x, y)
                                Dim tempsoil As MODsoils.Soil = SoilAt_XYZ(MyN, x, y, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, limit, P3.Slabs, P3)
                                If tempsoil.FR > 0 Then
                                    FR = SP.Angle * Math.PI / 180
                                    shear = Moment_ForceShearAtSlice(FxMobMSE, FR, x, y, SLP.X, SLP.Y, Math.PI + Math.PI / 2, tempsoil.FR)
                                End If

                            End If


                        End If
                    End If

                    ' Taken as absolute so the tieback shear always adds to the resisting moment.
                    shear = Math.Abs(shear)
                ' Wall anchor: the support contributes only when its head lies in the slip's span
                ' and its free length, ending at SP.X − Lfree·cos(angle), is not wholly inside it.
                Case 1 '***************************
                    '*****************************************************
                    '       Wall Tieback (Anchored Wall)
                    '*****************************************************
                    '  Now we need to find if the Wall is active for this section

                    If Math.Cos(SP.Angle * Math.PI / 180) >= 0 Then
                        If SP.X > xul Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        ' Free end example: X = 10, Lfree = 6, angle 0 gives 4; with xll = 2 this
                        ' end lies inside the span, so the anchor is skipped.
                        If SP.X >= xul And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= xll Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        If SP.X < xll Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                    Else
                        If SP.X < xll Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        If SP.X > xul Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        If SP.X >= xll And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= xul Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                    End If

                    'if tiebacks force are open then then we have no Moment
                    'Closed ends have Moment 

                    tF = 1.0#

                    ' This sign is later multiplied by −DR_Side to orient the horizontal moment
                    ' term for the driving side.
                    dblF = -1.0 'We use TieBackAnchor on the Left Side of The wall


                    ' No pull-out cap is applied for wall anchors; only the chosen force divided
                    ' by spacing.
                    Select Case SL.SUP_Type
                        Case 0
                            FxMobMSE = SP.Fx(MyN) / SP.S
                        Case 1
                            FxMobMSE = SP.PallSTR(MyN) / SP.S
                        Case 2
                            FxMobMSE = SP.PultSTR(MyN) / SP.S
                    End Select


                ' Same span tests as Case 1, but the sign of cos(angle) decides the side: pointing
                ' one way gives dblF = 1, the other −1.
                Case 2 '***************************
                    '*****************************************************
                    '       Wall Tieback (Anchored Wall)
                    '*****************************************************
                    '  Now we need to find if the Wall is active for this section

                    If SP.X < xll Then tF = 0 : Moment = 0 : Exit Function
                    If SP.X > xul Then tF = 0 : Moment = 0 : Exit Function

                    ' A negative cosine means the tendon runs toward increasing X from the head.
                    If Math.Cos(SP.Angle * Math.PI / 180) < 0 Then
                        '**************** Tieback is to the right of Wall ***********************************************
                        '                    xll------------xul
                        '      -----------x========================
                        '******************************************************************************************
                        If SP.X >= xll And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= xul Then
                            ' The free length ends inside the slip span, so the bond zone does not
                            ' cross the slip.
                            tF = 0 : Moment = 0 : Exit Function
                        End If
                        '     --------------------------x============================
                        dblF = 1


                    Else
                        '****************Tieback is to the left of Wall ***********************************************
                        '                   xll------------xul
                        '      ===========================x--------------
                        '******************************************************************************************
                        If SP.X >= xul And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= xll Then
                            ' Mirror test for a tendon running toward decreasing X.
                            tF = 0 : Moment = 0 : Exit Function
                        End If
                        '     =======================x--------------
                        dblF = -1.0
                    End If

                    tF = 1.0#

                    Select Case SL.SUP_Type
                        Case 0
                            FxMobMSE = SP.Fx(MyN) / SP.S
                        Case 1
                            FxMobMSE = SP.PallSTR(MyN) / SP.S
                        Case 2
                            FxMobMSE = SP.PultSTR(MyN) / SP.S
                    End Select

                ' Same direction tests as Cases 1 and 2 but without the general span check first,
                ' and the sign is always −1.
                Case 3 '***************************
                    '*****************************************************
                    '       Wall Tieback (Anchored Wall)
                    '*****************************************************
                    '  Now we need to find if the Wall is active for this section

                    If Math.Cos(SP.Angle * Math.PI / 180) < 0 Then
                        If SP.X < xll Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        If SP.X >= xll And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= xul Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                    Else
                        If SP.X > xul Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                        If SP.X >= xul And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= xll Then
                            tF = 0 : Moment = 0
                            Exit Function
                        End If
                    End If


                    dblF = -1.0

                    tF = 1.0#


                    Select Case SL.SUP_Type
                        Case 0
                            FxMobMSE = SP.Fx(MyN) / SP.S
                        Case 1
                            FxMobMSE = SP.PallSTR(MyN) / SP.S
                        Case 2
                            FxMobMSE = SP.PultSTR(MyN) / SP.S
                    End Select
                ' Only the head has to lie within the slip span. The computed Fx is used for every
                ' SUP_Type, since tF = 1.
                Case 4
                    If SP.X < xll Then tF = 0 : Moment = 0 : Exit Function
                    If SP.X > xul Then tF = 0 : Moment = 0 : Exit Function

                    tF = 1.0#
                    dblF = 1.0
                    FxMobMSE = tF * SP.Fx(MyN) / SP.S

                ' Same rule as Case 4: in-span head, Fx per unit width, positive sign.
                Case 5
                    If SP.X < xll Then tF = 0 : Moment = 0 : Exit Function
                    If SP.X > xul Then tF = 0 : Moment = 0 : Exit Function

                    dblF = 1.0
                    tF = 1.0#
                    FxMobMSE = tF * SP.Fx(MyN) / SP.S

                ' Soil reinforcement contributes only when IncludeSoilReinf is set.
                ' CAP_MSE_Reinforcement_Tension returns the tension the reinforcement can carry at
                ' the slip and sets i to the crossed slice.
                Case 8, 9, 10 'Soil Reinf.
                    'Soil Reinforcement (user)
                    If IncludeSoilReinf = True Then
                        Dim SOIL_SLOPE_FR As Double = SP.Angle * Math.PI / 180
                        Dim SOIL_Reinf_FR As Double = SOIL_SLOPE_FR + Math.PI

                        '*************
                        'Add Tension Force
                        dblF = 1.0

                        'tension is accounted for in the P&L section based on " Case 8  9, 10 'Soil Reinf."

                        temp_sLIce_Reinf_Actual = CAP_MSE_Reinforcement_Tension(MyN, SP, S, MyB, temp_sLIce_Reinf_Obj, Total_reinf_Dist_CAP, DR_Side, MySoils, tempUserCode, DS, x, y, i, bWallCalculated, bFoundReinforcedSoil)

                        ' A negative i means the reinforcement misses the slip, so FxMobMSE stays
                        ' 0.
                        If i >= 0 Then
                            Select Case SL.SUP_Type
                                Case 0
                                    FxMobMSE = SP.Fx(MyN)
                                    Dim FS_Actual_forTension As Double = temp_sLIce_Reinf_Actual / SP.SoilReinfResults(MyN).sFu(0)
                                Case 1
                                    FxMobMSE = SP.PallSTR(MyN)
                                    ' Allowable force is capped by available tension divided by
                                    ' the geotechnical factor, e.g. PallSTR 50, tension 90, FS_GEO
                                    ' 1.5 gives min(50, 60) = 50.
                                    FxMobMSE = Math.Min(FxMobMSE, temp_sLIce_Reinf_Actual / SP.FS_GEO(MyN))
                                Case 2
                                    FxMobMSE = SP.PultSTR(MyN)
                                    ' Ultimate force is capped by the available tension with no
                                    ' factor.
                                    FxMobMSE = Math.Min(FxMobMSE, temp_sLIce_Reinf_Actual)
                            End Select

                            ' Spacing is divided out once here for all three modes.
                            FxMobMSE /= SP.S
                        End If


                    End If

            End Select

            ' Slice-applied tieback forces are already in the slice equations, so no moment is
            ' returned.
            If bAppliedOnSlice = True Then Exit Function '***************const 7/14/16*********************

            ' Only supports within R vertically of the slip centre produce a moment.
            If Math.Abs(SLP.Y - SP.Z) <= R Then

                ' Reverses the sign for the driving side, so one sign convention serves both slope
                ' directions.
                dblF *= -DR_Side

                ' The horizontal component acts on vertical arm SLP.Y − Z, e.g. F = 40, angle 0,
                ' SLP.Y = 20, Z = 12, dblF = 1 gives 320. The vertical component then subtracts
                ' its moment about horizontal arm SLP.X − X.
                Moment = (SLP.Y - SP.Z) * dblF * FxMobMSE * Math.Cos(SP.Angle * Math.PI / 180)
                Moment += -(SLP.X - SP.X) * FxMobMSE * Math.Sin(SP.Angle * Math.PI / 180)
                MSE_ReinfLEapproachMobLE = Moment

            End If

            ' The tieback shear moment is added even when the support lies outside R.
            MSE_ReinfLEapproachMobLE += shear

        End Function

        ''' <summary>
        ''' Sums the resisting moments of all active walls at stage MyN. The loop runs to
        ''' GetNumberOfWalls inclusive. FXresistWall is overwritten on each active wall, so it ends
        ''' with the last active wall's force.
        ''' </summary>
        Function MresistWalls(ByRef MyN As Integer, ByVal DR_SIde As Integer, ByRef SL As SlopeSearch, ByRef S As SlidingSurface, ByRef SLP As SlopePoint, ByRef R As Double, ByRef DS As DesignSection, ByRef FXresistWall As Double, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UseSlopeCodeB As Boolean, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As Double

            Dim Mwall As Double
            Dim FXwall As Double

            For w As Integer = 0 To DS.GetNumberOfWalls()
                If DS.Staging(w).S(MyN).BaseWallIsActive Then
                    ' Water factors of 1 and the net-water method are passed, so soil reactions
                    ' below the slip use unfactored water forces.
                    Mwall = M_FX_resist_Wall(MyN, DR_SIde, SL, S, DS.Staging(w).Wres, SLP, R, DS.Staging(w).S(MyN), DS, 1, 1, True, FXwall, w, tempUserCode, MyB, MySoils, UseSlopeCodeB, MyScratch, OptRecordScratch, WallSections, P3)
                    MresistWalls += Mwall
                    FXresistWall = FXwall
                End If
            Next

        End Function

        ''' <summary>
        ''' Returns the wall's resisting moment Vult·(SLP.Y − Zslip) and sets FXresistWall to the
        ''' shear force per unit width. Zslip is the slip elevation at the first slice tagged with
        ''' this wall index. The shear is the smaller of the factored capacity and the soil reaction
        ''' that can be mobilized below the slip.
        ''' </summary>
        Function M_FX_resist_Wall(ByRef MyN As Integer, ByVal DR_SIde As Integer, ByRef SL As SlopeSearch, ByRef S As SlidingSurface, ByRef MyW As MOD_WallResults.WallResults, ByRef SLP As SlopePoint, ByRef R As Double, ByRef ST As MOD_StageClass.Stage, ByRef DS As DesignSection, ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterForceMethodB As Boolean, ByRef FXresistWall As Double, ByRef Windex As Integer, ByRef tempUserCodeT As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UseSlopeCodeB As Boolean, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As Double

            Dim i As Integer
            Dim Zslip As Double
            Dim iEL As Integer
            Dim bFound As Boolean
            Dim Vult As Double
            Dim ElSupport As Double
            Dim Vsoil As Double
            Dim FSused As Double
            Dim bUseSoilOnly As Boolean

            ' Reset first so a wall the slip misses reports zero force.
            FXresistWall = 0

            For i = 0 To UBound(S.Slices)
                If S.Slices(i).WallIndex = Windex Then
                    bFound = True
                    Exit For
                End If
            Next

            If bFound = True Then
                Dim ElTop As Double = DS.Staging(Windex).S(MyN).WallTopActive
                Dim ElBottom As Double = DS.Staging(Windex).S(MyN).WallBottomActive

                Zslip = S.Slices(i).Zs1
                ' The slip passes above or below the wall's active part, so the wall gives no
                ' resistance; Vult is still 0 here.
                If Zslip > ElTop Or Zslip < ElBottom Then
                    FXresistWall = Vult
                    Exit Function
                End If

                ' Index of the wall-result node at the slip elevation; a negative value means none
                ' was found, so the wall gives no resistance.
                iEL = MOD_Walls.Find_iAtEL(MyW, Zslip)
                If iEL < 0 Then
                    FXresistWall = Vult
                    Exit Function
                End If

                ' The capacity on the side facing the driving direction is used: left for DR_Side
                ' = 1, right otherwise.
                If DR_SIde = 1 Then
                    Vult = MyW.RES.VultL(iEL, MyN)
                Else
                    Vult = MyW.RES.VultR(iEL, MyN)
                End If

                ' With wall shear on, capacity is scaled by 1, or by FS_WallCapacity_Used when
                ' UseWallVult is set. With it off, only the soil reaction is used.
                If SL.UseWallShear Then
                    FSused = 1
                    If SL.UseWallVult Then
                        Dim tempWall As MOD_Walls.Wall = DS.GetWallSection(Windex, P3)
                        FSused = FS_WallCapacity_Used(tempWall, DS, MyN, tempUserCodeT)
                    End If
                Else
                    FSused = 1
                    bUseSoilOnly = True
                End If

                Vult *= FSused

                '*************************************************
                'Find the highest active support on this wall
                '*************************************************
                bFound = False
                ' Starts at the top node elevation and takes the smallest Z of any active support
                ' on this wall. A right-wall section also counts supports that end on this wall.
                ElSupport = MyW.RES.EL(0)
                If DS.Supports.Count <> 0 Then
                    If DS.UseRightWall = False Then
                        For i = 0 To DS.Supports.Count - 1
                            If DS.Supports(i).WallIndex = Windex Then
                                If DS.Supports(i).IsActive(MyN) Then
                                    ElSupport = Math.Min(DS.Supports(i).Z, ElSupport)
                                    bFound = True
                                End If
                            End If
                        Next
                    Else
                        For i = 0 To DS.Supports.Count - 1
                            If DS.Supports(i).WallIndex = Windex Or DS.Supports(i).WallIndexEnd = Windex Then
                                If DS.Supports(i).IsActive(MyN) Then
                                    ElSupport = Math.Min(DS.Supports(i).Z, ElSupport)
                                    bFound = True
                                End If
                            End If
                        Next
                    End If
                End If

                ' When the slip node is at or above that support elevation, or full shear is
                ' forced, the whole capacity is available and no soil reaction is integrated.
                If bFound = True AndAlso MyW.RES.EL(iEL) >= ElSupport Then
                    Vsoil = Vult
                ElseIf SL.ForceUltimateWallShear Then
                    Vsoil = Vult
                Else
                    Vsoil = 0
                    Dim Wtop(MyW.Nd()) As Double
                    Dim Wbot(MyW.Nd()) As Double
                    Dim iEnd As Integer = MyW.Nd()

                    ' With calculated springs, soil reaction is integrated to the last wall node;
                    ' otherwise only down to the transfer-length elevation below the slip.
                    If DS.UseSprings And DS.Staging(0).S(MyN).SpringIsCalculated Then
                        iEnd = MyW.Nd()
                    Else
                        Dim ElTransfer As Double = WallTranferLength(MyN, DS, Windex, Zslip, MyB, MySoils, tempUserCodeT, UseSlopeCodeB, MyScratch, OptRecordScratch, WallSections, P3)
                        iEnd = MOD_Walls.Find_iAtEL(MyW, ElTransfer)
                    End If

                    If DS.UseSprings And DS.Staging(0).S(MyN).SpringIsCalculated Then
                        Dim FSmob As Double = 1
                        ' The stage's toe mobilization factor scales the soil pressures placed at
                        ' each node.
                        FSmob = DS.Staging(Windex).S(MyN).ToeFS_Mob
                        For i = iEL To iEnd
                            MOD_DeepCalculator.Place_TotalWAtIwithFSres(MyN, MyW, i, Wtop(i), Wbot(i), MyW.RES.EL(MyW.RES.iExc(MyN)), DR_SIde, WaterFDR, WaterFRES, UseNetWaterForceMethodB, FSmob)
                        Next
                    Else
                        For i = iEL To iEnd
                            MOD_DeepCalculator.Place_TotalWAtI(MyN, MyW, i, Wtop(i), Wbot(i), MyW.RES.EL(MyW.RES.iExc(MyN)), DR_SIde, WaterFDR, WaterFRES, UseNetWaterForceMethodB)
                        Next
                    End If

                    ' Trapezoid sum of pressure over node spacing, e.g. Wbot = 10, next Wtop = 14,
                    ' spacing 0.5 gives 6.
                    For i = iEL To iEnd - 1
                        Vsoil += 0.5 * (Wbot(i) + Wtop(i + 1)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))
                    Next

                    ' Made positive so pressure direction cannot turn resistance negative.
                    Vsoil = Math.Abs(Vsoil)
                End If

                ' Shear is the smaller of capacity and soil reaction per unit width, e.g. Vult
                ' 200, Vsoil 150, wall spacing 2 gives 75.
                If bUseSoilOnly = False Then
                    Vult = Math.Min(Vult, Vsoil)
                    Vult /= MyW.S
                Else
                    Vult = Vsoil / MyW.S
                End If

                ' Lever arm is the vertical distance from the slip centre down to where the slip
                ' crosses the wall.
                M_FX_resist_Wall = Vult * (SLP.Y - Zslip)
            End If

            FXresistWall = Vult

        End Function

        ''' <summary>
        ''' Returns the factor applied to wall shear capacity, starting at 1. The stage's wall FS
        ''' replaces it when enabled, and the user code's F_Wall replaces that in turn.
        ''' </summary>
        Function FS_WallCapacity_Used(ByRef MyW As MOD_Walls.Wall, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCodeT As General_SoilCode) As Double

            Dim bNoShearCheck As Boolean = False
            Dim FS_Used As Double = 1
            Dim FS_Other As Double = 1
            Dim bUseFS As Boolean = False
            Dim bRC As Boolean
            Dim dblFy As Double
            Dim strSteel As String = Nothing

            FS_Used = 1
            bUseFS = False

            If DS.Staging(0).S(MyN).UseWallFS = True Then
                bUseFS = True
                FS_Used = DS.Staging(0).S(MyN).FS_STR_Wall
            End If

            If tempUserCodeT.S(0).UseWallFS = True Then
                bUseFS = True
                FS_Used = tempUserCodeT.S(0).F_Wall
            End If

            ' Reinforced-concrete walls under a concrete code flagged UseCaver, and steel walls
            ' under a SteelWorld code, return the factor found so far.
            If MOD_Walls.WallUsesRConcrete(MyW, bRC, dblFy, DS.ProjectInfo, 0) Then
                If MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex).UseCaver = True Then
                    bUseFS = True
                    Return FS_Used
                End If
            Else
                Dim SW As New MOD_SteelWorld.SteelWorld
                If SW.WallUsesSteel(MyW, dblFy, strSteel) Then
                    If MOD_SteelCodes.SteelCodes(DS.MySteelCode).UsesSteelWorld = True Then
                        bUseFS = True
                        Return FS_Used
                    End If
                End If
            End If

            ' Only steel code 0 for unreinforced wall types 0, 2 and 3 changes the returned value,
            ' to Rv of code 1 over Rv of code 0 (e.g. 0.9 / 1.0 gives 0.9). The other branches set
            ' only bUseFS, bNoShearCheck or FS_Other.
            Select Case MyW.WallType
                Case 0, 2, 3
                    If MyW.UseReinforcement = False Then
                        Select Case DS.MySteelCode
                            Case 0
                                FS_Used = MOD_SteelCodes.SteelCodes(1).Rv / MOD_SteelCodes.SteelCodes(DS.MySteelCode).Rv
                            Case 1
                                bUseFS = True
                            Case 2
                                bUseFS = True
                            Case 3
                            Case 4
                                bUseFS = True
                            Case 5
                        End Select
                    Else
                        bUseFS = True
                    End If
                Case 1
                    Select Case DS.MySteelCode
                        Case 0
                            FS_Other = MOD_SteelCodes.SteelCodes(1).Rv / MOD_SteelCodes.SteelCodes(DS.MySteelCode).Rv
                        Case 1
                            bUseFS = True
                        Case 2
                            bUseFS = True
                        Case 3
                        Case 4
                            bUseFS = True
                        Case 5
                        Case Else
                            bUseFS = True
                    End Select
                Case 4
                    bUseFS = True
                    bNoShearCheck = True
                Case 5
                    Select Case DS.MySteelCode
                        Case 0
                            FS_Other = MOD_SteelCodes.SteelCodes(1).Rv / MOD_SteelCodes.SteelCodes(DS.MySteelCode).Rv
                        Case 1
                            bUseFS = True
                        Case 2
                            bUseFS = True
                        Case 3
                        Case 4
                            bUseFS = True
                        Case 5
                        Case Else
                            bUseFS = True
                    End Select
                Case 7
                    bUseFS = True
            End Select

            Return FS_Used

        End Function

        ''' <summary>
        ''' Returns the wall's geotechnical axial tension capacity per unit width at the slip
        ''' elevation. iSlice is set to the first slice carrying this wall index, or −1 when none
        ''' does.
        ''' </summary>
        Function FZ_resist_Wall(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef MyW As MOD_WallResults.WallResults, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef tempUserCodeT As General_SoilCode, ByRef iSlice As Integer) As Double

            Dim i As Integer
            Dim Zslip As Double
            Dim iEL As Integer
            Dim bFound As Boolean
            Dim ElTop As Double
            Dim ElBottom As Double

            ' Set before the checks, so callers see −1 even for an inactive wall.
            iSlice = -1

            If DS.BaseWallIsActive(Windex, MyN) = False Then
                FZ_resist_Wall = 0
            Else
                FZ_resist_Wall = 0

                For i = 0 To UBound(S.Slices)
                    If S.Slices(i).WallIndex = Windex Then
                        iSlice = i
                        bFound = True
                        Exit For
                    End If
                Next

                If bFound = True Then
                    ' Active top and bottom elevations are read from the staging entry for wall 0
                    ' or 1.
                    Select Case Windex
                        Case 0
                            ElTop = DS.Staging(0).S(MyN).WallTopActive
                            ElBottom = DS.Staging(0).S(MyN).WallBottomActive
                        Case 1
                            ElTop = DS.Staging(1).S(MyN).WallTopActive
                            ElBottom = DS.Staging(1).S(MyN).WallBottomActive
                    End Select

                    Zslip = S.Slices(i).Zs1
                    ' Outside the active wall part the result stays 0, but iSlice keeps the slice
                    ' found.
                    If Zslip > ElTop Or Zslip < ElBottom Then Exit Function

                    iEL = MOD_Walls.Find_iAtEL(MyW, Zslip)
                    If iEL < 0 Then Exit Function

                    FZ_resist_Wall = MyW.PaxialCapTensionGEO(iEL, MyN) / MyW.S
                End If
            End If

        End Function

        ''' <summary>
        ''' Adds each active wall's axial tension as vertical support force, half to the slice
        ''' before the wall slice and half to the one after, e.g. Fz = 30 adds 15 to each.
        ''' </summary>
        Sub PlaceWallFZcomponentsOnSlices(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef tempUserCodeT As General_SoilCode)

            Dim Fz As Double
            Dim iSlice As Integer

            For w As Integer = 0 To DS.GetNumberOfWalls()
                If DS.BaseWallIsActive(w, MyN) Then
                    iSlice = -1
                    Fz = FZ_resist_Wall(MyN, S, DS.Staging(w).Wres, DS, w, tempUserCodeT, iSlice)
                    ' Both neighbours must exist, so a wall slice at the first or last index adds
                    ' nothing.
                    If iSlice > 0 And iSlice < UBound(S.Slices) Then
                        S.Slices(iSlice - 1).FsupY += Fz / 2
                        S.Slices(iSlice + 1).FsupY += Fz / 2
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Sums the resisting moments (or vertical forces) of all soil-nail facings and divides by
        ''' the user code's resisting factor, e.g. 300 / 1.5 = 200. With no facings it returns 0
        ''' before dividing.
        ''' </summary>
        Function Mresist_SoilNailFacigns(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SLP As SlopePoint, ByRef tempUserCode As General_SoilCode) As Double

            If DS.SoilNailFacings.Count = 0 Then Exit Function

            Dim e As Integer

            ' An exception stops the summation but keeps what was summed so far, and the division
            ' still runs.
            Try
                For e = 0 To DS.SoilNailFacings.Count - 1
                    'resisting moment or Force Y
                    Mresist_SoilNailFacigns += DS.SoilNailFacings(e).Mbishop_ResShear(Me, MyN, SLP)
                Next
            Catch ex As Exception

            End Try
            Mresist_SoilNailFacigns /= tempUserCode.S(0).F_RES


        End Function
        ''' <summary>
        ''' Creates two black pens, the first 2 wide, passes them to the full overload that takes
        ''' pens, and disposes of them afterwards.
        ''' </summary>
        Sub Draw_SlipSlices(ByRef g As System.Drawing.Graphics, ByRef S As SlidingSurface, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef DrawArrowsB As Boolean, ByRef ShowNormalB As Boolean, ByRef ShowWaterB As Boolean, ByRef ShowShearB As Boolean, ByRef ShowOnlySelectedB As Boolean, ByRef ShowValB As Boolean)

            Dim MyRedPen As New Drawing.Pen(Drawing.Color.Black)
            Dim MyBluePen As New Drawing.Pen(Drawing.Color.Black)

            MyRedPen.Width = 2

            Draw_SlipSlices(g, S, MyG, Xo, Yo, DrawArrowsB, ShowNormalB, ShowWaterB, ShowShearB, ShowOnlySelectedB, ShowValB, MyRedPen, MyBluePen)
            MyRedPen.Dispose()
            MyBluePen.Dispose()


        End Sub

    End Class


End Module
End Namespace
