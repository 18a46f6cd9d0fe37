Imports System.Runtime.InteropServices
Module pardiSolvers
    ''' <summary>
    ''' Arrays cross as SafeArrays by reference, so the native side may write results back into
    ''' them. The integer return is the native status, and SetLastError lets callers read
    ''' Marshal.GetLastWin32Error.
    ''' The native pardFun.dll (Pardiso) is not to be had here; stubs/NativeSolvers stands in for it.
    ''' </summary>
    Public Function PardiSolveSymm(ByRef rhsSafe As Double(), ByRef xSafe As Double(), ByRef aSafe As Double(), ByRef iaSafe As Int64(), ByRef jaSafe As Int64(), ByRef ptSafe As Int64(), ByVal N As Int64, mode As Integer) As Integer
        Return NativeSolvers.PardFun.PardiSolveSymm(rhsSafe, xSafe, aSafe, iaSafe, jaSafe, ptSafe, N, mode)
    End Function

    ''' <summary>
    ''' Takes separate row and column counts, unlike the single N of the symmetric solver.
    ''' The native pardFun.dll QR is not to be had here; stubs/NativeSolvers stands in for it.
    ''' </summary>
    Public Function QRfactorMKL(ByRef bSafe As Double(), ByRef xSafe As Double(), ByRef aSafe As Double(), ByRef iaSafe As Int64(), ByRef jaSafe As Int64(), ByVal Nrows As Int64, ByVal Ncol As Int64) As Integer
        Return NativeSolvers.PardFun.QRfactorMKL(bSafe, xSafe, aSafe, iaSafe, jaSafe, Nrows, Ncol)
    End Function
End Module
