' Defines a rebar record with five lengths L1 to L5 and a total L, a 3D point type, and a polyline
' of such points. The point type provides vector arithmetic, unit scaling, cloning, XML
' round-tripping, conversion to and from NODE, and plan (X/Y) matching and searching. Points are
' gathered into lists or NodePath3D paths, whose lengths and stations are measured with
' Node_DistancePlan. Unit conversion changes objects in place, multiplying by U.L and optionally
' rounding to U.rL decimals, so calling it twice scales twice.
Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Public Class Slab_Reinforcement
        ''' <summary>
        ''' The default rebar is read from the first entry of Rebars as each instance is created, so
        ''' Rebars must already hold at least one item by then.
        ''' </summary>
        Public R As Rebar = Rebars(0)
        Public L1 As Double = 0.0
        Public L2 As Double = 0.0
        Public L3 As Double = 0.0
        Public L4 As Double = 0.0
        Public L5 As Double = 0.0
        Public L As Double = 0.0
        Public Group As Integer = 0
        ''' <summary>
        ''' Starts as a one-element array holding a node at the origin, not as an empty array.
        ''' </summary>
        Public Points() As Node3D = {New Node3D}
        Public Is_Extra As Boolean = False
        Public Is_Inclined As Boolean = False
        Public Dist As Double = 0
        Public Distanse As Double = 0
        Public IsDefined As Boolean = False
        Public Is_X_direction As Boolean = True
        Public Place As Integer = 0
        Public Is_main As Boolean = True

        ''' <summary>
        ''' The rebar goes through ModifyUnits_Rebar before the lengths are scaled. Only L1 to L5
        ''' are rounded, so L is scaled but keeps full precision. Dist, Distanse and Points are left
        ''' unchanged.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            ModifyUnits_Rebar(Me.R, U, DoRound)
            L1 *= U.L
            L2 *= U.L
            L3 *= U.L
            L4 *= U.L
            L5 *= U.L
            L *= U.L
            If DoRound Then
                L1 = Math.Round(L1, U.rL)
                L2 = Math.Round(L2, U.rL)
                L3 = Math.Round(L3, U.rL)
                L4 = Math.Round(L4, U.rL)
                L5 = Math.Round(L5, U.rL)

            End If

        End Sub
    End Class
    Public Class Node3D
        Public Name As String
        Public TAG As String
        Public X As Double = 0.0
        Public Y As Double = 0.0
        Public Z As Double = 0.0
        Public Sub New()

        End Sub


        Sub New(xVal As Double, yVal As Double, zVal As Double)
            Me.X = xVal
            Me.Y = yVal
            Me.Z = zVal
        End Sub
        ''' <summary>
        ''' Each operator returns a new node with Name and TAG unset and leaves both operands
        ''' unchanged.
        ''' </summary>
        Public Shared Operator -(ByVal node1 As Node3D, ByVal node2 As Node3D) As Node3D
            Return New Node3D(node1.X - node2.X, node1.Y - node2.Y, node1.Z - node2.Z)
        End Operator
        Public Shared Operator +(ByVal node1 As Node3D, ByVal node2 As Node3D) As Node3D
            Return New Node3D(node1.X + node2.X, node1.Y + node2.Y, node1.Z + node2.Z)
        End Operator
        Public Shared Operator *(ByVal node1 As Node3D, ByVal m As Double) As Node3D
            Return New Node3D(node1.X * m, node1.Y * m, node1.Z * m)
        End Operator

        Public Shared Function DotProduct(ByVal node1 As Node3D, ByVal node2 As Node3D) As Double
            Return node1.X * node2.X + node1.Y * node2.Y + node1.Z * node2.Z
        End Function

        ''' <summary>
        ''' Only the coordinates are copied, so the source node's Name is not carried over, unlike
        ''' ToNode.
        ''' </summary>
        Public Shared Function FromNode(ByRef MyNode As NODE) As Node3D
            Dim P As Node3D = New Node3D With {.X = MyNode.X, .Y = MyNode.Y, .Z = MyNode.Z}
            Return P
        End Function

        Public Function ToNode() As NODE
            Dim N As NODE = New NODE(False) With {.X = Me.X, .Y = Me.Y, .Z = Me.Z, .Name = Me.Name}
            Return N
        End Function
        Public Shared Sub ModifyUnitsList(ByRef L As List(Of Node3D), ByRef U As UnitConversion, ByRef DoRound As Boolean)

            ' A Nothing list is ignored, and Nothing entries are skipped rather than throwing.
            If L Is Nothing Then Exit Sub
            For Each pt As Node3D In L
                If pt IsNot Nothing Then
                    pt.ModifyUnits(U, DoRound)
                End If

            Next

        End Sub
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            X *= U.L
            Y *= U.L
            Z *= U.L
            If DoRound Then
                X = Math.Round(X, U.rL)
                Y = Math.Round(Y, U.rL)
                Z = Math.Round(Z, U.rL)
            End If
        End Sub
        Public Function Clone() As Node3D

            Dim NewL As New Node3D
            ' VB compares a Nothing string as equal to "", so an empty or missing TAG or Name
            ' leaves the clone's field as Nothing.
            If Me.TAG <> "" Then NewL.TAG = Me.TAG
            If Me.Name <> "" Then NewL.Name = Me.Name
            NewL.X = Me.X
            NewL.Y = Me.Y
            NewL.Z = Me.Z
            Return NewL

        End Function
        ''' <summary>
        ''' There is no null guard, so L and every entry in it must be non-Nothing or the loop
        ''' throws.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of Node3D)) As List(Of Node3D)

            Dim NewL As New List(Of Node3D)
            For Each nd In L
                NewL.Add(nd.Clone)
            Next
            Return NewL

        End Function
        ''' <summary>
        ''' The arguments are ByRef but are only read, so the caller's values are never changed.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)

            X = X + DX
            Y = Y + DY
            Z = Z + DZ

        End Sub
        Public Shared Sub MoveList(ByRef pl As List(Of Node3D), ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)

            For Each nd In pl
                nd.Move(DX, DY, DZ)
            Next

        End Sub
        ''' <summary>
        ''' This gives the same result as ReturnMidNode; for example, (0,0,0) and (2,4,6) give
        ''' (1,2,3).
        ''' </summary>
        Public Shared Function NodeMiddle(ByRef N1 As Node3D, ByRef N2 As Node3D) As Node3D

            Dim NM As New Node3D
            NM.X = 0.5 * (N1.X + N2.X)
            NM.Y = 0.5 * (N1.Y + N2.Y)
            NM.Z = 0.5 * (N1.Z + N2.Z)
            Return NM

        End Function

        Public Shared Sub SetZ(ByRef pl As List(Of Node3D), ByRef ZVAL As Double)

            For Each ND In pl
                ND.Z = ZVAL
            Next
        End Sub
        Public Sub WriteXML(ByRef xw As Xml.XmlWriter, ByRef GenName As String, ByRef ID As String)

            xw.WriteStartElement(GenName)
            xw.WriteAttributeString("ID", ID)
            xw.WriteElementString("NAME", Name)
            xw.WriteElementString("TAG", TAG)

            ' The Double values are converted to text implicitly using the current culture, and
            ' ReadFromXML parses them back the same way, so writer and reader must share culture
            ' settings.
            xw.WriteElementString("X", X)
            xw.WriteElementString("Y", Y)
            xw.WriteElementString("Z", Z)

            xw.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Only child elements are read, so the ID attribute written by WriteXML is not restored.
        ''' Unknown children are ignored, a lowercase z is also accepted, and non-numeric coordinate
        ''' text throws during the implicit conversion.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As Xml.XmlNode)

            For Each xN As Xml.XmlNode In xl.ChildNodes
                Select Case xN.LocalName
                    Case "NAME"
                        Name = xN.InnerText
                    Case "TAG"
                        TAG = xN.InnerText
                    Case "X"
                        X = xN.InnerText
                    Case "Y"
                        Y = xN.InnerText
                    Case "z", "Z"
                        Z = xN.InnerText


                End Select
            Next

        End Sub

        ''' <summary>
        ''' Only X and Y are compared, after rounding each to iRound decimals, and Z is ignored. For
        ''' example, with iRound = 2, X values 1.004 and 1.001 both round to 1.00 and match.
        ''' </summary>
        Public Function NodeMatchesToPlan(ByRef n2 As Node3D, ByRef iRound As Integer) As Boolean

            If Math.Round(n2.X, iRound) = Math.Round(X, iRound) Then
                If Math.Round(n2.Y, iRound) = Math.Round(Y, iRound) Then
                    Return True
                End If
            End If
            Return False

        End Function

        ''' <summary>
        ''' Returns the index of the first entry that NodesMatchPlan accepts, or -1 for a Nothing
        ''' list, an empty list or no match.
        ''' </summary>
        Public Shared Function FindNodeIndexInPathPlan(ByRef L As List(Of Node3D), ByRef n As Node3D, DoRound As Boolean) As Integer

            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For i = 0 To L.Count - 1
                If NodesMatchPlan(L(i), n, DoRound) Then Return i
            Next
            Return -1

        End Function
        Public Function FindClosestPlanNodeIndex(ByRef L As List(Of Node3D)) As Integer

            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            If L.Count = 1 Then Return 0
            Dim iClose As Integer = 0
            Dim distMin, dist As Double

            distMin = Node_DistancePlan(L(0), Me)
            For i = 1 To L.Count - 1
                dist = Node_DistancePlan(L(i), Me)
                ' The strict less-than keeps the earliest index when two nodes are equally close.
                If dist < distMin Then
                    distMin = dist
                    iClose = i
                End If
            Next
            Return iClose

        End Function


        Public Function ToSimpleNode() As NODE
            Dim N As New NODE(False)
            If Me.Name <> "" Then N.Name = Me.Name
            N.X = X
            N.Y = Y
            N.Z = Z
            Return N
        End Function

        ''' <summary>
        ''' Sums Node_DistancePlan over consecutive pairs from i1 to i2, and gives 0 when i2 &lt;=
        ''' i1. An out-of-range index is swallowed by the Catch, so the sum collected before the
        ''' failure is returned.
        ''' </summary>
        Public Shared Function PathLengthPlan(ByRef L As List(Of Node3D), ByRef i1 As Integer, ByRef i2 As Integer) As Double


            Dim L2 As Double
            Try
                For i = i1 To i2 - 1
                    L2 = L2 + Node_DistancePlan(L(i), L(i + 1))
                Next
            Catch ex As Exception
            End Try

            Return L2
        End Function

        ''' <summary>
        ''' The offset is split by AZrad into a horizontal part (held in DZ, always non-negative)
        ''' along AlphaXYrad and a vertical part on Z. For example, OFFset 2, AlphaXYrad 0 and AZrad
        ''' 0 move X by +2, while AZrad = pi/2 moves Z by +2 and X by about 0.
        ''' </summary>
        Public Function OffsetNode(ByRef OFFset As Double, ByRef AlphaXYrad As Double, ByRef AZrad As Double) As Node3D


            Dim DZ As Double = OFFset * Math.Abs(Math.Cos(AZrad))

            Dim NOffset As New Node3D
            NOffset.X = X + DZ * Math.Cos(AlphaXYrad)
            NOffset.Y = Y + DZ * Math.Sin(AlphaXYrad)

            NOffset.Z = Z + OFFset * Math.Sin(AZrad)

            Return NOffset


        End Function
        Public Shared Function ReturnMidNode(ByRef n1 As Node3D, ByRef n2 As Node3D) As Node3D
            Dim Nm As New Node3D
            Nm.X = 0.5 * (n1.X + n2.X)
            Nm.Y = 0.5 * (n1.Y + n2.Y)
            Nm.Z = 0.5 * (n1.Z + n2.Z)
            Return Nm


        End Function
        ''' <summary>
        ''' All three products are computed before any assignment, so each uses the original
        ''' coordinates. For example, the matrix rows (0,-1,0), (1,0,0), (0,0,1) map (1,0,0) to
        ''' (0,1,0).
        ''' </summary>
        Public Sub Rotate(ByVal rotationMatrix As Double(,))
            Dim rx = rotationMatrix(0, 0) * Me.X + rotationMatrix(0, 1) * Me.Y + rotationMatrix(0, 2) * Me.Z
            Dim ry = rotationMatrix(1, 0) * Me.X + rotationMatrix(1, 1) * Me.Y + rotationMatrix(1, 2) * Me.Z
            Dim rz = rotationMatrix(2, 0) * Me.X + rotationMatrix(2, 1) * Me.Y + rotationMatrix(2, 2) * Me.Z

            Me.X = rx
            Me.Y = ry
            Me.Z = rz
        End Sub
        Public Sub RotatePlan(ByRef THETArad As Double)

            Rotate_Coordinates(Me, 0.0, 0.0, THETArad)


        End Sub
        ''' <summary>
        ''' Gives the distance from the origin; for example, (3,4,0) has length 5.
        ''' </summary>
        Public Function Length() As Double

            Return Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2) + Math.Pow(Z, 2))

        End Function

    End Class
    Public Class NodePath3D
        Private name As String
        Public PT As List(Of Node3D) = New List(Of Node3D)
        ''' <summary>
        ''' A non-empty MyName replaces the copied name, and the points are cloned one by one rather
        ''' than shared.
        ''' </summary>
        Public Function Clone(ByRef MyName As String) As NodePath3D

            Dim L As New NodePath3D
            If MyName <> "" Then
                L.name = MyName
            Else
                L.name = name
            End If

            For Each nd In PT
                L.PT.Add(nd.Clone)
            Next

            Return L

        End Function

        ''' <summary>
        ''' Gives 0 when either index is negative or when i2 &lt;= i1. Unlike PathLengthPlan there
        ''' is no Catch, so an index past the end throws.
        ''' </summary>
        Public Function PlanDistance(ByRef i1 As Integer, ByRef i2 As Integer) As Double

            Dim L As Double
            If i1 < 0 Then Return 0
            If i2 < 0 Then Return 0
            For i = i1 To i2 - 1
                L += Node_DistancePlan(PT(i), PT(i + 1))
            Next
            Return L

        End Function
        ''' <summary>
        ''' Walks the segments, accumulating lengths in LL until LPOS falls inside one, then
        ''' interpolates X, Y and Z by the fraction dx / d12 and returns the segment's start index
        ''' through iPOS. For example, with segment lengths 5 and 6 and LPOS 8, the second segment
        ''' is chosen with dx 3, giving its midpoint and iPOS 1. The result is Nothing for fewer
        ''' than two points or an LPOS beyond the total.
        ''' </summary>
        Public Function GetNodeAtStation(ByRef LPOS As Double, ByRef iPOS As Integer) As Node3D
            If PT.Count <= 1 Then Return Nothing
            Dim LL As Double = 0.0
            Dim LX1 As Double
            Dim dx As Double
            For i = 1 To PT.Count - 1
                LL += Node_DistancePlan(PT(i), PT(i - 1))
                If LPOS <= LL Then
                    ' LX1 holds the cumulative length at the start of the current segment; it is 0
                    ' on the first pass, so a negative LPOS extrapolates before the first point.
                    dx = LPOS - LX1
                    Dim d12 As Double = Node_DistancePlan(PT(i), PT(i - 1))
                    Dim n As New Node3D
                    n.X = PT(i - 1).X + (PT(i).X - PT(i - 1).X) * dx / d12
                    n.Y = PT(i - 1).Y + (PT(i).Y - PT(i - 1).Y) * dx / d12
                    n.Z = PT(i - 1).Z + (PT(i).Z - PT(i - 1).Z) * dx / d12
                    iPOS = i - 1
                    Return n
                End If
                LX1 = LL
            Next

            Return Nothing

        End Function
    End Class
End Module

Public Module MOD_Spectrum

    Public Class Spectrum

    End Class

End Module
End Namespace
