Imports System.Runtime.InteropServices
Module pardiSolvers
    ''' <summary>
    ''' Arrays cross as SafeArrays by reference, so the native side may write results back into
    ''' them. The integer return is the native status, and SetLastError lets callers read
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <PreserveSig>
    <DllImport("pardFun.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Function PardiSolveSymm(
        <MarshalAs(UnmanagedType.SafeArray)> ByRef rhsSafe As Double(), <MarshalAs(UnmanagedType.SafeArray)> ByRef xSafe As Double(),
        <MarshalAs(UnmanagedType.SafeArray)> ByRef aSafe As Double(), <MarshalAs(UnmanagedType.SafeArray)> ByRef iaSafe As Int64(),
        <MarshalAs(UnmanagedType.SafeArray)> ByRef jaSafe As Int64(), <MarshalAs(UnmanagedType.SafeArray)> ByRef ptSafe As Int64(), ByVal N As Int64, mode As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes separate row and column counts, unlike the single N of the symmetric solver.
    ''' </summary>
    <PreserveSig>
    <DllImport("pardFun.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Function QRfactorMKL(
        <MarshalAs(UnmanagedType.SafeArray)> ByRef bSafe As Double(), <MarshalAs(UnmanagedType.SafeArray)> ByRef xSafe As Double(),
        <MarshalAs(UnmanagedType.SafeArray)> ByRef aSafe As Double(), <MarshalAs(UnmanagedType.SafeArray)> ByRef iaSafe As Int64(),
        <MarshalAs(UnmanagedType.SafeArray)> ByRef jaSafe As Int64(), ByVal Nrows As Int64, ByVal Ncol As Int64) As Integer
    End Function
End Module
