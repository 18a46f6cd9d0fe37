' Members of the building that draw its label and a grey outline of an inactive building in 2D
' section views, clear and rebuild its stage-indexed loads, and compute a relief load for the soil
' level at the underside of its mat. They also turn the footing grid's outer ring into a base
' surcharge polygon or a vertex list, and grow or shift every per-stage array when stages are
' added or inserted. A stage index (MyN, nST) selects the slot in the per-stage arrays of
' footings, columns, beams, floors, walls and BaseArea. AddStage must size those arrays before
' CopyStage writes into the new slot. Calc_LoadsGenMat computes loads for every stage and then
' calls GenerateBuildingMat, which sums the footing loads of each stage into BaseArea.
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building

        '-- 3D material Slabs (basement)

        Public Sub Draw_Name2D(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean, ByVal OptForceX As Boolean, ByRef Xuser As Double)

            'check for drawing limits
            If DrawWithinLimits = True Then
                ' The label is skipped when DrawWithinLimits is set and the roof elevation GradeEL
                ' + H lies outside the view's vertical range.
                If GradeEL + H > MyG.Ymax Or GradeEL + H < MyG.Ymin Then Exit Sub
            End If

            Dim i, j As Integer
            Dim MyFont As New Font("Arial", 8, FontStyle.Bold)
            Dim MyBrush As New SolidBrush(Color.Red)
            If OptForceX = True Then
                ' World x maps to pixels as Xo + (x - Xmin) * SCLx. For example, Xo=50, Xmin=0 and
                ' SCLx=5 put Xuser=15 at pixel 125.
                i = Xo + (Xuser - MyG.Xmin) * SCLx
            Else
                ' The footprint spans X0 - Xwidth to X0, so this anchors the label at mid-span.
                ' For example, X0=20 and Xwidth=10 give x=15.
                i = Xo + (X0 - Xwidth / 2 - MyG.Xmin) * SCLx
            End If

            ' Pixel rows grow downward, hence Ymax minus the elevation. The extra 15 pixels lift
            ' the text above the roof line.
            j = Zo + (MyG.Ymax - (GradeEL + H)) * SCLz - 15

            ' Text for a building that is inactive in stage MyN is drawn light grey instead of
            ' red.
            If IsActive(MyN) = False Then
                MyBrush.Color = Color.LightGray
            End If

            Dim s As String = Me.Name
            ' Any measuring or drawing error is swallowed, so a failed label never aborts the rest
            ' of the paint.
            Try
                Dim sizeF As System.Drawing.SizeF = g.MeasureString(s, MyFont)
                ' This shifts the text left by half its measured width so it is centred on the
                ' anchor. The result is rounded into the Integer i.
                i = i - sizeF.Width / 2
                g.DrawString(s, MyFont, MyBrush, i, j)
            Catch ex As Exception

            End Try
            MyFont.Dispose()
            MyBrush.Dispose()

        End Sub

        Public Sub Draw_BuildingDeactivated(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean)

            'check for drawing limits
            If DrawWithinLimits = True Then
                If GradeEL + H > MyG.Ymax Or GradeEL + H < MyG.Ymin Then Exit Sub
            End If

            Dim myPen As Pen = New Pen(Color.LightGray)
            myPen.Width = 1
            myPen.DashStyle = Drawing2D.DashStyle.DashDot

            Dim x1, z1, Bx, By As Integer

            ' The rectangle's left edge is X0 - Xwidth and its top is the roof elevation GradeEL +
            ' H.
            x1 = Xo + (X0 - Xwidth - MyG.Xmin) * SCLx
            z1 = Zo + (MyG.Ymax - (GradeEL + H)) * SCLz
            Bx = (Xwidth) * SCLx

            Dim Total_Thickness As Double
            ' The height is already in pixels: H when floors exist, plus Hb when basements exist.
            ' For example, H=30, Hb=10 and SCLz=2 give 80 pixels. With neither, the rectangle is
            ' flat.
            If nFloors > 0 Then
                Total_Thickness = H * SCLz
            End If
            If nBasement > 0 Then
                Total_Thickness += Hb * SCLz
            End If

            By = Total_Thickness

            g.DrawRectangle(myPen, x1, z1, Bx, By)
            myPen.Dispose()

        End Sub

        Public Sub Reset_BuildingLoads(ByRef MyN As Integer)

            'foots
            Dim i, j As Integer
            Dim u1, v1, w1 As Integer

            ' Each element group sits in its own Try, so an unallocated array in one group does
            ' not stop the others from being cleared. Only stage MyN is zeroed.
            Try

                u1 = Foot.GetUpperBound(0)
                v1 = Foot.GetUpperBound(1)
                For i = 0 To u1
                    For j = 0 To v1

                        Foot(i, j).P(MyN) = 0

                    Next
                Next

            Catch ex As Exception

            End Try

            'colums
            Try

                u1 = Columns.GetUpperBound(0)
                v1 = Columns.GetUpperBound(1)
                w1 = Columns.GetUpperBound(2)
                ' The third dimension is the outer loop. Both top and bottom loads of every column
                ' are cleared for stage MyN.
                For j = 0 To w1
                    For i = 0 To u1
                        For IY2 = 0 To v1
                            Columns(i, IY2, j).Pt(MyN) = 0
                            Columns(i, IY2, j).Pb(MyN) = 0
                        Next
                    Next
                Next

            Catch ex As Exception

            End Try

            'beams
            Try

                u1 = Beams.GetUpperBound(0)
                For i = 0 To u1
                    ' The vertical end values R1z and R2z of each beam are cleared for stage MyN.
                    Beams(i).R1z(MyN) = 0
                    Beams(i).R2z(MyN) = 0
                Next

            Catch ex As Exception

            End Try

        End Sub

        Public Sub CALC_BuildingReliefLoad(ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef MyB As Boring,
                                           ByRef GWT As GroundWaterStageData, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
                                           ByRef DS As DesignSection, ByRef MyWres As WallResults, ByRef MyScratch As ScratchWriter,
                                           ByRef P3 As Project3D_Deep)

            Dim Zmat As Double
            ' Zmat is the underside of the mat: Hb below grade with a basement, otherwise the slab
            ' thickness FloorTBase. For example, GradeEL=100 and Hb=12 give 88.
            If nBasement > 0 Then
                Zmat = GradeEL - Hb
            Else
                Zmat = GradeEL - FloorTBase
            End If

            Dim IY As Integer


            Dim X1w, X2w As Double 'coordinate alle estremitx' della parete
            X1w = X0
            X2w = X0 - Xwidth

            Dim zw1, zw2 As Double ' coordinate terreno di scavo
            ' An end at or left of the wall X takes GWT.Z as its ground surface; otherwise it
            ' takes GWT.Zexc.
            If X1w <= MyW.X Then
                zw1 = GWT.Z
            Else
                zw1 = GWT.Zexc
            End If

            If X2w <= MyW.X Then
                zw2 = GWT.Z
            Else
                zw2 = GWT.Zexc
            End If

            Try
                ' A custom surface overrides both ends. If evaluating it throws, the values chosen
                ' above are kept.
                If GWT.UseCustomSurface = True Then
                    zw1 = GWT.CustomSurface.Y_Surface(X1w)
                    zw2 = GWT.CustomSurface.Y_Surface(X2w)
                End If
            Catch ex As Exception

            End Try

            Dim Umat, U1, U2 As Double
            ' Water pressure is evaluated at each building end at mat depth, along the wall's Y.
            U1 = Water_UatXYZ(MyN, GWT, MyW, ST, ST, X1w, Zmat, MyW.Y, MyU, DS.ProjectInfo, DS, MyWres, P3)
            U2 = Water_UatXYZ(MyN, GWT, MyW, ST, ST, X2w, Zmat, MyW.Y, MyU, DS.ProjectInfo, DS, MyWres, P3)

            Dim s1, s2, Smat As Double

            ' SVE is evaluated at each end at mat depth with that end's surface and water
            ' pressure. Those values feed the averaged load below.
            s1 = SVE(P3.Slabs, MyN, X1w, Zmat, zw1, U1, ST, MyB, MyW, True, MyU, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)
            s2 = SVE(P3.Slabs, MyN, X2w, Zmat, zw2, U2, ST, MyB, MyW, True, MyU, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)

            ' The mean of the two end values is applied over the plan area. For example, s1=2,
            ' s2=4 and a 10 x 5 plan give 0.5*6*50 = 150.
            Smat = 0.5 * (s1 + s2) * Ywidth * Xwidth

            ' This temporary rectangular mat has stage arrays sized MyN+1, so index MyN is valid,
            ' and only stage MyN is filled.
            Dim MyF As New Footing(False)
            With MyF
                .Shape = FootingShapes.MAT_Rectangular

                .Bx = Xwidth
                .By = Ywidth

                .z = New Double(MyN) {}
                .IsActive = New Boolean(MyN) {}
                .P = New Double(MyN) {}
                .AverageLoad = New Boolean(MyN) {}
                .TreatAsPointLoad = New Boolean(MyN) {}

                .Dyw = MyW.W()

                ' The load mesh spacing is one tenth of each side.
                .Dx = .Bx / 10.0
                .Dy = .By / 10.0

                .nMin = 2

                ' The mat is centred in plan at the midpoint of the two ends and at Y0 + Ywidth/2.
                .x = (X1w + X2w) / 2.0
                .y = Ywidth / 2.0 + Y0


                .z(MyN) = Zmat
                ' The load is stored negative, opposite in sign to Smat.
                .P(MyN) = -Smat
                .IsActive(MyN) = True
            End With

            Try
                ' A failure is reported in a message box, not rethrown, so the caller continues.
                Calculate_Footing_Sx_Wall(MyF, MyN, ST, MyWres, True, DS, 1.0, MyW, MyScratch, P3)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Calc Bldg Relief load.")
            End Try

            IY = IY
        End Sub


        Public Sub GenerateBuildingMat(OptionCalcLoadsB As Boolean, ByRef p3 As Project3D_Deep)

            ' Any runtime error jumps to eh and leaves silently, which can leave BaseArea partly
            ' filled.
            On Error GoTo eh
            'for each floor level generate a slab
            If UseBaseSlab = False Then
            Else
                Dim KstageN As Integer
                KstageN = Me.IsActive.GetUpperBound(0)

                ' BaseArea is created on first use, or recreated when its stage arrays are shorter
                ' than the building's. Recreating discards earlier vertices and values.
                If BaseArea Is Nothing Then
                    BaseArea = New UniformAreaSurcharge(0, KstageN, Nothing, Nothing, Me.Foot(0, 0).z,
                                                                              0.0, 1.0, "Building base " & Me.Name)
                    BaseArea.MyColor = Color.DarkGray
                Else
                    Dim MyOldSize As Integer
                    If BaseArea.IsActive IsNot Nothing Then MyOldSize = BaseArea.IsActive.GetUpperBound(0) Else MyOldSize = -1
                    If MyOldSize < KstageN Then
                        BaseArea = New UniformAreaSurcharge(0, KstageN, Nothing, Nothing, Me.Foot(0, 0).z,
                                                                                      0.0, 1.0, "Building base " & Me.Name)
                    End If
                    BaseArea.MyColor = Color.DarkGray
                End If

                Dim i, j, n As Integer
                n = Me.Foot.GetUpperBound(0)
                Dim m As Integer = Me.Foot.GetUpperBound(1)

                Dim np As Integer
                ' Last index 2n+2m gives 2n+2m+1 slots. The four loops write (n+1)+m+n+m points,
                ' so Foot(0,0) appears at both ends and the polygon is closed. For example, n=2
                ' and m=1 give 7 points.
                np = n + m * 2 + n
                ReDim BaseArea.X(np)
                ReDim BaseArea.Y(np)
                np = -1
                For i = 0 To n
                    np = np + 1
                    BaseArea.X(np) = Foot(i, 0).x
                    BaseArea.Y(np) = Foot(i, 0).y
                Next
                For j = 1 To m
                    np = np + 1
                    BaseArea.X(np) = Foot(n, j).x
                    BaseArea.Y(np) = Foot(n, j).y
                Next
                For i = n - 1 To 0 Step -1
                    np = np + 1
                    BaseArea.X(np) = Foot(i, m).x
                    BaseArea.Y(np) = Foot(i, m).y
                Next
                For j = m - 1 To 0 Step -1
                    np = np + 1
                    BaseArea.X(np) = Foot(0, j).x
                    BaseArea.Y(np) = Foot(0, j).y
                Next

                Dim Area As Double, A2 As Double
                ' The net area is taken from the closed perimeter polygon.
                Area = Region_Area(BaseArea.X, BaseArea.Y, True)
                ' The base slab's own weight is plan area times the unit weight of the first
                ' concrete times FloorTBase.
                A2 = Area * p3.Concrete(0).g * Me.FloorTBase
                Dim Hmat As Double
                ' Hmat stays 0 without basements, so the surcharge sits just below the slab.
                If Me.nBasement > 0 Then Hmat = Me.Hb


                'Option to calculate loads at ppost process/design time
                If OptionCalcLoadsB = True Then
                    ' KstageN is reused as the loop counter, running over every stage of the
                    ' building.
                    For KstageN = 0 To IsActive.GetUpperBound(0)
                        BaseArea.IsActive(KstageN) = Me.IsActive(KstageN)

                        ' Each stage starts from the slab weight and adds the loads of footings
                        ' active in that stage.
                        Dim Ptot As Double = A2

                        For i = 0 To n
                            For j = 0 To m
                                If Me.Foot(i, j).IsActive(KstageN) = True Then
                                    Ptot += Me.Foot(i, j).P(KstageN)
                                End If

                            Next
                        Next

                        ' The stage total is spread as a uniform pressure over the polygon area.
                        BaseArea.qZ(KstageN) = Ptot / Area
                        BaseArea.Z(KstageN) = Me.GradeEL - Me.FloorTBase - Hmat

                    Next
                Else

                End If
            End If
            Exit Sub
eh:
        End Sub

        Public Sub Calc_LoadsGenMat(ByRef P3 As Project3D_Deep, ByRef nST As Integer, ByRef MyI As ProjectInformation, Optional OptResetLoads As Boolean = False)
            ' The optional reset clears only stage nST before loads are recomputed.
            If OptResetLoads = True Then Reset_BuildingLoads(nST)

            'Carica terreno
            For i = 0 To nST
                Dim OptOpenClad As Boolean

                If i = 0 Then OptOpenClad = True

                ' Loads for stages 0..nST are computed before GenerateBuildingMat sums them.
                CALC_BuildingLoads(i, OptOpenClad, MyI, P3)
            Next

            'Genera la plane load area
            GenerateBuildingMat(True, P3)

        End Sub

        Public Function GeneratePerimeterNodes(Optional ReferenceToBuildingStart As Boolean = True) As List(Of Vertex)

            Dim L As New List(Of Vertex)

            '------------------------------------------------
            'enumerating nodes clockwise

            Dim n_foot As Integer = Foot.GetUpperBound(0) 'x
            Dim m_foot As Integer = Foot.GetUpperBound(1) 'y

            ' The arrays hold 2n+2m points. Unlike the mat polygon, the left-column loop stops at
            ' j=1, so Foot(0,0) appears once and the ring is open. For example, n=2 and m=1 give
            ' 3+1+2+0 = 6 points.
            Dim MyV2(n_foot * 2 + m_foot * 2 - 1) As Double
            Dim MyV3(n_foot * 2 + m_foot * 2 - 1) As Double

            Dim i, j, n, indx As Integer

            'generation of perimeter nodes
            n = -1

            For i = 0 To n_foot
                n = n + 1
                MyV2(n) = Foot(i, 0).x
                MyV3(n) = Foot(i, 0).y
            Next

            For j = 1 To m_foot
                n = n + 1
                MyV2(n) = Foot(n_foot, j).x
                MyV3(n) = Foot(n_foot, j).y
            Next

            For i = n_foot - 1 To 0 Step -1
                n = n + 1
                MyV2(n) = Foot(i, m_foot).x
                MyV3(n) = Foot(i, m_foot).y

            Next

            For j = m_foot - 1 To 1 Step -1
                n = n + 1
                MyV2(n) = Foot(0, j).x
                MyV3(n) = Foot(0, j).y
            Next

            'riporto a zero perimetro
            If ReferenceToBuildingStart = True Then
                ' All points are shifted so the bottom-left reference node becomes the origin.
                Dim MyVertex As Vertex = GetBottomLeftReferenceNode()

                For indx = 0 To n
                    MyV2(indx) += -MyVertex.x
                    MyV3(indx) += -MyVertex.y
                Next

            End If

            'Generate output List of vertices
            For indx = 0 To n
                Dim ToAdd As New Vertex(MyV2(indx), MyV3(indx))
                L.Add(ToAdd)
            Next

            Return L

        End Function

        Public Function GeneratePerimeterNodes3D(ReferenceToBuildingStart As Boolean, OptForceEL As Boolean, UserEL As Double) As List(Of Node3D)

            Dim L As New List(Of Vertex)
            ' The 2D ring is reused, so node order and the origin shift match
            ' GeneratePerimeterNodes.
            L = GeneratePerimeterNodes(ReferenceToBuildingStart)
            Dim L3D As New List(Of Node3D)

            Dim EcurrentStage As Double = 0
            ' Z is 0 for every node unless OptForceEL supplies UserEL.
            If OptForceEL = True Then EcurrentStage = UserEL

            For Each V In L
                L3D.Add(New Node3D With {.X = V.x, .Y = V.y, .Z = EcurrentStage})
            Next

            Return L3D

        End Function

        Public Sub AddStage(ByVal nST As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

            Dim a, b, i, j, K As Integer

            ' Existing flags are preserved. The new slot is False until CopyStage fills it.
            ReDim Preserve IsActive(nST)

            'allocate results for new stage--------------------
            Try

                a = Me.Foot.GetUpperBound(0)
                b = Me.Foot.GetUpperBound(1)
                For i = 0 To a
                    For j = 0 To b
                        ' Each footing grows its own per-stage arrays.
                        Foot(i, j).Add_Stage(nST, DS, P3)
                    Next
                Next

            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR REDIMENSIONING STAGES FOR BUILDING FOOTINGS")
            End Try

            Try
                ReDim Preserve BaseArea.IsActive(nST), BaseArea.qZ(nST), BaseArea.Z(nST)
                ' The new stage starts as a copy of the previous one. With nST=0, index -1 throws
                ' and the Catch ignores it.
                BaseArea.IsActive(nST) = BaseArea.IsActive(nST - 1)
                BaseArea.qZ(nST) = BaseArea.qZ(nST - 1)
                BaseArea.Z(nST) = BaseArea.Z(nST - 1)
            Catch ex As Exception

            End Try

            Try
                a = Me.Floors.GetUpperBound(0)
                b = Me.Floors.GetUpperBound(1)
                K = Me.Floors.GetUpperBound(2)

                Dim r As Integer
                For r = 0 To K
                    For i = 0 To a
                        For j = 0 To b
                            Dim Nx As Integer

                            Try
                                Nx = Floors(i, j, r).X.GetUpperBound(0)
                            Catch ex As Exception
                                ' If a floor has no vertex array, 3 is passed instead.
                                Nx = 3
                            End Try


                            Floors(i, j, r).Redim_ForStages(nST, Nx)

                        Next
                    Next
                Next

            Catch ex As Exception

            End Try


            Try
                a = Me.Columns.GetUpperBound(0)
                b = Me.Columns.GetUpperBound(1)
                K = Me.Columns.GetUpperBound(2)
                Dim r As Integer
                For r = 0 To K
                    For i = 0 To a
                        For j = 0 To b
                            Columns(i, j, r).Redim_ForStages(nST)

                        Next

                    Next
                Next

            Catch ex As Exception

            End Try

            Try
                a = Me.Beams.GetUpperBound(0)
                For i = 0 To a

                    Dim Nx As Integer

                    Try
                        Nx = Beams(i).SupportsItems.GetUpperBound(0)
                    Catch ex As Exception
                        ' A beam whose SupportsItems is unallocated is sized with 0.
                        Nx = 00
                    End Try

                    Beams(i).Redim_ForStages(nST, Nx)
                Next
            Catch ex As Exception

            End Try

            Try
                a = Me.Walls.GetUpperBound(0)
                For i = 0 To a
                    ReDim Preserve Walls(i).IsActive(nST)
                Next


            Catch ex As Exception

            End Try

            Try

                ' CopyStage runs last, after every array has the nST slot, and copies stage nST-1
                ' into it.
                CopyStage(nST - 1, nST, DS, P3)

            Catch ex As Exception

            End Try


        End Sub

        Public Sub InsertStage(ByRef n As Integer, ByRef nOLD As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            'insert a stage with
            If n = nOLD Then
                AddStage(nOLD + 1, DS, P3)
            Else
                Dim j, i As Integer
                'note that to shift until  j > n so the highest stage number will be nnew-1=nold (before)
                'I_Shift B>(B+1)  B>n+1, so B=nOLD .. N+1  B+1= nOLd+1 .. n+2
                AddStage(nOLD + 1, DS, P3)
                ' Copying runs from the top down, so each stage moves up one before its slot is
                ' overwritten. For example, nOLD=4 and n=2: AddStage copies 4 to 5, then 3 to 4
                ' and 2 to 3, leaving stages 2 and 3 identical.
                For j = nOLD To n + 1 Step -1
                    i = j - 1
                    CopyStage(i, j, DS, P3)
                Next j
            End If
        End Sub

        Public Sub InsertStage(ByVal MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim NOLD As Integer = Me.IsActive.GetUpperBound(0)

            Try
                ' A slot is added only while the building has fewer stages than the design
                ' section.
                If Me.IsActive.GetUpperBound(0) < DS.GetNumberOfStages Then
                    Call AddStage(NOLD + 1, DS, P3)
                End If
            Catch ex As Exception
            End Try


            ' Stages above MyN are shifted up by one, top first. For example, NOLD=3 and MyN=1
            ' copy 2 to 3, then 1 to 2.
            For i = NOLD To MyN + 1 Step -1
                Call CopyStage(i - 1, i, DS, P3)
            Next i
        End Sub

    End Class

End Module
End Namespace
