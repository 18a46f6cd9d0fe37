' Adds up, along the base of a retaining wall, a per-segment term: the segment length times the
' average cohesion times the adhesion fraction, divided by the tangent of the scaled interface
' friction. It walks every layer line in R.RL, skips lines with no points or no bottom flags, and
' counts only segments flagged IsAtBot. With user points the length is the true chord between
' nodes; otherwise it is only the horizontal extent. Any exception is swallowed, leaving the
' function at its default of 0.
Imports DEEPEX2014.MODsectionInfo
Imports DEEPEX2014.MODwallTypes
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.Mod_FiniteElement
Imports DEEPEX2014.SectionLine
Imports DEEPEX2014.MOD_DeepCalculator

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' MyN selects the stage column of the node stresses. When FromNormalStress is True, a segment
    ''' counts only if both its nodes have positive stress.
    ''' </summary>
    Public Function Calc_RT_Wall_cACotPHI(ByRef MyN As Integer, _
            ByRef R As RT_Wall, ByRef ST As Stage, ByVal FromNormalStress As Boolean, ByRef MyW As WallInstance, ByRef MyXML As MyXML_Result) As Double
        'Purpose:  Integrate slices on MCD line and add them together.

        Dim i As Integer, j As Integer, J2 As Integer
        Dim cx As Double, fix As Double, VBase As Double
        Dim adhPer As Double
        Dim adh_j As Double
        Dim deltaPer As Double
        Dim deltaX As Double
        Dim RAD As Double


        ' Percent inputs become fractions, so 50 becomes 0.5.
        adhPer = MyW.adhesionPer / 100
        '----interface friction angle
        deltaPer = MyW.BaseDeltaPercent / 100

        ' For a general wall, both fractions are scaled by WidthH/SpaceH, so width 1 at spacing 4
        ' keeps a quarter of each.
        If R.GeneralType = WallType.GeneralWall Then
            adhPer *= R.WidthH / R.SpaceH
            deltaPer *= R.WidthH / R.SpaceH
        End If

        MyXML.Add_SimpleText("Integrate base adhesion divided by tangent of interface friction over base of wall")

        If R.useUserPTS Then
            Try
                '----go through all layers
                For i = 0 To R.RL.GetUpperBound(0)
                    '----does layer exist, if so
                    If R.RL(i).xp Is Nothing Then Continue For
                    If R.RL(i).IsAtBot Is Nothing Then Continue For
                    ' J2 is the second-to-last point, and the angle is taken between it and the
                    ' first point.
                    J2 = R.RL(i).xp.GetUpperBound(0) - 1

                    RAD = FindAnglefromX(R.RL(i).xp(J2), R.RL(i).yp(J2), R.RL(i).xp(0), R.RL(i).yp(0))

                    Dim SineAngle As Double = Math.Abs(Math.Cos(RAD))
                    '----go through each slices and find cumulative V (address Vbaese, FI, and C)
                    For j = 0 To R.RL(i).xp.GetUpperBound(0) - 1

                        If R.RL(i).IsAtBot(j) Then
                            ' Cohesion is the average of the ci value at the segment's start node
                            ' and the cj value at its end node. Friction is averaged the same way
                            ' on the next line.
                            cx = 0.5 * (R.RL(i).ci(j) + R.RL(i).cj(j + 1))
                            fix = 0.5 * (R.RL(i).fri(j) + R.RL(i).frj(j + 1))
                            fix = fix * (deltaPer)
                            'NOTE This slice is not as long as slice measured in X. Sin angle of slice correction is required

                            deltaX = Math.Abs(Math.Sqrt(Math.Pow(R.RL(i).xp(j) - R.RL(i).xp(j + 1), 2.0) + Math.Pow(R.RL(i).yp(j) - R.RL(i).yp(j + 1), 2.0)))
                            adh_j = 0

                            ' Zero or negative friction is skipped, which avoids dividing by
                            ' tan(0) = 0; such segments add nothing. Math.Tan reads fix as
                            ' radians.
                            If fix > 0 Then
                                If FromNormalStress Then
                                    If R.RL(i).st(j, MyN) > 0 And R.RL(i).st(j + 1, MyN) > 0 Then
                                        ' Example: deltaX 2, cx 10, adhPer 0.5, fix 0.5236 (tan ≈
                                        ' 0.577) gives 2*10*0.5/0.577 ≈ 17.3.
                                        adh_j = deltaX * cx * adhPer / Math.Tan(fix)
                                    End If
                                Else
                                    adh_j = deltaX * cx * adhPer / Math.Tan(fix)
                                End If
                                ' VBase is a local Double that starts at 0, so it accumulates
                                ' across all layers.
                                VBase = VBase + adh_j
                            End If
                        End If
                    Next
                Next

                Calc_RT_Wall_cACotPHI = VBase
            Catch ex As Exception

            End Try
        Else
            Try
                For i = 0 To R.RL.GetUpperBound(0)
                    '----does layer exist, if so
                    If R.RL(i).xp Is Nothing Then Continue For
                    If R.RL(i).IsAtBot Is Nothing Then Continue For
                    '----go through each slices and find cumulative V (address Vbaese, FI, and C)
                    For j = 0 To R.RL(i).xp.GetUpperBound(0) - 1

                        'only calculate adh if isAtBot is true
                        If R.RL(i).IsAtBot(j) Then
                            cx = 0.5 * (R.RL(i).ci(j) + R.RL(i).cj(j + 1))
                            fix = 0.5 * (R.RL(i).fri(j) + R.RL(i).frj(j + 1))
                            fix = fix * deltaPer
                            ' This branch uses only the horizontal span, so the same (0,0)-(3,4)
                            ' segment counts as 3.
                            deltaX = Math.Abs(R.RL(i).xp(j) - R.RL(i).xp(j + 1))
                            adh_j = 0
                            If fix > 0 Then
                                If FromNormalStress Then
                                    If R.RL(i).st(j, MyN) > 0 And R.RL(i).st(j + 1, MyN) > 0 Then
                                        adh_j = deltaX * cx * adhPer / Math.Tan(fix)
                                    End If
                                Else
                                    adh_j = deltaX * cx * adhPer / Math.Tan(fix)
                                End If
                                VBase = VBase + adh_j
                            End If
                        End If
                    Next
                Next

                ' The total is assigned only after every layer finishes, so an exception in any
                ' layer gives a result of 0.
                Calc_RT_Wall_cACotPHI = VBase
            Catch ex As Exception

            End Try
        End If
    End Function

End Module
End Namespace
