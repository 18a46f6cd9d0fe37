' Computes the seismic earth and hydrodynamic pressures on one wall in one stage and adds them
' into the wall result arrays. Along the way it appends a text trace to tempECHO and, optionally,
' XML report entries. When seismic effects are enabled, Calculate_Seismic_Pres picks a soil method
' from the rigid-wall flag and EQ_Method. It then runs the hydrodynamic step, scales and merges
' those pressures, integrates the stage thrust totals and optionally adds wall inertia.
' Seismic_ReturnAverageKaAngle supplies a fallback ground slope for the Mononobe–Okabe and
' Machairas–Iskander branches, and the Richards–Shi helpers return the total seismic coefficient
' and its increment over the static value.
Option Strict Off
Option Explicit On

Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_Seismic

    ''' <summary>
    ''' Results go to column MyN of MyW.EQI/EQJ (soil plus hydrodynamic) and MyW.EQIw/EQJw
    ''' (hydrodynamic only). In the helpers shown here, DR_SIDE &lt;= 0 selects the left-side
    ''' surface and springs, and positive values the right.
    ''' </summary>
    Public Sub Calculate_Seismic_Pres(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode, ByVal IncludeOnlyHydrodynamicB As Boolean, ByRef tempECHO As String, ByVal PassSeismicToStageB As Boolean, ByVal AddInertiaToHydrodynamicB As Boolean, ByRef DS As DesignSection, ByRef Windex As Int32, ByRef UseCustomLineMode As Boolean, ByRef MySoils As List(Of Soil), ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


        'NOTES
        'if Stage.EQ_kflag= -1  use EC8 permeability limits.
        'if Stage.EQ_kflag= 0, treat all soils as impervious.
        'if Stage.EQ_kflag= 1  treat all soils as pervious.

        Dim EQ_Multipler As Double, PressIw() As Double, PressJw() As Double, dF As Double
        Dim Water1 As Double, WaterTotal As Double
        Dim I As Int32, jj As Int32
        Dim blank As Boolean = False
        EQ_Multipler = 1.0#

        ' Passed to the Wood routine at both places it is called; nothing here changes it.
        Dim noFilter As Boolean = True

        ' Totals are cleared first, so a stage with seismic disabled, or a failure before the
        ' totals are written, leaves zeros rather than values from an earlier call.
        If PassSeismicToStageB Then
            ST.EQ_FEQsoil = 0.0#
            ST.EQ_FEQwater = 0.0#
        End If
        Dim MyWi As WallInstance = DS.Staging(Windex).MyWall
        Dim Wall As Wall = DS.GetWallSection(Windex, P3)

        ' EQ_Multipler takes the stage permeability mode (-1, 0 or 1 per the notes above) and is
        ' handed to the hydrodynamic routine; only the semirigid branch overrides it.
        EQ_Multipler = ST.EQ_kFlag

        If ST.EQ_Use = True Then
            ' A rigid wall always uses the Wood method, whatever EQ_Method holds, and never
            ' reaches the IncludeOnlyHydrodynamicB zeroing.
            If ST.EQ_WallIsRigid = True Then
                'rigid wall: Wood method
                tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH WOOD METHOD (RIGID WALL BEHAVIOR)." + vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleText("Seismic pressures added as external loads according to Wood (rigid wall behavior):")
                End If
                CALC_EQ_Wood(MyN, DR_SIDE, MyW, ST, GWT, MyI, MyB, tempUserCode, noFilter, tempECHO, DS, UseCustomLineMode, MySpaceS, OptRecordXML, MyXML, MyWi, P3)
            Else
                'actual wall-- can vibrate and move
                If ST.EQ_UseCodeAx Then
                    ' This runs before the echo and the method dispatch, so whatever it writes to
                    ' ST is what they report and use.
                    Seismic_BuildingCodeAx(MyW, ST, MyI.UnitSystem, ST.EQ_CodeIndex)
                End If
                ' The vertical acceleration field EQ_ay is reported here as Az.
                tempECHO = tempECHO + MySpaceS + "*Stage " & MyN & ", Wall " & Windex & ", SEISMIC Ax= " & Math.Round(ST.EQ_ax, 5) & " g, Az= " & Math.Round(ST.EQ_ay, 5) & "g" + vbCrLf + vbCrLf
                If OptRecordXML Then
                    MyXML.Add_SimpleText(" ")
                    MyXML.Add_SimpleText("Examine seismic pressures for stage: " & ST.Name & " and wall: " & MyWi.Name)
                    MyXML.Add_SimpleEqual("A", "x", Math.Round(ST.EQ_ax, 5), "g (horizontal acceleration)")
                    MyXML.Add_SimpleEqual("A", "z", Math.Round(ST.EQ_ay, 5), "g (vertical acceleration)")
                End If
                ' With hydrodynamic only, every row of column MyN in EQI and EQJ is zeroed, so the
                ' later addition leaves pure hydrodynamic pressure there. The loop bound comes
                ' from EQI and is also used for EQJ.
                If IncludeOnlyHydrodynamicB Then
                    'set all soil seismic pressures to zero and then make calculations
                    For jj = 0 To MyW.EQI.GetUpperBound(0)
                        MyW.EQI(jj, MyN) = 0.0#
                        MyW.EQJ(jj, MyN) = 0.0#
                    Next
                Else
                    ' Method codes: 0 semirigid, 1 Richards–Shi, 3 and 6 user pressures, 4 Wood, 5
                    ' Mononobe–Okabe, 7 custom many-point, 8 Machairas–Iskander. Any other value
                    ' adds no soil pressure and leaves EQI/EQJ as they were.
                    Select Case ST.EQ_Method
                        Case 5 'mononobe
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH MONONOBE-OKABE." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads according to Mononobe-Okabe method:")
                            End If
                            ' When the auto-search routine returns True, Exit Select skips the
                            ' closed-form Mononobe–Okabe path that follows.
                            If CALC_EQ_FX_FromAutoSearch(MyN, DR_SIDE, MyW, ST, tempECHO, MySpaceS, MyI, OptRecordXML, MyXML) Then
                                Exit Select
                            End If
                            Dim succeeded_for_irregular_surf As Boolean
                            Dim ALpha0 As Double
                            ' The third argument is True for DR_SIDE <= 0, the same side that
                            ' Seismic_ReturnAverageKaAngle handles with SurfaceL.
                            If DR_SIDE > 0 Then
                                succeeded_for_irregular_surf = SingleStageSurfaceAlpha(ALpha0, ST, False)
                            Else
                                'key conditional dr_side <= 0
                                succeeded_for_irregular_surf = SingleStageSurfaceAlpha(ALpha0, ST, True)
                            End If
                            If OptRecordXML Then
                                Select Case ST.EQ_kFlag
                                    Case -1
                                        MyXML.Add_SimpleText("Seismic response for M-O method considers Eurocode 8 permeability limits.")
                                    Case 0
                                        MyXML.Add_SimpleText("Seismic response for M-O method considers all soils as impervious.")
                                    Case 1
                                        MyXML.Add_SimpleText("Seismic response for M-O method considers all soils as pervious.")
                                End Select
                            End If
                            ' When no irregular-surface angle is found, the slope at the far edge
                            ' of the active wedge is used instead. ALpha0 is in radians, and the
                            ' report converts it to degrees.
                            If succeeded_for_irregular_surf = False Then
                                ALpha0 = Seismic_ReturnAverageKaAngle(MyN, ST, MyW, DR_SIDE, MyWi, P3)
                                If OptRecordXML Then
                                    MyXML.Add_SimpleEqual("Irregular surface approximate surface angle " & GREEK_ALPHA, "sur", Math.Round(ALpha0 * 180.0# / Math.PI, 3), " deg")
                                End If
                            End If
                            ' Only these two formulations are handled; any other value leaves the
                            ' soil pressures unchanged.
                            Select Case ST.MononobeFormulation
                                Case MononobeMethods.Eurocode8
                                    CALC_EQ_R_MononobeEC8(MyN, DR_SIDE, MyW, ST, GWT, MyI, ST.EQ_kFlag, ALpha0, tempECHO, MySpaceS, OptRecordXML, MyXML, MyWi, P3.Soils)
                                Case MononobeMethods.Mononobe_etal
                                    CALC_EQ_R_MononobeKraemer(MyN, DR_SIDE, MyW, ST, GWT, MyI, ST.EQ_kFlag, ALpha0, tempECHO, MySpaceS, OptRecordXML, MyXML, MyWi, P3.Soils)
                            End Select
                        Case 6 'USER
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH USER DEFINED PRESSURES." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads with user defined values:")
                            End If
                            CALC_EQ_USER(MyN, DR_SIDE, MyW, ST, OptRecordXML, MyXML, MyI)
                        Case 7 'USER (many points)
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH USER DEFINED PRESSURES (MANY POINTS)." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic soil pressures added as external loads with user defined custom values (many points):")
                            End If
                            Calc_EQ_Custom(MyN, DR_SIDE, MyW, ST)
                        Case 8 'Machairas Iskander
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads with Machairas-Iskander Approach:")
                            End If
                            ' Same surface-angle selection as the Mononobe–Okabe branch, without
                            ' the permeability report lines.
                            Dim succeeded_for_irregular_surf As Boolean
                            Dim ALpha0 As Double
                            If DR_SIDE > 0 Then
                                succeeded_for_irregular_surf = SingleStageSurfaceAlpha(ALpha0, ST, False)
                            Else
                                'key conditional dr_side <= 0
                                succeeded_for_irregular_surf = SingleStageSurfaceAlpha(ALpha0, ST, True)
                            End If
                            If succeeded_for_irregular_surf = False Then
                                ALpha0 = Seismic_ReturnAverageKaAngle(MyN, ST, MyW, DR_SIDE, MyWi, P3)
                                If OptRecordXML Then
                                    MyXML.Add_SimpleEqual("Irregular surface approximate surface angle " + GREEK_ALPHA, "sur", Math.Round(ALpha0 * 180.0# / Math.PI, 3), " deg")
                                End If
                            End If
                            CALC_EQ_R_Machairas_Iskander(MyN, DR_SIDE, MyW, ST, GWT, MyI, tempECHO, MySpaceS, ALpha0, OptRecordXML, MyXML)
                        Case 4 'Wood
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH WOOD METHOD (RIGID WALL BEHAVIOR)." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads according to Wood (rigid wall behavior):")
                            End If
                            CALC_EQ_Wood(MyN, DR_SIDE, MyW, ST, GWT, MyI, MyB, tempUserCode, noFilter, tempECHO, DS, UseCustomLineMode, MySpaceS, OptRecordXML, MyXML, MyWi, P3)
                        Case 0 'semirigid
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH SEMIRIGID METHOD" + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads with semirigid method:")
                            End If
                            Seismic_SEMIRIGID(MyN, DR_SIDE, MyW, ST, GWT, MyI, tempECHO, MySpaceS, OptRecordXML, MyXML)
                            ' Setting the multiplier to 0 makes the hydrodynamic step below treat
                            ' all soils as impervious after a semirigid analysis, regardless of
                            ' EQ_kFlag.
                            EQ_Multipler = 0
                        Case 1 'rich-shi
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH RICHARDS-SHI METHOD." + vbCrLf
                            tempECHO = tempECHO + MySpaceS + "*         EQ pressure redistributed as a trapezoid with center as 60% of H." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads with Richards-Shi method:")
                            End If
                            CALC_EQ_R_SHI(MyN, DR_SIDE, MyW, ST, GWT, MyI, tempECHO, MySpaceS)
                        Case 3 'user
                            tempECHO = tempECHO + MySpaceS + "* SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH USER DEFINED PRESSURES." + vbCrLf
                            If OptRecordXML Then
                                MyXML.Add_SimpleText("Seismic pressures added as external loads with user defined pressures:")
                            End If
                            CALC_EQ_USER(MyN, DR_SIDE, MyW, ST, OptRecordXML, MyXML, MyI)
                    End Select
                End If
            End If
            If OptRecordXML Then
                MyXML.Add_SimpleText(" ")
            End If

            ' This block only writes the trace. A multiplier other than -1, 0 or 1 writes nothing
            ' here, but the hydrodynamic routine still runs.
            Select Case EQ_Multipler
                Case -1
                    tempECHO = tempECHO + MySpaceS + "* HYDRODYNAMIC SEISMIC PRESSURES ADDED AS EXTERNAL LOADS WITH AUTO DETECTION BASED ON EC8 PERMEABILITY LIMITS." + vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Hydrodynamic seismic pressures added as external loads considering Eurocode 8 permeability limits.")
                    End If

                Case 0
                    tempECHO = tempECHO + MySpaceS + "* HYDRODYNAMIC SEISMIC PRESSURES ADDED AS EXTERNAL LOADS, ALL SOILS TREATED AS IMPERVIOUS." + vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Hydrodynamic seismic pressures added as external loads with all soils treated as impervious.")
                    End If
                Case 1
                    tempECHO = tempECHO + MySpaceS + "* HYDRODYNAMIC SEISMIC PRESSURES ADDED AS EXTERNAL LOADS, ALL SOILS TREATED AS PERVIOUS." + vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Hydrodynamic seismic pressures added as external loads with all soils treated as pervious.")
                    End If
            End Select
            ' PressIw and PressJw are read afterwards as per-node arrays aligned with MyW.RES.EL.
            ' If they are left unallocated, GetUpperBound below throws and the whole scaling block
            ' is skipped.
            CALC_EQ_Hydrodynamic(MyN, EQ_Multipler, DR_SIDE, MyW, ST, GWT, MyI, MyB, tempUserCode, PressIw, PressJw, ST.EQ_HydroDynamic_UsePressures, tempECHO, MySoils, DS, UseCustomLineMode, OptRecordXML, MyXML, MyWi, P3)

            Dim sf_factor As Double = 1.0#
            Try
                ' The factor comes from the first entry of the soil code. The stored hydrodynamic
                ' pressures are multiplied by it, and both thrust totals below include it, while
                ' the soil values already in EQI/EQJ keep their magnitude.
                sf_factor = tempUserCode.S(0).F_EQ
                jj = PressIw.GetUpperBound(0)
                PressJw(jj) = 0.0#
                If sf_factor <> 1.0# Then
                    tempECHO = tempECHO + MySpaceS + "* SEISMIC SOIL & HYDRODYNAMIC PRESSURES MULTIPLIED BY " & "FACTOR OF " & sf_factor & vbCrLf
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("Seismic soil and hydrodynamic pressures multiplied by FS", "eq", Math.Round(sf_factor, 3), " ")
                    End If
                End If
                ' The scratch writer receives the whole accumulated trace, including any text that
                ' was in tempECHO before this call.
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(tempECHO)
                End If
                If PassSeismicToStageB Then
                    ' Each thrust is a trapezoid area over an element: for PressJw(I)=10,
                    ' PressIw(I+1)=20, an elevation drop of 2 and factor 1, dF = |30| x 0.5 x 2 =
                    ' 30. Abs makes every contribution positive. The soil total reads EQI/EQJ
                    ' before the loop below adds water into them, so it excludes the hydrodynamic
                    ' part. Water1 ends as the soil total and WaterTotal as the water total.
                    For I = 0 To jj - 1
                        'Gather passive overall seismic loads for use within the stage object
                        '= Force over height
                        dF = Math.Abs(PressJw(I) + PressIw(I + 1)) * sf_factor * 0.5 * (MyW.RES.EL(I) - MyW.RES.EL(I + 1))
                        WaterTotal = WaterTotal + dF
                        dF = Math.Abs(MyW.EQJ(I, MyN) + MyW.EQI(I + 1, MyN)) * sf_factor * 0.5 * (MyW.RES.EL(I) - MyW.RES.EL(I + 1))
                        Water1 = Water1 + dF
                    Next
                    ST.EQ_FEQsoil = Water1
                    ST.EQ_FEQwater = WaterTotal
                    If OptRecordXML Then
                        MyXML.Add_SimpleEqual("F", "eq.Soil", Math.Round(Water1, MyI.RoundF), MyI.UnitS & " (total factored seismic thrust due to soil)")
                        MyXML.Add_SimpleEqual("F", "eq.Water", Math.Round(WaterTotal, MyI.RoundF), MyI.UnitS & " (total factored hydrodynamic thrust due to soil)")
                    End If
                End If
                ' EQIw/EQJw are overwritten with the scaled hydrodynamic values. EQI/EQJ instead
                ' accumulate them on top of whatever they already hold, so after this loop they
                ' carry soil plus water.
                For I = 0 To jj
                    MyW.EQIw(I, MyN) = PressIw(I) * sf_factor
                    MyW.EQJw(I, MyN) = PressJw(I) * sf_factor
                    MyW.EQI(I, MyN) = MyW.EQI(I, MyN) + PressIw(I) * sf_factor
                    MyW.EQJ(I, MyN) = MyW.EQJ(I, MyN) + PressJw(I) * sf_factor
                Next
            Catch ex As Exception
                ' Reaching here means an exception ended the block above; writes already made
                ' stay, and no message is added to the trace.
                I = I
            End Try

            ' Inertia is added first for the wall itself, then for each wall element that is
            ' active in stage MyN and belongs to this wall index. An exception stops the element
            ' loop without a message.
            If ST.EQ_UseWallInertia Then
                Seismic_AddWallInertiaEffects(MyN, ST.EQ_ax, DR_SIDE, MyW, MyI, ST, tempECHO, AddInertiaToHydrodynamicB, OptRecordXML, MyXML, Wall, MyWi, P3)
                Try
                    For I = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(I).IsActive(MyN) = True And DS.WallElements(I).WallIndex = Windex Then
                            Seismic_AddWallElementInertiaEffects(DS.WallElements(I), MyN, ST.EQ_ax, DR_SIDE, MyW, MyI, ST, tempECHO, AddInertiaToHydrodynamicB, Windex, P3.WallSections, OptRecordXML, MyXML, P3)
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Estimates the ground slope behind the wall as the surface angle at the far edge of an active
    ''' wedge, and returns it in radians.
    ''' </summary>
    Public Function Seismic_ReturnAverageKaAngle(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallResults, ByVal DR_Side As Integer, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

        'Code incorporated from surface slope routine.
        'For stage ST, determine the angle of the surface and return it to
        'the calling routine in radians.

        Dim L As Double, Y As Double, alpha0 As Double, idX As Double, beta As Double
        Dim X As Double, X0 As Double
        Dim ii As Int32
        Dim tempB As Boolean

        ' L is the height difference between the last left-surface point and the first
        ' right-surface point, kept positive and at least 0.1 so the wedge width is never zero.
        L = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y - ST.SurfaceR(0).Y
        L = Math.Abs(L)
        L = Math.Max(L, 0.1)

        ' The friction angle is read at the node Find_iAtEL returns for the lower of the two
        ' surface elevations, from the left or right springs for stage MyN.
        Y = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
        ii = Find_iAtEL(MyW, Y)
        If DR_Side <= 0 Then
            beta = MyW.SpLI(ii).Fr(MyN)
        Else
            beta = MyW.SpRI(ii).Fr(MyN)
        End If
        ' idX = 45° − beta/2 is the active failure plane's inclination from vertical, so L x
        ' tan(idX) is the wedge width at ground level. For L = 5 and beta = 30° (0.524 rad), idX =
        ' 30° and X lies 2.89 from the surface end point.
        idX = Math.PI / 4.0# - beta / 2.0#
        ' The left side moves away from the wall by subtracting from the last left point; on the
        ' right side tempB stays False.
        If DR_Side <= 0 Then
            tempB = True
            X0 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
            X = X0 - L * Math.Tan(idX)
        Else
            X = ST.SurfaceR(0).X + L * Math.Tan(idX)
        End If

        alpha0 = SurfaceAngle_AtX(MyN, MyWi, ST, tempB, X, P3)

        Return alpha0
    End Function


    ''' <summary>
    ''' Total seismic active coefficient, valid only while the inertia angle alpha = atan(aX/(1 −
    ''' aY)) is below the friction angle F (radians). When alpha ≥ F the function exits at once. It
    ''' returns 1 with isVALID True only when both are zero, and otherwise returns the default 0
    ''' with isVALID False.
    ''' </summary>
    Public Function KAE_R_SHI(ByRef F As Double, ByRef C As Double, ByRef aX As Double, ByRef aY As Double, ByRef GZ1 As Double, ByRef isVALID As Boolean) As Double
        'alpha = arctan (aX/(1.0 - aY))
        isVALID = False
        Dim alpha As Double, A As Double
        Try
            alpha = Math.Atan(aX / (1.0# - aY))
            If alpha < F Then
                isVALID = True
            Else
                If alpha = 0.0# And F = 0.0# Then
                    isVALID = True
                    KAE_R_SHI = 1.0#
                End If
                Exit Function
            End If
            Dim tempN As Double
            ' tempN is the vertical stress GZ1 reduced by the vertical acceleration, so cohesion
            ' enters the formula as C/tempN.
            tempN = (1.0# - aY) * GZ1
            A = 2.0# / Cos(F) * Sqrt((Tan(F) + C / tempN) ^ 2.0# - Tan(alpha) ^ 2.0#)
            ' Example with F = 30°, C = 0, aX = 0.2, aY = 0: alpha = 11.3°, A = 2.309 x
            ' sqrt(0.3333 − 0.04) = 1.251, so Kae = 1.6667 − 1.251 = 0.416.
            KAE_R_SHI = (1.0# + Sin(F) ^ 2.0#) / Cos(F) ^ 2.0# + C * 2.0# * Tan(F) / tempN - A

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Seismic increment Keff = Kae − K0, where K0 is the same expression with no acceleration.
    ''' Alpha is not compared with F here, so an inertia angle too large for the friction and
    ''' cohesion terms makes Sqrt return NaN, which passes into the result.
    ''' </summary>
    Public Function KEFF_R_SHI(ByRef F As Double, ByRef C As Double, ByRef aX As Double, ByRef aY As Double, ByRef GZ1 As Double, ByRef isVALID As Boolean) As Double
        'This part of the formulation follows from Richards et al. 1990.

        isVALID = False
        Dim alpha As Double, Kae As Double, Kzeroz As Double, A As Double, Keff As Double
        Try
            alpha = Math.Atan(aX / (1.0# - aY))
            Dim tempN As Double
            tempN = (1.0# - aY) * GZ1
            A = 2.0# / Cos(F) * Sqrt((Tan(F) + C / tempN) ^ 2.0# - Tan(alpha) ^ 2.0#)
            Kae = (1.0# + Sin(F) ^ 2.0#) / Cos(F) ^ 2.0# + C * 2.0# * Tan(F) / tempN - A
            ' With aX = aY = 0 the square root reduces to tan(F) + C/GZ1, giving this static form.
            ' For F = 30° and C = 0 it is 1.6667 − 1.3333 = 0.333, so the earlier example gives
            ' Keff = 0.416 − 0.333 = 0.083.
            Kzeroz = (1.0# + Sin(F) ^ 2.0#) / Cos(F) ^ 2.0# + C * 2.0# * Tan(F) / GZ1 - 2.0# * (Tan(F) + C / GZ1) / Cos(F)
            Keff = Kae - Kzeroz
            KEFF_R_SHI = Keff
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same computation as the overload above, also appending each intermediate value to tempECHO
    ''' with the unit label from MyI.UnitS.
    ''' </summary>
    Public Function KEFF_R_SHI(ByRef F As Double, ByRef C As Double, ByRef aX As Double, ByRef aY As Double, ByRef GZ1 As Double, ByRef isVALID As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyI As ProjectInformation) As Double
        'This part of the formulation follows from Richards et al. 1990.

        isVALID = False
        Dim alpha As Double, Kae As Double, Kzeroz As Double, A As Double, Keff As Double
        Try
            alpha = Math.Atan(aX / (1.0# - aY))
            Dim tempN As Double
            tempN = (1.0# - aY) * GZ1
            A = 2.0# / Cos(F) * Sqrt((Tan(F) + C / tempN) ^ 2.0# - Tan(alpha) ^ 2.0#)
            Kae = (1.0# + Sin(F) ^ 2.0#) / Cos(F) ^ 2.0# + C * 2.0# * Tan(F) / tempN - A
            ' Angles are converted from radians to degrees only for the trace; the calculation
            ' itself stays in radians.
            tempECHO = tempECHO + MySpaceS + "* Acceleration angle TH= " & Math.Round(alpha * 180.0# / PI, 2) & " deg" + vbCrLf
            tempECHO = tempECHO + MySpaceS + "*     friction    = " & Math.Round(F * 180.0# / PI, 2) & " deg, cohesion= " & Math.Round(C, 3) & " " & MyI.UnitS + vbCrLf
            tempECHO = tempECHO + MySpaceS + "*     gz          = (1-aZ) x SV = (1 - " & Math.Round(aY, 3) & " x " & Math.Round(GZ1, 3) & MyI.UnitS & ") = " & Math.Round(tempN, 3) & MyI.UnitS + vbCrLf
            tempECHO = tempECHO + MySpaceS + "*     temp.factor = 2 x [tan(fr) + (c /gz)^2 - tan(TH)^2] /cos(fr) = " & Math.Round(A, 3) & vbCrLf
            tempECHO = tempECHO + MySpaceS + "*     Kae         = (1+sin(fr)^2)/Cos(fr))^2 + 2 x c x tan(fr)/gz - temp.factor = " & Math.Round(Kae, 4) & " (equation 13, Richards Shi 1994) " + vbCrLf
            Kzeroz = (1.0# + Sin(F) ^ 2.0#) / Cos(F) ^ 2.0# + 2.0# * C * Tan(F) / GZ1 - 2.0# * (Tan(F) + C / GZ1) / Cos(F)
            tempECHO = tempECHO + MySpaceS + "*     Kzero.g     = (1+Sin(fr)^2)/(Cos(fr)) ^ 2 + 2 x c x tan(fr) / (SV) - 2 * (Tan(fr) + c / SV) / Cos(fr) = " & Math.Round(Kzeroz, 3) & vbCrLf
            Keff = Kae - Kzeroz
            tempECHO = tempECHO + MySpaceS + "*     Keffective  = Kae - Kzero.g = " & Math.Round(Keff, 4) & vbCrLf
            Return Keff
        Catch ex As Exception

        End Try
    End Function

End Module
End Namespace
