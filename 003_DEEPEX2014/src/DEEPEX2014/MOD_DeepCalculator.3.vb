Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

#Region "Vertical stress on excav and active sides"
    ''' <summary>
    ''' Fills total (SvTL, SvTR) and effective (SvL, SvR) vertical stresses in stage column MyN for
    ''' every wall node on both sides, and writes sample steps to MyXML. Both sides use the same
    ''' boring layers. Nodes are taken as ordered top to bottom, with elevation falling as the index
    ''' rises.
    ''' </summary>
    Public Sub Calculate_VerticalStresses_Soil_BASE(ByVal MyN As Integer _
                                                      , ByRef MyW As WallResults _
                                                      , ByVal MyB As Boring _
                                                      , ByVal MyST As Stage _
                                                      , ByVal MyGWT As GroundWater _
                                                      , ByRef MyU As Integer _
                                                      , ByRef MySoils As List(Of Soil) _
                                                      , ByRef MyI As ProjectInformation _
                                                      , ByRef DS As DesignSection _
                                                      , ByRef Windex As Integer _
                                                      , ByRef UseCustomLineMode As Boolean _
                                                      , ByRef tempUserCode As General_SoilCode _
                                                      , ByRef IncludeSlabsB As Boolean _
                                                      , ByRef MyXML As MyXML_Result _
                                                      , ByRef MyWinst As WallInstance _
                                                      , ByRef P3 As Project3D_Deep)

        Dim i As Integer
        Dim j As Integer
        Dim ScaleI As Integer
        Dim dLayr As Integer = 1
        Dim LsurfIndx As Integer
        Dim RsurfIndx As Integer
        Dim FacGam As Double
        Dim DeltaW As Double
        Dim FacConv As Double = 1000.0F
        Dim SlabStressL As Double
        Dim SlabStressR As Double
        ' The wall top is used whenever the wall elements cannot supply a contact elevation,
        ' including when the lookup throws.
        Dim ContactElevation As Double = MyWinst.Top
        Try
            If DS.WallElements IsNot Nothing Then
                ScaleI = DS.WallElements.Count - 1
                ContactElevation = DS.WallElements(0).WallElementsTopEL(MyWinst, DS.WallElements, Windex)
            End If
        Catch ex As Exception
            ContactElevation = MyWinst.Top
        End Try
        ' Column MyN is cleared first, because later steps add with += and build each node from
        ' the previous one.
        For i = 0 To MyW.RES.EL.GetUpperBound(0)    'start with zero stresses everywhere
            MyW.SvTL(i, MyN) = 0
            MyW.SvTR(i, MyN) = 0
            MyW.SvL(i, MyN) = 0
            MyW.SvR(i, MyN) = 0
        Next
        ' The 1000 set above is never read. From here on, dividing by FacConv is the same as
        ' multiplying by ConvG, which matches the plain ConvG factor used in the lining step
        ' below.
        FacConv = (1 / MyI.ConvG)                   're-used variable here

        ' The left ground level at the wall is read from the last point of SurfaceL, and the right
        ' one from the first point of SurfaceR.
        LsurfIndx = MyST.SurfaceL.GetUpperBound(0)
        RsurfIndx = 0

        ' Z is the left water level and Zexc the right one. A custom water surface replaces both:
        ' it is sampled at the wall x on the left and at the right profile's first x on the right.
        Dim myLeftGWT_el As Double = MyST.Water.Z
        Dim myRightGWT_el As Double = MyST.Water.Zexc

        If MyST.Water.UseCustomSurface Then
            myLeftGWT_el = MyST.Water.CustomSurface.Y_Surface(MyW.RES.x)
            myRightGWT_el = MyST.Water.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
        End If


        'include slab here
        MyW.SvTL(0, MyN) = 0
        MyW.SvTL(0, MyN) = 0

        ' Slab stress at the contact elevation goes into the top node only. It is added only when
        ' that elevation lies below the left ground.
        If ContactElevation < MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y Then
            SlabStressL = SVE(P3.Slabs, MyN, MyW.RES.x, ContactElevation, myLeftGWT_el, 0, MyST, MyB, MyWinst, True, MyU, MySoils, DS, False, UseCustomLineMode, SoilCodes(0), False, P3)
            MyW.SvTL(0, MyN) += SlabStressL
        End If

        'START REGULAR FILL SOIL
        'DETERMINE VERTICAL STRESS ON THE LEFT SIDE OF THE WALL
        Dim LayersLeft As Integer = MyB.Nlayers
        'for each section, find the i element that bounds the layer
        If LayersLeft = 1 Then      'single layered soils - top to bottom calculation
            dLayr = 1
            For i = 1 To MyW.SvTL.GetUpperBound(0)    'do the vertical stress calculation in this layer (if below GWT, consider water unit weight)
                MyW.SvTL(i, MyN) = 0
                ' The whole segment ending at node i uses node i's unit weight: gt at or below the
                ' water level, gd above it, scaled to output units.
                If MyW.RES.EL(i) <= myLeftGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceL(LsurfIndx).Y Then  'for points that are buried
                    ' Each node adds only the buried part of the segment above it, because Min
                    ' clamps the upper end to the ground. Example: ground 10, EL(i-1) 11, EL(i) 9
                    ' and unit weight 18 add 18 x (10 - 9) = 18. Nodes above ground are left at
                    ' zero.
                    MyW.SvTL(i, MyN) = MyW.SvTL(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceL(LsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        ElseIf LayersLeft > 1 Then  'multiple layers
            dLayr = 1
            For i = 1 To MyW.SvTL.GetUpperBound(0)
                ' The layer index moves down past every layer top above the node and never moves
                ' back up. This relies on nodes running top to bottom and layers being listed in
                ' the same order. MyLayers is read from index 1.
                Do While dLayr + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) < MyB.MyLayers(dLayr + 1).EL
                    dLayr = dLayr + 1
                Loop
                dLayr = Math.Min(dLayr, MyB.Nlayers)
                If MyW.RES.EL(i) <= myLeftGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceL(LsurfIndx).Y Then  'for points that are buried
                    MyW.SvTL(i, MyN) = MyW.SvTL(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceL(LsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        End If

        ' This runs when the left water level is higher than the left ground, so water stands over
        ' the soil. From the first submerged node down, nodes at or above ground take the water
        ' pressure as their total stress. Buried nodes gain the weight of the water column above
        ' ground. Example: water at 12, ground at 10, g of 9.81 and ConvG of 1 give DeltaW = 2 x
        ' 9.81 = 19.62.
        If myLeftGWT_el > MyST.SurfaceL(LsurfIndx).Y Then 'GROUND WATER TABLE BELOW STAGE ON THE LEFT SIDE
            For i = 1 To MyW.RES.EL.GetUpperBound(0)
                If MyW.RES.EL(i) <= myLeftGWT_el Then
                    DeltaW = (myLeftGWT_el - MyST.SurfaceL(LsurfIndx).Y) * MyGWT.g / FacConv
                    For j = i To MyW.Nd()
                        If MyW.RES.EL(j) >= MyST.SurfaceL(LsurfIndx).Y Then
                            MyW.SvTL(j, MyN) = MyW.WpresL(j, MyN)
                        ElseIf MyW.RES.EL(j) < MyST.SurfaceL(LsurfIndx).Y Then
                            MyW.SvTL(j, MyN) = MyW.SvTL(j, MyN) + DeltaW
                        End If
                    Next
                    ' Only the first submerged node starts the pass, because the inner loop
                    ' already covers every node below it.
                    Exit For
                End If
            Next
        End If
        'STOP REGULAR FILL SOIL

        'START VERTICAL STRESSES FOR SLABS
        'include slab here
        MyW.SvTR(0, MyN) = 0
        If ContactElevation < MyST.SurfaceR(0).Y Then
            SlabStressR = SVE(P3.Slabs, MyN, MyST.SurfaceR(0).X, ContactElevation, myRightGWT_el, 0, MyST, MyB, MyWinst, True, MyU, MySoils, DS, False, UseCustomLineMode, SoilCodes(0), False, P3)
            MyW.SvTR(0, MyN) += SlabStressR
        End If
        'STOP VERTICAL STRESSES FOR SLABS

        'START REGULAR FILL SOIL
        'DETERMINE VERTICAL STRESS ON THE RIGHT SIDE OF THE WALL
        Dim LayersRight As Integer = 0
        LayersRight = MyB.Nlayers
        'for each section, find the i element that bounds the layer
        If LayersRight = 1 Then     'single layered soils - top to bottom calculation
            dLayr = 1
            For i = 1 To MyW.Nd()    'do the vertical stress calculation in this layer (if below GWT, consider water unit weight)
                MyW.SvTR(i, MyN) = 0
                If MyW.RES.EL(i) <= myRightGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceR(RsurfIndx).Y Then  'for points that are buried
                    MyW.SvTR(i, MyN) = MyW.SvTR(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceR(RsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        ElseIf LayersRight > 1 Then     'multiple layers
            dLayr = 1
            For i = 1 To MyW.Nd()    'do the vertical stress calculation in this layer (if below GWT, consider water unit weight)
                MyW.SvTR(i, MyN) = 0
                Do While dLayr + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) < MyB.MyLayers(dLayr + 1).EL
                    dLayr = dLayr + 1
                Loop
                dLayr = Math.Min(dLayr, MyB.Nlayers)
                If MyW.RES.EL(i) <= myRightGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceR(RsurfIndx).Y Then  'for points that are buried
                    MyW.SvTR(i, MyN) = MyW.SvTR(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceR(RsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        End If
        ' Right-side counterpart of the water-over-ground step. This scan starts at node 0, while
        ' the left scan starts at node 1.
        If myRightGWT_el > MyST.SurfaceR(RsurfIndx).Y Then 'GROUND WATER TABLE BELOW STAGE ON THE RIGHT SIDE
            For i = 0 To MyW.Nd()
                If MyW.RES.EL(i) <= myRightGWT_el Then
                    DeltaW = (myRightGWT_el - MyST.SurfaceR(RsurfIndx).Y) * MyGWT.g / FacConv
                    For j = i To MyW.Nd()
                        If MyW.RES.EL(j) >= MyST.SurfaceR(RsurfIndx).Y Then
                            MyW.SvTR(j, MyN) = MyW.WpresR(j, MyN)
                        ElseIf MyW.RES.EL(j) < MyST.SurfaceR(RsurfIndx).Y Then
                            MyW.SvTR(j, MyN) = MyW.SvTR(j, MyN) + DeltaW
                        End If
                    Next
                    Exit For
                End If
            Next
        End If
        'STOP REGULAR FILL SOIL

        Dim SlabQL As Double
        Dim SlabQR As Double
        If IncludeSlabsB Then
            ' Slab stress is added at every node on both sides. After the loop, SlabQL and SlabQR
            ' hold the last node's values, which is why the report lines refer to the wall bottom.
            For i = 0 To MyW.Nd()
                SlabQL = Slab_VerticalStressAtXZ(MyN, MyW.RES.x, MyW.RES.EL(i), DS, tempUserCode, P3.Slabs)
                SlabQR = Slab_VerticalStressAtXZ(MyN, MyST.SurfaceR(0).X, MyW.RES.EL(i), DS, tempUserCode, P3.Slabs)
                MyW.SvTL(i, MyN) += SlabQL
                MyW.SvTR(i, MyN) += SlabQR
            Next
            If SlabQL > 0 Then MyXML.Add_SimpleEqual("Slab weight at wall bottom on left side added to vertical stress, q", "slabs", Math.Round(SlabQL, 3), DS.ProjectInfo.UnitS)
            If SlabQR > 0 Then MyXML.Add_SimpleEqual("Slab weight at wall bottom on right side added to vertical stress, q", "slabs", Math.Round(SlabQR, 3), DS.ProjectInfo.UnitS)
        End If

        'apply the effect of water to the soil stresses if the free line is plugged.
        'in this case, GWT needs to be considered that was applied to the fill weights

        If MyST.Water.UseLining Then
            MyXML.Add_SimpleText("Lining is used (excavation side does not permit water to pass).")
            If MyST.WaterIsPluggedLeft Then
                MyXML.Add_SimpleText("Left excavation side is plugged.")
                'remove water pressure FROM ACTIVE SIDE (Actual water table down to leveled profile along the wall)
                Dim newsurf As Double = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                ' On a plugged side, the water column standing over the ground is taken back out.
                ' DeltaW is the same height times g times ConvG that the water-over-ground step
                ' added. It stays 0 when water is at or below ground.
                DeltaW = myLeftGWT_el - newsurf
                DeltaW = Math.Max(DeltaW, 0)
                DeltaW = DeltaW * MyGWT.g * MyI.ConvG
                If DeltaW > 0 Then
                    For i = 0 To MyW.Nd()
                        ' Only nodes that are both submerged and at or below ground are reduced,
                        ' so nodes above ground keep their value.
                        If MyW.RES.EL(i) <= myLeftGWT_el And MyW.RES.EL(i) <= newsurf Then
                            MyW.SvTL(i, MyN) += -DeltaW
                        End If
                    Next
                End If
            End If
            If MyST.WaterIsPluggedRight Then
                MyXML.Add_SimpleText("Right excavation side is plugged.")
                'remove water pressure FROM ACTIVE SIDE (Actual water table down to levlead profile along the wall)
                Dim newsurf As Double = MyST.SurfaceR(0).Y
                ' Same removal on the right, with ground read from the right profile's first
                ' point.
                DeltaW = myRightGWT_el - newsurf
                DeltaW = Math.Max(DeltaW, 0)
                DeltaW = DeltaW * MyGWT.g * MyI.ConvG
                If DeltaW > 0 Then
                    For i = 0 To MyW.Nd()
                        If MyW.RES.EL(i) <= myRightGWT_el And MyW.RES.EL(i) <= newsurf Then
                            MyW.SvTR(i, MyN) += -DeltaW
                        End If
                    Next
                End If
            End If
        End If

        'calculate vertical effective stress
        Dim LastSoilIndxL As Integer      'to track a new layer
        Dim LastSoilIndxR As Integer      'to track a new layer
        i = 0
        LastSoilIndxL = MyW.SpLI(i).SoilIndex(MyN)
        LastSoilIndxR = MyW.SpRI(i).SoilIndex(MyN)
        LsurfIndx = LastSoilIndxL
        RsurfIndx = LastSoilIndxR
        For i = 0 To MyW.Nd()
            ' Effective stress is total stress minus water pressure. WpresL and WpresR must
            ' already hold this stage's water pressures, since they are only read here.
            MyW.SvL(i, MyN) = MyW.SvTL(i, MyN) - MyW.WpresL(i, MyN)
            MyW.SvR(i, MyN) = MyW.SvTR(i, MyN) - MyW.WpresR(i, MyN)
            'the stress on the left at this point
            If MyW.SpLJ(i).SoilIndex(MyN) <> LsurfIndx Or i = MyW.Nd Then
                ' Points with zero effective stress, such as nodes above ground, are not written
                ' to the report.
                If MyW.SvL(i, MyN) <> 0 Then
                    MyXML.Add_SimpleText("Sample vertical effective stress calculation " &
                                  "on left wall side at El. " & Math.Round(MyW.RES.EL(i), 3) & " " & DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Total vertical stress on left side " & GREEK_Sigma, "v.total.L",
                                   Math.Round(MyW.SvTL(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_SimpleEqual("Water pressure on left side at point u", "water.L",
                                   Math.Round(MyW.WpresL(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_TwoParameterSubtract(GREEK_Sigma, "v.eff", GREEK_Sigma, "v.total.L",
                                  "u", "water.L",
                                   Math.Round(MyW.SvL(i, MyN), 3), DS.ProjectInfo.UnitS)
                End If
                ' LsurfIndx no longer points into SurfaceL: it starts at the top node's soil index
                ' and holds the last reported left soil index, so a sample is written each time the
                ' left soil changes and once more at the bottom node.
                LsurfIndx = MyW.SpLJ(i).SoilIndex(MyN)
            End If

            If MyW.SpRJ(i).SoilIndex(MyN) <> RsurfIndx Or i = MyW.Nd Then
                If MyW.SvR(i, MyN) <> 0 Then
                    MyXML.Add_SimpleText("Sample vertical effective stress calculation " &
                                  "on right wall side at El. " & Math.Round(MyW.RES.EL(i), 3) & " " & DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Total vertical stress on right side " & GREEK_Sigma, "v.total.R",
                                   Math.Round(MyW.SvTR(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_SimpleEqual("Water pressure on right side at point u", "water.R",
                                   Math.Round(MyW.WpresR(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_TwoParameterSubtract(GREEK_Sigma, "v.eff", GREEK_Sigma, "v.total.R",
                                  "u", "water.R",
                                   Math.Round(MyW.SvR(i, MyN), 3), DS.ProjectInfo.UnitS)
                End If
                ' Same reuse on the right: RsurfIndx now holds the last reported right soil index
                ' instead of the first surface point.
                RsurfIndx = MyW.SpRJ(i).SoilIndex(MyN)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Left-side-only version of the routine above; SvTR and SvR are not touched. There is no
    ''' Nothing check on DS.WallElements here, so a missing list falls through to the wall-top
    ''' fallback in the Catch.
    ''' </summary>
    Public Sub Calculate_VerticalStresses_SoilLeftSide(ByVal MyN As Integer _
                                                      , ByRef MyW As WallResults _
                                                      , ByRef MyB As Boring _
                                                      , ByRef MyST As Stage _
                                                      , ByRef MyGWT As GroundWater _
                                                      , ByRef MyU As Integer _
                                                      , ByRef MySoils As List(Of Soil) _
                                                      , ByRef MyI As ProjectInformation _
                                                      , ByRef DS As DesignSection _
                                                      , ByRef Windex As Integer _
                                                      , ByRef UseCustomLineMode As Boolean _
                                                      , ByRef tempUserCode As General_SoilCode _
                                                      , ByRef IncludeSlabsB As Boolean _
                                                      , ByRef MyXML As MyXML_Result _
                                                      , ByRef MyWinst As WallInstance _
                                                      , ByRef P3 As Project3D_Deep)

        Dim i As Integer
        Dim j As Integer
        Dim ScaleI As Integer
        Dim dLayr As Integer = 1
        Dim LsurfIndx As Integer
        Dim RsurfIndx As Integer
        Dim FacGam As Double
        Dim DeltaW As Double
        Dim FacConv As Double = 1000.0F
        Dim SlabStressL As Double
        Dim ContactElevation As Double = MyWinst.Top
        Try
            ScaleI = DS.WallElements.Count - 1
            ContactElevation = DS.WallElements(0).WallElementsTopEL(MyWinst, DS.WallElements, Windex)
        Catch ex As Exception
            ContactElevation = MyWinst.Top
        End Try
        ' Only the left columns for this stage are cleared.
        For i = 0 To MyW.RES.EL.GetUpperBound(0)    'start with zero stresses everywhere
            MyW.SvTL(i, MyN) = 0
            MyW.SvL(i, MyN) = 0
        Next
        FacConv = (1 / MyI.ConvG)                   're-used variable here

        LsurfIndx = MyST.SurfaceL.GetUpperBound(0)
        RsurfIndx = 0

        Dim myLeftGWT_el As Double = MyST.Water.Z

        If MyST.Water.UseCustomSurface Then
            myLeftGWT_el = MyST.Water.CustomSurface.Y_Surface(MyW.RES.x)
        End If

        'include slab here
        MyW.SvTL(0, MyN) = 0
        MyW.SvTL(0, MyN) = 0
        If ContactElevation < MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y Then
            SlabStressL = SVE(P3.Slabs, MyN, MyW.RES.x, ContactElevation, myLeftGWT_el, 0, MyST, MyB, MyWinst, True, MyU, MySoils, DS, False, UseCustomLineMode, SoilCodes(0), False, P3)
            MyW.SvTL(0, MyN) += SlabStressL
        End If
        'START REGULAR FILL SOIL
        'DETERMINE VERTICAL STRESS ON THE LEFT SIDE OF THE WALL
        Dim LayersLeft As Integer = MyB.Nlayers
        'for each section, find the i element that bounds the layer
        If LayersLeft = 1 Then      'single layered soils - top to bottom calculation
            dLayr = 1
            For i = 1 To MyW.SvTL.GetUpperBound(0)    'do the vertical stress calculation in this layer (if below GWT, consider water unit weight)
                MyW.SvTL(i, MyN) = 0
                If MyW.RES.EL(i) <= myLeftGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceL(LsurfIndx).Y Then  'for points that are buried
                    MyW.SvTL(i, MyN) = MyW.SvTL(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceL(LsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        ElseIf LayersLeft > 1 Then  'multiple layers
            dLayr = 1
            For i = 1 To MyW.SvTL.GetUpperBound(0)
                Do While dLayr + 1 <= MyB.Nlayers AndAlso MyW.RES.EL(i) < MyB.MyLayers(dLayr + 1).EL
                    dLayr = dLayr + 1
                Loop
                dLayr = Math.Min(dLayr, MyB.Nlayers)
                If MyW.RES.EL(i) <= myLeftGWT_el Then FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gt / FacConv Else FacGam = MySoils(MyB.MyLayers(dLayr).LayerIndx).gd / FacConv
                If MyW.RES.EL(i) < MyST.SurfaceL(LsurfIndx).Y Then  'for points that are buried
                    MyW.SvTL(i, MyN) = MyW.SvTL(i - 1, MyN) + FacGam * (Math.Min(MyW.RES.EL(i - 1), MyST.SurfaceL(LsurfIndx).Y) - MyW.RES.EL(i))
                End If
            Next
        End If

        If myLeftGWT_el > MyST.SurfaceL(LsurfIndx).Y Then 'GROUND WATER TABLE BELOW STAGE ON THE LEFT SIDE
            For i = 1 To MyW.RES.EL.GetUpperBound(0)
                If MyW.RES.EL(i) <= myLeftGWT_el Then
                    DeltaW = (myLeftGWT_el - MyST.SurfaceL(LsurfIndx).Y) * MyGWT.g / FacConv
                    For j = i To MyW.Nd()
                        If MyW.RES.EL(j) >= MyST.SurfaceL(LsurfIndx).Y Then
                            MyW.SvTL(j, MyN) = MyW.WpresL(j, MyN)
                        ElseIf MyW.RES.EL(j) < MyST.SurfaceL(LsurfIndx).Y Then
                            MyW.SvTL(j, MyN) = MyW.SvTL(j, MyN) + DeltaW
                        End If
                    Next
                    Exit For
                End If
            Next
        End If
        'STOP REGULAR FILL SOIL

        Dim SlabQL As Double
        If IncludeSlabsB Then
            For i = 0 To MyW.Nd()
                SlabQL = Slab_VerticalStressAtXZ(MyN, MyW.RES.x, MyW.RES.EL(i), DS, tempUserCode, P3.Slabs)
                MyW.SvTL(i, MyN) += SlabQL
            Next
            If SlabQL > 0 Then MyXML.Add_SimpleEqual("Slab weight at wall bottom on left side added to vertical stress, q", "slabs", Math.Round(SlabQL, 3), DS.ProjectInfo.UnitS)
        End If

        'apply the effect of water to the soil stresses if the free line is plugged.
        'in this case, GWT needs to be considered that was applied to the fill weights

        If MyST.Water.UseLining Then
            MyXML.Add_SimpleText("Lining is used (excavation side does not permit water to pass).")
            If MyST.WaterIsPluggedLeft Then
                MyXML.Add_SimpleText("Left excavation side is plugged.")
                'remove water pressure FROM ACTIVE SIDE (Actual water table down to leveled profile along the wall)
                Dim newsurf As Double = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
                DeltaW = myLeftGWT_el - newsurf
                DeltaW = Math.Max(DeltaW, 0)
                DeltaW = DeltaW * MyGWT.g * MyI.ConvG
                If DeltaW > 0 Then
                    For i = 0 To MyW.Nd()
                        If MyW.RES.EL(i) <= myLeftGWT_el And MyW.RES.EL(i) <= newsurf Then
                            MyW.SvTL(i, MyN) += -DeltaW
                        End If
                    Next
                End If
            End If
        End If

        'calculate vertical effective stress
        Dim LastSoilIndxL As Integer      'to track a new layer
        i = 0
        LastSoilIndxL = MyW.SpLI(i).SoilIndex(MyN)
        LsurfIndx = LastSoilIndxL
        For i = 0 To MyW.Nd()
            MyW.SvL(i, MyN) = MyW.SvTL(i, MyN) - MyW.WpresL(i, MyN)
            'the stress on the left at this point
            If MyW.SpLJ(i).SoilIndex(MyN) <> LsurfIndx Or i = MyW.Nd Then
                If MyW.SvL(i, MyN) <> 0 Then
                    MyXML.Add_SimpleText("Sample vertical effective stress calculation " &
                                  "on left wall side at El. " & Math.Round(MyW.RES.EL(i), 3) & " " & DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Total vertical stress on left side " & GREEK_Sigma, "v.total.L",
                                   Math.Round(MyW.SvTL(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_SimpleEqual("Water pressure on left side at point u", "water.L",
                                   Math.Round(MyW.WpresL(i, MyN), 3), DS.ProjectInfo.UnitS)
                    MyXML.Add_TwoParameterSubtract(GREEK_Sigma, "v.eff", GREEK_Sigma, "v.total.L",
                                  "u", "water.L",
                                   Math.Round(MyW.SvL(i, MyN), 3), DS.ProjectInfo.UnitS)
                End If
                LsurfIndx = MyW.SpLJ(i).SoilIndex(MyN)
            End If
        Next

    End Sub
#End Region

End Module
End Namespace
