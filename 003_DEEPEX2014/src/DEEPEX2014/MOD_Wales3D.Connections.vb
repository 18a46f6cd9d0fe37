Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Class WaleSegment

        ''' <summary>
        ''' Indexes of the walers of W active in stage MyN, in list order.
        ''' </summary>
        Public Shared Function ListOfActiveWales(ByRef W As List(Of WaleSegment), ByVal MyN As Integer) As List(Of Integer)
            Dim L As New List(Of Integer)
            If W Is Nothing Then Return L
            For i As Integer = 0 To W.Count - 1
                If W(i).IsActiveGeneral(MyN) Then L.Add(i)
            Next
            Return L
        End Function

        ''' <summary>
        ''' The group of walers joined to waler MyIndex through their start/end waler indexes,
        ''' MyIndex first; with OnlyActive only walers active in stage MyN join.
        ''' </summary>
        Public Function ListOfConnectedWales(ByVal MyIndex As Integer, ByRef W As List(Of WaleSegment), ByVal MyN As Integer, ByVal OnlyActive As Boolean) As List(Of Integer)
            Dim L As New List(Of Integer) From {MyIndex}
            Dim k As Integer = 0
            Do While k < L.Count
                Dim a As Integer = L(k)
                For i As Integer = 0 To W.Count - 1
                    If L.Contains(i) Then Continue For
                    If OnlyActive AndAlso Not W(i).IsActiveGeneral(MyN) Then Continue For
                    If W(a).StartWalerIndex = i Or W(a).EndWalerIndex = i Or W(i).StartWalerIndex = a Or W(i).EndWalerIndex = a Then L.Add(i)
                Next
                k += 1
            Loop
            Return L
        End Function

        ''' <summary>
        ''' The larger of the axial forces at the two ends in stage MyN (start PJ(0), end PI(last)).
        ''' </summary>
        Public Function ReturnMaxAxialEdgeForce(ByVal MyN As Integer) As Double
            If MyWaler.RES Is Nothing OrElse MyN > MyWaler.RES.GetUpperBound(0) OrElse MyWaler.RES(MyN).PJ Is Nothing Then Return 0
            Return Math.Max(Math.Abs(MyWaler.RES(MyN).PJ(0)), Math.Abs(MyWaler.RES(MyN).PI(MyWaler.RES(MyN).PI.GetUpperBound(0))))
        End Function

        Public Function MaxAxialEdgeForceIsOnStart(ByVal MyN As Integer) As Boolean
            If MyWaler.RES Is Nothing OrElse MyN > MyWaler.RES.GetUpperBound(0) OrElse MyWaler.RES(MyN).PJ Is Nothing Then Return True
            Return Math.Abs(MyWaler.RES(MyN).PJ(0)) >= Math.Abs(MyWaler.RES(MyN).PI(MyWaler.RES(MyN).PI.GetUpperBound(0)))
        End Function

        ''' <summary>
        ''' Plan angle (radians, 0 to pi) between this waler and W2, each taken from their shared
        ''' node outwards. CommonNodeIsStart tells if the node is W2's start, ThisWaleIsAtStart if
        ''' it is this waler's start. Without a shared node the result is 0.
        ''' </summary>
        Public Function GetAngleBetweenMatchingWales(ByRef WLS As List(Of WaleSegment), ByRef W2 As WaleSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByVal OptConsiderWalerEXT As Boolean, ByRef CommonNodeIsStart As Boolean, ByRef ThisWaleIsAtStart As Boolean) As Double
            Dim N1s As List(Of NODE) = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerEXT)
            Dim N2s As List(Of NODE) = W2.GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerEXT)
            Dim Found As Boolean = False
            For a As Integer = 0 To 1
                For b As Integer = 0 To 1
                    If Not Found AndAlso Mod_Math.NodesMatchPlan(N1s(a), N2s(b), True) Then
                        ThisWaleIsAtStart = (a = 0) : CommonNodeIsStart = (b = 0) : Found = True
                    End If
                Next
            Next
            If Not Found Then Return 0
            Dim d As Double = Math.Abs(GetHorizontalAngleRAD(NN, NV, WP, Not ThisWaleIsAtStart) - W2.GetHorizontalAngleRAD(NN, NV, WP, Not CommonNodeIsStart))
            If d > 2 * Math.PI Then d -= 2 * Math.PI
            If d > Math.PI Then d = 2 * Math.PI - d
            Return d
        End Function

        ''' <summary>
        ''' Walers that take on the axial load leaving waler iW at its start (LookFromStart) or end
        ''' in stage MyN: the active waler met there, then the one met at that waler's far end, and
        ''' so on, while each bend stays within MaxBendRAD of a straight line (a square corner
        ''' passes no axial load). iW itself is not listed.
        ''' </summary>
        Public Function ListOfConnectedWalesFrom(ByVal iW As Integer, ByVal LookFromStart As Boolean, ByRef W As List(Of WaleSegment), ByVal MyN As Integer, ByVal MaxBendRAD As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByVal OptConsiderWalerEXT As Boolean) As List(Of Integer)
            Dim L As New List(Of Integer)
            Dim Cur As Integer = iW
            Dim AtStart As Boolean = LookFromStart
            Do
                Dim SharedIsStart As Boolean
                Dim nxt As Integer = W(Cur).FindMatchingWaleIndex(OptConsiderWalerEXT, W, AtStart, NN, NV, WP, SharedIsStart, MyN)
                If nxt < 0 OrElse nxt = iW OrElse L.Contains(nxt) Then Exit Do
                Dim OnStart, ThisAtStart As Boolean
                Dim d As Double = W(Cur).GetAngleBetweenMatchingWales(W, W(nxt), NN, NV, WP, OptConsiderWalerEXT, OnStart, ThisAtStart)
                If Math.PI - d > MaxBendRAD Then Exit Do
                L.Add(nxt)
                Cur = nxt
                AtStart = Not SharedIsStart
            Loop
            Return L
        End Function

        ''' <summary>
        ''' Passes the axial force at this waler's end shared with W2 on to W2, as the part of it
        ''' along W2 (|cos| of the angle between them), entering W2 at the shared node. With
        ''' OptAddToExisting the force adds to W2's own; otherwise W2 keeps the larger of the two at
        ''' each point.
        ''' </summary>
        Public Sub PassWalerAxialLoadToAdjacentWaler(ByRef W As List(Of WaleSegment), ByRef W2 As WaleSegment, ByVal MyN As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByVal OptConsiderWalerEXT As Boolean, Optional ByVal OptAddToExisting As Boolean = True)
            Dim OnW2Start, ThisAtStart As Boolean
            Dim d As Double = GetAngleBetweenMatchingWales(W, W2, NN, NV, WP, OptConsiderWalerEXT, OnW2Start, ThisAtStart)
            If d = 0 Then Exit Sub
            Dim myLI As Integer = Math.Min(MyN, IsActive.GetUpperBound(0))
            Dim u1 As Integer = MyWaler.x.GetUpperBound(0)
            Dim F As Double = Math.Abs(If(ThisAtStart, MyWaler.RES(myLI).PJ(0), MyWaler.RES(myLI).PI(u1)) * Math.Cos(d))
            W2.AddAxialAtEdge(MyN, OnW2Start, F, OptAddToExisting)
        End Sub

        ''' <summary>
        ''' Axial force F entering at the start (the whole waler but PI(0) carries it) or the end
        ''' (all but PJ of the last point), added or, without OptAdd, kept where larger.
        ''' </summary>
        Private Sub AddAxialAtEdge(ByVal MyN As Integer, ByVal AtStart As Boolean, ByVal F As Double, ByVal OptAdd As Boolean)
            If F = 0 Then Exit Sub
            Dim u2 As Integer = MyWaler.x.GetUpperBound(0)
            With MyWaler.RES(MyN)
                For i As Integer = 0 To u2
                    If Not (AtStart And i = 0) Then .PI(i) = If(OptAdd, .PI(i) + F, Math.Max(.PI(i), F))
                    If Not (Not AtStart And i = u2) Then .PJ(i) = If(OptAdd, .PJ(i) + F, Math.Max(.PJ(i), F))
                Next
            End With
        End Sub

        ''' <summary>
        ''' Re-entrant corners (and ends loaded from a previous waler): this waler's end k bears on
        ''' waler iWL(k), whose shear at the shared node (its start where WNode(k) = 0, else its
        ''' end) becomes axial force in this waler, the part along this waler, entering at its start
        ''' (AtStart(k)) or end.
        ''' </summary>
        Public Sub ReAnalyzeEntrantWale(ByVal MyN As Integer, ByVal MyIndex As Integer, ByRef W As List(Of WaleSegment), ByRef iWL As List(Of Integer), ByRef WNode As List(Of Integer), ByRef AtStart As List(Of Boolean), ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerEXT As Boolean)
            Dim myANG As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            For k As Integer = 0 To iWL.Count - 1
                If iWL(k) = MyIndex Then Continue For
                Dim O As WaleSegment = W(iWL(k))
                Dim oLI As Integer = Math.Min(MyN, O.IsActive.GetUpperBound(0))
                Dim V As Double = If(WNode(k) = 0, O.MyWaler.RES(oLI).VJ(0), O.MyWaler.RES(oLI).VI(O.MyWaler.x.GetUpperBound(0)))
                ' Shear acts normal to the other waler, hence its angle turned by 90 degrees.
                Dim oANG As Double = O.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) + Math.PI / 2
                AddAxialAtEdge(MyN, AtStart(k), Math.Abs(V * Math.Cos(myANG - oANG)), True)
            Next
        End Sub

        ''' <summary>
        ''' Back from a re-entrant corner: the axial force this waler's brace end carries into
        ''' waler iWL(k) is passed to it, the part along that waler (|cos| of the angle between
        ''' them), entering at its start (WNode(k) = 0) or end. With OptAddToExisting it adds to that
        ''' waler's own force, otherwise that waler keeps the larger.
        ''' </summary>
        Public Sub RedistributeAxialLoadFromMatchingStrutAtEdge(ByVal MyN As Integer, ByVal MyIndex As Integer, ByRef W As List(Of WaleSegment), ByRef iWL As List(Of Integer), ByRef WNode As List(Of Integer), ByRef AtStart As List(Of Boolean), ByRef P3 As Project3D_Deep, ByVal OptAddToExisting As Boolean)
            Dim myLI As Integer = Math.Min(MyN, IsActive.GetUpperBound(0))
            Dim u1 As Integer = MyWaler.x.GetUpperBound(0)
            Dim myANG As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            For k As Integer = 0 To iWL.Count - 1
                If iWL(k) = MyIndex Then Continue For
                Dim O As WaleSegment = W(iWL(k))
                Dim F As Double = If(AtStart(k), MyWaler.RES(myLI).PJ(0), MyWaler.RES(myLI).PI(u1))
                Dim oANG As Double = O.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                O.AddAxialAtEdge(Math.Min(MyN, O.IsActive.GetUpperBound(0)), WNode(k) = 0, Math.Abs(F * Math.Cos(myANG - oANG)), OptAddToExisting)
            Next
        End Sub

        ''' <summary>
        ''' Index in W of the waler active in stage MyN (not this one) that shares this waler's
        ''' start (AtStart) or end node; -1 if none. IsEndToStartMatch is True when the shared node
        ''' is that waler's start.
        ''' </summary>
        Public Function FindMatchingWaleIndex(ByVal OptConsiderWalerEXT As Boolean, ByRef W As List(Of WaleSegment), ByVal AtStart As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef IsEndToStartMatch As Boolean, ByVal MyN As Integer) As Integer
            Dim N1s As List(Of NODE) = GetStartEndNodes(NN, NV, WP, W, OptConsiderWalerEXT)
            Dim Mine As NODE = N1s(If(AtStart, 0, 1))
            For i As Integer = 0 To W.Count - 1
                If W(i) Is Me OrElse Not W(i).IsActiveGeneral(MyN) Then Continue For
                Dim N2s As List(Of NODE) = W(i).GetStartEndNodes(NN, NV, WP, W, OptConsiderWalerEXT)
                For b As Integer = 0 To 1
                    If Mod_Math.NodesMatchPlan(Mine, N2s(b), True) Then
                        IsEndToStartMatch = (b = 0)
                        Return i
                    End If
                Next
            Next
            Return -1
        End Function

    End Class
End Module
End Namespace
