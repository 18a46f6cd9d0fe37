' Uniaxial spring between two nodes, with one material tag for each of six degrees of freedom.
' record writes one line with the two node ids followed by uniaxialmats(0) to (5), so the array
' needs at least six entries. eleid is not part of that line.
Imports System

Namespace DEEPEX2014
    Public Class FEspring6DOFuniaxial3D
        Public eleid As Integer
        Public nodei As FEnode3D
        Public nodej As FEnode3D
        Public uniaxialmats() As Integer
        Public dir1(2) As Double
        Public dir2(2) As Double
        Public dir3(2) As Double

        Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef uniaxialmats() As Integer)
            Me.eleid = eleid
            Me.nodei = nodei
            Me.nodej = nodej
            Me.uniaxialmats = uniaxialmats

        End Sub

        Sub record(ByRef outputfile As System.IO.StreamWriter)
            outputfile.WriteLine("UniaxialSpring6Dofs3D " & CType(nodei.id, String) + " " + CType(nodej.id, String) & " " & CType(uniaxialmats(0), String) + " " & CType(uniaxialmats(1), String) + " " & CType(uniaxialmats(2), String) + " " & CType(uniaxialmats(3), String) + " " & CType(uniaxialmats(4), String) & " " & CType(uniaxialmats(5), String))
        End Sub
    End Class

End Namespace
