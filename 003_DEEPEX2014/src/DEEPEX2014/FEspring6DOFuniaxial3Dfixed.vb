' Single-node variant of the six-DOF uniaxial spring, tying nodei to a fixed point. record writes
' the node id and uniaxialmats(0) to (5), so six entries are needed. eleid is not written there,
' but ConnectionBeamToFixedSpring uses it in EleDeactivate lines.
Imports System

Namespace DEEPEX2014
    Public Class FEspring6DOFuniaxial3Dfixed
        Public eleid As Integer
        Public nodei As FEnode3D
        Public uniaxialmats() As Integer
        Public dir1(2) As Double
        Public dir2(2) As Double
        Public dir3(2) As Double
        Public Fres(5) As Double


        Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef uniaxialmats() As Integer)
            Me.eleid = eleid
            Me.nodei = nodei
            Me.uniaxialmats = uniaxialmats

        End Sub

        Sub record(ByRef outputfile As System.IO.StreamWriter)
            outputfile.WriteLine("UniaxialSpring6Dofs3Dfixed " & CType(nodei.id, String) + " " & CType(uniaxialmats(0), String) + " " & CType(uniaxialmats(1), String) + " " & CType(uniaxialmats(2), String) + " " & CType(uniaxialmats(3), String) + " " & CType(uniaxialmats(4), String) & " " & CType(uniaxialmats(5), String))
        End Sub
    End Class
End Namespace
