' Lays out and draws the horizontal result axes stacked above an RT wall drawing, and draws red
' dimension lines along an RT wall outline. Draw_MyXaxis_RT_Wall turns the module-level
' DrawMyResults flags into a list of axis kinds in AxType. For each kind it scans the results of
' the selected stage or stages to find a value range, snaps that range to grid multiples and fills
' one GraphSetting in MyG. It then picks a pixel scale that fits the room beside the wall, and
' calls DrawXAxis once per axis, each axis higher than the last. AxType and MyG are resized here
' and handed back to the caller; RT_Wall_DrawDimensions works on its own from a vertex list and a
' GraphSetting.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    '************************************************************************************************************************
    '* Disegna gli assi orizzontali (in alto) dei risultati selezionati
    Public Sub Draw_MyXaxis_RT_Wall(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyG() As GraphSetting, ByVal MyGS As GraphSetting, ByRef AxType() As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByVal CheckALL As Boolean, ByVal Windex As Integer, ByRef MyInfo As ProjectInformation, ByRef DS As DesignSection, ByRef MyFontTitle As Font, ByRef MyFont As Font, Optional ByVal ForceScaleX As Boolean = False, Optional ByRef MyGRB() As GraphSetting = Nothing)
        ' N0 and N1 are given their final values further down; these starting values are
        ' placeholders only.
        Dim j, I, M As Integer, N0 As Integer = Windex, N1 As Integer = Windex
        Dim MyXtitle As String = " "
        Dim scaleX As Double = MyGS.ScaleX
        Dim scaleZ As Double = MyGS.ScaleY
        Dim b As New SolidBrush(Color.Black)
        Dim RTscale As Double
        Dim MINx, maxX As Double
        Dim Deltaz As Double
        Dim X1, Z1 As Integer
        Dim X11, Xc As Integer
        Dim Ws As Double
        Dim XminGS As Double = MyGS.Xmin
        ' Xc is the pixel column of the wall for stage Windex; every axis is later placed so that
        ' its zero value falls on this column.
        Xc = CInt(Xo + (DS.Staging(Windex).MyWall.X - XminGS) * scaleX)
        Dim Ztop As Double = DS.Staging(Windex).MyWall.Top
        If DS.UseCustomResultAxisElevation Then Ztop += DS.CustomAxisElevationDifference
        ' Z1 is the pixel row of the wall top, shifted by the custom axis elevation difference
        ' when that option is on; the axes are stacked upward from this row.
        Z1 = CInt(Yo + (MyGS.Ymax - Ztop) * scaleZ)
        ' X1 is the right-hand pixel limit, taken from the right X limit of the stage's first
        ' section minus its first left surface point. Its distance from Xc bounds the room for
        ' positive values.
        X1 = CInt(Xo + (DS.Staging(Windex).S(0).GetRightXLimit() - DS.Staging(Windex).S(0).SurfaceL(0).X) * scaleX)
        If CheckALL Then
            If DS.GetNumberOfWalls() > 0 Then
                Select Case Windex
                    Case 0
                        ' With more than one wall, the first wall's right limit is held to two
                        ' thirds of the gap to the second wall so its plot stays clear of it; e.g.
                        ' walls at x=0 and x=30 cap the limit at x=20.
                        X1 = CInt(Math.Min(X1, Xo + (DS.Staging(0).MyWall.X + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * 2 / 3 - XminGS) * scaleX))
                    Case 1
                End Select
            End If
        End If
        ' Axtest ends as the index of the last axis to draw, and -1 means no axis. The
        ' pressure-type results (flags 0, 1, 2, 6, 7, 23 and 49) all share axis kind 0, so that
        ' kind gets a single slot at index 0.
        Dim Axtest As Integer = -1
        Dim dontshowS As Boolean = False
        Dim dontshowST As Boolean = False
        Dim dontShowEarth As Boolean = False
        If DrawMyResults(0) Then Axtest = 0
        ' The dontshow flags are passed to Set_RT_Wall_ResultScale when the RT wall scale is
        ' computed.
        If DrawMyResults(1) Then Axtest = 0 : dontshowST = True
        If DrawMyResults(2) Then Axtest = 0 : dontshowST = True
        If DrawMyResults(6) Then Axtest = 0 : dontshowS = True
        If DrawMyResults(7) Then Axtest = 0
        If DrawMyResults(23) Then Axtest = 0
        If DrawMyResults(49) Then Axtest = 0 : dontShowEarth = True
        If Axtest >= 0 Then
            ReDim Preserve AxType(Axtest)
            AxType(Axtest) = 0
        End If
        ' Flags 8, 9 and 10 add axis kinds 1, 2 and 3 (moment, shear, displacement, going by the
        ' titles set below), each in a new slot after the pressure slot.
        For I = 8 To 10
            If DrawMyResults(I) And I <> 23 Then Axtest = Axtest + 1 : ReDim Preserve AxType(Axtest) : AxType(Axtest) = I - 7
        Next
        ' Axial or hoop results share kind 4; e.g. flags 0, 8 and 28 set give AxType = {0, 1, 4}
        ' and Axtest = 2.
        If DrawMyResults(28) Or DrawMyResults(35) Then Axtest = Axtest + 1 : ReDim Preserve AxType(Axtest) : AxType(Axtest) = 4
        ' U(j) records that axis j has already taken its unit defaults, so each further stage only
        ' widens the range found so far.
        Dim U(Axtest) As Boolean
        For I = 0 To Axtest
            U(I) = False
        Next
        ' With CheckALL the stage loop runs from 0 through GetNumberOfWalls() inclusive; otherwise
        ' it covers only stage Windex.
        If CheckALL Then
            N0 = 0
            N1 = DS.GetNumberOfWalls()
        Else
            N0 = Windex
            N1 = Windex
        End If
        If Axtest >= 0 Then
            ' MyG is resized with Preserve, so the caller's existing settings survive and only new
            ' slots start empty.
            ReDim Preserve MyG(Axtest)
            For j = 0 To Axtest
                For M = N0 To N1
                    ' A stage whose section MyN has no active wall is skipped. If no stage is
                    ' active, MyG(j) keeps whatever it held before the resize.
                    If DS.Staging(M).S(MyN).AnyWallIsActive Then
                        Select Case AxType(j)
                            Case 0
                                If U(j) = False Then
                                    ' The unit system sets a starting half-range and the grid
                                    ' spacing. Because the values are only ever widened from here,
                                    ' these numbers act as the smallest range the axis shows.
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MINx = 1.0
                                            maxX = 1.0
                                            MyG(j).MajorGridX = 1
                                            MyG(j).MinorGridX = 0.25
                                            MyXtitle = "(ksf)"
                                        Case 4
                                            MINx = 1
                                            maxX = 1
                                            MyG(j).MajorGridX = 5
                                            MyG(j).MinorGridX = 1
                                            MyXtitle = "(" & MyInfo.UnitS & ")"
                                        Case Else
                                            MINx = 10.0
                                            maxX = 10.0
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                            MyXtitle = "(" & MyInfo.UnitS & ")"
                                    End Select

                                    If LangNumber = 1 Then
                                        MyXtitle = "Pressioni " & MyXtitle
                                    Else
                                        MyXtitle = "Pressures " & MyXtitle
                                    End If
                                End If
                                ' For pressures, MINx gathers the largest left-side value and maxX
                                ' the largest right-side value, both as positive sizes. MINx is
                                ' made negative further down, so left-side results plot to the
                                ' left of the wall.
                                For I = 0 To DS.Staging(M).Wres.Nd
                                    If DrawMyResults(0) Then
                                        Ws = DS.Staging(M).Wres.SpLI(I).R(MyN)
                                        MINx = Math.Max(Ws, MINx)
                                        Ws = DS.Staging(M).Wres.SpLJ(I).R(MyN)
                                        MINx = Math.Max(Ws, MINx)
                                        Ws = DS.Staging(M).Wres.SpRI(I).R(MyN)
                                        maxX = Math.Max(Ws, maxX)
                                        Ws = DS.Staging(M).Wres.SpRJ(I).R(MyN)
                                        maxX = Math.Max(Ws, maxX)
                                    End If
                                    If DrawMyResults(1) Then
                                        Ws = DS.Staging(M).Wres.SvTL(I, MyN)
                                        MINx = Math.Max(Ws, MINx)
                                        Ws = DS.Staging(M).Wres.SvTR(I, MyN)
                                        maxX = Math.Max(Ws, maxX)
                                    End If
                                    If DrawMyResults(2) Then
                                        Ws = DS.Staging(M).Wres.SvL(I, MyN)
                                        MINx = Math.Max(Ws, MINx)
                                        Ws = DS.Staging(M).Wres.SvR(I, MyN)
                                        maxX = Math.Max(Ws, maxX)
                                    End If
                                    If DrawMyResults(6) Then
                                        Ws = DS.Staging(M).Wres.WpresL(I, MyN)
                                        MINx = Math.Max(Ws, MINx)
                                        Ws = DS.Staging(M).Wres.WpresR(I, MyN)
                                        maxX = Math.Max(Ws, maxX)
                                    End If
                                    If DrawMyResults(7) Then
                                        Ws = DS.Staging(M).Wres.QpresI(I, MyN)
                                        Dim M1 As Double = DS.Staging(M).Wres.QpresJ(I, MyN)
                                        ' Both end values of the distributed load count toward the
                                        ' left extent as magnitudes and toward the right extent
                                        ' with their sign.
                                        MINx = Math.Max(Math.Abs(-Ws), MINx)
                                        MINx = Math.Max(Math.Abs(-M1), MINx)
                                        maxX = Math.Max(Ws, maxX)
                                        maxX = Math.Max(M1, maxX)
                                    End If

                                    If DrawMyResults(23) Then
                                        Ws = DS.Staging(M).Wres.EQI(I, MyN)
                                        Dim M1 As Double = DS.Staging(M).Wres.EQJ(I, MyN)
                                        MINx = Math.Max(Math.Abs(-Ws), MINx)
                                        MINx = Math.Max(Math.Abs(-M1), MINx)
                                        maxX = Math.Max(Ws, maxX)
                                        maxX = Math.Max(M1, maxX)
                                    End If

                                    ' Unlike the other pressure results, the wave values widen
                                    ' MINx with Min, so they keep their sign.
                                    If DrawMyResults(49) Then
                                        Ws = DS.Staging(M).Wres.uWaveL(I, MyN)
                                        MINx = Math.Min(Ws, MINx)
                                        Dim M1 As Double = DS.Staging(M).Wres.uWaveL(I, MyN)
                                        maxX = Math.Max(M1, maxX)
                                        Ws = DS.Staging(M).Wres.uWaveR(I, MyN)
                                        MINx = Math.Min(Ws, MINx)
                                        Dim M2 As Double = DS.Staging(M).Wres.uWaveR(I, MyN)
                                        maxX = Math.Max(M2, maxX)
                                    End If
                                Next
                                'SCALE
                                If DS.Staging(M).MyWall.UseRT_Wall Then
                                    ' For an RT wall stage the pressure range becomes symmetric:
                                    ' MINx mirrors maxX. The absolute value of the returned scale
                                    ' is kept in RTscale, which later caps the pressure axis
                                    ' scale.
                                    RTscale = Set_RT_Wall_ResultScale(MyN, DS.Staging(M).RT_Wal, DS.Staging(M).S(MyN), MyGS, MyInfo, maxX, dontshowS, dontshowST, dontShowEarth)
                                    RTscale = Math.Abs(RTscale)
                                    MINx = -maxX
                                End If
                            Case 1
                                If U(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MINx = 10.0
                                            maxX = 10.0
                                            MyXtitle = "(k-ft/ft)"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                        Case 4
                                            MINx = 10.0
                                            maxX = 2.0
                                            MyXtitle = "(" & MyInfo.UnitM & "/" & MyInfo.UnitL & ")"
                                            MyG(j).MajorGridX = 10
                                            MyG(j).MinorGridX = 2.5
                                        Case Else
                                            MINx = 100
                                            maxX = 25.0
                                            MyXtitle = "(" & MyInfo.UnitM & "/" & MyInfo.UnitL & ")"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select

                                End If
                                MyG(j).UseMinorGridX = True
                                For I = 0 To DS.Staging(M).Wres.Nd
                                    ' The moment is divided by Wres.S and its sign is flipped
                                    ' before it widens the range.
                                    Ws = -DS.Staging(M).Wres.RES.M(I, MyN) / DS.Staging(M).Wres.S
                                    MINx = Math.Min(Ws, MINx)
                                    maxX = Math.Max(Ws, maxX)
                                    ' When capacities are shown, the range also covers -MultL/S on
                                    ' the left and MultR/S on the right of every row, except for
                                    ' DriveAnchor walls.
                                    If Show_CapacityM Then
                                        If DS.Staging(M).RT_Wal.Type = EPPWType.DriveAnchor Then
                                            'I DRIVE ANCHOR NON IMPOSTIAMO UN LIMITE (PER ORA)
                                        Else
                                            MINx = Math.Min(MINx, -DS.Staging(M).Wres.RES.MultL(I, MyN) / DS.Staging(M).Wres.S)
                                            maxX = Math.Max(Ws, maxX)
                                            maxX = Math.Max(maxX, DS.Staging(M).Wres.RES.MultR(I, MyN) / DS.Staging(M).Wres.S)
                                        End If
                                    End If
                                Next
                                ' Envelopes replace the moment range outright instead of widening
                                ' it, using the positive and negative envelope maxima divided by
                                ' S.
                                If Show_Envelopes Then
                                    MINx = -DS.Staging(M).Wres.RES.MmaxP / DS.Staging(M).Wres.S
                                    maxX = -DS.Staging(M).Wres.RES.MmaxN / DS.Staging(M).Wres.S
                                End If
                                If LangNumber = 1 Then
                                    MyXtitle = "Momento " & MyXtitle
                                Else
                                    MyXtitle = "Moment " & MyXtitle
                                End If

                            Case 2
                                If U(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MINx = 10.0
                                            maxX = 10.0
                                            MyXtitle = "(k/ft)"
                                            MyG(j).MajorGridX = 10
                                            MyG(j).MinorGridX = 5
                                        Case Is >= 2
                                            MINx = 50.0
                                            maxX = 10.0
                                            MyXtitle = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select
                                End If
                                ' Shear uses the stage-wide maximum and minimum per section, not a
                                ' row-by-row scan.
                                Ws = DS.Staging(M).Wres.RES.VmaxST(MyN) / DS.Staging(M).Wres.S
                                MINx = Math.Min(Ws, MINx)
                                maxX = Math.Max(Ws, maxX)
                                Ws = DS.Staging(M).Wres.RES.VminST(MyN) / DS.Staging(M).Wres.S
                                MINx = Math.Min(Ws, MINx)
                                maxX = Math.Max(Ws, maxX)

                                ' Envelopes and global envelopes only widen the shear range,
                                ' unlike the moment case.
                                If Show_Envelopes Then
                                    maxX = Math.Max(maxX, DS.Staging(M).Wres.RES.VmaxP / DS.Staging(M).Wres.S)
                                    MINx = Math.Min(MINx, DS.Staging(M).Wres.RES.VmaxN / DS.Staging(M).Wres.S)
                                End If
                                If Show_GlobalEnvelopes Then
                                    maxX = Math.Max(maxX, DS.Staging(M).Wres.RES.VmaxGlobal / DS.Staging(M).Wres.S)
                                    MINx = Math.Min(MINx, DS.Staging(M).Wres.RES.VminGlobal / DS.Staging(M).Wres.S)
                                End If

                                If Show_CapacityV Then
                                    If DS.Staging(M).RT_Wal.Type = EPPWType.DriveAnchor Then
                                        'I DRIVE ANCHOR NON IMPOSTIAMO UN LIMITE (PER ORA)
                                    Else
                                        ' Capacity rows holding NaN are skipped so they cannot
                                        ' reach the range.
                                        For I = 0 To DS.Staging(M).Wres.RES.VultL.GetUpperBound(0)
                                            If Not Double.IsNaN(DS.Staging(M).Wres.RES.VultL(I, MyN)) Then
                                                MINx = Math.Min(MINx, -DS.Staging(M).Wres.RES.VultL(I, MyN) / DS.Staging(M).Wres.S)
                                                maxX = Math.Max(Ws, maxX)
                                                maxX = Math.Max(maxX, DS.Staging(M).Wres.RES.VultR(I, MyN) / DS.Staging(M).Wres.S)
                                            End If
                                        Next
                                    End If
                                End If
                                If LangNumber = 1 Then
                                    MyXtitle = "Taglio " & MyXtitle
                                Else
                                    MyXtitle = "Shear " & MyXtitle
                                End If
                            Case 3
                                If U(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MINx = 1
                                            maxX = 1
                                            MyXtitle = "(inch)"
                                            MyG(j).MajorGridX = 1
                                            MyG(j).MinorGridX = 0.25
                                        Case Is >= 2
                                            MINx = 2.0
                                            maxX = 0.5
                                            MyXtitle = MyInfo.UnitD
                                            MyG(j).MajorGridX = 2.0
                                            MyG(j).MinorGridX = 0.5
                                    End Select


                                End If
                                ' Displacements are scanned over every row of dx for section MyN.
                                For I = 0 To DS.Staging(M).Wres.dx.GetUpperBound(0)
                                    Ws = DS.Staging(M).Wres.dx(I, MyN)
                                    MINx = Math.Min(Ws, MINx)
                                    maxX = Math.Max(Ws, maxX)
                                Next
                                'Gestione con grande differenza tra positivo e negativo pag 377
                                If Math.Abs(MINx) > 10 Or Math.Abs(maxX) > 10 Then MyG(j).MajorGridX = 10 : MyG(j).MinorGridX = 1
                                If Math.Abs(MINx) > 30 Or Math.Abs(maxX) > 30 Then MyG(j).MajorGridX = 30 : MyG(j).MinorGridX = 5
                            Case 4
                                If U(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MINx = 10.0
                                            maxX = 10.0
                                            MyXtitle = "(k/ft)"
                                            MyG(j).MajorGridX = 10
                                            MyG(j).MinorGridX = 5
                                        Case Is >= 2
                                            MINx = 50.0
                                            maxX = 50.0
                                            MyXtitle = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select
                                    If DrawMyResults(28) Then
                                        If LangNumber = 1 Then
                                            MyXtitle = "Azione assiale " & MyXtitle
                                        Else
                                            MyXtitle = "Axial " & MyXtitle
                                        End If
                                    End If
                                    If DrawMyResults(35) And DS.ShapeType = 2 Then
                                        If LangNumber = 1 Then
                                            MyXtitle = "Azione radiale " & MyXtitle
                                        Else
                                            MyXtitle = "Hoop force " & MyXtitle
                                        End If
                                    End If

                                End If
                                ' Axial range comes from the stage minimum and maximum divided by
                                ' S. The hoop extremes that follow are taken without dividing by
                                ' S.
                                Ws = DS.Staging(M).Wres.RES.PminST(MyN) / DS.Staging(M).Wres.S
                                MINx = Math.Min(Ws, MINx)
                                Dim M1 As Double = DS.Staging(M).Wres.RES.PmaxST(MyN) / DS.Staging(M).Wres.S
                                maxX = Math.Max(M1, maxX)
                                'PerCERCHI
                                MINx = Math.Min(DS.Staging(M).Wres.RES.HoopMin(MyN), MINx)
                                maxX = Math.Max(DS.Staging(M).Wres.RES.HoopMax(MyN), maxX)
                                If Show_Envelopes Then
                                    ' Envelopes replace the axial range; hoop envelopes widen it
                                    ' again only when hoop results are selected and ShapeType is
                                    ' 2.
                                    maxX = DS.Staging(M).Wres.RES.Pmax / DS.Staging(M).Wres.S
                                    MINx = DS.Staging(M).Wres.RES.Pmin / DS.Staging(M).Wres.S
                                    If DrawMyResults(35) And DS.ShapeType = 2 Then
                                        maxX = Math.Max(DS.Staging(M).Wres.RES.HoopMaxALL, maxX)
                                        MINx = Math.Min(DS.Staging(M).Wres.RES.HoopMinAll, MINx)
                                    End If
                                End If
                                ' Once the geotechnical axial capacity is calculated, the range
                                ' also covers the last row of compression capacity and the negated
                                ' first row of tension capacity.
                                If DS.Staging(M).S(MyN).AxialGeoIsCalculated Then
                                    maxX = Math.Max(maxX, DS.Staging(M).Wres.PaxialCapCompressionGEO(DS.Staging(M).Wres.PaxialCapCompressionGEO.GetUpperBound(0), MyN) / DS.Staging(M).Wres.S)
                                    MINx = Math.Min(MINx, -DS.Staging(M).Wres.PaxialCapTensionGEO(0, MyN) / DS.Staging(M).Wres.S)
                                End If
                        End Select
                        ' When both ends fit within one minor step, the grid is refined: e.g. a
                        ' range of 0.3 to 0.5 with major 2 and minor 0.5 becomes major 0.5 and
                        ' minor 0.125.
                        If Math.Abs(MINx) <= MyG(j).MinorGridX And Math.Abs(maxX) <= MyG(j).MinorGridX Then
                            MyG(j).MajorGridX = MyG(j).MinorGridX
                            MyG(j).MinorGridX *= 0.25
                        End If

                        ' MINx is forced to zero or below, so every axis reaches at least from
                        ' zero leftward.
                        If MINx > 0 Then
                            MINx = -MINx
                        End If
                        ' MINx snaps outward to a multiple of the major grid. With major 50, -120
                        ' gives Int(2.4)=2, so -100, which differs, becomes -150; an exact -100 is
                        ' kept.
                        If (-Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX) = MINx Then
                            MINx = -Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                        Else
                            MINx = -Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                        End If


                        ' maxX snaps upward the same way; with major 50, 130 becomes 150. A
                        ' negative maxX such as -30 becomes 0, since Int rounds down to -1.
                        If (Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX) = maxX Then
                            maxX = Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX
                        Else
                            maxX = Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                        End If
                        'ADATTO EVENTUALI GRIDS TROPPO FITTE
                        If (maxX - MINx) / MyG(j).MajorGridX > 10 Then
                            Do While (maxX - MINx) / MyG(j).MajorGridX > 10
                                MyG(j).MajorGridX *= 2
                                MyG(j).MinorGridX *= 2
                                If (-Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX) = MINx Then
                                    MINx = -Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                                Else
                                    MINx = -Int(Abs(MINx / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                                End If


                                If (Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX) = maxX Then
                                    maxX = Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX
                                Else
                                    maxX = Int(maxX / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                                End If
                            Loop
                        End If
                        MyG(j).Xmax = maxX
                        MyG(j).Xmin = MINx
                        ' The vertical grid and its title are set only for unit systems 1 and 2;
                        ' other systems keep whatever MyG(j) already held.
                        Select Case MyInfo.UnitSystem
                            Case 1
                                MyG(j).MajorGridY = 10
                                MyG(j).MinorGridY = 2
                                MyG(j).Ytitle = "Z(ft)"
                            Case 2
                                MyG(j).MajorGridY = 2
                                MyG(j).MinorGridY = 0.5
                                MyG(j).Ytitle = "Z(m)"
                        End Select
                        ' New pens are created every time an active stage passes through here for
                        ' this axis.
                        MyG(j).XaxisPen = New Pen(Color.Black)
                        MyG(j).XaxisPen.Width = 1
                        MyG(j).UseAutoScale = False
                        MyG(j).MajorGridPenX = New Pen(Color.DarkGray)
                        MyG(j).MajorGridPenX.Width = 1
                        MyG(j).MajorGridPenY = New Pen(Color.LightGray)
                        MyG(j).MajorGridPenY.Width = 1
                        MyG(j).MinorGridPenX = New Pen(Color.LightGray)
                        MyG(j).MinorGridPenX.Width = 1
                        MyG(j).MinorGridPenY = New Pen(Color.DarkGray)
                        MyG(j).MinorGridPenY.Width = 1
                        MyG(j).LegendLocate = Legend.Bottom
                        MyG(j).ShowLegend = True
                        MyG(j).TickSizeX = 8
                        MyG(j).TickSizeY = 10
                        MyG(j).UseMajorGridX = True
                        MyG(j).UseMajorGridY = True
                        MyG(j).UseMajorTickX = True
                        MyG(j).UseMajorTickY = True
                        MyG(j).UseMinorGridX = False
                        MyG(j).UseMinorGridY = False
                        MyG(j).UseMinorTickX = True
                        MyG(j).UseMinorTickY = False
                        MyG(j).Xtitle = MyXtitle
                        MyG(j).ScaleY = scaleZ
                        MyG(j).UseAutoScale = False
                        MyG(j).ReverseX = False
                        MyG(j).Ymax = MyGS.Ymax
                        MyG(j).Ymin = MyGS.Ymin
                        Try

                            ' X11 is the pixel of the section's first left surface point. Ws
                            ' becomes pixels per unit available left of the wall for |MINx|, and
                            ' Deltaz the same to the right of the wall for maxX.
                            X11 = CInt(Xo + (DS.Staging(Windex).S(MyN).SurfaceL(0).X - XminGS) * MyGS.ScaleX)
                            Ws = ((Xc - X11) / Math.Abs(MINx))
                            Deltaz = (Math.Abs(X1 - Xc)) / Math.Abs(maxX)

                        Catch ex As Exception
                            ' If the lookup or arithmetic throws, both ratios fall back to 10
                            ' pixels per unit.
                            Ws = 10
                            Deltaz = 10
                        End Try

                        ' The tighter side sets the scale, and 0.75 keeps a quarter of the room
                        ' free. For example, 300 px for 150 units gives 2 and 200 px for 50 units
                        ' gives 4, so the scale is 1.5.
                        MyG(j).ScaleX = Math.Min(Ws, Deltaz) * 0.75

                        ' The pressure axis is further limited by the scale from
                        ' Set_RT_Wall_ResultScale.
                        If AxType(j) = 0 Then
                            MyG(j).ScaleX = Math.Min(MyG(j).ScaleX, RTscale)
                        End If

                        U(j) = True
                    End If
                Next

                ' Range values are cleared between axes; the next axis's first active stage loads
                ' its own unit defaults anyway.
                maxX = 0.0
                MINx = 0.0
            Next

        End If
        'add this to Force ScaleX in ridisegno fondale x mouseMove
        If ForceScaleX Then

            ' MyGRB must hold at least Axtest+1 settings; their horizontal scales replace the ones
            ' just computed, while the ranges and grids are kept.
            For j = 0 To Axtest
                MyG(j).ScaleX = MyGRB(j).ScaleX
            Next
        End If

        ' Room is left above the wall top: 50 px more when dimensions are shown, plus 20 px. Each
        ' later axis sits another 50 px higher.
        If Show_Dimensions Then Z1 += -50
        Z1 += -20
        For j = 0 To Axtest
            ' The axis starts |Xmin|·ScaleX pixels left of Xc so that its zero lines up with the
            ' wall; e.g. Xmin -150 at scale 1.5 starts 225 px left.
            X11 = CInt(Xc - Math.Abs(MyG(j).Xmin) * MyG(j).ScaleX)
            Call DrawXAxis(g, X11, Z1, MyG(j), MyFontTitle, MyFont)
            Z1 += -50
        Next
        b.Dispose()

    End Sub
    ''' <summary>
    ''' Draws red dimension lines for each step of the RT wall outline given by the matching R.x and
    ''' R.y vertex arrays, mapped to pixels with MyG's limits and scales from origin Xo, Zo.
    ''' </summary>
    Sub RT_Wall_DrawDimensions(ByRef g As Graphics, ByRef MyF As Font, ByRef MyG As GraphSetting, ByRef R As RT_Wall, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation, ByRef MyFont As Font)
        Dim mybrush As New SolidBrush(Color.Black)
        Dim myPen As New Pen(Color.Black)
        Dim zt As Integer, zd As Integer
        Dim xs As Integer, xd As Integer
        Dim MYTEXT As String
        Dim I, N As Integer
        Dim Ws As Double
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleZ As Double = MyG.ScaleY
        N = R.x.GetUpperBound(0)
        ' The bounding box is seeded from vertex 0, so R.x and R.y must each hold at least one
        ' point and R.y at least as many as R.x.
        Dim xmin As Double = R.x(0), xmax As Double = R.x(0), ymin As Double = R.y(0), ymax As Double = R.y(0)
        Dim Xs0, Zt0, Xd0, Zd0, U, W, Ut, Wt As Double
        'TROVO LE COORDINATE Minime e Massime
        For I = 1 To N
            xmin = Math.Min(xmin, R.x(I))
            xmax = Math.Max(xmax, R.x(I))
            ymin = Math.Min(ymin, R.y(I))
            ymax = Math.Max(ymax, R.y(I))
        Next
        ' Zt0 is the pixel row of the lowest point and Zd0 of the highest, because screen rows
        ' grow downward.
        Zt0 = Zo + (MyG.Ymax - ymin) * ScaleZ
        Zd0 = Zo + (MyG.Ymax - ymax) * ScaleZ

        Xs0 = Xo + (xmin - MyG.Xmin) * ScaleX
        Xd0 = Xo + (xmax - MyG.Xmin) * ScaleX
        ' Dimension lines sit 20 px outside the box: U on the left, W on the right, Ut above and
        ' Wt below.
        U = Xs0 - 20
        W = Xd0 + 20
        Wt = Zt0 + 20
        Ut = Zd0 - 20
        ' Each pair of consecutive vertices is one edge; the closing edge from the last vertex
        ' back to the first is not visited.
        For I = 0 To N - 1
            ' Coordinates are compared after rounding to 3 decimals, so tiny differences do not
            ' produce a dimension.
            If Round(R.x(I), 3) <> Round(R.x(I + 1), 3) Then
                ' A horizontal run is placed on the top line Ut when the edge ends above vertex 0
                ' and on the bottom line Wt otherwise. The test compares against R.y(0), not
                ' against the edge's own start.
                If R.y(I + 1) > R.y(0) Then
                    ' Assigning the Double pixel value to an Integer rounds it to the nearest
                    ' whole pixel.
                    xs = Xo + (R.x(I) - MyG.Xmin) * ScaleX
                    xd = Xo + (R.x(I + 1) - MyG.Xmin) * ScaleX
                    Ws = Math.Abs(R.x(I) - R.x(I + 1))
                    ' Runs of 15 px or less on screen are skipped to avoid crowded labels.
                    If Abs(xs - xd) > 15 Then
                        ' The label is the true length rounded to 2 decimals followed by the
                        ' length unit.
                        MYTEXT = Round(Ws, 2) & " " & MyI.UnitL
                        Call DrawDimension(g, xd, Ut, xs, Ut, 10, -1, MYTEXT, Color.Red, MyFont)
                    End If
                Else
                    xs = Xo + (R.x(I) - MyG.Xmin) * ScaleX
                    xd = Xo + (R.x(I + 1) - MyG.Xmin) * ScaleX
                    Ws = Math.Abs(R.x(I) - R.x(I + 1))
                    If Abs(xs - xd) > 15 Then
                        MYTEXT = Round(Ws, 2) & " " & MyI.UnitL
                        Call DrawDimension(g, xs, Wt, xd, Wt, 10, 0, MYTEXT, Color.Red, MyFont)

                    End If

                End If
            End If
            ' A vertical change is placed on the left line U when the edge rises and on the right
            ' line W when it falls.
            If Round(R.y(I), 3) <> Round(R.y(I + 1), 3) Then
                If R.y(I + 1) > R.y(I) Then
                    zt = Zo + (MyG.Ymax - R.y(I)) * ScaleZ
                    zd = Zo + (MyG.Ymax - R.y(I + 1)) * ScaleZ
                    If Abs(zt - zd) > 15 Then
                        Ws = Math.Abs(R.y(I) - R.y(I + 1))
                        MYTEXT = Round(Ws, 2) & " " & MyI.UnitL
                        Call DrawDimension(g, U, zt, U, zd, 10, 0, MYTEXT, Color.Red, MyFont)
                    End If
                Else
                    zt = Zo + (MyG.Ymax - R.y(I)) * ScaleZ
                    zd = Zo + (MyG.Ymax - R.y(I + 1)) * ScaleZ
                    If Abs(zt - zd) > 15 Then
                        Ws = Math.Abs(R.y(I) - R.y(I + 1))
                        MYTEXT = Round(Ws, 2) & " " & MyI.UnitL
                        Call DrawDimension(g, W, zt, W, zd, 10, -1, MYTEXT, Color.Red, MyFont)
                    End If
                End If
            End If
        Next
        mybrush.Dispose()
        myPen.Dispose()
    End Sub
End Module
End Namespace
