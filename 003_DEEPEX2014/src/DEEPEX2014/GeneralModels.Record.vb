Namespace DEEPEX2014
    Partial Class meshElement
        ''' <summary>Writes this pile element with the given section (2D model, geomTransf 1).</summary>
        Sub recordElement(ByVal sec As Section)
            sec.elementRecorder(id, Nodei, Nodej)
        End Sub
        ''' <summary>Writes this pile element with the given section and geometric transformation (3D model).</summary>
        Sub recordElement3D(ByVal sec As Section, ByVal geotrid As Integer)
            sec.elementRecorder3D(id, Nodei, Nodej, geotrid)
        End Sub
    End Class
End Namespace
