' Declares Initialize3D, whose empty body leaves iError unchanged.
Imports DeepEx2



Namespace DEEPEX2014
Module MOD_3DEEP

    Public Sub Initialize3D(ByRef iError As Integer)

    End Sub

End Module
End Namespace
