' Builds the plain-text sections of a soil statistical estimation report, each function returning
' one CRLF-joined string for a caller to assemble: an introduction, a count of SPT records, the
' assumptions of one estimation set, the summaries of its distribution sets, and a fixed
' disclaimer. The class holds no fields, so the functions can be called in any order and each
' result depends only on its arguments and the equation reference lookup. Set-specific functions
' resolve the set's stored integer indices against the boring and soil lists passed in, so those
' lists must be the ones the indices were built from.
Namespace DEEPEX2014
Module MOD_SoilStatisticReportGen

#Region "soil statistical report class"

    Public Class SoilStatisticReportGen

        ''' <summary>
        ''' A non-empty list reports the number of sets. An empty list falls back to generic
        ''' wording.
        ''' </summary>
        Function GenerateReportIntro(ByRef v As List(Of MOD_SoilStatisticalSettings.SoilEstimationSet)) As String

            Dim S As String = "This section presents the procedure utilized for estimating various soil properties based on" & vbCrLf
            S += "available soil investigation data."
            If v.Count > 0 Then
                S += vbCrLf
                ' With three sets this reads "Estimation is examined for 3 different statistical
                ' analysis set definitions.", followed by a line pointing to the per-set sections.
                S += "Estimation is examined for " & CStr(v.Count) & " different statistical analysis set definitions." & vbCrLf
                S += "Assumptions, references, and results for each different set are presented in the following sections." & vbCrLf
            Else
                S += vbCrLf & "Assumptions, references, and results for each " & vbCrLf
                S += "parameter are presented in the following sections." & vbCrLf
            End If

            Return S
        End Function

        ''' <summary>
        ''' The record count comes from the array's upper bound, so an array with bounds 0 to 11
        ''' reports 12 records and the contents of the records are never read.
        ''' </summary>
        Function GenerateAvailableDataInformation(ByRef MySPT() As MOD_SPT.SPT_Record) As String

            ' The -1 default makes a missing array report 0 records.
            Dim MXINDEX As Integer = -1
            Dim T As String
            If MySPT IsNot Nothing Then MXINDEX = MySPT.GetUpperBound(0)

            ' Concatenating onto an unassigned string treats it as empty in VB.
            T += "The evaluation includes results from " & CStr(MXINDEX + 1) & "  SPT records." & vbCrLf

            Return T
        End Function

        ''' <summary>
        ''' Writes the set name, then which borings and soil types the set covers, then, only when
        ''' OptionIncludeEquations is True, the equation references grouped by property type.
        ''' </summary>
        Function GenerateReportTextAssumptions(ByRef v As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef B As List(Of MOD_BoringClass.Boring),
                                               ByRef MySL As List(Of MODsoils.Soil), OptionIncludeEquations As Boolean) As String

            Dim S As String
            S += "The following section presents a list of assumptions for estimating soil properties, according" & vbCrLf
            S += "with parameters defined in set " & v.Name & "." & vbCrLf

            Dim Q As String
            ' Empty boring and soil lists both mean all records are used. Otherwise the list
            ' entries are indices into B and MySL.
            If v.ListOfBorings.Count = 0 And v.ListOfSoilTypes.Count = 0 Then
                S += "The evaluation examines all available borehole records and soil types." & vbCrLf
            Else

                ' When borings are listed, Q only changes the heading wording. For example, two
                ' borings and one soil type print the heading, a blank line, two Borehole lines,
                ' another blank line and one Soil type line.
                If v.ListOfBorings.Count > 0 Then
                    Q = " for all soil types"
                    If v.ListOfSoilTypes.Count > 0 Then Q = " and for specific soil types"
                    S += "The evaluation examines the following borehole records" & Q & ":" & vbCrLf

                    S += vbCrLf
                    For I = 0 To v.ListOfBorings.Count - 1
                        ' Each stored value is used as a position in B, so a value outside B's
                        ' range makes the List indexer throw ArgumentOutOfRangeException instead
                        ' of skipping the entry.
                        S += "Borehole: " & B(v.ListOfBorings(I)).Name & vbCrLf
                    Next

                    If v.ListOfSoilTypes.Count > 0 Then
                        S += vbCrLf
                        For I = 0 To v.ListOfSoilTypes.Count - 1
                            S += "Soil type: " & MySL(v.ListOfSoilTypes(I)).Name & vbCrLf
                        Next
                    End If
                Else

                    ' Reached only when borings are unrestricted but soil types are listed, so the
                    ' heading says all borehole records.
                    S += "The evaluation examines the following soil types for all borehole records:" & vbCrLf
                    S += vbCrLf
                    For I = 0 To v.ListOfSoilTypes.Count - 1
                        S += "Soil type: " & MySL(v.ListOfSoilTypes(I)).Name & vbCrLf
                    Next

                End If
            End If

            If OptionIncludeEquations = True Then
                ' The equation number is shared across all four groups, so numbering runs on
                ' through density, friction angle, undrained strength and elasticity, in that
                ' order.
                Dim REFINDEX As Integer = 0
                ' The general type codes checked here are 2, 0, 1 and 4, in that order, and the
                ' heading order follows them.
                If v.ContainsGeneralTypeEquation(2) Then
                    S += vbCrLf
                    S += "Soil density and total unit weights determined in accordance with:" & vbCrLf
                    ' The one-argument call decides whether the heading is written at all, and the
                    ' two-argument call filters each entry of ListEq, so entries keep their ListEq
                    ' order within the group. For example, two density equations followed by one
                    ' friction equation are printed as Equation 1 and 2 under density and Equation
                    ' 3 under friction.
                    For Each E As Integer In v.ListEq
                        If v.ContainsGeneralTypeEquation(2, E) Then
                            REFINDEX += 1
                            ' The printed text is looked up by the equation's identifier E, not by
                            ' REFINDEX, which only numbers lines within this report section.
                            S += "Equation " & CStr(REFINDEX) & ": " & MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(E) & vbCrLf
                        End If
                    Next
                End If

                If v.ContainsGeneralTypeEquation(0) Then
                    S += vbCrLf
                    S += "Internal soil friction angle determined in accordance with:" & vbCrLf
                    For Each E As Integer In v.ListEq
                        If v.ContainsGeneralTypeEquation(0, E) Then
                            REFINDEX += 1
                            S += "Equation " & CStr(REFINDEX) & ": " & MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(E) & vbCrLf
                        End If
                    Next
                End If

                If v.ContainsGeneralTypeEquation(1) Then
                    S += vbCrLf
                    S += "Undrained shear strengths determined in accordance with:" & vbCrLf
                    For Each E As Integer In v.ListEq
                        If v.ContainsGeneralTypeEquation(1, E) Then
                            REFINDEX += 1
                            S += "Equation " & CStr(REFINDEX) & ": " & MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(E) & vbCrLf
                        End If
                    Next
                End If

                If v.ContainsGeneralTypeEquation(4) Then
                    S += vbCrLf
                    S += "Soil elasticity moduli determined in accordance with:" & vbCrLf
                    For Each E As Integer In v.ListEq
                        If v.ContainsGeneralTypeEquation(4, E) Then
                            REFINDEX += 1
                            S += "Equation " & CStr(REFINDEX) & ": " & MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(E) & vbCrLf
                        End If
                    Next
                End If

            End If

            Return S
        End Function

        ''' <summary>
        ''' Delegates each set's text to its own ReturnSummaryString, passing the soil list, boring
        ''' list and project information so that the summary can resolve names and project details.
        ''' </summary>
        Function GenerateReportDistributionSets(ByRef v As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef B As List(Of MOD_BoringClass.Boring),
                                                ByRef MySL As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation) As String


            ' With no distribution sets, the whole section is left out, heading included.
            If v.DistributionSets.Count = 0 Then Return ""

            Dim S As String
            S += "The following section summarizes results obtained from the statistical soil property estimation:" & vbCrLf
            ' Summaries appear in the order they are stored in DistributionSets.
            For Each M In v.DistributionSets
                ' Each summary is followed by a blank line to separate the sets in the report.
                S += M.ReturnSummaryString(MySL, B, MyI)
                S += vbCrLf
            Next

            Return S
        End Function

        ''' <summary>
        ''' Returns the same fixed text on every call. Unlike the other sections, it ends without a
        ''' trailing line break, so the caller has to add any separation that follows it.
        ''' </summary>
        Function GenerateDisclaimerSection() As String


            Dim S As String

            S = " SPT and other included correlations produce approximate estimates of soil parameters. SPT and other correlations " & vbCrLf
            S += "inherently carry a degree of uncertainty. Ideally, SPT and other insitu tests should be accompanied by a thorough " & vbCrLf
            S += "geotechnical insitu and laboratory investigation program. Thus, considerable engineering judgement is required in" & vbCrLf
            S += "proper parameters for design. As such, final selection is the sole responsibility of the design engineer."


            Return S
        End Function

    End Class

#End Region

End Module
End Namespace
