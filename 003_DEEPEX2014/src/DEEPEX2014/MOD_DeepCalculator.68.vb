' Fills per-stage soil spring properties for the wall's nodes from boring layers, SPT records and
' CPT logs. SetRightSideSprings walks each node's elevation down the boring's layers and writes
' factored friction, cohesion, unit weights and stiffness data into the right-side springs SpRI
' and SpRJ for one stage. The SPT and CPT entry points first check their inputs and clamp the
' selected record index stored on DS. They then pick a soil code for every stage from 0 through
' DS.GetNumberOfStages and hand each stage to a per-stage routine. All results land in the
' WallResults arrays, which are indexed by node j and stage number.
Namespace DEEPEX2014

    Partial Public Module MOD_DeepCalculator

        ''' <summary>
        ''' Writes stage MyN's strength and stiffness data into SpRI(j) and SpRJ(j) for every node
        ''' 0..MyW.Nd. MyB.MyLayers is read 1-based, and LayerIndx selects the soil in MySoils. A
        ''' boring whose Nlayers is below 1 matches neither Case, so no spring is written for it.
        ''' </summary>
        Public Sub SetRightSideSprings(ByRef MyB As Boring, ByRef MyN As Integer, ByRef MyW As WallResults, ByRef MySoils As List(Of Soil), ByRef MyST As List(Of Stage), ByRef UserSoilCode1 As General_SoilCode, ByRef DS As DesignSection, ByRef Soils As List(Of Soil), ByRef SUPROFS As List(Of SuProfile))
            Dim N As Integer = MyB.Nlayers()
            Dim CurN As Integer = 1
            Dim j As Integer
            Dim pm As Double, Pp As Double, Kp As Double, Fr As Double, C As Double
            ' Conv is the reciprocal of ConvC, so each "/ Conv" below multiplies by ConvC; with
            ' ConvC = 2, a soil c of 10 gives C = 20.
            Dim Conv As Double = 1 / DS.ProjectInfo.ConvC
            Dim ConvLD As Double = DS.ProjectInfo.ConvLD
            ' The squared length conversion is used only for k, so k = kReese * ConvC * ConvLD^2.
            Dim ConvLD2 As Double = ConvLD ^ 2
            Dim AdjustYesNo As Boolean
            ' Su-profile adjustment is possible only when the section has at least one Su profile
            ' tag; SuAdjust then decides it node by node.
            If DS.SuProfileTags.Count > 0 Then AdjustYesNo = True
            Select Case N
                ' With a single layer every node on both faces gets layer 1, so no elevation
                ' search is needed and SpRJ copies most of SpRI's values.
                Case 1 ' if just one layer
                    Try
                        ' Nodes run from 0 through Nd inclusive.
                        For j = 0 To MyW.Nd
                            Dim SuAdjust As Boolean
                            MyW.SpRI(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                            MyW.SpRJ(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                            MyW.SpRI(j).LayerIndex(MyN) = 1
                            MyW.SpRJ(j).LayerIndex(MyN) = 1
                            If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then
                                MyW.SpRI(j).InitialUndrained(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained
                                MyW.SpRJ(j).InitialUndrained(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained
                            Else
                                MyW.SpRI(j).InitialUndrained(MyN) = False
                                MyW.SpRJ(j).InitialUndrained(MyN) = False
                            End If
                            ' The three factors are reset to 1 for every node, so a soil outside
                            ' the variation leaves C and Fr unfactored in the divisions below.
                            Pp = 1.0#
                            pm = 1.0#
                            Kp = 1.0#
                            C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv
                            ' The factor source is the stage's selected code and case when a
                            ' single code is used, or the first entry of UserSoilCode1 when the
                            ' stage uses multiple codes; a soil with UseInVariation off takes the
                            ' Else branch.
                            If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
                                pm = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
                                Pp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
                                Kp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
                                ' Friction is factored on its tangent, then converted back to an
                                ' angle in radians: FR = 30 degrees and Kp = 1.25 give atan(0.5774
                                ' / 1.25) = atan(0.4619), about 24.8 degrees.
                                Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                            ElseIf MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then
                                pm = UserSoilCode1.S(0).F_Su
                                Pp = UserSoilCode1.S(0).F_C
                                Kp = UserSoilCode1.S(0).F_Fr
                                Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                            Else
                                ' Unfactored path: the angle is only converted from degrees to
                                ' radians, and Pp stays 1, so the later C /= Pp changes nothing.
                                Fr = MySoils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180 ' # include soil adjustments
                                C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv
                            End If
                            If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then
                                MyW.SpRI(j).SoilType(MyN) = Soil_Type_enum.cohesive
                                MyW.SpRJ(j).SoilType(MyN) = Soil_Type_enum.cohesive
                                ' For cohesive soil the stage's UndrainedAnalysis mode picks
                                ' between drained c-phi and Su-based strength, replacing C and
                                ' possibly Fr.
                                Select Case MyST(MyN).UndrainedAnalysis
                                    Case 0 ' c-fi
                                        ' Mode 0 keeps the drained cohesion and divides it by its
                                        ' factor Pp.
                                        C /= Pp
                                    Case 1 ' c = Su, fi = 0
                                        Fr = 0
                                        ' Su is factored by pm rather than Pp: Su = 50, ConvC = 1
                                        ' and pm = 1.4 give C = 50 / 1.4, about 35.7.
                                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (Conv * pm)
                                        ' SuAdjust is set only on the Su branches of modes 1 and
                                        ' 2; mode 3 leaves it unchanged, so its springs are not
                                        ' passed to the Su-profile adjustment.
                                        SuAdjust = True
                                    Case 2 ' c = Su, fi from drained propeties
                                        If MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained Then
                                            C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (Conv * pm)
                                            Fr = 0
                                            SuAdjust = True
                                        Else
                                            C /= Pp
                                        End If
                                    Case 3 ' c and fi from undrained properties
                                        ' Mode 3 factors the undrained friction angle FRu by pm
                                        ' instead of Kp, and its cohesion also comes from Su.
                                        Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FRu * [Math].PI / 180) / pm)
                                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (pm * Conv)
                                End Select
                            Else
                                ' Non-cohesive soil divides cohesion by Pp, and it keeps whatever
                                ' friction angle the factor selection produced.
                                C /= Pp
                            End If
                            If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.rock Then
                                ' Rock layers with a strength model above 0 go through
                                ' HoekBrownConverter with the right-side vertical stress at this
                                ' node and stage, after the factoring above and before Fr and C
                                ' are stored.
                                If MySoils(MyB.MyLayers(CurN).LayerIndx).RockStrengthModel > 0 Then HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(CurN).LayerIndx), MyW.SvR(j, MyN), pm, Fr, C)
                            End If
                            MyW.SpRI(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                            MyW.SpRJ(j).Fr(MyN) = Fr
                            MyW.SpRJ(j).c(MyN) = C
                            MyW.SpRI(j).Fr(MyN) = Fr
                            MyW.SpRI(j).c(MyN) = C
                            MyW.SpRI(j).Bond(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).BondConcreteWalls

                            MyW.SpRJ(j).Bond(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).BondConcreteWalls

                            MyW.SpRI(j).gT(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gt / Conv
                            MyW.SpRI(j).gD(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gd / Conv
                            ' The input is a percentage, so 1.5 is stored as 0.015.
                            MyW.SpRI(j).e50(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).e50 / 100 'REMOVE % from inputed data
                            ' Same conversion as at the ConvLD2 declaration; kReese = 100 with
                            ' both conversions at 1 stays 100.
                            MyW.SpRI(j).k(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).kReese / Conv * ConvLD2
                            MyW.SpRI(j).OCR(0) = MyB.MyLayers(CurN).OCR
                            MyW.SpRI(j).Ko(MyN) = MyB.MyLayers(CurN).Ko
                            ' The Su-profile adjustment runs on each spring separately, using the
                            ' node elevation and the same pm, and only after that spring's c and
                            ' Fr are written.
                            If AdjustYesNo AndAlso SuAdjust Then ' ADJUST FOR SuProfiles
                                ' adjust for shear strength change with depth
                                AdjustForSoilSpringSuProfiles(MyW.SpRI(j), MySoils(MyB.MyLayers(CurN).LayerIndx), MyB.MyLayers(CurN).LayerIndx, MyN, MyB, DS, MyW.Res.EL(j), SUPROFS, pm)
                                AdjustForSoilSpringSuProfiles(MyW.SpRJ(j), MySoils(MyB.MyLayers(CurN).LayerIndx), MyB.MyLayers(CurN).LayerIndx, MyN, MyB, DS, MyW.Res.EL(j), SUPROFS, pm)
                            End If
                            ' same on left side
                            MyW.SpRJ(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                            ' These SpRJ values are copied from SpRI rather than read again from
                            ' the soil, so the two faces of a node always match in the
                            ' single-layer case.
                            MyW.SpRJ(j).gT(MyN) = MyW.SpRI(j).gT(MyN)
                            MyW.SpRJ(j).gD(MyN) = MyW.SpRI(j).gD(MyN)
                            MyW.SpRJ(j).e50(MyN) = MyW.SpRI(j).e50(MyN)
                            MyW.SpRJ(j).k(MyN) = MyW.SpRI(j).k(MyN)
                            MyW.SpRJ(j).OCR(0) = MyB.MyLayers(CurN).OCR

                            MyW.SpRJ(j).Ko(MyN) = MyW.SpRI(j).Ko(MyN)
                            MyW.SpRI(j).Kx(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).Kz
                            MyW.SpRJ(j).Kx(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).Kz
                            MyW.SpRI(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                            ' Both faces of the node get the same Poisson ratio of the single
                            ' layer.
                            MyW.NPoissonI(j) = MySoils(MyB.MyLayers(CurN).LayerIndx).v
                            MyW.NPoissonJ(j) = MySoils(MyB.MyLayers(CurN).LayerIndx).v
                            MyW.SpRI(j).fDM7 = MySoils(MyB.MyLayers(CurN).LayerIndx).f
                            MyW.SpRJ(j).fDM7 = MySoils(MyB.MyLayers(CurN).LayerIndx).f
                        Next
                    Catch ex As Exception
                        ' An exception leaves the For loop, so nodes after the failing one keep
                        ' their previous values; the message box caption comes from lstr(5281).
                        MsgBox(ex.ToString, , lstr(5281))
                    End Try
                Case Is > 1
                    CurN = 1
                    For j = 0 To MyW.Nd
                        ' SuAdjust is reset for each node so a Su flag from a node above does not
                        ' carry over into a drained layer.
                        Dim SuAdjust As Boolean = False
                        ' For J springs the walk advances while the node is at or below the next
                        ' layer's top (<=), so a node exactly on a layer top goes to the lower
                        ' layer. With layer tops at 0 and -5, a node at -5 gets layer 2.
                        If CurN + 1 <= N Then
                            If MyW.Res.EL(j) < MyB.MyLayers(CurN).EL And MyW.Res.EL(j) > MyB.MyLayers(CurN + 1).EL Then
                                CurN = CurN
                            End If
                            ' Layers are walked from the top down, past every layer top a node passes.
                            ' This relies on MyW.Res.EL decreasing with j and on MyB.MyLayers
                            ' being 1-based with EL falling as the index rises.
                            Do While CurN + 1 <= N AndAlso MyW.Res.EL(j) <= MyB.MyLayers(CurN + 1).EL
                                CurN += 1
                            Loop
                        End If
                        ' Keeps CurN within 1..N before it is used to index the layers.
                        CurN = Math.Min(CurN, N)
                        ' On the J face, InitialUndrained is written only for cohesive soil.
                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then
                            MyW.SpRJ(j).InitialUndrained(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained
                        End If

                        ' SoilIndex holds the soil's position in MySoils, while LayerIndex holds
                        ' the boring layer number CurN.
                        MyW.SpRJ(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                        MyW.SpRJ(j).LayerIndex(MyN) = CurN
                        Pp = 1.0#
                        pm = 1.0#
                        Kp = 1.0#
                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv

                        ' Same factor selection as in the single-layer case, applied to the layer
                        ' found for this node.
                        If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
                            pm = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
                            Pp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
                            Kp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
                            Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                        ElseIf MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then
                            pm = UserSoilCode1.S(0).F_Su
                            Pp = UserSoilCode1.S(0).F_C
                            Kp = UserSoilCode1.S(0).F_Fr
                            Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                        Else
                            Fr = MySoils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180 ' # include soil adjustments
                            C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv
                        End If
                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then ' adjust for undrained!
                            MyW.SpRJ(j).SoilType(MyN) = Soil_Type_enum.cohesive
                            Select Case MyST(MyN).UndrainedAnalysis
                                Case 0 ' c-fi
                                    C /= Pp
                                Case 1 ' c = Su, fi = 0
                                    Fr = 0
                                    ' Su is divided by pm times Conv; with pm = 1 and ConvC = 1,
                                    ' Su passes through unchanged.
                                    C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (pm * Conv)
                                    SuAdjust = True
                                Case 2 ' c = Su, fi from drained propeties
                                    If MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained Then
                                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (pm * Conv)
                                        Fr = 0
                                        SuAdjust = True
                                    Else
                                        C /= Pp
                                    End If
                                ' As in the single-layer case, mode 3 sets no Su-profile flag.
                                Case 3 ' c and fi from undrained properties
                                    Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FRu * [Math].PI / 180) / pm)
                                    C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (pm * Conv)

                            End Select
                        Else
                            C /= Pp
                        End If
                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.rock Then
                            If MySoils(MyB.MyLayers(CurN).LayerIndx).RockStrengthModel > 0 Then HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(CurN).LayerIndx), MyW.SvR(j, MyN), pm, Fr, C)
                        End If

                        MyW.SpRJ(j).Fr(MyN) = Fr
                        MyW.SpRJ(j).c(MyN) = C
                        MyW.SpRJ(j).Bond(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).BondConcreteWalls
                        MyW.SpRJ(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                        MyW.SpRJ(j).gT(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gt / Conv
                        MyW.SpRJ(j).gD(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gd / Conv
                        MyW.SpRJ(j).e50(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).e50 / 100 'REMOVE % from inputed data
                        ' k is converted in the same way as in the single-layer case.
                        MyW.SpRJ(j).k(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).kReese / Conv * ConvLD2
                        MyW.SpRJ(j).OCR(0) = MyB.MyLayers(CurN).OCR
                        MyW.SpRJ(j).Ko(MyN) = MyB.MyLayers(CurN).Ko
                        MyW.SpRJ(j).fDM7 = MySoils(MyB.MyLayers(CurN).LayerIndx).f
                        MyW.SpRJ(j).Kx(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).Kz
                        MyW.NPoissonJ(j) = MySoils(MyB.MyLayers(CurN).LayerIndx).v
                        If AdjustYesNo AndAlso SuAdjust Then ' ADJUST FOR SuProfiles
                            ' adjust for shear strength change with depth
                            AdjustForSoilSpringSuProfiles(MyW.SpRJ(j), MySoils(MyB.MyLayers(CurN).LayerIndx), MyB.MyLayers(CurN).LayerIndx, MyN, MyB, DS, MyW.Res.EL(j), SUPROFS, pm)
                        End If
                    Next
                    CurN = 1
                    For j = 0 To MyW.Nd
                        Dim SuAdjustI As Boolean = False
                        If CurN + 1 <= N Then
                            If MyW.Res.EL(j) < MyB.MyLayers(CurN).EL And MyW.Res.EL(j) >= MyB.MyLayers(CurN + 1).EL Then
                                CurN = CurN
                            End If
                            Do While CurN + 1 <= N AndAlso MyW.Res.EL(j) < MyB.MyLayers(CurN + 1).EL
                                CurN += 1
                            Loop
                        End If
                        CurN = Math.Min(CurN, N)
                        MyW.SpRI(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                        MyW.SpRI(j).LayerIndex(MyN) = CurN
                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then
                            MyW.SpRI(j).InitialUndrained(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained
                        Else
                            MyW.SpRI(j).InitialUndrained(MyN) = False
                        End If
                        Pp = 1.0#
                        pm = 1.0#
                        Kp = 1.0#
                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv

                        If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
                            pm = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
                            Pp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
                            Kp = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
                            Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                        ElseIf MySoils(MyB.MyLayers(CurN).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then
                            pm = UserSoilCode1.S(0).F_Su
                            Pp = UserSoilCode1.S(0).F_C
                            Kp = UserSoilCode1.S(0).F_Fr
                            Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180) / Kp)
                        Else
                            Fr = MySoils(MyB.MyLayers(CurN).LayerIndx).FR * [Math].PI / 180 ' # include soil adjustments
                            C = MySoils(MyB.MyLayers(CurN).LayerIndx).c / Conv
                        End If
                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.cohesive Then ' adjust for undrained!
                            MyW.SpRI(j).SoilType(MyN) = Soil_Type_enum.cohesive
                            Select Case MyST(MyN).UndrainedAnalysis
                                Case 0 ' c-fi
                                    C /= Pp
                                Case 1 ' c = Su, fi = 0
                                    Fr = 0
                                    C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (Conv * pm)
                                    SuAdjustI = True
                                Case 2 ' c = Su, fi from drained propeties
                                    If MySoils(MyB.MyLayers(CurN).LayerIndx).IsUndrained Then
                                        C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (Conv * pm)
                                        Fr = 0
                                        SuAdjustI = True
                                    Else
                                        C /= Pp
                                    End If
                                Case 3 ' c and fi from undrained properties
                                    ' Undrained friction is again factored by pm, as in the other
                                    ' two mode-3 branches.
                                    Fr = [Math].Atan([Math].Tan(Soils(MyB.MyLayers(CurN).LayerIndx).FRu * [Math].PI / 180) / pm)
                                    C = MySoils(MyB.MyLayers(CurN).LayerIndx).Su / (pm * Conv)
                            End Select
                        Else
                            C /= Pp
                        End If

                        If MySoils(MyB.MyLayers(CurN).LayerIndx).SoilType = Soil_Type_enum.rock Then
                            If MySoils(MyB.MyLayers(CurN).LayerIndx).RockStrengthModel > 0 Then
                                HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(CurN).LayerIndx), MyW.SvR(j, MyN), pm, Fr, C)
                            End If
                        End If

                        MyW.SpRI(j).Fr(MyN) = Fr
                        MyW.SpRI(j).c(MyN) = C
                        MyW.SpRI(j).Bond(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).BondConcreteWalls
                        MyW.SpRI(j).SoilIndex(MyN) = MyB.MyLayers(CurN).LayerIndx
                        MyW.SpRI(j).gT(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gt / Conv
                        MyW.SpRI(j).gD(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).gd / Conv
                        MyW.SpRI(j).e50(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).e50 / 100
                        MyW.SpRI(j).k(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).kReese / Conv * ConvLD2
                        MyW.SpRI(j).OCR(0) = MyB.MyLayers(CurN).OCR
                        MyW.SpRI(j).Ko(MyN) = MyB.MyLayers(CurN).Ko
                        MyW.SpRI(j).fDM7 = MySoils(MyB.MyLayers(CurN).LayerIndx).f
                        MyW.SpRI(j).Kx(MyN) = MySoils(MyB.MyLayers(CurN).LayerIndx).Kz
                        MyW.NPoissonI(j) = MySoils(MyB.MyLayers(CurN).LayerIndx).v
                        ' SuAdjustI is this pass's own flag, reset per node at the top of the
                        ' loop.
                        If AdjustYesNo AndAlso SuAdjustI Then ' ADJUST FOR SuProfiles
                            ' adjust for shear strength change with depth
                            AdjustForSoilSpringSuProfiles(MyW.SpRI(j), MySoils(MyB.MyLayers(CurN).LayerIndx), MyB.MyLayers(CurN).LayerIndx, MyN, MyB, DS, MyW.Res.EL(j), SUPROFS, pm)
                        End If
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' Returns without doing anything when there are no SPT records, the section's SPT index is
        ''' negative or no soil equations are given.
        ''' </summary>
        Public Sub SetUp_SoilSpringStrengthsSPT_DS(ByRef MyW As WallResults, ByRef SL_EQ As Soil_Equations, ByRef IsRad As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef UserSoilCode1 As General_SoilCode, ByRef MySPT As List(Of SPT_Record))

            If MySPT Is Nothing Then Exit Sub
            If MySPT.Count = 0 Then Exit Sub
            If DS.SPTindex < 0 Then Exit Sub
            If SL_EQ Is Nothing Then Exit Sub
            ' The clamped index is written back to DS, so an index of 5 with three records becomes
            ' 2 and stays 2 on the section.
            DS.SPTindex = Math.Min(DS.SPTindex, MySPT.Count - 1)
            ' Passes on the single selected record to the per-record overload.
            SetUp_SoilSpringStrengthsSPT_DS(MyW, SL_EQ, IsRad, MyI, DS, UserSoilCode1, MySPT(DS.SPTindex))
        End Sub

        ''' <summary>
        ''' Runs the SPT strength setup once per stage, choosing which soil code each stage
        ''' receives.
        ''' </summary>
        Public Sub SetUp_SoilSpringStrengthsSPT_DS(ByRef MyW As WallResults, ByRef SL_EQ As Soil_Equations, ByRef IsRad As Boolean, ByRef MyI As ProjectInformation, _
                                                ByRef DS As DesignSection, ByRef UserSoilCode1 As General_SoilCode, ByRef MySPT As SPT_Record)

            Dim n As Integer, tempUserCode As New General_SoilCode(0)

            ' The first stage set's first stage decides for every stage: multiple codes mean every
            ' stage shares UserSoilCode1.
            If DS.Staging(0).S(0).UseMultipleCodes Then
                ' Stages run from 0 through GetNumberOfStages inclusive.
                For n = 0 To DS.GetNumberOfStages
                    SetUp_SoilSpringStrengthsSPT(MyW, MySPT, SL_EQ, IsRad, MyI, UserSoilCode1, n)
                Next
            Else
                For n = 0 To DS.GetNumberOfStages
                    ' Otherwise DS is asked for stage n's code into tempUserCode. This one object
                    ' is reused for every stage, so each call overwrites what the previous stage
                    ' used.
                    DS.Return_TempUserCode(n, 0, tempUserCode)
                    SetUp_SoilSpringStrengthsSPT(MyW, MySPT, SL_EQ, IsRad, MyI, tempUserCode, n)
                Next
            End If


        End Sub

        ''' <summary>
        ''' Returns when there is no CPT list, the CPT index is negative, no equations are given or
        ''' CPT analysis is off. An empty list is not checked, so Math.Min(index, -1) sets the index
        ''' to -1.
        ''' </summary>
        Public Sub SetUp_SoilSpringStrengthsCPT_DS(ByRef MyW As WallResults, ByRef SL_EQ As Soil_Equations, ByRef IsRad As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef UserSoilCode1 As General_SoilCode, ByRef MyCPT As List(Of CPTlog), ByRef MySoils As List(Of Soil), ByRef Borings As List(Of Boring))

            If MyCPT Is Nothing Then Exit Sub
            If DS.CPTindex < 0 Then Exit Sub
            If SL_EQ Is Nothing Then Exit Sub
            If SL_EQ.CPT_AnalysisMode = 0 Then Exit Sub
            ' The clamped CPT index is stored on DS; the list itself is passed on unchanged.
            DS.CPTindex = Math.Min(DS.CPTindex, MyCPT.Count - 1)
            SetUp_SoilSpringStrengthsCPT_DS2(MyW, SL_EQ, IsRad, MyI, DS, UserSoilCode1, MyCPT, MySoils, Borings)
        End Sub

        ''' <summary>
        ''' Chooses the soil code per stage with the same rule as the SPT version, and also passes
        ''' stage n's own stage object from the first stage set.
        ''' </summary>
        Public Sub SetUp_SoilSpringStrengthsCPT_DS2(ByRef MyW As WallResults, ByRef SL_EQ As Soil_Equations, ByRef IsRad As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef UserSoilCode1 As General_SoilCode, ByRef MyCPT As List(Of CPTlog), ByRef MySoils As List(Of Soil), ByRef Borings As List(Of Boring))

            Dim n As Integer, tempUserCode As New General_SoilCode(0)

            If DS.Staging(0).S(0).UseMultipleCodes Then
                For n = 0 To DS.GetNumberOfStages
                    ' With multiple codes every stage gets the shared UserSoilCode1.
                    Setup_SoilSpringStrengthsCPT(MyW, SL_EQ, IsRad, MyI, DS, UserSoilCode1, MyCPT, n, MySoils, DS.Staging(0).S(n), Borings)
                Next
            Else
                For n = 0 To DS.GetNumberOfStages
                    DS.Return_TempUserCode(n, 0, tempUserCode)
                    ' Each stage receives the code DS returns for it, through the shared
                    ' tempUserCode object.
                    Setup_SoilSpringStrengthsCPT(MyW, SL_EQ, IsRad, MyI, DS, tempUserCode, MyCPT, n, MySoils, DS.Staging(0).S(n), Borings)
                Next
            End If


        End Sub

        ''' <summary>
        ''' Applies one SPT record to every node for stage MyN, on each of the four spring sets
        ''' (left I/J, right I/J) that is active in that stage; inactive springs are left untouched.
        ''' </summary>
        Public Sub SetUp_SoilSpringStrengthsSPT(ByRef MyW As WallResults, ByRef MySPT As SPT_Record, ByRef SL_EQ As Soil_Equations, _
                                                   ByRef IsRad As Boolean, ByRef MyI As ProjectInformation,
                                                    ByRef tempUserCode As General_SoilCode, ByRef MyN As Integer)
            ' The node range comes from the upper bound of the elevation array rather than from
            ' MyW.Nd.
            For j As Integer = 0 To MyW.Res.EL.GetUpperBound(0)
                ' Left springs get the left vertical stresses SvL and right springs the right ones
                ' SvR, each at both stage 0 and stage MyN.
                If MyW.SpLI(j).IsActive(MyN) Then Setup_SoilSpringStrengthSPT(MyW.Res.EL(j), MyW.SpLI(j), MySPT, MyN, SL_EQ, tempUserCode, MyW.SvL(j, 0), IsRad, MyI, MyW.SvL(j, MyN))
                If MyW.SpLJ(j).IsActive(MyN) Then Setup_SoilSpringStrengthSPT(MyW.Res.EL(j), MyW.SpLJ(j), MySPT, MyN, SL_EQ, tempUserCode, MyW.SvL(j, 0), IsRad, MyI, MyW.SvL(j, MyN))
                If MyW.SpRI(j).IsActive(MyN) Then Setup_SoilSpringStrengthSPT(MyW.Res.EL(j), MyW.SpRI(j), MySPT, MyN, SL_EQ, tempUserCode, MyW.SvR(j, 0), IsRad, MyI, MyW.SvR(j, MyN))
                If MyW.SpRJ(j).IsActive(MyN) Then Setup_SoilSpringStrengthSPT(MyW.Res.EL(j), MyW.SpRJ(j), MySPT, MyN, SL_EQ, tempUserCode, MyW.SvR(j, 0), IsRad, MyI, MyW.SvR(j, MyN))
            Next
        End Sub

    End Module
End Namespace
