' Declares the ConnectionCableToBeam class, which holds no members.
Namespace DEEPEX2014
Public Class ConnectionCableToBeam

End Class
End Namespace
