' Computes the ground-surface elevation at a horizontal position and the vertical stress at a
' point below it, for one stage of a design section. Y_Surface interpolates a stage's left and
' right surface polylines, either bridging a plain wall with its top or splicing return-wall
' corner points between the two sides. Y_SurfaceGeneral picks which Staging entry governs X before
' calling it. The SVE overloads choose the boring to use (one generated from layer lines, a
' zone-adjusted copy, or the given one), pass it to SVE_BASE, and may add slab stress. SVE_BASE
' sums unit weights from the surface down to Y, then subtracts u and adds ponded water, field
' surcharges and stone-column terms.
Option Strict On

Imports Clipper2Lib
Imports DEEPEX2014.ModMain
Imports DxfLayerDesignator
Imports Newtonsoft.Json
Imports System.Windows.Forms
Imports TriangleNet
Imports DEEPEX2014.Reports
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the ground elevation at X for stage MyST. Without a return wall it uses the left
    ''' polyline up to the wall face, the wall top across the wall width, and the right polyline
    ''' beyond. With one, it merges left points, return-wall points and right points into one
    ''' polyline and takes the highest interpolated value.
    ''' </summary>
    Function Y_Surface(ByVal MyN As Integer, ByVal X As Double, _
                 ByVal MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef R As MOD_RT_WALL.RT_Wall, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double


        If MyW.UseRT_Wall = False Then
            ' W is the wall section width from the 3D project; the wall top applies only strictly
            ' between MyW.X and MyW.X + W.
            Dim W As Double = P3.WallSections(MyW.MyWallIndex).GetSectionWidth


            Dim i As Integer


#Region "NON 3D"


            '*********WARNING THIS UP TO DATE WITH ABOVE CODE**********
            If X <= MyW.X Then
                ' The first left Y is the default, so X left of the whole polyline, or exactly on
                ' its first point, gets that value. Example: points (0,10) and (10,8) with X=5
                ' give m=-0.2 and Y=9. If X is left of the wall but past the last left point,
                ' nothing matches, neither branch below applies, and the first left Y is returned.
                Dim MyNDV As Integer = myst.SurfaceL.GetUpperBound(0)
                Y_Surface = myst.SurfaceL(0).Y
                For i = 0 To MyNDV - 1
                    If X > myst.SurfaceL(i).X And X <= myst.SurfaceL(i + 1).X Then
                        Dim m As Double = (myst.SurfaceL(i + 1).Y - myst.SurfaceL(i).Y) / (myst.SurfaceL(i + 1).X - myst.SurfaceL(i).X)
                        Y_Surface = myst.SurfaceL(i).Y + m * (X - myst.SurfaceL(i).X)
                        Exit Function
                    End If
                Next


            End If
            '*********WARNING THIS UP TO DATE WITH ABOVE CODE**********


            If X > MyW.X And X < MyW.X + W Then
                ' X exactly at MyW.X was handled by the left block, and X exactly at MyW.X + W
                ' goes to the right block.
                Y_Surface = MyW.Top 'simply adds surface over wall
            ElseIf X >= MyW.X + W Then

                ' Segments here are inclusive at both ends, so an X on a shared vertex is taken
                ' from the earlier segment.
                Dim MyNDV As Integer = myst.SurfaceR.GetUpperBound(0)

                For i = 0 To MyNDV - 1
                    If X >= myst.SurfaceR(i).X And X <= myst.SurfaceR(i + 1).X Then
                        Dim m As Double = (myst.SurfaceR(i + 1).Y - myst.SurfaceR(i).Y) / (myst.SurfaceR(i + 1).X - myst.SurfaceR(i).X)
                        Y_Surface = myst.SurfaceR(i).Y + m * (X - myst.SurfaceR(i).X)
                        Exit Function
                    End If
                Next
                ' Reached when X is past the last right point or left of the first right point;
                ' both cases return the last right Y.
                Y_Surface = MyST.SurfaceR(MyNDV).Y
            End If


#End Region

        Else

            ' On any exception a message box shows the error and the function returns the last
            ' value assigned to Y_Surface, or 0 if none was assigned.
            Try


                Dim MyNDVL As Integer = MyST.SurfaceL.GetUpperBound(0)
                Dim MyNDVR As Integer = MyST.SurfaceR.GetUpperBound(0)

                ' Clamps outside the overall extent: at or beyond the last right X gives the last
                ' right Y, and at or before the first left X gives the first left Y. The right
                ' check runs first.
                If X >= myst.SurfaceR(MyNDVR).X Then
                    Y_Surface = myst.SurfaceR(MyNDVR).Y
                    Exit Function
                End If


                If X <= myst.SurfaceL(0).X Then
                    Y_Surface = myst.SurfaceL(0).Y
                    Exit Function
                End If


                '//////////////WE DO NOT WORRY ABOUT ANGLES FOR THIS


                Dim PL(MyNDVL) As Dpoint
                Dim i As Integer

                ' PL starts as a copy of the left surface. Return-wall points are then appended,
                ' and the right surface last, so PL is scanned in that order.
                For i = 0 To MyNDVL
                    PL(i) = MyST.SurfaceL(i)
                Next


                ' For other types, points are added only when y(1) equals y(2) and x(2) lies past
                ' the wall face. Point 3 is appended first, and only if it is not above the last
                ' left point, then point 2.
                If R.Type <> 14 Then  'we can only do this if it you have exactly 4 corners or less

                    If R.y(1) = R.y(2) And R.x(2) > MyW.X Then

                        If R.y(3) <= PL(MyNDVL).Y Then 'make the pl(mynd(vl be the 3rd return point) 
                            'we skip if the 3rd point is at a higher elevation

                            MyNDVL = MyNDVL + 1
                            ReDim Preserve PL(MyNDVL)
                            PL(MyNDVL).X = R.x(3)
                            PL(MyNDVL).Y = R.y(3)

                        End If

                        MyNDVL = MyNDVL + 1
                        ReDim Preserve PL(MyNDVL)
                        PL(MyNDVL).X = R.x(2)
                        PL(MyNDVL).Y = R.y(2)
                    End If


                Else

                    ' For type 14 a single point is appended, at R.Return_RightSideXminBlocks,
                    ' taking its elevation from the second-to-last y entry.
                    Dim tempx As Double = R.Return_RightSideXminBlocks
                    MyNDVL = MyNDVL + 1
                    ReDim Preserve PL(MyNDVL)
                    PL(MyNDVL).X = tempx
                    PL(MyNDVL).Y = R.y(R.y.GetUpperBound(0) - 1)
                End If

                ' Only return-wall points strictly between the end of the left surface and the
                ' start of the right surface are added. The comparison is rounded to 3 decimals,
                ' so points within 0.0005 of either end are dropped.
                Dim MyENDL As Double = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                Dim MyBEGINR As Double = MyST.SurfaceR(0).X

                'Insert return wall at end of left side  (excluding any left side points within the body of the return walls)
                MyNDVL = PL.GetUpperBound(0)
                'add in return pts

                'OK what did the return wall cause us to do to the surface forward of the Earth pressure???

                Dim jj As Integer
                For jj = 0 To R.x.GetUpperBound(0)

                    If Math.Round(R.x(jj), 3) > Math.Round(MyENDL, 3) And Math.Round(R.x(jj), 3) < Math.Round(MyBEGINR, 3) Then 'we go beyond the back of the wall show important offset!!! at 0.001
                        MyNDVL = MyNDVL + 1

                        ReDim Preserve PL(MyNDVL)
                        PL(MyNDVL).X = R.x(jj)
                        ' Example: with MyENDL=5 and a return point (7,3), the added point is
                        ' (6.999, 2.99). The x shift is skipped when it would reach MyENDL.
                        If R.x(jj) - 0.001 > MyENDL Then PL(MyNDVL).X -= 0.001
                        PL(MyNDVL).Y = R.y(jj) - 0.01  'we lower by a large amount to make sure we use the sides here
                    End If
                Next


                ' The right surface is appended after the last added point, so index MyNDVL + 1
                ' receives SurfaceR(0).
                MyNDVR = PL.GetUpperBound(0)

                'Insert right side at or right of end of return wall (it could intersect right side inside the left side if wall is too tall
                MyNDVR = MyNDVR + 1 + MyST.SurfaceR.GetUpperBound(0)
                ReDim Preserve PL(MyNDVR)
                For i = MyNDVL + 1 To MyNDVR
                    PL(i) = MyST.SurfaceR(i - 1 - MyNDVL)
                Next

                ' PL need not increase in X, so X can fall inside several segments. Every match is
                ' collected in Zv and the largest is returned. A vertical segment gives its higher
                ' endpoint. Example: matches of 4.2 and 5.1 return 5.1. With no match, PL(0).Y is
                ' returned.
                Dim jmp As Boolean = False
                Dim ZS As Integer = -1
                Dim Zv() As Double
                Y_Surface = PL(0).Y
                For i = 0 To MyNDVR - 1
                    If X > PL(i).X And X <= PL(i + 1).X Then
                        If PL(i + 1).X = PL(i).X Then
                            Y_Surface = Math.Max(PL(i).Y, PL(i + 1).Y)
                            jmp = True
                        Else
                            Dim m As Double = (PL(i + 1).Y - PL(i).Y) / (PL(i + 1).X - PL(i).X)
                            Y_Surface = PL(i).Y + m * (X - PL(i).X)
                            jmp = True
                        End If

                        ZS += 1
                        ReDim Preserve Zv(ZS)
                        Zv(ZS) = Y_Surface
                    End If
                Next

                ' jmp is set only after Zv has received at least one value, so Zv(0) exists here.
                If jmp = True Then
                    Y_Surface = Zv(0)
                    For i = 0 To Zv.GetUpperBound(0)
                        Y_Surface = Math.Max(Y_Surface, Zv(i))
                    Next
                End If

                Exit Function

            Catch ex As Exception
                MsgBox(ex.ToString, 0, lstr(5275))
            End Try

        End If

    End Function

    ''' <summary>
    ''' Picks the first Staging index from 0 to nStages whose right X limit at stage MyN is at or
    ''' beyond X, or nStages when X lies beyond them all. Example: limits 10 and 20 with X=15 give
    ''' index 1. With nStages = 0 the index stays 0. The loop reads Staging up to index nStages.
    ''' </summary>
    Function Y_SurfaceGeneral(ByRef MyN As Integer, ByRef X As Double, _
                 ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim nStages As Integer = DS.GetNumberOfWalls
        Dim WrightIndx As Integer
        If nStages > 0 Then
            For i As Integer = 0 To nStages
                If X <= DS.Staging(i).S(MyN).GetRightXLimit Then
                    WrightIndx = i
                    Exit For
                End If
            Next
            If X > DS.Staging(nStages).S(MyN).GetRightXLimit Then WrightIndx = nStages
        End If

        ' A wall without a return wall goes to the Y_Surface overload that takes False in place of
        ' a return wall.
        If DS.Staging(WrightIndx).MyWall.UseRT_Wall = False Then
            Return Y_Surface(MyN, X, DS.Staging(WrightIndx).S(MyN), DS.Staging(WrightIndx).MyWall, P3, False)
        Else
            Return Y_Surface(MyN, X, DS.Staging(WrightIndx).S(MyN), DS.Staging(WrightIndx).MyWall, DS.Staging(WrightIndx).RT_Wal, P3)
        End If
    End Function

    ''' <summary>
    ''' Chooses the boring for X. In custom-line mode it generates a boring from the first layer
    ''' line and adjusts it for soil zones. With no soil zones it uses MyB as given. Otherwise it
    ''' uses a zone-adjusted copy of MyB. Slab vertical stress is added afterwards when
    ''' IncludeSlabsB is set.
    ''' </summary>
    Function SVE(ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, _
                  ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, _
                  ByRef MyW As MOD_WallTemplate.WallInstance, _
                  ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IncludeFieldSurchargesB As Boolean, ByRef UseCustomLines As Boolean, _
                  ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim Tboring As MOD_BoringClass.Boring


        If UseCustomLines = True Then

            Tboring = New MOD_BoringClass.Boring(False, False)


            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, Tboring, MySoils, P3) 'for now it will generate this way

            MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)


            SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, Tboring, MyW, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)

        Else


            'Seems Correct!
            If DS.SoilZones.Count = 0 Then
                SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, MyB, MyW, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
            Else


                Tboring = New MOD_BoringClass.Boring(False, False)

                ' The zone adjustment is applied to Tboring, so MyB itself is not passed to
                ' AdjustBoringForZones.
                MyB.CopyTo(Tboring, False, False)


                'if the boring is in a zone then change it
                MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)

                SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, Tboring, MyW, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)

            End If

        End If

        If IncludeSlabsB = True Then
            Dim tempSF As Double = Slab_VerticalStressAtXZ(MyN, X, Y, DS, tempUserCode, Slabs)
            SVE += tempSF
        End If

    End Function

    ''' <summary>
    ''' Same boring selection as the overload above, but it calls the SVE_BASE overload that takes
    ''' the return wall R and has no field-surcharge flag.
    ''' </summary>
    Function SVE(ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, _
            ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, _
            ByRef MyW As MOD_WallTemplate.WallInstance, _
            ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef R As MOD_RT_WALL.RT_Wall,
            ByRef UseCustomLines As Boolean, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef p3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim Tboring As MOD_BoringClass.Boring


        If UseCustomLines = True Then


            Tboring = New MOD_BoringClass.Boring(False, False)


            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, Tboring, MySoils, p3) 'for now it will generate this way

            MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)

            SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, Tboring, MyW, AddWaterAboveY, MyU, MySoils, DS, R, p3)

        Else


            'Seems Correct!
            If DS.SoilZones.Count = 0 Then
                SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, MyB, MyW, AddWaterAboveY, MyU, MySoils, DS, R, p3)
            Else


                Tboring = New MOD_BoringClass.Boring(False, False)

                MyB.CopyTo(Tboring, False, False)


                'if the boring is in a zone then change it
                MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)

                SVE = SVE_BASE(MyN, X, Y, ELW, u, MyST, Tboring, MyW, AddWaterAboveY, MyU, MySoils, DS, R, p3)

            End If

        End If


        If IncludeSlabsB = True Then
            Dim tempSF As Double = Slab_VerticalStressAtXZ(MyN, X, Y, DS, tempUserCode, Slabs)
            SVE += tempSF
        End If

    End Function


    ''' <summary>
    ''' Has no stage or wall argument. It takes the first wall listed by DS.ListOfWallsAtX, or index
    ''' 0 when none is listed, and uses that Staging entry's stage MyN and wall. Any exception from
    ''' SVE_BASE sets the result to 0, and the slab term is still added afterwards.
    ''' </summary>
    Function SVE(ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, _
                 ByRef MyB As MOD_BoringClass.Boring, ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, _
                    ByRef IncludeFieldSurchargesB As Boolean, ByRef UseCustomLineMode As Boolean, _
                     ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim TS As Double

        Dim Wlist As List(Of Integer) = DS.ListOfWallsAtX(X, MyN)
        Dim WW As Integer
        If Wlist.Count > 0 Then WW = Wlist(0)

        Dim Tboring As MOD_BoringClass.Boring

        If UseCustomLineMode = True Then

            Tboring = New MOD_BoringClass.Boring(False, False)

            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, Tboring, MySoils, P3) 'for now it will generate this way

            MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)

            Try
                ' The return-wall overload of SVE_BASE is used only when the wall uses a return
                ' wall and its base wall is active at stage MyN. Otherwise the field-surcharge
                ' overload is used.
                If DS.Staging(WW).MyWall.UseRT_Wall = False Then
                    TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                Else
                    If DS.Staging(WW).S(MyN).BaseWallIsActive = True Then
                        TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, DS.Staging(WW).RT_Wal, P3)
                    Else
                        TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                    End If
                End If

            Catch ex As Exception
                TS = 0
            End Try

        Else


            'Seems Correct!
            If DS.SoilZones.Count = 0 Then
                Try
                    If DS.Staging(WW).MyWall.UseRT_Wall = False Then
                        TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), MyB, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                    Else
                        If DS.Staging(WW).S(MyN).BaseWallIsActive = True Then
                            TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), MyB, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, DS.Staging(WW).RT_Wal, P3)
                        Else
                            TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), MyB, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                        End If
                    End If
                Catch ex As Exception
                    TS = 0
                End Try

            Else


                Tboring = New MOD_BoringClass.Boring(False, False)

                MyB.CopyTo(Tboring, False, False)


                'if the boring is in a zone then change it
                MOD_SoilZone.SoilZone.AdjustBoringForZones(Tboring, MyN, X, MySoils, DS.SoilZones)

                Try
                    If DS.Staging(WW).MyWall.UseRT_Wall = False Then
                        TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                    Else
                        If DS.Staging(WW).S(MyN).BaseWallIsActive = True Then
                            TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, DS.Staging(WW).RT_Wal, P3)
                        Else
                            TS = SVE_BASE(MyN, X, Y, ELW, u, DS.Staging(WW).S(MyN), Tboring, DS.Staging(WW).MyWall, AddWaterAboveY, MyU, MySoils, DS, IncludeFieldSurchargesB, P3)
                        End If
                    End If

                Catch ex As Exception
                    TS = 0
                End Try

            End If

        End If


        If IncludeSlabsB = True Then
            Dim tempSF As Double = Slab_VerticalStressAtXZ(MyN, X, Y, DS, tempUserCode, Slabs)
            TS += tempSF
        End If

        Return TS


    End Function

    ''' <summary>
    ''' Sums soil weight from the surface at X down to Y. Layers use gt below water level ELW and gd
    ''' above it, and the sum is multiplied by ConvG before u is subtracted. Ponded water above the
    ''' surface, field surcharges and stone-column changes are then added.
    ''' </summary>
    Function SVE_BASE(ByVal MyN As Integer, ByVal X As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double,
                ByRef MyST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring,
                ByRef MyW As MOD_WallTemplate.WallInstance,
                ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IncludeFieldSurchargesB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim MyNDVS As Double, MyNDSW As Double, MyElevD As Double, MySVE_NoWaterHeightJ As Double, MySu As Double, MyDIFF As Double
        Dim t As Integer, MLP As Integer, Mly As Integer, MyEX As Integer

        ' The 1000 is replaced by DS.ProjectInfo.ConvG before use.
        Dim MyGvolume As Double = 1000

        Dim MyNDL As Integer

        MyGvolume = DS.ProjectInfo.ConvG

        MyNDL = MyB.Nlayers

        MySVE_NoWaterHeightJ = Y_Surface(MyN, X, MyST, MyW, P3, False)

        ' For a point at or above the surface the result starts at 0. When AddWaterAboveY is set
        ' and water is above the surface, it starts negative here and the same amount is added
        ' back below, so the net result is 0 before surcharges and stone columns.
        If Y >= MySVE_NoWaterHeightJ Then

            SVE_BASE = 0
            If AddWaterAboveY = True Then
                If ELW > MySVE_NoWaterHeightJ Then SVE_BASE = -(ELW - MySVE_NoWaterHeightJ) * DS.Staging(0).Water.g * MyGvolume
            End If
        Else
            If MyNDL = 1 Then
                ' Single layer case. The full depth uses gt, then (gt - gd) is removed over the
                ' part above water, so that part carries gd. Example: surface 10, ELW 6, Y 2, gt
                ' 2, gd 1.8, ConvG 1 gives 8*2 - 4*0.2 = 15.2, which equals 4*1.8 + 4*2, before u
                ' is subtracted.
                SVE_BASE = (MySVE_NoWaterHeightJ - Y) * MySoils(MyB.MyLayers(1).LayerIndx).gt * MyGvolume
                If ELW < MySVE_NoWaterHeightJ And Y < ELW Then
                    SVE_BASE -= (MySVE_NoWaterHeightJ - ELW) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * MyGvolume
                End If
                ' When water is below Y, the whole column down to Y uses gd.
                If ELW < Y Then SVE_BASE -= (MySVE_NoWaterHeightJ - Y) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd) * MyGvolume

                SVE_BASE -= u
            Else
                'Get the layer index of the point under consideration
                MLP = 1
                MyEX = 1
                Mly = 1
                ' Layers are 1-based with tops EL read from the top down. MLP ends as the layer
                ' whose top is at or above the surface, Mly as the layer containing Y, and MyEX as
                ' the layer containing ELW. Each keeps the last layer meeting its test.
                For t = 1 To MyNDL
                    MyElevD = MyB.MyLayers(t).EL
                    If MySVE_NoWaterHeightJ <= MyElevD Then MLP = t
                    If Y < MyElevD Then Mly = t
                    If ELW < MyElevD Then MyEX = t
                Next t

                'Get the SVE at the point under consideration
                SVE_BASE = 0
                ' Sums gt from the top of layer 1 down to Y: the full layers above Mly, then the
                ' part of layer Mly above Y.
                If Mly > 1 Then
                    For t = 1 To Mly - 1  'now these layers fully overburding the point of interest
                        SVE_BASE += (MyB.MyLayers(t).EL - MyB.MyLayers(t + 1).EL) * MySoils(MyB.MyLayers(t).LayerIndx).gt
                    Next t
                    SVE_BASE += (MyB.MyLayers(Mly).EL - Y) * MySoils(MyB.MyLayers(Mly).LayerIndx).gt



                Else
                    SVE_BASE += (MyB.MyLayers(Mly).EL - Y) * MySoils(MyB.MyLayers(Mly).LayerIndx).gt
                End If

                ' If the surface is above layer 1, the gap is filled with layer 1's gt.
                If MySVE_NoWaterHeightJ > MyB.MyLayers(1).EL Then
                    SVE_BASE += (MySVE_NoWaterHeightJ - MyB.MyLayers(1).EL) * MySoils(MyB.MyLayers(1).LayerIndx).gt
                End If

                MyNDSW = 0
                ' If the surface is below layer 1's top, the gt weight between that top and the
                ' surface is subtracted. Example: tops 10 and 5, gt 2 and 1.9, surface 8, Y 3 give
                ' 13.8 - 4 = 9.8, which equals 3*2 + 2*1.9.
                If MySVE_NoWaterHeightJ < MyB.MyLayers(1).EL Then
                    If MLP > 1 Then
                        For t = 1 To MLP - 1
                            MyNDSW = MyNDSW + (MyB.MyLayers(t).EL - MyB.MyLayers(t + 1).EL) * MySoils(MyB.MyLayers(t).LayerIndx).gt
                        Next t
                        MyNDSW += (MyB.MyLayers(MLP).EL - MySVE_NoWaterHeightJ) * MySoils(MyB.MyLayers(MLP).LayerIndx).gt
                    Else
                        MyNDSW += (MyB.MyLayers(MLP).EL - MySVE_NoWaterHeightJ) * MySoils(MyB.MyLayers(MLP).LayerIndx).gt
                    End If
                    SVE_BASE = SVE_BASE - MyNDSW
                End If

                MySu = 0


                '''''''''''''''CORRECTION MADE IF ELW < Y THEN SKIP''''''''''
                If ELW < MySVE_NoWaterHeightJ And Y < MySVE_NoWaterHeightJ Then
                    ' MyNDSW is reused as the layer count. For each layer down to MyEX, MyDIFF is
                    ' the thickness that lies below the surface and above the water, the next
                    ' layer top and Y. The last layer has no next top. Negative values become 0.
                    MyNDSW = MyB.Nlayers
                    For t = 1 To MyEX
                        If t < MyNDSW Then
                            MyDIFF = Math.Min(MyB.MyLayers(t).EL, MySVE_NoWaterHeightJ) - Math.Max(Math.Max(ELW, MyB.MyLayers(t + 1).EL), Y)
                        Else
                            MyDIFF = Math.Min(MyB.MyLayers(t).EL, MySVE_NoWaterHeightJ) - Math.Max(ELW, Y)
                        End If

                        MyDIFF = Math.Max(MyDIFF, 0)

                        MySu += MyDIFF * (MySoils(MyB.MyLayers(t).LayerIndx).gt - MySoils(MyB.MyLayers(t).LayerIndx).gd)
                    Next t


                    ' Any surface height above layer 1 is also above water here, so it too is
                    ' switched from gt to gd.
                    If MySVE_NoWaterHeightJ > MyB.MyLayers(1).EL Then
                        MySu += (MySVE_NoWaterHeightJ - MyB.MyLayers(1).EL) * (MySoils(MyB.MyLayers(1).LayerIndx).gt - MySoils(MyB.MyLayers(1).LayerIndx).gd)
                    End If

                End If

                SVE_BASE = SVE_BASE - MySu
                ' Weights become stresses through ConvG, and u is subtracted after scaling.
                SVE_BASE = SVE_BASE * MyGvolume - u  'we also add in the external pressures

            End If
        End If


        If AddWaterAboveY = True Then
            If ELW > MySVE_NoWaterHeightJ Then
                ' Ponded water weight always uses the water unit weight of Staging(0), whatever
                ' the stage.
                SVE_BASE += (ELW - MySVE_NoWaterHeightJ) * DS.Staging(0).Water.g * MyGvolume
            End If
        End If


        If IncludeFieldSurchargesB = True Then
            If DS.Surcharges.Count = 0 Then
                'CONTINUE ON
            Else
                ' Field surcharges are added only when the flag is set and the section has at
                ' least one surcharge.
                MyNDVS = QfieldSuchargesAtX(MyN, X, DS.Surcharges)
                SVE_BASE += MyNDVS
            End If
        End If


        'Get the Stone Column contribution at the point
        If DS.StoneColumns.Count > 0 Then


            ' Each stone column whose zone spans X (inclusive) and is active at stage MyN adds its
            ' own difference, so overlapping zones add up.
            For Each SC As MOD_StoneColumn.StoneColumn In DS.StoneColumns

                If X >= SC.MyZone.xMin And X <= SC.MyZone.Xmax Then
                    If SC.MyZone.GetActiveState(MyN) = True Then

                        Dim TempS As Double = SVE_DifferenceDueToStoneColumn(MyN, MyB, MySVE_NoWaterHeightJ, ELW, SC, Y, MySoils, DS.ProjectInfo)
                        SVE_BASE += TempS
                    End If
                End If
            Next

        End If

    End Function

End Module
End Namespace
