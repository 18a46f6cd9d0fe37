' Estimates pile unit side friction and tip resistance from a cone resistance qC by looking up
' curves held in two lists of CPT_PileMethod objects. The constructor fills CapMethodsFS for side
' friction and TipMethodsFS for tip resistance, and every later call indexes those lists by curve
' number. Return_fs maps a section type to a pile type, then Return_fsBase asks
' SideCurvesApplicable which side curves fit the soil and qC and averages their values.
' Return_qUlt picks one tip curve from the soil type alone. Both results default to 0 when no
' curve is found.
Namespace DEEPEX2014
Module MOD_CPT_LPC_Method

    Class CPT_LPC_method
        ''' <summary>
        ''' Side-friction curves, indexed by the SIDE_ curve constants; filled once in the
        ''' constructor and read by Return_fsBase.
        ''' </summary>
        Public CapMethodsFS As New List(Of CPT_PileMethod)
        ''' <summary>
        ''' Tip-resistance curves, indexed by Tip_ClaySilts and Tip_SandGravel and read by
        ''' Return_qUlt.
        ''' </summary>
        Public TipMethodsFS As New List(Of CPT_PileMethod)


        ''' <summary>
        ''' Curve numbers for clays and silts; each value is used directly as a position in
        ''' CapMethodsFS.
        ''' </summary>
        Public Const SIDE_ClaysSilts_Curve1 = 0
        Public Const SIDE_ClaysSilts_Curve2 = 1
        Public Const SIDE_ClaysSilts_Curve3 = 3

        ''' <summary>
        ''' Curve numbers for sands and gravels, also used as positions in CapMethodsFS.
        ''' </summary>
        Public Const SIDE_SandsGravel_Curve1 = 4
        Public Const SIDE_SandsGravel_Curve2 = 5
        Public Const SIDE_SandsGravel_Curve3 = 6
        Public Const SIDE_SandsGravel_Curve4 = 7

        ''' <summary>
        ''' Pile types returned by ReturnLPCL_PileType; type C forces sand curve 2 in
        ''' SideCurvesApplicable once qC exceeds the first threshold.
        ''' </summary>
        Public Const LPLC_PILE_TYPE_A = 0
        Public Const LPLC_PILE_TYPE_B = 1
        Public Const LPLC_PILE_TYPE_C = 2

        ''' <summary>
        ''' Positions in TipMethodsFS chosen by soil type in Return_qUlt.
        ''' </summary>
        Public Const Tip_ClaySilts = 0
        Public Const Tip_SandGravel = 1

        ''' <summary>
        ''' Both lists are filled here, so every lookup after construction finds its curves.
        ''' </summary>
        Sub New()

            SetUpSideMethods()
            SetUpTipMethods()

        End Sub

        ''' <summary>
        ''' A local CPT_PileMethod serves only to fill CapMethodsFS; the order it adds curves in
        ''' decides which curve each SIDE_ constant reaches.
        ''' </summary>
        Sub SetUpSideMethods()
            Dim CPT_Method As New CPT_PileMethod

            CPT_Method.SetSideMethods_LPCL(CapMethodsFS)

        End Sub

        ''' <summary>
        ''' Fills TipMethodsFS the same way, so its order must match the Tip_ constants.
        ''' </summary>
        Sub SetUpTipMethods()
            Dim CPT_Method As New CPT_PileMethod

            CPT_Method.SetTipMethods_LPCL(TipMethodsFS)

        End Sub
        ''' <summary>
        ''' Section 9 maps to type B, section 7 to type C, and every other section to type A.
        ''' </summary>
        Function ReturnLPCL_PileType(ByRef PILE_SECTION As Integer) As Integer
            Select Case PILE_SECTION
                Case 9
                    Return LPLC_PILE_TYPE_B
                Case 7
                    Return LPLC_PILE_TYPE_C
                Case Else
                    Return LPLC_PILE_TYPE_A
            End Select
        End Function
        ''' <summary>
        ''' Chooses side-friction curve numbers for a soil and qC: soil types 1 and 2 use the clay
        ''' and silt thresholds, 0 and 3 the sand and gravel ones. For clays, two curves come back
        ''' when qC lies strictly between qC1 and qC2, so the caller can average them.
        ''' </summary>
        Function SideCurvesApplicable(ByRef LPC_PILE_TYPE As Integer, ByRef qC As Double, ByRef SOIL_TYPE As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PERCENT_FINES As Double,
                                      ByRef PlasticityIndex As Double) As List(Of Integer)
            Dim CurvesApplicable As New List(Of Integer)
            Select Case SOIL_TYPE
                Case 1, 2
                    ' Thresholds in the units of UnitSystem 2; for example qC = 1000 in that
                    ' system lies between 700 and 1200, so curves 1 and 2 are both returned.
                    Dim qC1 As Double = 700
                    Dim qC2 As Double = 1200
                    Dim qC3 As Double = 2500

                    '/////////////////flip between US and SI//////////////
                    If MyI.UnitSystem <> 2 Then
                        ' Thresholds are written for UnitSystem 2 and scaled for any other system
                        ' by the ratio of the S factors at index 1 and at UnitSystem - 1.
                        qC1 = qC1 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
                        qC2 = qC2 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
                        qC3 = qC3 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
                    End If

                    If qC <= qC1 Then
                        CurvesApplicable.Add(SIDE_ClaysSilts_Curve1)
                    ElseIf qC >= qC3 Then
                        ' At or above qC3, fines from 51 to 80 percent select curve 3; any other
                        ' fines value takes curve 2, since qC3 is above qC2.
                        If PERCENT_FINES >= 51 And PERCENT_FINES <= 80 Then
                            CurvesApplicable.Add(SIDE_ClaysSilts_Curve3)
                        ElseIf qC >= qC2 Then
                            CurvesApplicable.Add(SIDE_ClaysSilts_Curve2)
                        ElseIf qC1 < qC And qC < qC2 Then
                            CurvesApplicable.Add(SIDE_ClaysSilts_Curve1)
                            CurvesApplicable.Add(SIDE_ClaysSilts_Curve2)
                        Else
                            Debug.Assert(False)
                        End If

                    ElseIf qC >= qC2 Then
                        CurvesApplicable.Add(SIDE_ClaysSilts_Curve2)
                    ElseIf qC1 < qC And qC < qC2 Then
                        CurvesApplicable.Add(SIDE_ClaysSilts_Curve1)
                        CurvesApplicable.Add(SIDE_ClaysSilts_Curve2)
                    End If

                    ' Soil types 1 and 2 must always yield a curve; a soil type outside 0 to 3
                    ' leaves the list empty and Return_fsBase returns 0.
                    Debug.Assert(CurvesApplicable.Count > 0)
                Case 0, 3
                    ' Sand and gravel thresholds, scaled below in the same way as the clay ones.
                    Dim qC1 As Double = 3500
                    Dim qC2 As Double = 7500

                    '/////////////////flip between US and SI//////////////
                    If MyI.UnitSystem <> 2 Then
                        qC1 = qC1 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
                        qC2 = qC2 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S

                    End If

                    ' Low qC takes curve 1 for any pile type; above qC1 a type C pile takes curve
                    ' 2, and other types take curve 2 up to qC2 and curve 3 beyond. For example qC
                    ' = 5000 on a type A pile in UnitSystem 2 gives curve 2.
                    If qC <= qC1 Then
                        CurvesApplicable.Add(SIDE_SandsGravel_Curve1)
                    ElseIf (LPC_PILE_TYPE = LPLC_PILE_TYPE_B And 0) Then
                        CurvesApplicable.Add(SIDE_SandsGravel_Curve1)
                    ElseIf LPC_PILE_TYPE = LPLC_PILE_TYPE_C Then
                        CurvesApplicable.Add(SIDE_SandsGravel_Curve2)
                    ElseIf qC <= qC2 Then
                        CurvesApplicable.Add(SIDE_SandsGravel_Curve2)
                    Else
                        CurvesApplicable.Add(SIDE_SandsGravel_Curve3)
                    End If


            End Select

            Return CurvesApplicable
        End Function
        ''' <summary>
        ''' Entry point for side friction: converts the section type to a pile type, then passes the
        ''' Soil's type, fines and plasticity index on.
        ''' </summary>
        Function Return_fs(ByRef CONC_SECTION_TYPE As Integer, ByRef qC As Double, ByRef SL As Soil, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim LPC_PILE_TYPE As Integer = ReturnLPCL_PileType(CONC_SECTION_TYPE)

            Return Return_fsBase(LPC_PILE_TYPE, qC, SL.SoilType, MyI, SL.PercentFines, SL.PIindex)
        End Function
        ''' <summary>
        ''' Mean of the applicable curves' values; for example two curves returning 30 and 50 give
        ''' 40.
        ''' </summary>
        Function Return_fsBase(ByRef LPC_PILE_TYPE As Integer, ByRef qC As Double, ByRef SOIL_TYPE As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PERCENT_FINES As Double,
                                      ByRef PlasticityIndex As Double) As Double
            Dim fsValues As New List(Of Double)
            Dim CurvesApplicable As New List(Of Integer)
            Dim tempCapacity As Double

            CurvesApplicable = SideCurvesApplicable(LPC_PILE_TYPE, qC, SOIL_TYPE, MyI, PERCENT_FINES, PlasticityIndex)

            ' Returns 0 when no curve applies.
            If CurvesApplicable.Count > 1 Then
                For i As Integer = 0 To CurvesApplicable.Count - 1
                    ' Curve numbers index CapMethodsFS directly, so the side constants must match
                    ' list positions as filled by SetSideMethods_LPCL.
                    tempCapacity = CapMethodsFS(CurvesApplicable(i)).CapMethods(0).ReturnVal(qC, MyI)
                    fsValues.Add(tempCapacity)
                    ' Return_fsBase starts at 0, so this sums the curves before the division below
                    ' averages them.
                    Return_fsBase += tempCapacity
                Next i
                Return_fsBase /= CurvesApplicable.Count
            ElseIf CurvesApplicable.Count = 1 Then
                ' A single curve's value is returned as is, without division.
                Return_fsBase = CapMethodsFS(CurvesApplicable(0)).CapMethods(0).ReturnVal(qC, MyI)
            End If


        End Function
        ''' <summary>
        ''' Tip resistance depends only on soil type and qC; pile type plays no part here.
        ''' </summary>
        Function Return_qUlt(ByRef qC As Double, ByRef SOIL_TYPE As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ' -1 marks an unknown soil type, which skips the lookup and returns 0.
            Dim TipCurve As Integer = -1

            Select Case SOIL_TYPE
                Case 1, 2
                    TipCurve = Tip_ClaySilts
                Case 0, 3
                    TipCurve = Tip_SandGravel
            End Select

            If TipCurve >= 0 Then
                ' Uses the first method of the chosen tip curve, so TipMethodsFS must hold at
                ' least two entries in the order set by SetTipMethods_LPCL.
                Return_qUlt = TipMethodsFS(TipCurve).CapMethods(0).ReturnVal(qC, MyI)
            End If

        End Function


    End Class

End Module
End Namespace
