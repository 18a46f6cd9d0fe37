' Turns wave results for the stage that governs a position x into a water elevation, and picks the
' geotechnical safety factor used for soil nails. FindApplicableWaterElevationForWave calls two
' lookups that pick the stage from the first wall reported at x, or stage 0 when the section has
' no walls. They then index that stage's result arrays by MyN. Each lookup returns Nothing when
' the stage, array or index is absent, and the caller then falls back to ELW.
Imports OpenTK.Graphics.OpenGL
Imports WordWorkings
Imports DeepEx20
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

#Region "Wave Overtop Common Functions"
        ''' <summary>
        ''' A wave surface value can only raise the level. With ELW 10, a surface of 12 gives 12 and
        ''' a surface of 8 gives 10. A saturation value is returned as found, so a saturation of 8
        ''' gives 8.
        ''' </summary>
        Function FindApplicableWaterElevationForWave(ByRef x As Double, ByRef MyN As Integer, ByRef ELW As Double,
                                                     ByVal ExamineSaturationLine As Boolean) As Double
            Dim mySL As SurfaceLine = ReturnApplicableWaveProfileResult(MyN, x)
            Dim mySL_SAT As SurfaceLine = Nothing
            If ExamineSaturationLine = True Then mySL_SAT = ReturnApplicableWaveSaturationProfileResult(MyN, x)
            ' Without the saturation check mySL_SAT stays Nothing, so getting past this line means
            ' mySL exists for the branch below.
            If mySL Is Nothing And mySL_SAT Is Nothing Then Return ELW 'bail
            Dim LocalELW As Double = 0.0
            If ExamineSaturationLine = False Then

                If Find_VALatX(mySL.PT, x, LocalELW, 0) = True Then Return Math.Max(LocalELW, ELW)
                Return ELW
            Else
                ' The wave surface takes precedence, and the saturation line is read only when the
                ' surface has no value at x.
                If mySL Is Nothing = False Then
                    If Find_VALatX(mySL.PT, x, LocalELW, 0) = True Then Return Math.Max(LocalELW, ELW)
                    If mySL_SAT Is Nothing = False Then
                        If mySL_SAT.PT Is Nothing = False Then
                            If Find_VALatX(mySL_SAT.PT, x, LocalELW, 0) = True Then Return LocalELW
                            Return ELW
                        End If
                    End If
                    Return ELW
                End If
                ' Reached only when this stage has no wave surface profile for MyN.
                If mySL_SAT Is Nothing = False Then
                    If mySL_SAT.PT Is Nothing = False Then
                        If Find_VALatX(mySL_SAT.PT, x, LocalELW, 0) = True Then Return LocalELW
                        Return ELW
                    End If
                End If
                Return ELW
            End If
        End Function
        Function ReturnApplicableWaveProfileResult(ByRef MyN As Integer, ByRef x As Double) As SurfaceLine
            Dim iSTAGE As Integer = 0
            Dim NWALLS As Integer = GetNumberOfWalls()
            Dim overSee As List(Of Integer)
            ' When walls exist but none is found at x, Nothing is returned instead of falling back
            ' to stage 0.
            If NWALLS > 0 Then
                overSee = ListOfWallsAtX(x, 0)
                If overSee Is Nothing Then Return Nothing
                If overSee.Count = 0 Then Return Nothing
                iSTAGE = overSee(0) 'STAGE 0 has NO wave refraction!!!
            End If
            If Staging(iSTAGE).Wres.WaveSurfaceProfile Is Nothing Then Return Nothing
            Dim UB As Integer = Staging(iSTAGE).Wres.WaveSurfaceProfile.GetUpperBound(0)
            ' An MyN above the array's upper bound yields Nothing.
            If UB < MyN Then Return Nothing
            Return Staging(iSTAGE).Wres.WaveSurfaceProfile(MyN)
        End Function
        Function ReturnApplicableWaveSaturationProfileResult(ByRef MyN As Integer, ByRef x As Double) As SurfaceLine
            Dim iSTAGE As Integer = 0
            Dim NWALLS As Integer = GetNumberOfWalls()
            Dim overSee As List(Of Integer)
            If NWALLS > 0 Then
                overSee = ListOfWallsAtX(x, 0)

                If overSee Is Nothing Then Return Nothing
                If overSee.Count = 0 Then Return Nothing
                iSTAGE = overSee(0) 'STAGE 0 has NO wave refraction!!!
            End If
            If Staging(iSTAGE).Wres.WaveSaturationLine Is Nothing Then Return Nothing
            Dim UB As Integer = Staging(iSTAGE).Wres.WaveSaturationLine.GetUpperBound(0)
            If UB < MyN Then Return Nothing
            Return Staging(iSTAGE).Wres.WaveSaturationLine(MyN)
        End Function
#End Region
#Region "Figure out applicable GEO_FactorofSafety for soil nails"
        ''' <summary>
        ''' Each later assignment overrides the earlier ones. The test-based skin factor replaces
        ''' the plain one, and the stage 0 user value for MyN replaces both. When UseSlopeCodeB is
        ''' set, the slope's own soil code case replaces everything, with the test setting applied
        ''' again.
        ''' </summary>
        Public Function ReturnFSgeoSoilNails(ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByVal UseSlopeCodeB As Boolean) As Double
            ReturnFSgeoSoilNails = tempUserCode.S(0).F_QskinNails

            If SlopeSR(0).SoilNails_UseQskinTests = True Then ReturnFSgeoSoilNails = tempUserCode.S(0).F_QskinNailsTests

            If tempUserCode.S(0).AllowFSgeoUSER = True Then
                ReturnFSgeoSoilNails = Staging(0).S(MyN).FS_TiebackGEO
            End If

            If UseSlopeCodeB = True Then
                ReturnFSgeoSoilNails = SoilCodes(SlopeSR(0).SoilCode_Index).S(SlopeSR(0).SoilCode_Case).F_QskinNails
                If SlopeSR(0).SoilNails_UseQskinTests = True Then ReturnFSgeoSoilNails = SoilCodes(SlopeSR(0).SoilCode_Index).S(SlopeSR(0).SoilCode_Case).F_QskinNailsTests
            End If
        End Function
#End Region


    End Class

End Module
End Namespace
