' Holds the mesh sizing settings for one group of edges and writes them out as a pair of fields: a
' Distance field measured from those edges, and a Threshold field that turns that distance into an
' element size.
Namespace DEEPEX2014
Public Class MeshFieldedge
    Private meshNear As Double
    Private meshFar As Double
    Private Lnear As Double
    Private Lfar As Double
    Private id As Integer
    Private edgeList As New List(Of Integer)
    ''' <summary>
    ''' The list object is shared, not copied, so any later change to the caller's list shows up in
    ''' what recordField writes.
    ''' </summary>
    Public Sub New(id As Integer, ByRef edgelist As List(Of Integer), meshnear As Double, meshfar As Double, Lnear As Double, Lfar As Double)
        Me.meshNear = meshnear
        Me.meshFar = meshfar
        Me.Lnear = Lnear
        Me.Lfar = Lfar
        Me.id = id
        Me.edgeList = edgelist
    End Sub

    Public Sub recordField(outputfile)
        Dim tempstring As String
        ' Builds a comma-separated edge list. An empty list throws here, because item 0 is read
        ' unconditionally.
        tempstring = edgeList.Item(0)
        For k = 1 To edgeList.Count - 1
            tempstring = tempstring & "," & edgeList.Item(k)
        Next
        ' Each id uses two field numbers: 2*(id-1)+1 for Distance and the next number for
        ' Threshold. For example, id 3 gives fields 5 and 6, so ids must be distinct.
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 1 & "] = Distance;")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 1 & "].NNodesByEdge = 100;")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 1 & "].EdgesList = {" & tempstring & "};")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "] = Threshold;")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "].IField = " & 2 * (id - 1) + 1 & ";")
        ' Invariant culture always writes a dot as the decimal separator, whatever the machine's
        ' locale.
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "].LcMin = " & meshNear.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "].LcMax = " & meshFar.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "].DistMin = " & Lnear.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & 2 * (id - 1) + 2 & "].DistMax = " & Lfar.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
    End Sub
End Class
End Namespace
