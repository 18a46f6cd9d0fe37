' Base uniaxial material whose record writes nothing; subclasses write their own command.
Imports System

Namespace DEEPEX2014
    Public Class FEuniaxialmaterial

        Overridable Sub record(ByRef outputfile As System.IO.StreamWriter)

        End Sub

    End Class

End Namespace
