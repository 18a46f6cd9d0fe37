Option Strict Off
Imports System.Runtime.InteropServices

Module DM04Interop
	''' <summary>
	''' Arrays are passed as pointers to their data, so sig_final must be allocated by the caller.
	''' void_ratio is by reference and may change.
	''' The native DM04.dll is not to be had here; stubs/DM04 stands in for it.
	''' </summary>
    Public Sub getDM04stress(ByVal deps As Double(), ByVal sig As Double(), ByVal props As Double(), ByRef void_ratio As Double, ByVal alpha As Double(), ByVal alpha_initial As Double(), ByVal sig_final As Double())
        DM04.DM04Native.getDM04stress(deps, sig, props, void_ratio, alpha, alpha_initial, sig_final)
    End Sub

    ''' <summary>
    ''' Dmat_out must already have the size the native routine writes.
    ''' </summary>
    Public Sub getDM04ElasticMatrix(ByVal sig As Double(), ByVal props As Double(), ByRef void_ratio As Double, ByVal Dmat_out As Double())
        DM04.DM04Native.getDM04ElasticMatrix(sig, props, void_ratio, Dmat_out)
    End Sub
End Module
