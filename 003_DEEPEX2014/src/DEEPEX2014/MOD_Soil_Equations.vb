' Holds the choices for estimating soil parameters from SPT and CPT data, and carries them between
' instances, a delimited text format and XML. The text reader must mirror the writer field for
' field and version threshold for version threshold. The XML reader matches elements by name, so
' missing elements leave the current values untouched.
Imports System.Xml


Namespace DEEPEX2014
Public Module MOD_Soil_Equations
    Public Class Soil_Equations
        Public SoilFrictionSPT_Equation As Integer ' 0 'DO NOT USE=0' PERKO=1,  FTC=2, KULLHWAY=3, PECK=4, PILOT=5
        ''' <summary>
        ''' SoilFrictionSPT_Equation stores these codes and both formats save them, so existing
        ''' numbers must keep their meaning.
        ''' </summary>
        Public Const SoilFrictionSPT_DoNotUse = 0
        Public Const SoilFrictionSPT_Perko = 1
        Public Const SoilFrictionSPT_Ftc = 2
        Public Const SoilFrictionSPT_Kullhawy_Chen2007 = 3
        Public Const SoilFrictionSPT_Peck = 4
        Public Const SoilFrictionSPT_PILOT = 5
        Public Const SoilFrictionSPT_Clays_Parry_1977 = 6
        Public Const SoilFrictionSPT_Kullhawy_Mayne1990 = 7
        Public Const SoilFrictionSPT_Sabatini_2000 = 8
        Public Const SoilFrictionSPT_PeckEtAl_1974 = 9
        '
        Public Const CPT_AnalysisMode_UseInterpretedProfile = 0
        Public Const CPT_AnalysisMode_Exact = 1

        Public EstimateSu_FromSPT As Boolean
        Public EstimateKoOCR_FromSPT As Boolean
        Public EstimateE_FromSPT As Boolean
        '
        Public RANGE_PERCENT As Double = 20.0 '  Percent = domain of values expressed relevant to how much they change from a specific value. for instance 20% for change from su* .8  to su*(1.2)
        Public CPT_AnalysisMode As Integer = CPT_AnalysisMode_UseInterpretedProfile '0 = interpreted profile; 1=exact
        '
        Function SoilFrictionFromSPT() As Integer
            Return SoilFrictionSPT_Equation
        End Function



#Region "copu - print - load"
        ''' <summary>
        ''' S is replaced by a new instance, so the caller's variable ends up pointing to a fresh
        ''' copy rather than the object it held before.
        ''' </summary>
        Sub CopyTo(ByRef S As Soil_Equations)
            S = New Soil_Equations()
            S.SoilFrictionSPT_Equation = SoilFrictionSPT_Equation
            S.EstimateKoOCR_FromSPT = EstimateKoOCR_FromSPT
            S.EstimateSu_FromSPT = EstimateSu_FromSPT
            S.EstimateE_FromSPT = EstimateE_FromSPT
            S.RANGE_PERCENT = RANGE_PERCENT
            S.CPT_AnalysisMode = CPT_AnalysisMode
        End Sub
        ''' <summary>
        ''' Writes the fields for format version MyVER, and older versions omit the trailing lines.
        ''' EstimateE_FromSPT is not part of this text and is carried only by CopyTo and XML.
        ''' </summary>
        Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ToString = SoilFrictionSPT_Equation & DIVS &
                EstimateKoOCR_FromSPT & DIVS &
                 EstimateSu_FromSPT & vbNewLine
            If (MyVER >= 12.84) Then
                ToString = ToString & RANGE_PERCENT & vbNewLine
            End If
            If (MyVER >= 12.86) Then
                ToString = ToString & CPT_AnalysisMode & vbNewLine
            End If
        End Function
        ''' <summary>
        ''' Reads in the exact order ToString writes, with the same 12.84 and 12.86 thresholds. Text
        ''' becomes Integer, Boolean or Double through implicit conversion.
        ''' </summary>
        Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef n As Integer, ByRef MyVER As Double)
            SoilFrictionSPT_Equation = GetTextToCharNew(e, n, DIVS)
            EstimateKoOCR_FromSPT = GetTextToCharNew(e, n, DIVS)
            EstimateSu_FromSPT = GetTextToCharNew(e, n, vbNewLine)
            If (MyVER >= 12.84) Then
                RANGE_PERCENT = GetTextToCharNew(e, n, vbNewLine)
            End If
            If (MyVER >= 12.86) Then
                CPT_AnalysisMode = GetTextToCharNew(e, n, vbNewLine)
            End If
        End Sub
        ''' <summary>
        ''' Non-string values are converted to text implicitly, so Booleans are written as True or
        ''' False.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)

            w.WriteStartElement("Soil_Equations")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("SoilFrictionSPT_Equation", SoilFrictionSPT_Equation)
            w.WriteElementString("EstimateSu_FromSPT", EstimateSu_FromSPT)
            w.WriteElementString("EstimateKoOCR_FromSPT", EstimateKoOCR_FromSPT)
            w.WriteElementString("EstimateE_FromSPT", EstimateE_FromSPT)
            w.WriteElementString("RANGE_PERCENT", RANGE_PERCENT)
            w.WriteElementString("CPT_AnalysisMode", CPT_AnalysisMode)

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Element names not listed are ignored, and InnerText is converted implicitly to each
        ''' field's type.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNode)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "SoilFrictionSPT_Equation" : SoilFrictionSPT_Equation = n.InnerText
                    Case "EstimateSu_FromSPT" : EstimateSu_FromSPT = n.InnerText
                    Case "EstimateKoOCR_FromSPT" : EstimateKoOCR_FromSPT = n.InnerText
                    Case "EstimateE_FromSPT" : EstimateE_FromSPT = n.InnerText
                    Case "RANGE_PERCENT" : RANGE_PERCENT = n.InnerText
                    Case "CPT_AnalysisMode" : CPT_AnalysisMode = n.InnerText
                End Select
            Next


        End Sub
#End Region

    End Class
End Module
End Namespace
