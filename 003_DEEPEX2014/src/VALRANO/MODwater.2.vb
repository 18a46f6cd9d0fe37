Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Surcharges
Namespace DEEPEX2014
    Partial Module MODwater
        ''' <summary>
        ''' This was build for two walls
        ''' </summary>
        Public Sub Calculate_GWT_SoilStresses_2WALLS(ByRef GP(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, _
                                            ByRef GWTR As GroundWaterStageData, ByVal MyN As Integer, ByRef ST As Stage, ByRef STR As Stage, _
                                            ByRef MyB As Boring, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, _
                                                     ByRef P3 As Project3D_Deep)
            Dim MaxX As Integer = GP.GetUpperBound(0)
            Dim MaxY As Integer = GP.GetUpperBound(1)
            Dim j As Integer
            Dim i As Integer
            Dim myx As Double
            Dim MyY As Double
            Dim MyZ As Double
            If GWT.UseCustomSurface = False Then

                For j = 0 To MaxX
                    For i = 0 To MaxY
                        myx = GP(j, i).X
                        MyY = GP(j, i).Y
                        ' Points at or left of the first wall use the retained water level GWT.Z.
                        ' Points between the walls use GWT.Zexc. Points right of the second wall
                        ' use the right-side data GWTR, STR and the second wall. If the second
                        ' wall lies left of the first, the middle branch can never match.
                        If myx <= DS.Staging(0).MyWall.X Then
                            MyZ = GWT.Z
                            GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, ST, MyB, DS.Staging(0).MyWall, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        ElseIf myx > DS.Staging(0).MyWall.X And myx <= DS.Staging(1).MyWall.X Then
                            MyZ = GWT.Zexc
                            GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, ST, MyB, DS.Staging(0).MyWall, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        ElseIf myx > DS.Staging(1).MyWall.X Then
                            MyZ = GWTR.Zexc
                            GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, STR, MyB, DS.Staging(1).MyWall, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                            i = i
                        End If
                        ' Effective stress is total stress minus pore pressure. For example, SVT
                        ' 100 and u 40 give SVE 60 and FS 2.5.
                        GP(j, i).SVE = GP(j, i).SVT - GP(j, i).u
                        ' FS is written only where u is positive, which avoids dividing by zero.
                        ' Elsewhere FS keeps its earlier value.
                        If GP(j, i).u > 0 Then
                            GP(j, i).FS = GP(j, i).SVT / GP(j, i).u
                        End If
                    Next
                Next
            Else
                For j = 0 To MaxX
                    For i = 0 To MaxY
                        myx = GP(j, i).X
                        MyY = GP(j, i).Y
                        MyZ = GWT.CustomSurface.Y_Surface(myx)
                        If myx >= DS.Staging(1).S(0).SurfaceR(0).X Then
                            j = j
                        End If
                        ' With a custom surface, the water level comes from the surface at each x,
                        ' and no stage or wall is passed. The side of the wall therefore does not
                        ' select the level.
                        GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, MyB, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        ' Effective stress is total stress minus pore pressure, as in the
                        ' uniform-level branch.
                        GP(j, i).SVE = GP(j, i).SVT - GP(j, i).u
                        ' FS is written only where u is positive. Elsewhere FS keeps its earlier
                        ' value.
                        If GP(j, i).u > 0 Then
                            GP(j, i).FS = GP(j, i).SVT / GP(j, i).u
                        End If
                    Next
                Next
            End If
        End Sub
        Public Sub Calculate_GWT_SoilStresses_RT_Wal(ByRef GP(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByVal MyN As Integer, ByRef ST As Stage, _
                                           ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef R As RT_Wall, ByRef tempUserCode As General_SoilCode, _
                                                     ByRef P3 As Project3D_Deep)
            Dim MaxX As Integer = GP.GetUpperBound(0)
            Dim MaxY As Integer = GP.GetUpperBound(1)
            Dim j As Integer
            Dim i As Integer
            Dim myx As Double
            Dim MyY As Double
            Dim MyZ As Double
            If GWT.UseCustomSurface = False Then

                For j = 0 To MaxX
                    For i = 0 To MaxY
                        myx = GP(j, i).X
                        MyY = GP(j, i).Y

                        ' Points exactly at the wall X count as the retained side.
                        If myx <= MyW.X Then
                            MyZ = GWT.Z
                        Else
                            MyZ = GWT.Zexc
                        End If

                        ' R is passed where the other routines pass a boolean, which selects the
                        ' retaining wall form of SVE.
                        GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, ST, MyB, MyW, True, MyU, MySoils, DS, R, DS.UseCustomLineMode, tempUserCode, True, P3)
                        GP(j, i).SVE = GP(j, i).SVT - GP(j, i).u
                        If GP(j, i).u > 0 Then
                            GP(j, i).FS = GP(j, i).SVT / GP(j, i).u
                            If GP(j, i).FS < 1 Then
                                j = j
                            End If
                        End If
                    Next
                Next
            Else
                For j = 0 To MaxX
                    For i = 0 To MaxY
                        myx = GP(j, i).X
                        MyY = GP(j, i).Y
                        MyZ = GWT.CustomSurface.Y_Surface(myx)
                        GP(j, i).SVT = SVE(P3.Slabs, MyN, myx, MyY, MyZ, 0, ST, MyB, MyW, True, MyU, MySoils, DS, R, DS.UseCustomLineMode, tempUserCode, True, P3)
                        GP(j, i).SVE = GP(j, i).SVT - GP(j, i).u
                        If GP(j, i).u > 0 Then
                            GP(j, i).FS = GP(j, i).SVT / GP(j, i).u
                            If GP(j, i).FS < 1 Then
                                j = j
                            End If
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' This function calculates all of the surcharge stresses to a set of points (GP) all of the way down the wall section
        ''' </summary>
        Public Sub Calculate_GWT_SurchargeStresses(ByRef GP(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByVal MyN As Integer, ByRef ST As Stage, _
                                             ByRef MyB As Boring, ByRef MyW As WallResults, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWinst As WallInstance, ByRef Wsec As Wall, _
                                                     ByRef P3 As Project3D_Deep)
            Dim MaxX As Integer = GP.GetUpperBound(0)

            Dim MaxY As Integer = GP.GetUpperBound(1)
            Dim i As Integer
            Dim j As Integer
            Dim J1 As Integer
            Dim myx As Double
            Dim MyY As Double
            ' This value seeds Beta for every point passed to the surcharge routines.
            Dim NErr As Double = 0.35 'guess for the starting value of MyZ
            Dim LoadOffset As Double
            Dim TempMaxDepth As Double
            Dim NeedToCalculated As Boolean = False
            ' The horizontal offset between the wall and the structure load comes from the wall
            ' results.
            LoadOffset = MyW.RES.x   'distance from the wall to the structure surcharge load

            '1) Calculate the surcharge stress from the loads on the site
            If (P3.Buildings Is Nothing And P3.Footings Is Nothing And DS.LineLoads Is Nothing And DS.Surcharges.Count = 0) Then
            Else
                'if we have multple walls this might impact the stream function....
                'apply the correction to the load function--this can be done with the effective area ratio
                'this must also be included in the stream function....that is going to be the tricky thing
                Dim tempX2 As Double
                NeedToCalculated = (P3.Buildings IsNot Nothing AndAlso P3.Buildings.Count > 0) OrElse (P3.Footings IsNot Nothing AndAlso P3.Footings.Count > 0) OrElse (DS.LineLoads IsNot Nothing AndAlso DS.LineLoads.Count > 0)
                '2) Calculate the surcharge stresses from any surcharges on the soil
                If DS.Surcharges.Count <> 0 Then
                    ' Surcharges that are inactive at this stage or sit on the wall do not trigger
                    ' the calculation.
                    For j = 0 To DS.Surcharges.Count - 1
                        If DS.Surcharges(j).IsActive(MyN) = True Then
                            If Not DS.Surcharges(j).IsOnWall Then
                                NeedToCalculated = True
                            End If
                        End If
                    Next
                End If

                ' The grid pass and the building base slab pass run if buildings, footings or line
                ' loads are present, or if at least one surcharge is active at stage MyN and not
                ' on the wall.
                If NeedToCalculated Then
                    'apply a unifrom at rest surchage to the in situ soils
                    'things  to think about:
                    'what about different stages of construction (in situ vs excavation and relaxation effects)
                    'what about ground water
                    'side friction from the skeleton and soil (not implement)
                    For j = 0 To MaxX
                        For i = 0 To MaxY
                            myx = GP(j, i).X
                            MyY = GP(j, i).Y
                            TempMaxDepth = Y_Surface(MyN, myx, ST, MyWinst, P3, False)
                            tempX2 = 0
                            ' Points with Y above the ground surface at their x are left unloaded.
                            If MyY <= TempMaxDepth Then
                                ' tempX2 is reset to 0 before each call, and its value afterwards
                                ' is taken as the permanent share. For example, qZ 30 with 20
                                ' permanent gives qZperm 20 and qZtemp 10.
                                GP(j, i).qZ = Calculate_SZ3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, myx, LoadOffset, MyY, NErr, ST, MyWinst, DS, tempUserCode, tempX2, False, P3, RAD(DS.AngleFromY), False, 1)
                                GP(j, i).qZperm = tempX2
                                GP(j, i).qZtemp = GP(j, i).qZ - tempX2
                                ' u is not changed here, so total and effective stress rise by the
                                ' same amount. This must run after the soil stress routines,
                                ' because those assign SVT and SVE with = and would overwrite any
                                ' surcharge added earlier.
                                GP(j, i).SVT += GP(j, i).qZ
                                GP(j, i).SVE += GP(j, i).qZ
                            End If
                        Next
                    Next
                    If P3.Buildings IsNot Nothing Then
                        For j = 0 To P3.Buildings.Count - 1 'we apply the corrected surcharge on the in situ soils
                            ' The stage index is clamped to the last entry of IsActive, so later
                            ' stages reuse the final stage's flag.
                            J1 = Math.Min(MyN, P3.Buildings(j).IsActive.GetUpperBound(0))
                            If P3.Buildings(j).IsActive(J1) Then
                                If P3.Buildings(j).UseBaseSlab Then
                                    ' Any exception from a building base slab is discarded, so
                                    ' that building then adds nothing and the remaining buildings
                                    ' still run.
                                    Try
                                        Calc_SZ3D_DueToUniformAreaSurcharge(MyN, MyWinst, ST.Pwp, P3.Buildings(j).BaseArea, ST, tempUserCode, Wsec, P3)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            '###########3 Consider global point loads #######
            Try
                'we may not want to consider global uniform area surcharges when we consider point loads
                'the uniform area surcharge class takes the adjustment into account so the input loads factors
                'compensate this reduction and we at full load on the surcharge.  This is not the best thing to 
                'do though because the surcharges that are associated with buildings and point loads are full loads
                For j = 0 To P3.UniformAreaSurcharges.Count - 1
                    ' Loads marked LoadIsGlobalOnly are not applied to the grid points.
                    If Not P3.UniformAreaSurcharges(j).LoadIsGlobalOnly Then
                        'apply this load per grid point---not using the derived class 
                        Try
                            Calc_SZ3D_DueToUniformAreaSurcharge(MyN, MyWinst, GP, P3.UniformAreaSurcharges(j), ST, tempUserCode, Wsec, P3)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            Catch ex As Exception
            End Try
            ' If PointLoads is Nothing, GetUpperBound throws and the exception is caught, so no
            ' point loads are added. A failing point load is skipped without stopping the others.
            Try
                For j = 0 To P3.PointLoads.GetUpperBound(0)
                    Try
                        Calc_SZ3D_DuePointLoadSurcharge(MyN, MyWinst, GP, P3.PointLoads(j), ST, tempUserCode, P3)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            ' The inner Try lets one failing vehicle be skipped without stopping the others. The
            ' outer Try covers a Vehicles array that is Nothing.
            Try
                For j = 0 To P3.Vehicles.GetUpperBound(0)
                    Try
                        Calc_SZ3D_DueVehicleSurcharge(MyN, MyWinst, GP, P3.Vehicles(j), ST, tempUserCode, P3)
                    Catch ex As Exception

                    End Try

                Next

            Catch ex As Exception
            End Try
        End Sub
        'note that there is no correction due to weather this point is on the wall or not
        Public Sub Calc_SZ3D_DueToUniformAreaSurcharge(ByRef MyN1 As Integer, ByRef MyW As WallInstance, ByRef GP(,) As GroundWaterPoint, ByRef U As UniformAreaSurcharge, ByRef ST As Stage, ByRef tempUserCode As General_SoilCode, _
                                                          ByRef Wsec As Wall, ByRef P3 As Project3D_Deep)
            ' Stages past the end of IsActive use the last stage's flag.
            Dim MyN As Integer = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
            If U.IsActive(MyN) = False Then Exit Sub 'we don't do anything if  is not active

            Dim StartX As Double = Wsec.GetPileOffsetBasedOnWallType()
            'we allow the surcharge to be applied from the wall to the end of the section
            Dim maxx As Integer = GP.GetUpperBound(0) 'how many points do we have on the x
            Dim maxy1 As Integer = GP.GetUpperBound(1)
            Dim j As Integer
            Dim i As Integer
            Dim Lenx As Integer
            Dim L As Integer
            Dim Sz() As Double
            Dim X() As Double
            Dim Y() As Double
            Dim Z() As Double
            Dim Beta() As Double
            Dim tempX As Double
            Dim tempY As Double
            Dim TempMaxDepth As Double
            Dim NErr As Double = 0.35 'guess for the starting value of MyZ
            Dim ystart() As Double = New Double(maxx) {}
            Dim Fc As Double = 1 'load factor
            ' Permanent loads use F_LP and variable loads use F_LV, both from the first entry of
            ' the user soil code.
            If U.IsPerm = True Then
                Fc = tempUserCode.S(0).F_LP
            Else
                Fc = tempUserCode.S(0).F_LV
            End If

            For j = 0 To maxx 'this is the x being considered
                ystart(j) = maxy1 + 1
                ' This finds the first row, in array order, whose Y is at or below both the ground
                ' surface and the load level U.Z. Every row from ystart(j) to maxy1 is then
                ' loaded, whether or not it passes the test.
                For i = 0 To maxy1
                    tempX = GP(j, i).X
                    tempY = GP(j, i).Y
                    TempMaxDepth = Math.Min(Y_Surface(MyN, tempX, ST, MyW, P3, False), U.Z(MyN))
                    If tempY <= TempMaxDepth Then
                        ystart(j) = i
                        Exit For
                    End If
                Next
                ' A column is loaded only when the load and the column lie on the same side of the
                ' wall: both at or left of MyW.X, or both at or right of MyW.X + MyW.W + StartX.
                ' For example, with wall X 10, W 1 and StartX 0.5 the right side starts at 11.5.
                ' Every other column is skipped, so a load never reaches across the wall.
                If U.X(0) <= MyW.X And GP(j, 0).X <= MyW.X Then 'the first test considers the 'center' point of the load, the 
                    'second condition considers whether z is within the radius of the load
                    'when we get to this location we can use to split here
                    'here is where the problems start to surface
                Else
                    If U.X(0) >= (MyW.X + (MyW.W + StartX)) And GP(j, 0).X >= (MyW.X + (MyW.W + StartX)) Then 'we are outside of the surcharge radius, but still to the right of the wall
                        'Fp is not zero
                    Else
                        Continue For
                    End If
                End If
                ' Lenx is the last index of the per-column arrays. With maxy1 20 and ystart 5,
                ' Lenx is 15 and 16 points are passed.
                Lenx = maxy1 - ystart(j)
                If Lenx < 0 Then
                    Continue For
                End If
                ReDim Sz(Lenx)
                ReDim X(Lenx)
                ReDim Y(Lenx)
                ReDim Z(Lenx)
                ReDim Beta(Lenx)
                For i = 0 To Lenx
                    L = i + ystart(j)
                    X(i) = GP(j, L).X
                    ' Every point gets the wall Y in the Z array. The arrays are passed in the
                    ' order X, Z, Y.
                    Z(i) = MyW.Y
                    Y(i) = GP(j, L).Y
                    Beta(i) = NErr
                Next
                MOD_Surcharges.CALC_UniformAreaSurchargeQz(MyN, Sz, X, Z, Y, Beta, U, 0.25, 5, Fc)
                For i = 0 To Lenx 'here the points are on the circle
                    L = i + ystart(j)
                    GP(j, L).qZ += Sz(i)
                    GP(j, L).SVT += Sz(i)
                    GP(j, L).SVE += Sz(i)
                    ' The same stress goes into qZ, SVT and SVE, and only one of qZperm or qZtemp,
                    ' so qZ stays equal to qZperm plus qZtemp for this load.
                    If U.IsPerm Then
                        GP(j, L).qZperm += Sz(i)
                    Else
                        GP(j, L).qZtemp += Sz(i)
                    End If

                Next

            Next


        End Sub
        Public Sub Calc_SZ3D_DuePointLoadSurcharge(ByRef MyN1 As Integer, ByRef MyW As WallInstance, ByRef GP(,) As GroundWaterPoint, ByRef U As PointLoad, ByRef ST As Stage, ByRef tempUserCode As General_SoilCode, _
                                                   ByRef P3 As Project3D_Deep)
            Dim MyN As Integer = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
            If U.IsActive(MyN) = False Then Exit Sub 'we don't do anything if  is not active

            ' The pile offset comes from the wall section selected by MyW.MyWallIndex, not from a
            ' section passed in.
            Dim StartX As Double = P3.WallSections(MyW.MyWallIndex).GetPileOffsetBasedOnWallType()
            'we allow the surcharge to be applied from the wall to the end of the section
            Dim maxx As Integer = GP.GetUpperBound(0) 'how many points do we have on the x
            Dim maxy1 As Integer = GP.GetUpperBound(1)
            Dim j As Integer
            Dim i As Integer
            Dim Lenx As Integer
            Dim L As Integer
            Dim Sz() As Double
            Dim X() As Double
            Dim Y() As Double
            Dim Z() As Double
            Dim Beta() As Double
            Dim tempX As Double
            Dim tempY As Double
            Dim TempMaxDepth As Double
            Dim NErr As Double = 0.35 'guess for the starting value of MyZ
            Dim ystart() As Double = New Double(maxx) {}
            Dim Fc As Double = 1 'load factor
            If U.IsPerm = True Then
                Fc = tempUserCode.S(0).F_LP
            Else
                Fc = tempUserCode.S(0).F_LV
            End If

            For j = 0 To maxx 'this is the x being considered
                ystart(j) = maxy1 + 1
                For i = 0 To maxy1
                    tempX = GP(j, i).X
                    tempY = GP(j, i).Y
                    TempMaxDepth = Math.Min(Y_Surface(MyN, tempX, ST, MyW, P3, False), U.Z(MyN))
                    If tempY <= TempMaxDepth Then
                        ystart(j) = i
                        Exit For
                    End If
                Next
                ' A column is loaded only when the load and the column lie on the same side of the
                ' wall: both at or left of MyW.X, or both at or right of MyW.X + MyW.W + StartX.
                ' Every other column is skipped.
                If U.X <= MyW.X And GP(j, 0).X <= MyW.X Then 'the first test considers the 'center' point of the load, the 
                    'second condition considers whether z is within the radius of the load
                    'when we get to this location we can use to split here
                    'here is where the problems start to surface
                Else
                    If U.X >= (MyW.X + (MyW.W + StartX)) And GP(j, 0).X >= (MyW.X + (MyW.W + StartX)) Then 'we are outside of the surcharge radius, but still to the right of the wall
                        'Fp is not zero
                    Else
                        Continue For
                    End If
                End If
                Lenx = maxy1 - ystart(j)
                If Lenx < 0 Then
                    Continue For
                End If
                ReDim Sz(Lenx)
                ReDim X(Lenx)
                ReDim Y(Lenx)
                ReDim Z(Lenx)
                ReDim Beta(Lenx)
                For i = 0 To Lenx
                    L = i + ystart(j)
                    X(i) = GP(j, L).X
                    Z(i) = MyW.Y
                    Y(i) = GP(j, L).Y
                    Beta(i) = NErr
                Next
                MOD_Surcharges.CALC_PointLoadQz(MyN, Sz, X, Z, Y, Beta, U, Fc)



                For i = 0 To Lenx 'here the points are on the circle
                    L = i + ystart(j)
                    GP(j, L).qZ += Sz(i)
                    GP(j, L).SVT += Sz(i)
                    GP(j, L).SVE += Sz(i)
                    If U.IsPerm Then
                        GP(j, L).qZperm += Sz(i)
                    Else
                        GP(j, L).qZtemp += Sz(i)
                    End If

                Next

            Next


        End Sub
        Public Sub Calc_SZ3D_DueVehicleSurcharge(ByRef MyN1 As Integer, ByRef MyW As WallInstance, ByRef GP(,) As GroundWaterPoint, ByRef U As Vehicle, ByRef ST As Stage, ByRef tempUserCode As General_SoilCode, _
                                                   ByRef P3 As Project3D_Deep)
            Dim MyN As Integer = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
            If U.IsActive(MyN) = False Then Exit Sub 'we don't do anything if  is not active

            Dim StartX As Double = P3.WallSections(MyW.MyWallIndex).GetPileOffsetBasedOnWallType()
            'we allow the surcharge to be applied from the wall to the end of the section
            Dim maxx As Integer = GP.GetUpperBound(0) 'how many points do we have on the x
            Dim maxy1 As Integer = GP.GetUpperBound(1)
            Dim j As Integer
            Dim i As Integer
            Dim Lenx As Integer
            Dim L As Integer
            Dim Sz() As Double
            Dim X() As Double
            Dim Y() As Double
            Dim Z() As Double
            Dim Beta() As Double
            Dim tempX As Double
            Dim tempY As Double
            Dim TempMaxDepth As Double
            Dim NErr As Double = 0.35 'guess for the starting value of MyZ
            Dim ystart() As Double = New Double(maxx) {}
            Dim Fc As Double = 1 'load factor
            ' This one temporary point load is reused for every wheel of every axle in every
            ' column.
            Dim PZ As New PointLoad(MyN, "Temp")
            ' Vehicles always take the variable load factor, and their stress always goes to
            ' qZtemp below.
            Fc = tempUserCode.S(0).F_LV

            For j = 0 To maxx 'this is the x being considered
                ystart(j) = maxy1 + 1
                For i = 0 To maxy1
                    tempX = GP(j, i).X
                    tempY = GP(j, i).Y
                    TempMaxDepth = Math.Min(Y_Surface(MyN, tempX, ST, MyW, P3, False), U.Z(MyN))
                    If tempY <= TempMaxDepth Then
                        ystart(j) = i
                        Exit For
                    End If
                Next
                ' The vehicle position for stage MyN decides the side, using the same two-sided
                ' test as the area and point loads.
                If U.X(MyN) <= MyW.X And GP(j, 0).X <= MyW.X Then 'the first test considers the 'center' point of the load, the 
                    'second condition considers whether z is within the radius of the load
                    'when we get to this location we can use to split here
                    'here is where the problems start to surface
                Else
                    If U.X(MyN) >= (MyW.X + (MyW.W + StartX)) And GP(j, 0).X >= (MyW.X + (MyW.W + StartX)) Then 'we are outside of the surcharge radius, but still to the right of the wall
                        'Fp is not zero
                    Else
                        Continue For
                    End If
                End If
                Lenx = maxy1 - ystart(j)
                If Lenx < 0 Then
                    Continue For
                End If
                ReDim Sz(Lenx)
                ReDim X(Lenx)
                ReDim Y(Lenx)
                ReDim Z(Lenx)
                ReDim Beta(Lenx)
                For i = 0 To Lenx
                    L = i + ystart(j)
                    X(i) = GP(j, L).X
                    Z(i) = MyW.Y
                    Y(i) = GP(j, L).Y
                    Beta(i) = NErr
                Next
                ' Each axle is applied as two wheel point loads (wheel index 0 and 1), each
                ' carrying half the axle load. An axle load of 100 gives 50 per wheel.
                For i = 0 To U.AxleOffset.GetUpperBound(0) 'loop over the number of point around the axle (for now only two!)
                    PZ.X = U.xA(i, 0, MyN) '3rd dimnesions are (axle,wheel,time)
                    PZ.Y = U.yA(i, 0, MyN)
                    ' X and Y are single values, but Z and Pz are stored per stage and must be set
                    ' at index MyN.
                    PZ.Z(MyN) = U.zA(i, 0, MyN)
                    PZ.Pz(MyN) = U.AxleLoad(MyN) * 0.5
                    ' IsActive is set only here, and the flag stays set for the second wheel
                    ' because PZ is reused.
                    PZ.IsActive(MyN) = True
                    MOD_Surcharges.CALC_PointLoadQz(MyN, Sz, X, Z, Y, Beta, PZ, Fc)
                    PZ.X = U.xA(i, 1, MyN) '3rd dimnesions are (axle,wheel,time)
                    PZ.Y = U.yA(i, 1, MyN)
                    PZ.Z(MyN) = U.zA(i, 1, MyN)
                    PZ.Pz(MyN) = U.AxleLoad(MyN) * 0.5

                    MOD_Surcharges.CALC_PointLoadQz(MyN, Sz, X, Z, Y, Beta, PZ, Fc)
                Next


                For i = 0 To Lenx 'here the points are on the circle
                    L = i + ystart(j)
                    GP(j, L).qZ += Sz(i)
                    GP(j, L).SVT += Sz(i)
                    GP(j, L).SVE += Sz(i)
                    GP(j, L).qZtemp += Sz(i)

                Next

            Next


        End Sub
    End Module
End Namespace
