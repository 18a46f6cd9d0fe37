' Holds the properties of an elastic beam-column section and writes them as element lines to file
' number 1, in a 2D form or a 3D form. inputElastic must run before either recorder, or they print
' the zero defaults of the fields. The torsion constant and shear modulus are derived there, not
' supplied.
Namespace DEEPEX2014
Public Class ElasticSection
    Inherits Section
    Private A As Single
    Private Iy As Single
    Private Iz As Single
    Private id As Single
    Private J As Single
    Private E As Single
    Private G As Single
    Private v As Single = 0.3
    Private mass As Double

    Public Overrides Sub inputElastic(ByVal ID, ByVal Area, ByVal youngmodulus, ByVal Iy, ByVal Iz, ByVal mass, ByVal D, Optional ByVal Dy = 0)
        A = Area
        Me.mass = mass
        Me.Iy = Iy
        Me.Iz = Iz
        ' The torsion constant is set to ten times the larger bending inertia, not computed from
        ' geometry; Iy=2, Iz=5 gives J=50.
        Me.J = Math.Max(Iy, Iz) * 10
        Me.id = ID
        Me.E = youngmodulus
        ' With v fixed at 0.3 this is E/2.6; E=260000 gives G=100000.
        Me.G = E / 2 / (1 + v)
        Me.d = D : Me.d_x = D : Me.d_y = D
        ' Dy defaults to 0, so only a positive value makes d_y differ from D.
        If Dy > 0 Then
            Me.d_y = Dy
        End If
    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)

        ' The 2D line carries only A, E and Iy, followed by a literal 1.
        PrintLine(1, "element" & vbTab & "elasticBeamColumn " _
                     & id & " " & nodei & " " & nodej & " " & A & " " _
                     & E & " " & Iy & " 1")

    End Sub
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)

        PrintLine(1, "element" & vbTab & "elasticBeamColumn " _
                     & id & " " & nodei & " " & nodej & " " & A & " " _
                     & E & " " & G & " " & J & " " & Iy & " " & Iz & " " & geotrid)

    End Sub
    Public Overrides Function getIy()
        getIy = Iy
    End Function
    Public Overrides Function getIz()
        getIz = Iz
    End Function
    Public Overrides Function getA()
        getA = A
    End Function
    Public Overrides Function getE()
        getE = E
    End Function
End Class
End Namespace
