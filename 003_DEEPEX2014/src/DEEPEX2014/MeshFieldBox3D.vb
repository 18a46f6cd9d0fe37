Namespace DEEPEX2014
''' <summary>
''' A gmsh Box size field in 3D: size Vin inside the box, Vout outside. The field id is given when
''' it is written, after the edge fields.
''' </summary>
Public Class MeshFieldBox3D
    Public Vin, Vout As Double
    Public xmin, xmax, ymin, ymax, zmin, zmax As Double
    Public Thickness As Double = 1

    Public Sub New(ByVal Vin As Double, ByVal Vout As Double, ByVal xmin As Double, ByVal xmax As Double, ByVal ymin As Double, ByVal ymax As Double, ByVal zmin As Double, ByVal zmax As Double)
        Me.Vin = Vin
        Me.Vout = Vout
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        Me.zmax = zmax
    End Sub

    Public Sub recordField(ByVal id As Integer, ByVal outputfile As IO.StreamWriter)
        outputfile.WriteLine("Field[" & id & "] = Box;")
        outputfile.WriteLine("Field[" & id & "].VIn = " & Vin & ";")
        outputfile.WriteLine("Field[" & id & "].VOut = " & Vout & ";")
        outputfile.WriteLine("Field[" & id & "].XMin = " & xmin & ";")
        outputfile.WriteLine("Field[" & id & "].XMax = " & xmax & ";")
        outputfile.WriteLine("Field[" & id & "].YMin = " & ymin & ";")
        outputfile.WriteLine("Field[" & id & "].YMax = " & ymax & ";")
        outputfile.WriteLine("Field[" & id & "].ZMin = " & zmin & ";")
        outputfile.WriteLine("Field[" & id & "].ZMax = " & zmax & ";")
        outputfile.WriteLine("Field[" & id & "].Thickness = " & Thickness & ";")
    End Sub
End Class
End Namespace
