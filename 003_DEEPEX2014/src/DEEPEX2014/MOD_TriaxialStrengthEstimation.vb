' Fits triaxial shear-strength parameters for a geotechnical project and stores one result for
' each estimate setting. SetShearStrengthsTriaxial drives the work: for each setting it calls
' ReturnShearStrength, which picks tests by boring and soil through three parallel filter
' functions and hands the picked test data to EstimateCohesionFriction. That method chooses a
' fitting model from the setting and calls one of four estimators, each averaging pairwise or
' single-point results weighted by spread in pf. It then fills averages and standard deviations of
' failure values whenever at least one test is flagged for statistics. The estimators report
' failure through a Boolean instead of throwing.
Namespace DEEPEX2014
Module MOD_TriaxialStrengthEstimation

    ''' <summary>
    ''' Holds no state of its own; its methods work on the project, settings and result objects
    ''' passed in.
    ''' </summary>
    Public Class TriaxialStrengthCalculator


        ''' <summary>
        ''' Rebuilds g.ShearStrengthFit from scratch in the order of g.ShearEstimateSettings, so a
        ''' setting whose filters match no test leaves no entry at all.
        ''' </summary>
        Public Sub SetShearStrengthsTriaxial(ByRef g As MOD_GeoTestProject.GeoBaseProject)


            g.ShearStrengthFit.Clear()

            For Each ES As MOD_Triaxial.TriaxialStrengthEstimateSettings In g.ShearEstimateSettings

                Dim SI As New MOD_Triaxial.TriaxialAverageTestStrength
                SI = ReturnShearStrength(ES, g)
                ' Nothing means no test matched the boring and soil filters, so the setting is
                ' skipped rather than stored with empty values.
                If SI IsNot Nothing Then
                    ' The result takes the setting's name so each stored fit can be matched back
                    ' to the setting that produced it.
                    SI.Name = ES.Name
                    g.ShearStrengthFit.Add(SI)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Runs the selection and the fit for one setting. Errors are never shown from here because
        ''' SHOWERRORS is passed as False, so a failed fit only shows as SA.IsCalculated being
        ''' False.
        ''' </summary>
        Public Function ReturnShearStrength(ByRef s As MOD_Triaxial.TriaxialStrengthEstimateSettings, ByRef g As MOD_GeoTestProject.GeoBaseProject) As MOD_Triaxial.TriaxialAverageTestStrength
            Dim SA As New MOD_Triaxial.TriaxialAverageTestStrength 'computed results of average strength
            Dim IDX As New List(Of Integer)
            IDX = ReturnTriaxialTestIndexListBasedOnCriteria(s, g)
            ' This exit depends only on the boring and soil match; tests without RawData still
            ' count here, so a setting can pass this check and still give an empty TT.
            If IDX.Count = 0 Then Return Nothing
            Dim TT As New List(Of MOD_Triaxial.TriaxialTest)
            ' TT holds the first RawData entry of each matching test, in the same order as the
            ' tests added to SA.ListOfTests below.
            TT = ReturnTriaxialTestListBasedOnCriteria(s, g)

            SA.ListOfTests.AddRange(ReturnTriaxialGeoTestListBasedOnCriteria(s, g))
            EstimateCohesionFriction(TT, s, SA, False)
            Return SA


        End Function

        ''' <summary>
        ''' Returns positions in g.TriaxialTests, not the tests; iter counts every test, matching or
        ''' not, so each stored position indexes g.TriaxialTests directly.
        ''' </summary>
        Public Function ReturnTriaxialTestIndexListBasedOnCriteria(ByRef s As MOD_Triaxial.TriaxialStrengthEstimateSettings, ByRef g As MOD_GeoTestProject.GeoBaseProject) As List(Of Integer)
            Dim IDX As New List(Of Integer)
            Dim iter As Integer = -1
            For Each t In g.TriaxialTests
                iter += 1

                Dim b As Boolean = True
                ' A setting index of zero or less means no filter on that field; for example
                ' BoringIndex 0 with SoilIndex 3 keeps every test of soil 3 from any boring.
                If s.BoringIndex > 0 Then
                    If t.BoringIndex <> s.BoringIndex Then b = False
                End If

                If s.SoilIndex > 0 Then
                    If t.SoilIndex <> s.SoilIndex Then b = False
                End If

                If b = True Then IDX.Add(iter)

            Next

            Return IDX

        End Function

        ''' <summary>
        ''' Applies the same boring and soil rules as ReturnTriaxialTestIndexListBasedOnCriteria but
        ''' drops tests with no RawData and returns their first data set for fitting.
        ''' </summary>
        Public Function ReturnTriaxialTestListBasedOnCriteria(ByRef s As MOD_Triaxial.TriaxialStrengthEstimateSettings, ByRef g As MOD_GeoTestProject.GeoBaseProject) As List(Of MOD_Triaxial.TriaxialTest)
            Dim TT As New List(Of MOD_Triaxial.TriaxialTest)
            Dim iter As Integer = -1
            For Each t In g.TriaxialTests
                iter += 1

                Dim b As Boolean = True
                If s.BoringIndex > 0 Then
                    If t.BoringIndex <> s.BoringIndex Then b = False
                End If

                If s.SoilIndex > 0 Then
                    If t.SoilIndex <> s.SoilIndex Then b = False
                End If

                If b = True AndAlso t.RawData IsNot Nothing Then
                    ' Only element 0 is used, so any later RawData entries of a test take no part
                    ' in the fit.
                    TT.Add(t.RawData(0))
                End If

            Next

            Return TT

        End Function

        ''' <summary>
        ''' Same selection as ReturnTriaxialTestListBasedOnCriteria, returning whole test objects so
        ''' the result can list which tests fed the fit.
        ''' </summary>
        Public Function ReturnTriaxialGeoTestListBasedOnCriteria(ByRef s As MOD_Triaxial.TriaxialStrengthEstimateSettings, ByRef g As MOD_GeoTestProject.GeoBaseProject) As List(Of MOD_GeotechTest.GeotechTest)
            Dim TT As New List(Of MOD_GeotechTest.GeotechTest)
            Dim iter As Integer = -1
            For Each t In g.TriaxialTests
                iter += 1

                Dim b As Boolean = True
                If s.BoringIndex > 0 Then
                    If t.BoringIndex <> s.BoringIndex Then b = False
                End If

                If s.SoilIndex > 0 Then
                    If t.SoilIndex <> s.SoilIndex Then b = False
                End If

                If b = True AndAlso t.RawData IsNot Nothing Then
                    TT.Add(t)
                End If

            Next

            Return TT

        End Function

        ''' <summary>
        ''' Writes everything into SA and reads its stored c and FR in the fixed-cohesion cases and
        ''' for CF_Type 2, so SA must already carry those values then. Success shows in
        ''' SA.IsCalculated.
        ''' </summary>
        Public Function EstimateCohesionFriction(ByRef T As List(Of MOD_Triaxial.TriaxialTest), ByRef ES As MOD_Triaxial.TriaxialStrengthEstimateSettings, ByRef SA As MOD_Triaxial.TriaxialAverageTestStrength, ByRef SHOWERRORS As Boolean) As Boolean

            ' Cleared first so that a failed fit or an unknown CF_Type leaves the result marked as
            ' not calculated.
            SA.IsCalculated = False
            Dim Ok As Boolean
            Dim FR, C, Ln_A As Double
            Dim msg

            ' CF_Type 0 fits cohesion and friction angle, 1 fits the logarithmic p-q envelope, and
            ' 2 keeps the stored c and FR; any other value leaves IsCalculated False but still
            ' runs the averaging below.
            Select Case ES.CF_Type

                Case 0
                    If ES.CF_UseConly = False Then
                        ' With CF_ForceZero False both intercept and slope come from test pairs;
                        ' when True the cohesion already in SA.c is held fixed and only the
                        ' friction angle is fitted.
                        If ES.CF_ForceZero = False Then
                            Ok = EstimateC_FR(T, C, FR)
                            If Ok = True Then
                                SA.FR = FR : SA.c = C
                                ' FR is in radians, since it comes from Math.Atan, so it goes
                                ' straight into Math.Cos; for example C = 10 and FR = 0.5236 give
                                ' a = 10 × 0.866 = 8.66.
                                SA.a = C * Math.Cos(FR)
                                SA.IsCalculated = True
                            Else
                                SA.IsCalculated = False
                                msg = "Cohesion & friction angle auto estimation has failed." & vbCrLf
                                If SHOWERRORS = True Then MsgBox(msg, MsgBoxStyle.OkOnly, "GeoBase: Strength Estimation")
                            End If
                        Else
                            ' The fixed value is read from SA.c, which is written back unchanged
                            ' after the fit.
                            C = SA.c
                            Ok = EstimateFR(T, C, FR)
                            If Ok = True Then
                                SA.FR = FR : SA.c = SA.c
                                SA.a = C * Math.Cos(FR)
                                SA.IsCalculated = True
                            Else
                                SA.IsCalculated = False
                                msg = "Cohesion & friction angle auto estimation has failed." & vbCrLf
                                If SHOWERRORS = True Then MsgBox(msg, MsgBoxStyle.OkOnly, "GeoBase: Strength Estimation")
                            End If

                        End If

                    Else
                        ' The cohesion-only case sets c to the mean qf of tests flagged
                        ' Include_InStats with zero friction; qf values 40, 50 and 60 give c = a =
                        ' 50. With no flagged test, c and a keep their old values and IsCalculated
                        ' stays False.
                        SA.FR = 0.0#
                        Dim iCount As Integer = -1
                        Dim iTest As Integer
                        Dim ARRAY_QF() As Double
                        For iTest = 0 To T.Count - 1
                            If T(iTest).Include_InStats = True Then
                                iCount += 1
                                ReDim Preserve ARRAY_QF(0 To iCount)
                                ARRAY_QF(iCount) = T(iTest).qf
                            End If
                        Next
                        If iCount >= 0 Then
                            SA.c = GetAverage(ARRAY_QF)
                            SA.a = SA.c
                            SA.FR = 0.0#
                            SA.IsCalculated = True
                        End If
                    End If
                Case 1
                    If ES.CF_ForceZero = False Then
                        Ok = EstimateC_qp_Log(T, C, Ln_A)
                        If Ok = True Then
                            SA.CF_Ln_a = Ln_A : SA.CF_Ln_c = C
                            SA.IsCalculated = True
                        Else
                            SA.IsCalculated = False
                            msg = "p-q logarithmic failure envelope auto estimation has failed." & vbCrLf
                            If SHOWERRORS = True Then MsgBox(msg, MsgBoxStyle.OkOnly, "GeoBase: Strength Estimation")
                        End If

                    Else
                        ' Holds the stored cohesion as the fixed intercept; SA.a is overwritten
                        ' with SA.c before the fit, so it changes even when the fit fails.
                        SA.a = SA.c
                        ' SA.a goes in as the fixed value and comes back unchanged as C, while the
                        ' fitted value arrives in Ln_A.
                        Ok = EstimateFR_qp_Log(T, SA.a, C, Ln_A)
                        If Ok = True Then
                            SA.CF_Ln_a = Ln_A : SA.CF_Ln_c = SA.a
                            SA.IsCalculated = True
                        Else
                            SA.IsCalculated = False
                            msg = "p-q logarithmic failure envelope auto estimation has failed." & vbCrLf
                            If SHOWERRORS = True Then MsgBox(msg, MsgBoxStyle.OkOnly, "GeoBase: Strength Estimation")
                        End If
                    End If
                ' No fit is run; the stored values are accepted as they are and flagged as
                ' calculated, and the loaded C and FR are not used further.
                Case 2
                    C = SA.c
                    FR = SA.FR
                    SA.IsCalculated = True
            End Select

            '----------------------------------------------------------------------------------
            ' now compute average peak properties
            '----------------------------------------------------------------------------------

            Dim iCount2 As Integer = -1
            Dim iTest2 As Integer
            Dim ARRAY_QF2() As Double
            Dim ARRAY_pF2() As Double
            Dim ARRAY_e1F2() As Double
            ' Collects qf, pf and e1f only from tests flagged Include_InStats, growing the three
            ' arrays in step so index k refers to the same test in each.
            For iTest2 = 0 To T.Count - 1
                If T(iTest2).Include_InStats = True Then
                    iCount2 += 1
                    ReDim Preserve ARRAY_QF2(0 To iCount2)
                    ReDim Preserve ARRAY_pF2(0 To iCount2)
                    ReDim Preserve ARRAY_e1F2(0 To iCount2)
                    ARRAY_QF2(iCount2) = T(iTest2).qf
                    ARRAY_pF2(iCount2) = T(iTest2).pf
                    ARRAY_e1F2(iCount2) = T(iTest2).e1f
                End If
            Next
            ' With no flagged test, the averages and standard deviations in SA keep whatever they
            ' held before.
            If iCount2 >= 0 Then
                SA.AVE_e1f = GetAverage(ARRAY_e1F2)
                SA.AVE_pF = GetAverage(ARRAY_pF2)
                SA.AVE_qF = GetAverage(ARRAY_QF2)
                SA.STD_e1f = GetStandardDeviation(ARRAY_e1F2)
                SA.STD_pF = GetStandardDeviation(ARRAY_pF2)
                SA.STD_qF = GetStandardDeviation(ARRAY_QF2)
            End If
        End Function

        ''' <summary>
        ''' Returns True when isGraph is set and the array has an element, or when IsStatistics is
        ''' set and some test is flagged Include_InStats; an empty array gives False either way.
        ''' </summary>
        Public Function CheckedTests(ByRef T() As MOD_Triaxial.TriaxialTest, ByVal isGraph As Boolean, ByVal IsStatistics As Boolean) As Boolean
            Dim iTest As Integer
            ' For an empty array GetUpperBound gives -1, so the loop does not run.
            Dim iMax As Integer = T.GetUpperBound(0)
            Dim b As Boolean = False
            For iTest = 0 To iMax
                If IsStatistics = True Then
                    If T(iTest).Include_InStats = True Then b = True : Exit For
                End If

                If isGraph = True Then
                    b = True : Exit For
                End If
            Next
            Return b
        End Function


        ''' <summary>
        ''' Fits a line by calling TangentOfTwoCircles on the pf and qf of each pair of flagged
        ''' tests and averaging the slopes and intercepts, each weighted by the spread in pf. Fewer
        ''' than two flagged tests, no successful pair, or any exception gives False and leaves
        ''' Cohesion and Friction untouched.
        ''' </summary>
        Public Function EstimateC_FR(ByRef T As List(Of MOD_Triaxial.TriaxialTest), ByRef Cohesion As Double, ByRef Friction As Double) As Boolean

            Dim iLast As Integer
            Dim iCurr, iForw, iSum As Integer
            Dim FRCL As Boolean
            Dim b As Boolean = False
            iLast = T.Count - 1
            iSum = -1
            Dim f_ARRAY(), c_array(), W_array() As Double
            Dim TEST_C, TEST_FR, SUM_C, SUM_FR, Sum_w As Double
            Try
                ' The outer loop stops one short of the end because the inner loop starts after
                ' iCurr, so each unordered pair is tried once; three flagged tests give three
                ' pairs.
                For iCurr = 0 To iLast - 1
                    If T(iCurr).Include_InStats = True Then
                        FRCL = False
                        For iForw = iCurr + 1 To iLast
                            If T(iForw).Include_InStats = True Then
                                FRCL = TangentOfTwoCircles(T(iCurr).pf, T(iCurr).qf, T(iForw).pf, T(iForw).qf, TEST_FR, TEST_C)
                                If FRCL = True Then
                                    iSum += 1
                                    ReDim Preserve f_ARRAY(0 To iSum)
                                    ReDim Preserve c_array(0 To iSum)
                                    ReDim Preserve W_array(0 To iSum)
                                    f_ARRAY(iSum) = TEST_FR
                                    c_array(iSum) = TEST_C
                                    ' Widely spaced pairs dominate: with pf of 100, 150 and 300
                                    ' the weights are 50, 200 and 150, summing to 400, so the
                                    ' 100–300 pair carries half the result. A pair with equal pf
                                    ' adds nothing.
                                    W_array(iSum) = Math.Abs(T(iCurr).pf - T(iForw).pf)
                                    Sum_w += W_array(iSum)
                                End If

                            End If
                        Next


                    End If
                Next
                If iSum >= 0 Then
                    For iCurr = 0 To iSum
                        SUM_FR += f_ARRAY(iCurr) * W_array(iCurr)
                        SUM_C += c_array(iCurr) * W_array(iCurr)
                    Next
                    TEST_FR = SUM_FR / Sum_w
                    TEST_C = SUM_C / Sum_w
                    ' TEST_FR is treated as a slope, so Math.Atan turns the weighted mean into an
                    ' angle in radians; a mean slope of 0.5 gives about 0.4636.
                    Friction = Math.Atan(TEST_FR)
                    Cohesion = TEST_C
                    b = True

                End If

            Catch ex As Exception

            End Try
            Return b
        End Function

        ''' <summary>
        ''' Fits only the friction angle with Cohesion held fixed, calling TangentOfPointToCircle
        ''' once per flagged test with the fixed point at (0, Cohesion). Cohesion is read but not
        ''' changed, and one flagged test with a successful call is enough.
        ''' </summary>
        Public Function EstimateFR(ByRef T As List(Of MOD_Triaxial.TriaxialTest), ByRef Cohesion As Double, ByRef Friction As Double) As Boolean

            Dim b As Boolean
            Dim iLast As Integer
            Dim iCurr, iSum As Integer
            Dim FRCL As Boolean
            b = False
            iLast = T.Count - 1
            iSum = -1
            Dim f_ARRAY(), c_array(), W_array() As Double
            Dim TEST_C, TEST_FR, SUM_C, SUM_FR, Sum_w As Double

            Try

                For iCurr = 0 To iLast
                    If T(iCurr).Include_InStats = True Then
                        FRCL = False
                        FRCL = TangentOfPointToCircle(0.0#, Cohesion, T(iCurr).pf, 0.0#, T(iCurr).qf, TEST_FR)
                        If FRCL = True Then
                            iSum += 1
                            ReDim Preserve f_ARRAY(0 To iSum)
                            ReDim Preserve c_array(0 To iSum)
                            ReDim Preserve W_array(0 To iSum)
                            f_ARRAY(iSum) = TEST_FR
                            ' c_array holds the same fixed value each time, so its weighted mean
                            ' is simply Cohesion again and is not passed back.
                            c_array(iSum) = Cohesion
                            ' For Cohesion 10 and pf 110 the weight is 100, so tests far from the
                            ' fixed value count most.
                            W_array(iSum) = Math.Abs(T(iCurr).pf - Cohesion)
                            Sum_w += W_array(iSum)

                        End If
                    End If
                Next


                If iSum >= 0 Then
                    For iCurr = 0 To iSum
                        SUM_FR += f_ARRAY(iCurr) * W_array(iCurr)
                        SUM_C += c_array(iCurr) * W_array(iCurr)
                    Next
                    TEST_FR = SUM_FR / Sum_w
                    TEST_C = SUM_C / Sum_w
                    Friction = Math.Atan(TEST_FR)
                    b = True

                End If

            Catch ex As Exception

            End Try
            Return b
        End Function


        ''' <summary>
        ''' Fits the logarithmic p-q envelope pairwise like EstimateC_FR, but through LN1_FIT, with
        ''' q before p in each point. The weighted mean of the first output goes to A_q and of the
        ''' second to C_q, with no angle conversion.
        ''' </summary>
        Public Function EstimateC_qp_Log(ByRef T As List(Of MOD_Triaxial.TriaxialTest), ByRef C_q As Double, ByRef A_q As Double) As Boolean

            Dim b As Boolean
            Dim iLast As Integer
            Dim iCurr, iForw, iSum As Integer
            Dim FRCL As Boolean
            b = False
            iLast = T.Count - 1
            iSum = -1
            Dim f_ARRAY(), c_array(), W_array() As Double
            Dim TEST_C, TEST_FR, SUM_C, SUM_FR, Sum_w As Double
            Try

                For iCurr = 0 To iLast - 1
                    If T(iCurr).Include_InStats = True Then
                        FRCL = False
                        For iForw = iCurr + 1 To iLast
                            If T(iForw).Include_InStats = True Then

                                FRCL = LN1_FIT(T(iCurr).qf, T(iCurr).pf, T(iForw).qf, T(iForw).pf, TEST_FR, TEST_C, 1)
                                If FRCL = True Then
                                    iSum += 1
                                    ReDim Preserve f_ARRAY(0 To iSum)
                                    ReDim Preserve c_array(0 To iSum)
                                    ReDim Preserve W_array(0 To iSum)
                                    f_ARRAY(iSum) = TEST_FR
                                    c_array(iSum) = TEST_C
                                    ' Weighting is by spread in pf, as in EstimateC_FR, although
                                    ' the points reach LN1_FIT in q, p order.
                                    W_array(iSum) = Math.Abs(T(iCurr).pf - T(iForw).pf)
                                    Sum_w += W_array(iSum)
                                End If

                            End If
                        Next


                    End If
                Next
                If iSum >= 0 Then
                    For iCurr = 0 To iSum
                        SUM_FR += f_ARRAY(iCurr) * W_array(iCurr)
                        SUM_C += c_array(iCurr) * W_array(iCurr)
                    Next
                    TEST_FR = SUM_FR / Sum_w
                    TEST_C = SUM_C / Sum_w
                    A_q = TEST_FR
                    C_q = TEST_C
                    b = True


                End If
            Catch ex As Exception

            End Try
            Return b
        End Function

        ''' <summary>
        ''' Holds the intercept at Cohesion and pairs each flagged test with the fixed point q =
        ''' Cohesion at p = 0. C_q returns Cohesion unchanged and A_q the weighted mean of the first
        ''' LN1_FIT output.
        ''' </summary>
        Public Function EstimateFR_qp_Log(ByRef T As List(Of MOD_Triaxial.TriaxialTest), ByRef Cohesion As Double, ByRef C_q As Double, ByRef A_q As Double) As Boolean


            Dim iBACK As Integer
            Dim iLast As Integer
            Dim iCurr, iSum As Integer
            Dim b As Boolean = False
            iLast = T.Count - 1
            iSum = -1
            Dim f_ARRAY(), c_array(), W_array() As Double
            Dim TEST_C, TEST_FR, SUM_C, SUM_FR, Sum_w As Double
            Try
                Dim FRCL As Boolean
                For iCurr = 0 To iLast
                    If T(iCurr).Include_InStats = True Then

                        FRCL = LN1_FIT(Cohesion, 0.0#, T(iCurr).qf, T(iCurr).pf, TEST_FR, TEST_C, 1)
                        If FRCL = True Then
                            iSum += 1
                            ReDim Preserve f_ARRAY(0 To iSum)
                            ReDim Preserve c_array(0 To iSum)
                            ReDim Preserve W_array(0 To iSum)
                            f_ARRAY(iSum) = TEST_FR
                            c_array(iSum) = Cohesion
                            ' Since the fixed point sits at p = 0, the weight is just |pf|; a test
                            ' at pf 200 counts twice as much as one at pf 100.
                            W_array(iSum) = Math.Abs(0.0# - T(iCurr).pf)
                            Sum_w += W_array(iSum)
                        End If

                    End If
                Next
                If iSum >= 0 Then
                    For iBACK = 0 To iSum
                        SUM_FR += f_ARRAY(iBACK) * W_array(iBACK)
                        SUM_C += c_array(iBACK) * W_array(iBACK)
                    Next
                    TEST_FR = SUM_FR / Sum_w
                    TEST_C = SUM_C / Sum_w
                    A_q = TEST_FR
                    ' The returned intercept is the fixed input; the weighted mean in TEST_C
                    ' equals it anyway, as every c_array entry holds Cohesion.
                    C_q = Cohesion
                    b = True
                End If

            Catch ex As Exception

            End Try
            Return b
        End Function


    End Class

End Module
End Namespace
