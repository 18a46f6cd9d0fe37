' Draws plan-view graphics onto a Graphics surface for construction stage MyN: wale segments,
' waler-to-waler steel connections, 3D struts, and the helper lines and positions of the waler
' generation wizard. Each routine filters its items and then hands the drawing to the item's own
' DrawPlan, or to SteelConnectionDraw for connections. Items are filtered by stage activity and,
' depending on the options, either by a precomputed visible-index list held on P3 or by elevation
' relative to Zlowest within P3.ViewingHeight. Most loops run inside empty Try/Catch blocks, so an
' exception ends drawing of the rest of that group without notice.
Imports System.Drawing.Drawing2D
Imports Deepex
Imports DeepExLinkCsharp
Imports GMap.NET.MapProviders
Imports Newtonsoft.Json
Imports Microsoft

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Partial Class ProjectPlanDraw
        ''' <summary>
        ''' Draws every visible wale segment for stage MyN. When OptDrawWithinRegion is set, only
        ''' the indices in P3.WaleSegmentsVisible are drawn. Otherwise the whole list is walked in
        ''' two passes, even indices first and then odd indices, and elevation is checked unless
        ''' OptShowAll is set. MyHeight and MyWidth are accepted but not read here.
        ''' </summary>
        Public Shared Sub DrawPlan_Wales(ByRef g As Graphics, ByRef MyN As Integer, ByRef WS As List(Of MOD_Wales3D.WaleSegment),
                                         ByRef WSEC As List(Of MOD_Wales.WaleSection),
                                         ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef DS() As DesignSection,
                           ByRef NN As List(Of MOD_NodeClass.NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                           ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double,
                           ByRef NV As List(Of NODE_VAR),
                           ByRef OptShowAll As Boolean,
                          ByRef Zlowest As Double, ByRef OptDrawBlackWhite As Boolean, ByRef OptShowNames As Boolean, ByRef OptShowSections As Boolean, ByRef P3 As Project3D_Deep, ByVal OptDrawWithinRegion As Boolean)

            ' An empty wale list means there is nothing to draw and no index to read.
            If WS.Count = 0 Then Exit Sub

            Dim i As Integer
            Dim N1 As New MOD_NodeClass.NODE(False)
            Dim N2 As New MOD_NodeClass.NODE(False)
            Dim WalAngle As Double
            Dim BufferDistance As Double
            Dim WL_Index As Integer
            Dim SP_Index As Integer

            Dim ViewingHeight As Double = P3.ViewingHeight
            ' StartIndex starts at 0 and SecondPass starts False, which makes the first pass of
            ' the Do loop cover even indices.
            Dim StartIndex As Integer
            Dim SecondPass As Boolean
            ' Region mode trusts the precomputed index list and applies no elevation filter.
            If OptDrawWithinRegion Then
                If P3.WaleSegmentsVisible.Count = 0 Then
                    Exit Sub
                End If
                For j = 0 To P3.WaleSegmentsVisible.Count - 1
                    i = P3.WaleSegmentsVisible(j)
                    Dim IsVisible As Boolean = True
                    ' Only wales flagged UserActive are checked against the stage; a wale that is
                    ' not UserActive is always drawn.
                    If WS(i).UserActive Then
                        ' The stage index is clamped to the last entry of IsActive. For example,
                        ' MyN = 7 with an upper bound of 4 reads IsActive(4), so a later stage
                        ' keeps the last stored state.
                        If WS(i).IsActive(Math.Min(MyN, WS(i).IsActive.GetUpperBound(0))) Then
                            IsVisible = True
                        Else
                            IsVisible = False
                        End If
                    End If
                    If IsVisible Then
                        'create the solid part of the wale
                        'with hole on support locations
                        'first get the angle of the wale
                        WalAngle = 90
                        WL_Index = WS(i).WL_Index
                        SP_Index = WS(i).SP_Index
                        Dim DNewNodes As New List(Of NODE)
                        ' Start and end nodes come from the wale itself, resolved against nodes,
                        ' node variables, perimeters and the other wales. The final True differs
                        ' from the False used in DrawPlan_WaleBasic.
                        DNewNodes = WS(i).GetStartEndNodes(NN, NV, WP, WS, True)
                        ' Clones are passed on because N1 and N2 go ByRef into DrawPlan, so any
                        ' change made there stays off the returned list's nodes.
                        N1 = DNewNodes(0).Clone(True)
                        N2 = DNewNodes(1).Clone(True)
                        ' The angle set to 90 above is always replaced by the section angle before
                        ' drawing.
                        WalAngle = WS(i).Return_WalerSectionAngle(DS, WP, WSEC)
                        BufferDistance = -1
                        WS(i).DrawPlan(True, MyN, g, WSEC, N1, N2, MyG, MyI, Xo, Yo, SCLP, SCL, WalAngle, BufferDistance, True, OptDrawBlackWhite, OptShowNames, P3.HydraulicWalers, P3, OptShowSections)
                    End If
                Next
            Else
                ' One Try covers both passes, so an exception on any wale stops all remaining
                ' wales in both passes.
                Try
                    Dim LastIndex As Integer = WS.Count - 1
                    Do
                        ' Step 2 splits the list between the passes. With 5 wales, the first pass
                        ' draws 0, 2 and 4, and the second pass draws 1 and 3.
                        For i = StartIndex To LastIndex Step 2
                            Dim IsVisible As Boolean = True
                            If WS(i).UserActive Then
                                If WS(i).IsActive(Math.Min(MyN, WS(i).IsActive.GetUpperBound(0))) Then
                                    IsVisible = True
                                Else
                                    IsVisible = False
                                End If
                            End If
                            If IsVisible Then
                                If Not OptShowAll Then
                                    ' Without OptShowAll, a wale is drawn only if its Z lies
                                    ' within ViewingHeight of Zlowest, as judged by
                                    ' VAL_IsWithinTolerance.
                                    If Not VAL_IsWithinTolerance(WS(i).Z, Zlowest, ViewingHeight) Then
                                        ' Jumps to the label at the end of the loop body so the
                                        ' For loop still advances to the next index.
                                        GoTo NextI
                                    End If
                                End If
                                'create the solid part of the wale
                                'with hole on support locations
                                'first get the angle of the wale
                                WalAngle = 90
                                WL_Index = WS(i).WL_Index
                                SP_Index = WS(i).SP_Index
                                Dim DNewNodes As New List(Of NODE)
                                DNewNodes = WS(i).GetStartEndNodes(NN, NV, WP, WS, True)
                                N1 = DNewNodes(0).Clone(True)
                                N2 = DNewNodes(1).Clone(True)
                                WalAngle = WS(i).Return_WalerSectionAngle(DS, WP, WSEC)
                                BufferDistance = -1
                                WS(i).DrawPlan(True, MyN, g, WSEC, N1, N2, MyG, MyI, Xo, Yo, SCLP, SCL, WalAngle, BufferDistance, True, OptDrawBlackWhite, OptShowNames, P3.HydraulicWalers, P3, OptShowSections)
                            End If
NextI:
                        Next i
                        ' The second pass leaves the loop; the first sets the flag and restarts at
                        ' index 1.
                        If SecondPass Then Exit Do
                        SecondPass = True
                        StartIndex = 1
                    Loop
                Catch ex As Exception

                End Try
            End If

        End Sub
        ''' <summary>
        ''' Draws one given wale through the same node, angle and DrawPlan steps as DrawPlan_Wales,
        ''' but with no stage or elevation check. It resolves nodes against P3.WaleSegments and
        ''' passes False as the last GetStartEndNodes argument.
        ''' </summary>
        Public Shared Sub DrawPlan_WaleBasic(ByRef g As Graphics, ByRef MyN As Integer, ByRef WS As MOD_Wales3D.WaleSegment, ByRef WSEC As List(Of MOD_Wales.WaleSection),
                                         ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef DS() As DesignSection,
                           ByRef NN As List(Of MOD_NodeClass.NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                           ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double,
                           ByRef NV As List(Of NODE_VAR), ByRef OptDrawBlackWhite As Boolean, ByRef OptShowNames As Boolean, ByRef OptShowSections As Boolean, ByRef P3 As Project3D_Deep)

            Dim N1 As New MOD_NodeClass.NODE(False)
            Dim N2 As New MOD_NodeClass.NODE(False)
            Dim WalAngle As Double

            Dim WL_Index As Integer

            WalAngle = 90
            WL_Index = WS.WL_Index

            Dim DNewNodes As New List(Of NODE)
            DNewNodes = WS.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, False)
            ' The returned nodes go to DrawPlan ByRef without cloning, unlike in DrawPlan_Wales.
            N1 = DNewNodes(0)
            N2 = DNewNodes(1)

            WalAngle = WS.Return_WalerSectionAngle(DS, WP, WSEC)
            Dim BufferDistance As Double = -1
            WS.DrawPlan(True, MyN, g, WSEC, N1, N2, MyG, MyI, Xo, Yo, SCLP, SCL, WalAngle, BufferDistance, True, OptDrawBlackWhite, OptShowNames, P3.HydraulicWalers, P3, OptShowSections)


        End Sub
        ''' <summary>
        ''' Draws the wizard overlay: each temporary line in P3.tempLines in blue with red labels at
        ''' both ends, then each candidate position node from P3.waleGenPOS. Xo and Yo are integer
        ''' pixel origins here.
        ''' </summary>
        Public Shared Sub DrawPlan_WalerGenWiz(ByRef g As Graphics, ByRef P3 As Project3D_Deep, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)


            Using pLineA As New Pen(System.Drawing.Color.Blue)
            Dim x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer
            For Each hL In P3.tempLines
                ' World X maps to pixels as Xo + (X - Xmin) * ScaleX. For example, Xmin 10, ScaleX
                ' 2, Xo 5 and X 13 give 11.
                x1 = Xo + (hL.N1.X - MyG.Xmin) * MyG.ScaleX
                x2 = Xo + (hL.N2.X - MyG.Xmin) * MyG.ScaleX
                ' Y is flipped because screen Y grows downward. For example, Ymax 20, Y 15, ScaleY
                ' 2 and Yo 5 give 15. The Double result is rounded when stored in an Integer.
                y1 = Yo + (MyG.Ymax - hL.N1.Y) * MyG.ScaleY
                y2 = Yo + (MyG.Ymax - hL.N2.Y) * MyG.ScaleY
                g.DrawLine(pLineA, x1, y1, x2, y2)
                ' Each end is labelled with the owning waler's name and its offset rounded to 3
                ' decimals, placed 10 pixels below the endpoint. Waler1 and Waler2 must be valid
                ' indices into P3.WaleSegments.
                g.DrawString(P3.WaleSegments(hL.Waler1).Name + ": " & Math.Round(hL.Offset1, 3), MyFontLarge, System.Drawing.Brushes.Red, x1, y1 + 10)
                g.DrawString(P3.WaleSegments(hL.Waler2).Name + ": " & Math.Round(hL.Offset2, 3), MyFontLarge, System.Drawing.Brushes.Red, x2, y2 + 10)
            Next
            End Using
            'add
            For Each PX In P3.waleGenPOS
                ' Entries whose POS list was never created are skipped.
                If Not PX.POS Is Nothing Then
                    For Each hSnode In PX.POS
                        ' The node's Name is overwritten with the index, waler name and offset
                        ' rounded to 1 decimal before drawing, and the new name stays on the node
                        ' afterwards.
                        hSnode.N.Name = hSnode.MyIndex & ": " & P3.WaleSegments(hSnode.WalerIndex).Name & ", " & Math.Round(hSnode.Offset, 1)
                        DrawNode3D(hSnode.N, g, MyG, Xo, Yo, Pens.Green, Brushes.LightGray)
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' Draws the steel connections that join two wales in plan. OptShowAll draws every
        ''' connection whose two wales are active at MyN. OptShowZoomExtends draws the visible-index
        ''' list with no further checks. Otherwise the same activity test applies, together with an
        ''' elevation test on the first wale.
        ''' </summary>
        Public Shared Sub DrawPlan_ConnectionsWalerToWaler(ByRef g As Graphics, ByRef MyN As Integer,
                                            ByRef CL As List(Of SteelConnectionInstance), ByRef WS As List(Of MOD_Wales3D.WaleSegment),
                                             ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double,
                                            ByRef OptShowAll As Boolean, ByRef Zlowest As Double,
                                            ByRef OptDrawBlackWhite As Boolean, ByRef Frame3DisCalculated As Boolean, ByRef P3 As Project3D_Deep, ByVal OptShowZoomExtends As Boolean)

            If CL.Count = 0 Then Exit Sub

            ' Flag 25 of DrawMyResults is passed unchanged to every DrawConnectionPlan call as
            ' DrawShort.
            Dim DrawShort As Boolean = DrawMyResults(25)

            Try
                If OptShowAll Then
                    For Each C In CL
                        ' Only connections with STRUT_TAG_TYPE 1 are drawn; all other types are
                        ' ignored by this routine.
                        If C.STRUT_TAG_TYPE = 1 Then
                            'coneection to weler
                            Dim hWaler1 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(WS, C.WALER_TAG)
                            ' For this type, STRUT_TAG names the second wale, so both tags are
                            ' looked up in the wale list.
                            Dim hWaler2 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(WS, C.STRUT_TAG)

                            ' A connection whose tag resolves to no wale is skipped rather than
                            ' drawn half-resolved.
                            If hWaler1 Is Nothing Or hWaler2 Is Nothing Then Continue For

                            If hWaler1.ReturnIsActive(MyN) And hWaler2.ReturnIsActive(MyN) Then
                                Dim OptDrawShortSection As Boolean = True
                                SteelConnectionDraw.DrawConnectionPlan(C, OptDrawShortSection, g, MyG, Xo, Yo, MyN, DrawShort, Frame3DisCalculated)
                            End If


                        End If
                    Next
                Else
                    If OptShowZoomExtends Then
                        ' These indices point into P3.SteelConnections, not into CL, so CL only
                        ' serves as the emptiness check in this mode.
                        For Each hn In P3.SteelConnectionsVisible
                            Dim C As SteelConnectionInstance = P3.SteelConnections(hn)
                            If C.STRUT_TAG_TYPE = 1 Then
                                Dim OptDrawShortSection As Boolean = True
                                SteelConnectionDraw.DrawConnectionPlan(C, OptDrawShortSection, g, MyG, Xo, Yo, MyN, DrawShort, Frame3DisCalculated)
                            End If
                        Next
                    Else
                        Dim ViewingHeight As Double = P3.ViewingHeight
                        For Each C In CL
                            If C.STRUT_TAG_TYPE = 1 Then
                                'coneection to weler
                                Dim hWaler1 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(WS, C.WALER_TAG)
                                Dim hWaler2 As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(WS, C.STRUT_TAG)

                                If hWaler1 Is Nothing Or hWaler2 Is Nothing Then Continue For


                                If hWaler1.ReturnIsActive(MyN) And hWaler2.ReturnIsActive(MyN) Then
                                    ' Only the first wale's Z is compared with Zlowest; the second
                                    ' wale's elevation is not tested.
                                    If VAL_IsWithinTolerance(hWaler1.Z, Zlowest, ViewingHeight) Then
                                        Dim OptDrawShortSection As Boolean = True
                                        SteelConnectionDraw.DrawConnectionPlan(C, OptDrawShortSection, g, MyG, Xo, Yo, MyN, DrawShort, Frame3DisCalculated)
                                    End If
                                End If


                            End If
                        Next
                    End If

                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Draws the 3D struts in plan for stage MyN. All struts are drawn when OptShowAll is set;
        ''' only those in P3.Struts3Dvisible that are active are drawn when OptShowOnlyInLimits is
        ''' set; otherwise each active strut is drawn when it passes its own elevation test.
        ''' </summary>
        Public Shared Sub DrawPlan_3DStruts(ByRef g As Graphics, ByRef MyN As Integer,
                              ByRef STR3D As List(Of Strut3DD), ByRef NN As List(Of MOD_NodeClass.NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                           ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double,
                  ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef PER As List(Of Perimeter3D), ByRef NV As List(Of NODE_VAR),
                                                ByRef OptShowAll As Boolean, ByRef Zlowest As Double, ByRef MyDrawResults() As Boolean,
                                                    ByRef OptDrawBlackWhite As Boolean, ByRef OptShowName As Boolean, ByRef OptShowSTRsec As Boolean, ByRef P3 As Project3D_Deep, ByVal OptShowOnlyInLimits As Boolean)


            ' L3Factor_Start is never assigned, so it reaches both of its DrawPlan argument
            ' positions as 0.
            Dim L3Factor_Start As Double
            Dim i As Integer

            Dim myStage As Integer
            Dim ViewingHeight As Double = P3.ViewingHeight

            'nur die aktuellen plot L2
            If OptShowAll Then
                'slightly longer
                Try
                    ' Show-all mode draws every strut without checking IsActive.
                    For i = 0 To STR3D.Count - 1
                        STR3D(i).DrawPlan(MyN, L3Factor_Start, g, NN, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, L3Factor_Start, 0, True, WLS, WP, PER, NV, MyDrawResults, OptDrawBlackWhite, OptShowName, OptShowSTRsec, P3)
                    Next
                Catch ex As Exception

                End Try
            Else
                If OptShowOnlyInLimits Then
                    ' This branch has no Try, so an exception raised while drawing here reaches
                    ' the caller.
                    For i = 0 To P3.Struts3Dvisible.Count - 1
                        Dim hStrut As Strut3DD = STR3D(P3.Struts3Dvisible(i))
                        ' The stage is clamped to the last IsActive entry, as for wales.
                        myStage = Math.Min(MyN, hStrut.IsActive.GetUpperBound(0))
                        If hStrut.IsActive(myStage) Then
                            hStrut.DrawPlan(MyN, L3Factor_Start, g, NN, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, L3Factor_Start, 0, True,
                                WLS, WP, PER, NV, MyDrawResults, OptDrawBlackWhite, OptShowName, OptShowSTRsec, P3)

                        End If
                    Next
                Else
                    Try
                        For i = 0 To STR3D.Count - 1
                            myStage = Math.Min(MyN, STR3D(i).IsActive.GetUpperBound(0))
                            If Not STR3D(i).IsActive(myStage) Then Continue For
                            'get the elevation

                            Dim IsWithinElevation As Boolean = False

                            ' The strut decides its own elevation visibility from the wales,
                            ' Zlowest, ViewingHeight and the full strut list.
                            IsWithinElevation = STR3D(i).IsWithinElevation(WLS, Zlowest, ViewingHeight, STR3D)


                            If IsWithinElevation Then
                                STR3D(i).DrawPlan(MyN, L3Factor_Start, g, NN, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, L3Factor_Start, 0, True, WLS, WP, PER, NV, MyDrawResults, OptDrawBlackWhite, OptShowName, OptShowSTRsec, P3)
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

            End If

        End Sub

    End Class
End Module
End Namespace
