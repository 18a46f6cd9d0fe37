' Writes imposed-displacement commands for shell nodes, one line for each translational degree of
' freedom (1, 2 and 3). Each value is a direction component times the stage factor from
' FactorField(stg).getFactor at the node's position. The base record writes nothing. The cylinder
' variant takes its direction from the node toward the node's projection on a centerline, and the
' single-direction variant uses a fixed vector. Neither constructor sets FactorField, so it must
' be assigned, with an entry for every stage index passed, before record runs.
Imports System.IO

Namespace DEEPEX2014
Public Class FEimposedDispShell3D
    Public IsActive As Boolean()
    Public FactorField As FEFactorField3D()

    Public Overridable Sub record(ByRef outputFile As System.IO.StreamWriter, ByRef stg As Integer, ByRef nodeid As Integer, ByRef xo As Double, ByRef yo As Double, ByRef zo As Double)


    End Sub


End Class

Public Class FEimposedDispShell3D_CylinderCenterOriented
    Inherits FEimposedDispShell3D
    Public centerline As FEline3D


    Public Sub New(ByRef isactive As Boolean(), ByRef centerline As FEline3D)
        Me.IsActive = isactive

        Me.centerline = centerline

    End Sub


    Public Overrides Sub record(ByRef outputFile As StreamWriter, ByRef stg As Integer, ByRef nodeid As Integer, ByRef xo As Double, ByRef yo As Double, ByRef zo As Double)

        Dim ps As Double() = centerline.ProjectPointToLine(xo, yo, zo)
        ' The difference vector points from the node to its projection on the centerline, so a
        ' positive factor moves the node toward the axis. A node lying on the axis gives a zero
        ' difference vector.
        Dim n As Double() = LinearAlgebra3D.norm3D(New Double() {ps(0) - xo, ps(1) - yo, ps(2) - zo})
        Dim f As Double = FactorField(stg).getFactor(xo, yo, zo)

        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 1 " & n(0) * f)
        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 2 " & n(1) * f)
        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 3 " & n(2) * f)


    End Sub

End Class

Public Class FEimposedDispShell3D_SingleDirection
    Inherits FEimposedDispShell3D
    ''' <summary>
    ''' The fixed direction applied to every node. It is an array, so it refers to the caller's
    ''' array and is not a separate copy.
    ''' </summary>
    Dim N As Double()
    Public centerline As FEline3D
    Public Sub New(ByRef isactive As Boolean(), ByRef N As Double())
        Me.IsActive = isactive
        centerline = centerline
        Me.N = N
    End Sub
    Public Overrides Sub record(ByRef outputFile As StreamWriter, ByRef stg As Integer, ByRef nodeid As Integer, ByRef xo As Double, ByRef yo As Double, ByRef zo As Double)
        Dim f As Double = FactorField(stg).getFactor(xo, yo, zo)
        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 1 " & N(0) * f)
        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 2 " & N(1) * f)
        outputFile.WriteLine("ImposedDisplacement " & nodeid & " 3 " & N(2) * f)
    End Sub

End Class

End Namespace
