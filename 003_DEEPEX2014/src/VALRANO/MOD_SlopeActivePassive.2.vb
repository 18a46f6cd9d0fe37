' Finds the critical passive wedge for stage MyN and stores its horizontal force in FX, with the
' best surface and its slices copied into SF. When OptUseCustomSurface is set, the given line SLL
' is evaluated once instead. Otherwise a coarse grid over left and right end positions picks a
' starting surface. That surface is then refined one node at a time, with per-node step sizes that
' grow after a successful move and halve after all directions fail. SearchSurface holds the
' current best surface and TrialSurface holds the snapshot used for extrapolation, and every
' accepted improvement copies the object's state into SF.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DeepCalculator
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive
    Partial Public Class CriticalFailureSearch : Inherits SlidingSurface


        '*****************************************************************************************************************
        'This full version of the subroutine calculates the critical passive failure surface by means of 
        'iteration of X Right and X Left positions followed by perturbation of the surface nodes
        Public Sub AnalyzePassiveSurfaceAutoIterationFull(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef RS_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Windex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean, ByRef SLL As SurfaceLine, ByRef P3 As Project3D_Deep)

            Dim BMAX As Boolean
            Dim BMIN As Boolean
            ' Lowest horizontal force found so far; both the grid stage and the node stage only
            ' accept a surface whose force is below this value.
            Dim Critical_FS As Double
            Dim FSw As Double
            Dim AcceptCrit As Boolean
            Dim ChooseMaxValue As Boolean
            Dim NewCritFound As Boolean
            Dim MySlice As SlopePoint
            Dim ChangeCenterXRight As Boolean
            Dim Mxx As Integer
            Dim DX As Double
            Dim DZ1 As Double
            Dim ChangeCOST As Double
            ' Position of the node being moved, taken before the move so the node can be put back
            ' and the distance moved can be measured.
            Dim PT0 As Dpoint

            TypeDescribe = "Automatic-MonteCarlo search"
            Dim StartFX As Double = 0.0#
            Dim UseKin As Boolean = True
            Dim RC_SideFactor As Double
            Dim TempFX As Double
            Dim FSh As Double
            Dim i As Integer
            Dim PCounter As Integer
            Dim DR_Index As Integer
            Dim SearchIndex As Integer
            Dim nR As Integer
            Dim MyMsg As String
            Dim XLmin As Double
            Dim XRmin As Double
            Dim MyZTop As Double
            Dim MyZBot As Double
            Dim ZOffset As Double
            Dim TempSurface As SurfaceLine
            Dim InitialFS As Double
            Dim CriticalFSh As Double
            Dim MyDX As Double
            Dim MyDZ As Double
            Dim A_act As Double
            Dim A_pas As Double
            Dim PT1 As Dpoint
            Dim PT2 As Dpoint
            Dim PT3 As Dpoint
            Dim SFSearch As SlidingSurface
            Dim MyAngle As Double
            Dim PT1BL As Dpoint
            Dim PT2BL As Dpoint
            Dim AutoMaxIter As Integer
            Dim counter1 As Integer
            Dim dXSeconarySearch As Double
            Dim dZSeconarySearch As Double
            Dim TrialSurface As SurfaceLine
            Dim SearchSurface As SurfaceLine
            Dim ExtrapolatedSurface As SurfaceLine
            Dim XLx As Double
            Dim XRx As Double
            Dim ForceTol As Double
            Dim MaxIterations As Integer
            Dim XLstep As Double
            Dim XRstep As Double
            Dim AutoSum As Double
            Dim XL2 As Double
            Dim XR2 As Double
            Dim XLdeltaMAIN As Double
            Dim XRdeltaMAIN As Double
            Dim TempFX1 As Double
            Dim XL01 As Double
            Dim XL02 As Double
            Dim XR01 As Double
            Dim XR02 As Double
            ' Direction vectors with nine entries (0 to 8), filled by AUTO_SetDirectionVectors and
            ' passed to the node mover together with IteationStp.
            Dim dXi() As Integer
            Dim dZi() As Integer
            Dim Np As Integer
            ' Step sizes for each surface node, horizontal and vertical; they shrink by half when
            ' a node fails in every direction and grow when it moves successfully.
            Dim DeltasH() As Double
            Dim DeltasV() As Double
            Dim NuSegments As Integer
            Dim StartPostion As Integer
            Dim Direction As Integer
            ' Direction counter for the current node; the value 8 is the point at which all
            ' directions are taken as tried for that node.
            Dim IteationStp As Integer
            Dim SlidingSurfaceChanged As Boolean
            Dim SearchTolarance As Double
            Dim ChangeH As Double
            Dim DeltaTol As Double
            Dim ExtrapolateNow As Boolean
            Dim AutoIterationCounter As Integer
            Dim MaxIter As Integer
            Dim JmpCounter As Integer
            Dim MaxJmpCounter As Integer
            ' Count of evaluations that gave no improvement; it is never reset, so 40 failures in
            ' total end the node search.
            Dim StuckMoving As Integer
            Dim MaxstuckMoving As Integer
            Dim MinimizationSearchTime As Date
            Dim MaxElapsedSearchTime As Integer
            Dim InitialX As Integer
            Dim A_NewAct As Double
            Dim A_NewPass As Double
            Dim nSurfR As Integer
            Dim nSurfL As Integer
            Dim ExtrapolatedFX As Double

            'DR_Side determines the direction of active or passive and side, this is different from RS_Side which is for Shoring.
            If RS_Side <= 0 Then
                ' BMIN marks a left or non-positive side and BMAX a right side; both flags go to
                ' the force routine and the node mover.
                BMIN = True
            Else
                BMAX = True
            End If

            ' The force routine receives the complement of RC_Side, for example 0.75 when RC_Side
            ' is 0.25.
            RC_SideFactor = 1 - RC_Side
            TempFX = 0.0#
            FSh = 0.0#

            'Here we need to clean up the nails for iteration process
            TempSurface = New SurfaceLine
            InitialFS = 1000000.0#
            CriticalFSh = 1000000.0#

            ' The nail nodes and their skin frictions are rebuilt for this stage before any trial
            ' surface is evaluated.
            If IncludeNailsInRes Then
                If DS.SoilNails.Count Then
                    For i = 0 To DS.SoilNails.Count - 1
                        'Reset XN and ZN Points to original points to free the memory from garbage
                        DS.SoilNails(i).ResetNailXZ(DS.SoilNails(i).nDIV, DS.SoilNails(i).DL)
                        DS.SoilNails(i).SetNailSkinFrictionsAtEachNode(MyN, DS, MyB, MySoils, tempUserCode, UseCustomLineMode, UseSlopeCodeB, P3.Tiebacks, P3)
                    Next i
                End If
            End If

            A_act = SL.A_act
            A_pas = SL.A_pas
            'In this module in general the DR_Side is set as an negative value respecting RS_Side
            DR_Side = -RS_Side

            DR_Index = 0
            SearchIndex = 0
            nR = SL.nR
            XLmin = SL.Xc
            XRmin = XLmin + SL.DXX
            MyZTop = SL.Yc ' brings top elevation to use to define base of search box
            MyZBot = MyZTop + SL.DZZ
            MyDX = (XRmin - XLmin) / SL.nX
            MyDZ = (MyZBot - MyZTop) / SL.nY
            DR_Index = 0
            SearchIndex = 0
            PT1 = New Dpoint : PT2 = New Dpoint : PT3 = New Dpoint
            PT1.X = SL.BL_PT1.X
            PT1.Y = SL.BL_PT1.Y
            PT2.X = SL.BL_PT2.X
            PT2.Y = SL.BL_PT2.Y

            ' PT1 and PT2 are swapped when needed so that PT1 is always the left end of the base
            ' line.
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                PT2.X = SL.BL_PT1.X
                PT2.Y = SL.BL_PT1.Y

                PT1.X = SL.BL_PT2.X
                PT1.Y = SL.BL_PT2.Y
            End If

            SFSearch = New SlidingSurface

            ' The rotation is converted from degrees to radians.
            MyAngle = SL.Rotation * Math.PI / 180

            ' The stage flag is cleared so that a result from an earlier run is not shown as
            ' current.
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = False

            InitialFS = 1000000.0#

            nR = SL.BL_Ndiv
            ' A negative division count is clamped to zero.
            nR = Math.Max(nR, 0)
            PT1BL = Nothing : PT2BL = Nothing

            ' With a custom surface there is no search: the force of SLL is computed once and
            ' becomes FX.
            If OptUseCustomSurface Then  'Override the search and use the custom surface

                TempFX = Me.CustomSurface_HorizontalForce(BMAX, False, StartFX, MyN, DS, tempUserCode, MyB, MySoils, SL, MySlice,
                                                          FSw, Windex, UserSoilCase1, Xground, Zground,
                                                          UseCustomLineMode, SLL,
                                                          UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK,
                                                          False, False, 0.0#, 0.0#, 0.0#, UseKin, True, Is3D, Width3D,
                                                          UseSVE3DLimit, SVE3Dmax, RC_SideFactor, IncludeNailsInRes, P3)

            Else
                counter1 = -1
                CriticalFSh = 1000000.0#
                dXSeconarySearch = PT2.X - PT1.X
                dZSeconarySearch = PT2.Y - PT1.Y
                TrialSurface = New SurfaceLine
                SearchSurface = New SurfaceLine
                ExtrapolatedSurface = New SurfaceLine

                ' The tolerance is entered as a percentage and converted to a fraction with a
                ' floor of 0.001. For example, 5 becomes 0.05 and 0.01 becomes 0.001.
                ForceTol = SL.ForceTolerance / 100.0#
                ForceTol = Math.Max(ForceTol, 0.001)
                MaxIterations = 5
                AutoSum = 1000.0#
                XLstep = (SL.AUTO_XLmax - SL.AUTO_XLmin) / MaxIterations
                XRstep = (SL.AUTO_XRmin - SL.AUTO_XRmax) / MaxIterations

                ' Both sides start XLx and XRx at the midpoints of their AUTO ranges; the grid
                ' loops below overwrite these values.
                If RS_Side <= 0 Then
                    XLx = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                    XRx = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
                Else
                    XLx = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                    XRx = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
                End If

                If SL.AUTO_DXi <= 0.0# Then SL.AUTO_DXi = 1.0#

                ' Grid spacing: on a left side the XL range is divided by 5 and the XR range by 4.
                ' On a right side the divisors are 4 and 5, capped by MyDXstart. A 20 ft XL range
                ' therefore gives a step of 4 on the left side and at most 5 on the right side.
                If RS_Side <= 0 Then
                    XLdeltaMAIN = Math.Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 5.0#
                    XRdeltaMAIN = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 4.0#
                Else
                    XLdeltaMAIN = Math.Min(Math.Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 4.0#, MyDXstart)
                    XRdeltaMAIN = Math.Min(Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 5.0#, MyDXstart)
                End If
                ' Critical_FS has not been assigned yet, so TempFX1 is passed in as 0.
                TempFX1 = Critical_FS
                If XRdeltaMAIN <= 0.0# Then XRdeltaMAIN = 1.0# 'limit to at least 1 foo (While =0.  it loops indefinately
                If XLdeltaMAIN <= 0.0# Then XLdeltaMAIN = 1.0# 'limit to at least 1 foo (While =0.  it loops indefinately
                ' A very large seed, so that the first accepted grid trial always becomes the
                ' critical one.
                Critical_FS = 1.0E+10
                ' The names cross over: XL01 to XL02 span the AUTO_XR range and are scanned as
                ' XRx, while XR01 to XR02 span the AUTO_XL range and are scanned as XLx.
                XL01 = SL.AUTO_XRmin
                XL02 = SL.AUTO_XRmax
                XR02 = SL.AUTO_XLmax
                XR01 = SL.AUTO_XLmin
                ' On the right side the ground points of SurfaceR that lie left of XL01 are walked
                ' from the wall outward. The lower end of the XRx scan is pulled back to the first
                ' vertical drop, or to the first segment steeper than a slope of -0.7.
                If RS_Side = 1 Then
                    A_NewAct = 0.0#
                    nSurfR = DS.Staging(Windex).S(MyN).SurfaceR.GetUpperBound(0)
                    For i = 1 To nSurfR
                        If DS.Staging(Windex).S(MyN).SurfaceR(i).X < XL01 Then
                            ' Two X values that are equal to 3 decimals make a vertical segment;
                            ' it counts only when it lies below the first surface point.
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(i).X, 3) = Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(i - 1).X, 3) Then 'the surface may be vertical
                                If DS.Staging(Windex).S(MyN).SurfaceR(i).Y < DS.Staging(Windex).S(MyN).SurfaceR(0).Y Then
                                    If i > 1 Then
                                        XL01 = DS.Staging(Windex).S(MyN).SurfaceR(i).X
                                    Else
                                        XL01 = DS.Staging(Windex).S(MyN).SurfaceR(i).X
                                    End If
                                    Exit For
                                End If
                            Else
                                ' Slope of the segment ending at point i. For example, from
                                ' (5,100) to (8,95) the slope is -5/3 = -1.67, which is below
                                ' -0.7, so XL01 becomes 8.
                                A_NewAct = (DS.Staging(Windex).S(MyN).SurfaceR(i).Y - DS.Staging(Windex).S(MyN).SurfaceR(i - 1).Y) / (DS.Staging(Windex).S(MyN).SurfaceR(i).X - DS.Staging(Windex).S(MyN).SurfaceR(i - 1).X)

                                If A_NewAct < -0.7 Then
                                    If i > 1 Then
                                        XL01 = DS.Staging(Windex).S(MyN).SurfaceR(i).X

                                        ' If the steep segment reaches below the wall bottom, the
                                        ' XRx scan is limited to that one segment and its step
                                        ' becomes a tenth of the segment width. A segment from 5
                                        ' to 8 gives a step of 0.3.
                                        If DS.Staging(Windex).S(MyN).SurfaceR(i).Y < DS.Staging(Windex).S(MyN).WallBottomActive Then
                                            'active surface under the retaining wall ignored for now
                                            XL01 = DS.Staging(Windex).S(MyN).SurfaceR(i - 1).X
                                            XL02 = DS.Staging(Windex).S(MyN).SurfaceR(i).X
                                            XRdeltaMAIN = 0.1 * (XL02 - XL01)
                                        End If
                                    Else
                                        'Here we make sure that not to wipe out all potential passive surface
                                        XL01 = DS.Staging(Windex).S(MyN).SurfaceR(i).X
                                    End If
                                    Exit For
                                End If
                            End If
                        End If
                    Next i

                ElseIf RS_Side = -1 Then
                    ' On the left side SurfaceL is walked backward from the point next to its last
                    ' one. The upper end of the XLx scan (XR02) is moved to the first vertical
                    ' drop below the last point, or to the first segment rising more steeply than
                    ' 0.7.
                    A_NewPass = 0.0#
                    nSurfL = DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)
                    'We need to start from the wall as top and by vertcal edge as Nodel surface is reversed posotion
                    For i = DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0) - 1 To 0 Step -1
                        If DS.Staging(Windex).S(MyN).SurfaceL(i).X < XL02 Then
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(i + 1).X, 3) = Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(i).X, 3) Then
                                'Vertical surface at the mid section (here where the active surface is focused)
                                If DS.Staging(Windex).S(MyN).SurfaceL(i).Y < DS.Staging(Windex).S(MyN).SurfaceL(nSurfL).Y Then
                                    If i < nSurfL Then
                                        XR02 = DS.Staging(Windex).S(MyN).SurfaceL(i).X
                                    Else
                                        XR02 = DS.Staging(Windex).S(MyN).SurfaceL(i).X
                                    End If
                                    Exit For
                                End If
                            Else
                                A_NewPass = (DS.Staging(Windex).S(MyN).SurfaceL(i + 1).Y - DS.Staging(Windex).S(MyN).SurfaceL(i).Y) / (DS.Staging(Windex).S(MyN).SurfaceL(i + 1).X - DS.Staging(Windex).S(MyN).SurfaceL(i).X)
                                ' A slope above 0.7 marks the steep face; XR02 moves to the upper
                                ' end of that segment.
                                If A_NewPass > 0.7 Then
                                    'active surface below the retaining wall here is ignored
                                    If i < nSurfL Then
                                        XR02 = DS.Staging(Windex).S(MyN).SurfaceL(i + 1).X
                                        ' If the face lies below the wall bottom, the XLx scan is
                                        ' narrowed to the segment from point i-1 to point i.
                                        If DS.Staging(Windex).S(MyN).SurfaceL(i).Y < DS.Staging(Windex).S(MyN).WallBottomActive Then
                                            XR01 = DS.Staging(Windex).S(MyN).SurfaceL(i - 1).X
                                            XR02 = DS.Staging(Windex).S(MyN).SurfaceL(i).X
                                            XLdeltaMAIN = 0.1 * (XL02 - XL01)
                                        End If
                                    Else
                                        XR02 = DS.Staging(Windex).S(MyN).SurfaceL(nSurfL).X
                                    End If
                                    Exit For
                                End If
                            End If
                        End If
                    Next i

                End If
                ' The outer loop steps XLx downward from XR02 to XR01 and the inner loop steps XRx
                ' upward from XL01 to XL02. The zero-step guards above keep these loops finite.
                For XR2 = XR02 To XR01 Step -XLdeltaMAIN
                    XLx = XR2
                    For XL2 = XL01 To XL02 Step XRdeltaMAIN
                        XRx = XL2
                        ' Builds a trial surface between XLx and XRx in TrialSurface and returns
                        ' its horizontal force in TempFX1; AcceptCrit reports whether the surface
                        ' can be used.
                        AcceptCrit = ExamineSlidingSurfaceToExistingAutoPassive(MyN, Critical_FS, TrialSurface,
                                                            XLx, XRx, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                            Windex, UserSoilCase1,
                                                            UseCustomLineMode, Xground, Zground,
                                                            UseSlopeCodeB, y3Dmin, y3Dmax, MySlice, FSw,
                                                            PT1BL, PT2BL, A_act, A_pas, ChooseMaxValue, PT3,
                                                            NewCritFound, BMAX, TempFX1,
                                                            RS_Side, OptUseEQK, UseKin, Is3D, Width3D, P3)
                        If TempFX1 < 30.0 Then
                            TempFX1 = TempFX1 'stop here
                        End If
                        ' Only accepted trials that lower the force are kept. ChangeCenterXRight
                        ' records that at least one trial was kept.
                        If TempFX1 < Critical_FS And AcceptCrit Then
                            Critical_FS = TempFX1
                            Try
                                ChangeCenterXRight = True
                                ' The winning trial is copied into SearchSurface, so SearchSurface
                                ' ends the grid holding the best surface.
                                TrialSurface.Copy(TrialSurface, SearchSurface)

                                MyMsg = "Auto search xl= " & Math.Round(XLx, 3) & ", xR= " & Math.Round(XRx, 3) & ", FX= " & Math.Round(TempFX1, 3) & DS.ProjectInfo.UnitF & vbCrLf
                                Update_TXTbox(TXT_Up, MyMsg)
                                If MyFRM IsNot Nothing Then
                                    MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next XL2
                Next XR2
                ' After the grid, the state is copied into SF, and TrialSurface is reset to the
                ' best surface so that extrapolation starts from it.
                If ChangeCenterXRight Then
                    Me.Copy(Me, SF)
                    Me.CopySlices(Me, SF)
                    MySlice.FSrotExists = True
                    SearchSurface.Copy(SearchSurface, TrialSurface)
                End If

                AutoMaxIter = SL.AUTO_MaxIter
                ReDim dXi(8)
                ReDim dZi(8)
                AUTO_SetDirectionVectors(dXi, dZi)
                If SearchSurface.PT Is Nothing Then
                    AutoMaxIter = AutoMaxIter
                End If
                ' Np is the last node index of the starting surface; every per-node array below is
                ' sized from it.
                Np = SearchSurface.PT.GetUpperBound(0)
                ReDim DeltasH(Np)
                ReDim DeltasV(Np)
                ' Vertical steps are zeroed at both end nodes, so the surface ends only slide
                ' horizontally.
                AUTO_PassInitialDeltas(DeltasH, DeltasV, SL)
                DeltasV(0) = 0.0#
                DeltasV(Np) = 0.0#
                Direction = 1
                IteationStp = 0
                SearchTolarance = 0.001
                NuSegments = TrialSurface.PT.GetUpperBound(0)
                DeltaTol = MyDXtol
                ' Node walk set-up. On the left side the walk runs from the last node down with
                ' the last node fixed. On the right side it starts before node 0, so the first
                ' step lands on 0, and node 0 is fixed.
                Select Case RS_Side
                    Case -1
                        Mxx = NuSegments
                        Direction = -1
                        DeltasH(Mxx) = 0.0#
                        DeltasV(Mxx) = 0.0#
                    Case 1
                        Mxx = -1
                        Direction = 1
                        DeltasH(0) = 0.0#
                        DeltasV(0) = 0.0#
                End Select
                ' The starting node is kept so that the walk can restart there after a full sweep.
                StartPostion = Mxx
                IteationStp = 6
                ' The refinement runs at least 1500 iterations even if the user value is lower.
                AutoMaxIter = Math.Max(1500, SL.AUTO_MaxIter)
                AutoIterationCounter = 0
                ' MaxIter limits the progress lines shown before the text box is cleared.
                ' MaxJmpCounter is the iteration after which a non-positive critical force ends
                ' the search. MaxstuckMoving limits the total number of failed trials.
                MaxIter = 10
                JmpCounter = 0
                MaxJmpCounter = 100
                StuckMoving = 0
                MaxstuckMoving = 40
                ' The grid minimum is relaxed by 50%, so the unperturbed surface evaluated at
                ' counter1 = 0 is accepted if it is below 1.5 times the grid value. A grid value
                ' of 200 gives a threshold of 300.
                Critical_FS = Critical_FS * 1.5
                SearchTolarance = 0.001
                MinimizationSearchTime = Now
                MaxElapsedSearchTime = 400
                InitialX = 0

                ' InitialX is the fixed end node; the walk jumps over it whenever it is reached.
                If RS_Side <= 0 Then
                    InitialX = NuSegments
                End If
                ' Iteration 0 evaluates SearchSurface unchanged; each later iteration moves one
                ' node before evaluating.
                For counter1 = 0 To AutoMaxIter

                    Try
                        AcceptCrit = False

                        'If the initial search fails then no surface found as such no starting value for Fcr
                        If counter1 > 0 Then
                            ' After 100 iterations, a critical force still at or below zero means
                            ' no usable surface was found, and FX is set to 0.
                            If counter1 > MaxJmpCounter And Critical_FS <= 0.0# Then
                                TempFX = 0.0#
                                Exit For
                            End If

MaxX:
                            ' The walk moves to the next node, clamped to the range 0 to
                            ' NuSegments.
                            Mxx += Direction
                            Mxx = Math.Max(Mxx, 0)
                            Mxx = Math.Min(Mxx, NuSegments)
                            ' Landing on the fixed end node sends the walk to node 1 if that node
                            ' is 0, or to node 0 otherwise.
                            If Mxx = InitialX Then
                                If Mxx = 0 Then
                                    Mxx = Mxx + 1
                                Else
                                    Mxx = 0
                                End If
                            End If
                            ' Step sizes for this node, taken as absolute values; end nodes get no
                            ' vertical step.
                            DX = Math.Abs(AUTO_ReturnNormalDelta(DeltasH(Mxx)))
                            DZ1 = Math.Abs(AUTO_ReturnNormalDelta(DeltasV(Mxx)))
                            If Mxx = 0 Or Mxx = Np Then DZ1 = 0.0#
                            ' The node is remembered before the move so that a failed trial can be
                            ' undone.
                            PT0 = SearchSurface.PT(Mxx)
MoveFollowSurface:
                            SlidingSurfaceChanged = False

                            ' Moves node Mxx by DX and DZ1 in the direction selected by
                            ' IteationStp, keeping it consistent with the ground. The routine sets
                            ' SlidingSurfaceChanged to signal that this direction must be retried
                            ' or skipped.
                            AUTO_MovePointsFollowSurface(SearchSurface, DS, MyN, Mxx, DX, DZ1,
                                                         SL, dXi, dZi, IteationStp, SlidingSurfaceChanged, Xground,
                                                         Zground, PT0, BMAX, PTbase.Y, BMIN, PTbase.Y)

                            'This function executes at each loop
                            ExamineSurfaceInteresections(SearchSurface, Xground, Zground, NuSegments, DeltasH, DeltasV,
                                                         RS_Side, Mxx)

                            ' When flagged and untried directions remain, the same node is tried
                            ' again. Once IteationStp reaches 8, the walk either ends this
                            ' iteration at the last node of its sweep or moves to the next node.
                            If SlidingSurfaceChanged Then
                                If IteationStp < 8 Then
                                    GoTo MoveFollowSurface
                                End If
                                Select Case DR_Side
                                    Case -1
                                        If Mxx = NuSegments Then
                                            Continue For
                                        End If
                                    Case +1
                                        If Mxx = 0 Then
                                            Continue For
                                        End If
                                End Select

                                GoTo MaxX
                            End If
                        End If

                        ' Horizontal force of the current SearchSurface; the state of this object,
                        ' including its slices, now describes that surface.
                        FSh = Me.CustomSurface_HorizontalForce(BMAX, False, StartFX, MyN, DS, tempUserCode, MyB, MySoils, SL, MySlice,
                                                               FSw, Windex, UserSoilCase1, Xground, Zground,
                                                               UseCustomLineMode, SearchSurface,
                                                               UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK,
                                                               False, False, 0.0#, 0.0#, 0.0#, UseKin, True, Is3D, Width3D,
                                                               UseSVE3DLimit, SVE3Dmax, RC_SideFactor, IncludeNailsInRes, P3)

                        ' The stuck limit is checked after each evaluation, and the best force so
                        ' far becomes the result.
                        If StuckMoving >= MaxstuckMoving Then
                            TempFX = Critical_FS
                            SlopeStabIsCalculated = True
                            Exit For
                        End If

                        ' Improvement branch: the new surface beats the critical one.
                        If FSh < Critical_FS Then
                            ' ChangeH is the size of the improvement and is used for the
                            ' convergence test below.
                            ChangeH = Math.Abs(FSh - Critical_FS)
                            MyMsg = "Stage " & MyN & ": passive wedge search => " & Math.Round(FSh, 4) & DS.ProjectInfo.UnitF & vbCrLf
                            PCounter = Slices.GetUpperBound(0)
                            Calc_Message = MyMsg
                            Try
                                ' The progress display is updated only for changes visible at 4
                                ' decimals, and the form is redrawn only once the elapsed-time
                                ' check allows it.
                                If Math.Round(FSh, 4) < Math.Round(Critical_FS, 4) And OptRefreshForm Then
                                    AutoIterationCounter = AutoIterationCounter + 1
                                    If AutoIterationCounter > MaxIter Then
                                        If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
                                        AutoIterationCounter = 0
                                    End If

                                    Update_TXTbox(TXT_Up, MyMsg)
                                    If MyFRM IsNot Nothing Then
                                        MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                        If TimeFromStartExceedsLimit(MinimizationSearchTime, MaxElapsedSearchTime) Then
                                            MyFRM.Refresh()
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                            TempFX = Critical_FS
                            ' This always holds inside this branch, so every improvement is saved
                            ' into SF.
                            If Critical_FS >= FSh Then
                                Me.Copy(Me, SF)
                                Me.CopySlices(Me, SF)
                                SF.DR_Side = DR_Side
                            End If
                            ' At iteration 0 the critical value stays at the relaxed 1.5 times
                            ' threshold and is not lowered to FSh.
                            If counter1 = 0 Then
                                Continue For
                            End If
                            If Critical_FS > 0.0# Then
                                ' Relative improvement. A drop from 200 to 199.9 gives 0.1/200 =
                                ' 0.0005, which is within the 0.001 tolerance.
                                ChangeCOST = Math.Abs(ChangeH / Critical_FS)
                            End If
                            TempFX = FSh
                            ' Convergence requires a small relative change, a positive force, and
                            ' step sizes that AUTO_DXiCheckTolerance accepts against DeltaTol.
                            If ChangeCOST <= SearchTolarance And TempFX > 0.0# Then
                                If AUTO_DXiCheckTolerance(DeltasH, DeltasV, DeltaTol) Then
                                    AcceptCrit = True
                                    TempFX = FSh
                                    Me.Copy(Me, SF)
                                    Me.CopySlices(Me, SF)
                                    SlopeStabIsCalculated = True
                                    ' The label offset is 10 in one unit system and 3 when
                                    ' UnitSystem is above 1.
                                    ZOffset = 10.0#
                                    If DS.ProjectInfo.UnitSystem > 1 Then
                                        ZOffset = 3.0#
                                    End If
                                    Select Case RS_Side
                                        Case -1
                                            ' The critical label is placed a quarter of the slice
                                            ' span in from the right end on the left side, or from
                                            ' the left end on the right side. With a span from 0
                                            ' to 40 the positions are 30 and 10. It sits above the
                                            ' higher of the two end tops.
                                            DS.Staging(0).S(MyN).SLPcrit.X = Slices(Slices.GetUpperBound(0)).Xs2 - 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                                            DS.Staging(0).S(MyN).SLPcrit.Y = Math.Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + ZOffset
                                        Case 1
                                            DS.Staging(0).S(MyN).SLPcrit.X = Slices(0).Xs1 + 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                                            DS.Staging(0).S(MyN).SLPcrit.Y = Math.Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + ZOffset
                                    End Select
                                    If MyFRM IsNot Nothing Then
                                        MyFRM.Refresh()
                                    End If
                                    Exit For
                                End If
                            End If
                            ' A successful node has its step enlarged by the distance it actually
                            ' moved, but only while the step is still above the tolerance.
                            If DeltasH(Mxx) > DeltaTol Then
                                DeltasH(Mxx) = DeltasH(Mxx) + Math.Abs(SearchSurface.PT(Mxx).X - PT0.X)
                            End If
                            If DeltasV(Mxx) > DeltaTol Then
                                DeltasV(Mxx) = DeltasV(Mxx) + Math.Abs(SearchSurface.PT(Mxx).Y - PT0.Y)
                            End If
                            ' A fresh node starts again from the first direction.
                            IteationStp = 0
                            ' At the end of a sweep the walk wraps to the opposite end, so the
                            ' next iteration begins a new sweep.
                            Select Case RS_Side
                                Case -1
                                    If Mxx = 0 Then
                                        Mxx = Np
                                    End If
                                Case 1
                                    If Mxx = Np Then
                                        Mxx = 0
                                    End If
                            End Select
                            ' The new surface becomes the reference for later trials.
                            Critical_FS = FSh
                            Continue For
                        End If

                        ' Failure branch: the trial is counted toward the stuck limit and the node
                        ' is put back.
                        StuckMoving = StuckMoving + 1
                        If counter1 = 0 Then
                            Continue For
                        End If
                        SearchSurface.PT(Mxx) = PT0 'Here we restore the position of the node or corner of the surface

                        ' When all directions have failed, this node's steps are halved so that
                        ' later trials probe closer.
                        If IteationStp = 8 Then
                            DeltasH(Mxx) = DeltasH(Mxx) * 0.5
                            DeltasV(Mxx) = DeltasV(Mxx) * 0.5
                        End If
                        ' A node that is exhausted in every direction counts as a jump. If it is
                        ' the last node of the sweep, the walk restarts and an extrapolated
                        ' surface is tried.
                        If IteationStp = 8 Then
                            JmpCounter = JmpCounter + 1
                            ExtrapolateNow = False
                            Select Case RS_Side
                                Case -1
                                    If Mxx = 0 Then
                                        Mxx = StartPostion
                                        ExtrapolateNow = True
                                    End If
                                Case 1
                                    If Mxx = NuSegments Then
                                        Mxx = StartPostion
                                        ExtrapolateNow = True
                                    End If
                            End Select
                            If ExtrapolateNow Then
                                ' AUTO_ExtrapolateSurface projects the change from TrialSurface to
                                ' SearchSurface into ExtrapolatedSurface; the projected surface is
                                ' adopted when its force is below FSh.
                                If AUTO_ExtrapolateSurface(TrialSurface, SearchSurface, ExtrapolatedSurface, Xground, Zground) Then
                                    ExtrapolatedFX = Me.CustomSurface_HorizontalForce(BMAX, False, StartFX, MyN, DS, tempUserCode, MyB, MySoils, SL, MySlice,
                                                                                      FSw, Windex, UserSoilCase1, Xground, Zground,
                                                                                      UseCustomLineMode, ExtrapolatedSurface,
                                                                                      UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK,
                                                                                      False, False, 0.0#, 0.0#, 0.0#, UseKin, True, Is3D, Width3D,
                                                                                      UseSVE3DLimit, SVE3Dmax, RC_SideFactor, IncludeNailsInRes, P3)
                                    If ExtrapolatedFX < FSh Then
                                        Critical_FS = ExtrapolatedFX
                                        Me.Copy(Me, SF)
                                        Me.CopySlices(Me, SF)
                                        SF.DR_Side = DR_Side
                                        ExtrapolatedSurface.Copy(ExtrapolatedSurface, SearchSurface)
                                    End If
                                End If
                                ' The current surface becomes the snapshot for the next
                                ' extrapolation.
                                SearchSurface.Copy(SearchSurface, TrialSurface)
                            End If
                            IteationStp = 0
                        Else
                            ' Untried directions remain, so the same node is moved again in the
                            ' next direction.
                            GoTo MoveFollowSurface
                        End If

                    Catch ex As Exception
                        ' An exception ends only the current iteration; the loop goes on with the
                        ' next one.
                        AcceptCrit = AcceptCrit
                    End Try

                Next counter1
            End If

            ' TempFX, set by the chosen exit path or the last evaluation, becomes the reported
            ' thrust.
            FX = TempFX
            ThrustIsCalculated = True

        End Sub

    End Class

End Module
End Namespace
