' Holds a two-node cable element and writes it as text lines to a writer the caller passes in. It
' writes either a Cable2D definition or an EleDeactivate command.
Namespace DEEPEX2014
Public Class FEcable
    Public eleid As Integer
    Public nodei As FENode
    Public nodej As FENode
    Public E As Double
    Public A As Double

    Public Sub New(ByVal eleid, ByVal nodei, ByVal nodej, ByVal E, ByVal A)
        ' The parameters are untyped, so the node arguments must be FENode instances or the cast
        ' throws.
        Me.nodei = CType(nodei, FENode)
        Me.nodej = CType(nodej, FENode)
        Me.eleid = eleid
        Me.E = E
        Me.A = A
    End Sub

    Public Sub record(ByRef outputfile)
        outputfile.WriteLine("Cable2D  " & nodei.id & " " & nodej.id & " " & E & " " & A)
    End Sub
    Public Sub deactivate(ByRef outputfile)
        outputfile.WriteLine("EleDeactivate " & eleid)
    End Sub
End Class
End Namespace
