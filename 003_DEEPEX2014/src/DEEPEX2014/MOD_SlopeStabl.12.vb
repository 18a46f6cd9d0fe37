' Searches one stage for its critical sliding surface by trying many candidates. The circular
' search walks a grid of centers, a range of radii and optional active and passive angle sweeps.
' The wedge search tries every pair of division points along a base line under the same sweeps.
' Each trial goes to AnalyzeSlopeStabilityCase, and its outcome is read back from this instance's
' FSrotExists and FSrot; the lowest factor so far is copied, with its slices and reinforcement
' forces, into SF. Each trial can also be stored as a labelled SurfaceLine in the stage's
' SlopeSurfaceIntermediate array, which is sized beforehand to the exact trial count, and the best
' grid point ends up as SLPcrit.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Read after every case analysis; when False the trial gave no factor of safety and is
        ''' skipped entirely.
        ''' </summary>
        Public FSrotExists As Boolean
        Public R As Double

        ''' <summary>
        ''' Left end of the wedge base currently under trial; the wedge search sets it and BLK2
        ''' before every case analysis.
        ''' </summary>
        Public BLK1 As Dpoint
        Public BLK2 As Dpoint
        ''' <summary>
        ''' Label of the search type, e.g. "Circle+ACT+PAS" when IncludeAct and IncludePas are both
        ''' set, or "Block+ACTsweep" for a wedge search with an active sweep.
        ''' </summary>
        Public TypeDescribe As String


        ''' <summary>
        ''' Circular search: for each grid center, each radius and each active/passive sweep pair,
        ''' runs one case analysis, keeping the per-center minimum in SLP and the overall minimum in
        ''' SF. The trial count is (nX+1)(nY+1)(nR+1)(Sweep_ActN+1)(Sweep_PasN+1). The single-radius
        ''' options and unused sweeps set those counts to zero.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityCircularIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, _
ByRef DR_SideBase As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, _
ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, ii, jj As Integer
            Dim Xc, Yc, Rs, Re, Xe, Ye, DXX, DYY, ARs, ARe As Double
            Dim tempSTR As String
            ' FS and ReqFS start at 1000000, so a trial becomes critical only if its factor is
            ' below that.
            Dim FS As Double = 1000000
            Dim ReqFS As Double = 1000000
            Dim Dmx, Dmy, Dr As Double
            Dim ExactR As Boolean
            Dim Sg As SurfaceLine
            Sg = New SurfaceLine()
            Dim Aact, Apas As Double
            Dim OptReturnTCoordByParameters As Boolean

            Aact = SL.A_act
            Apas = SL.A_pas
            ' Chooses whether the center box comes from the stored coordinates Xc, Yc, DXX, DZZ or
            ' from offsets xL, xR, yT, yB measured from the wall's X and Top.
            Dim UseExactCoord = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)
            ' When true, only the first grid center is visited, because nXleft and nYleft are
            ' zeroed further down.
            Dim UseSingleRadius As Boolean = SlopeReturnUseSingleCenterRad(SL.CenterSearchMethod, False)

            'the slope analysis no longer checks if the slope case is acceptable, the calling function should already take care of this
            DR_Side = DR_SideBase
            Dim nXleft As Integer = SL.nX
            Dim nYleft As Integer = SL.nY
            Dim nR As Integer = SL.nR
            ' Wall-relative mode: the corner (Xc, Yc) and the opposite corner (DXX, DYY) are
            ' placed from the wall. The diagonal length Side1 and a rotated angle split into
            ' offsets Dmx and Dmy along the two grid directions.
            If Not UseExactCoord Then
                'Ignore SL.xc and SL.yc in these cases
                Xc = DS.Staging(Windex).MyWall.X + SL.xL
                DXX = DS.Staging(Windex).MyWall.X + SL.xR
                Yc = DS.Staging(Windex).MyWall.Top + SL.yT
                DYY = DS.Staging(Windex).MyWall.Top + SL.yB

                Dim Angle1, Side1 As Double
                Angle1 = FindAnglefromX(DXX, DYY, Xc, Yc)
                Angle1 = Angle1 - 3 * Math.PI / 2 + SL.Rotation * Math.PI / 180
                Side1 = Math.Sqrt((DXX - Xc) ^ 2 + (DYY - Yc) ^ 2)
                Dmx = Side1 * Math.Sin(Angle1)
                Dmy = -Side1 * Math.Cos(Angle1)
                ' Dividing by SL.nX and SL.nY turns the diagonal components into one grid step
                ' each.
                Dmx = Dmx / SL.nX
                Dmy = Dmy / SL.nY
            Else
                'ignore SLwall.L SLwall.X SLwall.top yB yT xl xR
                Xc = SL.Xc
                DXX = Xc + SL.DXX
                Yc = SL.Yc
                DYY = Yc + SL.DZZ
                Dmx = (DXX - Xc) / SL.nX
                Dmy = (DYY - Yc) / SL.nY
            End If

            Dim BL_PT1, BL_PT2, rPt As Dpoint



            BL_PT1 = New Dpoint
            BL_PT2 = New Dpoint
            rPt = New Dpoint

            ' Field-by-field copy into freshly created points, so the calls receiving BL_PT1 and
            ' BL_PT2 do not work on SL's own points.
            BL_PT1.X = SL.BL_PT1.X
            BL_PT1.Y = SL.BL_PT1.Y
            BL_PT2.X = SL.BL_PT2.X
            BL_PT2.Y = SL.BL_PT2.Y

            ' Sized from the full SL.nX by SL.nY grid before the single-radius option shrinks the
            ' loop bounds. Entries outside the visited range are never read, because the final
            ' scan uses the same bounds.
            ReDim SLP(nXleft, nYleft)

            Dim SLPtp As New SlopePoint
            Dim ARot, ASa, ASf As Double
            ARot = SL.Rotation * Math.PI / 180
            Dim AAct0As = Aact, AAct0Af = AAct0As
            Dim iSa = 0
            Dim LineType As String = "Circle"
            If SL.IncludeAct Then LineType &= "+ACT"

            ' The active sweep spans Aact ± Sweep_Act in Sweep_ActN steps; without it iSa stays 0
            ' and Aact stays at SL.A_act for every trial.
            If SL.Sweep_ActUse Then
                iSa = SL.Sweep_ActN
                AAct0As = Aact - SL.Sweep_Act
                AAct0Af = Aact + SL.Sweep_Act
            End If

            Dim APas0As = Apas, APas0Af = Apas
            Dim iSf As Integer = 0
            If SL.Sweep_PasUse Then
                iSf = SL.Sweep_PasN
                APas0As = Apas - SL.Sweep_Pas
                APas0Af = Apas + SL.Sweep_Pas
            End If
            If SL.IncludePas Then LineType &= "+PAS"

            TypeDescribe = LineType
            ' Cleared here and set by the first trial that returns a factor; the final
            ' critical-point scan runs only if it was set.
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = False
            ReqFS = 1000000
            If UseSingleRadius Then
                nXleft = 0
                nYleft = 0
            End If
            ' A single radius from SL collapses the radius loop to jj = 0, so only Rs is tried.
            If SL.UseSingleRadius Then nR = 0
            'Create area to insert all radii's, sweep steps, etc.
            Dim ClimbSurfaceIntermediateIndex As Integer = -1
            ' The slot count matches the innermost loop count exactly because the bounds were
            ' reduced first. Example: nX=nY=2, nR=3 and no sweeps gives 3*3*4*1*1 = 36 slots,
            ' indices 0..35.
            If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then
                Dim iTot = (nXleft + 1) * (nYleft + 1) * (nR + 1) * (iSa + 1) * (iSf + 1) - 1
                ReDim DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(iTot)
            End If
            For i = 0 To nXleft
                For ii = 0 To nYleft
                    ' Rotates the grid step (i*Dmx, ii*Dmy) by SL.Rotation about the first center.
                    ' At 0° Xe = Xc + i*Dmx and Ye = Yc + ii*Dmy; at 90° Xe = Xc + ii*Dmy and Ye =
                    ' Yc - i*Dmx.
                    Xe = Xc + (Dmx * i * Math.Cos(ARot)) + (Dmy * ii * Math.Sin(ARot))
                    Ye = Yc + (Dmy * ii * Math.Cos(ARot)) - (Dmx * i * Math.Sin(ARot))
                    ' Radius range per center, by mode: circles through two given points,
                    ' wall-based start/finish rules, fixed exact radii, or a single radius with no
                    ' step.
                    If SL.UseRadiiPoints Then
                        ' Start and finish circles pass through RPstart and RPfinish respectively.
                        Rs = Math.Sqrt((SL.RPstart.X - Xe) ^ 2 + (SL.RPstart.Y - Ye) ^ 2)
                        Re = Math.Sqrt((SL.RPfinish.X - Xe) ^ 2 + (SL.RPfinish.Y - Ye) ^ 2)
                        Dr = (Re - Rs) / SL.nR
                    ElseIf (Not SL.UseSingleRadius) And (Not SL.UseExactRadius) Then
                        ' The start radius reaches a point on the wall's X line, either Rs_FromBot
                        ' below Top minus L, or Rs_FromSub below the excavation elevation of stage
                        ' MyN. Other R_StartType values leave Rs as it was for the previous
                        ' center, zero at the first.
                        Select Case SL.R_StartType
                            Case 0 'from bottom of anchors:
                                Rs = Math.Sqrt((Xe - DS.Staging(Windex).MyWall.X) ^ 2 + (Ye - (DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L - SL.Rs_FromBot)) ^ 2)
                            Case 1
                                Rs = Math.Sqrt((Xe - DS.Staging(Windex).MyWall.X) ^ 2 + (Ye - (DS.Staging(Windex).Wres.RES.EL(DS.Staging(Windex).Wres.RES.iExc(MyN)) - SL.Rs_FromSub)) ^ 2)
                        End Select
                        ' The finish radius reaches the wall's X line at the project bottom (0),
                        ' is Rs plus Rf_StrP (1), or reaches the wall's X line at elevation Rf_EL
                        ' (2).
                        Select Case SL.R_FinType
                            Case 0 'from input parameters, x =-0 
                                Re = Math.Sqrt((Xe - DS.Staging(Windex).MyWall.X) ^ 2 + (Ye - DS.ProjectInfo.Bottom) ^ 2)
                            Case 1 'use just Dr
                                Re = Rs + SL.Rf_StrP
                            Case 2 'from x and elevation:
                                Re = Math.Sqrt((Xe - DS.Staging(Windex).MyWall.X) ^ 2 + (Ye - SL.Rf_EL) ^ 2)
                        End Select
                        ' Example: Rs=10, Re=16, nR=3 gives Dr=2 and trial radii 10, 12, 14, 16.
                        Dr = (Re - Rs) / SL.nR
                        'Here we use the singel radiuses or the radiuses defined independently.
                    ElseIf SL.UseExactRadius Then
                        Rs = SL.R_Start
                        Re = SL.R_Fin
                        Dr = (Re - Rs) / SL.nR
                    Else
                        Rs = SL.rSingle
                        Dr = 0
                    End If
                    SLP(i, ii).X = Xe
                    SLP(i, ii).Y = Ye
                    SLP(i, ii).FSrotExists = False
                    ' A Dim with an initializer inside the loop resets Fmin for every center, so
                    ' SLP(i, ii).FSrot holds the minimum over that center's radii and sweeps only.
                    Dim Fmin As Double = 1000000
                    Dim jSa, jSf As Integer

                    For jj = 0 To nR
                        ' Re is reused as the trial radius; jj = nR lands on the finish radius.
                        Re = Rs + (Dr * jj)
                        For jSa = 0 To iSa
                            ' Example: A_act=45, Sweep_Act=5, Sweep_ActN=4 gives 40, 42.5, 45,
                            ' 47.5, 50.
                            If ((SL.Sweep_ActUse = True) And (iSa > 0)) Then Aact = AAct0As + ((2 * SL.Sweep_Act * jSa / iSa))
                            For jSf = 0 To iSf
                                If ((SL.Sweep_PasUse = True) And (iSf > 0)) Then Apas = APas0As + ((2 * SL.Sweep_Pas * jSf / iSf))

                                ' Every trial takes one slot, filled first with the center and a
                                ' name carrying center and radius. Slices are added only if the
                                ' trial returns a factor.
                                If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then
                                    ClimbSurfaceIntermediateIndex += 1
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex) = New SurfaceLine
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex).ResetPropertyNamesIndexST(0)
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex).Property1(0) = -1
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex).Property2(0) = Xe
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex).Property3(0) = Ye
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex).MyName = "Slope search surface, Xc = " & Math.Round(Xe, 3) & ", Zc= " & Math.Round(Ye, 3) & ", R= " & Math.Round(Re, 3)
                                End If
                                ' Any exception inside a trial is swallowed, so that trial simply
                                ' yields no result and the search moves on to the next
                                ' combination.
                                Try
                                    SLPtp = SLP(i, ii) ' from .net, need to defined the point so that the code can be exectured twice, because otherwise we wouldn't know which point to change, since it is a reference point, we change the default point then we define again the array.
                                    ExactR = False
                                    AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_SideBase, MyB, MySoils, SL, SLPtp, Re, Windex _
                                    , UserSoilCase1, Xground, Zground, UseCustomLineMode, BL_PT1, BL_PT2, Aact, Apas, Sg, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, ExactR, rPt, OptReturnTCoordByParameters, False, MyScratch, OptRecordScratch, P3.WallSections, P3)

                                    ' The outcome is read from this instance's fields after the
                                    ' call.
                                    If FSrotExists Then
                                        FS = FSrot
                                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                                        If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then PassSlicesToTemporarySurface(Me, DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(ClimbSurfaceIntermediateIndex), FS)
                                        'Call and update the slope stabilization forces:
                                        Call CallSoilNailMobilization(MyN, DS, tempUserCode, DR_SideBase, MyB, MySoils, SL, SLPtp, Re, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, BL_PT1, BL_PT2, Aact, Apas, Sg, UseSlopeCodeB, y3Dmin, y3Dmax, ExactR, rPt, OptReturnTCoordByParameters, MyScratch, OptRecordScratch, P3)

                                        ' Mobilization above runs for every trial with a factor,
                                        ' before these checks. The forces copied below therefore
                                        ' belong to the surface that set the new minimum. Strict <
                                        ' keeps the first of equal factors.
                                        If FS < Fmin Then
                                            tempSTR = "Stage " & MyN & ": Slope Stability => "
                                            tempSTR = tempSTR & "x= " & Math.Round(SLP(i, ii).X, 2) & " , y= " & Math.Round(SLP(i, ii).Y, 2) & " , r= " & Math.Round(Re, 2)
                                            tempSTR = tempSTR & ", FSrotation= " & Math.Round(FS, 3) & vbNewLine
                                            Calc_Message = tempSTR
                                            'Copy the slope point values:
                                            SLP(i, ii).FSrot = FS
                                            Fmin = FS
                                            SLP(i, ii).FSrotExists = True
                                            Update_TXTbox(TXT_Up, tempSTR)
                                        End If
                                        'Save the smallest rotation slice data to SF:
                                        If FS < ReqFS Then
                                            ' Overall minimum across all centers: this instance's
                                            ' state, slices and nail and reinforcement forces are
                                            ' copied out, and SF's side is set to the side passed
                                            ' in.
                                            ReqFS = FS
                                            Copy(Me, SF)
                                            CopySlices(Me, SF)
                                            CopySoilNailForceToSoilNails(MyN, Me, DS)
                                            CopySoilReinfForceToSoilReinfs(MyN, Me, DS)
                                            SF.DR_Side = DR_SideBase
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            Next
                        Next
                    Next
                Next
            Next

            'Find the slope coordinates corresponding to the critical rotation:
            FS = 10000000000
            ' Picks the grid point with the lowest per-center minimum as the stage's critical
            ' point. This is the center of the surface copied to SF; ties go to the first point in
            ' i, then ii order.
            If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                For i = 0 To nXleft
                    For ii = 0 To nYleft
                        If SLP(i, ii).FSrotExists Then
                            If SLP(i, ii).FSrot < FS Then
                                DS.Staging(0).S(MyN).SLPcrit = SLP(i, ii)
                                FS = SLP(i, ii).FSrot
                            End If
                        End If
                    Next
                Next
            End If
        End Sub


        ''' <summary>
        ''' Wedge search: uses a single point SLP(0, 0) at (Xc, Yc) and tries every pair of division
        ''' points on the base line from BL_PT1 to BL_PT2 as the wedge's two base ends. Each pair
        ''' runs under the same active and passive sweeps as the circular search.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityWedgeIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, _
ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, _
ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, ii, j, jj, jSa, jSf As Integer
            Dim Xc, Yc, Rs, Re, Xe, Ye, DXX, DYY, ARs, ARe As Double
            Dim tempSTR As String
            Dim FS As Double = 1000000
            Dim ReqFS As Double = 1000000
            Dim Dmx, Dmy, Dr, Tmp As Double
            Dim ExactR As Boolean
            Dim Sg As SurfaceLine
            Sg = New SurfaceLine()
            Dim OptReturnTCoordByParameters As Boolean
            Dim UseExactCoord As Boolean
            'the slope analysis no longer checks if the slope case is acceptable, the calling function should already take care of this
            UseExactCoord = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)
            Dim Aact As Double = SL.A_act
            Dim Apas As Double = SL.A_pas
            ' The parameter shadows the field, so Me is needed to store the side on this instance.
            Me.DR_Side = DR_Side
            Dim nXleft As Integer = 0
            Dim nYleft = 0
            Dim nR = SL.nR
            ' Same box placement as the circular search; the wedge trials take only the corner
            ' (Xc, Yc) as their point.
            If Not UseExactCoord Then
                'In this case we ignore SL.xc and sl.yc since they are overridden by SLwall.x and .top
                '
                Xc = DS.Staging(Windex).MyWall.X + SL.xL
                DXX = DS.Staging(Windex).MyWall.X + SL.xR
                Yc = DS.Staging(Windex).MyWall.Top + SL.yT
                DYY = DS.Staging(Windex).MyWall.Top + SL.yB

                Dim Angle1, Side1 As Double
                Angle1 = FindAnglefromX(DXX, DYY, Xc, Yc)
                Angle1 = Angle1 - 3 * Math.PI / 2 + SL.Rotation * Math.PI / 180
                Side1 = Math.Sqrt((DXX - Xc) ^ 2 + (DYY - Yc) ^ 2)
                Dmx = Side1 * Math.Sin(Angle1)
                Dmy = -Side1 * Math.Cos(Angle1)
                Dmx = Dmx / SL.nX
                Dmy = Dmy / SL.nY
            Else
                'ignore SLwall.L SLwall.X SLwall.top yB yT xl xR
                Xc = SL.Xc
                DXX = Xc + SL.DXX
                Yc = SL.Yc
                DYY = Yc + SL.DZZ
                Dmx = (DXX - Xc) / SL.nX
                Dmy = (DYY - Yc) / SL.nY
            End If
            nXleft = 0
            nYleft = 0
            Dim BL_PT1, BL_PT2, rPt As Dpoint


            BL_PT1 = New Dpoint
            BL_PT2 = New Dpoint
            rPt = New Dpoint

            BL_PT1.X = SL.BL_PT1.X
            BL_PT1.Y = SL.BL_PT1.Y
            BL_PT2.X = SL.BL_PT2.X
            BL_PT2.Y = SL.BL_PT2.Y
            ' Orders the base ends so BL_PT1 has the smaller X. Example: (12, -5) and (4, -8) are
            ' swapped, giving dx = 8 and dy = 3.
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                BL_PT2.X = SL.BL_PT1.X
                BL_PT2.Y = SL.BL_PT1.Y
                BL_PT1.X = SL.BL_PT2.X
                BL_PT1.Y = SL.BL_PT2.Y
            End If

            ReDim SLP(nXleft, nYleft)


            Dim ARot As Double = SL.Rotation * Math.PI / 180
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = False
            ReqFS = 1000000

            ' Number of base-line divisions; negative values are clamped to 0, which leaves no
            ' pairs and therefore no trials.
            nR = SL.BL_Ndiv
            nR = Math.Max(nR, 0)


            Dim SLPm As New SlopePoint
            Dim AAct0As = Aact, AAct0Af = AAct0As
            Dim iBLKa = 0
            Dim LineType As String = "Block"
            If SL.Sweep_ActUse Then
                iBLKa = SL.Sweep_ActN
                AAct0As = Aact - SL.Sweep_Act
                AAct0Af = Aact + SL.Sweep_Act
                LineType &= "+ACTsweep"
            End If

            Dim APas0As = Apas, APas0Af = Apas
            Dim iBLKf As Integer = 0
            If SL.Sweep_PasUse Then
                iBLKf = SL.Sweep_PasN
                APas0As = Apas - SL.Sweep_Pas
                APas0Af = Apas + SL.Sweep_Pas
                LineType &= "+PASsweep"
            End If
            TypeDescribe = LineType
            SLP(0, 0).X = Xc
            SLP(0, 0).Y = Yc
            SLP(0, 0).FSrotExists = False
            ' Counting pairs with the same nested loops as the search gives nR(nR+1)/2, e.g. 6
            ' pairs for nR=3, then times the sweep counts. With nR=0 the array is empty and the
            ' stage stays uncalculated.
            If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then
                Dim iTot = -1
                For i = 0 To nR - 1
                    For jj = i + 1 To nR
                        iTot += 1
                    Next
                Next
                iTot = ((iTot + 1) * (iBLKa + 1) * (iBLKf + 1)) - 1
                ReDim DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(iTot)
            End If
            Dim SlopeSurfaceIntermediateIndex As Integer = -1
            Dim Fmin As Double = 1000000
            Dim dx = BL_PT2.X - BL_PT1.X
            Dim dy = BL_PT2.Y - BL_PT1.Y
            Dim BLK1, BLK2 As Dpoint
            BLK1 = New Dpoint
            BLK2 = New Dpoint
            ' Division points lie at fractions i/nR along the base line. With nR=4, dx=8 and a
            ' start at x=4 they fall at 4, 6, 8, 10, 12; jj > i keeps the second end after the
            ' first along the line.
            For i = 0 To nR - 1
                BLK1.X = BL_PT1.X + (dx * i / nR)
                BLK1.Y = BL_PT1.Y + (dy * i / nR)
                For jj = i + 1 To nR
                    BLK2.X = BL_PT1.X + (dx * jj / nR)
                    BLK2.Y = BL_PT1.Y + (dy * jj / nR)
                    For jSa = 0 To iBLKa
                        ' Same sweep stepping as the circular search, from Aact - Sweep_Act to
                        ' Aact + Sweep_Act.
                        If ((SL.Sweep_ActUse = True) And (iBLKa > 0)) Then Aact = AAct0As + ((2 * SL.Sweep_Act * jSa / iBLKa))
                        For jSf = 0 To iBLKf
                            If ((SL.Sweep_PasUse = True) And (iBLKf > 0)) Then Apas = APas0As + ((2 * SL.Sweep_Pas * jSf / iBLKf))
                            Try
                                SLPm = SLP(0, 0)
                                ' The slot name records both base ends, while the stored point is
                                ' always SLP(0, 0).
                                If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then
                                    SlopeSurfaceIntermediateIndex += 1
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex) = New SurfaceLine
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex).ResetPropertyNamesIndexST(0)
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex).Property1(0) = -1
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex).Property2(0) = SLPm.X
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex).Property3(0) = SLPm.Y
                                    DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex).MyName = "Slope search surface, Wedge xWL= " & Math.Round(BLK1.X, 3) & ", zWL= " & Math.Round(BLK1.Y, 3) & ", xWR= " & Math.Round(BLK2.X, 3) & ", zWR= " & Math.Round(BLK2.Y, 3)
                                End If
                                ' Stored on the instance before the case analysis, which receives
                                ' the same BLK1 and BLK2 as its base ends.
                                Me.BLK1 = BLK1
                                Me.BLK2 = BLK2
                                ExactR = False
                                AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLPm, Re, Windex _
                                , UserSoilCase1, Xground, Zground, UseCustomLineMode, BLK1, BLK2, Aact, Apas, Sg, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, ExactR, rPt, OptReturnTCoordByParameters, False, MyScratch, OptRecordScratch, P3.WallSections, P3)
                                If FSrotExists Then
                                    FS = FSrot
                                    DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                                    If DS.Staging(0).S(MyN).OptionStoreIntermediateSlopes Then PassSlicesToTemporarySurface(Me, DS.Staging(0).S(MyN).SlopeSurfaceIntermediate(SlopeSurfaceIntermediateIndex), FS)
                                    'Call and update the slope stabilization forces:
                                    Call CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLPm, Re, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, BL_PT1, BL_PT2, Aact, Apas, Sg, UseSlopeCodeB, y3Dmin, y3Dmax, ExactR, rPt, OptReturnTCoordByParameters, MyScratch, OptRecordScratch, P3)
                                    ' With one point, Fmin and ReqFS track the same overall
                                    ' minimum. The message reports the left edge of the first
                                    ' slice and the right edge of the last.
                                    If FS < Fmin Then
                                        tempSTR = "Stage " & MyN & ": Slope Stability => "
                                        Dim nS = Slices.GetUpperBound(0)
                                        tempSTR = tempSTR & "Wedge XL= " & Math.Round(Slices(0).Xs1, 3) & ", ZL= " & Math.Round(Slices(0).ZT1, 3) & " and XR= " & Math.Round(Slices(nS).Xs2, 3) & ", ZR= " & Math.Round(Slices(nS).ZT2, 3)
                                        tempSTR = tempSTR & ", FS= " & Math.Round(FS, 3) & vbNewLine
                                        Calc_Message = tempSTR
                                        SLP(0, 0).FSrot = FS
                                        Fmin = FS
                                        SLP(0, 0).FSrotExists = True
                                        Update_TXTbox(TXT_Up, tempSTR)
                                    End If
                                    'Save the smallest rotation slice data to SF:
                                    If FS < ReqFS Then
                                        ReqFS = FS
                                        Copy(Me, SF)
                                        CopySlices(Me, SF)
                                        CopySoilNailForceToSoilNails(MyN, Me, DS)
                                        CopySoilReinfForceToSoilReinfs(MyN, Me, DS)
                                        SF.DR_Side = DR_Side
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                    Next
                Next
            Next

            'Find the slope coordinates corresponding to the critical rotation:
            FS = 10000000000
            ' With one point this copies SLP(0, 0) to SLPcrit only when some trial returned a
            ' factor.
            If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                For ii = 0 To nXleft
                    For j = 0 To nYleft
                        If SLP(ii, j).FSrotExists Then
                            If SLP(ii, j).FSrot < FS Then
                                DS.Staging(0).S(MyN).SLPcrit = SLP(ii, j)
                                FS = SLP(ii, j).FSrot
                            End If
                        End If
                    Next
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
