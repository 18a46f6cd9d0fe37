' Draws per-stage result diagrams for a wall and builds an apparent-pressure envelope from support
' reactions. The three ratio-diagram routines copy one stage column of a stress-check array into a
' single-column table. They pass that table, with the node elevations, to
' Draw_NewSinglePointGraph. ApparentPressureEnvelope is driven through GenerateForDS, which walks
' every wall and stage and calls the three-argument GenerateForWall on each stage's envelope
' object stored in the wall results. That routine turns each support's peak reaction into a
' uniform pressure over its tributary height and accumulates it into PressI and PressJ, which Draw
' then plots as a stepped diagram read node by node.
Imports DEEPEX2014.MODResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODgraphs
Imports System.Math
Namespace DEEPEX2014
    Partial Module MOD_DrawWallResults


        Partial Public Class DrawWallResults
            ''' <summary>
            ''' Plots the StressCheckV values of stage MyN at every wall node, and only when the
            ''' graph setting has ReverseY set. Rows flagged by DoNotUseBaseWall are skipped and
            ''' keep zero in the table passed on. Pens and brushes are created and disposed locally,
            ''' and the drawing itself goes through Draw_NewSinglePointGraph with settings entry 32.
            ''' </summary>
            Public Shared Sub Draw_WallShearRatioDiagram(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)
                Dim PenBlack As New System.Drawing.Pen(Color.Black)
                PenBlack.Width = 2
                Dim BlackBrush As New SolidBrush(Color.Black)
                Dim TextBrush As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim MyU, MyUA As String
                Dim PressBrush As New SolidBrush(Color.Blue)
                Dim N As Integer
                Dim DecNum As Integer = 3
                If MyG.ReverseY Then

                    MyU = " "
                    N = MyWW.RES.StressCheckV.GetUpperBound(0)
                    ' One row per node and a single column, the table shape handed to
                    ' Draw_NewSinglePointGraph for one curve.
                    Dim MyData(N, 0) As Double
                    For i As Integer = 0 To MyWW.RES.StressCheckV.GetUpperBound(0)
                        If MyWW.RES.DoNotUseBaseWall(i, MyN) Then
                            Continue For
                        End If
                        MyData(i, 0) = MyWW.RES.StressCheckV(i, MyN)
                    Next
                    Draw_NewSinglePointGraph(g, 0, MyData, MyWW.RES.EL, 1, MyG, DrawResultsSettings(32), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyU, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, DecNum, MyFont)
                End If
                PenBlack.Dispose() : BlackBrush.Dispose() : TextBrush.Dispose() : PressBrush.Dispose()
            End Sub
            ''' <summary>
            ''' Same flow as the shear-ratio routine, but it reads StressCheck and draws with
            ''' settings entry 30.
            ''' </summary>
            Public Shared Sub Draw_WallCombinedRatioDiagram(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)
                Dim PenBlack As New System.Drawing.Pen(Color.Black)
                PenBlack.Width = 2
                Dim BlackBrush As New SolidBrush(Color.Black)
                Dim TextBrush As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim MyU, MyUA As String
                Dim PressBrush As New SolidBrush(Color.Blue)
                Dim N As Integer
                Dim DecNum As Integer = 3
                If MyG.ReverseY Then

                    MyU = " "
                    N = MyWW.RES.StressCheck.GetUpperBound(0)
                    Dim MyData(N, 0) As Double
                    For i As Integer = 0 To MyWW.RES.P.GetUpperBound(0)
                        If MyWW.RES.DoNotUseBaseWall(i, MyN) Then
                            Continue For
                        End If
                        MyData(i, 0) = MyWW.RES.StressCheck(i, MyN)
                    Next
                    Draw_NewSinglePointGraph(g, 0, MyData, MyWW.RES.EL, 1, MyG, DrawResultsSettings(30), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyU, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, DecNum, MyFont)
                End If
                PenBlack.Dispose() : BlackBrush.Dispose() : TextBrush.Dispose() : PressBrush.Dispose()
            End Sub
            ''' <summary>
            ''' Same flow as the shear-ratio routine, but it reads StressCheckM and draws with
            ''' settings entry 31.
            ''' </summary>
            Public Shared Sub Draw_WallMomentRatioDiagram(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font)
                Dim PenBlack As New System.Drawing.Pen(Color.Black)
                PenBlack.Width = 2
                Dim BlackBrush As New SolidBrush(Color.Black)
                Dim TextBrush As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim MyU, MyUA As String
                Dim PressBrush As New SolidBrush(Color.Blue)
                Dim N As Integer
                Dim DecNum As Integer = 3
                If MyG.ReverseY Then

                    MyU = " "
                    N = MyWW.RES.StressCheckM.GetUpperBound(0)
                    Dim MyData(N, 0) As Double
                    For i As Integer = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.DoNotUseBaseWall(i, MyN) Then
                            Continue For
                        End If
                        MyData(i, 0) = MyWW.RES.StressCheckM(i, MyN)
                    Next
                    Draw_NewSinglePointGraph(g, 0, MyData, MyWW.RES.EL, 1, MyG, DrawResultsSettings(31), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyU, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, DecNum, MyFont)
                End If
                PenBlack.Dispose() : BlackBrush.Dispose() : TextBrush.Dispose() : PressBrush.Dispose()
            End Sub


        End Class
    End Module

    Public Module MOD_EnvelopeCalculations


        ''' <summary>
        ''' Holds the apparent pressure per wall node, with node 0 at the top. PressI(i) is the
        ''' value on the element just above node i and PressJ(i) the value just below it. Keeping
        ''' two values per node lets the diagram jump at a node where one support's zone ends and
        ''' the next begins.
        ''' </summary>
        Public Class ApparentPressureEnvelope
            Public PressI() As Double
            Public PressJ() As Double
            ''' <summary>
            ''' GetNumberOfWalls is used as the last wall index, so the loop includes it; each wall
            ''' is handed to the stage loop below.
            ''' </summary>
            Public Sub GenerateForDS(ByRef DS As DesignSection)
                Dim tNumStage As Integer = DS.GetNumberOfWalls()
                For i As Integer = 0 To tNumStage
                    GenerateForWall(DS, i)
                Next
            End Sub
            ''' <summary>
            ''' Runs the per-stage generation on each envelope held in this wall's TotalApparentEnv,
            ''' for stages 0 through GetNumberOfStages inclusive. An exception in one stage is
            ''' caught and ignored, so that stage's envelope keeps whatever it held and the loop
            ''' moves on.
            ''' </summary>
            Public Sub GenerateForWall(ByRef DS As DesignSection, ByRef Windex As Integer)
                Dim tNumStage As Integer = DS.GetNumberOfStages()
                For i As Integer = 0 To tNumStage
                    Try
                        DS.Staging(Windex).Wres.TotalApparentEnv(i).GenerateForWall(DS, Windex, i)
                    Catch ex As Exception
                        i = i
                    End Try

                Next
            End Sub
            ''' <summary>
            ''' Builds the envelope for one wall at stage MyN. The band spans the two surface levels
            ''' beside the wall: the last point of SurfaceL and the first point of SurfaceR.
            ''' Supports inside the band share it by tributary height, each zone bounded by the
            ''' midpoints to its neighbours.
            ''' </summary>
            Public Sub GenerateForWall(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer)
                Dim tDirSide As Integer
                Dim tYMin As Double
                Dim tYMax As Double
                Select Case Windex
                    ' Windex -1 and 0 both read staging 0; tDirSide sets the sign of the pressure
                    ' applied later.
                    Case -1, 0
                        tYMin = Min(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                        tYMax = Max(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                        tDirSide = DS.Staging(0).S(MyN).DR_Side
                    Case Else
                        tYMin = Min(DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(Windex).S(MyN).SurfaceR(0).Y)
                        tYMax = Max(DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(Windex).S(MyN).SurfaceR(0).Y)
                        tDirSide = DS.Staging(1).S(MyN).DR_Side
                End Select
                ' Equal levels to three decimals leave no height to spread a force over, so
                ' nothing is generated and the arrays keep their previous content.
                If Math.Round(tYMin, 3) = Math.Round(tYMax, 3) Then
                    Exit Sub
                End If
                Dim tNumSupports As Integer
                Dim SupELS() As Double
                Dim SupNumsSP() As Integer
                Dim SupForce() As Double

                ' Returns the active supports on this wall at this stage with their elevations.
                ' The returned value is used as the last index of SupNumsSP and SupELS, not as a
                ' count.
                tNumSupports = MOD_DeepCalculator.GetActiveSupportsOnWall(Windex, MyN, DS.Supports, SupNumsSP, True, tYMin, SupELS)
                If SupNumsSP Is Nothing Then
                    Exit Sub
                End If

                '  HERE WE SORT THE ARRAYS ACCORDING TO DECREASING EL
                '
                'sort arrays
                '
                Dim M1, N1 As Integer
                ' Exchange sort into decreasing elevation, keeping SupNumsSP paired with SupELS,
                ' so index 0 becomes the highest support. The neighbour searches below rely on
                ' this order.
                If tNumSupports > 0 Then
                    For M1 = 0 To tNumSupports - 1
                        For N1 = M1 + 1 To tNumSupports
                            If SupELS(N1) > SupELS(M1) Then
                                SwapValues(SupELS(N1), SupELS(M1))
                                SwapValues(SupNumsSP(N1), SupNumsSP(M1))
                            End If
                        Next
                    Next
                End If
                ' After sorting, the last entry is the lowest support, so if it sits above tYMax
                ' every support lies above the band.
                If SupELS(tNumSupports) > tYMax Then
                    Exit Sub
                End If

                Dim tIMax As Integer
                Dim tIMin As Integer
                Dim YT, YB As Double

                ReDim SupForce(tNumSupports)
                tIMax = Find_iAtEL(DS.Staging(Windex).Wres, tYMax)
                Dim tNi As Integer = DS.Staging(Windex).Wres.RES.EL.GetUpperBound(0)
                ' ReDim without Preserve zeroes both arrays, so each call that gets this far
                ' rebuilds the envelope from scratch, with one entry per node elevation.
                ReDim PressI(tNi)
                ReDim PressJ(tNi)
                Dim u As Integer
                '
                For u = 0 To tNumSupports
                    ' Peak reaction up to this stage divided by the support spacing S gives force
                    ' per unit wall width; for example, 100 at S = 2 gives 50.
                    SupForce(u) = MaxSupportReactionToStage(MyN, Windex, DS.Supports(SupNumsSP(u)), DS)

                    SupForce(u) *= 1 / DS.Supports(SupNumsSP(u)).S
                Next
                '
                For u = 0 To tNumSupports
                    'Change in layers: - Distribute Pressures
                    If SupELS(u) <= tYMax And SupELS(u) >= tYMin Then
                        ' The zone top is the midpoint to the next higher support, or tYMax if
                        ' there is none. The bottom is the midpoint to the next lower support, or
                        ' halfway to tYMin. With tYMax 12, tYMin 0 and supports at 10 and 6, the
                        ' support at 10 gets 12 to 8 and the one at 6 gets 8 to 3. Supports at
                        ' equal elevation each get the same zone, so their pressures add.
                        YT = tYMax
                        tIMin = Find_HigherDifferentEL(SupELS, u)
                        If tIMin >= 0 Then
                            YT = 0.5 * (SupELS(tIMin) + SupELS(u))
                        End If
                        YB = 0.5 * (SupELS(u) + tYMin)
                        tIMax = Find_LowerDifferentEL(SupELS, u)
                        If tIMax >= 0 Then
                            YB = 0.5 * (SupELS(tIMax) + SupELS(u))
                        End If
                        tIMax = Find_iAtEL(DS.Staging(Windex).Wres, YT)
                        tIMin = Find_iAtEL(DS.Staging(Windex).Wres, YB)
                        ' If the zone top falls outside the nodes but the bottom is found, the
                        ' zone is clipped to start at node 0, and YT takes that node's elevation
                        ' so the pressure uses the clipped height.
                        If tIMax < 0 And tIMin >= 0 Then
                            tIMax = 0
                            YT = DS.Staging(Windex).Wres.RES.EL(0)
                        End If
                        If tIMax >= 0 And tIMin >= 0 Then
                            '
                            If YT > YB Then
                                ' Uniform pressure is force per width over zone height, signed by
                                ' tDirSide; 50 over a height of 4 gives a magnitude of 12.5.
                                Dim sigmH As Double = -SupForce(u) / (YT - YB) * tDirSide
                                DistributeForce(tIMax, tIMin, sigmH)
                            End If
                        End If
                    End If
                Next


            End Sub

            ''' <summary>
            ''' Largest absolute horizontal reaction of the support over stages 0 to MyN, counting
            ''' only stages where it is active and capped at the last IsActive index; returns 0 if
            ''' it is never active. With UseRightWall set, FxST counts when the support starts on
            ''' this wall. FxEND counts when it ends on this wall, and only if the end is a
            ''' different, non-negative wall index.
            ''' </summary>
            Public Function MaxSupportReactionToStage(ByRef MyN As Integer, ByRef Windex As Integer, ByRef SP As MOD_Supports.Support, ByRef DS As DesignSection) As Double
                Dim TMaxReact As Double
                If Not DS.UseRightWall Then
                    For SN As Integer = 0 To Min(MyN, SP.IsActive.GetUpperBound(0))
                        If SP.IsActive(SN) Then
                            TMaxReact = Max(TMaxReact, Math.Abs(SP.Fx(SN)))
                        End If
                    Next
                Else
                    For SN As Integer = 0 To Min(MyN, SP.IsActive.GetUpperBound(0))
                        If SP.IsActive(SN) Then
                            If SP.WallIndex = Windex Then
                                TMaxReact = Max(TMaxReact, Math.Abs(SP.FxST(SN)))
                            End If
                            If SP.WallIndexEnd = Windex Then
                                If Not SP.WallIndexEnd = SP.WallIndex And SP.WallIndexEnd >= 0 Then
                                    TMaxReact = Max(TMaxReact, Math.Abs(SP.FxEND(SN)))
                                End If
                            End If
                        End If
                    Next
                End If
                Return TMaxReact
            End Function
            ''' <summary>
            ''' Adds sigmH over nodes i1 to i2, with i1 above i2. The top node gets it only below
            ''' (PressJ), the bottom node only above (PressI), and interior nodes on both sides, so
            ''' the pressure starts and stops exactly at the zone edges. The Double indices are
            ''' converted to Integer on use.
            ''' </summary>
            Private Sub DistributeForce(ByRef i1 As Double, ByRef i2 As Double, ByRef sigmH As Double)
                PressJ(i1) += sigmH
                '
                For o As Integer = i1 + 1 To (i2 - 1)
                    PressI(o) += sigmH
                    PressJ(o) += sigmH
                Next
                PressI(i2) += sigmH
            End Sub
            ''' <summary>
            ''' Scans backward from i in the descending array for the first strictly higher
            ''' elevation, the nearest distinct support above. Returns -1 when there is none or the
            ''' array has a single entry.
            ''' </summary>
            Private Function Find_HigherDifferentEL(ByRef ELsp() As Double, ByRef i As Integer) As Integer
                Dim tIndexFound As Integer = -1
                '
                If ELsp.GetUpperBound(0) <= 0 Then Return tIndexFound
                For j As Integer = i To 0 Step -1
                    If ELsp(j) > ELsp(i) Then
                        tIndexFound = j
                        Exit For
                    End If
                Next
                Return tIndexFound
                '
            End Function
            ''' <summary>
            ''' Scans forward from i for the first strictly lower elevation, the nearest distinct
            ''' support below. Returns -1 when there is none or the array has a single entry.
            ''' </summary>
            Private Function Find_LowerDifferentEL(ByRef ELsp() As Double, ByRef i As Integer) As Integer
                Dim tIndexFound As Integer = -1
                If ELsp.GetUpperBound(0) <= 0 Then Return tIndexFound
                '
                For j As Integer = i To ELsp.GetUpperBound(0)
                    If ELsp(j) < ELsp(i) Then
                        tIndexFound = j
                        Exit For
                    End If
                Next
                Return tIndexFound
                '
            End Function
            ''' <summary>
            ''' Plots the envelope for stage MyN, and only when ReverseY is set. It expects PressI
            ''' and PressJ to have been sized by GenerateForWall for these same results, since it
            ''' reads them at every node index of RES.M.
            ''' </summary>
            Public Sub Draw(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
                Dim PenBlack As New System.Drawing.Pen(Color.Black)
                PenBlack.Width = 2
                Dim BlackBrush As New SolidBrush(Color.Black)
                Dim TextBrush As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim MyU, MyUA As String
                Dim i, j As Integer
                If MyG.ReverseY Then
                    Dim DecNum As Integer
                    ' Unit system 1 labels in ksf with three decimals; otherwise the label is the
                    ' project's stress unit string with one decimal.
                    If MyI.UnitSystem = 1 Then
                        MyU = "ksf"
                        DecNum = 3
                    Else
                        MyU = MyI.UnitS
                        DecNum = 1
                    End If


                    ' Two points per node, so for nodes 0 to n the arrays run from 0 to 2n+1.
                    Dim tNi As Integer = (MyWW.RES.M.GetUpperBound(0) * 2) + 1
                    Dim tDist(tNi, 0) As Double
                    Dim tELs(tNi) As Double
                    '
                    '
                    For i = 0 To MyWW.RES.M.GetUpperBound(0)
                        ' Both points of node i share its elevation, giving a horizontal step from
                        ' the value above the node to the value below it; values are negated
                        ' before plotting.
                        j = i * 2
                        tDist(j, 0) = -PressI(i)
                        tDist(j + 1, 0) = -PressJ(i)
                        tELs(j) = MyWW.RES.EL(i)
                        tELs(j + 1) = MyWW.RES.EL(i)
                    Next
                    Draw_NewSinglePointGraph(g, 0, tDist, tELs, 1, MyG, DrawResultsSettings(39), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyU, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, DecNum, MyFont)
                End If
                PenBlack.Dispose() : BlackBrush.Dispose() : TextBrush.Dispose()
            End Sub
        End Class

    End Module
End Namespace
