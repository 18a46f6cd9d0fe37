' Fills per-stage soil spring data on a wall's results object. For each wall node it sets soil
' index, layer number, unit weights, e50, kReese-based k, OCR, Ko, Kx, fDM7, Poisson ratio and the
' clay undrained flag on the four spring sets SpLI, SpLJ, SpRI and SpRJ. The three routines differ
' only in where layer data comes from: the boring as given, the boring adjusted per stage by soil
' zones, or an equivalent boring built from layer lines. Each then runs the same per-stage pass
' that sets IsActive from the ground surfaces when CheckActivationsB is True and IsSubmerged from
' the two water levels. Last, it asks the first wall element to switch off springs above the
' current wall top.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Uses the boring as given, so at any node the left and right springs of the same end share
    ''' one layer. The boring does not change between stages, so every stage index gets the same
    ''' soil values. Node indices run from 0 through MyW.Nd() inclusive, so each spring array must
    ''' hold Nd()+1 entries.
    ''' </summary>
    Public Sub SetUp_SoilSpringStandardProp_BASE(ByRef MyB As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MySoils As List(Of Soil),
                                                 ByRef DS As DesignSection,
                                                 ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As WallInstance)

        Dim a, i, k, s, LayerCurrent, LayerMax As Integer

        ' Layer numbers start at 1. The descent logic below assumes elevations drop as the layer
        ' number rises, so MyLayers(1) is the top layer.
        LayerCurrent = 1

        LayerMax = MyB.Nlayers

        Dim dConvFactor As Double
        Dim dConvUnitFactor As Double = 1000
        Dim ksi2pcf As Double = 144

        ' Dividing by this factor multiplies by ConvC, so the 1000 set above is always replaced.
        ' For example, ConvC = 1000 turns gt = 0.12 into gT = 120.
        dConvUnitFactor = 1.0 / DS.ProjectInfo.ConvC

        ' Squared length factor used only for k, so the 144 above is always replaced. With ConvC =
        ' 1 and ConvLD = 12, kReese = 0.5 becomes 0.5 * 1 * 144 = 72.
        ksi2pcf = DS.ProjectInfo.ConvLD ^ 2


        ' First pass assigns soil properties for every stage. It must finish before the activity
        ' pass below, because that pass reuses LayerMax with a different meaning.
        For StageNo As Integer = 0 To MyST.Count - 1

            ' A boring with one layer skips the elevation search. With zero layers neither case
            ' matches, and no soil values are written for any stage.
            Select Case LayerMax
                Case 1
                    ' Only the single-layer branch is guarded. An exception in the multi-layer
                    ' branch leaves this routine.
                    Try
                        Dim ptsCount As Integer = MyW.Nd()

                        ' Inclusive upper bound, so Nd()+1 nodes are filled.
                        For i = 0 To ptsCount


                            MyW.SpLI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                            MyW.SpLJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                            MyW.SpRI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                            MyW.SpRJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx

                            MyW.SpLI(i).LayerIndex(StageNo) = 1
                            MyW.SpLJ(i).LayerIndex(StageNo) = 1

                            MyW.SpRI(i).LayerIndex(StageNo) = 1
                            MyW.SpRJ(i).LayerIndex(StageNo) = 1

                            If MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).SoilType = GenericSoilTypeEnum.cClay Then
                                MyW.SpLI(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained
                                MyW.SpLJ(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained
                                MyW.SpRI(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained
                                MyW.SpRJ(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained
                            Else
                                MyW.SpLI(i).InitialUndrained(StageNo) = False
                                MyW.SpRI(i).InitialUndrained(StageNo) = False
                            End If
                            ' gT and gD are divided by dConvUnitFactor, which scales them by
                            ' ConvC.
                            MyW.SpLI(i).gT(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gt / dConvUnitFactor
                            MyW.SpLI(i).gD(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gd / dConvUnitFactor

                            ' e50 is divided by 100, so an input of 2 is stored as 0.02.
                            MyW.SpLI(i).e50(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).e50 / 100.0F
                            ' kReese / (1/ConvC) * ConvLD^2, as in the example above.
                            MyW.SpLI(i).k(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).kReese / dConvUnitFactor * ksi2pcf

                            ' OCR is held only at index 0, not per stage. Each stage overwrites it
                            ' with the same layer value.
                            MyW.SpLI(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR

                            MyW.SpLI(i).Ko(StageNo) = MyB.MyLayers(LayerCurrent).Ko

                            ' The J and right sets copy the values just computed on SpLI instead
                            ' of reading the soil again, so SpLI must be filled first.
                            MyW.SpLJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                            MyW.SpLJ(i).gT(StageNo) = MyW.SpLI(i).gT(StageNo)
                            MyW.SpLJ(i).gD(StageNo) = MyW.SpLI(i).gD(StageNo)
                            MyW.SpLJ(i).e50(StageNo) = MyW.SpLI(i).e50(StageNo)
                            MyW.SpLJ(i).k(StageNo) = MyW.SpLI(i).k(StageNo)


                            MyW.SpLJ(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR

                            MyW.SpLJ(i).Ko(StageNo) = MyW.SpLI(i).Ko(StageNo)


                            MyW.SpRJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                            ' Copies the StageNo entries of gT, gD, e50, k and Ko of SpLI(i) to SpRJ(i).
                            MyW.SpRJ(i).gT(StageNo) = MyW.SpLI(i).gT(StageNo)
                            MyW.SpRJ(i).gD(StageNo) = MyW.SpLI(i).gD(StageNo)

                            MyW.SpRJ(i).e50(StageNo) = MyW.SpLI(i).e50(StageNo)
                            MyW.SpRJ(i).k(StageNo) = MyW.SpLI(i).k(StageNo)

                            MyW.SpRJ(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR
                            MyW.SpRJ(i).Ko(StageNo) = MyW.SpLI(i).Ko(StageNo)

                            ' Kx takes the soil's Kz value.
                            MyW.SpRI(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz
                            MyW.SpRJ(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz
                            MyW.SpRI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx

                            MyW.SpRI(i).gT(StageNo) = MyW.SpLI(i).gT(StageNo)
                            MyW.SpRI(i).gD(StageNo) = MyW.SpLI(i).gD(StageNo)

                            MyW.SpRI(i).e50(StageNo) = MyW.SpLI(i).e50(StageNo)
                            MyW.SpRI(i).k(StageNo) = MyW.SpLI(i).k(StageNo)


                            MyW.SpRI(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR
                            MyW.SpRI(i).Ko(StageNo) = MyW.SpLI(i).Ko(StageNo)

                            ' Poisson ratios are per node, not per stage, so the last stage
                            ' processed sets them.
                            MyW.nPoissonI(i) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).v
                            MyW.nPoissonJ(i) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).v


                            ' fDM7 is a single value per spring, not per stage.
                            MyW.SpRI(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                            MyW.SpRJ(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                            MyW.SpLI(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                            MyW.SpLJ(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                            MyW.SpLI(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz
                            MyW.SpLJ(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz


                        Next

                    Catch ex As Exception
                        Dim ErrorMessage As String
                        ErrorMessage = ex.ToString
                        MsgBox(ErrorMessage, 0, lstr(5281))

                    End Try


                Case Is > 1

                    ' Restarting at the top layer for every stage keeps each stage's walk
                    ' independent of the previous one.
                    LayerCurrent = 1

                    ' J-end pass. The layer index only moves down, so points must come in
                    ' decreasing elevation. A point that passes several layer tops at once moves
                    ' down through all of them.
                    For i = 0 To MyW.Nd()


                        ' On the last layer there is no deeper top to compare with, so the layer
                        ' stays at Nlayers.
                        If LayerCurrent + 1 <= MyB.Nlayers Then

                            If MyW.RES.EL(i) < MyB.MyLayers(LayerCurrent).EL And MyW.RES.EL(i) > MyB.MyLayers(LayerCurrent + 1).EL Then


                                LayerCurrent = LayerCurrent

                            End If


                            ' Inclusive test: a node exactly at the next layer's top counts as in
                            ' that lower layer. With layer 1 at EL 0 and layer 2 at EL -10, a J
                            ' end at -10 gets layer 2.
                            Do While LayerCurrent + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) <= MyB.MyLayers(LayerCurrent + 1).EL


                                LayerCurrent = LayerCurrent + 1


                            Loop

                        End If


                        ' The loop condition already keeps LayerCurrent at or below Nlayers. This
                        ' clamp only guards the lookups below.
                        LayerCurrent = Math.Min(LayerCurrent, MyB.Nlayers)


                        ' Only clay sets the undrained flag on the J sets. For other soils the J
                        ' flags keep whatever they held before.
                        If MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).SoilType = GenericSoilTypeEnum.cClay Then

                            MyW.SpLJ(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained

                            MyW.SpRJ(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained

                        Else


                        End If


                        ' SoilIndex holds the soil list position taken from the layer, while
                        ' LayerIndex holds the 1-based layer number itself.
                        MyW.SpLJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                        MyW.SpRJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx

                        MyW.SpLJ(i).LayerIndex(StageNo) = LayerCurrent
                        MyW.SpRJ(i).LayerIndex(StageNo) = LayerCurrent

                        MyW.SpLJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                        ' SpLJ is computed from the soil with the same conversions as the
                        ' single-layer case. SpRJ below copies from it.
                        MyW.SpLJ(i).gT(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gt / dConvUnitFactor
                        MyW.SpLJ(i).gD(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gd / dConvUnitFactor
                        MyW.SpLJ(i).e50(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).e50 / 100.0F
                        MyW.SpLJ(i).k(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).kReese / dConvUnitFactor * ksi2pcf

                        MyW.SpLJ(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR

                        MyW.SpLJ(i).Ko(StageNo) = MyB.MyLayers(LayerCurrent).Ko

                        MyW.SpLJ(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                        MyW.SpLJ(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz

                        MyW.SpRJ(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx


                        ' Copies from SpLJ, which must already be set for this node and stage.
                        MyW.SpRJ(i).gT(StageNo) = MyW.SpLJ(i).gT(StageNo)
                        MyW.SpRJ(i).gD(StageNo) = MyW.SpLJ(i).gD(StageNo)

                        MyW.SpRJ(i).e50(StageNo) = MyW.SpLJ(i).e50(StageNo)
                        MyW.SpRJ(i).k(StageNo) = MyW.SpLJ(i).k(StageNo)


                        MyW.SpRJ(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR
                        MyW.SpRJ(i).Ko(StageNo) = MyB.MyLayers(LayerCurrent).Ko

                        MyW.nPoissonJ(i) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).v


                        MyW.SpRJ(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                        MyW.SpRJ(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz


                    Next

                    LayerCurrent = 1

                    For i = 0 To MyW.Nd
                        If LayerCurrent + 1 <= MyB.Nlayers Then

                            ' The branch's only statement assigns LayerCurrent to itself, so the
                            ' test has no effect. The loop below alone moves the layer.
                            If MyW.RES.EL(i) < MyB.MyLayers(LayerCurrent).EL And MyW.RES.EL(i) >= MyB.MyLayers(LayerCurrent + 1).EL Then

                                LayerCurrent = LayerCurrent

                            End If

                            Do While LayerCurrent + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) < MyB.MyLayers(LayerCurrent + 1).EL
                                LayerCurrent = LayerCurrent + 1
                            Loop

                        End If

                        LayerCurrent = Math.Min(LayerCurrent, MyB.Nlayers)

                        MyW.SpLI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                        MyW.SpRI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                        MyW.SpLI(i).LayerIndex(StageNo) = LayerCurrent
                        MyW.SpRI(i).LayerIndex(StageNo) = LayerCurrent

                        If MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).SoilType = GenericSoilTypeEnum.cClay Then
                            MyW.SpLI(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained
                            MyW.SpRI(i).InitialUndrained(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).IsUndrained

                        Else
                            MyW.SpLI(i).InitialUndrained(StageNo) = False
                            MyW.SpRI(i).InitialUndrained(StageNo) = False


                        End If

                        ' Same formulas as the J pass, applied to SpLI.
                        MyW.SpLI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx
                        MyW.SpLI(i).gT(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gt / dConvUnitFactor
                        MyW.SpLI(i).gD(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).gd / dConvUnitFactor
                        MyW.SpLI(i).e50(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).e50 / 100.0F
                        MyW.SpLI(i).k(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).kReese / dConvUnitFactor * ksi2pcf
                        MyW.SpLI(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR
                        MyW.SpLI(i).Ko(StageNo) = MyB.MyLayers(LayerCurrent).Ko
                        MyW.SpLI(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                        MyW.SpLI(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz

                        MyW.SpRI(i).SoilIndex(StageNo) = MyB.MyLayers(LayerCurrent).LayerIndx

                        ' SpRI copies from SpLI, so SpLI must be filled just above.
                        MyW.SpRI(i).gT(StageNo) = MyW.SpLI(i).gT(StageNo)
                        MyW.SpRI(i).gD(StageNo) = MyW.SpLI(i).gD(StageNo)

                        MyW.SpRI(i).e50(StageNo) = MyW.SpLI(i).e50(StageNo)
                        MyW.SpRI(i).k(StageNo) = MyW.SpLI(i).k(StageNo)


                        MyW.SpRI(i).OCR(0) = MyB.MyLayers(LayerCurrent).OCR

                        MyW.SpRI(i).Ko(StageNo) = MyB.MyLayers(LayerCurrent).Ko
                        MyW.nPoissonI(i) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).v

                        MyW.SpRI(i).fDM7 = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).f
                        MyW.SpRI(i).Kx(StageNo) = MySoils(MyB.MyLayers(LayerCurrent).LayerIndx).Kz

                    Next


            End Select

        Next


        ' Second pass sets activity and submergence per stage after all soil values exist.
        For StageNo As Integer = 0 To MyST.Count - 1

            ' LayerMax now means the last point index of the left surface. The left test below
            ' uses that last point's elevation.
            LayerMax = MyST(StageNo).SurfaceL.GetUpperBound(0)

            ' s stays 0, so the right side is tested against its first surface point.
            s = 0
            Dim currentWaterSurface = MyST(StageNo).Water.Z

            Dim currentWaterSurfaceExc = MyST(StageNo).Water.Zexc

            ' With a custom water surface, the left level is read at the wall's x. The excavation
            ' level is read at the x of the right surface's first point.
            If MyST(StageNo).Water.UseCustomSurface Then
                currentWaterSurface = MyST(StageNo).Water.CustomSurface.Y_Surface(MyW.RES.x)
                currentWaterSurfaceExc = MyST(StageNo).Water.CustomSurface.Y_Surface(MyST(StageNo).SurfaceR(0).X)
            End If

            '''set up active and submerged - this stays the same for stage
            For i = 0 To MyW.Nd()


                ' When activation checks are off, IsActive keeps whatever values it already holds.
                If CheckActivationsB = False Then

                Else


                    '''active side SE

                    '''left side
                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = True
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = False

                    End If

                    ' At exactly the left surface elevation only the J spring is active. With the
                    ' surface at 5.0, a node at 5.0 gives SpLI inactive and SpLJ active, and a
                    ' node at 4.9 gives both active.
                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    ' The right side follows the same three-way rule against SurfaceR(0).Y.
                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = True
                        MyW.SpRJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = False
                    End If

                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = True
                    End If

                End If

                ' Flags are cleared first and then set only when strictly below water. A node
                ' exactly at the water level is not submerged.
                MyW.SpLI(i).IsSubmerged(StageNo) = False
                MyW.SpLJ(i).IsSubmerged(StageNo) = False

                If MyW.RES.EL(i) < currentWaterSurface Then

                    MyW.SpLI(i).IsSubmerged(StageNo) = True
                    MyW.SpLJ(i).IsSubmerged(StageNo) = True

                End If

                MyW.SpRI(i).IsSubmerged(StageNo) = False
                MyW.SpRJ(i).IsSubmerged(StageNo) = False

                ' Right springs use the excavation-side level Zexc, which may differ from the left
                ' level.
                If MyW.RES.EL(i) < currentWaterSurfaceExc Then

                    MyW.SpRI(i).IsSubmerged(StageNo) = True
                    MyW.SpRJ(i).IsSubmerged(StageNo) = True

                End If

            Next

            Dim WallElement As MOD_WallElements.WallElement

            ' Any exception from the wall-element step is swallowed, and the stage keeps the
            ' activity set above.
            Try
                If DS.WallElements IsNot Nothing Then
                    ' The method is called on the first wall element only, but it receives the
                    ' whole element list and the staging for this wall index.
                    WallElement = DS.WallElements(0)

                    WallElement.DeactivateWallSpringsAboveCurrentWallTop(StageNo, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))

                End If
            Catch ex As Exception

            End Try


        Next


    End Sub

    ''' <summary>
    ''' Builds the left and right springs from a per-stage copy of the boring that soil zones have
    ''' adjusted. Left and right can therefore differ in layers and values and change from stage to
    ''' stage. It then runs the same activity and submergence pass as
    ''' SetUp_SoilSpringStandardProp_BASE.
    ''' </summary>
    Sub SetUp_SoilSpringStandardProp_BASE_WithZones(ByRef MyB1 As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection,
                                                      ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As WallInstance)

        Dim a, i, k, s, LayerCurrent, LayerMax As Integer

        ' Working boring overwritten for each stage and side, so the caller's boring is not edited
        ' by zone adjustment.
        Dim MyBOLD As New Boring(False, False)


        '''legacy show soil codes left soil only one way - right uses just JK

        For StageNo = 0 To MyST.Count - 1

            ' A fresh copy before each adjustment stops one stage's zone edits from carrying into
            ' the next.
            MyB1.CopyTo(MyBOLD, False, False)

            ' Left springs use the zones in effect at the wall instance's x.
            SoilZone.AdjustBoringForZones(MyBOLD, StageNo, Winst.X, MySoils, DS.SoilZones)

            ' Must run while MyBOLD still holds the left-side adjustment for this stage.
            Setup_LeftSoilSpringsStandardOneStage(MyBOLD, MyW, MySoils, StageNo, DS)


        Next

        ' The right-side pass runs after every left stage is done, because it rebuilds the same
        ' working boring.
        For StageNo = 0 To MyST.Count - 1


            MyB1.CopyTo(MyBOLD, False, False)

            ' Right springs use the x of the first right surface point of stage 0 for every stage.
            SoilZone.AdjustBoringForZones(MyBOLD, StageNo, MyST(0).SurfaceR(0).X, MySoils, DS.SoilZones)

            Setup_RightSoilSpringsStandardOneStage(MyBOLD, MyW, MySoils, StageNo, DS)

        Next


        '''set up active and submerged - this stays the same for stage

        For StageNo As Integer = 0 To MyST.Count - 1

            ' Activity and submergence follow the same rules as SetUp_SoilSpringStandardProp_BASE:
            ' last left surface point, first right point, and strict below-water tests.
            LayerMax = MyST(StageNo).SurfaceL.GetUpperBound(0)

            s = 0
            Dim currentWaterSurface = MyST(StageNo).Water.Z

            Dim currentWaterSurfaceExc = MyST(StageNo).Water.Zexc

            ' Custom water levels are sampled at the wall's x for the left side and at the right
            ' surface's first x for the excavation side.
            If MyST(StageNo).Water.UseCustomSurface Then
                currentWaterSurface = MyST(StageNo).Water.CustomSurface.Y_Surface(MyW.RES.x)
                currentWaterSurfaceExc = MyST(StageNo).Water.CustomSurface.Y_Surface(MyST(StageNo).SurfaceR(0).X)
            End If

            '''set up active and submerged - this stays the same for stage
            For i = 0 To MyW.Nd()


                If CheckActivationsB = False Then

                Else


                    '''active side SE

                    '''left side
                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = True
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = False

                    End If

                    ' A node exactly at the left surface leaves SpLI inactive and SpLJ active.
                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = True
                        MyW.SpRJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = False
                    End If

                    ' The same boundary rule applies on the right side.
                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = True
                    End If

                End If

                ' Cleared before testing, so a node exactly at water level stays not submerged.
                MyW.SpLI(i).IsSubmerged(StageNo) = False
                MyW.SpLJ(i).IsSubmerged(StageNo) = False

                If MyW.RES.EL(i) < currentWaterSurface Then

                    MyW.SpLI(i).IsSubmerged(StageNo) = True
                    MyW.SpLJ(i).IsSubmerged(StageNo) = True

                End If

                MyW.SpRI(i).IsSubmerged(StageNo) = False
                MyW.SpRJ(i).IsSubmerged(StageNo) = False

                If MyW.RES.EL(i) < currentWaterSurfaceExc Then

                    MyW.SpRI(i).IsSubmerged(StageNo) = True
                    MyW.SpRJ(i).IsSubmerged(StageNo) = True

                End If

            Next

            Dim WallElement As MOD_WallElements.WallElement

            ' Failures in the wall-element step are ignored for this stage.
            Try
                If DS.WallElements IsNot Nothing Then
                    WallElement = DS.WallElements(0)

                    WallElement.DeactivateWallSpringsAboveCurrentWallTop(StageNo, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))

                End If
            Catch ex As Exception

            End Try


        Next

    End Sub


    ''' <summary>
    ''' Builds an equivalent boring from the design section's layer lines, once at the wall's x for
    ''' the left springs and once at the right surface's first x for the right springs. Each boring
    ''' is used for every stage. It then runs the same activity and submergence pass as the other
    ''' two routines.
    ''' </summary>
    Sub SetUp_SoilSpringStandardPropCustomLayerLines(ByVal MyB1 As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection,
                                                  ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        Dim a, i, k, s, LayerCurrent, LayerMax, StageMax As Integer

        LayerCurrent = 1

        Dim MyBOLD As New Boring(False, False)

        ' The caller's boring only seeds the working copy. GenerateEquivalentBoringAtX then fills
        ' MyBOLD.
        MyB1.CopyTo(MyBOLD, False, False)

        LayerMax = MyBOLD.Nlayers

        StageMax = MyST.Count - 1

        ' Builds the equivalent boring at the wall's x into MyBOLD for the left side.
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, MyBOLD, MySoils, P3)

        '''legacy show soil codes left soil only one way - right uses just JK
        For StageNo = 0 To MyST.Count - 1
            ' Every left stage must be set before the call below overwrites MyBOLD with the
            ' right-side boring.
            Setup_LeftSoilSpringsStandardOneStage(MyBOLD, MyW, MySoils, StageNo, DS)
        Next

        ' Rebuilds MyBOLD at the x of stage 0's first right surface point. That boring serves the
        ' right springs of all stages.
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyST(0).SurfaceR(0).X, DS, MyBOLD, MySoils, P3)

        LayerMax = MyBOLD.Nlayers()

        For StageNo = 0 To MyST.Count - 1
            ' Right-side values come from the boring just built at the right surface's x.
            Setup_RightSoilSpringsStandardOneStage(MyBOLD, MyW, MySoils, StageNo, DS)
        Next


        '''set up active and submerged - this stays the same for stage

        For StageNo = 0 To StageMax

            ' LayerMax is reused as the last left surface point index, so the values assigned to
            ' it earlier do not carry into this loop.
            LayerMax = MyST(StageNo).SurfaceL.GetUpperBound(0)

            s = 0
            Dim currentWaterSurface = MyST(StageNo).Water.Z

            Dim currentWaterSurfaceExc = MyST(StageNo).Water.Zexc

            ' Custom water levels are sampled at the same two x positions used for the left and
            ' right borings.
            If MyST(StageNo).Water.UseCustomSurface Then
                currentWaterSurface = MyST(StageNo).Water.CustomSurface.Y_Surface(MyW.RES.x)
                currentWaterSurfaceExc = MyST(StageNo).Water.CustomSurface.Y_Surface(MyST(StageNo).SurfaceR(0).X)
            End If

            '''set up active and submerged - this stays the same for stage
            For i = 0 To MyW.Nd()


                If CheckActivationsB = False Then

                Else


                    '''active side SE

                    '''left side
                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = True
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = False

                    End If

                    ' A node exactly at the left surface leaves SpLI inactive and SpLJ active.
                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceL(LayerMax).Y Then
                        MyW.SpLI(i).IsActive(StageNo) = False
                        MyW.SpLJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) < MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = True
                        MyW.SpRJ(i).IsActive(StageNo) = True

                    End If

                    If MyW.RES.EL(i) > MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = False
                    End If

                    ' A node exactly at the right surface's first point leaves SpRI inactive and
                    ' SpRJ active.
                    If MyW.RES.EL(i) = MyST(StageNo).SurfaceR(s).Y Then
                        MyW.SpRI(i).IsActive(StageNo) = False
                        MyW.SpRJ(i).IsActive(StageNo) = True
                    End If

                End If

                MyW.SpLI(i).IsSubmerged(StageNo) = False
                MyW.SpLJ(i).IsSubmerged(StageNo) = False

                If MyW.RES.EL(i) < currentWaterSurface Then

                    MyW.SpLI(i).IsSubmerged(StageNo) = True
                    MyW.SpLJ(i).IsSubmerged(StageNo) = True

                End If

                MyW.SpRI(i).IsSubmerged(StageNo) = False
                MyW.SpRJ(i).IsSubmerged(StageNo) = False

                ' Right-side submergence compares against the excavation level, strictly below.
                If MyW.RES.EL(i) < currentWaterSurfaceExc Then

                    MyW.SpRI(i).IsSubmerged(StageNo) = True
                    MyW.SpRJ(i).IsSubmerged(StageNo) = True

                End If

            Next

            Dim WallElement As MOD_WallElements.WallElement

            ' As in the other routines, errors from the wall-element call are swallowed.
            Try
                If DS.WallElements IsNot Nothing Then
                    WallElement = DS.WallElements(0)

                    WallElement.DeactivateWallSpringsAboveCurrentWallTop(StageNo, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))

                End If
            Catch ex As Exception

            End Try

        Next
    End Sub

End Module
End Namespace
