' Validates a design section before analysis and repairs inconsistent input in place, returning
' text that describes each change it makes. The checks cover support prestress, custom water
' pressures and surfaces, wale beams, surface points at the walls, slave supports, surcharges,
' stage counts, model bottom elevation and axisymmetric wall sections. Most routines append to a
' message string passed ByRef or return one, so a caller can gather the results into one report.
' Some of them also change the data (support flags, surface points, surcharge coordinates, stage
' lists, ProjectInfo.Bottom), so later checks see the repaired values. Two routines can show
' message boxes and wait for the user.
Imports DEEPEX2014.MOD_WaleBeams.WaleBeam
Imports DEEPEX2014.MOD_WallElements.WallElement

Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


    Partial Class DesignSection


        ''' <summary>
        ''' Fixes the sign of each active prestressed stage to match the support type: tiebacks get
        ''' a positive (tension) value and struts a negative (compression) value. If more than one
        ''' active stage is prestressed, only the first active stage keeps its flag. Messages are
        ''' appended to tempECHO using iSP as the support label.
        ''' </summary>
        Public Sub ExamineSupportPrestress(ByRef SP As MOD_Supports.Support, ByRef iSP As Integer, ByRef tempECHO As String)
            ' ActN and PrestrN start at -1, so after the loop PrestrN is one less than the number
            ' of active prestressed stages.
            Dim i As Integer, tN As Integer = SP.Prestress.GetUpperBound(0), ActN As Integer = -1, PrestrN As Integer = -1

            For i = 0 To tN
                If SP.IsActive(i) = True Then
                    ActN += 1
                    If SP.IsPrestressed(i) = True Then
                        PrestrN += 1
                        ' Support types other than 0 and 1 keep their prestress sign unchanged.
                        Select Case SP.Type
                            Case 0  'tieback
                                If SP.Prestress(i) < 0 Then
                                    tempECHO = tempECHO & "Support " & iSP & " is a tieback but is prestressed with compression " & SP.Prestress(i) & ". Prestress reset to tension (+value)." & vbCrLf
                                    SP.Prestress(i) = Math.Abs(SP.Prestress(i))
                                End If
                            Case 1 'strut
                                If SP.Prestress(i) > 0 Then
                                    tempECHO = tempECHO & "Support " & iSP & " is a strut but is prestressed with tension " & SP.Prestress(i) & ". Prestress reset to compression (-value)." & vbCrLf
                                    SP.Prestress(i) = -SP.Prestress(i)
                                End If
                        End Select
                    End If
                End If
            Next i

            ' PrestrN > 0 means at least two active stages are prestressed. For example, with
            ' active stages 1 to 3 and prestress on stages 1 and 3, PrestrN ends at 1.
            If PrestrN > 0 Then
                tempECHO = tempECHO & "Support " & iSP & " is prestressed on more than one stages (after initial installation). Prestress reset to installation stage only" & vbCrLf
                ' Each active stage clears the flag on every later stage, so only the first active
                ' stage keeps its flag. In the example above, i = 1 clears stages 2 and 3, and
                ' stage 1 stays prestressed. Stages before the first active one are not touched.
                ' PrestrN is reused here as the inner loop counter.
                For i = 0 To tN
                    If SP.IsActive(i) = True Then
                        If i + 1 <= tN Then
                            For PrestrN = i + 1 To tN
                                SP.IsPrestressed(PrestrN) = False
                            Next PrestrN
                        End If
                    End If
                Next i
            End If


        End Sub


        ''' <summary>
        ''' Only runs for non-linear (spring) analysis. For each wall set to custom water, it warns
        ''' on each stage where the user pressure envelope has zero pressure above the water level,
        ''' checking against both Z and Zexc. Errors are skipped because of On Error Resume Next.
        ''' </summary>
        Public Sub ExamineCustomWaterIntegrity(ByRef tempECHO As String)
            If UseSprings = False Then Exit Sub
            On Error Resume Next
            Dim i As Integer, j As Integer, WN As Integer = GetNumberOfStages()
            Dim isOK As Boolean, TOPerror As Boolean, EL1 As Double

            'starting from top
            For j = 0 To GetNumberOfWalls()
                For i = 0 To WN
                    'LEFT side
                    If Water(j, 0).Mode = ModMain.enmWaterProfile.Custom Then
                        EL1 = Water(j, i).Z
                        isOK = ExamineCustomWaterInt(Staging(j).S(i).UPRESSL, EL1)
                        If isOK = True Then
                            TOPerror = True
                            tempECHO = tempECHO & "* WARNING: Custom water pressure (wall " & j & ", left side) on stage " & i & ", zero user pressure applied above water table. THIS INCREASES VERTICAL STRESS IN NL ANALYSIS." & vbCrLf
                        End If
                        ' The second check uses the excavation-side level Zexc, and its message
                        ' names the right side.
                        EL1 = Water(j, i).Zexc
                        isOK = ExamineCustomWaterInt(Staging(j).S(i).UPRESSL, EL1)
                        If isOK = True Then
                            TOPerror = True
                            tempECHO = tempECHO & "* WARNING: Custom water pressure (wall " & j & ", right side) on stage " & i & ", zero user pressure applied above water table. THIS INCREASES VERTICAL STRESS IN NL ANALYSIS." & vbCrLf
                        End If
                    End If
                Next i
            Next j

        End Sub
        ''' <summary>
        ''' Returns True as soon as any envelope point lies strictly above EL1 with a pressure of
        ''' exactly zero. For example, with Y = {10, 5} and P = {0, 20} and EL1 = 8, point 0 (10
        ''' &gt; 8, P = 0) makes the result True.
        ''' </summary>
        Public Function ExamineCustomWaterInt(ByRef P As ModMain.CustomPressureEnvelope, ByRef EL1 As Double) As Boolean
            Dim i As Integer, tN As Integer
            ExamineCustomWaterInt = False
            tN = P.Y.GetUpperBound(0)
            For i = 0 To tN
                If P.Y(i) > EL1 And P.P(i) = 0 Then
                    ExamineCustomWaterInt = True
                    Exit For
                End If
            Next i
        End Function

        ''' <summary>
        ''' For each stage, if the first wall uses a custom water surface that has no points, custom
        ''' surface use is turned off for that stage on every wall, and the other walls' surface
        ''' points are cleared. It then calls the module routine that copies custom surfaces to the
        ''' second wall.
        ''' </summary>
        Public Function ExamineCustomSurfaceWaterSettings(ByRef tempECHO As String) As Object
            On Error Resume Next
            Dim s As Integer, WN As Integer = GetNumberOfStages(), j As Integer
            Dim i As Integer, N As Integer
            For s = 0 To WN
                j = 0
                ' Only wall 0 decides whether a stage is reset. The other walls' settings are not
                ' checked here.
                If Water(j, s).UseCustomSurface = True Then
                    j = 0
                    If Water(j, s).CustomSurface.PT Is Nothing Then
                        tempECHO = tempECHO & "* Horizontal water surface reset from custom surface because surface had no data points for stage " & s & vbCrLf
                        j = 0
                        Water(j, s).UseCustomSurface = False
                        '2nd wall BUGFIX 19/06/2017
                        If GetNumberOfWalls() > 0 Then
                            N = GetNumberOfWalls()
                            For i = 1 To N
                                Water(i, s).UseCustomSurface = False
                                Water(i, s).CustomSurface.PT = Nothing 'this was a possible BUG in CSV processing that needed to be addressed
                            Next i
                        End If
                    End If
                End If
            Next s
            'fix also that 2nd wall is copies the SP_CS while saving or loading only!
            MODwater.CopyWaterCustomSurfacesFor2ndWall(Me)

        End Function

        ''' <summary>
        ''' Returns True, with a blocking header put in front of the messages, when the model uses
        ''' any feature the limited version does not have. Otherwise it returns the default False.
        ''' UseCustomLineMode is switched off as a side effect.
        ''' </summary>
        Public Function ExamineLimitedVersion(ByRef tempECHO As String) As Boolean

            Dim NL As Integer = 0
            If GetNumberOfWalls() > 0 Then
                ' This first message replaces anything the caller passed in tempECHO instead of
                ' appending to it.
                tempECHO = "Limited version cannot have two walls" & vbCrLf : NL += 1
            End If
            If WallElements.Count <> 0 Then
                tempECHO = tempECHO & "Limited version cannot use wall elements" & vbCrLf : NL += 1
            End If
            If UseSprings = True Then
                If Supports.Count <> 0 Then
                    ' Count - 1 > 0 means two or more supports. A single support is allowed in
                    ' non-linear analysis.
                    If Supports.Count - 1 > 0 Then
                        tempECHO = tempECHO & "Limited version, for non-linear analysis the maximum number of supports is 1." & vbCrLf : NL += 1
                    End If
                End If
            End If
            If UseCustomLineMode = True Then
                tempECHO = tempECHO & "Limited version cannot include non horizontal soil layers" & vbCrLf : NL += 1
                UseCustomLineMode = False
            End If
            If NL > 0 Then
                tempECHO = "Analysis cannot be performed because features are not enabled." & vbCrLf & tempECHO
                Return True
            End If
        End Function
        ''' <summary>
        ''' Deletes wale beams whose support index points past the support list, then refreshes each
        ''' beam's support coordinates. Returns the messages, or Nothing when there are no beams, no
        ''' supports or nothing to report. Exceptions inside the Try are silently ignored.
        ''' </summary>
        Public Function ExamineWalerBeams(ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            Dim tempECHO As String = "", i As Integer, tN As Integer, tNsp As Integer
            If WaleBeams.Count = 0 Then Return Nothing 'nothing to check

            tNsp = Supports.Count - 1
            If tNsp < 0 Then GoTo ENDOSUB
            Try
                tN = WaleBeams.Count - 1
                ' The loop walks backwards so that deleting beam i does not shift the indices of
                ' beams that have not been visited yet.
                For i = tN To 0 Step -1
                    If WaleBeams(i).Supportindex > tNsp Then
                        tempECHO = tempECHO & "* Wale beam " + CStr(i) & " removed because it was using a support that does not exist." & vbCrLf
                        MOD_WaleBeams.DeleteWaleBeam(WaleBeams, i, False, Me, P3)
                    End If
                Next
                ' PassSupportCoordinates recomputes each beam's position data from its support,
                ' using the project's wale, hydraulic and timber section lists.
                For i = 0 To tN
                    WaleBeams(i).PassSupportCoordinates(Me, 0, P3.WaleSections, i, P3.HydraulicWalers, P3.TimberWalerSections, P3)
                Next i
            Catch ex As Exception
            End Try

ENDOSUB:
            If tempECHO <> "" Then Return tempECHO
        End Function

        ''' <summary>
        ''' Runs the same-X surface point check on every stage of the first wall, then on the second
        ''' wall when UseRightWall is set, and joins all the messages.
        ''' </summary>
        Public Function ExamineSameXpointsStage() As String
            Dim i As Integer, WN As Integer = GetNumberOfStages(), tempECHO As String = ""
            Dim tempECHOsub As String = ""
            For i = 0 To WN
                tempECHOsub = ""
                tempECHOsub = ExamineSameXPointsInSurfaceNextToWall(Staging(0).S(i), i)
                tempECHO = tempECHO & tempECHOsub
            Next i

            If UseRightWall = True Then
                For i = 0 To GetNumberOfStages()
                    tempECHOsub = ""
                    tempECHOsub = ExamineSameXPointsInSurfaceNextToWall(Staging(1).S(i), i)
                    tempECHO = tempECHO & tempECHOsub
                Next i
            End If
            Return tempECHO
        End Function

        ''' <summary>
        ''' Removes interior surface points that share the X coordinate of the point at the wall. On
        ''' the left surface the wall point is the last index; on the right surface it is index 0.
        ''' </summary>
        Public Function ExamineSameXPointsInSurfaceNextToWall(ByRef ST As MOD_StageClass.Stage, ByRef MyN As Integer) As String
            Dim i As Integer, tN As Integer
            Dim tempECHO As String = ""

            'LEFT surface first
NXTE1:
            ' The bound is read again after each restart, because Erase_SurfacePoint shortens the
            ' array.
            tN = ST.SurfaceL.GetUpperBound(0)
            ' The range 1 to tN - 1 skips the far-end point (index 0) and the wall point itself
            ' (index tN).
            For i = 1 To tN - 1
                If ST.SurfaceL(tN).X = ST.SurfaceL(i).X Then
                    tempECHO = tempECHO & "Point " & i & " on left side, stage " & MyN & " has same X= " & ST.SurfaceL(tN).X & " as point at wall, this is not permitted. Point removed." & vbCrLf
                    Erase_SurfacePoint(ST, i, True)
                    ' Restarts the scan after a removal, because the indices after i have shifted
                    ' and the old bound is no longer valid.
                    GoTo NXTE1
                End If
            Next i
            'RIGHT surface first
NXTE2:
            ' On the right surface the loop covers indices 1 to tN - 1, so the far-end point (last
            ' index) is never compared.
            tN = ST.SurfaceR.GetUpperBound(0)
            For i = 1 To tN - 1
                If ST.SurfaceR(0).X = ST.SurfaceR(i).X Then
                    tempECHO = tempECHO & "Point " & i & " on right side, stage " & MyN & " has same X= " & ST.SurfaceR(0).X & "as point at wall, this is not permitted. Point removed." & vbCrLf
                    Erase_SurfacePoint(ST, i, False)
                    GoTo NXTE2
                End If
            Next i

            Return tempECHO

        End Function

        ''' <summary>
        ''' Clears the slave flag on any support whose wall has no slave wall element. It returns
        ''' Nothing when no message is written, and also exits early when there are wall elements
        ''' but no supports.
        ''' </summary>
        Public Function ExamineSlaveElementSettings() As String

            Dim i As Integer
            Dim tempECHO As String
            ' Holds one flag per wall, indexed by WallIndex (0 = left, 1 = right), set when that
            ' wall has a slave wall element.
            Dim SlaveB(1) As Boolean
            If WallElements.Count <> 0 Then
                If Supports.Count = 0 Then Exit Function
                For i = 0 To WallElements.Count - 1
                    If WallElements(i).IsSlave = True Then SlaveB(WallElements(i).WallIndex) = True
                Next i
            End If
            For i = 0 To Supports.Count - 1
                If Supports(i).IsSlave = True Then
                    If SlaveB(Supports(i).WallIndex) = False Then
                        If Supports(i).WallIndex = 0 Then tempECHO = tempECHO & "* Support " & i & " is slave, but no slave wall element exists on left wall. Slave option unselected" & vbCrLf
                        If Supports(i).WallIndex = 1 Then tempECHO = tempECHO & "* Support " & i & " is slave, but no slave wall element exists on right wall. Slave option unselected" & vbCrLf
                        Supports(i).IsSlave = False
                    End If
                End If
            Next i

            Return tempECHO
        End Function

        ''' <summary>
        ''' Repairs surface surcharges that have zero width or reversed end points. Zero-width
        ''' surcharges are widened according to which side of the walls they sit on. Reversed ones
        ''' have their coordinates and their end loads swapped.
        ''' </summary>
        Public Function ExamineSurcharges() As String
            Dim i As Integer, tempECHO As String = ""
            Dim d As Double, XwallL As Double, XSL As Double
            Dim XwallR As Double, XSR As Double
            If Surcharges.Count = 0 Then Return tempECHO

            ' XSL is the first right-side surface point of the first wall, and XSR is the same for
            ' the second wall. They are used as the boundaries of the centre zone between the
            ' walls.
            XwallL = Staging(0).MyWall.X
            XSL = Staging(0).S(0).SurfaceR(0).X
            If UseRightWall = True Then
                XwallR = Staging(1).MyWall.X
                XSR = Staging(1).S(0).SurfaceR(0).X
            End If
            For i = 0 To Surcharges.Count - 1
                If Surcharges(i).IsSurface = True Then
                    d = Surcharges(i).X2 - Surcharges(i).X1
                    If d = 0 Then
                        ' Coordinates are rounded to 4 decimals so that tiny floating-point
                        ' differences do not move a surcharge to the other side. A surcharge at or
                        ' left of the left wall is widened to the left by one unit.
                        If Math.Round(Surcharges(i).X2, 4) <= Math.Round(XwallL, 4) Then
                            Surcharges(i).X1 = Surcharges(i).X2 - 1
                            tempECHO = tempECHO & "*Surface surcharge " & i & " on left side had zero width. Issue fixed left point moved by -1, please verify." & vbCrLf
                        Else
                            ' With one wall, anything not on the left lies on the right, so it is
                            ' widened by one unit to the right.
                            If UseRightWall = False Then
                                tempECHO = tempECHO & "*Surface surcharge " & i & " on right side had zero width. Issue fixed right point moved by +1, please verify." & vbCrLf
                                Surcharges(i).X2 = Surcharges(i).X1 + 1
                            Else
                                ' With two walls, a surcharge at or beyond the second wall's right
                                ' surface start is widened to the right.
                                If Math.Round(Surcharges(i).X1, 4) >= Math.Round(XSR, 4) Then
                                    tempECHO = tempECHO & "*Surface surcharge " & i & " on right side of 2nd wall had zero width. Issue fixed right point moved by +1, please verify." & vbCrLf
                                    Surcharges(i).X2 = Surcharges(i).X1 + 1
                                Else
                                    ' A centre surcharge is widened by 0.5 on each side and then
                                    ' clamped between XSL and the second wall. For example, X1 =
                                    ' X2 = 12, XSL = 10 and XwallR = 12.3 gives X1 = 11.5 and X2 =
                                    ' 12.3.
                                    Surcharges(i).X1 += -0.5
                                    Surcharges(i).X2 += 0.5
                                    Surcharges(i).X1 = Math.Max(Surcharges(i).X1, XSL)
                                    Surcharges(i).X2 = Math.Min(Surcharges(i).X2, XwallR)
                                    tempECHO = tempECHO & "*Surface surcharge " & i & " in center had zero width. Issue fixed points moved by -0.5 and +0.5, please verify." & vbCrLf
                                End If
                            End If
                        End If
                    ElseIf d < 0 Then
                        ' After swapping the coordinates, the end loads Qx and Qz are swapped for
                        ' every stage as well, so each load value stays with the same physical
                        ' point.
                        SwapValues(Surcharges(i).X2, Surcharges(i).X1)
                        For j = 0 To Surcharges(i).IsActive.GetUpperBound(0)
                            SwapValues(Surcharges(i).Qx(1, j), Surcharges(i).Qx(0, j))

                            SwapValues(Surcharges(i).Qz(1, j), Surcharges(i).Qz(0, j))
                        Next j
                        tempECHO = tempECHO & "*Surface surcharge " & i & " coordinate points reversed. Issue fixed." & vbCrLf
                    End If
                End If
            Next i
            Return tempECHO
        End Function
        Public Function ExamineDSnlSameSurfaceZeroStage() As String 'Examine if points in SurfaceL and SurfareR in Stage 0 have different EL.
            Dim tempECHO As String = ""
            Dim tempECHOtext As String = ""
            Dim VisualResult As Integer
            If UseSprings = True Then
                Dim tN As Integer
                tN = Staging(0).S(0).SurfaceL.GetUpperBound(0)
                ' In spring analysis, the last left-surface point and the first right-surface
                ' point of stage 0 both sit at the wall and must have equal elevations.
                If Staging(0).S(0).SurfaceL(tN).Y <> Staging(0).S(0).SurfaceR(0).Y Then

                    tempECHO &= "Stage 0: Surface points left and right of 1st wall have different elevations. In non-linear analysis points must have same elevation." & vbCrLf
                    tempECHOtext = "Select YES to use the left point EL. " & Math.Round(Staging(0).S(0).SurfaceL(tN).Y, 3) & ". Select no to use the right wall El. " & Math.Round(Staging(0).S(0).SurfaceR(0).Y, 3)
                    ' Yes copies the left elevation to the right, No copies the right to the left,
                    ' and Cancel changes nothing while the mismatch message stays in the result.
                    ' The prompt text includes everything collected so far.
                    VisualResult = MsgBox(tempECHO + tempECHOtext, MsgBoxStyle.YesNoCancel, "Diagnostics message")
                    If VisualResult = MsgBoxResult.Yes Then
                        Staging(0).S(0).SurfaceR(0).Y = Staging(0).S(0).SurfaceL(tN).Y
                        tempECHO &= "Stage 0: user selected to change the right wall el. next to 1st wall to " & Math.Round(Staging(0).S(0).SurfaceL(tN).Y, 3) & vbCrLf
                    End If
                    If VisualResult = MsgBoxResult.No Then
                        Staging(0).S(0).SurfaceL(tN).Y = Staging(0).S(0).SurfaceR(0).Y
                        tempECHO &= "Stage 0: user selected to change the left wall el. next to 1st wall to " & Math.Round(Staging(0).S(0).SurfaceR(0).Y, 3) & vbCrLf
                    End If

                End If
                ' The second wall is checked the same way. Its prompt also shows the first wall's
                ' messages if there were any.
                If UseRightWall = True Then
                    tN = Staging(1).S(0).SurfaceL.GetUpperBound(0)
                    If Staging(1).S(0).SurfaceL(tN).Y <> Staging(1).S(0).SurfaceR(0).Y Then
                        tempECHO &= "Stage 0: Surface points left and right of 2nd wall have different elevations. In non-linear analysis points must have same elevation." & vbCrLf
                        tempECHOtext = "Select YES to use the left point EL. " & Math.Round(Staging(1).S(0).SurfaceL(tN).Y, 3) & ". Select no to use the right wall El. " & Math.Round(Staging(1).S(0).SurfaceR(0).Y, 3)
                        VisualResult = MsgBox(tempECHO + tempECHOtext, MsgBoxStyle.YesNoCancel, "Diagnostics message")
                        If VisualResult = MsgBoxResult.Yes Then
                            Staging(1).S(0).SurfaceR(0).Y = Staging(1).S(0).SurfaceL(tN).Y
                            tempECHO &= "Stage 0: user selected to change the right wall el. next to 2nd wall to " & Math.Round(Staging(1).S(0).SurfaceL(tN).Y, 3) & vbCrLf
                        End If
                        If VisualResult = MsgBoxResult.No Then
                            Staging(1).S(0).SurfaceL(tN).Y = Staging(1).S(0).SurfaceR(0).Y
                            tempECHO &= "Stage 0: user selected to change the left wall el. next to 2nd wall to " & Math.Round(Staging(1).S(0).SurfaceR(0).Y, 3) & vbCrLf
                        End If
                    End If
                End If
            End If
            Return tempECHO
        End Function
        ''' <summary>
        ''' Trims the stage lists of the other walls so that none has more stages than the first
        ''' wall. Exceptions are swallowed and any messages gathered so far are returned.
        ''' </summary>
        Public Function Examine2ndStageNumberOfStages() As String
            Dim i As Integer
            Dim oReturn As String = ""
            Try
                If GetNumberOfWalls() > 0 Then
                    For i = 1 To GetNumberOfWalls()
                        ' GetNumberOfStages is compared with Count - 1, so it acts as the last
                        ' stage index. For example, with 4 (five stages) and a wall holding 7
                        ' stages, RemoveRange(5, 2) leaves 5 stages.
                        If GetNumberOfStages() < Staging(i).S.Count - 1 Then
                            Dim b As Integer = GetNumberOfStages()
                            oReturn += "Wall " & CStr(i) & " stage numbers was greater than left wall. Issue fixed" & vbCrLf
                            Staging(i).S.RemoveRange(b + 1, Staging(i).S.Count - 1 - b)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            Return oReturn
        End Function

        ''' <summary>
        ''' Finds the lowest elevation among the wall bottoms, the wall element bottoms and, for FE
        ''' with horizontal layers, the last boring layer. If the model bottom is not below it, the
        ''' model bottom is lowered and copied to MyInfo. Returns Nothing when no change is made.
        ''' </summary>
        Public Function ExamineWallBottomAndModelDimensions(ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            On Error Resume Next
            Dim tempECHO As String = ""

            ' The first wall's bottom seeds the minimum. Each wall's bottom is its Top minus its
            ' length L.
            Dim WallBottomEL As Double = Staging(0).MyWall.Top - Staging(0).MyWall.L
            Dim MyWBEL As Double
            For i = 0 To GetNumberOfWalls()
                MyWBEL = Staging(i).MyWall.Top - Staging(i).MyWall.L
                If UseRT_Wall(i) = True Then
                    ' For RT wall sections other than type 13, the section height H takes the
                    ' place of the wall length when computing the bottom.
                    If P3.RT_WallSections(MyRT_WallIndex(i)).Type <> 13 Then
                        MyWBEL = Staging(i).MyWall.Top - P3.RT_WallSections(MyRT_WallIndex(i)).H
                    End If
                End If
                WallBottomEL = Math.Min(WallBottomEL, MyWBEL)
            Next i

            If WallElements.Count <> 0 Then
                For i = 0 To WallElements.Count - 1
                    WallBottomEL = Math.Min(WallBottomEL, WallElements(i).Bottom)
                Next i
            End If

            ' The last layer's EL of the selected boring is included, so the model bottom also
            ' reaches the bottom layer.
            If UseFE = True Then
                If UseCustomLineMode = False Then
                    Dim n As Integer = P3.Borings(BoringIndex).MyLayers.Count - 1
                    Dim ELb As Double = P3.Borings(BoringIndex).MyLayers(n).EL
                    WallBottomEL = Math.Min(WallBottomEL, ELb)
                End If
            End If

            ' Values are rounded to 3 decimals, so a model bottom equal to the wall bottom also
            ' triggers the adjustment.
            If Math.Round(ProjectInfo.Bottom, 3) >= Math.Round(WallBottomEL, 3) Then
                Dim d As Double
                If ProjectInfo.UnitSystem = 1 Then
                    d = 15
                Else
                    d = 5
                End If
                ' The new bottom is the wall bottom rounded to a whole number, minus a margin of
                ' 15 for unit system 1 or 5 otherwise. For example, -22.4 with unit system 1 gives
                ' -22 - 15 = -37.
                ProjectInfo.Bottom = Math.Round(WallBottomEL, 0) - d
                MyInfo = ProjectInfo
                tempECHO = "Wall bottom elevation is at El. " & Math.Round(WallBottomEL, 3) & " that is below current model bottom. Model bottom set to " & ProjectInfo.Bottom & " " & ProjectInfo.UnitL & vbCrLf
            End If

            If tempECHO <> "" Then Return tempECHO

        End Function

        ''' <summary>
        ''' Makes sure A has at least n + 1 entries (indices 0 to n), filling new entries with the
        ''' old last value. Arrays that already reach n are left as they are, including longer ones.
        ''' DES is the label used in the message.
        ''' </summary>
        Public Function ExamineStagesN(ByRef n As Integer, ByRef A() As Double, ByRef DES As String) As String
            Dim i As Integer, tN As Integer, tempECHO As String = ""

            If Not A Is Nothing Then
                tN = A.GetUpperBound(0)
                ' For example, with upper bound 2 and n = 4, A is extended and A(3) and A(4)
                ' receive the value of A(2).
                If tN < n Then
                    ReDim Preserve A(n)
                    ' The loop starts at tN, where A(tN) is assigned to itself, so the first real
                    ' fill is at tN + 1.
                    For i = tN To n
                        A(i) = A(tN)
                    Next i
                    tempECHO = DES & " number of stages was " & tN & ", changed to " & n
                End If
            Else
                ' A Nothing array is created with n + 1 entries holding default values (0.0 here).
                ReDim Preserve A(n)
                tempECHO = DES & " number of stages was changed to " & n
            End If
            ' This Double overload returns an empty string when nothing changed. The Boolean and
            ' Integer overloads return Nothing in that case.
            If tempECHO <> "" Then Return tempECHO
            Return ""
        End Function
        ''' <summary>
        ''' Same stage-length check as the Double overload. New entries copy the last flag, and a
        ''' Nothing array gets False entries.
        ''' </summary>
        Public Function ExamineStagesN(ByRef n As Integer, ByRef A() As Boolean, ByRef DES As String) As String
            Dim i As Integer, tN As Integer, tempECHO As String = ""

            If Not A Is Nothing Then
                tN = A.GetUpperBound(0)
                If tN < n Then
                    ReDim Preserve A(n)
                    For i = tN To n
                        A(i) = A(tN)
                    Next i
                    tempECHO = DES & " number of stages was " & tN & ", changed to " & n
                End If
            Else
                ReDim Preserve A(n)
                tempECHO = DES & " number of stages was changed to " & n
            End If
            If tempECHO <> "" Then Return tempECHO
        End Function
        ''' <summary>
        ''' Same stage-length check as the Double overload. New entries copy the last integer, and a
        ''' Nothing array gets zeros.
        ''' </summary>
        Public Function ExamineStagesN(ByRef n As Integer, ByRef A() As Integer, ByRef DES As String) As String
            Dim i As Integer, tN As Integer, tempECHO As String = ""

            If Not A Is Nothing Then
                tN = A.GetUpperBound(0)
                If tN < n Then
                    ReDim Preserve A(n)
                    For i = tN To n
                        A(i) = A(tN)
                    Next i
                    tempECHO = DES & " number of stages was " & tN & ", changed to " & n
                End If
            Else
                ReDim Preserve A(n)
                tempECHO = DES & " number of stages was changed to " & n
            End If
            If tempECHO <> "" Then Return tempECHO
        End Function

        ''' <summary>
        ''' Reports, without changing anything, whether stage 0 surface points on the two sides of
        ''' each wall differ in elevation in spring analysis. The messages are returned in tempS.
        ''' </summary>
        Public Function ExamineSameSurfaceZeroStage(ByRef tempS As String) As Boolean
            Dim tN As Integer
            ' tempS is cleared first, so it only ever holds this check's messages.
            tempS = ""
            If UseSprings = True Then
                tN = Staging(0).S(0).SurfaceL.GetUpperBound(0)
                If Staging(0).S(0).SurfaceL(tN).Y <> Staging(0).S(0).SurfaceR(0).Y Then
                    tempS += "Stage 0: Surface points left and right of 1st wall have different elevations. In non-linear analysis points must have same elevation." & vbCrLf
                    ExamineSameSurfaceZeroStage = True
                End If
                If UseRightWall = True Then
                    tN = Staging(1).S(0).SurfaceL.GetUpperBound(0)
                    If Staging(1).S(0).SurfaceL(tN).Y <> Staging(1).S(0).SurfaceR(0).Y Then
                        tempS = tempS + "Stage 0: Surface points left and right of 2nd wall have different elevations. In non-linear analysis points must have same elevation." & vbCrLf
                        ExamineSameSurfaceZeroStage = True
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Only checks axisymmetric models (ShapeType 2). Returns True at the first wall section or
        ''' wall element section that cannot be used axisymmetrically, and shows a warning when
        ''' OptShowWarnignB is set.
        ''' </summary>
        Public Function CheckAxisymWallProp(ByVal OptShowWarnignB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean

            Dim i As Integer, tempS As String = ""
            If ShapeType <> 2 Then Exit Function

            For i = 0 To GetNumberOfWalls()
                If WallTypeNotApplicableForAxisym(GetWallSection(i, P3), tempS, Staging(i).MyWall, P3.GeneralInfo) = True Then
                    CheckAxisymWallProp = True
                    GoTo SHOWMSG
                End If
            Next i
            If WallElements.Count <> 0 Then
                For i = 0 To WallElements.Count - 1
                    For j = 0 To GetNumberOfStages()
                        ' Each wall element is checked with the section it uses at each stage,
                        ' measured against the first wall's geometry.
                        If WallTypeNotApplicableForAxisym(P3.WallSections(WallElements(i).WallProperty(j)), tempS, Staging(0).MyWall, P3.GeneralInfo) = True Then
                            CheckAxisymWallProp = True
                            GoTo SHOWMSG
                        End If
                    Next j
                Next i
            End If

SHOWMSG:
            ' The message box only appears when a problem was found and the caller asked for it.
            If CheckAxisymWallProp And OptShowWarnignB Then
                Dim MSG As String = "One or more walls (or wall elements) uses a wall type that cannot be used in the axisymmetric analysis."

                Dim CAP As String = ModMain.MyProgName & ":  Warning"
                MSG &= vbCrLf
                MSG &= "This could be a soldier pile or the specified tolerances result in a zero or negative effective wall width."
                MSG &= "Please change your wall properties."
                ' For language 1, the English text and caption are replaced entirely by the
                ' Italian versions.
                If LangNumber = 1 Then
                    MSG = "Analisi non eseguibile. Sezione non compatibile con il tipo di calcolo"
                    CAP = ModMain.MyProgName & ":  Avviso"
                End If
                MsgBox(MSG, vbOKOnly, CAP)
            End If


        End Function

        ''' <summary>
        ''' Resizes the per-stage parameters of any support whose IsActive array does not end
        ''' exactly at the current last stage index, whether it is shorter or longer.
        ''' </summary>
        Public Function ExamineSupportStageNumbers() As String
            Dim i As Integer, tN As Integer = Supports.Count - 1
            Dim WaleN As Integer = GetNumberOfStages(), oReturn As String = "", n As Integer
            For i = 0 To tN
                n = Supports(i).IsActive.GetUpperBound(0)
                If n < WaleN Or n > WaleN Then
                    REDIM_Support_Parameters(WaleN, Supports(i))
                    oReturn = oReturn & "Support" & i & " : Difference between number of stages and active stages. Issue fixed" & vbCrLf
                End If
            Next i
            Return oReturn
        End Function

        ''' <summary>
        ''' Adds up the values returned by CheckSurfaceIntegrity for every stage of every wall and
        ''' returns the total.
        ''' </summary>
        Public Function ExamineDoublePointsInSurfaces() As Integer

            For i = 0 To GetNumberOfStages()
                For j = 0 To GetNumberOfWalls()
                    ExamineDoublePointsInSurfaces += Staging(j).S(i).CheckSurfaceIntegrity()
                Next j
            Next i
        End Function


    End Class
End Module
End Namespace
