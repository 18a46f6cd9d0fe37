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
