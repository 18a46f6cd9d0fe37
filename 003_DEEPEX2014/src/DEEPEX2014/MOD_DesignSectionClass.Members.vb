' Members of DesignSection that callers name and no file held, written from their callers.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>True when stage MyN uses seismic input with a nonzero acceleration (read from Staging(0), as HasSeismic).</summary>
        Public Function IsSeismic(ByVal MyN As Integer) As Boolean
            Return Me.Staging(0).S(MyN).EQ_Use = True And Me.Staging(0).S(MyN).EQ_ax <> 0
        End Function

        ''' <summary>
        ''' Structural factor of safety of the wall at stage MyN: 1, or the stage wall factor when
        ''' enabled, replaced by the user code wall factor when the code asks for it.
        ''' </summary>
        Public Function ReturnWallFS_STR(ByVal MyN As Integer) As Double
            Dim i1 As Integer = Math.Min(MyN, Me.GetNumberOfStages)
            Dim FS_Wall As Double = 1
            If Me.Staging(0).S(i1).UseWallFS Then FS_Wall = Me.Staging(0).S(i1).FS_STR_Wall
            If Me.Staging(0).S(i1).UseMultipleCodes Or Me.Staging(0).S(i1).SoilCode_Use Then
                Dim TempCode As New General_SoilCode : Call Reset_SoilCode(TempCode)
                Call Me.Return_TempUserCode(i1, Me.Return_CurrentUserSoilCode, TempCode)
                If TempCode.S(0).UseWallFS Then
                    FS_Wall = TempCode.S(0).F_Wall
                    If FS_Wall <= 0 Then FS_Wall = 1
                End If
            End If
            Return FS_Wall
        End Function

        ''' <summary>The allowable-stress overstress factor of a code case (1 when the case has none).</summary>
        Public Function ReturnSteelCheckASDOverstress(ByRef SC As SoilCodeCase) As Double
            If SC.HasOverstress And SC.Overstress > 0 Then Return SC.Overstress
            Return 1.0#
        End Function

        ''' <summary>Passes the overstress of a code case to a steel beam check.</summary>
        Public Sub SetBeamCheckOverstress(ByRef SC As SoilCodeCase, ByRef B As Beam_Check)
            B.HasOverstress = SC.HasOverstress
            B.Overstress = ReturnSteelCheckASDOverstress(SC)
        End Sub

    End Class
End Module
End Namespace
