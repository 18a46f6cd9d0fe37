' Samples a nodal field along a straight line through the tetrahedral soil mesh. The constructor
' spaces N points evenly between the two endpoints. createNodes then records, for each point, the
' 1-based id of the first element that contains it and the point's four barycentric weights in
' that element. updateGraphics uses these to interpolate Values at each point for stage stg,
' writing 0 where a point lies in no element or in an inactive one, so createNodes has to run
' first.
Namespace DEEPEX2014

Public Class LineSectionGraphics

    Public x1, y1, z1, x2, y2, z2 As Double
    Public N As Integer = 20
    Public nodes As New List(Of lineSectionNode)
    Private V As List(Of Double) = New List(Of Double)

    Public Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double,
                            ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double,
                            ByRef N As Integer)

        Me.N = N

        Me.x1 = x1
        Me.y1 = y1
        Me.z1 = z1

        Me.x2 = x2
        Me.y2 = y2
        Me.z2 = z2

        For i = 0 To N - 1
            ' i / (N - 1) is floating division, so the fraction runs from 0 to 1 inclusive; with N
            ' = 3 and x from 0 to 10 the points fall at x = 0, 5 and 10.
            nodes.Add(New lineSectionNode(x1 + i / (N - 1) * (x2 - x1),
                                          y1 + i / (N - 1) * (y2 - y1),
                                          z1 + i / (N - 1) * (z2 - z1)))
        Next


    End Sub

    Friend Sub createNodes(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef project As Project3D_Deep)

        For i = 0 To nodes.Count - 1

            For j = 0 To soilElements.Count - 1

                If soilElements(j).IsWithin(nodes(i).x, nodes(i).y, nodes(i).z) Then

                    nodes(i).eleid = soilElements(j).eleId
                    soilElements(j).ComputeBarycentricCoordinates(New FEnode3D(0, nodes(i).x, nodes(i).y, nodes(i).z, 0), nodes(i).w(0), nodes(i).w(1), nodes(i).w(2), nodes(i).w(3))

                    ' The search stops at the first containing element, so a point on a shared
                    ' face belongs to the lower-indexed element.
                    Exit For

                End If

            Next

        Next

    End Sub

    Public Sub updateGraphics(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef stg As Integer, ByRef Values As List(Of Double), ByRef vmin As Double, ByRef vmax As Double, ByRef reverse As Boolean)

        V.Clear()

        For i = 0 To nodes.Count - 1

            If nodes(i).eleid > -1 Then

                ' eleid and node ids are 1-based, hence the - 1 when indexing soilElements and
                ' Values.
                If soilElements(nodes(i).eleid - 1).Active(stg) Then

                    Dim pt1 As Integer = soilElements(nodes(i).eleid - 1).N1.id - 1
                    Dim pt2 As Integer = soilElements(nodes(i).eleid - 1).N2.id - 1
                    Dim pt3 As Integer = soilElements(nodes(i).eleid - 1).N3.id - 1
                    Dim pt4 As Integer = soilElements(nodes(i).eleid - 1).N4.id - 1

                    V.Add(Values(pt1) * nodes(i).w(0) +
                          Values(pt2) * nodes(i).w(1) +
                          Values(pt3) * nodes(i).w(2) +
                          Values(pt4) * nodes(i).w(3))

                Else

                    V.Add(0.0)

                End If

            Else

                V.Add(0.0)

            End If

        Next


    End Sub


End Class

Public Class lineSectionNode

    Public x, y, z As Double
    ''' <summary>
    ''' A value of -1 marks a point that createNodes placed in no element.
    ''' </summary>
    Public eleid As Integer = -1
    ''' <summary>
    ''' An upper bound of 3 gives four weights, one for each corner N1 to N4, in that order.
    ''' </summary>
    Public w(3) As Double


    Public Sub New(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        Me.x = x
        Me.y = y
        Me.z = z

    End Sub

    Public Sub parseEleInfo(ByRef eleid As Integer, ByRef w As Double())
        Me.eleid = eleid
        ' Array assignment stores the caller's array reference, so later changes to that array
        ' show here.
        Me.w = w
    End Sub

End Class

End Namespace
