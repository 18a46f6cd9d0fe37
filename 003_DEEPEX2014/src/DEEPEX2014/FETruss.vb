' Holds one two-node axial bar element and writes it to a text writer, either as a Truss2D
' definition line or as an EleDeactivate line that refers to it by its id.
Namespace DEEPEX2014
Public Class FETruss
    Public eleid As Integer
    Public nodei As Integer
    Public nodej As Integer
    Public E As Double
    Public A As Double
    Public noTension As Boolean = False
    Public istieback As Boolean = False

    Public Sub New(ByVal eleid, ByVal nodei, ByVal nodej, _
                   ByVal E, ByVal A, Optional ByVal notension = False)
        Me.nodei = nodei
        Me.nodej = nodej
        Me.eleid = eleid
        Me.E = E
        Me.A = A
        Me.noTension = notension
    End Sub
    Public Sub record(ByRef outputfile)
        ' A trailing 1 is written only for no-tension members, so ordinary members get one field
        ' fewer.
        If noTension = True Then
            outputfile.WriteLine("Truss2D  " & nodei & " " & nodej & " " & E & " " & A & " 1")
        Else
            outputfile.WriteLine("Truss2D  " & nodei & " " & nodej & " " & E & " " & A)
        End If
    End Sub
    Public Sub deactivate(ByRef outputfile)
        outputfile.WriteLine("EleDeactivate " & eleid)
    End Sub
End Class
End Namespace
