Option Strict Off
Imports System.Runtime.InteropServices

Module DM04Interop
	''' <summary>
	''' Arrays are passed as pointers to their data, so sig_final must be allocated by the caller.
	''' void_ratio is by reference and may change.
	''' </summary>
	<DllImport("DM04.dll", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getDM04stress(ByVal deps As Double(), ByVal sig As Double(), ByVal props As Double(), ByRef void_ratio As Double, ByVal alpha As Double(), ByVal alpha_initial As Double(), ByVal sig_final As Double())
    End Sub

    ''' <summary>
    ''' Dmat_out must already have the size the native routine writes.
    ''' </summary>
    <DllImport("DM04.dll", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getDM04ElasticMatrix(ByVal sig As Double(), ByVal props As Double(), ByRef void_ratio As Double, ByVal Dmat_out As Double())
    End Sub
End Module
