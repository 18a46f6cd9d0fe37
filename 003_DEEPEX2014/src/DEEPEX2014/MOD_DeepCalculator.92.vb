Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator

        Public Shared Sub SetUnsatResultsForStage(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                    ByRef MyN As Integer,
                                    ByRef MySoils As List(Of MODsoils.Soil),
                                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                    ByRef P3 As MOD_3D_Project.Project3D_Deep)

            ' Leaving here stores nothing, so any earlier result for this stage is kept.
            If DS.Staging(0).S(MyN).UnsatSettings.AnalysisMode = MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisMode.None Then Exit Sub

            Dim gw As Double = DS.Water(0).g
            ' The 0.001 scaling is applied only for English units. The overload that takes gw uses
            ' it as passed.
            If DS.ProjectInfo.UnitSystem = eUnitSystem.English Then gw *= 0.001

            Dim groundPointsSorted As List(Of PointF) = DS.GetGroundSurfacePoints(MyN, False)

            Dim MyCnt = groundPointsSorted.Count - 1
            For I = 1 To MyCnt
                ' When two consecutive points share an X, the earlier one moves 0.0001 to the left
                ' so that no two points share an X. For example, (10, 5) and (10, 2) become
                ' (9.9999, 5) and (10, 2).
                If groundPointsSorted(I - 1).X = groundPointsSorted(I).X Then groundPointsSorted(I - 1) = New PointF(groundPointsSorted(I).X - 0.0001, groundPointsSorted(I - 1).Y)
            Next

            Dim deltaX As Double = 5   'ft
            ' The comparison uses >, so every unit system after English in the enum uses 2.
            If DS.ProjectInfo.UnitSystem > eUnitSystem.English Then deltaX = 2   'm


            Dim useCustomSurface As Boolean = False
            ' The custom surface is used only when the flag is set and a surface exists.
            If DS.Staging(0).S(MyN).Water.UseCustomSurface Then If DS.Staging(0).S(MyN).Water.CustomSurface IsNot Nothing Then useCustomSurface = True


            Dim result As New MOD_UnsaturatedAnalysisSettings.UnsaturatedResults
            result.MyN = MyN

            ' Residual Line:
            Dim residual As New List(Of PointF)
            If useCustomSurface Then
                ' note: In staging, custom GWT will ALWAYS be on the left surface
                For ii = 0 To DS.Staging(0).S(MyN).Water.CustomSurface.PT.Count - 1
                    residual.Add(New PointF(DS.Staging(0).S(MyN).Water.CustomSurface.PT(ii).X, DS.Staging(0).S(MyN).Water.CustomSurface.PT(ii).Y))
                Next
            Else
                ' Each stage adds a flat segment at its own water level Z, spanning its left
                ' surface. The loop includes GetNumberOfWalls(), so Staging needs one more entry
                ' than that count.
                For stage = 0 To DS.GetNumberOfWalls()
                    Dim y As Double = DS.Staging(stage).S(MyN).Water.Z
                    ' Note: Because this isn't using custom surface, no need to assume ground surface option
                    residual.Add(New PointF(DS.Staging(stage).S(MyN).SurfaceL(0).X, y))
                    Dim countl As Integer = DS.Staging(stage).S(MyN).SurfaceL.GetUpperBound(0)
                    residual.Add(New PointF(DS.Staging(stage).S(MyN).SurfaceL(countl).X, y))
                Next
                Dim lastStage As Integer = DS.GetNumberOfWalls()
                Dim countrExcavated As Integer = DS.Staging(lastStage).S(MyN).SurfaceL.GetUpperBound(0)
                Dim countrSurface As Integer = DS.Staging(lastStage).S(MyN).SurfaceR.GetUpperBound(0)
                Dim yExc As Double = DS.Staging(lastStage).S(MyN).Water.Zexc
                ' The 0.0001 offset keeps the drop to the excavation water level from sharing an X
                ' with the last left-surface point.
                residual.Add(New PointF(DS.Staging(lastStage).S(MyN).SurfaceL(countrExcavated).X + 0.0001, yExc))
                residual.Add(New PointF(DS.Staging(lastStage).S(MyN).SurfaceR(0).X, yExc))  ' Bakcfill Water Elev on right side of wall
                residual.Add(New PointF(DS.Staging(lastStage).S(MyN).SurfaceR(countrSurface).X, yExc))
            End If

            result.SWCCline.Clear()

            ' All points use the settings of stage 0, whichever stage's geometry they come from.
            Dim unsatSettings As MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings = DS.Staging(0).S(MyN).UnsatSettings

            ' Determine the left edge of the design section
            ' according to the staging set up, muck zones won't be included past the end of the info in the stage
            Dim minGroundSurfaceX As Double = groundPointsSorted.Min(Function(p) p.X)

            ' An empty residual list adds no points, and the stored result keeps an empty
            ' SWCCline.
            If Not residual.Count < 2 Then
                ' Calculate the unsaturated line at each residual point
                For i As Integer = 0 To residual.Count - 1
                    Dim xResidual As Double = residual(i).X
                    Dim pt As PointF? = CalculateUnsatAtPoint(xResidual, groundPointsSorted, residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                    If pt.HasValue Then result.SWCCline.Add(pt.Value)
                Next

                ' Walk back from the last residual point, each x value is the previous point less the deltaX
                Dim x As Double = residual(residual.Count - 1).X
                ' Points are inserted at i + 1 in falling x order, so each lands just after the
                ' point for residual(i) and before the ones already inserted, and the segment
                ' reads left to right. For example, with residual X of 0 and 12 and a step of 5, x
                ' = 7 and then x = 2 go in at index 1, giving 0, 2, 7, 12. Residual is not sorted
                ' here, so a segment whose start X is not below its end X gets no inner points.
                For i As Integer = residual.Count - 2 To 0 Step -1
                    x -= deltaX
                    While x > residual(i).X
                        Dim pt As PointF? = CalculateUnsatAtPoint(x, groundPointsSorted, residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                        If pt.HasValue Then result.SWCCline.Insert(i + 1, pt.Value)
                        x -= deltaX
                    End While
                    ' Restarting from residual(i).X makes each segment step back from its own
                    ' right end, not from the leftover x of the segment to its right.
                    x = residual(i).X
                Next
            ElseIf residual.Count = 1 Then
                Dim ptSingle As PointF? = CalculateUnsatAtPoint(residual(0).X,
                                      groundPointsSorted,
                                      residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                If ptSingle.HasValue Then result.SWCCline.Add(ptSingle.Value)
            End If

            ' Remove any existing results for this stage
            For i = DS.UnsatResults.Count - 1 To 0 Step -1
                ' The loop runs backwards so RemoveAt does not skip entries. After the Add there
                ' is exactly one result for this MyN.
                If DS.UnsatResults(i).MyN = MyN Then DS.UnsatResults.RemoveAt(i)
            Next

            DS.UnsatResults.Add(result)

        End Sub

        ' Called by CalculateStressProfiles()
        ' This calculates the default results for the stage and worked results from the worked stress analysis
        ' Sorry, but this means calculating the SAME pressures for the SAME x values TWICE
        Public Shared Sub SetUnsatResultsForStage(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                    ByRef MyN As Integer,
                                    ByRef MySoils As List(Of MODsoils.Soil),
                                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                    ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                    ByRef gw As Double)   ' sometimes manually specified for the 250-year analysis in water staging

            ' Leaving here stores nothing, so any earlier result for this stage is kept.
            If DS.Staging(0).S(MyN).UnsatSettings.AnalysisMode = MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisMode.None Then Exit Sub

            Dim groundPointsSorted As List(Of PointF) = DS.GetGroundSurfacePoints(MyN, False)

            Dim MyCnt = groundPointsSorted.Count - 1
            For I = 1 To MyCnt
                If groundPointsSorted(I - 1).X = groundPointsSorted(I).X Then groundPointsSorted(I - 1) = New PointF(groundPointsSorted(I).X - 0.0001, groundPointsSorted(I - 1).Y)
            Next

            Dim deltaX As Double = 5   'ft
            If DS.ProjectInfo.UnitSystem > eUnitSystem.English Then deltaX = 2   'm


            Dim useCustomSurface As Boolean = False
            If DS.Staging(0).S(MyN).Water.UseCustomSurface Then If DS.Staging(0).S(MyN).Water.CustomSurface IsNot Nothing Then useCustomSurface = True


            Dim result As New MOD_UnsaturatedAnalysisSettings.UnsaturatedResults
            result.MyN = MyN

            ' Residual Line:
            Dim residual As New List(Of PointF)
            If useCustomSurface Then
                ' note: In staging, custom GWT will ALWAYS be on the left surface
                For ii = 0 To DS.Staging(0).S(MyN).Water.CustomSurface.PT.Count - 1
                    residual.Add(New PointF(DS.Staging(0).S(MyN).Water.CustomSurface.PT(ii).X, DS.Staging(0).S(MyN).Water.CustomSurface.PT(ii).Y))
                Next
            Else
                For stage = 0 To DS.GetNumberOfWalls()
                    Dim y As Double = DS.Staging(stage).S(MyN).Water.Z
                    ' Note: Because this isn't using custom surface, no need to assume ground surface option
                    residual.Add(New PointF(DS.Staging(stage).S(MyN).SurfaceL(0).X, y))
                    Dim countl As Integer = DS.Staging(stage).S(MyN).SurfaceL.GetUpperBound(0)
                    residual.Add(New PointF(DS.Staging(stage).S(MyN).SurfaceL(countl).X, y))
                Next
                Dim lastStage As Integer = DS.GetNumberOfWalls()
                ' Unlike the overload without gw, no point is added 0.0001 right of the left
                ' surface end. After sorting, the excavation level starts at SurfaceR(0).
                Dim countrSurface As Integer = DS.Staging(lastStage).S(MyN).SurfaceR.GetUpperBound(0)
                Dim yExc As Double = DS.Staging(lastStage).S(MyN).Water.Zexc
                residual.Add(New PointF(DS.Staging(lastStage).S(MyN).SurfaceR(0).X, yExc))  ' Bakcfill Water Elev on right side of wall
                residual.Add(New PointF(DS.Staging(lastStage).S(MyN).SurfaceR(countrSurface).X, yExc))
            End If

            result.SWCCline.Clear()

            Dim unsatSettings As MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings = DS.Staging(0).S(MyN).UnsatSettings

            ' Sorting by X interleaves the per-stage water segments, so each step below runs
            ' between neighbouring X values, whatever stage they came from.
            residual.Sort(Function(p1, p2) p1.X.CompareTo(p2.X))

            For i As Integer = 0 To residual.Count - 2
                Dim xStartResidual As Double = residual(i).X
                Dim xEndResidual As Double = residual(i + 1).X

                Dim ptStart As PointF? = CalculateUnsatAtPoint(xStartResidual,
                                      groundPointsSorted,
                                      residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                If ptStart.HasValue Then result.SWCCline.Add(ptStart.Value)

                ' The x0 value is the first residual point plus the deltaX
                Dim x As Double = residual(i).X + deltaX

                ' Stepping stops short of the segment end. That end point is computed as the next
                ' segment's start, or by the block below for the final segment. With residual X of
                ' 0 and 12 and a step of 5, x = 0, 5, 10 and then 12.
                While x < xEndResidual
                    Dim pt As PointF? = CalculateUnsatAtPoint(x, groundPointsSorted, residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                    If pt.HasValue Then result.SWCCline.Add(pt.Value)
                    x += deltaX
                End While

                ' Are we at the last element in the residual list, and there are no more points to process?
                If i = residual.Count - 2 Then
                    ' Include the last point in the list
                    Dim ptEnd As PointF? = CalculateUnsatAtPoint(residual(i + 1).X,
                                          groundPointsSorted,
                                          residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                    If ptEnd.HasValue Then result.SWCCline.Add(ptEnd.Value)
                End If
            Next

            ' With one residual point the loop above does not run, so that point is handled here.
            If residual.Count = 1 Then
                Dim ptSingle As PointF? = CalculateUnsatAtPoint(residual(0).X,
                                      groundPointsSorted,
                                      residual, DS, MyN, MySoils, tempUserCode, P3, unsatSettings, result, gw)
                If ptSingle.HasValue Then result.SWCCline.Add(ptSingle.Value)
            End If

            ' Remove any existing results for this stage
            For i = DS.UnsatResults.Count - 1 To 0 Step -1
                If DS.UnsatResults(i).MyN = MyN Then DS.UnsatResults.RemoveAt(i)
            Next

            DS.UnsatResults.Add(result)

        End Sub

        ''' <summary>
        ''' The Nothing returned below is no point at all. That happens when a
        ''' lookup fails, when a call throws, or when the mode is neither SWCC nor UserDefined. When
        ''' water is at or above ground, the ground point is returned. A soil without unsaturated
        ''' parameters gives the water level.
        ''' </summary>
        Private Shared Function CalculateUnsatAtPoint(x As Double,
                            sur As List(Of PointF),
                            gwt As List(Of PointF),
                            DS As MOD_DesignSectionClass.DesignSection,
                            MyN As Integer,
                            MySoils As List(Of MODsoils.Soil),
                            tempUserCode As MOD_SoilCodes.General_SoilCode,
                            P3 As MOD_3D_Project.Project3D_Deep,
                            unsatSettings As MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings,
                            ByRef results As MOD_UnsaturatedAnalysisSettings.UnsaturatedResults,
                            gw As Double) As PointF?

            ' find the groundElev and waterElev at x
            Dim groundElev, waterElev As Double
            Try
                If Find_VALatX(sur, x, groundElev, 0) Then
                    If Find_VALatX(gwt, x, waterElev, 0) Then
                        If groundElev > waterElev Then
                            ' The soil is sampled 0.1 above the water level, so the soil directly
                            ' above the water table sets the height.
                            Dim soil As MODsoils.Soil = DS.SoilAt_XYZ_DS(MyN, x, waterElev + 0.1, MySoils, tempUserCode, True, False, False, P3.Slabs, P3.Borings, P3)
                            If soil IsNot Nothing AndAlso soil.HasUnsatParameters Then
                                Select Case unsatSettings.AnalysisMode
                                    Case MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisMode.SWCC
                                        Return CalculateSWCCResidualLine(x, groundElev, waterElev, soil, unsatSettings, results, gw)
                                    Case MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisMode.UserDefined
                                        Return CalculateUserDefinedResidualLine(x, groundElev, waterElev, unsatSettings, results)
                                End Select
                            Else
                                Return New PointF(x, waterElev)
                            End If
                        Else
                            Return New PointF(x, groundElev)
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

        Private Shared Function CalculateSWCCResidualLine(x As Double,
                                       groundElev As Double,
                                       waterElev As Double,
                                       soil As MODsoils.Soil,
                                       settings As MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings,
                                       ByRef results As MOD_UnsaturatedAnalysisSettings.UnsaturatedResults,
                                       ByRef gw As Double) As PointF

            Dim maxUnsatHeight As Double = soil.UnsatValues.GetMaxUnsaturatedHeight(gw)

            ' The height is capped at the ground. For example, water at 10 and a height of 3 give
            ' 12 under ground at 12, and 13 under ground at 15.
            Dim residualElev As Double = Math.Min(waterElev + maxUnsatHeight, groundElev)

            Return New PointF(x, residualElev)
        End Function

        Public Shared Function CalculateUserDefinedResidualLine(x As Double,
                                                                groundElev As Double,
                                                                waterElev As Double,
                                                                settings As MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings,
                                                                ByRef results As MOD_UnsaturatedAnalysisSettings.UnsaturatedResults) As PointF

            Dim maxUnsatHeight As Double = 0.0

            If settings.UserDefinedUnsatLine.Count > 0 Then
                ' The largest X among the user points is used as one height for every x. An empty
                ' list gives 0, so the line lies on the water level.
                maxUnsatHeight = settings.UserDefinedUnsatLine.Max(Function(p) p.X)
            End If
            Dim residualElev As Double = Math.Min(waterElev + maxUnsatHeight, groundElev)
            Return New PointF(x, residualElev)

        End Function

    End Class

    ''' <summary>
    ''' Defines a start and stop node index corresponding to an active zone.
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure ActiveZone
        Public StartNode As Integer
        Public EndNode As Integer
        Public SoilIndex As Integer
        Public NoiseLevel As Double
    End Structure

End Module
End Namespace
