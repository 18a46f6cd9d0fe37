' Holds nine risk-factor scores for a pile design and combines them into a single weighted average
' risk rating. That rating can then be mapped to a text band and a reduction factor.
' Return_AverageRiskRating branches on RiskMethod: method 1 computes the weighted mean with fixed
' weights, and any other value yields -1. PHI_gb_AS2159 and Return_RiskDescription are shared
' lookups that map a rating to a value in half-unit or one-unit bands. WriteToXML and ReadFromXML
' persist the same fields by element name, Clone copies them, and GenerateTable and EmbedTable lay
' them out as two-column string grids.
Namespace DEEPEX2014
Module MOD_RiskRatingClass
    '-------------------------------------------------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Class PileRiskRating

        '' Risk rating
        Public RiskMethod As Integer
        ''' <summary>
        ''' Copied, saved and loaded with the other fields, but no method in this class reads it, so
        ''' callers pass it to PHI_gb_AS2159 themselves.
        ''' </summary>
        Public IsHighRedundancy As Boolean

        ''' <summary>
        ''' The Select Case blocks below test the literals 0 and 1 rather than these constants, so
        ''' changing a constant's value does not change their behaviour.
        ''' </summary>
        Public Const RiskMethod_None As Integer = 0
        Public Const Risk_Method_AS2159_2009 As Integer = 1

        ''' <summary>
        ''' Factor scores on the 1-5 scale shown in the table header; these defaults are what a new
        ''' instance keeps for any element ReadFromXML does not find. With all defaults,
        ''' Return_AverageRiskRating_AS2159_Code gives 47.5 / 14.5, about 3.28.
        ''' </summary>
        Public GeologicalComplexity As Double = 3
        Public ExtendGroundInvestigation As Double = 3
        Public AmountAndQualityOfGeotechnicalData As Double = 5
        Public ExperienceWithSimilar As Double = 3
        Public MethodOfAssesmentGeotechParameters As Double = 3
        Public DesignAdoptedMethod As Double = 2
        Public MethodOfUtilizingInSituAndInstallation As Double = 3
        Public LevelOfConstructionControl As Double = 3
        Public LevelOfPerfomanceMonitoringAfterConstruction As Double = 5

        ''' <summary>
        ''' Any RiskMethod other than 0 or 1 falls through to an empty string.
        ''' </summary>
        Public Function ReturnDescription() As String

            Select Case Me.RiskMethod
                Case 0
                    Return "Not selected"
                Case 1 ' as 2159
                    Return "AS 2159-2009"
            End Select

            Return ""

        End Function

        ' Function
        Public Function Clone() As PileRiskRating

            ' Assigning to the function name sets the return value, and every field here is a
            ' value type, so the copy does not share state with the source; a new field must be
            ' added here as well as in WriteToXML and ReadFromXML.
            Clone = New PileRiskRating
            Clone.RiskMethod = RiskMethod
            Clone.IsHighRedundancy = IsHighRedundancy
            Clone.GeologicalComplexity = GeologicalComplexity
            Clone.ExtendGroundInvestigation = ExtendGroundInvestigation
            Clone.AmountAndQualityOfGeotechnicalData = AmountAndQualityOfGeotechnicalData
            Clone.ExperienceWithSimilar = ExperienceWithSimilar
            Clone.MethodOfAssesmentGeotechParameters = MethodOfAssesmentGeotechParameters
            Clone.DesignAdoptedMethod = DesignAdoptedMethod
            Clone.MethodOfUtilizingInSituAndInstallation = MethodOfUtilizingInSituAndInstallation
            Clone.LevelOfConstructionControl = LevelOfConstructionControl
            Clone.LevelOfPerfomanceMonitoringAfterConstruction = LevelOfPerfomanceMonitoringAfterConstruction

        End Function

        ''' <summary>
        ''' Returns -1 when RiskMethod is not 1, including 0 ("Not selected"); callers must check
        ''' for it, because PHI_gb_AS2159 would treat -1 as at or below 1.5 and return its highest
        ''' factor.
        ''' </summary>
        Public Function Return_AverageRiskRating() As Double

            Select Case RiskMethod

                Case 1
                    Return Return_AverageRiskRating_AS2159_Code()

            End Select

            Return -1

        End Function

        Public Function Return_AverageRiskRating_AS2159_Code() As Double

            ' Nine weights, indexes 0 to 8, one per factor in the order of the additions below.
            Dim W(8) As Double
            Dim WT, ARR As Double

            W(0) = 2 : W(1) = 2 : W(2) = 2 : W(3) = 1 : W(4) = 2 : W(5) = 1 : W(6) = 2 : W(7) = 2 : W(8) = 0.5

            ' The weighted sum is divided by WT, so the result is a weighted mean of the scores;
            ' if WT is the plain sum of W it is 14.5.
            WT = Mod_Math.ArraySum(W)


            ' ARR starts at 0 because numeric locals default to zero; with the default scores the
            ' products add to 6+6+10+3+6+2+6+6+2.5 = 47.5.
            ARR += W(0) * GeologicalComplexity
            ARR += W(1) * ExtendGroundInvestigation
            ARR += W(2) * AmountAndQualityOfGeotechnicalData
            ARR += W(3) * ExperienceWithSimilar
            ARR += W(4) * MethodOfAssesmentGeotechParameters
            ARR += W(5) * DesignAdoptedMethod
            ARR += W(6) * MethodOfUtilizingInSituAndInstallation
            ARR += W(7) * LevelOfConstructionControl
            ARR += W(8) * LevelOfPerfomanceMonitoringAfterConstruction

            ' Dividing by the total weight keeps the result inside the range of the scores, for
            ' example all scores 3 give exactly 3.
            ARR /= WT

            Return ARR

        End Function

        ''' <summary>
        ''' Numbers and booleans are converted to text by implicit conversion, and the element names
        ''' must match the Case labels in ReadFromXML for the values to load back; ID is only
        ''' written as an attribute.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)

            x.WriteStartElement("PileRiskRating")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("RiskMethod", Me.RiskMethod)
            x.WriteElementString("IsHighRedundancy", Me.IsHighRedundancy)
            ''
            x.WriteElementString("GeologicalComplexity", Me.GeologicalComplexity)
            x.WriteElementString("ExtendGroundInvestigation", Me.ExtendGroundInvestigation)
            x.WriteElementString("AmountAndQualityOfGeotechnicalData", Me.AmountAndQualityOfGeotechnicalData)
            x.WriteElementString("ExperienceWithSimilar", Me.ExperienceWithSimilar)
            x.WriteElementString("MethodOfAssesmentGeotechParameters", Me.MethodOfAssesmentGeotechParameters)
            x.WriteElementString("DesignAdoptedMethod", Me.DesignAdoptedMethod)
            x.WriteElementString("MethodOfUtilizingInSituAndInstallation", Me.MethodOfUtilizingInSituAndInstallation)
            x.WriteElementString("LevelOfConstructionControl", Me.LevelOfConstructionControl)
            x.WriteElementString("LevelOfPerfomanceMonitoringAfterConstruction", Me.LevelOfPerfomanceMonitoringAfterConstruction)

            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Expects the child nodes of a PileRiskRating element. Unknown names are skipped and
        ''' missing ones leave the current values, and the implicit text-to-number or
        ''' text-to-Boolean conversion throws if the text cannot be parsed.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)

            For Each xc As System.Xml.XmlNode In xl

                Select Case xc.LocalName
                    Case "RiskMethod" : Me.RiskMethod = xc.InnerText
                    Case "IsHighRedundancy" : Me.IsHighRedundancy = xc.InnerText
                        ''-----------------------------------------------------------------------------------
                    Case "GeologicalComplexity" : Me.GeologicalComplexity = xc.InnerText
                    Case "ExtendGroundInvestigation" : Me.ExtendGroundInvestigation = xc.InnerText
                    Case "AmountAndQualityOfGeotechnicalData" : Me.AmountAndQualityOfGeotechnicalData = xc.InnerText
                    Case "ExperienceWithSimilar" : Me.ExperienceWithSimilar = xc.InnerText

                    Case "MethodOfAssesmentGeotechParameters" : Me.MethodOfAssesmentGeotechParameters = xc.InnerText
                    Case "DesignAdoptedMethod" : Me.DesignAdoptedMethod = xc.InnerText
                    Case "MethodOfUtilizingInSituAndInstallation" : Me.MethodOfUtilizingInSituAndInstallation = xc.InnerText
                    Case "LevelOfConstructionControl" : Me.LevelOfConstructionControl = xc.InnerText
                    Case "LevelOfPerfomanceMonitoringAfterConstruction" : Me.LevelOfPerfomanceMonitoringAfterConstruction = xc.InnerText


                End Select

            Next

        End Sub

        '' Class describing risk rating

        Public Shared Function PHI_gb_AS2159(ByRef ARR As Double, ByVal IsHighRedundancy As Boolean) As Double

            ' Each band includes its upper edge, so 2.0 gives 0.7, not 0.64; a rating of about
            ' 3.28 falls in the band above 3.0 and up to 3.5 and returns 0.56 here or 0.48 in the
            ' other branch. Anything above 4.5 gets the lowest factor.
            If IsHighRedundancy Then

                If ARR <= 1.5 Then
                    Return 0.76

                ElseIf ARR > 1.5 And ARR <= 2 Then
                    Return 0.7

                ElseIf ARR > 2.0 And ARR <= 2.5 Then
                    Return 0.64

                ElseIf ARR > 2.5 And ARR <= 3.0 Then
                    Return 0.6

                ElseIf ARR > 3.0 And ARR <= 3.5 Then
                    Return 0.56

                ElseIf ARR > 3.5 And ARR <= 4.0 Then
                    Return 0.53

                ElseIf ARR > 4.0 And ARR <= 4.5 Then
                    Return 0.5

                Else

                    Return 0.47

                End If

            Else
                ' low redundancy

                If ARR <= 1.5 Then
                    ' Same band edges as the high-redundancy branch, with each returned factor
                    ' lower than its high-redundancy counterpart.
                    Return 0.67

                ElseIf ARR > 1.5 And ARR <= 2 Then
                    Return 0.61

                ElseIf ARR > 2.0 And ARR <= 2.5 Then
                    Return 0.56

                ElseIf ARR > 2.5 And ARR <= 3.0 Then
                    Return 0.52

                ElseIf ARR > 3.0 And ARR <= 3.5 Then
                    Return 0.48

                ElseIf ARR > 3.5 And ARR <= 4.0 Then
                    Return 0.45

                ElseIf ARR > 4.0 And ARR <= 4.5 Then
                    Return 0.42

                Else

                    Return 0.4

                End If

            End If

        End Function

        ''' <summary>
        ''' Whole-number scores map one to one: 1 Very low, 2 Low, 3 Moderate, 4 High, 5 Very high.
        ''' A score of 2.5 still counts as Low because the upper edges are inclusive.
        ''' </summary>
        Public Shared Function Return_RiskDescription(ByRef ARR As Double) As String

            If ARR <= 1.5 Then
                Return "Very low"

            ElseIf ARR > 1.5 And ARR <= 2.5 Then
                Return "Low"

            ElseIf ARR > 2.5 And ARR <= 3.5 Then
                Return "Moderate"

            ElseIf ARR > 3.5 And ARR <= 4.5 Then
                Return "High"

            Else

                Return "Very high"

            End If

        End Function

        Public Function GenerateTable() As String(,)

            ' The first index is the column (0 label, 1 value) and the second is the row, giving 2
            ' columns by 10 rows: one header and nine factors.
            Dim s(1, 9) As String

            ' na nultej line zadanie
            s(0, 0) = "Risk factor"
            s(1, 0) = "Risk (1-5)"

            ' ir starts at 0 and is incremented before each write, so the factors fill rows 1 to 9
            ' and the header row stays at 0.
            Dim ir As Integer

            ir += 1 : s(0, ir) = "Geological complexity" : s(1, ir) = CStr(GeologicalComplexity) & ": " & Return_RiskDescription(GeologicalComplexity)
            ir += 1 : s(0, ir) = "Extend geo investigation" : s(1, ir) = CStr(ExtendGroundInvestigation) & ": " & Return_RiskDescription(ExtendGroundInvestigation)
            ir += 1 : s(0, ir) = "Amount/quality geo invest." : s(1, ir) = CStr(AmountAndQualityOfGeotechnicalData) & ": " & Return_RiskDescription(AmountAndQualityOfGeotechnicalData)
            ir += 1 : s(0, ir) = "Similar design experience" : s(1, ir) = CStr(ExperienceWithSimilar) & ": " & Return_RiskDescription(ExperienceWithSimilar)
            ir += 1 : s(0, ir) = "Assesment geo parameters" : s(1, ir) = CStr(MethodOfAssesmentGeotechParameters) & ": " & Return_RiskDescription(MethodOfAssesmentGeotechParameters)
            ir += 1 : s(0, ir) = "Design method" : s(1, ir) = CStr(DesignAdoptedMethod) & ": " & Return_RiskDescription(DesignAdoptedMethod)
            ir += 1 : s(0, ir) = "Insitu data/installation" : s(1, ir) = CStr(MethodOfUtilizingInSituAndInstallation) & ": " & Return_RiskDescription(MethodOfUtilizingInSituAndInstallation)
            ir += 1 : s(0, ir) = "Construction control" : s(1, ir) = CStr(LevelOfConstructionControl) & ": " & Return_RiskDescription(LevelOfConstructionControl)
            ir += 1 : s(0, ir) = "Performance monitoring" : s(1, ir) = CStr(LevelOfPerfomanceMonitoringAfterConstruction) & ": " & Return_RiskDescription(LevelOfPerfomanceMonitoringAfterConstruction)

            Return s

        End Function

        ''' <summary>
        ''' Appends a header row and nine factor rows starting at i + 1, leaving i on the last row
        ''' written so the caller can continue after it. s must have room for at least i + 10 in its
        ''' second dimension or the writes go out of range.
        ''' </summary>
        Public Sub EmbedTable(ByRef s As String(,), ByRef i As Integer)

            ' na nultej line zadanie
            i += 1 : s(0, i) = "Risk factor" : s(1, i) = "Risk (1-5)"
            ' Each value cell reads like "3: Moderate", the raw score followed by its band from
            ' Return_RiskDescription.
            i += 1 : s(0, i) = "Geological complexity" : s(1, i) = CStr(GeologicalComplexity) & ": " & Return_RiskDescription(GeologicalComplexity)
            i += 1 : s(0, i) = "Extend geo investigation" : s(1, i) = CStr(ExtendGroundInvestigation) & ": " & Return_RiskDescription(ExtendGroundInvestigation)
            i += 1 : s(0, i) = "Amount/quality geo invest." : s(1, i) = CStr(AmountAndQualityOfGeotechnicalData) & ": " & Return_RiskDescription(AmountAndQualityOfGeotechnicalData)
            i += 1 : s(0, i) = "Similar design experience" : s(1, i) = CStr(ExperienceWithSimilar) & ": " & Return_RiskDescription(ExperienceWithSimilar)
            i += 1 : s(0, i) = "Assesment geo parameters" : s(1, i) = CStr(MethodOfAssesmentGeotechParameters) & ": " & Return_RiskDescription(MethodOfAssesmentGeotechParameters)
            i += 1 : s(0, i) = "Design method" : s(1, i) = CStr(DesignAdoptedMethod) & ": " & Return_RiskDescription(DesignAdoptedMethod)
            i += 1 : s(0, i) = "Insitu data/installation" : s(1, i) = CStr(MethodOfUtilizingInSituAndInstallation) & ": " & Return_RiskDescription(MethodOfUtilizingInSituAndInstallation)
            i += 1 : s(0, i) = "Construction control" : s(1, i) = CStr(LevelOfConstructionControl) & ": " & Return_RiskDescription(LevelOfConstructionControl)
            ' The last factor row ends at the original i + 10, which is where i is left when the
            ' sub returns.
            i += 1 : s(0, i) = "Performance monitoring" : s(1, i) = CStr(LevelOfPerfomanceMonitoringAfterConstruction) & ": " & Return_RiskDescription(LevelOfPerfomanceMonitoringAfterConstruction)


        End Sub

    End Class

End Module
End Namespace
