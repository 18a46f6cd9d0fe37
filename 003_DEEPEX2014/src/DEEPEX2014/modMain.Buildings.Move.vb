' Vertical move of a building with the ground of its design section (the 3D loads move of modMain).
Namespace DEEPEX2014
Partial Public Module MOD_Buildings
    Partial Public Class Building
        ''' <summary>
        ''' Shifts the building by DZ: grade, floors, columns, beams, walls and footings (footings
        ''' through their own Move, which also resets their piles); then the base slab area is laid
        ''' again at the new footing level.
        ''' </summary>
        Public Sub Move(ByVal DZ As Double, ByRef P3 As Project3D_Deep)
            GradeEL += DZ
            If Floors IsNot Nothing Then
                For Each F As Floor In Floors
                    If F IsNot Nothing Then F.Z += DZ
                Next
            End If
            If Columns IsNot Nothing Then
                For Each C As BuildingColumn In Columns
                    If C IsNot Nothing Then C.Zt += DZ : C.Zb += DZ
                Next
            End If
            If Beams IsNot Nothing Then
                For Each B As BuildingBeam In Beams
                    If B IsNot Nothing Then B.Z1 += DZ : B.Z2 += DZ
                Next
            End If
            If Walls IsNot Nothing Then
                For Each W As BuildingWall In Walls
                    If W IsNot Nothing Then W.zb += DZ
                Next
            End If
            If Foot IsNot Nothing Then
                For Each FT As Footing In Foot
                    If FT IsNot Nothing Then FT.Move(0.0, DZ, P3)
                Next
            End If
            GenerateBuildingMat(False, P3)
        End Sub
    End Class
End Module
End Namespace
