' Holds a six-node zero-thickness interface element with its properties. It writes the element to
' a writer the caller passes in, either as a definition line or as an EleDeactivate command keyed
' by eleid.
Namespace DEEPEX2014
Public Class FEContactElement
    Public eleid As Integer
    Public node1 As Integer
    Public node2 As Integer
    Public node3 As Integer
    Public node4 As Integer
    Public node5 As Integer
    Public node6 As Integer
    Public Dt As Double
    Public Dn As Double
    Public phi As Double
    Public psi As Double
    Public c As Double

    Public Sub New(ByVal eleid, ByVal node1, ByVal node2, ByVal node3, ByVal node4, ByVal node5, ByVal node6, _
                   ByVal Dt, ByVal Dn, ByVal phi, ByVal psi, ByVal c)
        ' Nodes are kept as integer ids, not FENode objects, so each node argument must convert to
        ' Integer.
        Me.node1 = node1
        Me.node2 = node2
        Me.node3 = node3
        Me.node4 = node4
        Me.node5 = node5
        Me.node6 = node6
        Me.eleid = eleid
        Me.Dt = Dt
        Me.Dn = Dn
        Me.phi = phi
        Me.psi = psi
        Me.c = c
    End Sub

    Public Sub record(ByRef outputfile)
        ' The output order differs from the constructor's: phi, psi and c come before Dt and Dn,
        ' and eleid is not written.
        outputfile.WriteLine("ZeroThickInterface  " & node1 & " " & node2 & " " & node3 & "  " & node4 & " " & node5 & " " & node6 & " " & phi & " " & psi & " " & c & " " & Dt & " " & Dn)
    End Sub
    Public Sub deactivate(ByRef outputfile)
        outputfile.WriteLine("EleDeactivate " & eleid)
    End Sub
End Class
End Namespace
