' Writes and reads the per-tunnel result sets of a design section as XML, sets default graph axes
' and surface-line styling from the unit system, and answers a few questions about soil layers,
' stages and retaining walls. It also computes the plan coordinates of each wall and draws the
' section on a plan view. The section line is rotated by AngleFromY about the plan point of wall 0
' (Staging(0)), and the same rotation is used for wall coordinates, the drawn line and the wall
' ticks. Tunnel results are matched to TunnelInstances by position only: the running counter iGEO
' links the n-th XML TunnelResults element to the n-th instance. GenerateFrom3DPlanAndSection
' builds a new section from a plan line, choosing among wall, utility-tunnel and embankment
' builders by what the line crosses.
Option Strict Off
Imports DEEPEX2014.MOD_WallMesher
Imports Clipper2Lib
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Emits one GENNAME element carrying ID, with one TunnelResults child per tunnel instance
        ''' in list order, each holding that tunnel's segment results and joint results. An empty
        ''' TunnelInstances list still writes the outer element, with no children.
        ''' </summary>
        Public Sub WriteTunnelXMLresults(ByRef w As Xml.XmlWriter, ByRef ID As String, ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Starts at -1 so the first increment gives 0, matching the list index that
            ' ReadTunnelXMLresults uses when filling instances back.
            Dim iGEO As Integer = -1
            For Each Tunnel As MOD_Tunnels.TunnelInstance In TunnelInstances
                iGEO += 1
                w.WriteStartElement("TunnelResults")
                w.WriteAttributeString("ID", CStr(iGEO))
                TunnelSegmentResults.WriteXMLlist(w, iGEO, Tunnel.TunnelResults, "TunnelSegResults")
                MOD_SegmentalLining.SegmentalJointResultHolder.WriteXMLlist(w, Tunnel.JointResults, iGEO, "JointResults")
                w.WriteEndElement()
            Next Tunnel
            w.WriteEndElement() 'done with all 
        End Sub
        ''' <summary>
        ''' Reverses WriteTunnelXMLresults: each TunnelResults node advances iGEO, so the n-th such
        ''' node fills TunnelInstances(n) whatever its ID attribute says. Nodes with other names are
        ''' skipped and do not use up an index.
        ''' </summary>
        Public Sub ReadTunnelXMLresults(ByRef wn As Xml.XmlNodeList)
            Dim iGEO As Integer = -1
            For Each xn As Xml.XmlNode In wn
                Dim N As String = xn.LocalName
                Select Case N
                    Case Is = "TunnelResults"
                        iGEO += 1
                        For Each xn2 As Xml.XmlNode In xn.ChildNodes
                            Dim n2 As String = xn2.LocalName
                            Select Case n2
                                Case Is = "TunnelSegResults"
                                    ' Any exception, such as more TunnelResults nodes than tunnel
                                    ' instances (index out of range), is swallowed, and reading
                                    ' goes on with the next child node.
                                    Try
                                        TunnelSegmentResults.ReadXMLlist(xn2.ChildNodes, TunnelInstances(iGEO).TunnelResults)
                                    Catch ex As Exception
                                    End Try
                                Case Is = "JointResults"
                                    Try
                                        MOD_SegmentalLining.SegmentalJointResultHolder.ReadXMLlist(xn2.ChildNodes, TunnelInstances(iGEO).JointResults)
                                    Catch ex As Exception
                                    End Try
                            End Select

                        Next


                End Select
            Next
        End Sub

        Public Sub SetDefaultGraphSettingsEtc(ByRef P3 As MOD_3D_Project.Project3D_Deep)
            SetDefaultGlobal(GlobalXY, MyInfo)

            ' Unit system 1 gives feet axes with a 10/2.5 grid, and 2 or above gives metre axes
            ' with a 3/1 grid. Any other value keeps whatever SetDefaultGlobal set.
            Select Case MyInfo.UnitSystem
                Case Is = 1
                    GlobalXY.MajorGridX = 10
                    GlobalXY.MinorGridX = 2.5
                    GlobalXY.MajorGridY = 10
                    GlobalXY.MinorGridY = 2.5
                    GlobalXY.Xtitle = "X (ft)"
                    GlobalXY.Ytitle = "Z (ft)"
                Case Is >= 2
                    GlobalXY.MajorGridX = 3
                    GlobalXY.MinorGridX = 1
                    GlobalXY.MajorGridY = 3
                    GlobalXY.MinorGridY = 1
                    GlobalXY.Xtitle = "X (m)"
                    GlobalXY.Ytitle = "Z (m)"
            End Select
            ' Recheck_Stages and the copying of the extents share one guard, so if either throws,
            ' the axis limits keep their earlier values.
            Try

                ProjectInfo = MyInfo
                MOD_Stages.Recheck_Stages(ProjectInfo, Me, P3)
                GlobalXY.Xmin = MyInfo.Left
                GlobalXY.Xmax = MyInfo.Right 'maxX 
                GlobalXY.Ymax = MyInfo.Top 'maxy
                GlobalXY.Ymin = MyInfo.Bottom
            Catch ex As Exception

            End Try
            SetDefaultGlobal(GlobalXY, MyInfo)
            ' ReDim Preserve to upper bound 0 keeps only the first entry, dropping any others, or
            ' creates it if the array is Nothing. That entry becomes a 2-pixel black line with
            ' size-5 circle markers and no value labels.
            ReDim Preserve SurfaceSettings(0)
            SurfaceSettings(0).AutoLine = True
            SurfaceSettings(0).UseLine = True
            SurfaceSettings(0).UseBackColor = False
            SurfaceSettings(0).Title = " "
            SurfaceSettings(0).ForeColor = Color.Black
            SurfaceSettings(0).MarkSize = 5
            SurfaceSettings(0).ShowYvalues = False
            SurfaceSettings(0).ShowXvalues = False
            SurfaceSettings(0).MarkStyle = MODgraphs.MyMarkStyle.Circle
            SurfaceSettings(0).MyPen = New Pen(Color.Black)
            SurfaceSettings(0).MyPen.Width = 2


        End Sub


        ''' <summary>
        ''' Returns True as soon as any layer has OCR above 1. Custom-line mode checks LayerLines.
        ''' Otherwise it checks the layers of the boring at BoringIndex from index 1 upward, so
        ''' layer 0 is never examined. Any exception, for example BoringIndex out of range, yields
        ''' False.
        ''' </summary>
        Public Function RecommendApplyFEMko(ByRef Borings As List(Of MOD_BoringClass.Boring)) As Boolean
            Try
                If UseCustomLineMode Then
                    For Each L As ModBorings.SurfaceLine In LayerLines
                        If L.OCR > 1 Then Return True

                    Next


                Else
                    Dim i As Integer
                    For i = 1 To Borings(BoringIndex).MyLayers.Count - 1
                        If Borings(BoringIndex).MyLayers.Item(i).OCR > 1 Then Return True
                    Next i
                    'Return true above...
                End If

            Catch ex As Exception

            End Try
            Return False
        End Function
        ''' <summary>
        ''' Walks the stages from the last down to 1 and returns True at the first stage where wall
        ''' 0 has DR_Side -1 and wall 1 has DR_Side 1. Stage 0 is never checked, and Staging must
        ''' hold at least two walls.
        ''' </summary>
        Public Function SecondWallCanOptEmbed() As Boolean
            Dim n As Integer = GetNumberOfStages()
            For i As Integer = n To 1 Step -1
                If Staging.Item(0).S(i).DR_Side = -1 And Staging.Item(1).S(i).DR_Side = 1 Then Return True
            Next

            Return False
        End Function
        ''' <summary>
        ''' Counts the walls that use RT wall RTIndx across all design sections, skipping the parent
        ''' of iDS1 and any section flagged LinkToDesignSection. Example: section 0 is the parent,
        ''' and sections 1 and 2 each have one wall with MyRT_WallIndex = RTIndx, so M = 2. Like the
        ''' other wall loops here, the inner loop runs to GetNumberOfWalls() inclusive.
        ''' </summary>
        Public Shared Function NumberOfParentDSusingSameRTwall(ByRef DS() As DesignSection, ByRef iDS1 As Integer, ByRef RTIndx As Integer) As Integer
            Dim M As Integer = 0 'order of count
            'first get parent
            Dim iDSparent As Integer = GetMyDSparent(DS, iDS1)
            'for each ds with same parent and same RT wall increment M
            For i = 0 To DS.GetUpperBound(0)
                If i <> iDSparent Then
                    If Not DS(i).LinkToDesignSection Then
                        For j = 0 To DS(i).GetNumberOfWalls()
                            If DS(i).MyWall(j).UseRT_Wall Then
                                If DS(i).MyWall(j).MyRT_WallIndex = RTIndx Then M += 1
                            End If

                        Next
                    End If
                End If
            Next
            Return M

        End Function
        ''' <summary>
        ''' Returns two nodes at wall-top elevation that span the wall's section width W along the
        ''' section direction.
        ''' </summary>
        Public Function GetGlobalWallCoordinates(ByRef Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of MOD_NodeClass.NODE)
            Dim Lx As List(Of MOD_NodeClass.NODE) = New List(Of MOD_NodeClass.NODE)
            Dim W As Double = Me.GetWallSection(Windex, P3).GetSectionWidth 'set width for wall
            ' With no rotation, the wall's own X and Y are used directly. Otherwise the wall's X
            ' offset from wall 0 is rotated about wall 0's plan point. Example: wall 0 at (0,0),
            ' this wall at X=10, angle 90°; the first node is (0,10) and the second is (0,10+W).
            If AngleFromY = 0 Then
                Lx.Add(New MOD_NodeClass.NODE(False) With {.X = Staging(Windex).MyWall.X, .Y = Staging(Windex).MyWall.Y, .Z = Staging(Windex).MyWall.Top})
                Lx.Add(New MOD_NodeClass.NODE(False) With {.X = Staging(Windex).MyWall.X + W, .Y = Staging(Windex).MyWall.Y, .Z = Staging(Windex).MyWall.Top})
            Else
                Dim newX As Double
                Dim newY As Double
                Dim _Angle As Double = Mod_Math.RAD(AngleFromY)
                newX = Staging(0).MyWall.X + (Staging(Windex).MyWall.X - Staging(0).MyWall.X) * Math.Cos(_Angle)
                newY = Staging(0).MyWall.Y + (Staging(Windex).MyWall.X - Staging(0).MyWall.X) * Math.Sin(_Angle)
                Lx.Add(New MOD_NodeClass.NODE(False) With {.X = newX, .Y = newY, .Z = Staging(Windex).MyWall.Top})
                newX = newX + W * Math.Cos(_Angle)
                newY = newY + W * Math.Sin(_Angle)
                Lx.Add(New MOD_NodeClass.NODE(False) With {.X = newX, .Y = newY, .Z = Staging(Windex).MyWall.Top})

            End If
            Return Lx

        End Function
        Public Sub SetGlobalXYcoordinatesForAllWalls(ByRef P3 As MOD_3D_Project.Project3D_Deep)
            For i As Integer = 0 To Me.GetNumberOfWalls()
                ' Fills GlobalXY on every wall, index 0 through GetNumberOfWalls(), from
                ' GetGlobalWallCoordinates.
                Staging(i).MyWall.GlobalXY = GetGlobalWallCoordinates(i, P3)
            Next
        End Sub

        ''' <summary>
        ''' Draws the section line from ProjectInfo.Left to ProjectInfo.Right, rotated about wall 0
        ''' in the same way as GetGlobalWallCoordinates. Model coordinates become pixels by
        ''' offsetting from Xmin and flipping Y against Ymax, since screen Y grows downward.
        ''' </summary>
        Public Sub DrawSectionOnPlan(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyPen As Pen, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DSindex As Integer)
            'first draw section with arrows
            Dim DX(1) As Double, DY(1) As Double
            Dim _Angle As Double = Mod_Math.RAD(AngleFromY)
            DX(0) = Staging(0).MyWall.X + (ProjectInfo.Left - Staging(0).MyWall.X) * Math.Cos(_Angle)
            DY(0) = Staging(0).MyWall.Y + (ProjectInfo.Left - Staging(0).MyWall.X) * Math.Sin(_Angle)
            DX(1) = Staging(0).MyWall.X + (ProjectInfo.Right - Staging(0).MyWall.X) * Math.Cos(_Angle)
            DY(1) = Staging(0).MyWall.Y + (ProjectInfo.Right - Staging(0).MyWall.X) * Math.Sin(_Angle)
            Dim PTX(1) As Drawing.Point
            Dim i As Integer
            For i = 0 To 1
                PTX(i).X = Xo + (DX(i) - MyG.Xmin) * MyG.ScaleX
                PTX(i).Y = Yo + (MyG.Ymax - DY(i)) * MyG.ScaleY
            Next i
            g.DrawLine(MyPen, PTX(0), PTX(1))
            ' L is the tick half-length in model units: 5 when UnitSystem is 1 or below, 1.5
            ' otherwise. La is the arrow length in pixels, and arrows are drawn only above 3 px;
            ' for example L=1.5 with ScaleX=1 gives La=3, and no arrows are drawn.
            Dim L As Double = 5
            If ProjectInfo.UnitSystem > 1 Then L = 1.5
            Dim La As Double = L * 2 * MyG.ScaleX
            Dim Lh As Double = 0.4 * L * MyG.ScaleX
            If La > 3 Then
                Call MODgraphs.Draw_Arrow_From(g, Lh, PTX(0).X, PTX(0).Y, La, _Angle + Math.PI / 2, DSindex, True, MyPen, MOD_DrawDeepEX2D.MyFontLarge)
                Call MODgraphs.Draw_Arrow_From(g, Lh, PTX(1).X, PTX(1).Y, La, _Angle + Math.PI / 2, DSindex, True, MyPen, MOD_DrawDeepEX2D.MyFontLarge)
            End If
            'draw arrows

            Dim Parrow(3) As Drawing.Point
            ' Builds a bracket shape: perpendicular tip at the left end, left end, right end,
            ' perpendicular tip at the right end. The Y offsets are negated because pixel Y runs
            ' downward. La is used here even when the arrows were not drawn.
            Parrow(0) = PTX(0)
            Parrow(1) = PTX(0)
            Parrow(2) = PTX(1)
            Parrow(3) = PTX(1)
            Parrow(0).X += La * Math.Cos(_Angle + Math.PI / 2)
            Parrow(0).Y += -La * Math.Sin(_Angle + Math.PI / 2)
            Parrow(3).X += La * Math.Cos(_Angle + Math.PI / 2)
            Parrow(3).Y += -La * Math.Sin(_Angle + Math.PI / 2)
            ' MyPlanDetect.GRP is replaced on every draw with this path, widened by the pen's
            ' width.
            MyPlanDetect.GRP = New System.Drawing.Drawing2D.GraphicsPath
            MyPlanDetect.GRP.AddLines(Parrow)
            MyPlanDetect.GRP.Widen(MyPen)
            'draw the cross sections
            For i = 0 To Me.GetNumberOfWalls()
                DX(0) = Staging(0).MyWall.X + (Staging(i).MyWall.X - Staging(0).MyWall.X) * Math.Cos(_Angle)
                DY(0) = Staging(0).MyWall.Y + (Staging(i).MyWall.X - Staging(0).MyWall.X) * Math.Sin(_Angle)
                DX(1) = DX(0) + L * Math.Cos(_Angle + Math.PI / 2)
                DY(1) = DY(0) + L * Math.Sin(_Angle + Math.PI / 2)
                DX(0) = DX(0) - L * Math.Cos(_Angle + Math.PI / 2)
                DY(0) = DY(0) - L * Math.Sin(_Angle + Math.PI / 2)
                For j = 0 To 1
                    PTX(j).X = Xo + (DX(j) - MyG.Xmin) * MyG.ScaleX
                    PTX(j).Y = Yo + (MyG.Ymax - DY(j)) * MyG.ScaleY
                Next j
                g.DrawLine(MyPen, PTX(0), PTX(1))
            Next
        End Sub
        ''' <summary>
        ''' Draws every design section not flagged LinkToDesignSection, passing its array index as
        ''' DSindex, so linked sections leave gaps in the numbering.
        ''' </summary>
        Public Shared Sub DrawSectionsOnPlan(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyPen As Pen, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DS() As DesignSection)
            For i = 0 To DS.GetUpperBound(0)
                If Not DS(i).LinkToDesignSection Then DS(i).DrawSectionOnPlan(g, MyG, MyPen, Xo, Yo, i)
            Next i
        End Sub

        ''' <summary>
        ''' generates CREaTES a DS FROM A 3D PLAN @ A GIVEN X section limits the section will always intersect first layering polyline
        ''' </summary>
        Public Shared Function GenerateFrom3DPlanAndSection(ByRef MyCrossSection As ModBorings.SurfaceLine,
                                                            ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                            Optional ByVal AskForWaterFloodOpts As Boolean = True) As MOD_DesignSectionClass.DesignSection
            Dim NorthCoordinates As New List(Of MOD_NodeClass.NODE)
            Dim Intersections As New List(Of Integer)
            Dim IntersectionType As New List(Of Integer)


            Dim Pt(1) As MOD_NodeClass.NODE
            Pt(0) = New MOD_NodeClass.NODE(False)
            Pt(1) = New MOD_NodeClass.NODE(False)
            Pt(0).X = MyCrossSection.PT(0).X
            Pt(0).Y = MyCrossSection.PT(0).Y
            Pt(1).X = MyCrossSection.PT(1).X
            Pt(1).Y = MyCrossSection.PT(1).Y
            ' Fills NorthCoordinates, Intersections and IntersectionType from the plan line and
            ' the wall perimeters. An empty NorthCoordinates list is taken to mean the line
            ' crosses no wall.
            GenerateWallPerimeterIntersections(Pt(0), Pt(1), NorthCoordinates, Intersections, IntersectionType, WP, P3)

            ' Builder priority: walls crossed, then utility networks (tunnel builder), then
            ' embankment lines (embankment builder). If none is crossed, the result is Nothing.
            If NorthCoordinates.Count = 0 Then ' return design section with intersect tunnel
                If MOD_UtilityLines.UtilityNetwork.LineIntersectsItems(P3.UtilityNetworks, Pt(0), Pt(1)) Then
                    Dim D As New DesignSection()
                    Dim UtilIntersections As New List(Of MOD_UtilityLines.UtilityIntersectionTemp)
                    ' The freshly constructed D is simply replaced by the builder's result.
                    D = GenerateFrom3DPlanAndSectionWithTunnelInstances(P3, Pt(0), Pt(1), UtilIntersections, False, Nothing)
                    Return D


                ElseIf MOD_UtilityLines.UtilityNetwork.LineIntersectsItems(P3.EmbankmentLines, Pt(0), Pt(1)) Then
                    Dim WaterSurfaceLeft As Boolean = False
                    Dim WaterElLeft As Double
                    Dim WaterElRight As Double
                    Dim CondenseStages = False
                    ' Without prompting, WaterSurfaceLeft and CondenseStages stay False and both
                    ' water elevations stay at their default 0. If the user declines the first
                    ' question, the condense question is still asked.
                    If AskForWaterFloodOpts Then
                        Dim MyMsg As String = "Would you like to set water flood elevations?"
                        If MsgBox(MyMsg, MsgBoxStyle.YesNo, MyProgName & ": Flood elevation options") = MsgBoxResult.Yes Then
                            WaterSurfaceLeft = True
                            ' Each input form is seeded with the current elevation, which is 0 at
                            ' this point, and the value it returns after the dialog closes
                            ' replaces it.
                            Dim FRM As New FRM_GenericInput("Water elevation on left side", "Left water EL (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")", WaterElLeft)
                            FRM.ShowDialog()
                            WaterElLeft = FRM.getValue
                            FRM.Dispose()
                            Dim frm2 As New FRM_GenericInput("Water elevation on right side", "Right water EL (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")", WaterElRight)
                            frm2.ShowDialog()
                            WaterElRight = frm2.getValue
                            frm2.Dispose()
                        End If
                        MyMsg = "Would you like to create a condensed model (initial stage + stage with embankment)?"
                        If MsgBox(MyMsg, MsgBoxStyle.YesNo, MyProgName & ": Condense Stages") = MsgBoxResult.Yes Then
                            CondenseStages = True
                        End If
                    End If

                    Dim D As New DesignSection()
                    D = GenerateFrom3DPlanAndSectionWithEmbankmentIntersection(P3, Pt(0), Pt(1), True, WaterSurfaceLeft, WaterElLeft, WaterElRight, CondenseStages)


                    Return D


                Else
                    Return Nothing
                End If

            Else
                Dim D As New DesignSection()
                ' Wall crossings found above are passed on together with both plan points, so the
                ' wall builder works from the same intersection lists computed here.
                D = GenerateFrom3DPlanAndSectionWithWall(WP, P3, Intersections, IntersectionType, NorthCoordinates, Pt(0), Pt(1), -1)

                Return D
            End If
        End Function

    End Class

End Module
End Namespace
