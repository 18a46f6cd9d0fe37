' Loads a footing's definition from XML and builds its plan outline as vertex arrays. ReadXML
' fills the shape, dimensions, placement, loads, piles and slab settings from the child elements
' of one footing node. GeneratePathPTS turns those dimensions into a polygon around the footing's
' local origin, and can close it and move it into global coordinates. ReturnMinX and ReturnMaxX
' read the x extent from that global outline. ReadXML (or other setup) must first set Shape, its
' dimensions, THETA, x, y and, for custom shapes, UserPerimeter, before the outline methods give
' meaningful results.
Imports System.Xml
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_LoadGroup
Imports System.Runtime.InteropServices
Imports DEEPEX2014.MOD_SlabStrip

Namespace DEEPEX2014
Partial Public Module MOD_Footings

    Partial Public Class Footing
        ''' <summary>
        ''' Each element is matched by its local name, and element names not listed are skipped.
        ''' Many scalar assignments take the raw InnerText and rely on Visual Basic's implicit
        ''' string conversion to the property type, so text that is not a valid number or boolean
        ''' throws during the read.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            ' These flags are only held locally and applied after the loop, so they override any
            ' "Shape" element no matter where it appears in the document.
            Dim isRectangular As Boolean
            Dim isCircular As Boolean
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "Name"
                        Me.Name = n.InnerText
                    Case "TAG"
                        Me.TAG = n.InnerText
                    Case "Shape"
                        Me.Shape = n.InnerText
                    Case "x"
                        ' x and y are single values, while z is read as an array through the
                        ' shared helper.
                        Me.x = n.InnerText
                    Case "z"
                        ReadDoubleArrayFromXML(n, Me.z)
                    Case "y"
                        Me.y = n.InnerText
                    Case "T"
                        Me.T = n.InnerText
                    Case "L"
                        Me.L = n.InnerText
                    Case "Bx"
                        Me.Bx = n.InnerText
                    Case "By"
                        Me.By = n.InnerText
                    Case "Dx"
                        Me.Dx = n.InnerText
                    Case "Dy"
                        Me.Dy = n.InnerText
                    Case "nMin"
                        Me.nMin = n.InnerText
                    Case "Dyw"
                        Me.Dyw = n.InnerText
                    Case "r"
                        Me.r = n.InnerText
                    Case "chamfer"
                        Me.chamfer = n.InnerText
                    Case "IsRectangular"
                        isRectangular = n.InnerText
                    Case "IsCircular"
                        isCircular = n.InnerText
                    Case "IsActive"
                        ReadBooleanArrayFromXML(n, Me.IsActive)
                    Case "IsSurface"
                        Me.IsSurface = n.InnerText
                    Case "TreatAsPointLoad"
                        ReadBooleanArrayFromXML(n, Me.TreatAsPointLoad)
                    Case "AverageLoad"
                        ' LoadingModel, LateralGroupMode and AverageLoad are assigned without Me.;
                        ' they resolve to members in scope in the same way.
                        ReadBooleanArrayFromXML(n, AverageLoad)
                    Case "P"
                        ReadDoubleArrayFromXML(n, Me.P)
                    Case "Vx"
                        ReadDoubleArrayFromXML(n, Me.Vx)
                    Case "Vy"
                        ReadDoubleArrayFromXML(n, Me.Vy)
                    Case "Mx"
                        ReadDoubleArrayFromXML(n, Me.Mx)
                    Case "Myy"
                        ReadDoubleArrayFromXML(n, Me.Myy)
                    Case "Torsion"
                        ReadDoubleArrayFromXML(n, Me.Torsion)
                    Case "THETA"
                        Me.THETA = n.InnerText
                    Case "WallIndex"
                        Me.WallIndex = n.InnerText
                    Case "ElasticityEquation"
                        Me.ElasticityEquation = n.InnerText
                    Case "FootingPileList"
                        FootingPile.ReadXMLlist(n, Me.Piles)
                    Case "PilesAreFixed"
                        Me.PilesAreFixed = n.InnerText
                    Case "PileCapLatLoadSharePercent"
                        Me.PileCapLatLoadSharePercent = n.InnerText
                    Case "UserPerimeter"
                        ' A fresh SurfaceLine replaces any previous perimeter, and each
                        ' SurfaceLine child reads into that same object. If several are present,
                        ' what remains depends on SurfaceLine.ReadFromXML.
                        Me.UserPerimeter = New ModBorings.SurfaceLine
                        For Each nn As XmlNode In n.ChildNodes
                            Select Case nn.LocalName
                                Case "SurfaceLine"
                                    Me.UserPerimeter.ReadFromXML(nn)
                            End Select
                        Next


                    Case "LoadingModel"
                        ' The element is named "LoadingModel", but it sets LoadingMode.
                        LoadingMode = CType(n.InnerText, Integer)
                    Case "LateralGroupMode"
                        LateralGroupMode = CType(n.InnerText, Integer)
                    Case "VerticalGroupMode"
                        Me.VerticalGroupMode = CType(n.InnerText, Integer)
                    Case "TreatAsPileRaft"
                        Me.TreatAsPileRaft = CType(n.InnerText, Boolean)
                    Case "IgnorePileCapWeight"
                        Me.IgnorePileCapWeight = CType(n.InnerText, Boolean)
                    Case "RigidPerimeterConnection"
                        Me.RigidPerimeterConnection = CType(n.InnerText, Boolean)
                    Case "PileRaftPileMethod"
                        Me.PileRaftPileMethod = CType(n.InnerText, Integer)
                    Case "PileRaftSoilSpringMethod"
                        Me.PileRaftSoilSpringMethod = CType(n.InnerText, Integer)
                    Case "PileRaftLateralResMethod"
                        Me.PileRaftLateralResMethod = CType(n.InnerText, Integer)
                    Case "ConcMatIndex"
                        Me.ConcMatIndex = CType(n.InnerText, Integer)
                    Case "RebarMatIndex"
                        Me.RebarMatIndex = CType(n.InnerText, Integer)
                    Case "MaterialType"
                        Me.MaterialType = CType(n.InnerText, Integer)
                    Case "SteelMatIndex"
                        Me.SteelMatIndex = CType(n.InnerText, Integer)
                    Case "RestrainSlabSprings"
                        ' RestrainSlabSprings and MyLoads are not cleared first, so reading into a
                        ' footing that already holds entries appends to them. Area and linear
                        ' loads, below, are cleared before they are read.
                        For Each nn As XmlNode In n.ChildNodes

                            Select Case nn.LocalName
                                Case "SlabSpring"
                                    Dim S As New slabSpring
                                    S.ReadFromXML(nn)
                                    RestrainSlabSprings.Add(S)
                            End Select
                        Next
                    Case "FootingLoadGroups"
                        For Each nn As XmlNode In n.ChildNodes
                            Select Case nn.LocalName
                                Case "LoadGroup"
                                    Dim lg As New LoadGroup
                                    lg.ReadFromXML(nn)
                                    Me.MyLoads.Add(lg)
                            End Select
                        Next
                    Case "AreaLoads"
                        Me.MyAreaLoads.Clear()
                        For Each nn As XmlNode In n.ChildNodes
                            Select Case nn.LocalName
                                Case "AreaLoad"
                                    Dim ar As New MOD_AreaLoad.AreaLoad
                                    ar.ReadFromXML(nn)
                                    Me.MyAreaLoads.Add(ar)
                            End Select
                        Next
                    Case "LinearLoads"
                        Me.MyLinearLoads.Clear()
                        For Each nn As XmlNode In n.ChildNodes
                            Select Case nn.LocalName
                                Case "LinearLoad"
                                    Dim ar As New MOD_LineLoading.LinearLoad
                                    ar.ReadFromXML(nn)
                                    Me.MyLinearLoads.Add(ar)

                            End Select
                        Next
                    Case "SlabStrips"
                        ' Slab strips and preferred reinforcements are passed on whole to their
                        ' own readers. The "PrefferedReinforcements" tag is matched exactly as
                        ' spelled here.
                        MOD_SlabStrip.SlabStrip.ReadXMLlist(n.ChildNodes, Me.SlabStrips)
                    Case "PrefferedReinforcements"
                        Me.PreferredReinforcements = New SlabPreferredReinforcementSets
                        Me.PreferredReinforcements.ReadXML(n.ChildNodes)
                    Case "TreatAsSlab"
                        Me.TreatAsSlab = n.InnerText
                    Case "UseSideWalls"
                        Me.UseSideWalls = n.InnerText
                    Case "Hwalls"
                        Me.Hwalls = n.InnerText
                    Case "Twalls"
                        Me.Twalls = n.InnerText
                End Select
            Next
            ' If both flags are true, Rectilinear wins because it is applied last.
            If isCircular = True Then Me.Shape = ShapeEnum.Circular
            If isRectangular = True Then Me.Shape = ShapeEnum.Rectilinear

        End Sub
        ''' <summary>
        ''' Fills x1 and y1 (both reallocated) with the outline's vertices around the local origin
        ''' (0,0). TransposeCoordB then rotates the outline by THETA and shifts it to (x, y).
        ''' ClosePath appends a copy of the first vertex when the last one differs. A Shape value
        ''' with no case leaves the arrays as passed in.
        ''' </summary>
        Public Sub GeneratePathPTS(ByRef x1() As Double, ByRef y1() As Double, ByVal TransposeCoordB As Boolean, Optional ClosePath As Boolean = False)
            Select Case Me.Shape
                Case ShapeEnum.Rectilinear
                    ' Four corners centred on the origin. For example, Bx=4 and By=2 give (-2,-1),
                    ' (-2,1), (2,1), (2,-1), running up the left side first.
                    ReDim x1(3)
                    ReDim y1(3)
                    x1(0) = -Me.Bx / 2.0
                    x1(1) = x1(0)
                    x1(2) = Me.Bx / 2.0
                    x1(3) = x1(2)
                    y1(0) = -Me.By / 2.0
                    y1(1) = Me.By / 2.0
                    y1(2) = y1(1)
                    y1(3) = y1(0)
                Case ShapeEnum.Circular
                    ' NumSpokes=35 gives 36 vertices (indices 0..35) at 10° steps on radius r.
                    ' Because x is negated, the first vertex is (-r,0) and the next ones move
                    ' toward (0,r).
                    Dim NumSpokes As Integer = 35
                    ReDim y1(NumSpokes)
                    ReDim x1(NumSpokes)
                    For i = 0 To NumSpokes
                        ' Dividing by NumSpokes+1 spaces the points evenly over the full turn
                        ' without repeating the start point. Closure is left to ClosePath.
                        Dim myangle As Double = CDbl(i) * 2.0 * Math.PI / (CDbl(NumSpokes) + 1.0)
                        x1(i) = -Me.r * Math.Cos(myangle)
                        y1(i) = Me.r * Math.Sin(myangle)
                    Next
                Case ShapeEnum.Triangular
                    ' The vertices at -Bx/3 and 2Bx/3 put the triangle's centroid on the origin,
                    ' since (-Bx/3 - Bx/3 + 2Bx/3)/3 = 0. For example, Bx=3 and By=2 give (-1,-1),
                    ' (-1,1), (2,0).
                    If Me.chamfer = 0.0 Then
                        ReDim x1(2)
                        ReDim y1(2)
                        x1(0) = -Me.Bx / 3.0
                        x1(1) = x1(0)
                        x1(2) = CDbl(Me.Bx) * 2.0 / 3.0
                        y1(0) = -Me.By / 2.0
                        y1(1) = Me.By / 2.0
                        y1(2) = 0.0
                    Else
                        ' With a chamfer there are six vertices, and the tip becomes a vertical
                        ' edge of height chamfer at x=2Bx/3. For example, Bx=3, By=2 and
                        ' chamfer=0.5 give (-1,1), (-0.5,1), (2,0.25), (2,-0.25), (-0.5,-1),
                        ' (-1,-1).
                        ReDim x1(5)
                        ReDim y1(5)
                        x1(0) = -Me.Bx / 3.0
                        x1(1) = x1(0) + chamfer
                        x1(2) = CDbl(Me.Bx) * 2.0 / 3.0
                        x1(3) = x1(2)
                        x1(4) = x1(1)
                        x1(5) = x1(0)
                        y1(0) = Me.By / 2.0
                        y1(1) = Me.By / 2.0
                        y1(2) = chamfer / 2.0
                        y1(3) = -chamfer / 2.0
                        y1(4) = -y1(1)
                        y1(5) = y1(4)
                    End If
                Case ShapeEnum.Octagonal
                    ' Uses the same spoke formula as the circle. NumSpokes=5 gives 6 vertices 60°
                    ' apart on radius r, starting at (-r,0).
                    Dim NumSpokes As Integer = 5
                    ReDim y1(NumSpokes)
                    ReDim x1(NumSpokes)
                    For i = 0 To NumSpokes
                        Dim myangle As Double = CDbl(i) * 2.0 * Math.PI / (CDbl(NumSpokes) + 1.0)
                        x1(i) = -Me.r * Math.Cos(myangle)
                        y1(i) = Me.r * Math.Sin(myangle)
                    Next
                Case ShapeEnum.Hexagonal
                    ' NumSpokes=7 gives 8 vertices 45° apart on radius r, starting at (-r,0).
                    Dim NumSpokes As Integer = 7
                    ReDim y1(NumSpokes)
                    ReDim x1(NumSpokes)
                    For i = 0 To NumSpokes
                        Dim myangle As Double = CDbl(i) * 2.0 * Math.PI / (CDbl(NumSpokes) + 1.0)
                        x1(i) = -Me.r * Math.Cos(myangle)
                        y1(i) = Me.r * Math.Sin(myangle)
                    Next
                ' Copies the user perimeter points as stored. UserPerimeter and its PT array must
                ' already exist. They are treated as local coordinates, since the optional
                ' transform is still applied afterwards.
                Case ShapeEnum.Custom
                    Dim MaxNum As Integer
                    With Me.UserPerimeter
                        MaxNum = .PT.GetUpperBound(0)
                        ReDim x1(MaxNum)
                        ReDim y1(MaxNum)
                        For i = 0 To MaxNum
                            x1(i) = .PT(i).X
                            y1(i) = .PT(i).Y
                        Next
                    End With


            End Select
            If ClosePath = True Then
                Dim maxn As Integer = x1.GetUpperBound(0)
                ' The path is closed only if it is not already closed. For example, the 4-corner
                ' rectangle becomes 5 points and the 36-point circle becomes 37. A custom
                ' perimeter that already repeats its first point is left unchanged.
                If x1(0) <> x1(maxn) Or y1(maxn) <> y1(0) Then
                    maxn = maxn + 1
                    ReDim Preserve x1(maxn)
                    ReDim Preserve y1(maxn)
                    x1(maxn) = x1(0)
                    y1(maxn) = y1(0)
                End If


            End If

            If TransposeCoordB = True Then
                ' Guards the transform against arrays that no case allocated.
                If x1 Is Nothing Then Exit Sub
                ' The outline is rotated about the local origin first and then translated.
                ' Reversing the order would swing the footing around the global origin instead of
                ' its own centre.
                Rotate_CoordinatesMult(x1, y1, 0.0, 0.0, RAD(Me.THETA))
                Move_Coordinates(x1, y1, Me.x, Me.y)


            End If

        End Sub
        ''' <summary>
        ''' Builds the global (rotated and moved) outline and returns its smallest x. The path is
        ''' left open, since a closing point would only repeat an existing vertex and cannot change
        ''' the extreme.
        ''' </summary>
        Public Function ReturnMinX() As Double
            Dim X1() As Double
            Dim Y1() As Double
            GeneratePathPTS(X1, Y1, True)
            ReturnMinX = Array_FindMin(X1)


        End Function
        ''' <summary>
        ''' Same as ReturnMinX, but returns the largest global x of the outline.
        ''' </summary>
        Public Function ReturnMaxX() As Double
            Dim X1() As Double
            Dim Y1() As Double
            GeneratePathPTS(X1, Y1, True)
            ReturnMaxX = Array_FindMax(X1)


        End Function

    End Class
End Module
End Namespace
