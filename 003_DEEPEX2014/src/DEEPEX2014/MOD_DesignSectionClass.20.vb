' Builds a new design section at a wall-perimeter crossing by realigning a plan section line at
' right angles to the first crossed wall segment and then recomputing where that line meets the
' wall perimeters. It copies the design section of that first segment and adjusts its staging so
' there is one wall per crossing. Supports are carried over from each crossed segment's own design
' section. The crossings are then laid out on a one-dimensional section axis anchored at the first
' crossing's X, which sets wall positions and ground surface extents for every stage.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallPerimeters
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection




        ''' <summary>
        ''' WP, wPL, iSL and NP are read and then rebuilt by the intersection search. Entry n of wPL
        ''' and iSL must name the perimeter and segment for crossing NP(n), and NL1 and NL2 are
        ''' moved in place.
        ''' </summary>
        Public Shared Function GenerateFrom3DPlanAndSectionWithWall(ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByRef wPL As List(Of Integer), ByRef iSL As List(Of Integer), ByRef NP As List(Of NODE), ByRef NL1 As NODE, ByRef NL2 As NODE, ByRef DSindex As Integer) As DesignSection
            'generate a Wall Intersect Design Section from a 3dSection and corresponding PM Intersect
            Dim SEG As WallSegment = WP(wPL(0)).SEGS(iSL(0))
            Dim ND1 As NODE = SEG.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
            Dim ND2 As NODE = SEG.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
            Dim distNodes1leftNode2right As Double
            Dim distNodes1rightNode2left As Double
            ' The segment direction in radians drives both the rotated section line and the
            ' resulting AngleFromY.
            Dim ANGx As Double = FindAnglefromX(ND1, ND2)


            ' These plan distances keep each half of the section line at its original length after
            ' rotation.
            distNodes1leftNode2right = Node_DistancePlan(NP(0), NL1)
            distNodes1rightNode2left = Node_DistancePlan(NP(0), NL2)

            ' NL1 is placed 90° counterclockwise of the segment direction and NL2 90° clockwise,
            ' both through NP(0), so the new line is perpendicular to the wall.
            NL1.X = NP(0).X + distNodes1leftNode2right * Math.Cos(ANGx + (Math.PI / 2))
            NL1.Y = NP(0).Y + distNodes1leftNode2right * Math.Sin(ANGx + (Math.PI / 2))

            NL2.X = NP(0).X + distNodes1rightNode2left * Math.Cos(ANGx - (Math.PI / 2))
            NL2.Y = NP(0).Y + distNodes1rightNode2left * Math.Sin(ANGx - (Math.PI / 2))

            ' NP is emptied so the search fills it with crossings of the realigned line only.
            NP.Clear()
            GenerateWallPerimeterIntersections(NL1, NL2, NP, wPL, iSL, WP, P3)

            'we have out new NP(0).X ,NP(0).Y which correspond to CntrX1,CntrY1
            'we also have new intersection points

            'Now copy the design section
            Dim ToDS As New DesignSection
            ' The template design section comes from the first crossed segment, which is read
            ' after the crossing lists have been rebuilt.
            Dim FromDS As DesignSection = P3.DesignSections(WP(wPL(0)).SEGS(iSL(0)).GetDSindex(WP(wPL(0))))
            FromDS.Copy_DesignSection(ToDS, True, True, True, True, False, False, True, False, False, False, False, False, False, P3)

            'DEFINE WALL LEFT SURFACE,CENTER and RIGHT surface based on NP points

            distNodes1leftNode2right = Node_DistancePlan(NP(0), NL1)
            ' These distances are taken again because NP(0) may have moved after the new search.
            distNodes1rightNode2left = Node_DistancePlan(NP(0), NL2)


            ToDS.AngleFromY = DEG(ANGx - (Math.PI / 2))

            ' Staging entries from index tval down to NP.Count are removed, which trims staging to
            ' at most NP.Count entries. If tval is below NP.Count, nothing is removed.
            Dim tval As Integer = ToDS.GetNumberOfWalls
            'delete extra walls
            For n = tval To NP.Count Step -1
                ToDS.Staging.RemoveAt(n)
            Next

            If ToDS.GetNumberOfWalls = 0 Then
                'New Design section does not have walls
                ToDS.UseRightWall = False
            Else
                ToDS.UseRightWall = True
            End If
            'Add missing walls
            For n = ToDS.GetNumberOfWalls + 1 To NP.Count - 1
                ' Right walls are added until their number equals NP.Count - 1, so staging index 0
                ' plus one right wall covers each crossing.
                ToDS.AddRightWall(P3)
            Next
            If NP.Count > 1 Then
                ToDS.UseRightWall = True
            End If


            ' Right wall i takes its supports from crossing i's design section.
            If ToDS.GetNumberOfWalls >= 1 Then
                'Now copy supports on the right side. 
                For i = 1 To ToDS.GetNumberOfWalls
                    'find number of supports
                    Dim wDSI As Integer = WP(wPL(i)).SEGS(iSL(i)).GetDSindex(WP(wPL(i)))
                    Dim sn As Integer = P3.DesignSections(wDSI).Supports.Count - 1
                    Dim FromDSi As DesignSection = P3.DesignSections(wDSI)
                    Dim WindexO As Integer = WP(wPL(i)).SEGS(iSL(i)).WallIndex
                    If sn >= 0 Then
                        'we have supports in this design section
                        For tt = 0 To sn
                            ' Only supports of Type 0 are copied, and only those tied to the
                            ' source segment's wall index with no end wall (WallIndexEnd < 0).
                            If FromDSi.Supports(tt).Type = 0 Then
                                'support type is support
                                If FromDSi.Supports(tt).WallIndex = WindexO And FromDSi.Supports(tt).WallIndexEnd < 0 Then
                                    'this support is for this wall
                                    'create support
                                    Dim TOSUPP As New Support
                                    CopySupport(FromDSi.Supports(tt), TOSUPP, False, True, False)
                                    ' A support taken from wall 0 has its angle mirrored, for
                                    ' example 30 becomes 150.
                                    If FromDSi.Supports(tt).WallIndex = 0 Then
                                        TOSUPP.Angle = 180 - TOSUPP.Angle
                                    End If
                                    TOSUPP.WallIndex = i
                                    TOSUPP.WallIndexEnd = -1
                                    ' Each copied support gets a fresh tag from the new section's
                                    ' tag manager, so tags are not carried over from the source.
                                    ToDS.TagManager.SetNextTagSupport()
                                    TOSUPP.Tag = ToDS.TagManager.ReturnCurrentSupportTag
                                    ToDS.Supports.Add(TOSUPP)
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            'UPDATED NEW COORDINATE
            ToDS.Staging(0).MyWall.X = Math.Round(NP(0).X, 3)
            ToDS.Staging(0).MyWall.Y = Math.Round(NP(0).Y, 3)

            ToDS.AngleFromY = DEG(ANGx - (Math.PI / 2))

            'dummy left and right coords
            ToDS.ProjectInfo.Left = NP(0).X - distNodes1leftNode2right
            ' Left and Right lie on the local axis, measured from NP(0).X by the half-line
            ' lengths.
            ToDS.ProjectInfo.Right = NP(0).X + distNodes1rightNode2left
            ToDS.ProjectInfo.Left = Math.Round(ToDS.ProjectInfo.Left, 3)
            ToDS.ProjectInfo.Right = Math.Round(ToDS.ProjectInfo.Right, 3)


            ' The list holds Left, then the front face and back face (front plus width) of each
            ' crossing, then Right, which makes 2*NP.Count + 2 values.
            Dim at As New List(Of Double)
            at.Add(ToDS.ProjectInfo.Left)
            Dim newDist As Double
            Dim W As Double
            'dummy XY coordinates for WALL SURFACE POINTS

            For n = 0 To NP.Count - 1
                ' Plan distance is never negative, so every crossing sits at or to the right of
                ' NP(0).X on this axis.
                newDist = NP(0).X + Node_DistancePlan(NP(n), NP(0))
                at.Add(newDist)
                W = CDbl(P3.WallSections(WP(wPL(n)).SEGS(iSL(n)).GetWallindex(WP(wPL(n)))).GetSectionWidth)
                at.Add(newDist + W) 'add width too
            Next

            at.Add(ToDS.ProjectInfo.Right)

            For n = 0 To at.Count - 1
                at(n) = Math.Round(at(n), 3)
            Next

            Dim k As Integer = 0
            For w0 = 0 To NP.Count - 1
                ' With NP(0).X=100, crossings 0 and 10 apart, widths 0.6, Left 80 and Right 115,
                ' the list is [80,100,100.6,110,110.6,115]. Wall 0 then gets X=100, SurfaceL
                ' 80–100 and SurfaceR 100.6–110.
                ToDS.Staging(w0).MyWall.X = Math.Round(at(k + 1), 3)
                ToDS.Staging(w0).MyWall.MyWallIndex = WP(wPL(w0)).SEGS(iSL(w0)).GetWallindex(WP(wPL(w0)))
                ToDS.Staging(w0).MyWall.Y = Math.Round(NP(w0).Y, 3)


                ' The loop runs to GetNumberOfStages inclusive. Only the X values of the two
                ' surface points are reset, and ReDim Preserve keeps any existing Y values.
                For st0 = 0 To ToDS.GetNumberOfStages Step 1
                    ReDim Preserve ToDS.Staging(w0).S(st0).SurfaceL(1)
                    ReDim Preserve ToDS.Staging(w0).S(st0).SurfaceR(1)
                    ToDS.Staging(w0).S(st0).SurfaceL(0).X = at(k)
                    ToDS.Staging(w0).S(st0).SurfaceL(1).X = at(k + 1)
                    ToDS.Staging(w0).S(st0).SurfaceR(0).X = at(k + 2)
                    ToDS.Staging(w0).S(st0).SurfaceR(1).X = at(k + 3)
                Next
                ' Moving by two entries makes the next wall's left surface start at this wall's
                ' back face.
                k = k + 2

            Next

            'PRINT NAME

            ToDS.Name = "DS@" + CStr(Math.Round(NP(0).X, 3)) + "," + CStr(Math.Round(NP(0).Y, 3)) + ", " + CStr(Math.Round(ToDS.AngleFromY, 1)) + "deg"
            'UPDATE SUPPORT X!
            Recheck_SupportCoord(ToDS.Supports, ToDS.Staging(0).S, ToDS, P3)
            ' Support coordinates and lengths are rechecked against wall 0's stages once the new
            ' geometry is set.
            Recheck_SupportLengths(ToDS.Supports, ToDS.Staging(0).S, ToDS.ProjectInfo, ToDS, P3)


            For w0 = 0 To NP.Count - 1
                ' Wall items are examined for every wall at its final X, using the DSindex that
                ' was passed in.
                ToDS.ExamineWallItems(ToDS.Staging(w0).MyWall, w0, ToDS.Staging(w0).MyWall.X, False, True, P3, DSindex)
            Next

            Return ToDS

        End Function

    End Class
End Module
End Namespace
