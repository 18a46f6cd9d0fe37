Namespace DEEPEX2014
Partial Module MODwater


    ''' <summary>
    ''' ON EXIT: *pres() = {C, Kips/ft, kips/ft}
    ''' </summary>
    ''' <param name="n">is the design phase omdex</param>
    ''' <param name="MyW">is the current wall</param>
    ''' <param name="MyST">is the current stage</param>
    ''' <param name="MyGWT">is the current ground water table stage data</param>
    ''' <param name="DS">design section</param>
    ''' <param name="MyScratch">is the scratch writer</param>
    Public Sub Water_Hydrostatic(ByVal n As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MyGWT As GroundWaterStageData, ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)
        Dim i As Integer
        Dim iL As Integer 'index of the last point of the left surface
        Dim EL_Wall As Double
        Dim nStages As Integer = DS.GetNumberOfStages()
        Dim UnitWeight_Water As Double = 1000.0#
        ' In imperial units, dividing the unit weight by 1000 gives kips. Example: g = 62.4 with
        ' 10 ft of head gives 0.624.
        If DS.ProjectInfo.UnitSystem >= Enums.en_UnitSystem.METRIC Then UnitWeight_Water = 1 / DS.ProjectInfo.ConvG '"MPa" => 
        Try
            Try
                ' Reading cell (Nd, nStages) checks that every result array already spans all
                ' nodes and stages. A null or too-small array throws here and is resized below.
                EL_Wall = MyW.HTL(MyW.Nd, nStages)
            Catch ex As Exception
                ' ReDim Preserve keeps existing values but can resize only the last (stage)
                ' dimension. If the node count Nd no longer matches, it throws and the outer
                ' handler recreates the arrays.
                ReDim Preserve MyW.HTL(MyW.Nd, nStages)
                ReDim Preserve MyW.HTR(MyW.Nd, nStages)
                ReDim Preserve MyW.WpresL(MyW.Nd, nStages)
                ReDim Preserve MyW.WpresR(MyW.Nd, nStages)
                ReDim Preserve MyW.uWaveL(MyW.Nd, nStages)
                ReDim Preserve MyW.uWaveR(MyW.Nd, nStages)
                ReDim Preserve MyW.uFlowL(MyW.Nd, nStages)
                ReDim Preserve MyW.uFlowR(MyW.Nd, nStages)
            End Try
        Catch ex As Exception
            ' This handler runs when the arrays were never created or the node count changed. The
            ' head and face pressure arrays are recreated without Preserve, so values from earlier
            ' stages are dropped. The wave and flow arrays keep theirs when their node count fits.
            ReDim MyW.HTL(MyW.Nd, nStages)
            ReDim MyW.HTR(MyW.Nd, nStages)
            ReDim MyW.WpresL(MyW.Nd, nStages)
            ReDim MyW.WpresR(MyW.Nd, nStages)
            If MyW.uWaveL IsNot Nothing AndAlso MyW.uWaveL.GetUpperBound(0) = MyW.Nd Then ReDim Preserve MyW.uWaveL(MyW.Nd, nStages) Else ReDim MyW.uWaveL(MyW.Nd, nStages)
            If MyW.uWaveR IsNot Nothing AndAlso MyW.uWaveR.GetUpperBound(0) = MyW.Nd Then ReDim Preserve MyW.uWaveR(MyW.Nd, nStages) Else ReDim MyW.uWaveR(MyW.Nd, nStages)
            If MyW.uFlowL IsNot Nothing AndAlso MyW.uFlowL.GetUpperBound(0) = MyW.Nd Then ReDim Preserve MyW.uFlowL(MyW.Nd, nStages) Else ReDim MyW.uFlowL(MyW.Nd, nStages)
            If MyW.uFlowR IsNot Nothing AndAlso MyW.uFlowR.GetUpperBound(0) = MyW.Nd Then ReDim Preserve MyW.uFlowR(MyW.Nd, nStages) Else ReDim MyW.uFlowR(MyW.Nd, nStages)
        End Try

        Dim Balanced As Boolean = False 'balanced or hydrostatic movement
        Dim Is_WaterLeft As Double = MyGWT.Z 'water surface left of the wall
        Dim Is_WaterRight As Double 'water surface right of the wall
        iL = MyST.SurfaceL.GetUpperBound(0)
        Dim Ysurface_Left As Double = MyST.SurfaceL(iL).Y 'surface of left soil
        Dim Ysurface_Right As Double = MyST.SurfaceR(0).Y 'surface of right soil
        Is_WaterRight = MyGWT.Zexc 'elevation of the water surface at the current wall
        Dim LeftHigherRightBy As Integer 'to which side the groundwater table is higher than the other side
        Try
            ' The custom line is sampled at the wall x for the left level and at the first right
            ' surface point for the right level. If sampling throws, the Z and Zexc levels stay
            ' and only a log line is written.
            If MyGWT.UseCustomSurface Then
                'custom water table is specified
                Is_WaterLeft = MyGWT.CustomSurface.Y_Surface(MyW.RES.x)
                Is_WaterRight = MyGWT.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "Water levels determined from custom water surface line")
            End If
        Catch ex As Exception
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "Error with water levels determined from custom water surface line")
        End Try
        If MyGWT.UseLining Then
            'water surface defined by lining in excavation
            If Ysurface_Left > Ysurface_Right Then
                ' With a lining, once the higher water level rises above the lower ground surface,
                ' both faces take that higher level. Example: ground 0 on the left and -6 on the
                ' right, with waters -2 and -8, gives -2 on both faces.
                If Math.Max(Is_WaterRight, Is_WaterLeft) > Ysurface_Right Then
                    'FEB 19 2025 check that this flow differential is beyond the excavation line (i.e. range of front slope elevation)
                    Balanced = True
                    ' In the unequal-ground cases this marker follows the ground surfaces, not the
                    ' water. A value of 1 means the left ground is higher, and the right face is
                    ' then cleared above its own surface. When no balancing applies it stays 0 and
                    ' no face is cleared.
                    LeftHigherRightBy = 1
                    Is_WaterRight = Math.Max(Is_WaterRight, Is_WaterLeft) 'elevation of the water surface
                    Is_WaterLeft = Is_WaterRight
                End If
            ElseIf Ysurface_Left < Ysurface_Right Then
                If Math.Max(Is_WaterRight, Is_WaterLeft) > Ysurface_Left Then
                    'FEB 19 2025 check that this flow differential is beyond the excavation line (i.e. range of front slope elevation)
                    Balanced = True
                    LeftHigherRightBy = -1
                    Is_WaterRight = Math.Max(Is_WaterRight, Is_WaterLeft) 'elevation of the water surface
                    Is_WaterLeft = Is_WaterRight
                End If
            Else
                'excavation is symmetric
                If Is_WaterLeft > Is_WaterRight Then
                    Balanced = True
                    LeftHigherRightBy = 1
                    Is_WaterRight = Math.Max(Is_WaterRight, Is_WaterLeft) 'elevation of the water surface
                    Is_WaterLeft = Is_WaterRight
                ElseIf Is_WaterLeft < Is_WaterRight Then
                    Balanced = True
                    LeftHigherRightBy = -1
                    Is_WaterRight = Math.Max(Is_WaterRight, Is_WaterLeft) 'elevation of the water surface
                    Is_WaterLeft = Is_WaterRight
                End If
            End If
        End If
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "            Water level at left:   HWleft = " & Is_WaterLeft)
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "           Water level at right:  HWright = " & Is_WaterRight)

        Dim WallBottom As Double = MyST.WallBottomActive
        For i = 0 To MyW.Nd
            ' Only nodes at or above the active wall bottom get heads and pressures. Below it both
            ' faces are set to zero, and HTL/HTR are not written.
            If MyW.RES.EL(i) >= WallBottom Then
                'node is above wall bottom
                'above the bottom, no need to correct for seepage calculations
                '-----------------------------------------------------------
                MyW.HTL(i, n) = Math.Max(Is_WaterLeft - MyW.RES.EL(i), 0)
                MyW.HTR(i, n) = Math.Max(Is_WaterRight - MyW.RES.EL(i), 0)
                '-----------------------------------------------------------
                MyW.WpresL(i, n) = DS.Staging(0).Water.g * MyW.HTL(i, n) / UnitWeight_Water 'Kip/ft
                ' This is the mirror case: the right ground is higher, so the left face is cleared
                ' above the left surface.
                If (Balanced And LeftHigherRightBy = -1) Then
                    'right is higher and it triggers balanced condition
                    If MyW.RES.EL(i) > Ysurface_Left Then MyW.WpresL(i, n) = 0.0#
                End If
                ' The water unit weight comes from stage 0 for every stage index n.
                MyW.WpresR(i, n) = DS.Staging(0).Water.g * MyW.HTR(i, n) / UnitWeight_Water 'Kip/ft
                ' In a balanced case the lower-ground face carries no water above its soil
                ' surface. With the example levels, the right face is zero above -6 and starts at
                ' 4 ft of head there.
                If (Balanced And LeftHigherRightBy = 1) Then
                    'left is highter and it triggers balanced condition
                    If MyW.RES.EL(i) > Ysurface_Right Then MyW.WpresR(i, n) = 0.0#
                End If
            Else
                'below the wall bottom no water pressures
                MyW.WpresL(i, n) = 0.0#
                MyW.WpresR(i, n) = 0.0#
            End If
        Next
    End Sub
    ''' <summary>
    ''' Computes the water loads on the wall ON EXIT: *pres() = {C, Kips/ft, kips/ft}
    ''' </summary>
    ''' <param name="MyN">is the current circle(web), "i"</param>
    ''' <param name="MyW">is current wal</param>
    ''' <param name="MyST">is the stage</param>
    ''' <param name="MyGWT">is the current ground water table</param>
    ''' <param name="MyBL">is the left boring</param>
    ''' <param name="MyBR">is the right boring</param>
    ''' <remarks>
    ''' ATTENTION: Boundary conditions
    '''              use G_Z (to define Hw)
    '''              use G_Zexc (this will be maintained constant in all phases)
    ''' </remarks>
    Public Sub Water_SimpleFlow(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MyGWT As GroundWaterStageData,
                                MyBL As Boring, ByRef MySoils As List(Of Soil), ByRef MyI As MODprojectInfo.ProjectInformation,
                                ByRef GW As GroundWater, ByRef MyScratch As ScratchWriter, MyBR As Boring)


        'LOCAL varibles
        'FOR A UNIFORM SOIL LAYER
        Dim nl As Integer = MyBL.MyLayers.Count + 1 'number of layers left
        ' The layer arrays are sized one more than the layer count, so indices 1..Count are usable
        ' and index 0 stays zero.
        Dim nr As Integer = MyBR.MyLayers.Count + 1 'number of layers right
        Dim dpthml(nl) As Double 'depth of the mud point of bottom going up 
        Dim dpthmr(nr) As Double 'depth of the mud point of bottom going up 
        Dim Delatypre As Double    'constant pressure on the bottom adjustment (considering Hw Left vs Hw Right and the flow conditions)
        Dim avgk As Double       'equivalent soil conservative (lesser of the Kx and Kz) soil (to simplify Kx and Kz)
        Dim Qtotal As Double      'total flow rate (2D)
        Dim i As Integer           'index on layer elevations
        Dim HWleft, HWright As Double 'left water table and right water table
        Dim membedded As Integer  'location of the diaphragm wall in the soil stratum
        Dim membeddedR As Integer  'location of the diaphragm wall in the soil stratum of the right boring
        Dim iwl, iwr As Integer 'location of the left and right water elevation in the soil stratum
        Dim NlayersL, NlayersR As Integer 'number of layers of the left and right boring
        Dim j As Integer
        Dim f, g, w As Double
        Dim Ysurface_Left, Ysurface_Right As Double 'surface of left soil and right soil
        Dim LeftHigherRightBy As Integer 'to which side the groundwater table is higher than the other side
        Dim Relation As Integer
        Dim UnitWeight_Water As Double = 1000.0#
        If MyI.UnitSystem >= Enums.en_UnitSystem.METRIC Then UnitWeight_Water = 1 / MyI.ConvG '"MPa" => 
        Dim Tabs As String = vbTab & vbTab
        Dim Balanced As Boolean = False 'balanced or hydrostatic movement

        HWleft = MyGWT.Z
        ' nl is reused here as the last index of the left surface. Later it becomes the current
        ' layer while walking down the nodes.
        nl = MyST.SurfaceL.GetUpperBound(0)
        Ysurface_Left = MyST.SurfaceL(nl).Y
        Ysurface_Right = MyST.SurfaceR(0).Y
        HWright = MyGWT.Zexc
        Try
            If MyGWT.UseCustomSurface Then
                'custom water table is specified
                HWleft = MyGWT.CustomSurface.Y_Surface(MyW.RES.x)
                HWright = MyGWT.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "Water levels determined from custom water surface line")
            End If
        Catch ex As Exception
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & "Error with water levels determined from custom water surface line")
        End Try
        If MyGWT.UseLining Then
            'water surface defined by lining in excavation
            If Ysurface_Left > Ysurface_Right Then
                If Math.Max(HWright, HWleft) > Ysurface_Right Then
                    Balanced = True
                    LeftHigherRightBy = 1
                    HWright = Math.Max(HWright, HWleft) 'elevation of the water surface
                    HWleft = HWright
                End If
            ElseIf Ysurface_Left < Ysurface_Right Then
                If Math.Max(HWright, HWleft) > Ysurface_Left Then
                    Balanced = True
                    LeftHigherRightBy = -1
                    HWright = Math.Max(HWright, HWleft) 'elevation of the water surface
                    HWleft = HWright
                End If
            Else
                'excavation is symmetric
                If HWleft > HWright Then
                    Balanced = True
                    LeftHigherRightBy = 1
                    HWright = Math.Max(HWright, HWleft) 'elevation of the water surface
                    HWleft = HWright
                ElseIf HWleft < HWright Then
                    Balanced = True
                    LeftHigherRightBy = -1
                    HWright = Math.Max(HWright, HWleft) 'elevation of the water surface
                    HWleft = HWright
                End If
            End If
        End If
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabs & "Water level at left:    HWleft = " & HWleft)
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabs & "Water level at right:  HWright = " & HWright)
        ' This is the total head drop driving seepage under the wall. It is positive when the left
        ' water is higher.
        Delatypre = HWleft - HWright
        'computational shortcut for bottom pressure adjustment
        'pressures=constant along the bottom


        w = MyW.RES.Top - MyW.RES.L
        w = MyST.WallBottomActive
        ' Equal water levels lying exactly at the wall bottom leave no head difference, so no flow
        ' path is built.
        If (HWleft = HWright And w = HWleft) Then
            'this is a static condition so do not calculate flow
        Else

            ' When either water level is at or below the wall bottom, no layer lengths are built,
            ' and the step below writes zero pressure on both faces.
            If (Math.Min(HWleft, HWright) <= w) Then
                'conditions there is an outflow.

            Else
                'since inflow into the capsule how much flow is there?
                NlayersL = MyBL.Nlayers 'the number of layers
                For i = 1 To NlayersL - 1
                    ' Layers are listed top-down, with EL(i) >= EL(i+1). This finds the layer
                    ' whose span holds the wall bottom. On a boundary tie the deeper layer wins,
                    ' because the loop keeps the last match.
                    If w <= MyBL.MyLayers(i).EL And w >= MyBL.MyLayers(i + 1).EL Then
                        membedded = i
                    End If
                    If Math.Min(HWleft, Ysurface_Left) <= MyBL.MyLayers(i).EL And Math.Min(HWleft, Ysurface_Left) >= MyBL.MyLayers(i + 1).EL Then
                        iwl = i
                    End If
                Next
                ' The last layer has nothing below it, so only its top is checked.
                i = NlayersL
                If w <= MyBL.MyLayers(i).EL Then
                    membedded = i
                End If
                If Math.Min(HWleft, Ysurface_Left) < MyBL.MyLayers(i).EL Then
                    iwl = i
                End If
                NlayersR = MyBR.Nlayers 'the number of layers
                For i = 1 To NlayersR - 1
                    If w <= MyBR.MyLayers(i).EL And w >= MyBR.MyLayers(i + 1).EL Then
                        membeddedR = i
                    End If
                    If Math.Min(HWright, Ysurface_Right) <= MyBR.MyLayers(i).EL And Math.Min(HWright, Ysurface_Right) > MyBR.MyLayers(i + 1).EL Then
                        iwr = i
                    End If
                Next
                i = NlayersR
                If w <= MyBR.MyLayers(i).EL Then
                    membeddedR = i
                End If
                If Math.Min(HWright, Ysurface_Right) <= MyBR.MyLayers(i).EL Then
                    iwr = i
                End If

                'special cases
                If NlayersL = 1 Then
                    membedded = 0
                    iwl = 0
                    ' With one layer, the left path is the depth from the lower of water level and
                    ' ground surface down to the wall bottom. A negative value means that face is
                    ' dry down to the toe.
                    dpthml(1) = Math.Min(HWleft, Ysurface_Left) - w
                    If (dpthml(1) < 0 Or dpthmr(1) < 0) Then
                        If (dpthml(1) >= 0) Then 'Hw on the left is above the wall bottom and excavation on right is below
                            Delatypre = HWleft - w
                            dpthmr(1) = 0.0
                        Else
                            Delatypre = HWright - w
                            dpthml(1) = 0.0
                        End If
                    End If
                End If
                If NlayersR = 1 Then
                    membeddedR = 0
                    iwr = 0
                    dpthmr(1) = Math.Min(HWright, Ysurface_Right) - w
                    If (dpthmr(1) < 0) Then
                        'first try to dismiss the "right" by forcing dpthmr to be zero
                        If (dpthml(1) >= 0) Then
                            'Hw on the left is above the wall bottom and excavation on right is below
                            Delatypre = HWleft - w
                            dpthmr(1) = 0.0
                        End If
                    End If
                End If
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabs & "Wall is embedded in layer     No.: " & membedded)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabs & "Left water level is at layer  No.: " & iwl)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabs & "Right water level is at layer No.: " & iwr)

                'first iteration for NL
                If NlayersL > 1 Then
                    ' dpthml(i) is the wetted thickness of layer i between the wall bottom and the
                    ' lower of water level and ground surface. Example: layer tops at -5 and -12,
                    ' ground -5, water -6 and toe -20 give 6 and 8, which sum to the 14 ft from
                    ' water to toe.
                    For i = 1 To NlayersL - 1
                        If HWleft <= Ysurface_Left Then
                            If HWleft >= w Then
                                If (HWleft <= MyBL.MyLayers(i + 1).EL) Then dpthml(i) = 0
                                If (HWleft <= MyBL.MyLayers(i).EL And HWleft >= MyBL.MyLayers(i + 1).EL And HWleft >= w) Then
                                    dpthml(i) = HWleft - Math.Max(MyBL.MyLayers(i + 1).EL, w)
                                End If
                                If (HWleft > MyBL.MyLayers(i).EL And MyBL.MyLayers(i + 1).EL >= w) Then
                                    dpthml(i) = MyBL.MyLayers(i).EL - MyBL.MyLayers(i + 1).EL
                                End If
                                If (HWleft > MyBL.MyLayers(i).EL And w >= MyBL.MyLayers(i + 1).EL And w <= MyBL.MyLayers(i).EL) Then
                                    dpthml(i) = MyBL.MyLayers(i).EL - w
                                End If
                            End If
                        End If
                        If (HWleft > Ysurface_Left) Then
                            If ((MyBL.MyLayers(i + 1).EL < Ysurface_Left) And
                                (MyBL.MyLayers(i).EL >= Ysurface_Left) And
                                (w < MyBL.MyLayers(i + 1).EL)) Then
                                dpthml(i) = Ysurface_Left - MyBL.MyLayers(i + 1).EL
                            End If
                            If ((MyBL.MyLayers(i + 1).EL < Ysurface_Left) And
                                (MyBL.MyLayers(i).EL < Ysurface_Left) And
                                (w < MyBL.MyLayers(i + 1).EL)) Then
                                dpthml(i) = MyBL.MyLayers(i).EL - MyBL.MyLayers(i + 1).EL
                            End If
                            If ((MyBL.MyLayers(i + 1).EL < w) And
                                (MyBL.MyLayers(i).EL < Ysurface_Left) And
                                (MyBL.MyLayers(i).EL > w)) Then
                                dpthml(i) = MyBL.MyLayers(i).EL - w
                            End If
                            If ((HWleft <= MyBL.MyLayers(i).EL) And
                                (HWleft > MyBL.MyLayers(i + 1).EL) And
                                (HWleft > w) And
                                (w > MyBL.MyLayers(i + 1).EL)) Then
                                dpthml(i) = HWleft - w
                            End If
                            'FEB 19 2025 fail safe condition (typically does not get here unless floating
                            If (MyBL.MyLayers(i).EL >= Ysurface_Left And w >= MyBL.MyLayers(i + 1).EL) Then
                                dpthml(i) = Ysurface_Left - w
                            End If
                            dpthml(i) = Math.Max(dpthml(i), 0)
                        End If
                    Next i
                    If (HWleft >= w) Then
                        If (w < MyBL.MyLayers(NlayersL).EL And HWleft > w) Then
                            dpthml(NlayersL) = Math.Min(MyBL.MyLayers(NlayersL).EL, Math.Min(HWleft, Ysurface_Left)) - w
                        End If
                    End If
                    dpthml(0) = 0
                    i = 0
                    If (HWleft >= w) Then
                        Do While dpthml(i) = 0
                            i = i + 1
                            If (dpthml(i) > 0) Then j = i
                        Loop
                    End If
                End If

                '2ns iteration for NR
                If NlayersR > 1 Then
                    For i = 1 To NlayersR - 1
                        If HWright <= Ysurface_Right Then
                            If HWright >= w Then
                                If (HWright <= MyBR.MyLayers(i).EL And HWright >= MyBR.MyLayers(i + 1).EL And HWright > w) Then
                                    dpthmr(i) = HWright - MyBR.MyLayers(i + 1).EL
                                End If
                                If (HWright <= MyBR.MyLayers(i + 1).EL) Then
                                    dpthmr(i) = 0.0
                                End If
                                If (HWright > MyBR.MyLayers(i).EL And MyBR.MyLayers(i + 1).EL >= w) Then
                                    dpthmr(i) = MyBR.MyLayers(i).EL - MyBR.MyLayers(i + 1).EL
                                End If
                                If (HWright <= MyBR.MyLayers(i).EL And HWright > MyBR.MyLayers(i + 1).EL And HWright > w And w > MyBR.MyLayers(i + 1).EL) Then
                                    dpthmr(i) = HWright - w
                                End If
                                If (HWright >= MyBR.MyLayers(i).EL And MyBR.MyLayers(i + 1).EL <= w) Then
                                    dpthmr(i) = MyBR.MyLayers(i).EL - w
                                End If
                            End If
                        End If
                        If (HWright > Ysurface_Right) Then
                            If ((MyBR.MyLayers(i + 1).EL < Ysurface_Right) And
                                (MyBR.MyLayers(i).EL >= Ysurface_Right) And
                                (w < MyBR.MyLayers(i + 1).EL)) Then
                                dpthmr(i) = Ysurface_Right - MyBR.MyLayers(i + 1).EL
                            End If
                            If ((MyBR.MyLayers(i + 1).EL < Ysurface_Right) And
                                (MyBR.MyLayers(i).EL < Ysurface_Right) And
                                (w < MyBR.MyLayers(i + 1).EL)) Then
                                dpthmr(i) = MyBR.MyLayers(i).EL - MyBR.MyLayers(i + 1).EL
                            End If
                            If ((MyBR.MyLayers(i + 1).EL < w) And
                                (MyBR.MyLayers(i).EL < Ysurface_Right) And
                                (MyBR.MyLayers(i).EL > w)) Then
                                dpthmr(i) = MyBR.MyLayers(i).EL - w
                            End If
                            If ((HWright <= MyBR.MyLayers(i).EL) And
                                (HWright > MyBR.MyLayers(i + 1).EL) And
                                (HWright > w) And
                                (w > MyBR.MyLayers(i + 1).EL)) Then
                                dpthmr(i) = HWright - w
                            End If
                            If (MyBR.MyLayers(i).EL >= Ysurface_Right And w >= MyBR.MyLayers(i + 1).EL) Then
                                dpthmr(i) = Ysurface_Right - w
                            End If
                        End If
                        dpthmr(i) = Math.Max(dpthmr(i), 0)
                    Next i
                    If (HWleft >= w) Then
                        If (w < MyBL.MyLayers(NlayersL).EL And HWleft > w) Then
                            dpthml(NlayersL) = Math.Min(MyBL.MyLayers(NlayersL).EL, Math.Min(HWleft, Ysurface_Left)) - w
                        End If
                    End If
                    If (HWright >= w) Then
                        If (w < MyBR.MyLayers(NlayersR).EL And HWright > w) Then
                            dpthmr(NlayersR) = Math.Min(MyBR.MyLayers(NlayersR).EL, Math.Min(HWright, Ysurface_Right)) - w
                        End If
                    End If
                End If


                '3rd iteration total flow
                Qtotal = 0.0
                For i = 1 To NlayersL
                    ' Each layer adds length / Kz, so Qtotal ends up as the series resistance of
                    ' the path down one face and up the other, not a flow rate.
                    Qtotal = Qtotal + dpthml(i) / MySoils(MyBL.MyLayers(i).LayerIndx).Kz
                Next i
                For i = 1 To NlayersR
                    Qtotal = Qtotal + dpthmr(i) / MySoils(MyBR.MyLayers(i).LayerIndx).Kz
                Next i


                '4th iteration write pressures
                f = 0.0
                g = HWleft
                If (HWleft < w Or HWright < w) Then
                    If (HWleft >= w) Then
                        'Einit each side with own discontinuity
                        'left is higher than the wall bottom, right is below the wall bottom
                        Delatypre = HWleft - w
                        g = HWright
                        If (MyScratch IsNot Nothing) Then MyScratch.WriteMSG("          The left water table is above the wall bottom, while the right is below.")
                        For i = 0 To MyW.Nd
                            'across the left side
                            'from excavation to nodes
                            MyW.WpresR(i, MyN) = 0.0
                            If MyW.RES.EL(i) >= w Then
                                'above the bottom
                                'C, KPa, kN/m   Kips/ft,     kips/ft
                                If (MyW.RES.EL(i) >= Ysurface_Left And MyW.RES.EL(i) <= HWleft) Then
                                    f = HWleft - MyW.RES.EL(i)
                                    MyW.WpresL(i, MyN) = f * GW.g / UnitWeight_Water
                                Else
                                    'node is above water table.
                                    MyW.WpresL(i, MyN) = 0.0
                                End If
                            End If
                        Next i
                    Else
                        Delatypre = HWright - w
                        g = HWleft
                        'write pressures across the right side
                        If (MyScratch IsNot Nothing) Then MyScratch.WriteMSG(Tabs & "The right water table is above the wall bottom, while the left is below.")

                        For i = 0 To MyW.Nd
                            MyW.WpresL(i, MyN) = 0.0
                            'from excavation to nodes
                            If (MyW.RES.EL(i) >= w) Then
                                'above the bottom
                                'C, KPa, kN/m   Kips/ft,     kips/ft
                                If (MyW.RES.EL(i) >= Ysurface_Left And MyW.RES.EL(i) <= HWright) Then
                                    f = HWright - MyW.RES.EL(i)
                                    MyW.WpresR(i, MyN) = f * GW.g / UnitWeight_Water
                                Else
                                    MyW.WpresR(i, MyN) = 0.0
                                End If
                            End If
                        Next
                    End If
                    ' Jumps past the flow-net step straight to the negative-pressure clamp.
                    GoTo 1356 'end of 'SIMFLOWCAP
                End If

            End If
        End If 'special case no flow


        '5th iteration find the water pressures
        'for the simple 2d flow condition
        ' Ref Geoengineering Development and MCEER
        If (HWleft <= w Or HWright <= w) Then
            'No flow across wall
            Delatypre = 0.0
            Qtotal = 1.0
            If (MyScratch IsNot Nothing) Then MyScratch.WriteMSG(Tabs & "No flow to be considered.")
            ' Once either water level is at or below the toe no flow path forms, so both faces
            ' carry zero pressure for this stage.
            For i = 0 To MyW.Nd
                'from excavation to nodes
                MyW.WpresL(i, MyN) = 0.0
                MyW.WpresR(i, MyN) = 0.0
            Next i
        Else
            If (Qtotal <> 0.0) Then
                ' Head drop over total resistance gives the seepage rate q = Δh / Σ(L/Kz).
                ' Example: 10 ft and 5 ft of path with Kz = 1e-4 give 1.5e5, and a 3 ft drop gives
                ' q = 2e-5. The sign is dropped here and supplied later by Relation.
                avgk = Delatypre / Qtotal
            Else
                avgk = 0.0
            End If
            avgk = Math.Abs(avgk)
            If (MyScratch IsNot Nothing) Then MyScratch.WriteMSG(Tabs & "Total flow rate gradient calculation: Qtotal= " & Math.Abs(avgk))
            If (MyScratch IsNot Nothing) Then MyScratch.WriteMSG(Tabs & "Assign water pressures for flow net on left")
            Relation = 1

            Try
                'left side water pressures**************************

                nl = 1
                g = HWleft
                If (HWleft >= HWright) Then
                    ' The higher-water face loses head going down toward the toe and the lower
                    ' face gains it, so both faces move toward a common head at the bottom.
                    Relation = -1 'gradient goes against the movement of water
                Else
                    Relation = 1 'gradient goes with the movement of water
                End If
                For i = 1 To MyW.Nd
                    ' Nodes run top-down, with index 0 highest. The layer index advances only when
                    ' a node drops below the top of the next layer, and it never passes the last
                    ' layer.
                    If (nl + 1 <= NlayersL AndAlso MyW.RES.EL(i) < MyBL.MyLayers(nl + 1).EL) Then nl = nl + 1
                    If (nl > NlayersL) Then nl = NlayersL
                    If (HWleft <= (MyW.RES.EL(i))) Then MyW.WpresL(i, MyN) = 0.0
                    'sets all nodes from top to the top of water table to zero

                    If (MyW.RES.EL(i) >= w) Then
                        If (MyW.RES.EL(i) < Ysurface_Left) Then
                            'above the bottom and below the ELSoil
                            If (HWleft > MyW.RES.EL(i)) Then
                                ' Head changes by q × segment length / Kz of the current layer.
                                ' The segment starts at the water level when the node above is
                                ' still dry. Example: q = 2e-5 over 1 ft with Kz = 1e-4 changes
                                ' the head by 0.2 ft.
                                g = g + Relation * avgk * (Math.Min(MyW.RES.EL(i - 1), HWleft) - MyW.RES.EL(i)) /
                                    MySoils(MyBL.MyLayers(nl).LayerIndx).Kz
                                f = g - MyW.RES.EL(i)
                                MyW.WpresL(i, MyN) = f * GW.g / UnitWeight_Water
                            End If
                        Else
                            If (MyW.RES.EL(i) <= HWleft) Then
                                ' Above this face's ground surface, g has not yet been changed by
                                ' the seepage step, so the pressure stays hydrostatic from the
                                ' water level.
                                f = g - MyW.RES.EL(i)
                                MyW.WpresL(i, MyN) = f * GW.g / UnitWeight_Water
                            End If
                        End If
                    Else
                        MyW.WpresL(i, MyN) = 0.0
                    End If
                    If (Balanced = True And LeftHigherRightBy = -1) Then
                        If (MyW.RES.EL(i) > Ysurface_Left) Then
                            MyW.WpresL(i, MyN) = 0
                        End If
                    End If
                Next i
                i = 0
                ' Node 0 is skipped by the loop because each step needs the node above it. It gets
                ' plain hydrostatic pressure here instead.
                If (MyW.RES.EL(0) <= HWleft) Then
                    MyW.WpresL(0, MyN) = (HWleft - MyW.RES.EL(0)) * GW.g / UnitWeight_Water
                    If (Balanced = True And LeftHigherRightBy = -1) Then
                        If (MyW.RES.EL(i) > Ysurface_Left) Then
                            MyW.WpresL(i, MyN) = 0.0
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A failure shows the exception and keeps whatever left pressures were already
                ' written. The right face and the final clamp still run.
                MsgBox(ex.ToString, , "ERROR: Simple flow calculation pressures on left")
            End Try

            'right side water pressures*************************

            Try
                nl = 1
                g = HWright
                If (HWright >= HWleft) Then
                    Relation = -1 'gradient goes against the movement of water
                Else
                    Relation = 1 'gradient goes with the movement of water
                End If
                For i = 1 To MyW.Nd
                    'ncol is the number of borings (lefB, mid, rightb)-> only L/R - 2boring
                    If (nl + 1 <= NlayersR AndAlso MyW.RES.EL(i) < MyBR.MyLayers(nl + 1).EL) Then nl = nl + 1
                    If (nl > NlayersR) Then nl = NlayersR
                    If (HWright <= (MyW.RES.EL(i))) Then MyW.WpresR(i, MyN) = 0.0
                    'sets all nodes from top to the top of water table to zero

                    If (MyW.RES.EL(i) >= w) Then

                        If (MyW.RES.EL(i) < Ysurface_Right) Then
                            'above the bottom and below the ELSoil
                            If (HWright > MyW.RES.EL(i)) Then
                                g = g + Relation * avgk * (Math.Min(MyW.RES.EL(i - 1), HWright) - MyW.RES.EL(i)) /
                                    MySoils(MyBR.MyLayers(nl).LayerIndx).Kz
                                f = g - MyW.RES.EL(i)
                                MyW.WpresR(i, MyN) = f * GW.g / UnitWeight_Water
                            End If

                        Else
                            If (MyW.RES.EL(i) <= HWright) Then
                                f = HWright - MyW.RES.EL(i)
                                MyW.WpresR(i, MyN) = f * GW.g / UnitWeight_Water
                            End If
                        End If
                    Else
                        MyW.WpresR(i, MyN) = 0.0
                    End If
                    If (Balanced = True And LeftHigherRightBy = 1) Then
                        If (MyW.RES.EL(i) > Ysurface_Right) Then
                            MyW.WpresR(i, MyN) = 0.0
                        End If
                    End If
                Next i
                i = 0

                If (MyW.RES.EL(0) <= HWright) Then
                    MyW.WpresR(0, MyN) = (HWright - MyW.RES.EL(0)) * GW.g / UnitWeight_Water
                    If Balanced = True And LeftHigherRightBy = 1 Then
                        If (MyW.RES.EL(i) > Ysurface_Right) Then
                            MyW.WpresR(i, MyN) = 0.0
                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, , "ERROR: Simple flow calculation pressures on right")
            End Try

        End If

1356:

        'do not allow negative index wpresl(0...len,*)
        Water_DoNotAllowNeg(MyW, MyN)


    End Sub
    ''' <summary>
    ''' Clamps both faces of stage column MyN to zero or above at every node. On the losing face the
    ''' carried head g can drop below a node's elevation, which gives a negative f there.
    ''' </summary>
    Public Sub Water_DoNotAllowNeg(ByRef MyW As WallResults, ByRef MyN As Integer)
        'do not allow negative index wpresl(0...len,*)
        Dim len As Integer = MyW.RES.EL.GetUpperBound(0)
        For i As Integer = 0 To len
            MyW.WpresL(i, MyN) = Math.Max(MyW.WpresL(i, MyN), 0)
            MyW.WpresR(i, MyN) = Math.Max(MyW.WpresR(i, MyN), 0)
        Next
    End Sub
    ''' <summary>
    ''' ON EXIT: *pres() = {C, Kips/ft, kips/ft}
    ''' </summary>
    ''' <param name="MyN">Is the solution phase number</param>
    ''' <param name="MyW">the current wall</param>
    ''' <param name="MyST">is the current stage</param>
    ''' <param name="MyGWT">is the current ground water table stage data</param>
    Public Sub Water_Balanced1D(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage,
                                ByRef MyGWT As GroundWaterStageData, ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)
        ' The raw Z and Zexc are taken before the hydrostatic pass. The early exits and the start
        ' nodes therefore use these levels, not the custom-surface or lining levels applied inside
        ' Water_Hydrostatic.
        Dim I_WaterLeft As Double = MyGWT.Z
        Dim I_WaterRight As Double = MyGWT.Zexc
        'water adjust for excavation before seepage calculation
        Water_Hydrostatic(MyN, MyW, MyST, MyGWT, DS, MyScratch)

        ' When both levels are at or below the toe, or equal on both faces, no seepage correction
        ' is made and the hydrostatic pressures stand.
        If (I_WaterLeft <= MyST.WallBottomActive And I_WaterRight <= MyST.WallBottomActive) Then Exit Sub
        If (I_WaterLeft = I_WaterRight) Then Exit Sub

        Dim iAtBottom As Integer = Find_iAtEL(MyW, MyST.WallBottomActive) 'node index at the bottom of the wall
        Dim iEXC As Integer 'node index for excavation nodal line
        Dim LeftWaterPressure, RightWaterPressure As Double
        ' The start node on each face is at the water level, held no lower than the wall bottom
        ' and no higher than that side's ground surface.
        Dim iL As Integer = Find_iAtEL(MyW, Math.Min(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, Math.Max(I_WaterLeft, MyST.WallBottomActive))) 'looks like there may be a problem with nearest node to elevation of water table
        Dim iR As Integer = Find_iAtEL(MyW, Math.Min(MyST.SurfaceR(0).Y, Math.Max(I_WaterRight, MyST.WallBottomActive))) 'looks like there may be a problem with nearest node to elevation of water table
        LeftWaterPressure = MyW.WpresL(iL, MyN)
        RightWaterPressure = MyW.WpresR(iR, MyN)
        ' Both faces are brought to the same pressure at the toe, the mean of their hydrostatic
        ' values there. Example: 2.0 on the left and 0.8 on the right give 1.4.
        Dim AverageWaterPressure As Double = 0.5 * (MyW.WpresL(iAtBottom, MyN) + MyW.WpresR(iAtBottom, MyN))
        iEXC = Find_iExc(MyW, MyST)
        ' The start node is never above the excavation node. A larger index is the deeper node, as
        ' the loops down to iAtBottom show.
        iL = Math.Max(iL, iEXC)
        iR = Math.Max(iR, iEXC)
        If (I_WaterLeft > I_WaterRight) Then
            ' The face with the higher water starts its correction at the deeper of the two start
            ' nodes.
            iL = Math.Max(iL, iR) 'water must flow this way
        ElseIf (I_WaterLeft < I_WaterRight) Then
            iR = Math.Max(iL, iR) 'water must flow this way
        End If

        'above the wall bottom, check each side --------------------------------
        Dim NewGradient As Double
        ' This runs only when the start node lies above the toe node. Nodes above the start keep
        ' their hydrostatic values.
        If (iL < iAtBottom) Then
            ' Pressure varies linearly from the start node to the toe mean. Example: 0.5 at -10,
            ' toe at -20 and mean 1.4 give a gradient of 0.09 per ft and 0.95 at -15.
            NewGradient = (AverageWaterPressure - MyW.WpresL(iL, MyN)) / (MyW.RES.EL(iL) - MyST.WallBottomActive)
            For i As Integer = iL + 1 To iAtBottom
                MyW.WpresL(i, MyN) = MyW.WpresL(iL, MyN) + NewGradient * (MyW.RES.EL(iL) - MyW.RES.EL(i))
            Next
        End If

        If (iR < iAtBottom) Then
            NewGradient = (AverageWaterPressure - MyW.WpresR(iR, MyN)) / (MyW.RES.EL(iR) - MyST.WallBottomActive)
            For i As Integer = iR + 1 To iAtBottom
                MyW.WpresR(i, MyN) = MyW.WpresR(iR, MyN) + NewGradient * (MyW.RES.EL(iR) - MyW.RES.EL(i))
            Next
        End If
    End Sub


End Module
End Namespace
