Namespace DEEPEX2014
''' <summary>
''' Mesh refinement along a straight edge of a 3D model, given by the bounding box of the edge.
''' With the OpenCASCADE kernel the curve ids change when the geometry is fragmented, so the field
''' is placed by coordinates: size meshNear within Lnear of the edge box, growing linearly to
''' meshFar at Lfar. Field k writes gmsh fields 2k-1 (Box) and 2k (the field that is exported).
''' </summary>
Public Class MeshFieldedge3D
    Private id As Integer
    Private xmin, ymin, zmin, xmax, ymax, zmax As Double
    Private meshNear As Double
    Private meshFar As Double
    Private Lnear As Double
    Private Lfar As Double

    Public Sub New(ByVal id As Integer, ByVal xmin As Double, ByVal ymin As Double, ByVal zmin As Double, ByVal xmax As Double, ByVal ymax As Double, ByVal zmax As Double,
                   ByVal meshNear As Double, ByVal meshFar As Double, ByVal Lnear As Double, ByVal Lfar As Double)
        Me.id = id
        Me.xmin = xmin
        Me.ymin = ymin
        Me.zmin = zmin
        Me.xmax = xmax
        Me.ymax = ymax
        Me.zmax = zmax
        Me.meshNear = meshNear
        Me.meshFar = meshFar
        Me.Lnear = Lnear
        Me.Lfar = Lfar
    End Sub

    Public Sub recordFieldOpenCascade(ByVal outputfile As IO.StreamWriter)
        Dim fBox As Integer = 2 * (id - 1) + 1
        Dim fOut As Integer = 2 * (id - 1) + 2
        outputfile.WriteLine("Field[" & fBox & "] = Box;")
        outputfile.WriteLine("Field[" & fBox & "].VIn = " & meshNear & ";")
        outputfile.WriteLine("Field[" & fBox & "].VOut = " & meshFar & ";")
        outputfile.WriteLine("Field[" & fBox & "].XMin = " & xmin - Lnear & ";")
        outputfile.WriteLine("Field[" & fBox & "].XMax = " & xmax + Lnear & ";")
        outputfile.WriteLine("Field[" & fBox & "].YMin = " & ymin - Lnear & ";")
        outputfile.WriteLine("Field[" & fBox & "].YMax = " & ymax + Lnear & ";")
        outputfile.WriteLine("Field[" & fBox & "].ZMin = " & zmin - Lnear & ";")
        outputfile.WriteLine("Field[" & fBox & "].ZMax = " & zmax + Lnear & ";")
        ' the size grows from meshNear to meshFar across the band between Lnear and Lfar
        outputfile.WriteLine("Field[" & fBox & "].Thickness = " & Math.Max(Lfar - Lnear, 0) & ";")
        outputfile.WriteLine("Field[" & fOut & "] = Min;")
        outputfile.WriteLine("Field[" & fOut & "].FieldsList = {" & fBox & "};")
    End Sub
End Class
End Namespace
