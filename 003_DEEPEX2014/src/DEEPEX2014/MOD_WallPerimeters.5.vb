' Draws a wall segment in plan view and derives its geometry from the node lists NN and NV.
' SetDetectionPath builds the outline held in MyDetect.GRP. DrawPlan_Inactive and
' DrawPlan_FromItems rebuild that outline on every call, and DrawPlan_FromItems also draws each
' wall item at its world position. ResetItemsFromDSwall fills Items.ItemList with evenly spaced
' items, and the vertex getters can add the first item's Z to their elevation. The position
' queries look up reference points by Me.Tag, so SetTag has to run before them.
Imports System.Xml.Serialization
Imports DeepExLink
Imports DeepExLink.DeepExEntity
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters

    Partial Public Class WallSegment

        ''' <summary>
        ''' Rebuilds the outline with an offset of minus MyW.W and strokes it dash-dot in dark gray.
        ''' Any error, including the deliberate one for a zero-length segment, lands in the empty
        ''' Catch, so nothing is drawn and no error reaches the caller.
        ''' </summary>
        Sub DrawPlan_Inactive(ByRef g As Graphics, ByRef MyW As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef C_Off As Double, ByRef TempUP As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptUseCutter As Boolean, ByRef OuterCutterPath As Drawing2D.GraphicsPath, ByRef InnerCutterPath As Drawing2D.GraphicsPath, ByRef P3 As Project3D_Deep)


            Try

                Dim X1, Y1, X2, Y2, L, Theta, Xsp, W, SET_Back As Double
                ' IsVar1 picks which list N1 indexes into: NN when False and NV when True. The
                ' same rule applies to IsVar2 and N2 below.
                If Not Me.IsVar1 Then
                    X1 = NN(Me.N1).X
                    Y1 = NN(Me.N1).Y
                Else
                    X1 = NV(Me.N1).X
                    Y1 = NV(Me.N1).Y
                End If

                If Not Me.IsVar2 Then
                    X2 = NN(Me.N2).X
                    Y2 = NN(Me.N2).Y
                Else
                    X2 = NV(Me.N2).X
                    Y2 = NV(Me.N2).Y
                End If

                ' Coincident endpoints have no direction, so the throw skips straight to the Catch
                ' before any path is built.
                If X1 = X2 And Y1 = Y2 Then Throw New Exception

                L = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
                W = MyW.S

                'UNIT VECTOR
                Theta = FindAnglefromX(X2, Y2, X1, Y1)
                ' The width is negated when passed, which puts the band on the side opposite to
                ' the positive offset that DrawPlan_FromItems uses.
                SET_Back = MyW.W

                Me.SetDetectionPath(X1, Y1, X2, Y2, Theta, -SET_Back, MyG, Xo, Yo)

                ' The Using block disposes only the pen. The path stays on MyDetect until the next
                ' SetDetectionPath call replaces it.
                Using myPen As New Pen(Color.DarkGray)
                    myPen.DashStyle = Drawing2D.DashStyle.DashDot
                    g.DrawPath(myPen, Me.MyDetect.GRP)
                End Using
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Rebuilds the outline with an offset of twice C_Off1, then draws each wall item. For each
        ''' item it picks a template section by tag, shifts the item's local position by its wall
        ''' type, maps it to world and then to pixel coordinates, and hands it to
        ''' DrawPlan_WallSingle. TempUP is ByRef, so the value set for the last item goes back to
        ''' the caller.
        ''' </summary>
        Sub DrawPlan_FromItems(ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef C_Off1 As Double, ByRef TempUP As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptUseCutter As Boolean, ByRef OuterCutterPath As Drawing2D.GraphicsPath, ByRef InnerCutterPath As Drawing2D.GraphicsPath, ByRef SegmentIndex As Integer, ByRef P3 As Project3D_Deep)

            Dim i As Integer
            Dim X1, Y1, X2, Y2, L, Theta, Xsp, W, SET_Back As Double
            Dim XP1, YP1, ThetaDegrees, XSP1 As Double
            Dim AXO As Double
            Dim AYO As Double
            Dim ITEMxp, ITEMyp, Rx As Integer
            Dim W1, W2 As Double
            Dim XE, YE, XCEN As Double
            Dim MyColorCL As Color = Color.Empty

            Try

                If Not Me.IsVar1 Then
                    X1 = NN(Me.N1).X
                    Y1 = NN(Me.N1).Y
                Else
                    X1 = NV(Me.N1).X
                    Y1 = NV(Me.N1).Y
                End If

                If Not Me.IsVar2 Then
                    X2 = NN(Me.N2).X
                    Y2 = NN(Me.N2).Y
                Else
                    X2 = NV(Me.N2).X
                    Y2 = NV(Me.N2).Y
                End If

                If X1 = X2 And Y1 = Y2 Then Throw New Exception

                L = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)

                'UNIT VECTOR
                Theta = FindAnglefromX(X2, Y2, X1, Y1)
                ' The item drawing gets the segment angle in degrees plus 90. For example, Theta =
                ' 0 gives 90 and Theta = π/2 gives 180.
                ThetaDegrees = Theta * (180 / Math.PI) + 90
                ' The band is twice as wide as the offset; C_Off1 = 0.5 gives a band one model
                ' unit wide.
                SET_Back = C_Off1 * 2


                Me.SetDetectionPath(X1, Y1, X2, Y2, Theta, SET_Back, MyG, Xo, Yo)

                Dim Witems As List(Of WallItemDx) = Me.GetItemList(P3)

                Dim WSegmentDx As WallSegmentDx = Me.GetSegmentDx(P3)

                ' The Try encloses the whole loop, so an exception on one item also stops every
                ' item after it from being drawn.
                For i = 0 To Witems.Count - 1
                    Dim XSET As Double = C_Off1
                    Dim sectionTag As String = Witems.Item(i).GetSectionTag()
                    ' The local position starts from the item's transform, which is measured from
                    ' the wall centre line. The section's reference point is then added to a clone
                    ' of it.
                    Dim Vetex As Vertex = Witems.Item(i).Transform.Position   'FROM CENTER LINE WALL
                    Dim Vetex2 As Vertex = Witems.Item(i).GetWallSection.GetReferencePoint()
                    Dim Vetex3 As Vertex = Vetex.Clone()
                    Vetex3 += Vetex2
                    Dim TemplateSectionIndex = GetWallSectionIndexByTag(P3.WallSections, sectionTag)
                    ' A negative index from the tag lookup is clamped to 0, so that item is drawn
                    ' with the first entry of P3.WallSections.
                    TemplateSectionIndex = Math.Max(TemplateSectionIndex, 0)
                    Dim Wall As Wall = P3.WallSections(TemplateSectionIndex)
                    XSET = 0
                    Dim MyOffset As Double
                    Dim W1WallType As Integer
                    ' Wall type 1 shifts local X by the item's Dimension.X and takes TempUP from
                    ' isAlternate. Type 4 shifts by half the dimension in both X and Y. Type 5
                    ' shifts by half Dimension.Y and forces TempUP to False, while type 0 forces
                    ' it to True. Types outside 0 to 5 change nothing, so TempUP keeps the
                    ' previous item's value.
                    Select Case Wall.WallType
                        Case 0 ' no wall
                            MyOffset = 0
                            TempUP = True
                        Case 1
                            TempUP = Witems.Item(i).isAlternate
                            W1 = Wall.Sheet.b * SCL / SCLP
                            MyOffset = W1
                            Vetex3.X += Witems.Item(i).Dimension.X
                        Case 2
                            W1 = Wall.S / 2
                            MyOffset = 0
                        Case 3
                            MyOffset = 0 * Wall.S / 2
                        Case 4
                            MyOffset = 0
                            Vetex3.X += Witems.Item(i).Dimension.X / 2
                            Vetex3.Y += Witems.Item(i).Dimension.Y / 2
                        Case 5
                            MyOffset = 0
                            TempUP = False
                            Vetex3.Y += Witems.Item(i).Dimension.Y / 2
                    End Select

                    ' The shifts above are made before this transform, so they act along the
                    ' segment's local axes rather than world X and Y.
                    Vetex3 = WSegmentDx.TransformLocalCoordsToWorld(Vetex3)

                    ' Model to pixel: X grows right from MyG.Xmin, and Y is flipped through
                    ' MyG.Ymax so that larger model Y is drawn higher. With Xo = 50, ScaleX = 10,
                    ' Xmin = 0 and X = 3, the result is 80. The Double result is rounded when it
                    ' is stored in the Integer.
                    ITEMxp = Xo + MyG.ScaleX * ((Vetex3.X) - MyG.Xmin)
                    ITEMyp = Yo + MyG.ScaleY * (MyG.Ymax - (Vetex3.Y))
                    ' For type 2, the template index sets the orientation: index 0 gives TempUP
                    ' True and index 1 gives False. Both branches call the same routine.
                    If Wall.WallType <> 2 Then
                        ProjectPlanDraw.DrawPlan_WallSingle(g, Wall, ThetaDegrees, ITEMxp, ITEMyp, TempUP, SCL, SCLP, MyColorCL, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)
                    Else
                        Dim TempIndex As Integer = Witems.Item(i).GetTemplateIndex()
                        If TempIndex > 0 Then
                            TempUP = False
                        Else
                            TempUP = True
                        End If
                        ProjectPlanDraw.DrawPlan_WallSingle(g, Wall, ThetaDegrees, ITEMxp, ITEMyp, TempUP, SCL, SCLP, MyColorCL, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)
                    End If
                Next

            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Stores in MyDetect.GRP a closed quadrilateral in pixel coordinates: start, end, offset
        ''' end, offset start. Each offset point is the endpoint moved by C_OFF·sinθ in model X and
        ''' by −C_OFF·cosθ in model Y. For θ = 0 and C_OFF = 2, the offset side lies 2 model units
        ''' below the segment. MyDetect is created on the first call.
        ''' </summary>
        Sub SetDetectionPath(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef ThetaRAD As Double, ByRef C_OFF As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)
            If Me.MyDetect Is Nothing Then Me.MyDetect = New DetectionPath(0, 0, 0, 0)

            Dim xpStart, YpStart, XpEnd, ypEnd, CXP1, CYP1, CXP2, CYP2 As Integer
            xpStart = Xo + MyG.ScaleX * ((X1) - MyG.Xmin)
            YpStart = Yo + MyG.ScaleY * (MyG.Ymax - (Y1))
            XpEnd = Xo + MyG.ScaleX * ((X2) - MyG.Xmin)
            ypEnd = Yo + MyG.ScaleY * (MyG.Ymax - (Y2))

            ' C_OFF is added inside the flipped Y term, so a positive cosine lowers the model Y of
            ' the offset point.
            CXP1 = Xo + MyG.ScaleX * ((X1 + C_OFF * Math.Sin(ThetaRAD)) - MyG.Xmin)
            CYP1 = Yo + MyG.ScaleY * (MyG.Ymax - (Y1) + C_OFF * Math.Cos(ThetaRAD))
            CXP2 = Xo + MyG.ScaleX * (((X2 + C_OFF * Math.Sin(ThetaRAD))) - MyG.Xmin)
            CYP2 = Yo + MyG.ScaleY * (MyG.Ymax - (Y2) + C_OFF * Math.Cos(ThetaRAD))

            ' The previous path is disposed before it is replaced, which frees its GDI+ handle on
            ' every redraw.
            If MyDetect.GRP IsNot Nothing Then MyDetect.GRP.Dispose()
            MyDetect.GRP = New Drawing2D.GraphicsPath

            MyDetect.GRP.AddLine(xpStart, YpStart, XpEnd, ypEnd)
            MyDetect.GRP.AddLine(XpEnd, ypEnd, CXP2, CYP2)
            MyDetect.GRP.AddLine(CXP2, CYP2, CXP1, CYP1)
            ' CloseFigure adds the fourth side, from the offset start back to the segment start.
            MyDetect.GRP.CloseFigure()

        End Sub
        ''' <summary>
        ''' Returns True when either end uses the same kind of list (IsVar) and the same index.
        ''' Index 3 in NN and index 3 in NV are different nodes, so the flag has to match too. When
        ''' neither end matches, the function's default False is returned.
        ''' </summary>
        Function IsConnectedToNodeIndex(ByRef Nindex As Integer, ByRef IsVar As Boolean) As Boolean
            If Me.IsVar1 = IsVar Then If Me.N1 = Nindex Then IsConnectedToNodeIndex = True
            If Me.IsVar2 = IsVar Then If Me.N2 = Nindex Then IsConnectedToNodeIndex = True
        End Function


        ''' <summary>
        ''' Adjusts the stored end indices after the node at NodeDelIndx1 is removed from the
        ''' matching list. With N1 = 5 and NodeDelIndx1 = 2, StartPT.N1 is lowered by one; an index
        ''' equal to or below 2 is left unchanged.
        ''' </summary>
        Sub ResetNodesForDeletedNode(ByRef NodeDelIndx1 As Integer, ByRef IsVAR As Boolean)
            If Me.IsVar1 = IsVAR Then
                If Me.N1 > NodeDelIndx1 Then
                    Me.StartPT.N1 -= 1
                End If
            End If

            If Me.IsVar2 = IsVAR Then
                If Me.N2 > NodeDelIndx1 Then
                    Me.EndPT.N1 -= 1
                End If
            End If
        End Sub
        ''' <summary>
        ''' Replaces Items.ItemList with items spaced evenly from the start point, each carrying its
        ''' offset along the segment in local X. The group transform is set to the start point and
        ''' the segment angle, so the item positions are relative to that group.
        ''' </summary>
        Sub ResetItemsFromDSwall(ByRef MyW As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyI As ProjectInformation, ByVal OptSet1stElement As Boolean, ByRef OptSetLastElement As Boolean, ByRef WallSectionIndex As Integer)
            Dim X1, Y1, X2, Y2, DX, DY, Theta, Overlap, FullLength, Z1, Z2, DZ As Double
            Dim i, ElementNumbers, STR As Integer
            If Not Me.IsVar1 Then
                X1 = NN(Me.N1).X
                Y1 = NN(Me.N1).Y
                Z1 = NN(Me.N1).Z
            Else
                X1 = NV(Me.N1).X
                Y1 = NV(Me.N1).Y
                Z1 = NV(Me.N1).Z(0)
            End If

            If Not Me.IsVar2 Then
                X2 = NN(Me.N2).X
                Y2 = NN(Me.N2).Y
                Z2 = NN(Me.N2).Z
            Else
                X2 = NV(Me.N2).X
                Y2 = NV(Me.N2).Y
                Z2 = NV(Me.N1).Z(0)
            End If

            ' A zero-length segment returns early and leaves the existing items as they are.
            If X1 = X2 And Y1 = Y2 Then
                Exit Sub
            End If
            FullLength = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
            Dim DimX As Double = MyW.S
            ' For sheet-type walls (WallType 1), the nominal item width is the sheet's b times
            ' MyI.ConvDX; every other type uses MyW.S.
            If MyW.WallType = 1 Then
                DimX = MyW.Sheet.b * MyI.ConvDX
            End If

            ' Converting the Double to Integer rounds to the nearest even value. For example, 10 /
            ' 3 = 3.33 gives 3, and 10 / 4 = 2.5 gives 2. A segment shorter than half of DimX
            ' gives 0.
            ElementNumbers = FullLength / DimX
            Dim TestCalc As Double = FullLength / ElementNumbers
            ' If the spacing exceeds DimX at three decimals, one more item is added. For 10 / 3, a
            ' spacing of 3.333 gives 4 items at 2.5. For 0 items, the division gives Infinity, so
            ' the count becomes 1.
            If Math.Round(TestCalc, 3) > Math.Round(DimX, 3) Then
                ElementNumbers += 1
                TestCalc = FullLength / ElementNumbers
            End If
            ' Unlike the drawing methods, the angle here is taken from start to end. It is
            ' converted to degrees for the group's rotation about z.
            Dim MyAngle As Double = Mod_Math.FindAnglefromX(X1, Y1, X2, Y2)
            Dim XP1, YP1, ThetaDegrees, XSP1 As Double
            MyAngle = MyAngle * (180 / Math.PI)

            Me.Items.Transform.Position.x = X1
            Me.Items.Transform.Position.y = Y1
            Me.Items.Transform.Position.z = Z1
            Me.Items.Transform.Rotation.z = MyAngle
            Dim ElementStart As Integer
            Dim ElementEND As Integer = ElementNumbers
            ' The loop runs over ElementNumbers + 1 positions, including both ends. Clearing
            ' either option drops that end; with 4 elements and both options False, items 1 to 3
            ' are created.
            If OptSet1stElement = False Then ElementStart = 1
            If OptSetLastElement = False Then ElementEND = ElementNumbers - 1
            Dim H As Double = Z2 - Z1
            Me.Items.ItemList.Clear()
            For i = ElementStart To ElementEND
                Dim itm As WallItemDx = New WallItemDx()
                ' The name suffix is the loop index, so when the first element is skipped the
                ' names start at _1.
                itm.Name = Me.Name & "_" & i
                ' Every item gets the tag of Project3D.WallSections at WallSectionIndex, whatever
                ' MyW is.
                itm.SectionTag = Project3D.WallSections(WallSectionIndex).Tag
                ' The offset along the segment is i times the spacing; i = 2 with 10 / 4 gives 5.
                itm.Transform.Position.X = i * FullLength / ElementNumbers
                Items.ItemList.Add(itm)

            Next

        End Sub
        ''' <summary>
        ''' Copies X, Y, Z and TAG from the node that IsVar1 and N1 select into a new NODE. For an
        ''' NV entry, Z comes from Z(0). UseCustomElevationStart replaces Z with StartElevation.
        ''' </summary>
        Function GetStartVertexDX(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As NODE
            GetStartVertexDX = New NODE(False)
            If Not Me.IsVar1 Then
                GetStartVertexDX.X = NN(Me.N1).X
                GetStartVertexDX.Y = NN(Me.N1).Y
                GetStartVertexDX.Z = NN(Me.N1).Z
                GetStartVertexDX.TAG = NN(Me.N1).TAG
            Else
                GetStartVertexDX.X = NV(Me.N1).X
                GetStartVertexDX.Y = NV(Me.N1).Y
                GetStartVertexDX.Z = NV(Me.N1).Z(0)
                GetStartVertexDX.TAG = NV(Me.N1).TAG
            End If

            If Me.UseCustomElevationStart Then
                GetStartVertexDX.Z = Me.StartElevation
            End If

        End Function
        ''' <summary>
        ''' Builds the same start point as GetStartVertexDX, returned as a Node3D.
        ''' </summary>
        Function GetStartVertexNode3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Node3D
            GetStartVertexNode3D = New Node3D
            If Not Me.IsVar1 Then
                GetStartVertexNode3D.X = NN(Me.N1).X
                GetStartVertexNode3D.Y = NN(Me.N1).Y
                GetStartVertexNode3D.Z = NN(Me.N1).Z
                GetStartVertexNode3D.TAG = NN(Me.N1).TAG
            Else
                GetStartVertexNode3D.X = NV(Me.N1).X
                GetStartVertexNode3D.Y = NV(Me.N1).Y
                GetStartVertexNode3D.Z = NV(Me.N1).Z(0)
                GetStartVertexNode3D.TAG = NV(Me.N1).TAG
            End If

            If Me.UseCustomElevationStart Then
                GetStartVertexNode3D.Z = Me.StartElevation
            End If

        End Function
        ''' <summary>
        ''' Like the two-argument overload, but can also add the Z of the first item in
        ''' Items.ItemList. A null or empty list leaves the elevation as it is. For example,
        ''' StartElevation 10 and a first-item z of −2 give 8.
        ''' </summary>
        Function GetStartVertexDX(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByVal OptCondiderWallItemPlacement As Boolean, ByRef P3 As Project3D_Deep) As NODE
            GetStartVertexDX = New NODE(False)
            If Not Me.IsVar1 Then
                GetStartVertexDX.X = NN(Me.N1).X
                GetStartVertexDX.Y = NN(Me.N1).Y
                GetStartVertexDX.Z = NN(Me.N1).Z
                GetStartVertexDX.TAG = NN(Me.N1).TAG
            Else
                GetStartVertexDX.X = NV(Me.N1).X
                GetStartVertexDX.Y = NV(Me.N1).Y
                GetStartVertexDX.Z = NV(Me.N1).Z(0)
                GetStartVertexDX.TAG = NV(Me.N1).TAG
            End If

            If Me.UseCustomElevationStart Then
                GetStartVertexDX.Z = Me.StartElevation
            End If

            If OptCondiderWallItemPlacement Then
                If Me.Items IsNot Nothing Then
                    If Me.Items.ItemList IsNot Nothing Then
                        If Me.Items.ItemList.Count > 0 Then
                            GetStartVertexDX.Z += Me.Items.ItemList(0).Transform.Position.z
                        End If
                    End If
                End If
            End If
        End Function


        ''' <summary>
        ''' End-point counterpart. The override is switched by the same UseCustomElevationStart flag
        ''' but uses EndElevation. The added offset also comes from item 0, not the last item.
        ''' </summary>
        Function GetEndVertexDX(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByVal OptCondiderWallItemPlacement As Boolean) As NODE
            GetEndVertexDX = New NODE(False)
            If Not Me.IsVar2 Then
                GetEndVertexDX.X = NN(Me.N2).X
                GetEndVertexDX.Y = NN(Me.N2).Y
                GetEndVertexDX.Z = NN(Me.N2).Z
                GetEndVertexDX.TAG = NN(Me.N2).TAG
            Else
                GetEndVertexDX.X = NV(Me.N2).X
                GetEndVertexDX.Y = NV(Me.N2).Y
                GetEndVertexDX.Z = NV(Me.N2).Z(0)
                GetEndVertexDX.TAG = NV(Me.N2).TAG
            End If
            If Me.UseCustomElevationStart Then
                GetEndVertexDX.Z = Me.EndElevation
            End If

            If OptCondiderWallItemPlacement Then
                If Me.Items IsNot Nothing Then
                    If Me.Items.ItemList IsNot Nothing Then
                        If Me.Items.ItemList.Count > 0 Then
                            GetEndVertexDX.Z += Me.Items.ItemList(0).Transform.Position.z
                        End If
                    End If
                End If
            End If

        End Function
        ''' <summary>
        ''' End point without any item offset. The same flag controls the EndElevation override.
        ''' </summary>
        Function GetEndVertexDX(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As NODE
            GetEndVertexDX = New NODE(False)
            If Not Me.IsVar2 Then
                GetEndVertexDX.X = NN(Me.N2).X
                GetEndVertexDX.Y = NN(Me.N2).Y
                GetEndVertexDX.Z = NN(Me.N2).Z
                GetEndVertexDX.TAG = NN(Me.N2).TAG
            Else
                GetEndVertexDX.X = NV(Me.N2).X
                GetEndVertexDX.Y = NV(Me.N2).Y
                GetEndVertexDX.Z = NV(Me.N2).Z(0)
                GetEndVertexDX.TAG = NV(Me.N2).TAG
            End If
            If Me.UseCustomElevationStart Then
                GetEndVertexDX.Z = Me.EndElevation
            End If
        End Function
        ''' <summary>
        ''' Builds the same end point as GetEndVertexDX, returned as a Node3D.
        ''' </summary>
        Function GetEndVertexNode3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Node3D
            GetEndVertexNode3D = New Node3D
            If Not Me.IsVar2 Then
                GetEndVertexNode3D.X = NN(Me.N2).X
                GetEndVertexNode3D.Y = NN(Me.N2).Y
                GetEndVertexNode3D.Z = NN(Me.N2).Z
                GetEndVertexNode3D.TAG = NN(Me.N2).TAG
            Else
                GetEndVertexNode3D.X = NV(Me.N2).X
                GetEndVertexNode3D.Y = NV(Me.N2).Y
                GetEndVertexNode3D.Z = NV(Me.N2).Z(0)
                GetEndVertexNode3D.TAG = NV(Me.N2).TAG
            End If
            If Me.UseCustomElevationStart Then
                GetEndVertexNode3D.Z = Me.EndElevation
            End If

        End Function
        ''' <summary>
        ''' Projects the point onto the line through the segment ends and measures the plan distance
        ''' from the start to the foot of the projection. The result is a Euclidean length, so it is
        ''' never negative and does not show which side of the start the foot lies on.
        ''' </summary>
        Function DistanceFromStartAtProjection(ByRef myXcur As Double, ByRef MyYcur As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double

            Dim Result1 As New NODE(False)
            Dim Vs As NODE = Me.GetStartVertexDX(NN, NV)
            Dim VE As NODE = Me.GetEndVertexDX(NN, NV)
            ' Result1 only serves to receive the projected coordinates through the X and Y
            ' arguments.
            Mod_Math.Projection_PointToLine(Vs.X, Vs.Y, VE.X, VE.Y, myXcur, MyYcur, Result1.X, Result1.Y)
            DistanceFromStartAtProjection = Math.Sqrt((Result1.X - Vs.X) ^ 2 + (Result1.Y - Vs.Y) ^ 2)

        End Function
        ''' <summary>
        ''' DoNotLinkToDesignSection wins and returns the segment's own WallSectionIndex. Otherwise
        ''' UseCustomDS selects DS(DSindex) with WallIndex, and the perimeter's DS_Index and W_Index
        ''' are used when neither flag is set.
        ''' </summary>
        Function ReturnWallSegmentWallSectionIndex(ByRef WP As WallPerimeter, ByRef DS() As DesignSection) As Integer

            If Me.DoNotLinkToDesignSection = True Then Return Me.WallSectionIndex
            ' This lookup is evaluated even when UseCustomDS overwrites it afterwards, so the
            ' perimeter's indices must be valid for DS in every linked case.
            ReturnWallSegmentWallSectionIndex = DS(WP.DS_Index).MyWallIndex(WP.W_Index)
            If Me.UseCustomDS Then
                ReturnWallSegmentWallSectionIndex = DS(Me.DSindex).MyWallIndex(Me.WallIndex)
            End If

        End Function

        ''' <summary>
        ''' An unlinked segment returns L1. A custom link reads the wall in Staging(WallIndex), and
        ''' the default reads the perimeter's wall in DS.
        ''' </summary>
        Function ReturnBaseWallLength(ByRef WP As WallPerimeter, ByRef DS() As DesignSection) As Double

            If Me.DoNotLinkToDesignSection = True Then Return Me.L1
            ReturnBaseWallLength = 0.0#
            If Me.UseCustomDS Then
                ReturnBaseWallLength = DS(Me.DSindex).Staging(WallIndex).MyWall.L
            Else
                ReturnBaseWallLength = DS(WP.DS_Index).MyWall(WP.W_Index).L
            End If

        End Function
        ''' <summary>
        ''' Same as ReturnBaseWallLength except that an unlinked segment returns L2. Both linked
        ''' cases return the same lengths as ReturnBaseWallLength.
        ''' </summary>
        Function ReturnBaseWallLengthEND(ByRef WP As WallPerimeter, ByRef DS() As DesignSection) As Double

            If Me.DoNotLinkToDesignSection = True Then Return Me.L2
            ReturnBaseWallLengthEND = 0.0#
            If Me.UseCustomDS Then
                ReturnBaseWallLengthEND = DS(Me.DSindex).Staging(WallIndex).MyWall.L
            Else
                ReturnBaseWallLengthEND = DS(WP.DS_Index).MyWall(WP.W_Index).L
            End If

        End Function
        ''' <summary>
        ''' An unlinked segment takes W from the wall section at WallSectionIndex; linked cases read
        ''' W() from DS as the length functions do.
        ''' </summary>
        Function ReturnBaseWallWidth(ByRef WP As WallPerimeter, ByRef DS() As DesignSection) As Double

            If Me.DoNotLinkToDesignSection = True Then Return Project3D.WallSections(WallSectionIndex).W
            ReturnBaseWallWidth = 0.0#
            If Me.UseCustomDS Then
                ReturnBaseWallWidth = DS(Me.DSindex).Staging(WallIndex).MyWall.W()
            Else
                ' WP is ByRef and its field is assigned, so clamping a negative W_Index to 0
                ' persists on the caller's perimeter.
                If WP.W_Index < 0 Then WP.W_Index = 0
                ReturnBaseWallWidth = DS(WP.DS_Index).MyWall(WP.W_Index).W()
            End If

        End Function
        ''' <summary>
        ''' Plan length ignores Z; for example, (0,0) to (3,4) gives 5.
        ''' </summary>
        Function ReturnSegmentPlanLength(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            ReturnSegmentPlanLength = 0.0#

            Dim Vs As NODE = Me.GetStartVertexDX(NN, NV)
            Dim VE As NODE = Me.GetEndVertexDX(NN, NV)

            ReturnSegmentPlanLength = Math.Sqrt((Vs.X - VE.X) ^ 2 + (Vs.Y - VE.Y) ^ 2)

        End Function
        Function GetAngleFromXrad(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double

            Dim Vs As NODE = Me.GetStartVertexDX(NN, NV)
            Dim VE As NODE = Me.GetEndVertexDX(NN, NV)
            GetAngleFromXrad = Mod_Math.FindAnglefromX(Vs, VE)

        End Function
        ''' <summary>
        ''' Turns the segment angle by −π/2 and returns that direction as a unit vector with Z = 0.
        ''' An angle of 0 gives (0, −1), and π/2 gives (1, 0).
        ''' </summary>
        Function GetNormalVector(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Node3D
            Dim Vs As NODE = Me.GetStartVertexDX(NN, NV)
            Dim VE As NODE = Me.GetEndVertexDX(NN, NV)
            Dim MyAngle As Double = Mod_Math.FindAnglefromX(Vs, VE)
            MyAngle += 90 / 180 * Math.PI * -1
            Dim Result1 As New Node3D
            Result1.X = Math.Cos(MyAngle)
            Result1.Y = Math.Sin(MyAngle)
            Result1.Z = 0
            Return Result1
        End Function

        ''' <summary>
        ''' Both parameters are untyped and are passed straight to the tag builder. The position
        ''' queries below use the resulting Tag as their lookup key.
        ''' </summary>
        Sub SetTag(ByVal perimeterTag, ByVal segmentIndex)
            Me.Tag = cl_HololensExporterDeep.DeepExLinkUtils.GetWallSegmentTagByIndex(perimeterTag, segmentIndex)
        End Sub
        ''' <summary>
        ''' Keeps only the X of each reference point found for Me.Tag, with no wall-type filter, the
        ''' boolean argument False and an elevation of 0. If the lookup returns Nothing, the result
        ''' is an empty list.
        ''' </summary>
        Function GetPositionOfSingleWallItems(ByRef P3 As Project3D_Deep) As List(Of Double)

            Dim Result As New List(Of Double)


            Dim relpositions As List(Of Vertex) = P3.DxLinkWrap.GetSegmentReferencePoints(Me.Tag, Nothing, False, 0, False)
            If relpositions IsNot Nothing Then
                For Each rel As Vertex In relpositions
                    Result.Add(rel.X)
                Next
            End If

            Return Result

        End Function
        ''' <summary>
        ''' Same as the first overload, but passes True and the elevation EL to the reference-point
        ''' lookup.
        ''' </summary>
        Function GetPositionOfSingleWallItems(ByRef EL As Double, ByRef p3 As Project3D_Deep) As List(Of Double)

            Dim Result As New List(Of Double)

            Dim relpositions As List(Of Vertex) = p3.DxLinkWrap.GetSegmentReferencePoints(Me.Tag, Nothing, True, EL, False)
            If relpositions IsNot Nothing Then
                For Each rel As Vertex In relpositions
                    Result.Add(rel.X)
                Next
            End If

            Return Result

        End Function
        ''' <summary>
        ''' Same as the EL overload, but also passes a list of wall types to include.
        ''' </summary>
        Function GetPositionOfSingleWallItems(ByVal EL As Double, ByRef InludedWallTypes As List(Of Integer), ByRef P3 As Project3D_Deep) As List(Of Double)
            Dim Result As New List(Of Double)
            Dim relpositions As List(Of Vertex) = P3.DxLinkWrap.GetSegmentReferencePoints(Me.Tag, InludedWallTypes, True, EL, False)

            If relpositions IsNot Nothing Then
                For Each rel As Vertex In relpositions
                    Result.Add(rel.X)
                Next
            End If

            Return Result

        End Function
        ''' <summary>
        ''' Returns wall item positions in world plan coordinates, with Z set to each point's Z plus
        ''' the start elevation. Both ends include the first item's Z offset. Points are built along
        ''' local X, rotated about the origin by the segment angle, then moved to the start point.
        ''' The start and end vertices can be added when no item sits there.
        ''' </summary>
        Function GetWallItemPositionTop(ByRef P3 As Project3D_Deep, ByVal IncludeStartEndPTS As Boolean, Optional ByVal OffsetForPileCenter As Boolean = False) As List(Of NODE)
            Dim Vs = Me.GetStartVertexDX(P3.NODES, P3.NODES_VAR, True, P3)
            Dim Ve = Me.GetEndVertexDX(P3.NODES, P3.NODES_VAR, True)
            Dim EL As Double = Vs.Z
            Dim relpositions As List(Of Vertex) = P3.DxLinkWrap.GetSegmentReferencePoints(Me.Tag, Nothing, False, EL, False)
            ' If the lookup returns nothing, the project data is rebuilt and the lookup is tried
            ' once more. If it still returns nothing, an empty list is used, so the code below
            ' never sees Nothing.
            If relpositions Is Nothing Then
                P3.InitializeFromProject()
                relpositions = P3.DxLinkWrap.GetSegmentReferencePoints(Me.Tag, Nothing, False, EL, False)
            End If
            If relpositions Is Nothing Then relpositions = New List(Of Vertex)()
            If OffsetForPileCenter Then
                If relpositions IsNot Nothing Then
                    Dim WallSection = Me.GetSegmentDx(P3)
                    Dim wallItems = WallSection.GetItemList()
                    ' Items and reference points are paired by index, up to the shorter of the two
                    ' lists. Each paired point moves back by its section's draw offset X, and
                    ' items whose tag has no non-negative index are left as they are.
                    Dim Lastrel As Integer = relpositions.Count - 1
                    If wallItems IsNot Nothing Then
                        For i As Integer = 0 To wallItems.Count - 1
                            If i <= Lastrel Then
                                Dim sectionTag As String = wallItems(i).GetWallSection().getTag()
                                Dim WallIndex = Wall.ReturnIndexFromTag(P3.WallSections, sectionTag)
                                If WallIndex >= 0 Then
                                    relpositions(i).X -= P3.WallSections(WallIndex).GetDrawOffset(P3.GeneralInfo).X
                                End If
                            End If
                        Next
                    End If

                End If
            End If
            Dim Result As List(Of NODE) = New List(Of NODE)()
            Dim MyAngle As Double = Mod_Math.FindAnglefromX(Vs, Ve)
            For Each rel As Vertex In relpositions
                Result.Add(New NODE(False) With {
                    .X = rel.X,
                    .Y = 0,
                    .Z = rel.Z + EL
                })
            Next
            ' These checks run after the pile-centre shift, so a shifted point at 0 no longer
            ' counts as a start item.
            Dim StartWallItemPresent As Boolean = False
            Dim EndWallitempresent As Boolean = False
            Dim WallLength As Double = Mod_Math.Node_DistancePlan(Vs, Ve)
            If relpositions.Count > 0 AndAlso relpositions(0).X = 0 Then
                StartWallItemPresent = True
            End If
            ' The end match compares at three decimals. For example, 12.0001 and 12.0004 both
            ' round to 12.000 and count as present; the start check needs exactly 0.
            If relpositions.Count > 0 AndAlso Math.Round(relpositions(relpositions.Count - 1).X, 3) = Math.Round(WallLength, 3) Then
                EndWallitempresent = True
            End If
            ' Rotation comes before translation, so the points turn about the segment start and
            ' are then moved onto it.
            If MyAngle <> 0 Then
                Mod_Math.Rotate_CoordinatesMult(Result, 0, 0, MyAngle)
            End If
            For Each nd As NODE In Result
                nd.X += Vs.X
                nd.Y += Vs.Y
            Next
            ' Vs and Ve are inserted as they are, so their Z includes the first item's offset
            ' rather than EL plus a reference Z.
            If IncludeStartEndPTS Then
                If Not StartWallItemPresent Then
                    Result.Insert(0, Vs)
                End If
                If Not EndWallitempresent Then
                    Result.Add(Ve)
                End If
            End If
            ' If the first and last points have the same X, every X is set to it, and likewise for
            ' Y. This removes small drift from the rotation on axis-aligned segments; for example,
            ' 4.9999999 between two 5s becomes 5.
            If Result.Count > 1 Then
                If Result(0).X = Result.Item(Result.Count - 1).X Then
                    For i As Integer = 1 To Result.Count - 1
                        Result(i).X = Result(0).X
                    Next
                End If
                If Result(0).Y = Result.Item(Result.Count - 1).Y Then
                    For i As Integer = 1 To Result.Count - 1
                        Result(i).Y = Result(0).Y
                    Next
                End If
            End If
            Return Result
        End Function
    End Class

End Module
End Namespace
