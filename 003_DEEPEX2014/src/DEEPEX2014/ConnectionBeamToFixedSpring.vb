' Ties one beam node to a fixed six-degree-of-freedom spring at given coordinates. The constructor
' stores the location, per-stage activity flags and six uniaxial material tags. createInterface
' must run before record or recordStage, because it finds the beam node and builds the spring that
' both of them write out.
Namespace DEEPEX2014
    Public Class ConnectionBeamToFixedSpring
        Public beamtag As String
        Public xc As Double
        Public yc As Double
        Public zc As Double
        Public isactive() As Boolean
        Public UniaxialMats(5) As Integer
        Private nodei As FEnode3D
        Public spring As FEspring6DOFuniaxial3Dfixed

        Public Sub New(ByRef beamtag As String, ByRef xc As Double, ByRef yc As Double, ByRef zc As Double, ByRef isactive() As Boolean, ByRef UniaxialMats() As Integer)
            Me.xc = xc
            Me.yc = yc
            Me.zc = zc
            Me.isactive = isactive
            Me.beamtag = beamtag
            Me.UniaxialMats = UniaxialMats

        End Sub

        ''' <summary>
        ''' eleid is the caller's running element counter. The spring takes eleid + 1 and the
        ''' counter moves to that value, so eleid 41 gives the spring id 42.
        ''' </summary>
        Public Sub createInterface(ByRef beam As FEgenericBeam3D, ByRef eleid As Integer)

            nodei = Nothing
            For i = 0 To beam.beamNodes.Count - 1
                ' Takes the first beam node within 0.0001 in every coordinate. If none matches,
                ' nodei stays Nothing and no spring is built.
                If Math.Abs(beam.beamNodes(i).x - xc) <= 0.0001 Then
                    If Math.Abs(beam.beamNodes(i).y - yc) <= 0.0001 Then
                        If Math.Abs(beam.beamNodes(i).z - zc) <= 0.0001 Then
                            nodei = beam.beamNodes(i)
                            Exit For
                        End If
                    End If
                End If
            Next

            ' Raised when no beam node matched, naming the beam tag so the mismatch can be traced.
            If nodei Is Nothing Then
                Throw New InvalidOperationException("No node of beam " & beamtag & " lies at the connection coordinates.")
            End If

            spring = New FEspring6DOFuniaxial3Dfixed(eleid + 1, nodei, UniaxialMats)
            eleid = eleid + 1

        End Sub


        Public Sub record(ByRef outputfile As IO.StreamWriter)

            spring.record(outputfile)

        End Sub

        Public Sub recordStage(ByRef outputfile As IO.StreamWriter, ByRef stg As Integer, ByRef Active As Boolean)
            ' Nothing is written while either the caller's flag or isactive(stg) is true, so
            ' isactive needs an entry for every stage index passed. Otherwise the spring is
            ' deactivated by its element id.
            If Active = True Or isactive(stg) = True Then

            Else
                outputfile.WriteLine("EleDeactivate " & CType(spring.eleid, String))

            End If

        End Sub

    End Class

End Namespace
