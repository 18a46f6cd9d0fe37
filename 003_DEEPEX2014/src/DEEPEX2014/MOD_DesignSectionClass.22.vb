' Extends a design section of a deep excavation model. It shifts every positioned item sideways by
' one offset, refreshes the per-stage soil indexes of soil zones and stone columns, and turns
' dates and stage ranges into stage numbers and summed durations. It also hands inclinometer
' moment fits to the walls for one stage, builds bands of inclined soil zones, finds items by tag
' and reports whether any monitoring data is attached. Date and duration queries read only the
' stage list of Staging(0), so wall 0's stages act as the timeline for the whole section.
Option Strict Off
Imports DEEPEX2014.MOD_DesignDeuxImports
Imports DEEPEX2014.MOD_DeepCalculator
Imports OpenTK
Imports netDxf.Entities
Imports TopoMarkMapProjections



Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


    Partial Public Class DesignSection


        ''' <summary>
        ''' Adds DX to each horizontal coordinate and leaves depths alone, so wall elements are
        ''' moved with DZ 0. For example, with DX = 2.5 a surcharge from 1 to 4 ends at 3.5 to 6.5
        ''' and keeps its width.
        ''' </summary>
        Public Sub MoveDX(ByRef DX As Double)


            'Move the walls of the deep foundations
            For WallNumber As Integer = 0 To GetNumberOfWalls()
                Staging(WallNumber).MyWall.X += DX
                For StageNumber As Integer = 0 To GetNumberOfStages()
                    Staging(WallNumber).S(StageNumber).MoveDX(DX:=DX)
                Next
            Next


            'Walls and Members
            For Each W As MOD_WallElements.WallElement In WallElements
                W.Move(DX:=DX, DZ:=0)
            Next

            'Line Loads
            For Each L As MOD_LineLoads.LineLoad In LineLoads
                L.X += DX
            Next

            'Surcharges
            For Each Surch As MOD_StripSurcharges.Surcharge In Surcharges
                Surch.X1 += DX
                Surch.X2 += DX
            Next

            'Moments
            For Each Moment As MOD_PARATIE.MomentLoad In MomentLoads
                Moment.X += DX
            Next

            'Moment connected struts
            For Each strut As MOD_SupportElement.SupportElement In SupportElements
                ' Only the innermost pile X of a moment-connected strut is shifted.
                strut.MyPile.MyPile.MyPile.X += DX
            Next

            'Supports
            For Each strut As MOD_Supports.Support In Supports
                strut.X += DX
            Next


            'Tunnels
            For Each T As MOD_Tunnels.TunnelInstance In TunnelInstances
                T.x += DX
            Next

            'Trains
            For Each Train As MOD_TrainLoads.TrainTrackLoad In Trains
                Train.x += DX
            Next

            'Project limits
            ProjectInfo.Left += DX
            ProjectInfo.Right += DX

            MyInfo.Left += DX
            MyInfo.Right += DX

        End Sub

        Public Sub SetSoilZoneSettings()
            ' Each zone gets the stage count so it can size its per-stage soil indexes.
            Dim N As Integer = GetNumberOfStages()
            For Each Z As MOD_SoilZone.SoilZone In SoilZones
                Z.SetSoilIndexesForAllStages(nST:=N)
            Next
        End Sub


        ''' <summary>
        ''' Walks the stages from last to first and returns the latest one whose start date is on or
        ''' before MyDate, comparing dates as OLE Automation day numbers. With starts on days 0, 10
        ''' and 20, a date on day 15 skips stage 2 and returns 1. A date before every start also
        ''' returns 0.
        ''' </summary>
        Public Function GetStageNumberOnDate(ByRef MyDate As Date) As Integer
            Dim Z As Double = MyDate.ToOADate
            For I As Integer = Me.Staging(0).S.Count - 1 To 0 Step -1
                If Me.Staging(0).S(I).Stage_StartDate.ToOADate() <= Z Then
                    Return I
                End If
            Next
            Return 0
        End Function


        Public Sub SetStoneColumnSettings()
            Dim N As Integer = GetNumberOfStages()
            For Each Z As MOD_StoneColumn.StoneColumn In StoneColumns
                Z.MyZone.SetSoilIndexesForAllStages(nST:=N)
            Next
        End Sub


        ''' <summary>
        ''' Uses the section's own InclinoMomentFits as the result list.
        ''' </summary>
        Public Sub PassInclinoMomentFitsToSelectedStage(ByRef MyN As Integer)
            PassInclinoMomentFitsToSelectedStage(MyN, InclinoMomentFits)
        End Sub

        Public Sub PassInclinoMomentFitsToSelectedStage(ByRef MyN As Integer, ByRef L As List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult))
            'Passes the Moment results to the Correct Wall And Stage

            Dim MyWallindex As Integer
            'First Clear Everything
            For I As Integer = 0 To Staging.Count - 1
                ' Every wall is reset for stage MyN before anything is assigned, even when L is
                ' Nothing. Walls with no matching result therefore end with type 0 and no reading.
                Staging(I).S(MyN).InclinoReadType = 0
                Staging(I).S(MyN).InclinoRead = Nothing
            Next
            If L Is Nothing Then Return

            MyWallindex = Staging.Count - 1
            ' Check that the Wall Index does not exceed the highest range 
            For Each K As MOD_InclinometerMomentConnector.InclinometerMomentResult In L
                ' Results that point past the last wall are skipped.
                If K.WallIndex > MyWallindex Then Continue For
                ' Each stage keeps its own clone, results included, and type 1 marks a reading as
                ' present. If two results share a wall index, the later one wins.
                Staging(K.WallIndex).S(MyN).InclinoRead = K.Clone(CloneResults:=True)
                Staging(K.WallIndex).S(MyN).InclinoReadType = 1
            Next


        End Sub


        Public Function TotalStageDuration(ByRef MyN As Integer) As Double

            Dim Total As Integer = 0
            ' Adds the durations of stages 0 through MyN of wall 0, with MyN capped at the stage
            ' count.
            Dim N As Integer = Math.Min(GetNumberOfStages(), MyN)
            Dim DD As Integer
            For DD = 0 To N
                Total += Staging(0).S(DD).Stage_Duration
            Next
            Return Total
        End Function
        Public Function TotalStageDuration(ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Double

            Dim Total As Integer = 0
            Dim N1 As Integer = Math.Min(GetNumberOfStages(), MyN1)
            Dim N2 As Integer = Math.Min(GetNumberOfStages(), MyN2)
            Dim DD As Integer
            ' The range is inclusive. With durations 5, 7 and 3 and a range of 1 to 2 the result
            ' is 10. If N1 is greater than N2 the loop does not run and the result is 0.
            For DD = N1 To N2
                Total += Staging(0).S(DD).Stage_Duration
            Next
            Return Total
        End Function


        Public Sub GenerateInclinedSoilZones(ByRef thick As Double, ByRef angleDipDeg As Double, ByRef space1 As Double, ByRef SoilIndx1 As Integer,
                                             ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Despite its name, xI holds the height of the first surface point. The start x is
            ' found by stepping left from ProjectInfo.Left by the run a dipping line needs to fall
            ' from that height to the bottom. With a height of 10, a bottom of -20 and a tangent
            ' of 1, it starts at Left - 30, so the first band's lower corner lands near the left
            ' edge.
            Dim xI As Double = Staging(0).S(0).SurfaceL(0).Y
            Dim ZZ As Double = ProjectInfo.Bottom
            Dim TanAngle As Double = RAD(angleDipDeg)
            Dim xIntercept As Double = ProjectInfo.Left - (xI - ZZ) / Math.Abs(Math.Tan(TanAngle))
            Call GenerateInclinedSoilZones(thick, angleDipDeg, space1, SoilIndx1, P3, xIntercept)
        End Sub
        Public Sub GenerateInclinedSoilZones(ByRef thick As Double, ByRef angleDipDeg As Double, ByRef space1 As Double, ByRef SoilIndx1 As Integer,
                                             ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef xI As Double)


            Dim TanAngle As Double = RAD(angleDipDeg)
            Dim ZZ As Double = ProjectInfo.Bottom
            ' ds1 is the band width measured along the bottom. Stepping by space1 divided by the
            ' sine gives the horizontal offset between parallel lines that lie space1 apart.
            Dim ds1 As Double = thick / Math.Tan(TanAngle)
            Dim spaceMinimumDistance As Double = space1 / Math.Abs(Math.Sin(TanAngle))
            Dim YY(3) As Double
            Dim XX(3) As Double
            Dim SlopeTarget As Double = -Math.Tan(TanAngle)
            Dim GndSurfX() As Double
            Dim GndSurfY() As Double
            Call SetGroundSurfaceArray(0, GndSurfX, GndSurfY, True)
            Dim nStages As Integer = GetNumberOfStages()
            Dim X As Double = xI
            Dim x1 As Double = ProjectInfo.Right - space1
            Dim Ymatch As Double
            Dim Xmatch As Double
            ' Steps from xI until Right - space1 and adds one zone per step.
            For X = xI To x1 Step spaceMinimumDistance
                XX(0) = X
                YY(0) = Y_SurfaceGeneral(0, X, Me, P3)
                YY(1) = ZZ
                ' The first side runs from the surface at X down along the dip to the bottom. Its
                ' foot is moved right by the surface height above the bottom divided by the
                ' tangent.
                XX(1) = X + (YY(0) - ZZ) / Math.Tan(TanAngle)
                YY(2) = ZZ
                XX(2) = XX(1) + ds1
                ' From the second bottom corner, a line with slope -tan is cast back up to meet
                ' the stage-0 ground surface, which fills XX(3) and YY(3). With this slope the
                ' band's two sloping sides are parallel.
                Find_Line_SurfaceIntersectionFromPoint(XX(2), YY(2), SlopeTarget,
                                                                     XX(3), YY(3),
                                                                     GndSurfX, GndSurfY, True,
                                                                     Xmatch, Ymatch)
                Dim SZ As New MOD_SoilZone.SoilZone
                ' Fill geometry from XX,YY
                SZ.SetFromLine(XX, YY, 0, nStages, SoilIndx1)
                SoilZones.Add(SZ)
            Next
        End Sub
        ''' <summary>
        ''' Returns the first support whose Tag equals the text. It returns Nothing when the list is
        ''' missing or no tag matches, and the two lookups below work the same way.
        ''' </summary>
        Public Function GetSupportByTag(ByRef MyTagToMatch As String) As MOD_Supports.Support
            If Supports Is Nothing Then
                Return Nothing

            End If

            For Each SP As MOD_Supports.Support In Supports
                If SP.Tag = MyTagToMatch Then
                    Return SP
                End If
            Next
            Return Nothing

        End Function


        Public Function GetTunnelInstanceByTag(ByRef MyTagToMatch As String) As MOD_Tunnels.TunnelInstance
            If TunnelInstances Is Nothing Then
                Return Nothing
            End If

            For Each SP As MOD_Tunnels.TunnelInstance In TunnelInstances
                If SP.Tag = MyTagToMatch Then
                    Return SP
                End If
            Next

            Return Nothing

        End Function

        Public Function GetSupportElementByTag(ByRef MyTagToMatch As String) As MOD_SupportElement.SupportElement
            If SupportElements Is Nothing Then
                Return Nothing
            End If

            For Each SP As MOD_SupportElement.SupportElement In SupportElements
                If SP.Tag = MyTagToMatch Then
                    Return SP
                End If
            Next
            Return Nothing

        End Function

        ''' <summary>
        ''' Checks four sources in turn and returns True at the first non-empty one. Each check has
        ''' its own Try, so an exception from a missing container is swallowed and the next source
        ''' is still checked.
        ''' </summary>
        Public Function HasMonitoringConnections() As Boolean
            'Here as long as the item has any kind of connection we will simply return True
            'Other wise return False
            Try
                If Not Me.TopoConnects.TopoContain.Items Is Nothing Then
                    If Me.TopoConnects.TopoContain.Items.Count > 0 Then
                        Return True
                    End If
                End If
            Catch ex As System.Exception

            End Try

            Try
                If Not Me.SensorConnects.Connectors Is Nothing Then
                    If Me.SensorConnects.Connectors.Count > 0 Then
                        Return True
                    End If
                End If
            Catch ex As System.Exception

            End Try
            Try
                If Not Me.InclinoMomentFits Is Nothing Then
                    If Me.InclinoMomentFits.Count > 0 Then
                        Return True
                    End If
                End If
            Catch ex As System.Exception

            End Try

            Try
                If Not Me.Inclino Is Nothing Then
                    If Me.Inclino.Count > 0 Then
                        Return True
                    End If
                End If
            Catch ex As System.Exception

            End Try
            Return False
        End Function

        Public Shared Function ListOfLinkedDS(ByRef DS() As DesignSection, ByRef nDES As Integer) As List(Of Integer)
            Dim DDS As New List(Of Integer)
            ' J is the parent of section nDES and comes first in the list, followed by each
            ' section that links to J. If the parent resolves to 2 and sections 4 and 5 link to 2,
            ' the result is {2, 4, 5}.
            Dim J As Integer = MOD_DesignSections.GetMyDSparent(DS, nDES)
            DDS.Add(J)
            For I As Integer = 0 To DS.GetUpperBound(0)
                If DS(I).LinkToDesignSection And DS(I).LinkIndex = J Then
                    DDS.Add(I)
                End If
            Next
            Return DDS
        End Function
    End Class

End Module
End Namespace
