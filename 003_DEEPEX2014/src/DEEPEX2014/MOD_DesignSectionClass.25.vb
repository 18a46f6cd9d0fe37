' Extends the design section with tunnel, support and wall-editing helpers. Segmental joint
' results are computed per tunnel instance and stored on it. Only tunnels that already hold such
' results go on to the lining contact checks, so the joint step has to run first. Support queries
' return lists of indexes into Supports, filtered by wall, type code and stage activity. These
' lists can be widened to higher neighbouring walls and sorted from highest to lowest Z. Wall
' insertion splits the neighbouring stage surfaces around the new wall; the remaining members
' reindex soil reinforcements, build an MSE factor-of-safety table and test whether off-wall loads
' exist for tunnel analysis.
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_AutomatedExcavationCreator
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_DeepCommandCenter
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.MOD_MATERIALS
Imports DEEPEX2014.MOD_Prestress
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_SegmentalLining
Imports DEEPEX2014.MOD_SegmentalJointCalculator
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SupportElement
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_WallDrains
Imports QuayWalls.ModMain
Imports QuayWalls.Mod_Math
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Clears the instance's joint results first, so a skipped or failed run leaves them empty
        ''' rather than stale. Returns Nothing when there is nothing to compute: no rings, no
        ''' matching section, a section whose SHAPE_TYPE is not 0, or no tunnel results. Returns the
        ''' exception text when the calculation throws, and an empty string on success.
        ''' </summary>
        Public Function SetSegmentalJointResultsForTunnel(ByRef t As TunnelInstance, ByRef P3 As Project3D_Deep) As String
            t.JointResults.Clear()
            If t.Rings.Count = 0 Then Return Nothing
            Dim SEC = TunnelSection.ReturnBasedOnTag(t.SectionTag, P3.TunnelSections)
            If SEC Is Nothing Then Return Nothing
            If SEC.SHAPE_TYPE <> 0 Then Return Nothing
            If t.TunnelResults Is Nothing Then Return Nothing
            If t.TunnelResults.Count = 0 Then Return Nothing
            Try
                ' Only the first entry of TunnelResults feeds the joint calculation.
                Dim result As TunnelSegmentResults = t.TunnelResults(0)
                Dim NSTG As Integer = Me.GetNumberOfStages
                Dim MINECC As Double = P3.TunnelData.MinSegmentEccentricity
                ' A negative per-instance offset means no override, so the project-wide minimum
                ' eccentricity is kept; zero or above replaces it.
                If t.MinSegmentOffsetDX >= 0 Then MINECC = t.MinSegmentOffsetDX

                Dim jointRes As List(Of SegmentalJointResultHolder) = SegmentalJointCalculator.GenerateSegmentalJointResultForTunnelInstance(t, NSTG, result, P3, MINECC)
                ' A Nothing result from the calculator leaves JointResults empty but still counts
                ' as success.
                If jointRes IsNot Nothing Then
                    t.JointResults.AddRange(jointRes)
                End If

            Catch ex As Exception
                Return ex.ToString
            End Try

            Return ""
        End Function
        ''' <summary>
        ''' Runs the lining checks with the active concrete code for each tunnel instance that
        ''' already has joint results, so SetSegmentalJointResultsForTunnel must have filled them
        ''' beforehand; tunnels without results are skipped.
        ''' </summary>
        Public Sub SetTBMsegmentalOtherChecksForAllTunnels(ByRef P3 As Project3D_Deep)
            For Each t In TunnelInstances
                If t.JointResults.Count > 0 Then
                    SegmentalLiningChecksCalculator.GenerateTBMcontactChecksETCForAll(t, P3, ConcreteCodes(ConcCodeIndex), Me)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Walks the polyline as consecutive point pairs and stops at the first segment that
        ''' crosses the section line, so nINTER holds whatever the crossing test wrote for that
        ''' segment. A list with one point has no segment and returns False.
        ''' </summary>
        Public Function IntersectsLinePath(ByRef v As List(Of Node3D), ByRef nINTER As Node3D) As Boolean
            If v Is Nothing Then Return False
            If v.Count = 0 Then Return False
            For i = 0 To v.Count - 2
                If IntersectsLineSegment(v(i), v(i + 1), nINTER) Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Builds the section line in plan from the first wall's point and tests it against segment
        ''' N1-N2. Each end lies along the direction derived from AngleFromY, at a distance of
        ''' ProjectInfo.Left or Right minus the wall X, so the line spans the model width rotated
        ''' about the wall. When the cosine is 1 and the sine 0, the line runs along X at the wall's
        ''' Y, from X = Left to X = Right.
        ''' </summary>
        Public Function IntersectsLineSegment(ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef nINTER As Node3D) As Boolean
            Dim PL As New Node3D
            Dim PR As New Node3D

            Dim ang As Double = RAD(AngleFromY)
            PL.X = Me.Staging(0).MyWall.X + ((Me.ProjectInfo.Left - Staging(0).MyWall.X) * Math.Cos(ang))
            PL.Y = Me.Staging(0).MyWall.Y + ((Me.ProjectInfo.Left - Staging(0).MyWall.X) * Math.Sin(ang))
            PR.X = Me.Staging(0).MyWall.X + ((Me.ProjectInfo.Right - Staging(0).MyWall.X) * Math.Cos(ang))
            PR.Y = Me.Staging(0).MyWall.Y + ((Me.ProjectInfo.Right - Staging(0).MyWall.X) * Math.Sin(ang))

            Return LineSegmentsIntesect(PL, PR, N1, N2, nINTER)
        End Function
        ''' <summary>
        ''' Walks backwards so RemoveAt does not shift an unvisited element into the current slot.
        ''' Only elements whose start connection type is 113 and whose start tag equals the given
        ''' tag are removed; end connections are not checked.
        ''' </summary>
        Public Sub RemoveItemsConnectedToTunnelInstance(ByRef TAG_TO_MATCH As String)
            If SupportElements Is Nothing Then Exit Sub
            If SupportElements.Count = 0 Then Exit Sub
            For i = SupportElements.Count - 1 To 0 Step -1
                If SupportElements(i).ConnectionTypeStart = 113 Then
                    If SupportElements(i).ConnectStartItemTag = TAG_TO_MATCH Then
                        SupportElements.RemoveAt(i)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Sets the stage MyN activity flag of each listed support to val; indexes outside 0 to
        ''' Supports.Count - 1 are ignored, and an empty list changes nothing.
        ''' </summary>
        Public Sub DeactivateActivateSupportList(ByRef L As List(Of Integer), ByRef MyN As Integer, ByRef val As Boolean)
            Dim SPC As Integer = Supports.Count - 1
            For Each index In L
                If index >= 0 And index <= SPC Then
                    Supports(index).IsActive(MyN) = val
                End If
            Next
        End Sub
        ''' <summary>
        ''' Collects indexes of supports on wall windex that are active at stage MyN and whose type
        ''' is in TYP_TO_MATCH. With AddOtherWallsAbove, supports of adjacent walls whose active top
        ''' is higher are appended as well. The scan goes left when DR_SIDE &lt;= 0 and right
        ''' otherwise, and it stops at the first wall that is not higher. Example scanning left from
        ''' wall 2 with active top 3: wall 1 at 5 is added, then wall 0 at 4 is added; if wall 1
        ''' were at 2, wall 0 would not be examined.
        ''' </summary>
        Public Function ReturnSupportList(ByRef windex As Integer, ByRef TYP_TO_MATCH As List(Of Integer), ByRef MyN As Integer,
                                          ByVal SortElev As Boolean, ByVal AddOtherWallsAbove As Boolean, ByRef DR_SIDE As Integer) As List(Of Integer)
            Dim SV As New List(Of Integer)
            For i = 0 To Supports.Count - 1
                If Supports(i).WallIndex = windex Then
                    With Supports(i)
                        If .IsActive(MyN) Then
                            If TYP_TO_MATCH.Contains(.Type) Then SV.Add(i)
                        End If
                    End With
                End If
            Next
            ' The neighbour search only applies when GetNumberOfWalls, used throughout as the last
            ' wall index, is above 0, that is when there are at least two walls.
            If GetNumberOfWalls() > 0 Then
                If AddOtherWallsAbove = True Then
                    If DR_SIDE <= 0 Then
                        'look for wallsabove
                        If windex = 0 Then GoTo LABEL_EXIT
                        For i = windex - 1 To 0 Step -1
                            If Staging(i).S(MyN).WallTopActive > Staging(windex).S(MyN).WallTopActive Then
                                SV.AddRange(ReturnSupportListSimple(i, TYP_TO_MATCH, MyN))
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        'look for walls above on the right
                        Dim NWALLS As Integer = Me.GetNumberOfWalls
                        ' The last wall index has no neighbour to its right.
                        If windex = NWALLS Then GoTo LABEL_EXIT
                        For i = windex + 1 To NWALLS
                            If Staging(i).S(MyN).WallTopActive > Staging(windex).S(MyN).WallTopActive Then
                                SV.AddRange(ReturnSupportListSimple(i, TYP_TO_MATCH, MyN))
                            Else
                                Exit For
                            End If
                        Next
                    End If
LABEL_EXIT:
                End If
            Else
            End If
            ' Sorting happens after the neighbour supports are appended, so the whole list is
            ' ordered by Z, highest first.
            If SortElev = True Then SortSupportElevationList(SV)

            Return SV
        End Function
        ''' <summary>
        ''' Gathers, for every wall, the supports active at stage MyN with a matching type. This
        ''' includes supports of higher neighbouring walls on the side given by that wall's DR_Side.
        ''' Only those at or above Zmin are kept.
        ''' </summary>
        Public Function ReturnSupportListAboveElevation(ByRef Zmin As Double, ByRef TYP_TO_MATCH As List(Of Integer), ByRef MyN As Integer) As List(Of Integer)
            Dim SLREF As New List(Of Integer)

            For i As Integer = 0 To Me.GetNumberOfWalls
                Dim SupsAtWall As New List(Of Integer)
                SupsAtWall = Me.ReturnSupportList(i, TYP_TO_MATCH, MyN, True, True, Staging(i).S(MyN).DR_Side)
                SLREF.AddRange(SupsAtWall)
            Next
            If SLREF.Count > 0 Then
                ' After the descending sort the lowest supports sit at the end; the backward loop
                ' removes those below Zmin without disturbing indexes still to be visited. A
                ' support exactly at Zmin is kept.
                SortSupportElevationList(SLREF)
                'go through and remove all those below Zmin
                For i = SLREF.Count - 1 To 0 Step -1
                    Dim sp As Support = Supports(SLREF.Item(i))
                    If sp.Z < Zmin Then
                        SLREF.RemoveAt(i)
                    End If
                Next
            End If
            Return SLREF
        End Function

        ''' <summary>
        ''' Reorders the index list in place so the referenced supports run from highest to lowest
        ''' Z, by swapping whenever a later entry is higher. Example with Z values 3, 7, 5: the
        ''' first pass gives 7, 3, 5 and the second gives 7, 5, 3. Equal Z values are not swapped,
        ''' and lists of zero or one entry are left untouched.
        ''' </summary>
        Public Sub SortSupportElevationList(ByRef v As List(Of Integer))
            If v.Count <= 1 Then Exit Sub
            For i = 0 To v.Count - 2
                For m = i + 1 To v.Count - 1
                    If Supports(v(i)).Z < Supports(v(m)).Z Then
                        SwapValues(v(i), v(m))
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Same wall, type and stage filter as ReturnSupportList without the neighbour search or
        ''' sorting; ReturnSupportList uses it for the neighbouring walls.
        ''' </summary>
        Public Function ReturnSupportListSimple(ByVal Windex As Integer, ByRef TYP_TO_MATCH As List(Of Integer), ByRef MyN As Integer) As List(Of Integer)
            Dim SV As New List(Of Integer)
            For i = 0 To Supports.Count - 1
                If Supports(i).WallIndex = Windex Then
                    With Supports(i)
                        If .IsActive(MyN) Then
                            If TYP_TO_MATCH.Contains(.Type) Then SV.Add(i)
                        End If
                    End With
                End If
            Next

            Return SV
        End Function
        ''' <summary>
        ''' Filters by wall and type only, ignoring stage activity.
        ''' </summary>
        Public Function ReturnSupportListSimple(ByVal Windex As Integer, ByRef TYP_TO_MATCH As List(Of Integer))
            Dim SV As New List(Of Integer)
            For i = 0 To Supports.Count - 1
                If Supports(i).WallIndex = Windex Then
                    If TYP_TO_MATCH.Contains(Supports(i).Type) Then SV.Add(i)
                End If
            Next

            Return SV
        End Function
        ''' <summary>
        ''' Filters by type only, across all walls and regardless of stage activity.
        ''' </summary>
        Public Function ReturnSupportListSimple(ByRef TYP_TO_MATCH As List(Of Integer)) As List(Of Integer)
            Dim SV As New List(Of Integer)
            For i = 0 To Supports.Count - 1
                If TYP_TO_MATCH.Contains(Supports(i).Type) Then SV.Add(i)
            Next
            Return SV
        End Function
        ''' <summary>
        ''' Returns the support in iSP with the largest StressCheckGEO at stage MyN; iSP must hold
        ''' at least one index. Ties keep the earlier entry, and when no value is above zero the
        ''' first index is returned.
        ''' </summary>
        Public Function ReturnCriticalGeoSupportIndex(ByRef iSP As List(Of Integer), ByRef MyN As Integer) As Integer
            Dim geoBIG As Double = 0
            Dim BIGI As Integer = iSP(0)
            For Each index In iSP
                With Supports(index)
                    If .StressCheckGEO(MyN) > geoBIG Then
                        BIGI = index
                        geoBIG = .StressCheckGEO(MyN)
                    End If
                End With
            Next
            Return BIGI
        End Function
        ''' <summary>
        ''' True when the section has any soil reinforcement entry, or any support with type 9, type
        ''' 8 or a type equal to SurchargeMethod_Wedge_SoilThrustFirst.
        ''' </summary>
        Public Function HasSoilReinforcements() As Boolean
            If Me.SoilReinforcements IsNot Nothing Then
                If Me.SoilReinforcements.Count > 0 Then Return True
            End If
            For Each s In Me.Supports
                If (s.Type = 9) Or (s.Type = SurchargeMethod_Wedge_SoilThrustFirst) Or (s.Type = 8) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Same support-type test as HasSoilReinforcements, without looking at the
        ''' SoilReinforcements list.
        ''' </summary>
        Public Function HasSoilReinforcementSupports() As Boolean
            For Each s In Me.Supports
                If (s.Type = 9) Or (s.Type = SurchargeMethod_Wedge_SoilThrustFirst) Or (s.Type = 8) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Limits the support-type test to supports on wall Windex.
        ''' </summary>
        Public Function HasSoilReinforcementSupports(ByVal Windex As Integer) As Boolean
            For Each s In Me.Supports
                If s.WallIndex = Windex Then
                    If (s.Type = 9) Or (s.Type = SurchargeMethod_Wedge_SoilThrustFirst) Or (s.Type = 8) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Applies the index remapping to every section in DS from 0 to its upper bound, skipping
        ''' sections for which HasSoilReinforcements is False.
        ''' </summary>
        Public Shared Sub AdjustSoilReinforcementsIndexesGeoGrids(ByRef DS() As DesignSection, ByRef InitGrid As List(Of Integer), ByRef InitGeotext As List(Of Integer), ByRef InitStrips As List(Of Integer))
            Dim NDS As Integer = DS.GetUpperBound(0)
            For i = 0 To NDS
                If DS(i).HasSoilReinforcements = True Then
                    DS(i).AdjustSoilReinforcementsIndexesGeoGrids(InitGrid, InitGeotext, InitStrips)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Rewrites each item's Index from an old value to its position in the matching list. Type
        ''' 9 supports and type 1 reinforcements use InitGrid; supports typed
        ''' SurchargeMethod_Wedge_SoilThrustFirst and type 2 reinforcements use InitGeotext; type 8
        ''' supports and type 0 reinforcements use InitStrips. Example with InitGrid = {4, 7, 9}: an
        ''' Index of 7 becomes 1, and an Index of 5, not in the list, becomes 0. A Nothing list
        ''' leaves its items unchanged.
        ''' </summary>
        Public Sub AdjustSoilReinforcementsIndexesGeoGrids(ByRef InitGrid As List(Of Integer), ByRef InitGeotext As List(Of Integer), ByRef InitStrips As List(Of Integer))

            'adjust supports
            If Me.Supports.Count > 0 Then
                If InitGrid IsNot Nothing Then
                    For Each sp In Me.Supports
                        If sp.Type = 9 Then
                            If InitGrid.Contains(sp.Index) Then
                                sp.Index = InitGrid.IndexOf(sp.Index)
                            Else
                                sp.Index = 0
                            End If
                        End If
                    Next
                End If
                If InitGeotext IsNot Nothing Then
                    For Each sp In Me.Supports
                        If sp.Type = SurchargeMethod_Wedge_SoilThrustFirst Then
                            If InitGeotext.Contains(sp.Index) Then
                                sp.Index = InitGeotext.IndexOf(sp.Index)
                            Else
                                sp.Index = 0
                            End If
                        End If
                    Next
                End If
                If InitStrips IsNot Nothing Then
                    For Each sp In Me.Supports
                        If sp.Type = 8 Then
                            If InitStrips.Contains(sp.Index) Then
                                sp.Index = InitStrips.IndexOf(sp.Index)
                            Else
                                sp.Index = 0
                            End If
                        End If
                    Next
                End If
            End If

            'adjs soil reinforcements
            If SoilReinforcements.Count = 0 Then Exit Sub
            If InitStrips IsNot Nothing Then

                For Each sr In Me.SoilReinforcements
                    If sr.Type = 0 Then
                        If InitStrips.Contains(sr.Index) Then
                            sr.Index = InitStrips.IndexOf(sr.Index)
                        Else
                            sr.Index = 0
                        End If
                    End If
                Next
            End If
            If InitGrid IsNot Nothing Then
                For Each sr In Me.SoilReinforcements
                    If sr.Type = 1 Then
                        If InitGrid.Contains(sr.Index) Then
                            sr.Index = InitGrid.IndexOf(sr.Index)
                        Else
                            sr.Index = 0
                        End If
                    End If
                Next
            End If
            If InitGeotext IsNot Nothing Then
                For Each sr In Me.SoilReinforcements
                    If sr.Type = 2 Then
                        If InitGeotext.Contains(sr.Index) Then
                            sr.Index = InitGeotext.IndexOf(sr.Index)
                        Else
                            sr.Index = 0
                        End If
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Builds a string table with four rows (stage name, then sliding, bearing and rotational
        ''' factors of safety) and one column per stage after a header column, so stage i lands in
        ''' column i + 1. Example: with GetNumberOfStages returning 2 as the last stage index, the
        ''' array is 4 by 4 and columns 1 to 3 hold stages 0 to 2.
        ''' </summary>
        Public Function GenerateMSEtableSummary(ByRef Windex As Integer) As String(,)
            Dim NONV As Integer = Me.GetNumberOfStages
            Dim V(3, NONV + 1) As String
            V(0, 0) = "Stage"
            V(1, 0) = "FS Sliding"
            V(2, 0) = "FS Bearing"
            V(3, 0) = "FS rotational"
            Dim ci As Integer = 0
            For i = 0 To NONV
                ci += 1
                ' Stage names are taken from the first wall, while the factors come from wall
                ' Windex.
                V(0, ci) = Me.Staging(0).S(i).Name
                If Me.Staging(Windex).S(i).AnyWallIsActive Then
                    If Me.Staging(Windex).S(i).HasMSE_FSsliding Then
                        ' Values are rounded to three decimals and converted to text on
                        ' assignment; a dash marks a stage where the factor is not available.
                        V(1, ci) = Math.Round(Staging(Windex).S(i).FS_Sliding_MSE, 3)
                    Else
                        V(1, ci) = "-"
                    End If
                    If Me.Staging(Windex).S(i).HasMSE_FSbearing Then
                        V(2, ci) = Math.Round(Staging(Windex).S(i).FS_Bearing_MSE, 3)
                        ' The rotational factor shares the bearing flag, so both appear or both
                        ' show a dash.
                        V(3, ci) = Math.Round(Staging(Windex).S(i).FS_ROT_MSE, 3)
                    Else
                        V(2, ci) = "-"
                        V(3, ci) = "-"
                    End If
                Else
                    V(1, ci) = "-"
                    V(2, ci) = "-"
                End If
            Next
            Return V
        End Function
        ''' <summary>
        ''' Adds a wall at plan X xINS, and ListOfWallsAtX decides how. With one wall, the new wall
        ''' is appended on the right or added on the left, depending on whether xINS lies past the
        ''' first point of that wall's right surface at stage MyN. With two walls, the left one is
        ''' cloned and inserted between them. Any other count changes nothing.
        ''' </summary>
        Public Sub InsertWallAtX(ByRef xINS As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            'go and find the two walls on each side of X
            Dim wLIST As List(Of Integer) = ListOfWallsAtX(xINS, MyN)
            Dim wLN As Integer

            Dim leftSupportLimit As Double = Me.ProjectInfo.Left
            Dim rightSupportLimit As Double = Me.ProjectInfo.Right
            Dim w2 As Double

            Dim VinitL As List(Of Dpoint)
            Dim VinitR As List(Of Dpoint)
            Dim wR As Integer
            Dim wL As Integer

            Dim SWALL As Integer = wLIST.Count
            ' The ground level at xINS for stage MyN becomes the new wall's top in every case.
            Dim zSUR As Double = Y_SurfaceGeneral(MyN, xINS, Me, P3)
            Select Case SWALL
                Case Is = 1
                    wLN = -1
                    wL = wLIST(0)
                    Dim y1 As Double = Y_SurfaceGeneral(MyN, xINS, Me, P3)
                    If xINS > Me.Staging(wLIST(0)).S(MyN).SurfaceR(0).X Then
                        DeepCommandCenter.ADD_WALL_TO_RIGHT(Me, P3)
                        ' The appended wall takes the last index, which GetNumberOfWalls returns.
                        wLN = Me.GetNumberOfWalls
                        Staging(wLN).MyWall.X = xINS
                        Staging(wLN).MyWall.Top = zSUR
                        Dim wth As Double = Me.GetWallSection(wLN, P3).GetSectionWidth
                        w2 = xINS + wth
                        Dim NSTG As Integer = Me.GetNumberOfStages
                        ' For each stage the neighbour's right surface is split. Points up to xINS
                        ' become both the new wall's left surface and the neighbour's new right
                        ' surface. Points from xINS plus the wall width become the new wall's
                        ' right surface. Both water levels of the new wall take the neighbour's
                        ' Zexc.
                        For i = 0 To NSTG
                            VinitL = New List(Of Dpoint)
                            VinitR = New List(Of Dpoint)
                            CreatePointListLeftAndRightOfXforStage(VinitL, VinitR, xINS, w2, Me.Staging(wL).S(i).SurfaceR)
                            PassPointListToLeftSurface(Me.Staging(wLN).S(i), VinitL)
                            PassPointListToRightSurface(Me.Staging(wLN).S(i), VinitR)
                            PassPointListToRightSurface(Me.Staging(wL).S(i), VinitL)
                            Staging(wLN).S(i).Water.Z = Staging(wL).S(i).Water.Zexc
                            Staging(wLN).S(i).Water.Zexc = Staging(wL).S(i).Water.Zexc
                        Next
                    Else
                        DeepCommandCenter.ADD_WALL_TO_LEFTSIDE(Me)

                        ' After adding on the left, the new wall is index 0 and the former first
                        ' wall moves to index 1.
                        wLN = 0
                        wL = 1
                        Staging(wLN).MyWall.X = xINS
                        Staging(wLN).MyWall.Top = zSUR
                        Dim wth As Double = Me.GetWallSection(wLN, P3).GetSectionWidth
                        w2 = xINS + wth
                        Dim NSTG As Integer = Me.GetNumberOfStages
                        ' Here the neighbour's left surface is split; the part beyond the new
                        ' wall's width becomes both the new wall's right surface and the
                        ' neighbour's left surface. Both water levels of the new wall take the
                        ' neighbour's Z.
                        For i = 0 To NSTG
                            VinitL = New List(Of Dpoint)
                            VinitR = New List(Of Dpoint)
                            CreatePointListLeftAndRightOfXforStage(VinitL, VinitR, xINS, w2, Me.Staging(wL).S(i).SurfaceL)
                            PassPointListToLeftSurface(Me.Staging(wLN).S(i), VinitL)
                            PassPointListToRightSurface(Me.Staging(wLN).S(i), VinitR)
                            PassPointListToLeftSurface(Me.Staging(wL).S(i), VinitR)
                            Staging(wLN).S(i).Water.Z = Staging(wL).S(i).Water.Z
                            Staging(wLN).S(i).Water.Zexc = Staging(wL).S(i).Water.Z
                        Next
                    End If

                Case Is = 2
                    wR = wLIST(1)
                    wL = wLIST(0)


                    Dim y1 As Double = Y_SurfaceGeneral(MyN, xINS, Me, P3)
                    ' The new stage holder starts as a copy of the left wall's, so it inherits its
                    ' settings before its position, top and surfaces are replaced; its width also
                    ' comes from the left wall's section.
                    Dim Stg As StageHolder = Me.Staging(wL).Clone
                    Stg.MyWall.X = xINS
                    Stg.MyWall.Top = zSUR

                    Dim wth As Double = Me.GetWallSection(wL, P3).GetSectionWidth
                    w2 = xINS + wth
                    Dim NSTG As Integer = Me.GetNumberOfStages
                    ' The left wall's right surface is split: the part up to xINS goes to the new
                    ' wall's left and the left wall's right, and the part past the new wall goes
                    ' to the new wall's right and the right wall's left.
                    For i = 0 To NSTG
                        VinitL = New List(Of Dpoint)
                        VinitR = New List(Of Dpoint)
                        CreatePointListLeftAndRightOfXforStage(VinitL, VinitR, xINS, w2, Me.Staging(wL).S(i).SurfaceR)
                        PassPointListToLeftSurface(Stg.S(i), VinitL)
                        PassPointListToRightSurface(Stg.S(i), VinitR)
                        PassPointListToRightSurface(Me.Staging(wL).S(i), VinitL)
                        PassPointListToLeftSurface(Me.Staging(wR).S(i), VinitR)

                        Stg.S(i).Water.Z = Staging(wL).S(i).Water.Zexc
                        Stg.S(i).Water.Zexc = Staging(wL).S(i).Water.Zexc
                    Next
                    ' Inserting at wR places the clone between the two walls and shifts the right
                    ' wall and every later wall up by one index.
                    Me.Staging.Insert(wR, Stg)
            End Select
        End Sub
        ''' <summary>
        ''' Replaces vl and vr with new lists: vl receives surface points with X &lt;= x1 and vr
        ''' those with X &gt;= x2, so points strictly between are dropped. If the left part stops
        ''' short of x1, a point at x1 is appended, with Y taken from Find_VALatX on the full
        ''' surface or, if that fails, from the last left point. The right part gets a matching
        ''' point at x2 in front. Example with points (0,10), (5,10), (10,8), x1 = 7 and x2 = 9: vl
        ''' becomes (0,10), (5,10), (7,y) and vr becomes (9,y), (10,8). An empty side gets no extra
        ''' point.
        ''' </summary>
        Public Sub CreatePointListLeftAndRightOfXforStage(ByRef vl As List(Of Dpoint), ByRef vr As List(Of Dpoint), ByRef x1 As Double, ByRef x2 As Double, ByRef s As Dpoint())

            vl = New List(Of Dpoint)
            vr = New List(Of Dpoint)
            For i = 0 To s.GetUpperBound(0)
                If s(i).X <= x1 Then vl.Add(s(i))
                If s(i).X >= x2 Then vr.Add(s(i))
            Next
            If vl.Count > 0 Then
                Dim L = vl.Count - 1
                Dim SUCC As Integer
                If vl(L).X < x1 Then
                    Dim pp As New Dpoint
                    pp.X = x1
                    If Find_VALatX(s, x1, pp.Y, SUCC) = False Then pp.Y = vl(L).Y
                    vl.Add(pp)
                Else

                End If
            End If

            If vr.Count > 0 Then
                Dim L = vr.Count - 1
                Dim SUCC As Integer
                If vr(0).X > x2 Then
                    Dim pp As New Dpoint
                    pp.X = x2
                    If Find_VALatX(s, x2, pp.Y, SUCC) = False Then pp.Y = vr(0).Y


                    vr.Insert(0, pp)
                Else

                End If
            End If
        End Sub
        ''' <summary>
        ''' Resizes SurfaceL to the list length and copies each X and Y; an empty list leaves a
        ''' zero-length array.
        ''' </summary>
        Public Sub PassPointListToLeftSurface(ByRef ST As Stage, ByRef vl As List(Of Dpoint))
            Dim NV As Integer = vl.Count - 1
            ReDim ST.SurfaceL(NV)
            For i = 0 To NV
                ST.SurfaceL(i).X = vl.Item(i).X
                ST.SurfaceL(i).Y = vl.Item(i).Y
            Next
        End Sub
        ''' <summary>
        ''' Same copy as PassPointListToLeftSurface, applied to SurfaceR.
        ''' </summary>
        Public Sub PassPointListToRightSurface(ByRef ST As Stage, ByRef vr As List(Of Dpoint))
            Dim NV As Integer = vr.Count - 1
            ReDim ST.SurfaceR(NV)
            For i = 0 To NV
                ST.SurfaceR(i).X = vr.Item(i).X
                ST.SurfaceR(i).Y = vr.Item(i).Y
            Next
        End Sub

        ''' <summary>
        ''' Makes every wall after the first follow wall 0's UseCustomSurface water flag at each
        ''' stage; with a single wall nothing changes.
        ''' </summary>
        Public Sub PassWaterUseCustomConsistencyChecks()
            Try
                If Me.GetNumberOfWalls > 0 Then
                    For k = 1 To Me.GetNumberOfWalls
                        For i = 0 To Me.GetNumberOfStages
                            Me.Staging(k).S(i).Water.UseCustomSurface = Me.Staging(0).S(i).Water.UseCustomSurface
                        Next
                    Next
                End If


            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' True if the project has any extruded structure, building or footing, or if the section
        ''' has any train or any surcharge or line load not on a wall, regardless of stage.
        ''' </summary>
        Public Function HasSurchargesForTunnel(ByRef P3 As Project3D_Deep) As Boolean
            If P3.ExtrudedStructures.Count > 0 Then Return True
            If P3.Buildings.Count > 0 Then Return True
            If P3.Footings.Count > 0 Then Return True
            For Each s In Surcharges
                If s.IsOnWall = False Then Return True
            Next
            For Each s In Me.LineLoads
                If s.IsOnWall = False Then Return True
            Next
            If Me.Trains.Count > 0 Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Stage-aware version: extruded structures and buildings count at any stage, while
        ''' footings, off-wall surcharges, off-wall line loads and trains count only if active at
        ''' stage MyN.
        ''' </summary>
        Public Function HasSurchargesForTunnelThisStage(ByRef P3 As Project3D_Deep, ByRef MyN As Integer) As Boolean
            If P3.ExtrudedStructures.Count > 0 Then Return True
            If P3.Buildings.Count > 0 Then Return True
            If P3.Footings.Count > 0 Then
                For Each ft In P3.Footings
                    ' The stage index is clamped to the last entry of the activity array, so a
                    ' stage beyond it reads that last value; for example, bounds 0 to 3 with MyN =
                    ' 5 read entry 3.
                    Dim i1 As Integer = Math.Min(MyN, ft.IsActive.GetUpperBound(0))
                    If ft.IsActive(i1) = True Then
                        Return True
                    End If
                Next
            End If
            For Each s In Surcharges
                Dim i1 As Integer = Math.Min(MyN, s.IsActive.GetUpperBound(0))
                If s.IsOnWall = False Then
                    If s.IsActive(i1) = True Then Return True
                End If
            Next
            For Each s In Me.LineLoads
                Dim i1 As Integer = Math.Min(MyN, s.IsActive.GetUpperBound(0))
                If s.IsOnWall = False Then
                    If s.IsActive(i1) = True Then Return True
                End If
            Next
            For Each s In Me.Trains
                ' Trains hold activity in a collection with Count, so the last index is Count - 1.
                Dim i1 As Integer = Math.Min(MyN, s.IsActive.Count - 1)
                If s.IsActive(i1) = True Then Return True
            Next
            Return False
        End Function

    End Class
End Module

End Namespace
