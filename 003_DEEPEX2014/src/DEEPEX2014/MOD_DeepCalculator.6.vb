Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODstrucEnum
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_comARD
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StoneColumn
Imports DEEPEX2014.MOD_SoilZone
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the vertical effective stress at (X, Y) for stage MyN. Soil uses gd above ELW and gt
    ''' below it; u is subtracted after unit conversion. The water above the surface, the wall
    ''' self-weight and the stone-column terms are added even when Y is at or above the surface.
    ''' </summary>
    Function SVE_BASE(ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef R As RT_Wall, ByRef P3 As Project3D_Deep) As Double
        Dim eLay As Double, i As Integer, wh As Double, nL As Integer, sE As Integer, dH As Double
        Dim eLayI As Integer, wLayI As Integer, litTz As Double
        ' ConvG replaces this value below. Each unit-weight times height product is multiplied by
        ' it to give stress in project units.
        Dim ID As Double = 1000.0#

        ' RETURNS THE SOIL VERTICAL EFFECTIVE STRESS IN A POINT X,Y BEING ELW THE ELEVATION OF THE WATER
        ' Also note that the eL of the boring should not be outside its layer otherweise numerical error occurs..

        'result for 2D: 
        'ELW should be defined.
        'u is substracted the hydrostatic water pressure in the boring module.

        'MySoils could change with the activation of different stages.
        'MySoils() parameters refer to the active layers (in a list), not all the soil of the project.
        '(the correct project soil, use the particular soilindex from the Layers of the boring.
        '(Myboring.layers(i).layerindex, so to refer to any soil).
        'Also look at the LayerIndexAtP function.

        ' MyN stage index is used for nested zones.
        ' MyW is the wall used for the Y_surface calculation. Be careful to the order of the wall you put to not have the terreni level fall in cavity. 

        ID = DS.ProjectInfo.ConvG

        nL = MyB.Nlayers

        ' The ground surface comes from the stage and wall geometry, not from the boring top, so
        ' it may lie above or below layer 1.
        wh = Y_Surface(MyN, X, MyST, MyW, R, P3)

        ' At or above the surface the soil term is 0. The later water, wall and stone-column terms
        ' still apply.
        If Y >= wh Then
            SVE_BASE = 0.0#
        Else

            ' For one layer, the weight is gt over the whole height, then gt is swapped for gd
            ' over the part above ELW.
            If nL = 1 Then
                'in a  1 layer boring with water we only need the below part of this if, just comment the before part.
                'one layer and y>ELW
                SVE_BASE = (wh - Y) * MySoils(MyB.MyLayers(1).LayerIndx).gt * ID
                'case2:
                'gt * ELW to Y - gd * ELW to Y
                If ELW < wh And Y < ELW Then
                    ' Example with wh=10, ELW=6, Y=2, gt=20, gd=18 and ConvG=1: 8*20 - 4*(20-18) =
                    ' 152, before u.
                    SVE_BASE = SVE_BASE - ((wh - ELW) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * ID)
                End If
                'case1:
                'gt * ELW below gd * ELW to Y
                If ELW < Y Then
                    SVE_BASE = SVE_BASE - ((wh - Y) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * ID)
                End If

                SVE_BASE = SVE_BASE - u

            Else
                ' Multilayer boring and y<ELW
                ' We verify with the case of Y>ELW in a multilayer boring:

                'In this case look for layers I to K. We look every layer and compose the stress with
                'full area weights * gt below wl till the wl layer, where we take the gt (ELW-y).
                'Then if a wall is considered submerged, you can add alto all the layers * gt below
                'ELW section, gt-ELW.

                'find soil layers at wl and y

                wLayI = 1
                eLayI = 1
                sE = 1

                ' Assumes layer tops EL fall as the index rises. wLayI is the layer holding the
                ' surface, eLayI the layer holding Y, and sE the deepest layer whose top is above
                ' ELW. Each stays 1 when no layer top qualifies.
                For i = 1 To nL
                    eLay = MyB.MyLayers(i).EL
                    If wh <= eLay Then wLayI = i
                    If Y < eLay Then eLayI = i
                    If ELW < eLay Then sE = i
                Next

                ''---------
                'find stresses at layer top and bottom
                SVE_BASE = 0.0
                ' gt thickness-weighted from the top of layer 1 down to Y. The next two blocks
                ' move the start of the sum from layer 1's top to wh.
                If eLayI > 1 Then
                    For i = 1 To eLayI - 1
                        SVE_BASE = SVE_BASE + (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * MySoils(MyB.MyLayers(i).LayerIndx).gt
                    Next
                    SVE_BASE = SVE_BASE + (MyB.MyLayers(eLayI).EL - Y) * MySoils(MyB.MyLayers(eLayI).LayerIndx).gt
                Else
                    SVE_BASE = SVE_BASE + (MyB.MyLayers(eLayI).EL - Y) * MySoils(MyB.MyLayers(eLayI).LayerIndx).gt
                End If

                'from terreni level to first surface of stress apply the full gt stress.

                'WA layers calc
                If wh > MyB.MyLayers(1).EL Then
                    ' Surface above the boring top: the extra height is given layer 1's soil.
                    SVE_BASE = SVE_BASE + (wh - MyB.MyLayers(1).EL) * MySoils(MyB.MyLayers(1).LayerIndx).gt
                End If

                dH = 0.0#
                'if the wl is lower than the first elevation of the first layer
                'they must be considered above surface at the end of the calculation we add the surface vertical stress.
                'wle>Y>terrene --> without z has to be substracted from stresses.
                If wh < MyB.MyLayers(1).EL Then
                    If wLayI > 1 Then
                        For i = 1 To wLayI - 1
                            dH = dH + (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * MySoils(MyB.MyLayers(i).LayerIndx).gt
                        Next
                        dH = dH + (MyB.MyLayers(wLayI).EL - wh) * MySoils(MyB.MyLayers(wLayI).LayerIndx).gt
                    Else
                        dH = dH + (MyB.MyLayers(wLayI).EL - wh) * MySoils(MyB.MyLayers(wLayI).LayerIndx).gt
                    End If
                    SVE_BASE = SVE_BASE - dH
                End If

                'correction for submerging material up to ELW

                dH = 0.0#
                'subtract the U hydrostatic behavior of the soils.
                'if both the wl and the Y (the point of calc) are below the terreni level,
                'these cases are avoided in the main calculation.
                '
                'initialized as 0 now we change the value if it has a weigth or not and if..
                ' the point is >wl 
                If ELW < wh And Y < wh Then
                    nL = MyB.Nlayers
                    If sE = 2 Then sE = sE
                    For i = 1 To sE
                        ' Each layer is clipped to the span between min(its top, wh) and max(ELW,
                        ' next layer top, Y). The last layer has no next top, so only ELW and Y
                        ' bound it.
                        If i < nL Then
                            'if the WL (submerger :) ) is inside the layer, take the layer thickness
                            'below the WL
                            litTz = Math.Min(MyB.MyLayers(i).EL, wh) - Math.Max(Math.Max(ELW, MyB.MyLayers(i + 1).EL), Y)
                        Else
                            'if the WL (submerger :) ) is BELOW the cycle Layer, whatever the layer is
                            'it nevers contains the WL.
                            litTz = Math.Min(MyB.MyLayers(i).EL, wh) - Math.Max(ELW, Y)
                        End If

                        ' A layer wholly below the water, below Y or above wh gives a negative
                        ' span, so it is clamped to 0.
                        litTz = Math.Max(litTz, 0.0R)

                        dH = dH + litTz * (MySoils(MyB.MyLayers(i).LayerIndx).gt - MySoils(MyB.MyLayers(i).LayerIndx).gd)
                    Next
                    'adding the surface water level behavior
                    If wh > MyB.MyLayers(1).EL Then
                        dH = dH + Math.Max(wh - Math.Max(MyB.MyLayers(1).EL, Math.Max(ELW, Y)), 0.0R) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd)
                    End If
                End If

                SVE_BASE = SVE_BASE - dH


                ' Here ConvG is applied once to the summed weights. The one-layer branch applies
                ' it term by term, so u must already be in converted units.
                SVE_BASE = SVE_BASE * ID - u

            End If

        End If

        ' Water standing above the surface adds its full column weight, using the unit weight of
        ' stage 0's water.
        If AddWaterAboveY Then
            If ELW > wh Then SVE_BASE = SVE_BASE + ((ELW - wh) * DS.Staging(0).Water.g * ID)
        End If

        If True Then
            Dim SVE_WallAdd = 0.0#
            'Add piece
            Dim MaxXactive = R.x(0)
            ' R.x must hold at least one point. The wall's net section weight is added only for X
            ' inside its x-range, ends included.
            Dim MinXactive = R.x(0)
            For i = 0 To R.x.GetUpperBound(0)
                MaxXactive = Math.Max(MaxXactive, R.x(i))
                MinXactive = Math.Min(MinXactive, R.x(i))
            Next
            If X >= MinXactive And X <= MaxXactive Then
                SVE_WallAdd = RT_Wall_SectionW_NET(R, Project3D.Concrete(R.ConcMatIndex).g, X, True, MyN, Y, ELW, 0.0, MyST, MyB, MyW, True, MyU, MySoils, DS, P3)
                SVE_BASE = SVE_BASE + SVE_WallAdd
            End If
        End If
        ' Each stone-column zone adds its difference only where its x-range covers X and the zone
        ' is active at stage MyN.
        If DS.StoneColumns.Count > 0 Then
            For Each o In DS.StoneColumns

                If X >= o.MyZone.xMin And X <= o.MyZone.Xmax Then
                    If (o.MyZone.GetActiveState(MyN)) Then
                        Dim SC_ToAdd As Double = SVE_DifferenceDueToStoneColumn(MyN, MyB, wh, ELW, o, Y, MySoils, DS.ProjectInfo)
                        SVE_BASE = SVE_BASE + SC_ToAdd
                    End If
                End If
            Next
        End If


    End Function

    ''' <summary>
    ''' Same calculation as SVE_BASE, but the surface is the top of layer 1, with no wall or
    ''' stone-column terms. The checks of wh against layer 1's top therefore add nothing here.
    ''' </summary>
    Function SVE_BASE_BORING(ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, ByRef MyB As Boring, ByVal AddWaterAboveY As Boolean,
                            ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation, ByRef waterG As Double) As Double

        'this function calculate the vertical effective stress only in terms of the boring.
        'the difference is in the call of the Y_surface() function.

        ' RETURNS THE SOIL VERTICAL EFFECTIVE STRESS IN A POINT Y BEING ELW THE ELEVATION OF THE WATER
        ' Also note that the eL of the boring should not be outside its layer otherweise numerical error occurs..

        'result for 2D: 
        'ELW should be defined.
        'u is substracted the hydrostatic water pressure in the boring module.

        'MySoils could change with the activation of different stages.
        'MySoils() parameters refer to the active layers (in a list), not all the soil of the project.
        '(the correct project soil, use the particular soilindex from the Layers of the boring.
        '(Myboring.layers(i).layerindex, so to refer to any soil).
        'Also look at the LayerIndexAtP function.

        Dim wh As Double, dH As Double, eLay As Double

        Dim nL As Integer, i As Integer, sE As Integer
        Dim eLayI As Integer, wLayI As Integer, litTz As Double

        Dim ID As Double = 1000.0#
        '
        ID = MyI.ConvG

        nL = MyB.Nlayers

        wh = MyB.MyLayers(1).EL

        If Y >= wh Then
            SVE_BASE_BORING = 0.0#
            ' This negative term cancels the positive one added after the If. A point at or above
            ' the boring top always returns 0.
            If (AddWaterAboveY) Then
                If ELW > wh Then SVE_BASE_BORING = -((ELW - wh) * waterG * ID)
            End If
        Else

            If nL = 1 Then
                'in a  1 layer boring with water we only need the below part of this if, just comment the before part.
                'one layer and y>ELW
                SVE_BASE_BORING = (wh - Y) * MySoils(MyB.MyLayers(1).LayerIndx).gt * ID
                'case2:
                'gt * ELW to Y - gd * ELW to Y
                If ELW < wh And Y < ELW Then
                    SVE_BASE_BORING = SVE_BASE_BORING - ((wh - ELW) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * ID)
                End If
                'case1:
                'gt * ELW below gd * ELW to Y
                If ELW < Y Then
                    SVE_BASE_BORING = SVE_BASE_BORING - ((wh - Y) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * ID)
                End If

                SVE_BASE_BORING = SVE_BASE_BORING - u

            Else
                ' Multilayer boring and y<ELW
                ' We verify with the case of Y>ELW in a multilayer boring:

                'In this case look for layers I to K. We look every layer and compose the stress with
                'full area weights * gt below wl till the wl layer, where we take the gt (ELW-y).
                'Then if a wall is considered submerged, you can add alto all the layers * gt below
                'ELW section, gt-ELW.

                'find soil layers at wl and y

                wLayI = 1
                eLayI = 1
                sE = 1

                For i = 1 To nL
                    eLay = MyB.MyLayers(i).EL
                    If wh <= eLay Then wLayI = i
                    If Y < eLay Then eLayI = i
                    If ELW < eLay Then sE = i
                Next

                ''---------
                'find stresses at layer top and bottom
                SVE_BASE_BORING = 0.0
                If eLayI > 1 Then
                    For i = 1 To eLayI - 1
                        SVE_BASE_BORING = SVE_BASE_BORING + (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * MySoils(MyB.MyLayers(i).LayerIndx).gt
                    Next
                    SVE_BASE_BORING = SVE_BASE_BORING + (MyB.MyLayers(eLayI).EL - Y) * MySoils(MyB.MyLayers(eLayI).LayerIndx).gt
                Else
                    SVE_BASE_BORING = SVE_BASE_BORING + (MyB.MyLayers(eLayI).EL - Y) * MySoils(MyB.MyLayers(eLayI).LayerIndx).gt
                End If

                'from terreni level to first surface of stress apply the full gt stress.

                'WA layers calc
                If wh > MyB.MyLayers(1).EL Then
                    SVE_BASE_BORING = SVE_BASE_BORING + (wh - MyB.MyLayers(1).EL) * MySoils(MyB.MyLayers(1).LayerIndx).gt
                End If

                dH = 0.0#
                'if the wl is lower than the first elevation of the first layer
                'they must be considered above surface at the end of the calculation we add the surface vertical stress.
                'wle>Y>terrene --> without z has to be substracted from stresses.
                If wh < MyB.MyLayers(1).EL Then
                    If wLayI > 1 Then
                        For i = 1 To wLayI - 1
                            dH = dH + (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * MySoils(MyB.MyLayers(i).LayerIndx).gt
                        Next
                        dH = dH + (MyB.MyLayers(wLayI).EL - wh) * MySoils(MyB.MyLayers(wLayI).LayerIndx).gt
                    Else
                        dH = dH + (MyB.MyLayers(wLayI).EL - wh) * MySoils(MyB.MyLayers(wLayI).LayerIndx).gt
                    End If
                    SVE_BASE_BORING = SVE_BASE_BORING - dH
                End If

                'correction for submerging material up to ELW

                dH = 0.0#
                'subtract the U hydrostatic behavior of the soils.
                'if both the wl and the Y (the point of calc) are below the terreni level,
                'these cases are avoided in the main calculation.
                '
                'initialized as 0 now we change the value if it has a weigth or not and if..
                ' the point is >wl 
                If ELW < wh And Y < wh Then
                    nL = MyB.Nlayers
                    If sE = 2 Then sE = sE
                    For i = 1 To sE
                        If i < nL Then
                            'if the WL (submerger :) ) is inside the layer, take the layer thickness
                            'below the WL
                            litTz = Math.Min(MyB.MyLayers(i).EL, wh) - Math.Max(Math.Max(ELW, MyB.MyLayers(i + 1).EL), Y)
                        Else
                            'if the WL (submerger :) ) is BELOW the cycle Layer, whatever the layer is
                            'it nevers contains the WL.
                            litTz = Math.Min(MyB.MyLayers(i).EL, wh) - Math.Max(ELW, Y)
                        End If

                        litTz = Math.Max(litTz, 0.0R)

                        dH = dH + litTz * (MySoils(MyB.MyLayers(i).LayerIndx).gt - MySoils(MyB.MyLayers(i).LayerIndx).gd)
                    Next
                    'adding the surface water level behavior
                    If wh > MyB.MyLayers(1).EL Then
                        dH = dH + (wh - MyB.MyLayers(1).EL) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd)
                    End If
                End If

                SVE_BASE_BORING = SVE_BASE_BORING - dH


                SVE_BASE_BORING = SVE_BASE_BORING * ID - u

            End If

        End If

        If AddWaterAboveY Then
            If ELW > wh Then SVE_BASE_BORING = SVE_BASE_BORING + ((ELW - wh) * waterG * ID)
        End If


    End Function
    ''' <summary>
    ''' Looks up the pore pressure and the water level at X for stage MyN. Then it runs the full SVE
    ''' with the stage slabs and the design-section options.
    ''' </summary>
    Function SVE_QUICK(ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef IncludeFieldSurchargesB As Boolean, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double

        Dim U As Double, LW As Double

        ' Passed ByRef into Water_EL, which may change it.
        Dim MyU As Integer = -1

        U = Water_UatXYZ(MyN, DS, X, Y, DS.MyWall(0).Y, DS.ProjectInfo)

        LW = Water_EL(MyN, X, DS, MyU, DS.Staging(0).S(MyN))

        Dim P4 = SVE(P3.Slabs, MyN, X, Y, LW, U, MyB, True, DS.ProjectInfo.UnitSystem,
                    MySoils, DS, IncludeFieldSurchargesB, DS.UseCustomLineMode, tempUserCode, True, P3)

        SVE_QUICK = P4
        Return SVE_QUICK


    End Function


    ''' <summary>
    ''' Extra vertical stress at z when the soil inside the column depth is replaced by the adjusted
    ''' column and soil weight. The result is 0 when z is not under both the surface and the column
    ''' top, or when the column bottom is at or above the surface.
    ''' </summary>
    Function SVE_DifferenceDueToStoneColumn(ByRef MyN As Integer, ByRef B As Boring, ByRef zSUR As Double, ByRef ELwat As Double, ByRef o As StoneColumn, ByRef z As Double, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation) As Double
        'MyI is used for the project unit system

        Dim xx As List(Of Double)
        Dim ii As List(Of Integer)
        Dim effratio As Double
        Dim i As Integer

        SVE_DifferenceDueToStoneColumn = 0.0#
        If z >= zSUR Then Exit Function
        If z >= o.z Then Exit Function
        If o.z - o.L >= zSUR Then Exit Function
        'SVE_BASE calc
        ' here we insert the upper EL and the cross point with EL Wat if it is active
        xx = New List(Of Double)
        ii = New List(Of Integer)
        Dim indexUP = LayerIndexAtEL(B, Math.Min(o.z, zSUR))
        Dim indexDown = LayerIndexAtEL(B, Math.Min(o.z - o.L, zSUR))
        Dim ELB = o.z - o.L
        ' Collects the interval tops in falling order between the column top (or the surface,
        ' if lower) and max(column bottom, z). Repeated elevations are skipped so no interval has
        ' zero thickness. ii(k) is the soil of the interval under xx(k).
        For i = indexUP To indexDown
            Dim EL = Math.Min(B.MyLayers(i).EL, Math.Min(o.z, zSUR))
            If EL >= z And EL > ELB Then
                If Not xx.Contains(EL) Then
                    xx.Add(EL)
                    ii.Add(B.MyLayers(i).LayerIndx)
                End If
            End If
        Next
        ' Closes the list with the lower limit. Its soil entry is never read, because the loop
        ' below uses only the top of each interval.
        If Not xx.Contains(Math.Max(ELB, z)) Then
            xx.Add(Math.Max(ELB, z))
            ii.Add(B.MyLayers(indexDown).LayerIndx)
        End If
        ' With fewer than two elevations there is no interval to integrate.
        If xx.Count <= 1 Then Exit Function
        If ELwat >= xx(0) Then
        Else
            ' A water level strictly inside the range becomes a boundary, so each interval lies
            ' wholly above or below the water.
            If ELwat > xx(xx.Count - 1) And ELwat < xx(0) Then
                If Not xx.Contains(ELwat) Then
                    For i = 0 To xx.Count - 2
                        If ELwat < xx(i) And ELwat > xx(i + 1) Then
                            'inserimento qui 
                            xx.Insert(i + 1, ELwat)
                            ' Both halves of the split interval keep the soil of the interval that
                            ' held the water level.
                            ii.Insert(i + 1, ii(i))
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ''---------

        Dim SVE_STC_Zone = 0.0#
        Dim myl = o.MyZone.GetSoilIndexAtStage(MyN, 1.0)
        ' A zone with no soil at this stage contributes nothing.
        If myl < 0 Then Return 0.0
        Dim RepS = MySoils(myl)
        effratio = o.ReturnEffectRatio
        Dim thk As Double = 0.0#
        Dim g1 As Double
        Dim g2 As Double
        Dim gx As Double

        For i = 0 To xx.Count - 2
            thk = xx(i) - xx(i + 1)
            ' An interval whose top is exactly at ELwat counts as below water and uses gt.
            ' Intervals above water use gd, as in SVE_BASE.
            If xx(i) > ELwat Then
                g1 = MySoils(ii(i)).gd
                g2 = RepS.gd
            Else
                g1 = MySoils(ii(i)).gt
                g2 = RepS.gt
            End If
            gx = MODsoils.Soil.AdjustProperty(g1, g2, effratio)
            ' Only the change over the native weight is added. Example: a 3 m interval with g1=18
            ' and gx=19 adds 3.
            SVE_STC_Zone = SVE_STC_Zone + thk * (gx - g1)
        Next

        Return SVE_STC_Zone * MyI.ConvG

    End Function
    Function Set_WallStresses_AtRest(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal LeftSpr As Boolean, ByVal RightSpr As Boolean)

        ' USED BY P_PLANE CALC
        Dim i As Integer
        If LeftSpr Then
            For i = 0 To MyW.Nd
                MyW.SpLI(i).So(MyN) = MyW.SvL(i, MyN) * MyW.SpLI(i).Ko(MyN)
                MyW.SpLJ(i).So(MyN) = MyW.SvL(i, MyN) * MyW.SpLJ(i).Ko(MyN)
            Next
        End If
        If RightSpr Then
            For i = 0 To MyW.Nd
                MyW.SpRI(i).So(MyN) = MyW.SvR(i, MyN) * MyW.SpRI(i).Ko(MyN)
                MyW.SpRJ(i).So(MyN) = MyW.SvR(i, MyN) * MyW.SpRJ(i).Ko(MyN)
            Next
        End If

    End Function
    ''' <summary>
    ''' Angle in radians from the surface at X to the nearest surface vertex on the chosen side. It
    ''' is positive when that vertex is higher than the surface at X. Returns 0 when no segment
    ''' brackets X or when anything throws.
    ''' </summary>
    Function SurfaceAngle_AtX(ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef LookLeft As Boolean, ByRef X As Double, ByRef P3 As Project3D_Deep) As Double
        Dim SArad As Double = 0.0#, wE As Double, ii As Integer, x1 As Double, y1 As Double
        Try

            wE = Y_Surface(MyN, X, ST, MyW, P3, False)
            If LookLeft Then
                For ii = 0 To ST.SurfaceL.GetUpperBound(0) - 1
                    ' Looking left takes the left end of the segment that holds X. The test is x <
                    ' X <= next x, so x1 is always left of X.
                    If ST.SurfaceL(ii).x < X And ST.SurfaceL(ii + 1).x >= X Then
                        x1 = ST.SurfaceL(ii).x
                        y1 = ST.SurfaceL(ii).Y
                        Exit For
                    End If
                Next
                ' After a For loop that finds nothing, ii equals the upper bound, so this test
                ' means no segment was found on this side.
                If ii >= ST.SurfaceL.GetUpperBound(0) Then
                    For ii = 0 To ST.SurfaceR.GetUpperBound(0) - 1
                        If ST.SurfaceR(ii).x < X And ST.SurfaceR(ii + 1).x >= X Then
                            x1 = ST.SurfaceR(ii).x
                            y1 = ST.SurfaceR(ii).Y
                            Exit For
                        End If
                    Next
                    If ii >= ST.SurfaceR.GetUpperBound(0) Then Return SArad
                End If
            Else
                For ii = 0 To ST.SurfaceR.GetUpperBound(0) - 1
                    ' Looking right takes the right end of the segment, with x <= X < next x.
                    If ST.SurfaceR(ii).x <= X And ST.SurfaceR(ii + 1).x > X Then
                        x1 = ST.SurfaceR(ii + 1).x
                        y1 = ST.SurfaceR(ii + 1).Y
                        Exit For
                    End If
                Next
                If ii >= ST.SurfaceR.GetUpperBound(0) Then
                    For ii = 0 To ST.SurfaceL.GetUpperBound(0) - 1
                        If ST.SurfaceL(ii).x < X And ST.SurfaceL(ii + 1).x >= X Then
                            x1 = ST.SurfaceL(ii + 1).x
                            y1 = ST.SurfaceL(ii + 1).Y
                            Exit For
                        End If
                    Next
                    If ii >= ST.SurfaceL.GetUpperBound(0) Then Return SArad
                End If
            End If
            SArad = Math.Atan((y1 - wE) / Math.Abs(x1 - X))
        Catch ex As Exception

        End Try
        Return SArad
    End Function
    Function SurfaceAngle_X1X2(ByRef MyN As Integer, ByRef X1 As Double, ByRef X2 As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim wE1 As Double, wE2 As Double
        Try
            wE1 = Y_Surface(MyN, X1, ST, MyW, P3, False)
            wE2 = Y_Surface(MyN, X2, ST, MyW, P3, False)

            ' Positive when the surface rises from X1 to X2. Example: wE1=10 at 0 and wE2=15 at 5
            ' give atan(1) = 0.785 rad.
            SurfaceAngle_X1X2 = Math.Atan((wE2 - wE1) / (X2 - X1))

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Uses the chord from the first to the last surface point as the slope. It returns True only
    ''' if PointsBelongToLine accepts every point as lying on that chord. In every other case,
    ''' including an exception, AlphaRad is set to 0.
    ''' </summary>
    Public Function SingleStageSurfaceAlpha(ByRef AlphaRad As Double, ByRef ST As Stage, ByVal LookLeft As Boolean) As Boolean
        Dim X() As Double, Y() As Double, ubX As Double, ii As Double

        Dim minCP As Integer = 3
        Dim bL As Boolean

        Try

            If LookLeft Then
                ubX = ST.SurfaceL.GetUpperBound(0)
                ' On the left side the angle is positive when the first point is higher than the
                ' last. On the right side it is positive when the last point is higher.
                AlphaRad = Math.Atan((ST.SurfaceL(0).Y - ST.SurfaceL(ubX).Y) / Math.Abs(ST.SurfaceL(ubX).x - ST.SurfaceL(0).x))
                ReDim X(ubX), Y(ubX)
                For ii = 0 To ubX
                    X(ii) = ST.SurfaceL(ii).x
                    Y(ii) = ST.SurfaceL(ii).Y
                Next

                bL = PointsBelongToLine(ST.SurfaceL(0).x, ST.SurfaceL(0).Y, ST.SurfaceL(ubX).x, ST.SurfaceL(ubX).Y, X, Y, minCP)
            Else
                ubX = ST.SurfaceR.GetUpperBound(0)
                AlphaRad = Math.Atan((ST.SurfaceR(ubX).Y - ST.SurfaceR(0).Y) / Math.Abs(ST.SurfaceR(ubX).x - ST.SurfaceR(0).x))
                ReDim X(ubX), Y(ubX)
                For ii = 0 To ubX
                    X(ii) = ST.SurfaceR(ii).x
                    Y(ii) = ST.SurfaceR(ii).Y
                Next
                bL = PointsBelongToLine(ST.SurfaceR(0).x, ST.SurfaceR(0).Y, ST.SurfaceR(ubX).x, ST.SurfaceR(ubX).Y, X, Y, minCP)
            End If


        Catch ex As Exception

        End Try

        If bL = False Then AlphaRad = 0.0#

        Return bL
    End Function

    ''' <summary>
    ''' Like the overload above, but for the left side it uses only the profile from its start up to
    ''' Xbase.
    ''' </summary>
    Public Function SingleStageSurfaceAlpha(ByRef AlphaRad As Double, ByRef ST As Stage, ByVal LookLeft As Boolean, ByRef Xbase As Double) As Boolean
        Dim X() As Double, Y() As Double, ubX As Integer, Xss() As Double, Yss() As Double, Yss_base As Double, XssCP As Integer
        Dim ii As Integer, NewPointXY_insert As Integer

        Dim minCP As Integer = 3
        Dim bL As Boolean

        Try

            If LookLeft Then
                ubX = ST.SurfaceL.GetUpperBound(0)
                ReDim X(ubX), Y(ubX)
                For ii = 0 To ubX
                    X(ii) = ST.SurfaceL(ii).x
                    Y(ii) = ST.SurfaceL(ii).Y
                Next
                Call Find_Path_surfaceY_at_x(X, Y, Xbase, Yss_base, XssCP)

                ' ReDim Preserve keeps the points up to index XssCP. The Xbase point is then
                ' placed after them, as the new last point.
                ReDim Preserve X(XssCP + 1)
                ReDim Preserve Y(XssCP + 1)
                X(XssCP + 1) = Xbase
                Y(XssCP + 1) = Yss_base

                ubX = X.GetUpperBound(0)

                AlphaRad = Math.Atan((Y(0) - Y(ubX)) / Math.Abs(X(ubX) - X(0)))

                bL = PointsBelongToLine(X(0), Y(0), X(ubX), Y(ubX), X, Y, minCP)
            Else
                ubX = ST.SurfaceR.GetUpperBound(0)
                ReDim X(ubX), Y(ubX)
                For ii = 0 To ubX
                    X(ii) = ST.SurfaceR(ii).x
                    Y(ii) = ST.SurfaceR(ii).Y
                Next
                Call Find_Path_surfaceY_at_x(X, Y, Xbase, Yss_base, XssCP)
                NewPointXY_insert = ubX - XssCP


                ReDim Xss(NewPointXY_insert), Yss(NewPointXY_insert)

                ubX = X.GetUpperBound(0)
                For ii = ubX To XssCP + 1 Step -1
                    Xss(ii - XssCP) = X(ii)
                    Yss(ii - XssCP) = Y(ii)
                Next


                Xss(0) = Xbase
                Yss(0) = Yss_base

                ubX = Xss.GetUpperBound(0)

                AlphaRad = Math.Atan((Yss(ubX) - Yss(0)) / Math.Abs(Xss(ubX) - Xss(0)))

                bL = PointsBelongToLine(Xss(0), Yss(0), Xss(ubX), Yss(ubX), Xss, Yss, minCP)
            End If


        Catch ex As Exception

        End Try

        If bL = False Then AlphaRad = 0.0#

        Return bL
    End Function
    Function AverageSurfaceAngle_X1X2(ByRef MyN As Integer, ByRef X1 As Double, ByRef X2 As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep, ByVal DX As Double)

        Dim wE1 As Double, wE2 As Double, litNI As Integer, litX As Double

        ' Equal limits fall back to the single-point angle looking left.
        If X1 = X2 Then Return SurfaceAngle_AtX(MyN, MyW, ST, True, X1, P3)

        wE1 = Y_Surface(MyN, X1, ST, MyW, P3, False)


        If DX <> 0# Then
            ' CInt rounds to even. Example: |X2-X1|=10 with DX=3 gives 3 steps. DX=0 or a span
            ' shorter than half of DX still gives 1 step.
            litNI = CInt(Math.Abs(X2 - X1) / Math.Abs(DX))
        End If
        litNI = Math.Max(litNI, 1)

        Dim litAng As New List(Of Double)
        For I = 1 To litNI
            ' Every sampled angle is the chord from X1 to the sample point, not the slope of each
            ' step, so the surface near X1 counts in every sample.
            litX = X1 + (X2 - X1) * I / litNI
            wE2 = Y_Surface(MyN, litX, ST, MyW, P3, False)
            litAng.Add(Math.Atan((wE2 - wE1) / (litX - X1)))
        Next
        Return List_FindAverage(litAng)
    End Function

End Module
End Namespace
