' Multilinear elastic uniaxial material, written as one command line holding its id and paired
' strain and stress points. Stress is read at every index of Strain, so Stress needs at least as
' many entries as Strain, and Strain needs at least one. Strain {0, 0.001} with stress {0, 200}
' and id 3 gives -strain 0 0.001 -stress 0 200.
Imports System

Namespace DEEPEX2014
    Public Class FEUniaxialMultiLinearElastic
        Inherits FEuniaxialmaterial
        Public Stress() As Double
        Public Strain() As Double
        Public MatID As Integer

        Sub New(ByRef Matid As Integer, ByRef strain As Double(), ByRef stress As Double())
            Me.MatID = Matid
            Me.Stress = stress
            Me.Strain = strain
        End Sub

        Overrides Sub record(ByRef outputfile As System.IO.StreamWriter)

            Dim Strainstring As String = CType(Strain(0), String)
            Dim Stressstring As String = CType(Stress(0), String)
            For i = 1 To Strain.GetUpperBound(0)

                Strainstring = Strainstring & " " & CType(Strain(i), String)
                Stressstring = Stressstring & " " & CType(Stress(i), String)

            Next
            outputfile.WriteLine("uniaxialMultilinearElastic " & CType(MatID, String) & " -strain " & Strainstring & " -stress " & Stressstring)

        End Sub

    End Class

End Namespace
