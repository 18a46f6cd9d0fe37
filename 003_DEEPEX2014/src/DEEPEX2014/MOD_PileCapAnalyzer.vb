' Declares, inside a module, a pile calculator class with no members.
Imports System.Math
Imports DEEPEX2014.DeepEx2Engine

Namespace DEEPEX2014
Module MOD_PileCapAnalyzer



    Public Class PileAxialLatCalculator

    End Class

End Module
End Namespace
