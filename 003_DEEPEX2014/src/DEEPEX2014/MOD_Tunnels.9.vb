' Inserts and deletes stages of a tunnel internal load through MyL, and rescales its width, offset
' and line loads to new units.
Namespace DEEPEX2014
Partial Module MOD_Tunnels

    Partial Public Class TunnelInternalLoad

        Public Sub DeleteStage(ByRef iST As Integer)
            Dim SD As Integer = MyL.IsActive.GetUpperBound(0)
            MyL.Delete_Stage(iST, SD)
        End Sub

        Public Sub InsertStage(ByRef MyN As Integer)
            MyL.AddStage()
            Dim SD As Integer = MyL.IsActive.GetUpperBound(0)
            ' Copying from the top down keeps stages from being overwritten; with SD=4 and MyN=1,
            ' it copies 3→4, 2→3, then 1→2, so stage 2 starts as a copy of stage 1.
            For j As Integer = SD To MyN + 1 Step -1
                MyL.CopyStage(j - 1, j)
            Next
        End Sub

        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByVal DoRound As Boolean)
            DistributionWidth *= u.L

            OffsetFromCenterEL *= u.L
            ModifyUnits_LineLoads(MyL, u, DoRound, Nothing)
            ' Rounding comes after scaling, using u.rL decimals.
            If DoRound = True Then
                DistributionWidth = Math.Round(DistributionWidth, u.rL)
                OffsetFromCenterEL = Math.Round(OffsetFromCenterEL, u.rL)
            End If
        End Sub

    End Class

End Module
End Namespace
