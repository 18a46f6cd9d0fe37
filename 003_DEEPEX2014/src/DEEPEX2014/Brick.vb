Namespace DEEPEX2014
''' <summary>
''' An 8-node soil brick of the pile cap results. Node1 to node8 hold node ids (see
''' SoilmeshResults.soilNodes); the six stresses are the brick's own values.
''' </summary>
Public Class Brick
    Public Node1, node2, node3, node4, node5, node6, node7, node8 As Integer
    Public sxx, syy, szz, txy, txz, tyz As Double

    Public Function NodeIds() As Integer()
        Return {Node1, node2, node3, node4, node5, node6, node7, node8}
    End Function

    ''' <summary>
    ''' Adds this brick's stresses to each of its nodes in the results and counts the brick at that
    ''' node, so SmoothingStresses can average them.
    ''' </summary>
    Friend Sub UpdateStresses(ByRef res As SoilmeshResults, ByRef nodescounter() As Integer)
        For Each nid In NodeIds()
            Dim k As Integer = res.soilNodes.FindIndex(Function(n) n.id = nid)
            If k < 0 Then Continue For
            res.sxx(k) += sxx
            res.syy(k) += syy
            res.szz(k) += szz
            res.txy(k) += txy
            res.txz(k) += txz
            res.tyz(k) += tyz
            nodescounter(k) += 1
        Next
    End Sub
End Class
End Namespace
