' Wizard helpers that turn a few input dimensions into 3D model geometry: closed rectangular and
' circular perimeters bound to the shared node lists, a standalone rectangular polyline, a chain
' of waler segments following a wall perimeter, and offset positions along a waler. The perimeter
' routines either append fresh nodes to NN or move the nodes the perimeter already points to, so a
' later wizard run can reshape a perimeter without adding new nodes. The waler routine appends one
' WaleSegment per wall segment in a range and then links neighbours to each other by index and
' tag. The two offset routines read a waler's end coordinates from NN or NV, chosen by its IsVar
' flags, and fill an output array with distances measured from the start node.
Imports DXFLibNet
Imports MathNet.Numerics.Providers.LinearAlgebra
Imports Networker
Imports OpenTK.Graphics.OpenGL
Imports System.CodeDom
Imports System.Linq.Expressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms.Design
Imports wf = System.Windows.Forms
Imports System.Runtime.Serialization.Formatters
Imports MathNet.Numerics.RootFinding

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D
        'WIZARD 3.2

        Public Shared Sub Gen3D_WizardRectPerimeter(ByRef PER As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef DX As Double, ByRef DY As Double, ByRef THETA As Double, ByVal GenNewNodesB As Boolean)
            Dim I As Integer
            Dim j As Integer
            Dim nEXIST As Integer

            Dim xf(3) As Double
            Dim yf(3) As Double
            Dim zf(3) As Double
            ' Corners go up the side at X first, so with positive DX and DY the order is
            ' clockwise: X=0, Y=0, DX=4, DY=2 gives (0,0), (0,2), (4,2), (4,0), all at height Z.
            xf(0) = X
            xf(1) = X
            xf(2) = X + DX
            xf(3) = xf(2)
            yf(0) = Y
            yf(1) = Y + DY
            yf(2) = yf(1)
            yf(3) = yf(0)
            For I = 0 To 3
                zf(I) = Z
            Next

            Dim ThetaRad As Double
            ThetaRad = (THETA * Math.PI) / 180.0
            ' THETA is in degrees; the corners are rotated with the first corner (X, Y) passed as
            ' the pivot, and a zero angle skips the call.
            If ThetaRad <> 0 Then Rotate_CoordinatesMult(xf, yf, X, Y, ThetaRad)
            ' nEXIST is the index of the last existing point, so -1 means the perimeter has no
            ' points; reading Count on a missing list throws and is also treated as empty.
            Try
                nEXIST = PER.PTS.Count - 1
            Catch
                nEXIST = -1
            End Try

            ' A point on an existing variable node stays on it; the flags are read before the
            ' list is cleared.
            Dim oldVAR(3) As Boolean, oldN1(3) As Integer
            ' At most the first four old points are kept track of, because the rebuilt rectangle
            ' has exactly four.
            For I = 0 To Math.Min(nEXIST, 3)
                oldN1(I) = PER.N1(I)
                ' An old point counts as variable only if its N1 is a valid index into a non-null
                ' NV, so the variable branch below never indexes NV out of range.
                oldVAR(I) = PER.IsVAR(I) AndAlso NV IsNot Nothing AndAlso oldN1(I) >= 0 AndAlso oldN1(I) < NV.Count
            Next

            'clean pointlist
            PER.PTS.Clear()
            ' The list is rebuilt with exactly four new entries, so any points past the fourth are
            ' dropped.
            For I = 0 To 3
                PER.PTS.Add(New PerimeterPointInfo)
            Next
            PER.IsOpen = False

            Dim nnEXIST As Integer, nvEXIST As Integer
            Try
                nnEXIST = NN.Count - 1
            Catch
                nnEXIST = -1
            End Try
            Try
                nvEXIST = NV.Count - 1
            Catch
                nvEXIST = -11
            End Try
            ' Fresh nodes are appended either on request or when there were no old points; each
            ' point then links to its new NN entry by index and by tag.
            If GenNewNodesB Or nEXIST < 0 Then
                For j = 0 To 3
                    NN.Add(New NODE(True))
                    I = NN.Count - 1
                    NN(I).Name = "NN" & I
                    NN(I).Index = I
                    NN(I).X = xf(j)
                    NN(I).Y = yf(j)
                    NN(I).Z = zf(j)
                    NN(I).IsSurface = False
                    PER.PTS(j).N1 = I
                    PER.PTS(j).IsVAR = False
                    PER.PTS(j).OFF = 0
                    ' A node gets the next tag only if it has none, so the point's NodeTAG always
                    ' holds a non-empty tag.
                    If NN(I).TAG = "" Then NN(I).TAG = NODE.SetNextTag
                    PER.PTS(j).NodeTAG = NN(I).TAG
                Next
            Else
                'update the existing nodes
                For I = 0 To Math.Min(nEXIST, 3)
                    ' A non-variable point is bound to the NN entry at its own position I, not to
                    ' its old N1; if NN has fewer than I+1 nodes, one is appended and used in its
                    ' place.
                    If Not oldVAR(I) Then
                        Dim ny As Integer = I
                        If NN.Count - 1 < I Then
                            NN.Add(New NODE(True) With {.Name = "N" & I, .X = xf(I), .Y = yf(I), .Z = zf(I)})
                            ny = NN.Count - 1
                        End If
                        If NN(ny).TAG = "" Then NN(ny).TAG = NODE.SetNextTag
                        PER.PTS(I).NodeTAG = NN(ny).TAG
                        PER.PTS(I).N1 = ny
                        ' The coordinates are written through PER.N1(I), which the line above has
                        ' just pointed at ny.
                        NN(PER.N1(I)).X = xf(I)
                        NN(PER.N1(I)).Y = yf(I)
                        NN(PER.N1(I)).Z = zf(I)
                    Else
                        ' A variable point moves its own variable node and sets only the first
                        ' level Z(0).
                        PER.PTS(I).NodeTAG = NV(oldN1(I)).TAG
                        PER.PTS(I).N1 = oldN1(I)
                        PER.PTS(I).IsVAR = True
                        NV(PER.N1(I)).X = xf(I)
                        NV(PER.N1(I)).Y = yf(I)
                        NV(PER.N1(I)).Z(0) = zf(I)
                    End If

                Next
                'if points are added
                If nEXIST < 3 Then
                    For j = nEXIST + 1 To 3
                        NN.Add(New NODE(True))
                        I = NN.Count - 1
                        NN(I).Name = "NN" & I
                        NN(I).Index = I
                        NN(I).X = xf(j)
                        NN(I).Y = yf(j)
                        NN(I).Z = zf(j)
                        NN(I).IsSurface = False
                        PER.PTS(j).N1 = I
                        PER.PTS(j).IsVAR = False
                        PER.PTS(j).OFF = 0
                        If NN(I).TAG = "" Then NN(I).TAG = NODE.SetNextTag
                        PER.PTS(j).NodeTAG = NN(I).TAG
                    Next
                End If
            End If

        End Sub


        Public Shared Sub Gen3D_WizardCircularPerimeter(ByRef PER As MOD_Perimeters3D.Perimeter3D, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef R As Double, ByVal nSegs As Integer, ByVal GenNewNodesB As Boolean)
            Dim I As Integer
            Dim J As Integer
            Dim xc(nSegs - 1) As Double
            Dim yc(nSegs - 1) As Double
            Dim zc(nSegs - 1) As Double
            Dim nEXIST As Integer
            Dim dA As Double
            ' Points start at the leftmost point (X - R, Y) and step by 2π/nSegs; with nSegs = 4
            ' they are (X-R, Y), (X, Y+R), (X+R, Y), (X, Y-R), a clockwise order.
            dA = 2 * Math.PI / (nSegs)
            For I = 0 To nSegs - 1
                xc(I) = X - R * Math.Cos(dA * I)
                yc(I) = Y + R * Math.Sin(dA * I)
            Next
            For I = 0 To nSegs - 1
                zc(I) = Z
            Next

            ' As in the rectangle routine, -1 means no existing points, including when PTS cannot
            ' be read.
            Try
                nEXIST = PER.PTS.Count - 1
            Catch
                nEXIST = -1
            End Try


            'clean pointlist and set correct size
            PER.RedimPreservePointList((nSegs - 1))
            PER.IsOpen = False

#Region "Nodes"
            Dim nnEXIST As Integer, nvEXIST As Integer
            Try
                nnEXIST = NN.Count - 1
            Catch
                nnEXIST = -1
            End Try
            Try
                nvEXIST = NV.Count - 1
            Catch
                nvEXIST = -11
            End Try
            ' Unlike the rectangle routine, no tag is assigned here, so NodeTAG copies whatever
            ' TAG the new NODE already carries.
            If GenNewNodesB Or nEXIST < 0 Then
                J = -1
                For K As Integer = nnEXIST + 1 To nnEXIST + nSegs
                    NN.Add(New NODE(True))
                    I = NN.Count - 1
                    J = J + 1
                    NN(I).Name = "N" & I
                    NN(I).Index = I
                    NN(I).X = xc(J)
                    NN(I).Y = yc(J)
                    NN(I).Z = zc(J)
                    NN(I).IsSurface = False
                    PER.PTS(J).N1 = I
                    PER.PTS(J).IsVAR = False
                    PER.PTS(J).OFF = 0
                    PER.PTS(J).NodeTAG = NN(I).TAG
                Next
            Else
                Dim NNN As Integer = NN.Count - 1
                'if nodes are to be added
                If nSegs - 1 > NNN Then
                    For I = NNN + 1 To nSegs - 1 - nEXIST
                        Dim NN1 = New NODE(True)
                        NN1.Name = "N" & I
                        NN.Add(NN1)
                    Next
                End If
                For I = 0 To Math.Min(nEXIST, nSegs - 1)
                    If PER.IsVAR(I) = False Then
                        PER.PTS(I).N1 = I
                        NN(PER.N1(I)).X = xc(I)
                        NN(PER.N1(I)).Y = yc(I)
                        NN(PER.N1(I)).Z = zc(I)
                        PER.PTS(I).IsVAR = False
                        PER.PTS(I).NodeTAG = NN(PER.N1(I)).TAG
                    Else
                        PER.PTS(I).N1 = I
                        NV(PER.N1(I)).X = xc(I)
                        NV(PER.N1(I)).Y = yc(I)
                        NV(PER.N1(I)).Z(0) = zc(I)
                        PER.PTS(I).IsVAR = True
                        PER.PTS(I).NodeTAG = NV(PER.N1(I)).TAG
                    End If

                    PER.PTS(I).OFF = 0
                Next
                'if points are added
                If nEXIST < nSegs - 1 Then
                    For J = nEXIST + 1 To nSegs - 1
                        I = J
                        If NN.Count - 1 < J Then
                            NN.Add(New NODE(True))
                            I = NN.Count - 1
                            NN(I).Name = "N" & I
                        End If
                        NN(I).Index = I
                        NN(I).X = xc(J)
                        NN(I).Y = yc(J)
                        NN(I).Z = zc(J)
                        NN(I).IsSurface = False
                        PER.PTS(J).N1 = I
                        PER.PTS(J).IsVAR = False
                        PER.PTS(J).OFF = 0
                        PER.PTS(J).NodeTAG = NN(I).TAG
                    Next
                End If
            End If
            I = I
#End Region

        End Sub


        ''' <summary>
        ''' Builds the same rotated rectangle as Gen3D_WizardRectPerimeter but as a standalone
        ''' polyline of Node3D points named R0 to R3, without touching any node list.
        ''' </summary>
        Public Shared Function Gen3D_WizardRectPerimeterLine3D(ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef DX As Double, ByRef DY As Double, ByRef THETA As Double) As PerimeterLine3D
            Dim I As Integer
            Dim xp(3) As Double
            Dim yp(3) As Double
            Dim zp(3) As Double
            xp(0) = X
            xp(1) = X
            xp(2) = X + DX
            xp(3) = xp(2)
            yp(0) = Y
            yp(1) = Y + DY
            yp(2) = yp(1)
            yp(3) = yp(0)
            For I = 0 To 3
                zp(I) = Z
            Next
            Dim ThetaRad As Double
            ThetaRad = (THETA * Math.PI) / 180.0
            If ThetaRad <> 0 Then Rotate_CoordinatesMult(xp, yp, X, Y, ThetaRad)

            Dim PL3 As New PerimeterLine3D
            For I = 0 To xp.GetUpperBound(0)
                PL3.PT.Add(New Node3D With {.X = xp(I), .Y = yp(I), .Z = zp(I), .Name = "R" & I})
            Next

            Return PL3

        End Function


        ''' <summary>
        ''' A Wales 3D for each wall segment. Wales divided in Waler sections
        ''' </summary>
        Public Shared Sub Gen3D_FullWalesForWall(ByRef WL As WallPerimeter, ByRef WLS As List(Of WaleSegment), ByRef Z As Double, ByRef iWaleSection As Integer, ByRef iWP As Integer, ByRef iSP As Double, ByRef nST As Integer, ByRef MyN0 As Integer, ByRef IsActive() As Boolean, ByRef tempA As String, ByVal iName As Integer, ByRef UseHYDwale As Boolean, ByRef iHYDwale As Integer, ByRef P3 As Project3D_Deep, Optional ByVal CutWalersDiag As Boolean = False, Optional StartWallSegmentIndex As Integer = -1, Optional EndWallSegmentIndex As Integer = -1)
            Dim itemp As Integer
            Dim ws As Integer
            Dim J As Integer
            Dim PT As Integer
            Dim I As Integer
            Dim nwls As Integer
            ' nwls is the index of the last existing waler, or -1 when WLS cannot be read.
            Try
                nwls = WLS.Count - 1
            Catch
                nwls = -1
            End Try

            ' OffsetWS is the index the first new waler will get in WLS, which the linking steps
            ' below rely on.
            Dim OffsetWS As Integer = nwls + 1

            'caso che aggiungo una seconda sezione della paratia
            Dim nSt1 As Integer = IsActive.GetUpperBound(0)

            'First index from which starting walers
            Dim SegsEndIndex As Integer = WL.SEGS.Count - 1
            ' By default every wall segment gets a waler; the optional start and end indices
            ' narrow the range and are swapped if given in reverse order.
            Dim nSEG0 As Integer = 0
            If StartWallSegmentIndex >= 0 Then nSEG0 = StartWallSegmentIndex
            If EndWallSegmentIndex >= 0 Then SegsEndIndex = EndWallSegmentIndex
            If nSEG0 > SegsEndIndex Then SwapValues(nSEG0, SegsEndIndex)

            'spin the waler section counter just like the pile
            ws = iName - 1

            ' Default vertical spacing value, replaced by 5 for unit systems ordered after SI_kNm.
            Dim idx As Double = 14
            If P3.GeneralInfo.UnitSystem > UnitOption.SI_kNm Then
                idx = 5
            End If
            Dim WalerProtrusion As Integer = 0
            If SegsEndIndex >= 0 Then
                For PT = nSEG0 To SegsEndIndex
                    I = PT + OffsetWS
                    ' Names continue from iName: with iName = 3 and tempA = "W" the new walers are
                    ' W3, W4 and so on.
                    ws = ws + 1
                    WLS.Add(New WaleSegment(True, P3))
                    I = WLS.Count - 1
                    WLS(I).Name = tempA & ws
                    ' Provisional neighbour indices; the linking blocks after the loop overwrite
                    ' them for the ends of the chain and set the tags.
                    WLS(I).StartWalerIndex = I - 1
                    WLS(I).EndWalerIndex = I + 1
                    WLS(I).VerticalSpacingOption = UnitSpaceOption.Use_Value_Field
                    WLS(I).VerticalSpacingUser = idx
                    WLS(I).AutoZ = True
                    WLS(I).StartPT.N1 = WL.SEGS(PT).N1
                    WLS(I).StartPT.IsVAR = WL.SEGS(PT).IsVar1
                    WLS(I).StartPT.NodeTAG = P3.ReturnPointInfoTag(WLS(I).StartPT)
                    WLS(I).EndPT.N1 = WL.SEGS(PT).N2
                    WLS(I).EndPT.IsVAR = WL.SEGS(PT).IsVar2
                    WLS(I).EndPT.NodeTAG = P3.ReturnPointInfoTag(WLS(I).EndPT)
                    WLS(I).UserActive = True
                    WLS(I).SP_Index = iSP
                    WLS(I).WP_Index = iWP
                    WLS(I).WS_Index = PT
                    WLS(I).WL_Index = iWaleSection
                    WLS(I).Z = Z
                    WLS(I).SP_Index = iSP
                    WLS(I).WalerSectionType = 0
                    'beam connection type
                    WLS(I).ConnectionTypeToStartWaler = WalerProtrusion
                    WLS(I).ConnectionTypeToEndWaler = WalerProtrusion
                    WalerProtrusion += 1
                    If WalerProtrusion > 1 Then WalerProtrusion = 0
                    WLS(I).ConnectionEndIsFixed = False
                    WLS(I).ConnectionStartIsFixed = False

                    ' A hydraulic waler uses the hydraulic section index and builds its components
                    ' and segment list from its length; CutWalersDiag applies only to
                    ' non-hydraulic walers.
                    If UseHYDwale = True Then
                        WLS(I).WL_Index = iHYDwale
                        WLS(I).WalerSectionType = 1
                        WLS(I).HYDcomponents = WLS(I).autoCompleteHydWale(WLS(I).HYDwaleSegmentLength(P3), P3.HydraulicWalers(WLS(I).WL_Index))
                        WLS(I).HYDsegs = WLS(I).generateHydWaleSegList(P3)
                    Else
                        If CutWalersDiag = True Then
                            WLS(I).ConnectionTypeToStartWaler = 2
                            WLS(I).ConnectionTypeToEndWaler = 2
                            WLS(I).ConnectionEndIsFixed = True
                            WLS(I).ConnectionStartIsFixed = True
                        End If
                    End If

                    ' Stages are shifted by MyN0 and the first MyN0 stages are switched off; e.g.
                    ' MyN0 = 2 with IsActive = {a0, a1, a2} gives {False, False, a0, a1, a2}.
                    If nST >= 0 Then
                        ReDim Preserve WLS(I).IsActive(nSt1 + MyN0)
                        For J = 0 To nSt1
                            WLS(I).IsActive(J + MyN0) = IsActive(J)
                        Next
                        'desactivate previous activation stages
                        If MyN0 > 0 Then
                            For J = 0 To MyN0 - 1
                                WLS(I).IsActive(J) = False
                            Next
                        End If
                    Else
                        Array_Copy(IsActive, WLS(I).IsActive, -1)
                    End If

                Next
                ' Without an explicit end index the new walers form a ring: the last links forward
                ' to the first, the first back to the last, and each middle waler to its
                ' neighbours by index and tag.
                If EndWallSegmentIndex < 0 Then
                    'plug hole waler if full wale is applied
                    I = WLS.Count - 1
                    WLS(I).StartWalerTag = WLS(I - 1).Tag
                    WLS(I).StartWalerIndex = I - 1
                    WLS(I).EndWalerIndex = OffsetWS
                    WLS(I).EndWalerTag = WLS(OffsetWS).Tag
                    I = OffsetWS
                    WLS(I).StartWalerIndex = WLS.Count - 1
                    WLS(I).StartWalerTag = WLS(WLS.Count - 1).Tag
                    WLS(I).EndWalerTag = WLS(I + 1).Tag
                    For J = OffsetWS + 1 To WLS.Count - 2
                        WLS(J).StartWalerIndex = J - 1
                        WLS(J).StartWalerTag = WLS(J - 1).Tag
                        WLS(J).EndWalerTag = WLS(J + 1).Tag
                        WLS(J).EndWalerIndex = J + 1
                    Next
                End If


                'check if waler is closing
                itemp = WLS.Count - 1
                ' The chain is closed only if the first waler's start node equals the last waler's
                ' end node; otherwise both open ends are cleared to index -1 and an empty tag,
                ' overriding the ring set above.
                If WLS(OffsetWS).N1 = WLS(itemp).N2 Then
                    WLS(OffsetWS).StartWalerIndex = itemp
                    WLS(OffsetWS).StartWalerTag = WLS(itemp).Tag
                    WLS(itemp).EndWalerIndex = OffsetWS
                    WLS(itemp).EndWalerTag = WLS(OffsetWS).Tag
                Else
                    WLS(OffsetWS).StartWalerIndex = -1
                    WLS(OffsetWS).StartWalerTag = ""
                    WLS(itemp).EndWalerIndex = -1
                    WLS(itemp).EndWalerTag = ""
                End If
            End If

        End Sub

        ''' <summary>
        ''' Function to determine the position of offset along a Waler 3D wale. Warning, returns False if the length of the Waler minus twice the end offset is not positive
        ''' </summary>
        ''' <param name="WLS">the Waler 3D to use</param>
        ''' <param name="NN">Node 3D list (if any)</param>
        ''' <param name="NV">Var Node 3D list (if any)</param>
        ''' <param name="Xoff">minimum offset from ends</param>
        ''' <param name="S">max spacing to try</param>
        ''' <param name="OFF">output array of offsets</param>
        Public Shared Function Gen3D_DetermineOffsetPointsAlongWale(ByRef WLS As WaleSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef Xoff As Double, ByRef S As Double, ByRef OFF() As Double) As Boolean
            Dim xL() As Double = New Double(1) {}
            Dim yL() As Double = New Double(1) {}
            Dim findPath As Boolean
            Dim findPath_X() As Double
            Dim findPath_Y() As Double
            Dim findPath_CID() As Double
            Dim L2 As Double
            Dim i As Integer
            Dim nSPxS As Integer
            Dim myOFFS() As Double
            Dim r As Boolean = False
            ' Any exception, such as an invalid node index, leaves r False, so the function
            ' returns False and OFF is left unchanged.
            Try
                'get the coordinates of the walls
                If WLS.IsVar1 = False Then
                    xL(0) = NN(WLS.N1).X
                    yL(0) = NN(WLS.N1).Y
                Else
                    xL(0) = NV(WLS.N1).X
                    yL(0) = NV(WLS.N1).Y
                End If
                If WLS.IsVar2 = False Then
                    xL(1) = NN(WLS.N2).X
                    yL(1) = NN(WLS.N2).Y
                Else
                    xL(1) = NV(WLS.N2).X
                    yL(1) = NV(WLS.N2).Y
                End If
                L2 = Math.Sqrt((xL(1) - xL(0)) ^ 2 + (yL(1) - yL(0)) ^ 2)
                L2 -= 2 * Xoff
                If L2 <= 0 Then
                    ' A waler no longer than twice the end offset has no room for points; e.g.
                    ' length 1.5 with Xoff = 1 gives L2 = -0.5 and the function returns False.
                    Exit Try
                End If
                'getting the points along the wall in plant
                findPath = Find_PathIntervalPoints(xL, yL, Xoff, S, findPath_X, findPath_Y, findPath_CID, False)
                'ONLY IF FOUND!
                If findPath = True Then
                    'redo using a forced N equal to even number to get at least 2 equally spaced options
                    nSPxS = findPath_X.GetUpperBound(0)
                    ' An even upper bound means an odd number of points; the search is repeated
                    ' with a slightly shorter spacing, e.g. S = 2 and nSPxS = 4 give 2 * 4 / 5 =
                    ' 1.6.
                    If IsEven(nSPxS) = True Then
                        Dim mys As Double = Math.Round(S * nSPxS / (nSPxS + 1), 3)
                        findPath_X = Nothing
                        findPath_Y = Nothing
                        Find_PathIntervalPoints(xL, yL, Xoff, mys, findPath_X, findPath_Y, findPath_CID, False)
                        nSPxS = findPath_X.GetUpperBound(0)
                    End If
                    'offset increment along wall direction
                    ReDim Preserve myOFFS(nSPxS)
                    For i = 0 To nSPxS
                        ' Each point is stored as its straight-line distance from the waler's
                        ' start node.
                        myOFFS(i) = Math.Sqrt((findPath_X(i) - xL(0)) ^ 2 + (findPath_Y(i) - yL(0)) ^ 2)
                    Next
                    'applying offset point generation along wall
                    L2 = Math.Sqrt((xL(1) - xL(0)) ^ 2 + (yL(1) - yL(0)) ^ 2)
                    'remove extremes for even number greater than 2
                    If nSPxS > 1 Then
                        ' Points from index 2 upward that lie beyond L2 - Xoff are removed,
                        ' walking backwards so the remaining indices stay valid.
                        If IsEven(nSPxS) = True Then
                            For i = nSPxS To 2 Step -1
                                If myOFFS(i) > L2 - Xoff Then
                                    Array_RemoveItem(myOFFS, i)
                                End If
                            Next
                        End If
                    End If
                    nSPxS = myOFFS.GetUpperBound(0)
                    ' Two points are placed at a quarter and three quarters of the full length,
                    ' ignoring Xoff; e.g. L2 = 10 gives 2.5 and 7.5.
                    If nSPxS = 1 Then
                        myOFFS(0) = 0.25 * L2
                        myOFFS(1) = 0.75 * L2
                        r = True
                    ElseIf nSPxS > 1 Then
                        ' More than two points are spread evenly from Xoff to L2 - Xoff; e.g. L2 =
                        ' 10, Xoff = 1 and four points give 1, 3.667, 6.333 and 9.
                        myOFFS(0) = Xoff
                        myOFFS(nSPxS) = L2 - Xoff
                        For i = 1 To nSPxS - 1
                            myOFFS(i) = myOFFS(0) + (myOFFS(nSPxS) - myOFFS(0)) * i / nSPxS
                        Next
                        r = True
                    End If
                End If
            Catch
            End Try
            ' A single point leaves r False, so OFF is only replaced when at least two offsets
            ' were found.
            If r = True Then
                'gotcha..........
                Dim nSPxS1 As Integer = myOFFS.GetUpperBound(0)
                ReDim OFF(nSPxS1)
                For i = 0 To nSPxS1
                    OFF(i) = myOFFS(i)
                Next

            End If

            Return r

        End Function

        ''' <summary>
        ''' Sub. to compute the bracing block positions along a given wale based on the UI input.
        ''' </summary>
        ''' <param name="S">Input distance between the bracing struts (not used by the current spacing rule).</param>
        ''' <param name="OFF">Output array of nSUP + 1 offsets, at the middle of nSUP + 1 equal intervals along WLS.</param>
        Public Shared Sub Gen3D_RespaceOffsetsForBracingBetweenTwoSidesOnly(ByRef WLS As WaleSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef S As Double, ByRef OFF() As Double, ByRef nSUP As Integer)
            Dim xL() As Double = New Double(1) {}
            Dim yL() As Double = New Double(1) {}
            Dim L2 As Double
            Dim i As Integer
            Dim r As Boolean = False
            Try
                'get the coordinates of the current wall segment
                If WLS.IsVar1 = False Then
                    xL(0) = NN(WLS.N1).X
                    yL(0) = NN(WLS.N1).Y
                Else
                    xL(0) = NV(WLS.N1).X
                    yL(0) = NV(WLS.N1).Y
                End If
                If WLS.IsVar2 = False Then
                    xL(1) = NN(WLS.N2).X
                    yL(1) = NN(WLS.N2).Y
                Else
                    xL(1) = NV(WLS.N2).X
                    yL(1) = NV(WLS.N2).Y
                End If
                ' Only the plan length is used; the Z coordinates of the end nodes are ignored.
                L2 = Math.Sqrt((xL(1) - xL(0)) ^ 2 + (yL(1) - yL(0)) ^ 2)

                'if blocks can be extended D2/2 both on the both ends of each span => D2 = L2 / (nSUP + 1)
                Dim D2 As Double = L2 / Math.Max(nSUP + 1, 1)
                Dim Offset As Double = -D2 / 2
                ' A negative nSUP makes OFF an empty array, and Math.Max keeps the division by
                ' zero from occurring for nSUP = -1.
                ReDim OFF(nSUP)
                For i = 0 To nSUP
                    OFF(i) = Math.Round(Offset + (i + 1) * D2, 2)
                Next

            Catch

            End Try
        End Sub


    End Class
End Module
End Namespace
