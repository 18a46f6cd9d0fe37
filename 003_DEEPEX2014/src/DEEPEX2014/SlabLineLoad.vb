' Stores the force and moment totals of a line load and the line's position Dc, where direction 0
' means x = Dc and 1 means y = Dc. recordLoad finds the mesh nodes on that line and writes nodal
' "load" lines to file number 1. loadDeepFem instead builds an FEslabLineLoad3D across the slab
' with totals divided by the span length.
Namespace DEEPEX2014
Public Class SlabLineLoad
    Public Px, Py, Pz As Double, Mx, My, Mz As Double
    Public Dc, direction As Double

    Public Sub New(ByVal Px, ByVal Py, ByVal Pz, ByVal Mx, ByVal My, ByVal Mz, ByVal Dc,
                   ByVal Direction)
        Me.Px = Px : Me.Py = Py : Me.Pz = Pz : Me.Mx = Mx : Me.My = My : Me.Mz = Mz
        Me.Dc = Dc : Me.direction = Direction
    End Sub
    Public Sub recordLoad(ByVal nodes As Object)
        Dim loadnode As New List(Of meshNodePY)

        ' The nodes object is late-bound and needs Count, an indexer and x, y and id on each item.
        ' Coordinates are matched after rounding to 4 decimals. Any direction other than 0 or 1
        ' matches no nodes.
        For i As Integer = 0 To nodes.count - 1
            If direction = 0 Then
                If Math.Round(nodes(i).x, 4) = Math.Round(Dc, 4) Then
                    loadnode.Add(nodes(i))
                End If
            ElseIf direction = 1 Then
                If Math.Round(nodes(i).y, 4) = Math.Round(Dc, 4) Then
                    loadnode.Add(nodes(i))
                End If
            End If
        Next

        ' Matched nodes split the line into Count-1 segments. The first and last nodes in list
        ' order get half a share and the rest a full share. With 5 nodes and Pz=100: 12.5 + 25 +
        ' 25 + 25 + 12.5 = 100.
        Dim elemtnumber As Integer = loadnode.Count - 1
        For i = 0 To loadnode.Count - 1
            If i = 0 Or i = loadnode.Count - 1 Then
                PrintLine(1, "load " & loadnode(i).id & " " & Px / 2 / elemtnumber & " " _
                          & Py / 2 / elemtnumber & " " & Pz / 2 / elemtnumber & " " _
                          & Mx / 2 / elemtnumber & " " & Me.My / 2 / elemtnumber & " " _
                          & Mz / 2 / elemtnumber)
            Else
                PrintLine(1, "load " & loadnode(i).id & " " & Px / elemtnumber & " " _
                          & Py / elemtnumber & " " & Pz / elemtnumber & " " _
                          & Mx / elemtnumber & " " & Me.My / elemtnumber & " " _
                          & Mz / elemtnumber)
            End If

        Next
    End Sub
    ''' <summary>
    ''' The line runs across the full slab width centred on 0; Pz=100 over ly=4 gives 25 per unit
    ''' length. For any other direction the function returns Nothing.
    ''' </summary>
    Public Function loadDeepFem(ByRef lx As Double, ByRef ly As Double, ByRef zc As Double) As FEslabLineLoad3D

        If direction = 0 Then
            loadDeepFem = New FEslabLineLoad3D(Math.Round(Dc, 3), -ly / 2, zc,
                                               Math.Round(Dc, 3), ly / 2, zc,
                                               {Px / ly}, {Py / ly}, {Pz / ly}, {Mx / ly},
                                               {Me.My / ly}, {Mz / ly}, {True}, 5)
        ElseIf direction = 1 Then
            loadDeepFem = New FEslabLineLoad3D(-lx / 2, Math.Round(Dc, 3), zc,
                                               lx / 2, Math.Round(Dc, 3), zc,
                                               {Px / lx}, {Py / lx}, {Pz / lx}, {Mx / lx},
                                               {Me.My / lx}, {Mz / lx}, {True}, 5)
        End If


    End Function
End Class
End Namespace
